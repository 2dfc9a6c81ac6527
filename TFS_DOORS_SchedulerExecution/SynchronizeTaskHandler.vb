''' <summary>
''' Callback shape that takes one task and reports success as a Boolean.
''' </summary>
Public Delegate Function SynchronizeTaskHandler(ByVal task As Task) As Boolean
