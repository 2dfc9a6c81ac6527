''' <summary>
''' Daily recurrence, either every N days from the start date or on weekdays only, limited by
''' one of three end modes.
''' </summary>
<Serializable()> _
Public Class DailyRecurrence

    Implements IRecurrenceEvaluator

    Private _startTime As DateTime = Nothing
    Private _occurence As Integer = 0
    Private _occurencesDone As Integer = 0
    Private _endDate As Date = Nothing
    Private _days As Integer = 0
    Private _weeksOn As Integer = 0
    ''' <summary>
    ''' Neither mode is passed to the constructor. Callers set them through the properties
    ''' afterwards.
    ''' </summary>
    Private _dailyMode As Integer = 0
    Private _endMode As Integer = 0

    ''' <summary>
    ''' Initializes a new instance of the <see cref="DailyRecurrence"/> class.
    ''' </summary>
    Public Sub New(ByVal starttime As DateTime, _
                   ByVal occurence As Integer, _
                   ByVal occurenceDone As Integer, _
                   ByVal endDate As DateTime, _
                   ByVal days As Integer, _
                   ByVal weekon As Integer)

        _startTime = starttime
        _occurence = occurence
        _occurencesDone = occurenceDone
        _endDate = endDate
        _days = days
        _weeksOn = weekon
    End Sub

    ''' <summary>
    ''' Gets or sets the daily mode.
    ''' </summary>
    Public Property DailyMode() As Integer

        Get
            Return _dailyMode
        End Get

        Set(ByVal value As Integer)
            _dailyMode = value
        End Set
    End Property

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
    ''' Gets or set the occurence done.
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
    ''' Method to check if the task has to get triggered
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
    ''' Method to True if the task if today's task.
    ''' </summary>
    Public Function IsTodaysTask(ByVal referenceDate As Date) As Boolean _
      Implements IRecurrenceEvaluator.IsTodaysTask
        Dim difference As TimeSpan = New TimeSpan
        Dim days As Integer = 0

        Select Case DailyMode

            Case EveryDayMode.EVERY 'Checking for a day interval based recurrence
                ' With a start on the 1st and _days = 3, the task is due on the 4th and the
                ' 7th; the 8th gives 7 Mod 3 = 1 and is skipped. Dates before the start are
                ' never due, and _days = 0 throws DivideByZeroException.
                difference = referenceDate.Date - _startTime.Date
                days = Math.Floor(difference.TotalDays)

                If (days < 0) OrElse Not (days Mod _days = 0) Then
                    Return False
                End If

            Case EveryDayMode.EVERYWEEKDAY 'Checking for a weekday based date
                difference = referenceDate.Date - _startTime.Date
                days = Math.Floor(difference.TotalDays)

                ' Weekday with Sunday first returns 1 for Sunday and 7 for Saturday, which
                ' equal the two FirstDayOfWeek values compared here.
                If (days < 0) OrElse _
                    (Weekday(referenceDate.Date, FirstDayOfWeek.Sunday) = FirstDayOfWeek.Sunday) Or _
                    (Weekday(referenceDate.Date, FirstDayOfWeek.Sunday) = FirstDayOfWeek.Saturday) Then
                    Return False
                End If

        End Select

        'Checking for the type of end, whether never ending, number of occurence or end dare
        Select Case EndMode

            Case RecurrenceBase.EndMode.NOENDEVER
                Return True
            Case RecurrenceBase.EndMode.NUMBEROFOCCURENCE
                ' Due while the runs done stay below the limit. A limit of 5 with 4 done is
                ' due; with 5 done it is not.
                If _occurencesDone < _occurence Then
                    Return True
                End If
                Return False
            Case RecurrenceBase.EndMode.UNTILEDATE
                ' The end date itself still counts as due. It is measured against the clock
                ' date, not referenceDate.
                difference = _endDate.Date - DateTime.Now.Date
                days = Math.Floor(difference.TotalDays)
                If days >= 0 Then
                    Return True
                End If
                Return False
            Case Else
                ' Any other end mode means not due.
                Return False
        End Select

    End Function

    Public Function GetOccurencesDone() As Integer Implements IRecurrenceEvaluator.GetOccurencesDone

        ' Returns -1 when the task is not count-limited.
        If _endMode.Equals(CInt(RecurrenceBase.EndMode.NUMBEROFOCCURENCE)) Then
            Return _occurencesDone
        End If

        Return -1

    End Function

    Public Function GetEndMode() As Integer Implements IRecurrenceEvaluator.GetEndMode
        Return _endMode
    End Function

End Class
