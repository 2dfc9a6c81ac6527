''' <summary>
''' Recurrence rule that a task hands its scheduling questions to.
''' </summary>
Public Interface IRecurrenceEvaluator
    Function IsTriggered() As Boolean
    Function IsTodaysTask(ByVal referenceDate As DateTime) As Boolean
    Function GetOccurencesDone() As Integer
    Function GetEndMode() As Integer
End Interface
