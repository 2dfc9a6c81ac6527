Imports System.ComponentModel.Design
Imports System.IO
Imports System.Resources
Imports System.Xml.Linq
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Xunit
Imports TFS_DOORS_SchedulerTabControl
Imports Scheduling = TFS_DOORS_SchedulerExecution

''' <summary>
''' Part 005, the scheduler tab, hosted as the work item form hosts it: saving and reloading a schedule,
''' the messages shown instead of a schedule, and the day count rules.
''' </summary>
Public Class SchedulerControlTests
    Implements IDisposable

    Private Const RegistryKey As String = "HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS"
    ' Every message box is answered; their texts are collected here.
    Private ReadOnly _texts As New List(Of String)
    Private ReadOnly _answering As Windows.Forms.Timer = Sample.AnswerMessageBoxes(_texts, "Yes", "OK")
    Private ReadOnly _forms As New List(Of Form)
    Private ReadOnly _schedulePath As String = Scheduling.ExecutionPlan.ReadSchedulerInfoFilePath()

    Public Sub New()
        Sample.Reset()
        File.Delete(_schedulePath)
        File.Delete(Path.Combine(New DirectoryInfo(_schedulePath).Parent.FullName, "ScheduleledTasks.txt"))
    End Sub

#Region "Save and reload"

    ''' <summary>
    ''' A linked work item shows the defaults; the form's save stores the edited schedule in the file in
    ''' the positions the scheduler reads, puts the work item into today's plan when it is due today,
    ''' and a newly loaded tab shows the schedule again.
    ''' </summary>
    <Theory>
    <InlineData("once", "false 0 0 1 1 0 0 1", "0123456")>
    <InlineData("every 3 days, end after 5", "true 1 1 3 1 0 1 5", "0123456")>
    <InlineData("every weekday, end on a date", "true 1 2 1 1 0 2 1", "12345")>
    <InlineData("every 2 weeks on Monday and Thursday", "true 2 0 1 2 36 0 1", "14")>
    Public Sub SaveAndReloadASchedule(ByVal schedule As String, ByVal savedFields As String, ByVal dueDays As String)
        Dim control As SchedulerControl = Host(1)
        Assert.Equal(Today.ToString("d") & " Daily EveryDay NoEndSpecified 1 1 1", State(control))

        Check(control, "Scheduler_EnableScheduling")
        Select Case schedule
            Case "every 3 days, end after 5"
                Check(control, "Scheduler_Recur")
                Find(control, "Scheduler_NoOfDays").Text = "3"
                Check(control, "Scheduler_EndAfter")
                Find(control, "Scheduler_NoOfOcurrences").Text = "5"
            Case "every weekday, end on a date"
                Check(control, "Scheduler_Recur")
                Check(control, "Scheduler_EveryWeekday")
                Check(control, "Scheduler_EndOn")
                CType(Find(control, "Scheduler_EndDate"), DateTimePicker).Value = Today.AddDays(5)
            Case "every 2 weeks on Monday and Thursday"
                Check(control, "Scheduler_Recur")
                Check(control, "Scheduler_Weekly")
                Find(control, "Scheduler_NoOfWeeks").Text = "2"
                Check(control, "Scheduler_Monday")
                Check(control, "Scheduler_Thursday")
        End Select
        Dim edited As String = State(control)
        CType(control, IWorkItemControl).FlushToDatasource()

        Assert.Equal({Message("SAVEMESSAGEBEFORESCHEDULEDISABLE") & vbNewLine & Message("SAVEMESSAGE"), Message("SCHEDULEINFOSAVEDMESSAGE")}, _texts)
        Dim entry As XElement = XElement.Load(_schedulePath).Elements().Single()
        Assert.Equal("1", entry.@WITId)
        Assert.Equal(savedFields, String.Join(" ", entry.Elements().Skip(3).Take(8).Select(Function(e) e.Value)))
        Dim planned As Boolean = Scheduling.Scheduler.ReadScheduleledTask().Cast(Of Scheduling.Task)().Any(Function(t) t.TaskId = 1)
        Assert.Equal(dueDays.Contains(CStr(CInt(Today.DayOfWeek))), planned)
        Assert.Equal(edited, State(Host(1)))
    End Sub

#End Region

#Region "Messages instead of a schedule"

    ''' <summary>
    ''' A work item without links, or an installation whose scheduler is not configured, gets the
    ''' tab's message instead of the schedule, and its saved entry is removed from the file.
    ''' </summary>
    <Theory>
    <InlineData(3, "True", "LINKNOTPRESENT")>
    <InlineData(1, "False", "SCHEDULERNOTCONFIGURED")>
    Public Sub MessageInsteadOfTheSchedule(ByVal workItemId As Integer, ByVal configured As String, ByVal messageKey As String)
        File.WriteAllText(_schedulePath, "<DRSTFSDataSet><SchedulerInfo WITId=""" & workItemId & """ /></DRSTFSDataSet>")
        My.Computer.Registry.SetValue(RegistryKey, "SchedulerConfiguration", configured)
        Try
            Dim control As SchedulerControl = Host(workItemId)
            Dim label As Control = Find(control, "Scheduler_LinkNotPresent")
            Assert.True(label.Visible)
            Assert.Equal(Message(messageKey), label.Text)
            Assert.False(Find(control, "Scheduler_Save").Visible)
            Assert.Empty(XElement.Load(_schedulePath).Elements())
        Finally
            My.Computer.Registry.SetValue(RegistryKey, "SchedulerConfiguration", "True")
        End Try
    End Sub

#End Region

#Region "Day count"

    ''' <summary>
    ''' A day count that is no number is refused at once and set back to 1; an empty one is told on save
    ''' and saved as 1.
    ''' </summary>
    <Fact>
    Public Sub DayCountMustBeAWholeNumber()
        Dim control As SchedulerControl = Host(1)
        Check(control, "Scheduler_EnableScheduling")
        Check(control, "Scheduler_Recur")
        Dim days As Control = Find(control, "Scheduler_NoOfDays")

        days.Text = "x"
        Assert.Equal({Message("NUMERICVALUEMESSAGE")}, _texts)
        Assert.Equal("1", days.Text)

        days.Text = ""
        CType(Find(control, "Scheduler_Save"), Button).PerformClick()
        Assert.Equal({Message("NUMERICVALUEMESSAGE"), Message("EVERYDAYFIELDMESSAGE"), Message("SCHEDULEINFOSAVEDMESSAGE")}, _texts)
        Assert.Equal("1", days.Text)
        Assert.Equal("1", XElement.Load(_schedulePath).Elements().Single().Elements().ElementAt(6).Value)
    End Sub

#End Region

#Region "Display language"

    ''' <summary>
    ''' A regional format other than the display language leaves the thread's display language as it is.
    ''' </summary>
    <Fact>
    Public Sub DisplayLanguageStaysWithAnotherFormat()
        Dim thread As Threading.Thread = Threading.Thread.CurrentThread
        Dim culture As Globalization.CultureInfo = thread.CurrentCulture
        Dim uiCulture As Globalization.CultureInfo = thread.CurrentUICulture
        thread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        thread.CurrentUICulture = New Globalization.CultureInfo("en-US")
        Try
            Host(1)
            Assert.Equal("en-US", thread.CurrentUICulture.Name)
        Finally
            thread.CurrentCulture = culture
            thread.CurrentUICulture = uiCulture
        End Try
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Does the work item form's part: creates the tab, sites it, binds it to the work item, loads it
    ''' and shows it.
    ''' </summary>
    Private Function Host(ByVal workItemId As Integer) As SchedulerControl
        Dim workItem As WorkItem = New WorkItemStore(New TfsTeamProjectCollection(New Uri("http://localhost:8080/tfs/DefaultCollection"))).GetWorkItem(workItemId)
        Dim control As New SchedulerControl()
        Dim workItemControl As IWorkItemControl = control
        workItemControl.SetSite(New ServiceContainer())
        workItemControl.WorkItemDatasource = workItem
        workItemControl.InvalidateDatasource()
        Dim form As New Form With {.Width = 1250}
        form.Controls.Add(control)
        _forms.Add(form)
        form.Show()
        Application.DoEvents()
        Return control
    End Function

    ''' <summary>
    ''' What the tab shows: start date, the ticked options, the three counts, and the end date when the
    ''' schedule ends on a date.
    ''' </summary>
    Private Shared Function State(ByVal control As SchedulerControl) As String
        Dim options() As String = {"EnableScheduling", "Recur", "Daily", "Weekly", "EveryDay", "EveryWeekday", "Sunday", "Monday", "Tuesday",
                                   "Wednesday", "Thursday", "Friday", "Saturday", "NoEndSpecified", "EndAfter", "EndOn"}
        Dim isChecked = Function(box As Control) If(TypeOf box Is RadioButton, CType(box, RadioButton).Checked, CType(box, CheckBox).Checked)
        Dim parts As New List(Of String) From {CType(Find(control, "Scheduler_StartDate"), DateTimePicker).Value.ToString("d")}
        parts.AddRange(options.Where(Function(name) isChecked(Find(control, "Scheduler_" & name))))
        parts.AddRange({"NoOfDays", "NoOfWeeks", "NoOfOcurrences"}.Select(Function(name) Find(control, "Scheduler_" & name).Text))
        If isChecked(Find(control, "Scheduler_EndOn")) Then parts.Add(CType(Find(control, "Scheduler_EndDate"), DateTimePicker).Value.ToString("d"))
        Return String.Join(" ", parts)
    End Function

    Private Shared Sub Check(ByVal control As SchedulerControl, ByVal name As String)
        Dim box As Control = Find(control, name)
        If TypeOf box Is RadioButton Then CType(box, RadioButton).Checked = True Else CType(box, CheckBox).Checked = True
    End Sub

    Private Shared Function Find(ByVal control As SchedulerControl, ByVal name As String) As Control
        Return control.Controls.Find(name, True).Single()
    End Function

    Private Shared Function Message(ByVal key As String) As String
        Return New ResourceManager("TFS_DOORS_SchedulerTabControl.ScheduleTabControlUI", GetType(SchedulerControl).Assembly).GetString(key)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each form As Form In _forms
            form.Dispose()
        Next
        _answering.Stop()
    End Sub

#End Region

End Class
