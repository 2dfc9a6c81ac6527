' Drives the scheduler on a fixed interval. Starting runs the execution plan once; each later tick
' rebuilds the plan if it was not made today, then runs the tasks whose recurrence is triggered.
' The timer is paused during a tick and started again afterwards unless StopTimer was called.
Imports System.Timers
Imports TFS_DOORS_addin
Imports System.Reflection

Public Class Timer

#Region "Private members"
    Private _timer As System.Timers.Timer
    Private _interval As Integer = 0
    Private _stopped As Boolean = False
    Private _addinManager As New AddinManager()
    ''' <summary>
    ''' Shared across instances, and Scheduler also overwrites it when it gathers executable tasks.
    ''' </summary>
    Public Shared _currentTime As New DateTime()
#End Region

#Region "Public Methods"

    Public Sub StartTimer(interval As Integer)
        _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.TIMERSTART)
        _interval = interval
        _stopped = False
        ' The interval is in milliseconds and must be positive. The first tick comes one interval
        ' after the plan run below.
        _timer = New System.Timers.Timer(interval)
        Try
            'run the execution plan
            Scheduler.RunExecutionPlan()
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.UNABLETORUNEXECPLAN)
        End Try
        AddHandler _timer.Elapsed, AddressOf ElapsedEventHandler
        _timer.Enabled = True
    End Sub


    Public Sub StopTimer()
        _stopped = True
        _timer.Enabled = False
    End Sub

#End Region

#Region "Private methods"
    Private Sub ElapsedEventHandler()

        'process the timer events
        _timer.Stop()
        _currentTime = DateTime.Now

        ' A plan made yesterday gives a one-day difference, so the first tick after midnight
        ' rebuilds it.
        If (Not Scheduler.IsExecutionPlanValid()) Then
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.INVALIDEXECPLAN)
            Try
                Scheduler.RunExecutionPlan()
            Catch ex As Exception
                _addinManager.WriteErrorLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.UNABLETORUNEXECPLAN)
            End Try
        End If

        ' Tasks still run when rebuilding the plan failed.
        Try
            'run the executable tasks that are valid for current iteration
            Scheduler.RunExecutableTasks()
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(TFS_Doors_Application.TFS_DOORS, MethodBase.GetCurrentMethod(), My.Resources.RUNNINGEXECTASKERROR)
        End Try

        ' A stop requested while this tick ran is not undone.
        If Not _stopped Then _timer.Start()

    End Sub

#End Region



End Class
