' Holds the scheduling settings of one work item as plain mutable properties: whether scheduling
' is on, a start time, recurrence options, an end rule, and run bookkeeping. Values arrive either
' one property at a time or all at once through Initalize, which writes the backing fields
' directly. No property validates or cross-checks its value, so any range or consistency checks
' must happen in the caller.
Imports TFS_DOORS_addin
Imports Microsoft.TeamFoundation.Framework.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Public Class SchedulerInfo
    ''' <summary>
    ''' Defaults to 1, not 0, so a fresh instance already refers to work item id 1 until the setter
    ''' or Initalize changes it.
    ''' </summary>
    Private _workItemId As Integer = 1
    Public Property WorkItemId() As Integer
        Get
            Return _workItemId
        End Get
        Set(ByVal value As Integer)
            _workItemId = value
        End Set
    End Property

    Private _isSchedulingEnable As Boolean = False
    Public Property IsSchedulingEnable() As Boolean
        Get
            Return _isSchedulingEnable
        End Get
        Set(ByVal value As Boolean)
            _isSchedulingEnable = value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing to a DateTime yields DateTime.MinValue, so an unset start time reads as
    ''' that value rather than a null, and "not set" can only be detected by comparing with
    ''' DateTime.MinValue.
    ''' </summary>
    Private _startTime As DateTime = Nothing
    Public Property StartTime() As DateTime
        Get
            Return _startTime
        End Get
        Set(ByVal value As DateTime)
            _startTime = value
        End Set
    End Property

    Private _isRecur As Boolean = False
    Public Property IsRecur() As Boolean
        Get
            Return _isRecur
        End Get
        Set(ByVal value As Boolean)
            _isRecur = value
        End Set
    End Property

    ''' <summary>
    ''' These mode fields are bare integers defaulting to 0; the class gives them no meaning or
    ''' range and stores any integer as given.
    ''' </summary>
    Private _recurringMode As Integer = 0
    Public Property RecurringMode() As Integer
        Get
            Return _recurringMode
        End Get
        Set(ByVal value As Integer)
            _recurringMode = value
        End Set
    End Property

    Private _dailyRecurrenceMode As Integer = 0
    Public Property DailyRecurrenceMode() As Integer
        Get
            Return _dailyRecurrenceMode
        End Get
        Set(ByVal value As Integer)
            _dailyRecurrenceMode = value
        End Set
    End Property

    Private _everyDaysOn As Integer = 0
    Public Property EveryDaysOn() As Integer
        Get
            Return _everyDaysOn
        End Get
        Set(ByVal value As Integer)
            _everyDaysOn = value
        End Set
    End Property

    Private _weeksOn As Integer = 0
    Public Property WeeksOn() As Integer
        Get
            Return _weeksOn
        End Get
        Set(ByVal value As Integer)
            _weeksOn = value
        End Set
    End Property

    ''' <summary>
    ''' Kept as one integer; nothing here reads, combines or checks its individual bits.
    ''' </summary>
    Private _daysofWeekMask As Integer = 0
    Public Property DaysofWeekMask() As Integer
        Get
            Return _daysofWeekMask
        End Get
        Set(ByVal value As Integer)
            _daysofWeekMask = value
        End Set
    End Property

    Private _endMode As Integer = 0
    Public Property EndMode() As Integer
        Get
            Return _endMode
        End Get
        Set(ByVal value As Integer)
            _endMode = value
        End Set
    End Property

    Private _endAfter As Integer = 0
    Public Property EndAfter() As Integer
        Get
            Return _endAfter
        End Get
        Set(ByVal value As Integer)
            _endAfter = value
        End Set
    End Property

    ''' <summary>
    ''' Like StartTime, this reads as DateTime.MinValue until a real date is stored.
    ''' </summary>
    Private _endOn As DateTime = Nothing
    Public Property EndOn() As DateTime
        Get
            Return _endOn
        End Get
        Set(ByVal value As DateTime)
            _endOn = value
        End Set
    End Property

    ''' <summary>
    ''' Also defaults to DateTime.MinValue until a run time is assigned.
    ''' </summary>
    Private _lastSuccessfulRun As DateTime = Nothing
    Public Property LastSuccessfulRun() As DateTime
        Get
            Return _lastSuccessfulRun
        End Get
        Set(ByVal value As DateTime)
            _lastSuccessfulRun = value
        End Set
    End Property

    ''' <summary>
    ''' Starts at 0 and changes only through the setter or Initalize; nothing in this class
    ''' increments it.
    ''' </summary>
    Private _occurencesDone As Integer = 0
    Public Property OccurencesDone() As Integer
        Get
            Return _occurencesDone
        End Get
        Set(ByVal value As Integer)
            _occurencesDone = value
        End Set
    End Property

    ''' <summary>
    ''' Leaves every field at its declared default, for example WorkItemId 1, the flags False and
    ''' the dates DateTime.MinValue.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Writes the fields directly rather than through the setters, so any check later added to a
    ''' setter would not apply to values passed here.
    ''' </summary>
    Public Sub Initalize(ByVal workItemId As String, ByVal isSchedulingEnable As Boolean, ByVal startTime As DateTime, ByVal isRecur As Boolean, ByVal recurringMode As Integer, ByVal dailyRecurrenceMode As Integer, ByVal everyDaysOn As Integer, ByVal weeksOn As Integer,
                         ByVal daysofWeekMask As Integer, ByVal endMode As Integer, ByVal endAfter As Integer, ByVal endOn As DateTime, ByVal lastSuccessfulRun As DateTime, ByVal occurencesDone As Integer)
        ' workItemId arrives as a String and is implicitly converted to Integer: "42" becomes 42,
        ' while a non-numeric string throws InvalidCastException here, before any field has been
        ' assigned.
        _workItemId = workItemId
        _isSchedulingEnable = isSchedulingEnable
        _startTime = startTime
        _isRecur = isRecur
        _recurringMode = recurringMode
        _dailyRecurrenceMode = dailyRecurrenceMode
        _everyDaysOn = everyDaysOn
        _weeksOn = weeksOn
        _daysofWeekMask = daysofWeekMask
        _endMode = endMode
        _endAfter = endAfter
        _endOn = endOn
        _lastSuccessfulRun = lastSuccessfulRun
        _occurencesDone = occurencesDone
    End Sub

End Class
