' Builds today's run plan for the scheduler from an XML task file. RunExecutionPlan locates the
' file through ReadSchedulerInfoFilePath, loads it, and hands each SchedulerInfo element to
' ProcessWorkItem. ProcessWorkItem filters on the scheduled flag, the start date and the recurring
' flag, then dispatches to a one-time, daily or weekly builder. Each builder reads fixed child
' positions, skips records already run today via IsValidTask, and wraps a recurrence evaluator in
' a Task. Tasks that pass their own today check are collected into a ScheduleledTasks list, and
' LastExecutionPlanDate advances only when Scheduler reports that list saved.
Imports System.IO
Imports System.Reflection
Imports System.Xml
Imports TFS_DOORS_addin

Public Class ExecutionPlan

    ''' <summary>
    ''' Shared sink for the verbose and error log messages written while the plan is built.
    ''' </summary>
    Private _addinManager As New AddinManager
    ''' <summary>
    ''' Keeps the default date value until a plan is saved; RunExecutionPlan sets it to the current
    ''' time only after Scheduler.IsScheduleledTasksSaved returns True.
    ''' </summary>
    Private _LastExecutionPlanDate As Date = Nothing

    Property LastExecutionPlanDate() As DateTime
        Get

            Return _LastExecutionPlanDate
        End Get
        Set(ByVal value As DateTime)
            _LastExecutionPlanDate = value
        End Set
    End Property

    'This method should be invoked once a da to generate a plan for running tasks today
    Public Sub RunExecutionPlan()

        Dim xmlDoc As New XmlDocument

        Dim scheduledTaskList As ScheduleledTasks = Nothing
        Dim xmlFilePath As String = Nothing
        Dim task As Task = Nothing
        Dim workItemsXmlNode As XmlNodeList = Nothing

        xmlFilePath = ReadSchedulerInfoFilePath()

        ' ReadSchedulerInfoFilePath returns Nothing when the configuration file is absent, so a
        ' missing configuration surfaces here as an exception, whereas a missing task file below
        ' is only logged.
        If (xmlFilePath Is Nothing) OrElse (xmlFilePath = String.Empty) Then
            Throw New Exception
        End If

        If (Not File.Exists(xmlFilePath)) Then
            _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerExecution, MethodBase.GetCurrentMethod, My.Resources.UNABLETOLOADXML)
            Return
        End If

        Try
            ' With the resolver cleared, Load does not fetch external DTDs or entities that the
            ' file refers to.
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(xmlFilePath)
        Catch ex As Exception
            ' A file that cannot be loaded leaves the saved plan and its date as they are.
            _addinManager.WriteErrorLogMessage(TFS_Doors_Application.SchedulerExecution, MethodBase.GetCurrentMethod, My.Resources.UNABLETOLOADXML)
            Return
        End Try
        ' Every element named SchedulerInfo at any depth is one task record; an empty result still
        ' produces an empty list, which is passed to the save step.
        workItemsXmlNode = xmlDoc.GetElementsByTagName("SchedulerInfo")

        scheduledTaskList = New ScheduleledTasks

        '' ''Iterating through the tasks under the scheduler info tag
        _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.SchedulerExecution, MethodBase.GetCurrentMethod, My.Resources.SCHEDULEDTODAY)
        For Each workItemXmlNode As XmlNode In workItemsXmlNode
            task = ProcessWorkItem(workItemXmlNode)
            If task IsNot Nothing Then
                ' Each candidate is asked whether it belongs in today's plan at the current
                ' moment; those that do not are disposed at once rather than kept.
                If task.IsTodaysTask(DateTime.Now) Then
                    scheduledTaskList.Add(task)
                    _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.SchedulerExecution, MethodBase.GetCurrentMethod, My.Resources.TASK + (" " + (task.TaskId.ToString())))
                Else
                    task.Dispose()
                    task = Nothing
                End If
            End If

        Next

        ' The plan date moves only on a successful save, so a failed save leaves
        ' LastExecutionPlanDate at its previous value.
        If Scheduler.IsScheduleledTasksSaved(scheduledTaskList) Then
            _LastExecutionPlanDate = DateTime.Now
            _addinManager.WriteVerbroseLogMessage(TFS_Doors_Application.SchedulerExecution, MethodBase.GetCurrentMethod, My.Resources.UPDATEDPLANEXECUTEDDATE)
        End If
    End Sub

    ''' <summary>
    ''' Processes the tasks by reading it from the file
    ''' </summary>
    Private Shared Function ProcessWorkItem(ByRef workItemXmlNode As XmlNode) As Task
        ' Child layout used here: 0 task id, 1 scheduled flag, 2 start time, 3 the flag read
        ' into isRecurringTask, 4 recurrence type. A false value in child 3 routes to the
        ' one-time builder.
        Dim task As Task = Nothing
        Dim isSchedueledToday As Boolean = False
        Dim startTime As DateTime = Nothing
        Dim time As TimeSpan = Nothing
        Dim isRecurringTask As Boolean = False


        ' A False scheduled flag drops the record before the start time is parsed.
        isSchedueledToday = CBool(workItemXmlNode.ChildNodes(1).InnerText)
        If (Not isSchedueledToday) Then
            Return Nothing
        End If

        startTime = CDate(workItemXmlNode.ChildNodes(2).InnerText)
        ' Whole-day difference between the start date and today: a start tomorrow gives 1 and is
        ' skipped, while a start today gives 0 and a past start gives a negative value, and both
        ' of those continue.
        time = startTime.Date - System.DateTime.Now.Date

        If (time.TotalDays > 0) Then
            Return Nothing
        End If

        isRecurringTask = CBool(workItemXmlNode.ChildNodes(3).InnerText)
        If (Not isRecurringTask) Then
            task = ProcessOneTimeWorkItem(workItemXmlNode)
            Return task
        Else
            ' The recurrence-type text is matched against the Recurrence.RecurrenceType values;
            ' None, and any text that matches no case, leave task as Nothing, so the record is
            ' skipped.
            Select Case workItemXmlNode.ChildNodes(4).InnerText
                Case Recurrence.RecurrenceType.None
                    Return Nothing
                Case Recurrence.RecurrenceType.DAILY
                    task = ProcessDailyWorkItem(workItemXmlNode)
                    Return task
                Case Recurrence.RecurrenceType.WEEKLY
                    task = ProcessWeeklyWorkItem(workItemXmlNode)
                    Return task
            End Select
        End If

        Return task

    End Function

    ''' <summary>
    ''' Processes the one time task workitem by reading it from the file
    ''' </summary>
    Private Shared Function ProcessOneTimeWorkItem(ByRef workItemXmlNode As XmlNode) As Task

        Dim task As Task = Nothing
        Dim starttime As DateTime = CDate(workItemXmlNode.ChildNodes(2).InnerText)
        ' Child 12 holds the last successful run date; it is parsed before the check, so every
        ' one-time record needs a date there that CDate can convert.
        Dim lastSuccessfulrunDate As Date = CDate(workItemXmlNode.ChildNodes(12).InnerText)
        Dim onceRecurrence As OnceRecurrence = Nothing
        Dim taskId As Integer = Nothing

        If (Not IsValidTask(lastSuccessfulrunDate)) Then
            Return Nothing
        End If

        ' OnceRecurrence takes only the start time, so its IsTodaysTask later matches just the
        ' start date itself.
        onceRecurrence = New OnceRecurrence(starttime)
        taskId = CInt(workItemXmlNode.ChildNodes(0).InnerText)
        task = New Task(onceRecurrence, taskId)

        Return task

    End Function

    ''' <summary>
    ''' Processes the one time daily task workitem by reading it from the file
    ''' </summary>
    Private Shared Function ProcessDailyWorkItem(ByRef workItemXmlNode As XmlNode) As Task

        Dim task As Task = Nothing
        Dim startTime As DateTime = Nothing
        ' Further child positions read by this builder: 5 daily mode, 6 day interval, 7 weekday
        ' value, 9 end mode, 10 occurrence limit, 11 end date, 12 last successful run date, 13
        ' occurrences done.
        Dim lastSuccessfulRunDate As Date = CDate(workItemXmlNode.ChildNodes(12).InnerText)
        Dim occurence As Integer = 0
        Dim endDate As Date = Nothing
        Dim days As Integer = 0
        Dim weekon As Integer = 0
        Dim occurencesDone As Integer = 0
        Dim daillyRecurrence As DailyRecurrence = Nothing
        Dim taskId As Integer = Nothing

        startTime = CDate(workItemXmlNode.ChildNodes(2).InnerText)

        If (Not IsValidTask(lastSuccessfulRunDate)) Then
            Return Nothing
        End If

        'Checking for the recurrence patternthat is the daily mode
        Select Case (workItemXmlNode.ChildNodes(5).InnerText)
            Case Recurrence.DailyMode.None
                Return Nothing
            Case Recurrence.DailyMode.EVERY
                days = CInt(workItemXmlNode.ChildNodes(6).InnerText)
                weekon = Nothing
            Case Recurrence.DailyMode.EVERYWEEKDAY
                days = Nothing
                weekon = CInt(workItemXmlNode.ChildNodes(7).InnerText)

        End Select

        'Checking for the type of end, whether nevr search date occurrence
        Select Case (workItemXmlNode.ChildNodes(9).InnerText)
            Case RecurrenceBase.EndMode.NOENDEVER
                occurence = Nothing
                endDate = Nothing

            Case RecurrenceBase.EndMode.NUMBEROFOCCURENCE
                occurence = CInt(workItemXmlNode.ChildNodes(10).InnerText)
                occurencesDone = CInt(workItemXmlNode.ChildNodes(13).InnerText)
                endDate = Nothing

            Case RecurrenceBase.EndMode.UNTILEDATE
                endDate = CDate(workItemXmlNode.ChildNodes(11).InnerText)
                occurence = Nothing
        End Select

        daillyRecurrence = New DailyRecurrence(startTime, occurence, occurencesDone, endDate, days, weekon)
        ' The constructor takes neither mode, so both are set here before the task is built;
        ' DailyRecurrence.IsTodaysTask selects on DailyMode and EndMode, and GetOccurencesDone
        ' checks EndMode.
        daillyRecurrence.EndMode = CInt(workItemXmlNode.ChildNodes(9).InnerText)
        daillyRecurrence.DailyMode = CInt(workItemXmlNode.ChildNodes(5).InnerText)
        taskId = CInt(workItemXmlNode.ChildNodes(0).InnerText)
        task = New Task(daillyRecurrence, taskId)

        Return task

    End Function

    ''' <summary>
    ''' Processes the one time weekly task workitem by reading it from the file
    ''' </summary>
    Private Shared Function ProcessWeeklyWorkItem(ByRef workItemXmlNode As XmlNode) As Task

        Dim task As Task = Nothing
        Dim starttime As DateTime = Nothing
        Dim lastSuccessfulRunDate As Date = CDate(workItemXmlNode.ChildNodes(12).InnerText)
        Dim occurence As Integer = Nothing
        Dim endDate As Date = Nothing
        Dim weeksOn As Integer = 0
        Dim bitMask As Integer = Nothing
        Dim occurencesDone As Integer = 0
        Dim weeklyRecurrence As WeeklyRecurrence = Nothing
        Dim taskId As Integer = Nothing

        starttime = CDate(workItemXmlNode.ChildNodes(2).InnerText)

        If (Not IsValidTask(lastSuccessfulRunDate)) Then
            Return Nothing
        End If

        ' Weekly records always read child 7 as the week interval and child 8 as the day bitmask.
        ' In that bitmask WeeklyRecurrence gives Sunday the value 64, Monday 32 and so on down to
        ' Saturday 1, so Monday plus Friday is 32 + 2 = 34.
        weeksOn = CInt(workItemXmlNode.ChildNodes(7).InnerText)
        bitMask = CInt(workItemXmlNode.ChildNodes(8).InnerText)

        'Checking for the type of end, whether nevr search date occurrence
        Select Case (workItemXmlNode.ChildNodes(9).InnerText)
            Case RecurrenceBase.EndMode.NOENDEVER
                occurence = Nothing
                endDate = Nothing

            Case RecurrenceBase.EndMode.NUMBEROFOCCURENCE
                occurence = CInt(workItemXmlNode.ChildNodes(10).InnerText)
                occurencesDone = CInt(workItemXmlNode.ChildNodes(13).InnerText)
                endDate = Nothing
            Case RecurrenceBase.EndMode.UNTILEDATE
                endDate = CDate(workItemXmlNode.ChildNodes(11).InnerText)
                occurence = Nothing

        End Select

        weeklyRecurrence = New WeeklyRecurrence(starttime, occurence, occurencesDone, endDate, bitMask, weeksOn)
        ' Only EndMode is set after construction; WeeklyRecurrence has no daily mode, and it reads
        ' the end mode in IsTodaysTask and GetOccurencesDone.
        weeklyRecurrence.EndMode = CInt(workItemXmlNode.ChildNodes(9).InnerText)
        taskId = CInt(workItemXmlNode.ChildNodes(0).InnerText)
        task = New Task(weeklyRecurrence, taskId)

        Return task

    End Function

    ''' <summary>
    ''' Checks if the task haven't been run today
    ''' </summary>
    Private Shared Function IsValidTask(ByVal LastSuccessfulRunDate As DateTime) As Boolean
        Dim time As TimeSpan = Nothing
        Dim days As Integer = Nothing

        ' Whole days from the last successful run to today: a run earlier today gives 0 and the
        ' record is skipped, while a run yesterday gives 1 and a later date gives a negative
        ' count, and both of those keep the record.
        time = DateTime.Now.Date - LastSuccessfulRunDate.Date
        days = Math.Floor(time.TotalDays)

        'if the days are 0 then it means that the workitem has already run today.
        If (days = 0) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Method to read the schedule information XML file path
    ''' </summary>
    Public Shared Function ReadSchedulerInfoFilePath() As String

        Dim configurationFilePath As String = Nothing
        Dim schedulerInfoFilePath As String = Nothing
        Dim xmlDoc As XmlDocument = Nothing
        Dim xmlNode As XmlNode = Nothing


        schedulerInfoFilePath = String.Empty
        xmlNode = Nothing
        ' Reads a machine-wide registry value that names the configuration file; an absent value
        ' becomes an empty string, which File.Exists rejects, so the function returns Nothing.
        configurationFilePath = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))

        If (File.Exists(configurationFilePath)) Then
            xmlDoc = New XmlDocument
            xmlDoc.XmlResolver = Nothing
            xmlDoc.Load(configurationFilePath)
            ' The scheduler file path is taken from the first attribute of the second child of the
            ' configuration root, so the configuration layout must keep that element and attribute
            ' in those positions.
            xmlNode = xmlDoc.DocumentElement.ChildNodes(1)
            schedulerInfoFilePath = xmlNode.Attributes(0).InnerText

            xmlDoc.RemoveAll()
            xmlDoc = Nothing

            Return schedulerInfoFilePath
        End If

        Return Nothing
    End Function

End Class
