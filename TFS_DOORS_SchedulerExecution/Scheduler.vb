Imports System.Timers
Imports System.Threading
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Reflection
Imports TFS_DOORS_addin

''' <summary>
''' Shared by every caller. _lockObject serialises reads and writes of the task file so one caller
''' never sees another's half-written file.
''' </summary>
Public Module Scheduler

#Region "Private Members"
    Private _executionPlan As New ExecutionPlan()
    Private _execute As New Execution()
    Private ReadOnly _lockObject As New Object()
    Private _addinManager As New AddinManager
    Private _doorsProcess As Process = Nothing
#End Region

#Region "Functions"

#Region "Private Methods"
    ''' <summary>
    ''' Returns Nothing on any failure. If ReadScheduleledTask returns Nothing, the For Each throws
    ''' and the catch also yields Nothing.
    ''' </summary>
    Private Function GetExecutableTasks() As Collection
        'returns the collection of executable tasks if not then return nothing
        Dim tasks As New Collection()
        ' Refreshes the shared time before any task's recurrence is tested.
        Timer._currentTime = DateTime.Now
        Try
            For Each currentTask As Task In ReadScheduleledTask()
                If (currentTask.IsCurrentTask()) Then
                    tasks.Add(currentTask)
                End If
            Next

            Return tasks
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' The task file lives in the folder of the file returned by
    ''' ExecutionPlan.ReadSchedulerInfoFilePath.
    ''' </summary>
    Private Function GetScheduleledTaskFileName() As String

        'assigns the directory info of each folder
        Dim folder As New DirectoryInfo(ExecutionPlan.ReadSchedulerInfoFilePath())
        Return Path.Combine(folder.Parent.FullName, "ScheduleledTasks.txt")
    End Function


#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Returns True only when serialization finished without an exception. An AddinException still
    ''' returns False, but it is not logged here.
    ''' </summary>
    Public Function IsScheduleledTasksSaved(scheduleledTask As ScheduleledTasks) As Boolean
        SyncLock (_lockObject)
            'create the instance of the formatter
            Dim formatter As System.Runtime.Serialization.IFormatter = New BinaryFormatter()
            Dim stream As Stream = Nothing
            Try
                ' FileMode.Create replaces any existing task file. FileShare.None blocks other
                ' openers until the stream closes.
                stream = New FileStream(GetScheduleledTaskFileName(), FileMode.Create, FileAccess.Write, FileShare.None)
                'serialize the execution plan in the file
                formatter.Serialize(stream, scheduleledTask)
                _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.TASKSAVESUCCESS)
            Catch ex As Exception
                If (TypeOf ex Is AddinException = False) Then
                    _addinManager.WriteErrorLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.SERIALIZATIONERROR + " " + ex.Message)
                End If
                Return False
            Finally
                'Close the file stream
                If (stream IsNot Nothing) Then
                    stream.Close()
                End If

            End Try
            ' Reached only on success, after Finally has already closed the stream.
            Return True
        End SyncLock

    End Function

    ''' <summary>
    ''' Returns Nothing when the file is missing, locked or holds something other than a
    ''' ScheduleledTasks. Errors other than AddinException are logged.
    ''' </summary>
    Public Function ReadScheduleledTask() As ScheduleledTasks

        SyncLock (_lockObject)
            Dim tasks As ScheduleledTasks = Nothing
            Dim formatter As System.Runtime.Serialization.IFormatter = New BinaryFormatter()
            Dim stream As Stream = Nothing
            Try
                stream = New FileStream(GetScheduleledTaskFileName(), FileMode.Open, FileAccess.Read, FileShare.None)
                ' deserialize data frm file
                tasks = DirectCast(formatter.Deserialize(stream), ScheduleledTasks)
            Catch ex As Exception
                If (TypeOf ex Is AddinException = False) Then
                    _addinManager.WriteErrorLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.DESERIALIZATIONERROR + ex.Message)
                End If
            Finally
                'Close the file stream
                If (stream IsNot Nothing) Then
                    stream.Close()
                End If

            End Try
            If (tasks Is Nothing) Then
                Return Nothing
            Else
                Return tasks
            End If
        End SyncLock
    End Function

    ''' <summary>
    ''' Does nothing when DoorsClass is Nothing. This does not take _lockObject.
    ''' </summary>
    Public Sub StopDoorsProcess()
        If (_execute.DoorsClass IsNot Nothing) Then
            _execute.DoorsClass.StopDoors()
        End If

    End Sub

    'Method to run the execution plan and made it public so that it is availble from the timer context.
    Public Sub RunExecutionPlan()
        _executionPlan.RunExecutionPlan()
    End Sub

    'Method to check if the execution plan is valid or not
    Public Function IsExecutionPlanValid() As Boolean
        'if the execution date is never updated means the execution plan was never made
        If (_executionPlan.LastExecutionPlanDate = DateTime.MinValue) Then
            ' MinValue means no plan has been built yet, so the plan is invalid.
            Return False
        Else
            ' The plan is valid only when it was built on today's date. For example, a plan built
            ' on the 3rd and checked on the 5th gives 2, which is invalid.
            Dim span As New TimeSpan()
            Dim difference As Integer = 0
            'get the days between today and the execution plan date
            span = (DateTime.Now.Date - _executionPlan.LastExecutionPlanDate.Date)
            'if the execution plan was not made today
            difference = Math.Floor(span.TotalDays)
            ' The Integer converts to Boolean, so any non-zero difference counts as invalid. This
            ' includes a negative one, when the plan date is later than today.
            If (difference) Then
                Return False
            End If
            Return True
        End If
    End Function

    'Method to execute the current tasks for execution
    Public Sub RunExecutableTasks()
        ' Nothing and an empty collection both mean nothing runs this tick. Failures are logged at
        ' verbose level and never rethrown.
        Dim tasks As Collection = Nothing
        Try
            'get the tasks for today execution
            tasks = GetExecutableTasks()
        Catch ex As Exception
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.UNABLETORETRIEVETASK + " " + Date.Now.ToString())
        End Try

        'if there are no tasks scheduleled for today then wait for the next event elapsed
        If (tasks Is Nothing OrElse tasks.Count = 0) Then
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.NOWITFOREXECUTION)
            Return
        End If

        'Execute the task for today
        Try
            _execute.Execute(tasks)
        Catch ex As Exception
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.UNABLETORETRIEVETASK + " " + Date.Now.ToString())
        End Try


    End Sub

#End Region

#End Region

End Module
