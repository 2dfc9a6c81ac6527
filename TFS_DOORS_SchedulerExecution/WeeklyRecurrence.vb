Imports System.Globalization

''' <summary>
''' Weekly recurrence on the days set in a bit mask, every _weeksOn weeks, with the same end
''' modes as daily tasks.
''' </summary>
<Serializable()> _
Public Class WeeklyRecurrence

    Implements IRecurrenceEvaluator

    Private _startTime As DateTime = Nothing
    Private _occurence As Integer
    Private _occurencesDone As Integer = 0
    Private _endDate As Date
    Private _weeksOn As Integer = Nothing
    Private _bitMask As Integer = Nothing
    Private _endMode As Integer = Nothing

    ''' <summary>
    ''' Public constructor for Weekly recurrence
    ''' </summary>
    Public Sub New(ByVal starttime As DateTime, _
                   ByVal occurence As Integer, _
                   ByVal occurenceDone As Integer, _
                   ByVal endDate As DateTime, _
                   ByVal bitmask As Integer, _
                   ByVal weeksOn As Integer)

        _startTime = starttime
        _occurence = occurence
        _occurencesDone = occurenceDone
        _endDate = endDate
        _bitMask = bitmask
        _weeksOn = weeksOn
    End Sub

    ''' <summary>
    ''' Gets or sets the end mode.
    ''' </summary>
    Public Property EndMode() As Integer
        Get
            Return _endMode
        End Get
        Set(ByVal value As Integer)
            _endMode = value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the occurences done.
    ''' </summary>
    Public Property OccurencesDone() As Integer

        Get
            Return _occurencesDone
        End Get

        Set(ByVal value As Integer)
            _occurencesDone = value
        End Set
    End Property

    ''' <summary>
    ''' Checks if a task has to get triggered
    ''' </summary>
    Public Function IsTriggered() As Boolean Implements IRecurrenceEvaluator.IsTriggered

        Dim time = _startTime - Timer._currentTime

        If time.TotalHours <= 0 Then
            If time.TotalMinutes <= 0 Then
                Return True
            Else
                Return False
            End If
        End If

        Return False

    End Function

    ''' <summary>
    ''' Determines whether this instance is todays task.
    ''' </summary>
    ''' <param name="referenceDate">Reference date</param>
    ''' <returns>True if the task can be run today</returns>
    Function IsTodaysTask(ByVal referenceDate As Date) As Boolean Implements IRecurrenceEvaluator.IsTodaysTask
        Dim weekNumber As Integer = 0
        Dim time As TimeSpan = Nothing

        'Checking for the week interval
        weekNumber = 0
        ' The day bit is 2^(6 - DayOfWeek): Sunday is 64, Monday 32, down to Saturday at 1. A
        ' Monday-and-Wednesday mask is 32 + 8 = 40.
        Dim dayBit As Integer = CType((2 ^ (7 - (referenceDate.DayOfWeek + 1))), Integer)
        Dim result As Integer = dayBit And _bitMask

        If result = 0 Then
            Return False
        End If

        'Get the number of weeks (starting on Monday) between the start date's week and the current date's week
        weekNumber = DateDiff(DateInterval.WeekOfYear, _startTime.Date, referenceDate.Date, FirstDayOfWeek.Monday)
        If Not (weekNumber Mod _weeksOn = 0) Then
            Return False
        End If

        'Checking for the type of end, whether never ending, number of occurence or end dare
        Select Case EndMode

            Case RecurrenceBase.EndMode.NOENDEVER
                Return True
            ' Due while the runs done stay below the limit, as for daily tasks.
            Case RecurrenceBase.EndMode.NUMBEROFOCCURENCE
                If _occurencesDone < _occurence Then
                    Return True
                End If
                Return False
            Case RecurrenceBase.EndMode.UNTILEDATE
                ' The end date itself still counts as due. It is measured against the clock
                ' date, not referenceDate.
                time = _endDate.Date - DateTime.Now.Date
                Dim days As Integer = Math.Floor(time.TotalDays)
                If days >= 0 Then
                    Return True
                End If
                Return False
            Case Else
                Return False
        End Select

    End Function

    ''' <summary>
    ''' Gets the occurences done.
    ''' </summary>
    ''' <returns>The number of occurences done</returns>
    Public Function GetOccurencesDone() As Integer Implements IRecurrenceEvaluator.GetOccurencesDone
        If _endMode.Equals(CInt(RecurrenceBase.EndMode.NUMBEROFOCCURENCE)) Then
            Return _occurencesDone
        End If

        Return -1
    End Function

    ''' <summary>
    ''' Gets the end mode.
    ''' </summary>
    ''' <returns>Returns the recurrence end mode</returns>
    Public Function GetEndMode() As Integer Implements IRecurrenceEvaluator.GetEndMode
        Return _endMode
    End Function

    ''' <summary>
    ''' Gets the week number.
    ''' </summary>
    ''' <param name="referenceDate">Reference date</param>
    ''' <returns>Returns the week number</returns>
    Public Function GetWeekNumber(ByVal referenceDate As Date) As Integer
        Dim weekNumber As Integer = 0
        Dim cultureInfgo As CultureInfo = CultureInfo.CurrentCulture

        ' Week numbers follow the current culture's calendar, with weeks starting on Monday
        ' and week 1 being the first week with four days in the new year. Early January can
        ' therefore count as week 52 or 53.
        weekNumber = cultureInfgo.Calendar.GetWeekOfYear(referenceDate, CalendarWeekRule.FirstFourDayWeek, DayOfWeek.Monday)
        Return weekNumber

    End Function

End Class
