Public Class WeeklyControl

    ''' <summary>
    ''' This class only ever sets the flag to True; the host clears it.
    ''' </summary>
    Private _isDirety As Boolean = False

    ''' <summary>
    ''' Gets or sets if the weekly schedule is dirty, Used to enable and disable the save button
    ''' </summary>
    ''' <value>true if dirty; false if not.</value>
    ''' <returns>true if dirty; false if not.</returns>
    Public Property IsDirety() As Boolean
        Get
            Return _isDirety
        End Get
        Set(ByVal value As Boolean)
            _isDirety = value
        End Set
    End Property

    Private _resourceManager As System.Resources.ResourceManager = Nothing

    ''' <summary>
    ''' constrcutor to initiate the resource manager to access the string table resource
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        _resourceManager = New System.Resources.ResourceManager("TFS_DOORS_SchedulerTabControl.ScheduleTabControlUI", System.Reflection.Assembly.GetExecutingAssembly)
    End Sub

    ''' <summary>
    ''' Weekly_Sunday_CheckedChanged - to enable save button when any day check box is clicked or checked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Scheduler_Sunday_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Scheduler_Sunday.CheckedChanged, Scheduler_Monday.CheckedChanged, Scheduler_Tuesday.CheckedChanged, Scheduler_Wednesday.CheckedChanged, Scheduler_Thursday.CheckedChanged, Scheduler_Friday.CheckedChanged, Scheduler_Saturday.CheckedChanged
        ' Setting Checked from code raises this too, so loading saved days also marks the control
        ' dirty.
        IsDirety = True
    End Sub

    ''' <summary>
    ''' Weekly_NoOfWeeks_TextChanged - to process and enable save button as number of weeks is entered
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Scheduler_NoOfWeeks_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Scheduler_NoOfWeeks.TextChanged
        Dim NumericValue As Integer = Nothing
        IsDirety = True

        'check for a valid numeric value
        If (Integer.TryParse(Scheduler_NoOfWeeks.Text, NumericValue) = False) And Scheduler_NoOfWeeks.Text.Length <> 0 Then

            'display alert to the user
            MessageBox.Show(_resourceManager.GetString("NUMERICVALUEMESSAGE"), "DOORS TFS", _
            MessageBoxButtons.OK, MessageBoxIcon.Warning)

            'set the control's text as empty and append default value 1
            Scheduler_NoOfWeeks.Text = ""
            ' Clearing Text above re-raises TextChanged; the zero-length check skips the warning
            ' there, and this append re-enters once more with "1", which parses.
            Scheduler_NoOfWeeks.AppendText("1")
            'Select all the values in the box
            Scheduler_NoOfWeeks.Select(0, Scheduler_NoOfWeeks.Text.Length)
        End If
    End Sub

End Class
