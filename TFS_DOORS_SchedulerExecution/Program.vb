''' <summary>
''' Console start of the scheduler: runs the timer until Enter is pressed or the input ends.
''' </summary>
Module Program

    ''' <summary>
    ''' Interval between ticks in milliseconds when none is given.
    ''' </summary>
    Private Const DefaultInterval As Integer = 60000

    ''' <summary>
    ''' args(0), if given, is the interval between ticks in milliseconds.
    ''' </summary>
    Sub Main(ByVal args As String())
        Dim interval As Integer = DefaultInterval
        If args.Length > 0 Then
            interval = CInt(args(0))
        End If

        Dim schedulerTimer As New Timer()
        schedulerTimer.StartTimer(interval)
        Console.WriteLine("Scheduler running every " & interval & " ms. Press Enter to stop.")
        Console.ReadLine()

        schedulerTimer.StopTimer()
        Scheduler.StopDoorsProcess()
    End Sub

End Module
