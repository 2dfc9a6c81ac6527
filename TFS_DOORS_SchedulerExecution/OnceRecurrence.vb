''' <summary>
''' Runs once, on the date of its start time.
''' </summary>
<Serializable()> _
Public Class OnceRecurrence

    Implements IRecurrenceEvaluator

    Private _startTime As DateTime = Nothing
    Private _occurence As Integer = 0

    ''' <summary>
    ''' Initializes a new instance of the <see cref="OnceRecurrence"/> class.
    ''' </summary>
    Public Sub New(ByVal starttime As DateTime)
        _startTime = starttime
        _occurence = 1
    End Sub

    ''' <summary>
    ''' Determines whether this instance is triggered.
    ''' </summary>
    ''' <returns>True if trigggered, false otherwise</returns>
    Public Function IsTriggered() As Boolean Implements IRecurrenceEvaluator.IsTriggered

        Dim time = _startTime - Timer._currentTime

        ' Hours and minutes always share a sign, so this is true as soon as the timer's
        ' current time reaches the start time. A start of 09:00 checked at 09:30 gives -0.5
        ' hours.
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
    ''' <param name="referenceDate">reference date</param>
    ''' <returns>True if today's task, false otherwise</returns>
    Public Function IsTodaysTask(ByVal referenceDate As Date) As Boolean Implements IRecurrenceEvaluator.IsTodaysTask

        'Compare the tasks start time with todays date Date and if there is a time then it need not be run that is it is historical task.
        If _startTime.Date.CompareTo(referenceDate.Date).Equals(0) Then
            ' Only the calendar date is compared. The time of day does not matter.
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Gets the occurences done.
    ''' </summary>
    ''' <returns>The number of occurences</returns>
    Public Function GetOccurencesDone() As Integer Implements IRecurrenceEvaluator.GetOccurencesDone
        Return -1
    End Function

    ''' <summary>
    ''' Gets the end mode.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetEndMode() As Integer Implements IRecurrenceEvaluator.GetEndMode
        ' Reported as count-limited, matching the single occurrence set in the constructor. No
        ' count of runs done is kept, hence the -1 above.
        Return RecurrenceBase.EndMode.NUMBEROFOCCURENCE
    End Function

End Class
