Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml
Imports System.Xml.Linq
Imports Xunit
Imports Scheduling = TFS_DOORS_SchedulerExecution

''' <summary>
''' Part 003, the scheduler: one tick on the sample installation, and the recurrence rules that decide
''' which tasks are due.
''' </summary>
Public Class SchedulerTests

    Private Shared ReadOnly Monday As New Date(2024, 1, 1)

#Region "Tick"

    ''' <summary>
    ''' Today's plan keeps the due entries; the tick synchronizes the linked work item in a DOORS batch
    ''' session, writes the statistics and the schedule, and logs and skips the work item without links.
    ''' </summary>
    <Fact>
    Public Sub TickSynchronizesTheDueWorkItems()
        Sample.Reset()
        AddSchedulerConfiguration()
        Dim schedulePath As String = Scheduling.ExecutionPlan.ReadSchedulerInfoFilePath()
        Dim tomorrowBit As Integer = CInt(2 ^ (6 - Today.AddDays(1).DayOfWeek))
        ' Daily every day, 2 of 5 runs done; once today (work item 3 has no links); weekly on tomorrow's day only.
        File.WriteAllText(schedulePath,
            "<DRSTFSDataSet xmlns=""http://tempuri.org/XMLSchema1.xsd"">" +
            Entry(1, Today.AddDays(-5), True, 1, 1, 1, 0, 1, 5, Today.AddDays(-1), 2) +
            Entry(3, Today, False, 0, 0, 1, 0, 0, 1, Date.MinValue, 0) +
            Entry(4, Today.AddDays(-7), True, 2, 0, 1, tomorrowBit, 0, 1, Date.MinValue, 0) +
            "</DRSTFSDataSet>")

        Scheduling.Scheduler.RunExecutionPlan()
        Assert.Equal({1, 3}, PlannedTaskIds())

        Scheduling.Scheduler.RunExecutableTasks()
        Dim deadline As Date = Now.AddSeconds(60)
        Do While Scheduling.Execution.CurrentlyWorkingTasks.Count > 0 AndAlso Now < deadline
            Threading.Thread.Sleep(200)
        Loop
        Scheduling.Scheduler.StopDoorsProcess()

        Dim schedule As XElement = XElement.Parse(File.ReadAllText(schedulePath))
        Dim ns As XNamespace = schedule.Name.Namespace
        Dim linked As XElement = schedule.Elements(ns + "SchedulerInfo").First(Function(e) e.@WITId = "1")
        Assert.Equal(Today, CDate(linked.Element(ns + "LastRunOn").Value).Date)
        Assert.Equal("3", linked.Element(ns + "OccurencesDone").Value)
        Dim unlinked As XElement = schedule.Elements(ns + "SchedulerInfo").First(Function(e) e.@WITId = "3")
        Assert.Equal(Date.MinValue, CDate(unlinked.Element(ns + "LastRunOn").Value))
        Assert.Equal({3}, PlannedTaskIds())

        ' The link's comment names the proxy work item 2: its attributes come from DOORS object 1 and it holds the statistics.
        Dim proxy As XElement = XElement.Load(Path.Combine(Sample.WorkDir, "tfs", "DefaultCollection.xml")).Descendants("WorkItem").First(Function(e) e.@id = "2")
        Dim field = Function(name As String) proxy.Elements("Field").First(Function(e) e.@name = name).Value
        Assert.Equal("Login", field("Title"))
        Assert.Equal("Success", field("Last Run Status"))
        Assert.Matches("^[\d.]+% \(\d\d:\d\d:\d\d:\d\d\)$", field("Time Spent At DOORS"))
        Assert.Matches("^[\d.]+% \(\d\d:\d\d:\d\d:\d\d\)$", field("Time Spent At TFS"))
        Assert.Equal(Today, CDate(field("Last Run On")).Date)

        Dim noLinks As String = New Global.System.Resources.ResourceManager("TFS_DOORS_SchedulerExecution.Resources", GetType(Scheduling.ExecutionPlan).Assembly).GetString("NOLINKSTOSYNCH")
        ' A process logs to the listener of its first tracing instance, whichever part made it.
        Trace.Flush()
        Dim logs As String = String.Concat(Directory.GetFiles(Path.Combine(Sample.WorkDir, "logs"), "*.log").Select(
            Function(file) New StreamReader(New FileStream(file, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)).ReadToEnd()))
        Assert.Contains(noLinks, logs)
    End Sub

    ''' <summary>
    ''' A schedule file that cannot be loaded leaves today's plan as it was.
    ''' </summary>
    <Fact>
    Public Sub UnreadableScheduleKeepsThePlan()
        Sample.Reset()
        Dim schedulePath As String = Scheduling.ExecutionPlan.ReadSchedulerInfoFilePath()
        File.WriteAllText(schedulePath, "<DRSTFSDataSet xmlns=""http://tempuri.org/XMLSchema1.xsd"">" + Entry(1, Today, False, 0, 0, 1, 0, 0, 1, Date.MinValue, 0) + "</DRSTFSDataSet>")
        Scheduling.Scheduler.RunExecutionPlan()
        File.WriteAllText(schedulePath, File.ReadAllText(schedulePath).Replace("</DRSTFSDataSet>", ""))

        Scheduling.Scheduler.RunExecutionPlan()
        Assert.Equal({1}, PlannedTaskIds())
    End Sub

#End Region

#Region "Recurrence rules"

    <Fact>
    Public Sub OnceIsDueOnItsStartDateFromItsStartTime()
        Dim once As New Scheduling.OnceRecurrence(Monday.AddHours(9))
        Assert.True(once.IsTodaysTask(Monday.AddHours(20)))
        Assert.False(once.IsTodaysTask(Monday.AddDays(1)))
        Scheduling.Timer._currentTime = Monday.AddHours(8.5)
        Assert.False(once.IsTriggered())
        Scheduling.Timer._currentTime = Monday.AddHours(9.5)
        Assert.True(once.IsTriggered())
    End Sub

    <Fact>
    Public Sub DailyEveryNDaysAndEveryWeekday()
        Dim everyThird As New Scheduling.DailyRecurrence(Monday, 0, 0, Nothing, 3, 0) With {.DailyMode = Scheduling.Recurrence.DailyMode.EVERY}
        Assert.True(everyThird.IsTodaysTask(Monday.AddDays(6)))
        Assert.False(everyThird.IsTodaysTask(Monday.AddDays(7)))
        Assert.False(everyThird.IsTodaysTask(Monday.AddDays(-3)))

        Dim weekdays As New Scheduling.DailyRecurrence(Monday, 0, 0, Nothing, 0, 1) With {.DailyMode = Scheduling.Recurrence.DailyMode.EVERYWEEKDAY}
        Assert.True(weekdays.IsTodaysTask(Monday.AddDays(4)))
        Assert.False(weekdays.IsTodaysTask(Monday.AddDays(5)))
        Assert.False(weekdays.IsTodaysTask(Monday.AddDays(6)))
    End Sub

    <Fact>
    Public Sub WeeklyOnTheMaskDaysEveryNWeeks()
        ' Monday (32) and Wednesday (8), every second week.
        Dim weekly As New Scheduling.WeeklyRecurrence(Monday, 0, 0, Nothing, 32 + 8, 2)
        Assert.True(weekly.IsTodaysTask(Monday.AddDays(2)))
        Assert.False(weekly.IsTodaysTask(Monday.AddDays(1)))
        Assert.False(weekly.IsTodaysTask(Monday.AddDays(7)))
        Assert.True(weekly.IsTodaysTask(Monday.AddDays(14)))
        ' Mondays every third week from 23 December 2024, counted across the year end.
        Dim acrossYears As New Scheduling.WeeklyRecurrence(New Date(2024, 12, 23), 0, 0, Nothing, 32, 3)
        Assert.True(acrossYears.IsTodaysTask(New Date(2025, 1, 13)))
        Assert.False(acrossYears.IsTodaysTask(New Date(2025, 1, 20)))
    End Sub

    ''' <summary>
    ''' Daily and weekly tasks each hold their own copy of the end rules: no end, a number of runs, an end date.
    ''' </summary>
    <Fact>
    Public Sub EndModesOfDailyAndWeeklyTasks()
        For Each weekly As Boolean In {False, True}
            Assert.True(Recurring(weekly, Scheduling.RecurrenceBase.EndMode.NOENDEVER, 0, 0, Nothing).IsTodaysTask(Today))
            Assert.True(Recurring(weekly, Scheduling.RecurrenceBase.EndMode.NUMBEROFOCCURENCE, 5, 4, Nothing).IsTodaysTask(Today))
            Assert.False(Recurring(weekly, Scheduling.RecurrenceBase.EndMode.NUMBEROFOCCURENCE, 5, 5, Nothing).IsTodaysTask(Today))
            Assert.True(Recurring(weekly, Scheduling.RecurrenceBase.EndMode.UNTILEDATE, 0, 0, Today).IsTodaysTask(Today))
            Assert.False(Recurring(weekly, Scheduling.RecurrenceBase.EndMode.UNTILEDATE, 0, 0, Today.AddDays(-1)).IsTodaysTask(Today))
        Next
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' A task due today apart from its end rule: daily every day, or weekly every week on today.
    ''' </summary>
    Private Shared Function Recurring(ByVal weekly As Boolean, ByVal endMode As Integer, ByVal limit As Integer, ByVal done As Integer, ByVal endDate As Date) As Scheduling.IRecurrenceEvaluator
        If weekly Then
            Return New Scheduling.WeeklyRecurrence(Today.AddDays(-14), limit, done, endDate, CInt(2 ^ (6 - Today.DayOfWeek)), 1) With {.EndMode = endMode}
        End If
        Return New Scheduling.DailyRecurrence(Today.AddDays(-10), limit, done, endDate, 1, 0) With {.DailyMode = Scheduling.Recurrence.DailyMode.EVERY, .EndMode = endMode}
    End Function

    ''' <summary>
    ''' The unattended DOORS and TFS logins, as the add-in's scheduler settings write them.
    ''' </summary>
    Private Shared Sub AddSchedulerConfiguration()
        Dim path As String = CStr(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
        Dim document As New XmlDocument()
        Dim crypt As New TFS_DOORS_addin.Cryptography()
        document.Load(path)
        If document.GetElementsByTagName("schedulerconfiguration").Count > 0 Then Return
        Dim configuration As XmlElement = document.CreateElement("schedulerconfiguration")
        Dim doors As XmlElement = document.CreateElement("DOORS")
        doors.SetAttribute("DataBaseLocation", "36677@localhost")
        doors.SetAttribute("UserName", "doorsuser")
        doors.SetAttribute("Password", crypt.Encrypt("doorspass"))
        Dim tfs As XmlElement = document.CreateElement("TFS")
        tfs.SetAttribute("TFSUrl", "http://localhost:8080/tfs/DefaultCollection")
        tfs.SetAttribute("DomainName", "DEMO")
        tfs.SetAttribute("UserName", "tfsuser")
        tfs.SetAttribute("Password", crypt.Encrypt("Passw0rd"))
        configuration.AppendChild(doors)
        configuration.AppendChild(tfs)
        document.DocumentElement.AppendChild(configuration)
        document.Save(path)
    End Sub

    ''' <summary>
    ''' One SchedulerInfo row as the scheduler tab (005) writes it.
    ''' </summary>
    Private Shared Function Entry(ByVal id As Integer, ByVal start As Date, ByVal recurring As Boolean, ByVal mode As Integer, ByVal dailyMode As Integer, ByVal weeksOn As Integer,
                                  ByVal mask As Integer, ByVal endMode As Integer, ByVal endAfter As Integer, ByVal lastRun As Date, ByVal done As Integer) As String
        Dim iso = Function(value As Date) XmlConvert.ToString(value, XmlDateTimeSerializationMode.Local)
        Return String.Format("<SchedulerInfo WITId=""{0}""><WorkItemId>{0}</WorkItemId><Enable>true</Enable><StartTime>{1}</StartTime><Recurring>{2}</Recurring>" +
                             "<RecurringMode>{3}</RecurringMode><DailyRecurrenceMode>{4}</DailyRecurrenceMode><EveryDaysOn>1</EveryDaysOn><WeeksOn>{5}</WeeksOn>" +
                             "<DaysofWeekMask>{6}</DaysofWeekMask><EndMode>{7}</EndMode><EndAfter>{8}</EndAfter><EndOn>{9}</EndOn><LastRunOn>{10}</LastRunOn>" +
                             "<OccurencesDone>{11}</OccurencesDone></SchedulerInfo>",
                             id, iso(start), recurring.ToString().ToLower(), mode, dailyMode, weeksOn, mask, endMode, endAfter, iso(Date.MinValue), iso(lastRun), done)
    End Function

    Private Shared Function PlannedTaskIds() As Integer()
        Return Scheduling.Scheduler.ReadScheduleledTask().Cast(Of Scheduling.Task)().Select(Function(t) t.TaskId).OrderBy(Function(id) id).ToArray()
    End Function

#End Region

End Class
