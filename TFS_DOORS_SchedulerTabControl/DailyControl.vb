Imports System.Resources

Public Class DailyControl
    'Variable for tracking direty
    Private _isDirety As Boolean = False
    Private _dailyControlResourceManager As ResourceManager = Nothing
    Public Property IsDirety() As Boolean
        Get
            Return _isDirety
        End Get
        Set(ByVal value As Boolean)
            _isDirety = value
        End Set
    End Property
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        _dailyControlResourceManager = New _
            System.Resources.ResourceManager("TFS_DOORS_SchedulerTabControl.ScheduleTabControlUI" _
            , System.Reflection.Assembly.GetExecutingAssembly())
    End Sub
    ''' <summary>
    ''' Function to handle time checked changing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Scheduler_Every_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Scheduler_EveryDay.CheckedChanged
        IsDirety = True
        If Scheduler_EveryDay.Checked() = True Then
            Scheduler_Day.Enabled = True
            Scheduler_NoOfDays.Enabled = True
        Else
            ' Setting the text re-enters the TextChanged handler, which also marks the control
            ' dirty.
            Scheduler_NoOfDays.Text = "1"
            Scheduler_Day.Enabled = False
            Scheduler_NoOfDays.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Function to handle no of days changing
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Scheduler_NoOfDays_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Scheduler_NoOfDays.TextChanged, _
    Scheduler_EveryWeekday.CheckedChanged
        Dim _numCheck As Integer = 0
        IsDirety = True
        ' Empty text is let through so the user can clear the box and type a new count; only
        ' non-numeric text triggers the warning.
        If Not (Int32.TryParse(Scheduler_NoOfDays.Text, _numCheck)) And Not (Scheduler_NoOfDays.Text.Length = 0) Then
            MessageBox.Show(_dailyControlResourceManager.GetString("NUMERICVALUEMESSAGE"), "DOORS TFS", _
                MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            ' Clearing the text raises TextChanged again, but empty text passes the check, and the
            ' appended "1" is valid, so this re-entry ends without a second warning.
            Scheduler_NoOfDays.Text = ""
            Scheduler_NoOfDays.AppendText("1")
            ' Selecting the "1" lets the next typed digit replace it.
            Scheduler_NoOfDays.Select(0, Scheduler_NoOfDays.Text.Length)
        End If
    End Sub
End Class
