''' <summary>
''' Holds the tasks chosen for a run plan in a Visual Basic Collection keyed by each task's id text,
''' so Remove finds a task by its id alone and adding a second task with an existing id raises an
''' error. Enumeration and Count pass straight through to that collection.
''' </summary>
<Serializable()> _
Public Class ScheduleledTasks
    Implements System.Collections.IEnumerable

    Public Sub New()
        _scheduleledTasks = New Collection
    End Sub

    Private _scheduleledTasks As Collection

    Public Property ScheduleledTasks() As Collection
        Get
            Return _scheduleledTasks
        End Get
        Set(ByVal value As Collection)
            _scheduleledTasks = value
        End Set
    End Property

    Public ReadOnly Property Count As Integer

        Get
            Return _scheduleledTasks.Count
        End Get

    End Property

    Public Sub Add(ByVal task As Task)
        _scheduleledTasks.Add(task, task.TaskId.ToString(), Nothing, Nothing)
    End Sub

    Public Sub Remove(ByVal task As Task)
        _scheduleledTasks.Remove(task.TaskId.ToString)
    End Sub

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return ScheduleledTasks.GetEnumerator
    End Function
End Class
