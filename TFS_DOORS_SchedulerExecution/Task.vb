''' <summary>
''' Holds one scheduled task's id, its recurrence rule and the time of its last successful run, and
''' passes every scheduling question to that rule. Scheduler writes and reads a whole
''' ScheduleledTasks set with BinaryFormatter, and on each tick it picks the tasks whose
''' IsCurrentTask is true. Only the id, the recurrence and the last run are written to the file; the
''' link, the work item and the update flags exist for the current run only.
''' </summary>
<Serializable()> _
Public Class Task
    Implements IDisposable


#Region "Private Members"
    Private _taskId As Integer
    Private _recurrence As IRecurrenceEvaluator = Nothing
    Private _lastSucessfulRun As New DateTime()
    ''' <summary>
    ''' Not written to the task file. Deserialization runs no constructor or initializer, so after
    ''' ReadScheduleledTask this list is Nothing and the flags below are False until they are set.
    ''' </summary>
    <NonSerialized()> _
    Private _updateResults As New List(Of Boolean)
    <NonSerialized()> _
    Private _doorsLink As TFS_DOORS_addin.Link = Nothing
    <NonSerialized()> _
    Private _workItem As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem
    <NonSerialized()> _
    Private _isUpdate As Boolean = False
    <NonSerialized()> _
    Private _isCurrentUpdate As Boolean = False

#End Region

#Region "Constructor"
    ''' <summary>
    ''' The recurrence is not checked for Nothing, and every scheduling method below dereferences
    ''' it.
    ''' </summary>
    Public Sub New(ByVal recurrence As IRecurrenceEvaluator, ByVal taskId As Integer)
        _recurrence = recurrence
        _taskId = taskId
    End Sub
#End Region

#Region "Properties"
    Public Property UpdateResults() As List(Of Boolean)
        Get
            Return _updateResults
        End Get
        Set(value As List(Of Boolean))
            _updateResults = value
        End Set
    End Property
    Public Property IsUpdate() As Boolean
        Get
            Return _isUpdate
        End Get
        Set(value As Boolean)
            _isUpdate = value
        End Set
    End Property

    Public Property IsCurrentUpdate() As Boolean
        Get
            Return _isCurrentUpdate
        End Get
        Set(value As Boolean)
            _isCurrentUpdate = value
        End Set
    End Property

    Public Property TaskId() As Integer
        Get
            Return _taskId
        End Get
        Set(value As Integer)
            _taskId = value
        End Set
    End Property

    Public Property LastSucessfulRun() As DateTime
        Get
            Return _lastSucessfulRun
        End Get
        Set(value As DateTime)
            _lastSucessfulRun = value
        End Set
    End Property

    Public Property Recurrence() As IRecurrenceEvaluator
        Get
            Return _recurrence
        End Get
        Set(value As IRecurrenceEvaluator)
            _recurrence = value
        End Set
    End Property

    Public Property DoorsLink() As TFS_DOORS_addin.Link
        Get
            Return _doorsLink
        End Get
        Set(value As TFS_DOORS_addin.Link)
            _doorsLink = value
        End Set
    End Property
    Public Property WorkItem() As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem
        Get
            Return _workItem
        End Get
        Set(value As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem)
            _workItem = value
        End Set
    End Property

#End Region

#Region "Public Methods"
    Public Sub Dispose() Implements IDisposable.Dispose
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Answers for the date passed in, not for the current time.
    ''' </summary>
    Public Function IsTodaysTask(ByVal referenceDate As DateTime) As Boolean
        Return _recurrence.IsTodaysTask(referenceDate)
    End Function

    ''' <summary>
    ''' A task whose recurrence is Nothing throws here, and GetExecutableTasks then returns Nothing
    ''' for the whole tick, so no task runs.
    ''' </summary>
    Public Function IsCurrentTask() As Boolean
        Return _recurrence.IsTriggered()
    End Function

    Public Function GetOccurencesDone() As Integer
        Return _recurrence.GetOccurencesDone()
    End Function
#End Region
End Class
