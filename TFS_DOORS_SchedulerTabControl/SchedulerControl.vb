Imports System.Drawing
Imports System.ComponentModel
Imports System.Xml
Imports System.Reflection
Imports System.Security.AccessControl
Imports System.Security.Permissions
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Collections.Specialized
Imports Microsoft.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports TFS_DOORS_addin

''' <summary>
''' Main class for Scheduler which provides UI to configure scheduling options for WorkItem.
''' </summary>
''' <remarks>None</remarks>
Public Class SchedulerControl
    Implements Microsoft.TeamFoundation.WorkItemTracking.Controls.IWorkItemControl

#Region "Private Class Variables"
    Private _fieldName As String = String.Empty
    Private _properties As System.Collections.Specialized.StringDictionary = Nothing
    Private _isReadOnly As Boolean = False
    Private _serviceProvider As IServiceProvider = Nothing
    Private _workItem As WorkItem = Nothing
    Private _doorsTfsSchedulingDataSet As DRSTFSDataSet = New DRSTFSDataSet()
    Private _isDirety As Boolean = False
    Private _isScheduleDisable As Boolean = False
    Public Event AfterUpdateDatasource As EventHandler Implements IWorkItemControl.AfterUpdateDatasource
    Public Event BeforeUpdateDatasource As EventHandler Implements IWorkItemControl.BeforeUpdateDatasource
    Private _addinManager As AddinManager = New AddinManager()
    Private _isScheduleInfoAvailable As Boolean = False
    Private _schedulerTabUIResourceManager As System.Resources.ResourceManager = Nothing
#End Region

#Region "Public Class Properties"
    ''' <summary>
    ''' Sets a Properties for Scheduler and Scheduler Datasource
    ''' </summary>
    ''' <value>Properties bound to scheduler</value>
    ''' <remarks>None</remarks>
    Public Property Properties() As StringDictionary Implements IWorkItemControl.Properties
        Get
            Return _properties
        End Get
        Set(ByVal value As StringDictionary)
            _properties = value
        End Set
    End Property

    ''' <summary>
    ''' Sets a seheduler's read only status
    ''' </summary>
    ''' <value>Boolean value for indicating scheduler's read only status</value>
    ''' <remarks>None</remarks>
    Public Property [ReadOnly]() As Boolean Implements IWorkItemControl.ReadOnly
        Get
            Return _isReadOnly
        End Get
        Set(ByVal value As Boolean)
            _isReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Property for accessing Workitem data source
    ''' </summary>
    ''' <value>Workitem object for sets and get data from TFS workitem</value>
    ''' <remarks>None</remarks>
    Public Property WorkItemDatasource() As Object Implements IWorkItemControl.WorkItemDatasource
        Get
            Return _workItem
        End Get
        Set(ByVal value As Object)
            ' DirectCast accepts Nothing or a WorkItem. Any other object throws
            ' InvalidCastException.
            _workItem = DirectCast(value, WorkItem)
        End Set
    End Property

    ''' <summary>
    ''' Property for accessing Field name
    ''' </summary>
    ''' <value>Name the field which is bound to control</value>
    ''' <remarks>None</remarks>
    Public Property WorkItemFieldName() As String Implements IWorkItemControl.WorkItemFieldName
        Get
            Return _fieldName
        End Get
        Set(ByVal value As String)
            _fieldName = value
        End Set
    End Property

    ''' <summary>
    ''' Flag for indicating changes made by user on Scheduler
    ''' </summary>
    ''' <value>Boolean value indicating status of the changes made.</value>
    ''' <remarks>None</remarks>
    Public Property IsDirety() As Boolean
        Get
            Return _isDirety
        End Get
        Set(ByVal value As Boolean)
            _isDirety = value
        End Set
    End Property

    ''' <summary>
    ''' Flag for indicating changes made in Enable/disable scheduling checkbox
    ''' </summary>
    ''' <value>Boolean value indicating status of the enable disable checkbox.</value>
    ''' <remarks>None</remarks>
    Public Property IsScheduleDisable() As Boolean
        Get
            Return _isScheduleDisable
        End Get
        Set(ByVal value As Boolean)
            _isScheduleDisable = value
        End Set
    End Property

    ''' <summary>
    ''' Flag for indicating if current work item scheduler information is present in xml or not
    ''' </summary>
    ''' <value>Boolean value indicating whether or not schedule info is compleletly available.</value>
    ''' <remarks>None</remarks>
    Public Property IsScheduleInfoAvailable() As Boolean
        Get
            Return _isScheduleInfoAvailable
        End Get
        Set(ByVal value As Boolean)
            _isScheduleInfoAvailable = value
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Constructor for scheduler class which initializes the scheduler and provide basic checks for link presence as well as configuration of scheduler functionality.
    ''' </summary>
    ''' <remarks>None</remarks>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            ' This will use the resources specific to the current culture
            ' The base name must match the embedded resource name. If a key is missing, GetString
            ' returns Nothing.
            _schedulerTabUIResourceManager = New System.Resources.ResourceManager("TFS_DOORS_SchedulerTabControl.ScheduleTabControlUI", System.Reflection.Assembly.GetExecutingAssembly)
            SetTextOfUIControlsForCurrentCulture()
            ' Layout depends on the widths of the auto-sized labels, so it must run after the
            ' localized texts are set.
            AdjustLocationOfUIControls()
            _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULERCONTROLINITIALIZATION)
            ' The designer's own property settings raise CheckedChanged and TextChanged, which set
            ' the dirty flags. They are cleared here so a fresh control does not prompt.
            IsDirety = False
            Scheduler_WeeklyOptions.IsDirety = False
            Scheduler_DailyOptions.IsDirety = False
        Catch ex As Exception
            ' AddinException is not logged here, so it is not logged twice. Any exception still
            ' ends construction silently.
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            End If
        End Try
    End Sub
#End Region

#Region "Public Class Methods"

    ''' <summary>
    ''' Clears the Datasource
    ''' </summary>
    ''' <remarks>Not required as of now so, currently doing nothing in this method.</remarks>
    Public Sub Clear() Implements IWorkItemControl.Clear
    End Sub

    ''' <summary>
    ''' Flushes the cached datasource to TFS Work Item Controls
    ''' </summary>
    ''' <remarks>None</remarks>
    Public Sub FlushToDatasource() Implements IWorkItemControl.FlushToDatasource
        Dim queryResponse As System.Windows.Forms.DialogResult = DialogResult.None
        ' These are the same checks as in VisibleChanged, except that IsDirety is not cleared
        ' before the prompt. Saving or reloading clears it instead.
        If (Scheduler_WeeklyOptions.IsDirety = True Or Scheduler_DailyOptions.IsDirety = True) Then
            IsDirety = True
        End If
        If (IsDirety = True) Then
            queryResponse = MessageBox.Show(_schedulerTabUIResourceManager.GetString("SAVEMESSAGEBEFORESCHEDULEDISABLE") & vbNewLine & _schedulerTabUIResourceManager.GetString("SAVEMESSAGE"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            _addinManager.WriteWarningLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), "Unsaved data would be lost. Do you want to save the changes.")
            If queryResponse = DialogResult.Yes Then
                Scheduler_Save_Click(Me, EventArgs.Empty)
                _addinManager.WriteInformationLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.DATASAVESUCCESS)
            Else
                ' Answering No reloads the saved entry and discards the unsaved edits before the
                ' form's datasource events are raised.
                GetScheduleInfoElementFromXml(_workItem.Id)
                _addinManager.WriteInformationLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.DATASAVEERROR)
            End If
        End If
        RaiseEvent BeforeUpdateDatasource(Me, EventArgs.Empty)
        RaiseEvent AfterUpdateDatasource(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Initializes a custom author control with the TeamFoundationServiceProvider
    ''' </summary>
    ''' <param name="serviceProvider">TeamFoundationServiceProvider through which WorkItem Control Datasource is populated</param>
    ''' <remarks>None</remarks>
    Private Sub SetSite(ByVal serviceProvider As IServiceProvider) Implements IWorkItemControl.SetSite
        _serviceProvider = serviceProvider
    End Sub

    ''' <summary>
    ''' Invalidates the current Datasource, re-loading from Team Foundation
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub InvalidateDatasource() Implements IWorkItemControl.InvalidateDatasource
        ' This reloads from the file without asking, so unsaved edits on the tab are lost.
        Call IsSchedulerConfigured()
    End Sub

#End Region

#Region "Class Based Event Handlers"
    ''' <summary>
    ''' Enter event of scheduler container which sets visibility condition of required controls.
    ''' </summary>
    ''' <param name="sender">Object which calls enter event of scheduler</param>
    ''' <param name="e">Event Args</param>
    ''' <remarks>None</remarks>
    Private Sub SchedulerControl_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        Try
            Dim schedulerConfigured As Boolean = False
            'Checking registry value for checking presence of scheduler configuration setting.
            Try
                ' A missing registry value gives Nothing, and Convert.ToBoolean turns that into
                ' False. A value that cannot be converted is logged and also treated as False.
                schedulerConfigured = Convert.ToBoolean(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "SchedulerConfiguration", Nothing))
            Catch ex As Exception
                If (TypeOf ex Is AddinException = False) Then
                    _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.FETCHINGREGISTRYVALUES & ex.Message)
                End If
                schedulerConfigured = False
            End Try

            'If scheduler is configured then it will check for presence of link bet WI and DOORS Object to proceed further. 
            'If link is present then it will populate scheduler control else It will show the appropriate message.
            If schedulerConfigured = True Then
                IsScheduleDisable = False
                ' Any link on the work item counts, whatever its type.
                If _workItem.Links.Count > 0 Then
                    Scheduler_LinkNotPresent.Visible = False
                    Scheduler_ScheduledTime.Visible = True
                    Scheduler_EnableScheduling.Visible = True
                    Scheduler_RecurringTask.Visible = True
                    Scheduler_Save.Visible = True
                    Call GetScheduleInfoElementFromXml(_workItem.Id)
                Else
                    ' In this path the label keeps whatever text it already has.
                    ' IsSchedulerConfigured sets LINKNOTPRESENT explicitly instead.
                    Call DisplayMessageLabel()
                End If
            Else
                Scheduler_LinkNotPresent.Text = _schedulerTabUIResourceManager.GetString("SCHEDULERNOTCONFIGURED")
                Call DisplayMessageLabel()
            End If
        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Visible changed event of scheduler container which sets visibility condition of required controls when scheduler get focus.
    ''' </summary>
    ''' <param name="sender">Object which call visible changed event of scheduler</param>
    ''' <param name="e">Event Args</param>
    ''' <remarks>None</remarks>
    Private Sub SchedulerControl_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        Dim queryResponse As System.Windows.Forms.DialogResult = DialogResult.None
        'Code block which executes when any changes made before shifting focus control outsource scheduler.
        If (Scheduler_WeeklyOptions.IsDirety = True Or Scheduler_DailyOptions.IsDirety = True) Then
            IsDirety = True
        End If
        If (IsDirety = True) Then
            ' The flag is cleared before the prompt. Both answers below also end in a path that
            ' clears the dirty flags.
            IsDirety = False
            queryResponse = MessageBox.Show(_schedulerTabUIResourceManager.GetString("SAVEMESSAGEBEFORESCHEDULEDISABLE") & vbNewLine & _schedulerTabUIResourceManager.GetString("SAVEMESSAGE"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
            _addinManager.WriteWarningLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), "Unsaved data would be lost. Do you want to save the changes.")
            If queryResponse = DialogResult.Yes Then
                Scheduler_Save_Click(Me, EventArgs.Empty)
                _addinManager.WriteInformationLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.DATASAVESUCCESS)
            Else
                GetScheduleInfoElementFromXml(_workItem.Id)
                _addinManager.WriteInformationLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.DATASAVEERROR)
            End If
        End If
        ' This runs on every visibility change, whether shown or hidden. It reloads from the file,
        ' or deletes the entry when the link or configuration is missing.
        Call IsSchedulerConfigured()
    End Sub

#End Region
    ''' <summary>
    ''' Checks if scheduler configuration is done or not and takes next Corresponding action according to configuration setting.
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub IsSchedulerConfigured()

        Try
            Dim schedulerConfigured As Boolean = False
            ' This is reset on every check. Only a found entry in GetScheduleInfoElementFromXml
            ' sets it back to True.
            IsScheduleInfoAvailable = False
            'Checking registry value for checking presence of scheduler configuration setting.
            Try
                schedulerConfigured = Convert.ToBoolean(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "SchedulerConfiguration", Nothing))
            Catch ex As Exception
                If (TypeOf ex Is AddinException = False) Then
                    _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.FETCHINGREGISTRYVALUES & ex.Message)
                End If
                schedulerConfigured = False
            End Try

            'If scheduler is configured then it will check for presence of link bet WI and DOORS Object to proceed further. 
            'If link is present then it will populate scheduler control else It will show the appropriate message.
            If schedulerConfigured = True Then
                IsScheduleDisable = False
                If _workItem.Links.Count > 0 Then
                    Scheduler_LinkNotPresent.Visible = False
                    Scheduler_ScheduledTime.Visible = True
                    Scheduler_EnableScheduling.Visible = True
                    Scheduler_RecurringTask.Visible = True
                    Scheduler_Save.Visible = True
                    Call GetScheduleInfoElementFromXml(_workItem.Id)
                Else
                    Scheduler_LinkNotPresent.Text = _schedulerTabUIResourceManager.GetString("LINKNOTPRESENT")
                    Call DisplayMessageLabel()
                End If
            Else
                Scheduler_LinkNotPresent.Text = _schedulerTabUIResourceManager.GetString("SCHEDULERNOTCONFIGURED")
                Call DisplayMessageLabel()
            End If
        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Shows a message label in scheduler control if no link is present between WI and DOORS Object
    ''' </summary>
    ''' <remarks>None</remarks>
    Public Sub DisplayMessageLabel()
        Scheduler_LinkNotPresent.Visible = True
        Scheduler_ScheduledTime.Visible = False
        Scheduler_EnableScheduling.Visible = False
        Scheduler_RecurringTask.Visible = False
        Scheduler_Save.Visible = False
        ' This is a side effect: every time the message label is shown, whether for a missing link
        ' or for an unconfigured scheduler, the saved schedule for this work item is deleted from
        ' the file.
        Call DeleteScheduleInfoElementFromXml(_workItem.Id)
    End Sub

    ''' <summary>
    ''' Remove the Schedule information element from xml for corresponding work item id.
    ''' </summary>
    ''' <param name="workItemId">WorkItem id for which schedule info element need to be deleted from xml.</param>
    ''' <remarks>None</remarks>
    Private Sub DeleteScheduleInfoElementFromXml(ByVal workItemId As Integer)
        Dim xmlFilePath As String = String.Empty
        Dim xmlTfsScheduleDocument As XmlDocument = Nothing
        Dim workItemElement As XmlElement = Nothing
        Try
            xmlFilePath = ReadSchedulerInfoFilePath()
            If File.Exists(xmlFilePath) = True Then
                xmlTfsScheduleDocument = New XmlDocument()
                ' With no resolver, no external resources such as DTDs or entities are fetched
                ' while loading.
                xmlTfsScheduleDocument.XmlResolver = Nothing
                xmlTfsScheduleDocument.Load(xmlFilePath)
                ' This matches any element at any depth whose WITId attribute equals the id, and
                ' takes the first match in document order.
                workItemElement = xmlTfsScheduleDocument.SelectSingleNode("//*[@WITId='" & Convert.ToString(workItemId) & "']")
                If (workItemElement IsNot Nothing) Then
                    workItemElement.ParentNode.RemoveChild(workItemElement)
                    xmlTfsScheduleDocument.Save(xmlFilePath)
                    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.DATADELETEDFROMXML & " " & Convert.ToString(workItemId))
                End If
            End If
        Catch ex As AddinException
            ex.RaiseException()
        Finally
            xmlTfsScheduleDocument = Nothing
            workItemElement = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Gets a particular Schedule information element from xml for corresponding work item id.
    ''' </summary>
    ''' <param name="workItemId">WorkItem id for which schedule info element need to be retrieved.</param>
    ''' <remarks>None</remarks>
    Private Sub GetScheduleInfoElementFromXml(ByVal workItemId As Integer)
        Dim xmlFilePath As String = String.Empty
        Dim xmlTfsScheduleDocument As XmlDocument = Nothing
        Dim workItemElement As XmlElement = Nothing
        Try
            xmlFilePath = ReadSchedulerInfoFilePath()
            ' If the file does not exist or has no entry for this id, the tab is reset to disabled
            ' defaults.
            If File.Exists(xmlFilePath) = True Then
                xmlTfsScheduleDocument = New XmlDocument()
                xmlTfsScheduleDocument.XmlResolver = Nothing
                xmlTfsScheduleDocument.Load(xmlFilePath)
                workItemElement = xmlTfsScheduleDocument.SelectSingleNode("//*[@WITId='" & Convert.ToString(workItemId) & "']")
                If (workItemElement IsNot Nothing) Then
                    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.DATARETRIEVESUCCESS & " " & Convert.ToString(workItemId))
                    IsScheduleInfoAvailable = True
                    DisplayWorkItemScheduleInfo(workItemElement)
                Else
                    SetSchedulerTabControl()
                End If
            Else
                SetSchedulerTabControl()
            End If
            ' Loading always clears all three dirty flags, including when it only resets the tab.
            ' Any reload therefore discards unsaved edits without asking.
            IsDirety = False
            Scheduler_WeeklyOptions.IsDirety = False
            Scheduler_DailyOptions.IsDirety = False
        Catch ex As AddinException
            ex.RaiseException()
        End Try
    End Sub

    ''' <summary>
    ''' Set the Schduler tab information of current workitem to scheduler UI controls
    ''' </summary>
    ''' <param name="schedulerInfoElement">Schedule info element which content data written to Scheduler UI</param>
    ''' <remarks>None</remarks>
    Private Sub DisplayWorkItemScheduleInfo(ByVal schedulerInfoElement As XmlElement)

        Dim schedulerEnable As Boolean = False
        Dim startTime As DateTime = New DateTime()
        Dim isRecur As Boolean = False
        Dim recurringMode As Integer = 0
        Dim dailyRecurrenceMode As Integer = 0
        Dim everyDaysOn As Integer = 1
        Dim weeksOn As Integer = 1
        Dim daysofWeekMask As Integer = 0
        Dim endOn As DateTime = New DateTime()
        Dim endMode As Integer = 0
        Dim endAfter As Integer = 1

        Try
            'Fetching saved information from WorkItem's control element object
            If schedulerInfoElement IsNot Nothing Then
                ' These fields are read by position, not by name. Child positions 1 to 11 follow
                ' the same order as fields 2 to 12 written in CreateScheduleInfoXmlFile, so the
                ' two lists must change together. A missing child or text that will not convert
                ' ends up as an AddinException with FetchWIScheduleData.
                schedulerEnable = CBool(schedulerInfoElement.ChildNodes(1).InnerText)
                startTime = CDate(schedulerInfoElement.ChildNodes(2).InnerText)
                isRecur = CBool(schedulerInfoElement.ChildNodes(3).InnerText)
                recurringMode = CInt(schedulerInfoElement.ChildNodes(4).InnerText)
                dailyRecurrenceMode = CInt(schedulerInfoElement.ChildNodes(5).InnerText)
                everyDaysOn = CInt(schedulerInfoElement.ChildNodes(6).InnerText)
                weeksOn = CInt(schedulerInfoElement.ChildNodes(7).InnerText)
                daysofWeekMask = CInt(schedulerInfoElement.ChildNodes(8).InnerText)
                endMode = CInt(schedulerInfoElement.ChildNodes(9).InnerText)
                endAfter = CInt(schedulerInfoElement.ChildNodes(10).InnerText)
                endOn = CDate(schedulerInfoElement.ChildNodes(11).InnerText)

                'Setting controls according to saved data
                If schedulerEnable = False Then
                    ' IsScheduleDisable is set before the checkbox is changed. That way, if the
                    ' box goes from checked to unchecked here, its handler sees the schedule as
                    ' already disabled and shows no prompt.
                    IsScheduleDisable = True
                End If
                ' If the box was unchecked and IsScheduleDisable is True, setting it to True here
                ' runs the enable branch of its handler. IsScheduleInfoAvailable is already True
                ' at this point, so that branch saves the loaded values straight back and runs the
                ' execution plan.
                Scheduler_EnableScheduling.Checked = schedulerEnable
                Scheduler_StartDate.Value = startTime
                Scheduler_StartTime.Value = startTime
                Scheduler_Recur.Checked = isRecur
                Call GetRecurringTaskCheckedValue()
                ' The stored codes are: recurring mode 1 is daily, 2 is weekly, and anything else
                ' falls back to daily every 1 day. Daily mode 1 is every n days, and anything else
                ' is every weekday.
                If recurringMode = TFS_DOORS_SchedulerExecution.Recurrence.RecurrenceType.DAILY Then
                    Scheduler_Daily.Checked = True
                    If dailyRecurrenceMode = TFS_DOORS_SchedulerExecution.Recurrence.DailyMode.EVERY Then
                        Scheduler_DailyOptions.Scheduler_EveryDay.Checked = True
                        Scheduler_DailyOptions.Scheduler_NoOfDays.Text = everyDaysOn.ToString()
                    Else
                        Scheduler_DailyOptions.Scheduler_EveryWeekday.Checked = True
                    End If
                ElseIf recurringMode = TFS_DOORS_SchedulerExecution.Recurrence.RecurrenceType.WEEKLY Then
                    Scheduler_Weekly.Checked = True
                    Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Text = weeksOn.ToString()
                    Call SetDaysofWeekMask(daysofWeekMask)
                Else
                    Scheduler_Daily.Checked = True
                    Scheduler_DailyOptions.Scheduler_EveryDay.Checked = True
                    Scheduler_DailyOptions.Scheduler_NoOfDays.Text = 1
                End If
                ' The stored end modes are 0 for no end, 1 for after n occurrences and 2 for on a
                ' date. Any other value leaves the Range radio buttons as they were.
                If endMode = TFS_DOORS_SchedulerExecution.RecurrenceBase.EndMode.NOENDEVER Then
                    Scheduler_NoEndSpecified.Checked = True
                ElseIf endMode = TFS_DOORS_SchedulerExecution.RecurrenceBase.EndMode.NUMBEROFOCCURENCE Then
                    Scheduler_EndAfter.Checked = True
                    Scheduler_NoOfOcurrences.Text = endAfter.ToString()
                ElseIf endMode = TFS_DOORS_SchedulerExecution.RecurrenceBase.EndMode.UNTILEDATE Then
                    Scheduler_EndOn.Checked = True
                    Scheduler_EndDate.Value = endOn
                End If
                Call SetEnablePropertyOfGroupBoxes(Scheduler_EnableScheduling.Checked)
                _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEINFODISPLAYSUCCESS & vbNewLine & schedulerInfoElement.ChildNodes(0).InnerText)
            Else
                Call SetSchedulerTabControl()
            End If
        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEINFODISPLAY & schedulerInfoElement.ChildNodes(0).InnerText & vbNewLine & ex.Message)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.FetchWIScheduleData, ex.Message)
        End Try
    End Sub

#Region "Schedule Option"

    Private Sub Scheduler_Daily_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_Daily.CheckedChanged
        IsDirety = True
        ' Daily and Weekly are radio buttons in one group, so checking one unchecks the other.
        ' Leaving a mode resets that mode's values, so switching modes discards them.
        If (Scheduler_Daily.Checked = False) Then
            Scheduler_DailyOptions.Scheduler_NoOfDays.Text = 1
        End If
        Scheduler_DailyOptions.Visible = Scheduler_Daily.Checked
    End Sub

    Private Sub Scheduler_Weekly_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_Weekly.CheckedChanged
        IsDirety = True
        If (Scheduler_Weekly.Checked = True) Then
            Scheduler_WeeklyOptions.Visible = True
        Else
            Scheduler_WeeklyOptions.Visible = False
            Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Text = 1
            Scheduler_WeeklyOptions.Scheduler_Sunday.Checked = False
            Scheduler_WeeklyOptions.Scheduler_Monday.Checked = False
            Scheduler_WeeklyOptions.Scheduler_Tuesday.Checked = False
            Scheduler_WeeklyOptions.Scheduler_Wednesday.Checked = False
            Scheduler_WeeklyOptions.Scheduler_Thursday.Checked = False
            Scheduler_WeeklyOptions.Scheduler_Friday.Checked = False
            Scheduler_WeeklyOptions.Scheduler_Saturday.Checked = False
        End If
    End Sub


    Private Sub Scheduler_Recur_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_Recur.CheckedChanged
        IsDirety = True
        Call GetRecurringTaskCheckedValue()
    End Sub

    Private Sub GetRecurringTaskCheckedValue()
        ' These groups follow the Recur box. The outer Recurring Task group still gates them when
        ' scheduling is disabled.
        Scheduler_RecurrenceOptions.Enabled = Scheduler_Recur.Checked()
        Scheduler_RecurrenceRange.Enabled = Scheduler_Recur.Checked()
    End Sub

    Private Sub Scheduler_EndAfter_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_EndAfter.CheckedChanged
        IsDirety = True
        ' Leaving End After puts the count back to 1. That raises TextChanged, which also marks
        ' the control dirty.
        If (Scheduler_EndAfter.Checked = False) Then
            Scheduler_NoOfOcurrences.Text = 1
        End If
        Scheduler_NoOfOcurrences.Enabled = Scheduler_EndAfter.Checked
        Scheduler_Ocurrences.Enabled = Scheduler_EndAfter.Checked
    End Sub

    Private Sub Scheduler_EndOn_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_EndOn.CheckedChanged
        IsDirety = True
        ' Leaving End On resets the end date to the start date, which passes the end-before-start
        ' check on save.
        If (Scheduler_EndOn.Checked = False) Then
            Scheduler_EndDate.Value = Scheduler_StartDate.Value
        End If
        Scheduler_EndDate.Enabled = Scheduler_EndOn.Checked
    End Sub

    ''' <summary>
    ''' Set enable property for DOORS tfs groupboxes according to disable/enable flag.
    ''' </summary>
    ''' <param name="isEnable">Flag which indicates if enable property to be set as true or false.</param>
    ''' <remarks>None</remarks>
    Private Sub SetEnablePropertyOfGroupBoxes(ByVal isEnable As Boolean)
        Scheduler_ScheduledTime.Enabled = isEnable
        Call GetRecurringTaskCheckedValue()
        Scheduler_RecurringTask.Enabled = isEnable
        Scheduler_Save.Enabled = isEnable
        Scheduler_Recur.Enabled = isEnable
    End Sub

    ''' <summary>
    ''' Set control values and properties on application of enable scheduling
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub SetControlValueForEnableScheduling()
        Scheduler_ScheduledTime.Enabled = True
        Scheduler_RecurringTask.Enabled = True
        Scheduler_Recur.Enabled = True
        Call GetRecurringTaskCheckedValue()
        Scheduler_Save.Enabled = True
    End Sub

    ''' <summary>
    ''' Enable disable scheduling through checkbox
    ''' </summary>
    ''' <param name="sender">Object which call checkstate changed event of enable/disable scheduling checkbox</param>
    ''' <param name="e">Event Args</param>
    ''' <remarks>None</remarks>
    Private Sub Scheduler_EnableScheduling_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_EnableScheduling.CheckedChanged
        Dim queryResponse As System.Windows.Forms.DialogResult = DialogResult.None
        Try

            If Scheduler_EnableScheduling.Checked = True Then
                ' The enable path runs only when the disabled state had been accepted. Setting the
                ' box programmatically while IsScheduleDisable is False does nothing here.
                If IsScheduleDisable = True Then
                    IsScheduleDisable = False
                    Call SetControlValueForEnableScheduling()
                    ' If an entry for this work item already exists, re-enabling is saved at once.
                    ' If not, the control is only marked dirty, so leaving the tab asks whether to
                    ' save.
                    If (IsScheduleInfoAvailable = True) Then
                        Call Scheduler_Save_Click(sender, e)
                    Else
                        IsDirety = True
                    End If
                End If
            Else
                If (IsScheduleDisable = False) Then
                    queryResponse = MessageBox.Show(_schedulerTabUIResourceManager.GetString("SAVEMESSAGEBEFORESCHEDULEDISABLE") & vbNewLine & _schedulerTabUIResourceManager.GetString("SCHEDULEDISABLEMESSAGE"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)
                    _addinManager.WriteWarningLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), "Unsaved data would be lost. Do you want to disable the Schedule.")
                    If queryResponse = DialogResult.Yes Then
                        ' This reloads the saved settings first, so unsaved edits are thrown away
                        ' and only the enabled flag changes in what is saved next. The reload may
                        ' set the box back to checked, which is why it is unchecked again below.
                        Call GetScheduleInfoElementFromXml(_workItem.Id)
                        ' IsScheduleDisable must be True before the box is unchecked below.
                        ' Otherwise that change re-enters this handler's disable branch and
                        ' prompts a second time.
                        IsScheduleDisable = True
                        ' Save_Click gets this checkbox as its sender, so the "saved" message box
                        ' is not shown.
                        Scheduler_EnableScheduling.Checked = False
                        Call Scheduler_Save_Click(sender, e)
                        Scheduler_Recur.Enabled = False
                        SetControlValueForDisableSchedule()
                        _addinManager.WriteInformationLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEDISABLED)
                    Else
                        ' Checking the box again re-enters this handler. IsScheduleDisable is
                        ' still False, so that pass does nothing.
                        Scheduler_EnableScheduling.Checked = True
                    End If
                End If
            End If
        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.ENABLEDISABLESCHEDULE & vbNewLine & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads path of scheduler information xml file from registry.
    ''' </summary>
    ''' <returns>Path of scheduler information xml file</returns>
    ''' <remarks>None</remarks>
    Private Function ReadSchedulerInfoFilePath() As String
        Dim configurationXmlpath As String = Nothing
        Dim xmlDoc As XmlDocument = Nothing
        Dim configurationXmlPropertyElement As XmlNode
        Dim schedulerInfoxmlPath As String = String.Empty
        configurationXmlPropertyElement = Nothing
        Try
            ' The registry value names a configuration XML file. The scheduler file path is taken
            ' from the first attribute of the root's second child element.
            configurationXmlpath = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS", "ConfigurationFilePath", Nothing))
            ' If the configuration file does not exist, String.Empty is returned without error.
            ' Readers then find no file and treat the work item as having no saved schedule.
            If (File.Exists(configurationXmlpath) = True) Then
                xmlDoc = New XmlDocument()
                xmlDoc.XmlResolver = Nothing
                xmlDoc.Load(configurationXmlpath)
                configurationXmlPropertyElement = xmlDoc.DocumentElement.ChildNodes(1)
                schedulerInfoxmlPath = configurationXmlPropertyElement.Attributes(0).InnerText
                _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.RETRIEVEXMLPATHSUCCESS)
                xmlDoc.RemoveAll()
                xmlDoc = Nothing
            End If
        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.XMLPATHREADING & vbNewLine & ex.Message)
            End If
            ' Every failure, including a configuration file laid out differently, is rethrown as
            ' an AddinException with ReadXmlPath.
            Throw New AddinException(TFS_Doors_ErrorCode.ReadXmlPath, ex.Message)
        End Try
        Return schedulerInfoxmlPath
    End Function

    ''' <summary>
    ''' Create schedule information xml and store schedule information corresponding to particular WorkItemId
    ''' </summary>
    ''' <remarks>On success record will insert in the schedule information file.</remarks>
    ''' <remarks>In case any expection schedule information file will unchanged.</remarks>
    Private Sub CreateScheduleInfoXmlFile(ByVal scheduleInfo As SchedulerInfo)
        Dim schedulingRow As DataRow = Nothing
        ' This runs outside the Try, so a path-reading failure reaches the caller as the
        ' AddinException from ReadSchedulerInfoFilePath and is not wrapped again here.
        Dim schedulerXmlPath As String = ReadSchedulerInfoFilePath()
        Dim isWorkItemIdPresent As Boolean = False
        Try
            ' The dataset is rebuilt from the file on every save, so values from any earlier save
            ' are not carried over in memory.
            _doorsTfsSchedulingDataSet.Clear()
            _doorsTfsSchedulingDataSet.Dispose()
            _doorsTfsSchedulingDataSet = New DRSTFSDataSet()
            If (File.Exists(schedulerXmlPath) = True) Then
                _doorsTfsSchedulingDataSet.ReadXml(schedulerXmlPath)
                _doorsTfsSchedulingDataSet.AcceptChanges()
            End If
            For Each schedulerinfoTable As DataTable In _doorsTfsSchedulingDataSet.Tables
                ' Only the SchedulerInfo table is updated. Any other tables read from the file are
                ' written back unchanged.
                If (schedulerinfoTable.TableName.Equals("SchedulerInfo")) Then
                    If (schedulerinfoTable.Rows.Count > 0) Then
                        ' Rows.Contains and Rows.Find need the SchedulerInfo table to have a
                        ' primary key, and they look it up by the numeric work item id. A match is
                        ' updated in place. Otherwise a new row is added with both the text and
                        ' numeric id fields.
                        isWorkItemIdPresent = schedulerinfoTable.Rows.Contains(scheduleInfo.WorkItemId)
                    End If
                    If isWorkItemIdPresent = True Then
                        schedulingRow = schedulerinfoTable.Rows.Find(scheduleInfo.WorkItemId)
                    Else
                        schedulingRow = schedulerinfoTable.NewRow()
                        schedulingRow.SetField(0, Convert.ToString(scheduleInfo.WorkItemId))
                        schedulingRow.SetField(1, scheduleInfo.WorkItemId)
                    End If
                    schedulingRow.SetField(2, scheduleInfo.IsSchedulingEnable)
                    schedulingRow.SetField(3, scheduleInfo.StartTime)
                    schedulingRow.SetField(4, scheduleInfo.IsRecur)
                    schedulingRow.SetField(5, scheduleInfo.RecurringMode)
                    schedulingRow.SetField(6, scheduleInfo.DailyRecurrenceMode)
                    schedulingRow.SetField(7, scheduleInfo.EveryDaysOn)
                    schedulingRow.SetField(8, scheduleInfo.WeeksOn)
                    schedulingRow.SetField(9, scheduleInfo.DaysofWeekMask)
                    schedulingRow.SetField(10, scheduleInfo.EndMode)
                    schedulingRow.SetField(11, scheduleInfo.EndAfter)
                    schedulingRow.SetField(12, scheduleInfo.EndOn)

                    If isWorkItemIdPresent = False Then
                        schedulerinfoTable.Rows.Add(schedulingRow)
                    End If
                    schedulerinfoTable.AcceptChanges()
                    _doorsTfsSchedulingDataSet.AcceptChanges()
                End If
            Next

            ' The whole file is rewritten from the dataset. Every other work item's row read above
            ' is written back with it, so the read must succeed before this point.
            If File.Exists(schedulerXmlPath) = True Then
                File.Delete(schedulerXmlPath)
            End If
            _doorsTfsSchedulingDataSet.WriteXml(schedulerXmlPath)
            _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.XMLFILECREATIONSUCCESS)

        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.XMLFILEWRITING & vbNewLine & ex.Message)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.AddInformationInXmlFile, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Convert the binary string in to integer format
    ''' </summary>
    ''' <param name="binaryMask">one byte binary string</param>
    ''' <returns>int value</returns>
    ''' <remarks>None</remarks>
    Private Function ConvertBinaryStringInToInt(ByVal binaryMask As String)
        Dim decimalValue As Integer = 0
        Dim loopCounter As Integer = 0
        Dim strLen As Integer = 0
        Dim binaryValue As Integer = 0
        loopCounter = 0
        strLen = Len(binaryMask)
        binaryValue = 0
        ' This walks the string from its last character to its first, so the rightmost character
        ' is bit 0. A character whose Val is nonzero sets its bit. "0" and non-numeric characters
        ' leave it clear. For example, "00100010" gives 2 + 32 = 34, and "101" gives 5.
        For loopCounter = 1 To strLen
            binaryValue = Val(Mid$(binaryMask, strLen, 1))
            strLen = strLen - 1
            If (binaryValue <> "0") Then
                decimalValue = decimalValue + 2 ^ (loopCounter - 1)
            End If
        Next
        ConvertBinaryStringInToInt = decimalValue
    End Function

    ''' <summary>
    ''' Set days which is selected for weekly recurring task
    ''' </summary>
    ''' <param name="dayMask">mask of recurring days</param>
    ''' <remarks>None</remarks>
    Private Sub SetDaysofWeekMask(ByVal dayMask As Integer)

        Dim binaryMask As String = String.Empty
        Dim maskLength As Integer = 0
        maskLength = 0
        ' The mask is the inverse of GetDaysofWeekMask. It is written in base 2 and left-padded to
        ' 8 characters. Index 0 is never read, index 1 is Sunday and index 7 is Saturday. For
        ' example, 34 gives "100010", padded to "00100010", which ticks only Monday and Friday. A
        ' mask of 0 becomes "00000000" and clears every day.
        binaryMask = Convert.ToString(dayMask, 2)

        maskLength = binaryMask.Length
        If (maskLength < 8) Then
            binaryMask = binaryMask.PadLeft(8, "0")
        End If
        If binaryMask(1) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Sunday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Sunday.Checked = False
        End If
        If binaryMask(2) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Monday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Monday.Checked = False
        End If
        If binaryMask(3) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Tuesday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Tuesday.Checked = False
        End If
        If binaryMask(4) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Wednesday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Wednesday.Checked = False
        End If
        If binaryMask(5) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Thursday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Thursday.Checked = False
        End If
        If binaryMask(6) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Friday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Friday.Checked = False
        End If
        If binaryMask(7) = "1" Then
            Scheduler_WeeklyOptions.Scheduler_Saturday.Checked = True
        Else
            Scheduler_WeeklyOptions.Scheduler_Saturday.Checked = False
        End If
    End Sub


    ''' <summary>
    ''' Get day mask of selected days as int value
    ''' </summary>
    ''' <returns>mask of recurring days in integer format</returns>
    ''' <remarks>None</remarks>
    Private Function GetDaysofWeekMask() As Integer
        Dim binaryMask As String = String.Empty
        Dim dayMask As Integer = 0
        Dim maskStringBuilder As System.Text.StringBuilder = Nothing
        maskStringBuilder = New System.Text.StringBuilder()
        ' The leading "0" keeps the string at 8 characters, with Sunday at index 1 to Saturday at
        ' index 7, which is the layout SetDaysofWeekMask expects. Because of it, the result is
        ' always in 0 to 127. Saturday is worth 1, Friday 2, Thursday 4, Wednesday 8, Tuesday 16,
        ' Monday 32 and Sunday 64.
        maskStringBuilder.Append("0")
        If Scheduler_WeeklyOptions.Scheduler_Sunday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        If Scheduler_WeeklyOptions.Scheduler_Monday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        If Scheduler_WeeklyOptions.Scheduler_Tuesday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        If Scheduler_WeeklyOptions.Scheduler_Wednesday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        If Scheduler_WeeklyOptions.Scheduler_Thursday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        If Scheduler_WeeklyOptions.Scheduler_Friday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        If Scheduler_WeeklyOptions.Scheduler_Saturday.Checked = True Then
            maskStringBuilder.Append("1")
        Else
            maskStringBuilder.Append("0")
        End If
        binaryMask = Convert.ToString(maskStringBuilder)
        dayMask = ConvertBinaryStringInToInt(binaryMask)
        maskStringBuilder.Clear()
        maskStringBuilder = Nothing

        Return dayMask

    End Function

    ''' <summary>
    ''' Create schedule information object to save in Schedule information xml file.
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub CreateScheduleInfoObject()

        Dim workItemId As Integer = 0
        Dim schedulerEnable As Boolean = False
        Dim datePortion As String = String.Empty
        Dim timePortion As String = String.Empty
        Dim completeUpdatedTime As String = String.Empty
        Dim startTime As DateTime = New DateTime()
        Dim isRecur As Boolean = False
        Dim recurringMode As Integer = 0
        Dim dailyRecurrenceMode As Integer = 0
        Dim everyDaysOn As Integer = 1
        Dim weeksOn As Integer = 1
        Dim daysofWeekMask As Integer = 0
        Dim endOn As DateTime = New DateTime()
        Dim endMode As Integer = 0
        Dim endAfter As Integer = 1
        Dim lastExecutionTime As DateTime = New DateTime()
        Dim occurencesDone As Integer = 0
        Dim schedulerInfoObject As SchedulerInfo = Nothing

        Try
            workItemId = _workItem.Id

            'Creating scheduler info object from Scheduler fields 
            schedulerEnable = Scheduler_EnableScheduling.Checked
            ' The date picker supplies only the day and the time picker supplies only the time of
            ' day. The date text comes from the current culture and is parsed back with
            ' DateTime.Parse under that same culture, so the two must agree.
            datePortion = Scheduler_StartDate.Value.Date
            timePortion = Convert.ToString(Scheduler_StartTime.Value.TimeOfDay)
            completeUpdatedTime = datePortion + " " + timePortion
            startTime = DateTime.Parse(completeUpdatedTime)
            isRecur = Scheduler_Recur.Checked
            ' When recurrence is off, every recurrence and range field is saved at its default:
            ' mode 0, every 1 day, 1 week, mask 0, end mode 0, end after 1 and a default end date.
            If isRecur = True Then
                If (Scheduler_Daily.Checked = True) Then
                    recurringMode = TFS_DOORS_SchedulerExecution.Recurrence.RecurrenceType.DAILY
                    'Every day recurrence
                    If (Scheduler_DailyOptions.Scheduler_EveryDay.Checked = True) Then
                        dailyRecurrenceMode = TFS_DOORS_SchedulerExecution.Recurrence.DailyMode.EVERY
                        ' An empty box is saved as 1. The warning is shown, the box is refilled
                        ' with "1" and everyDaysOn keeps its default. Text that is not a whole
                        ' number within Int16 range makes Convert.ToInt16 throw, and the save is
                        ' aborted.
                        If (Scheduler_DailyOptions.Scheduler_NoOfDays.Enabled = True And Scheduler_DailyOptions.Scheduler_NoOfDays.Text = "") Then
                            MessageBox.Show(_schedulerTabUIResourceManager.GetString("EVERYDAYFIELDMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Scheduler_DailyOptions.Scheduler_NoOfDays.Text = "1"
                        Else
                            everyDaysOn = Convert.ToInt16(Scheduler_DailyOptions.Scheduler_NoOfDays.Text)
                        End If
                    Else
                        'WeekDay recurrence
                        dailyRecurrenceMode = TFS_DOORS_SchedulerExecution.Recurrence.DailyMode.EVERYWEEKDAY
                    End If
                ElseIf (Scheduler_Weekly.Checked = True) Then
                    recurringMode = TFS_DOORS_SchedulerExecution.Recurrence.RecurrenceType.WEEKLY
                    'Weekly Recurrence
                    If (Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Enabled = True And Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Text = "") Then
                        MessageBox.Show(_schedulerTabUIResourceManager.GetString("EVERYWEEKSONMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Text = "1"
                    Else
                        weeksOn = Convert.ToInt16(Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Text)
                    End If
                    daysofWeekMask = GetDaysofWeekMask()
                Else
                    recurringMode = TFS_DOORS_SchedulerExecution.Recurrence.RecurrenceType.None
                End If
                'End Condition for recurring task
                'No end specified condition
                If Scheduler_NoEndSpecified.Checked = True Then
                    endMode = TFS_DOORS_SchedulerExecution.RecurrenceBase.EndMode.NOENDEVER
                ElseIf Scheduler_EndAfter.Checked = True Then
                    'End after no of occurences condition
                    endMode = TFS_DOORS_SchedulerExecution.RecurrenceBase.EndMode.NUMBEROFOCCURENCE
                    ' The designer limits this box to 3 characters, so any numeric entry fits
                    ' Int16. An empty box is saved as 1.
                    If Scheduler_NoOfOcurrences.Enabled = True And Scheduler_NoOfOcurrences.Text = "" Then
                        MessageBox.Show(_schedulerTabUIResourceManager.GetString("ENDAFTERMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Scheduler_NoOfOcurrences.Text = "1"
                    Else
                        endAfter = Convert.ToInt16(Scheduler_NoOfOcurrences.Text)
                    End If
                ElseIf Scheduler_EndOn.Checked = True Then
                    'End on specific date condition
                    endMode = TFS_DOORS_SchedulerExecution.RecurrenceBase.EndMode.UNTILEDATE
                    ' This compares full date and time values. An end date earlier than the start
                    ' is replaced with the start date's value before it is stored.
                    If (Scheduler_EndDate.Value < Scheduler_StartDate.Value) Then
                        MessageBox.Show(_schedulerTabUIResourceManager.GetString("INVALIDENDDATEMESSAGE") & vbNewLine & _schedulerTabUIResourceManager.GetString("ENDDATERESTRICTIONMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        _addinManager.WriteWarningLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEDATEERROR)
                        Scheduler_EndDate.Value = Scheduler_StartDate.Value
                    End If
                    endOn = Scheduler_EndDate.Value
                End If
            End If
            'Set the  value for scheduler info object
            schedulerInfoObject = New SchedulerInfo()
            schedulerInfoObject.Initalize(workItemId, _
                                       schedulerEnable, _
                                       startTime, _
                                       isRecur, _
                                       recurringMode, _
                                       dailyRecurrenceMode, _
                                       everyDaysOn, _
                                       weeksOn, _
                                       daysofWeekMask, _
                                       endMode, _
                                       endAfter, _
                                       endOn, _
                                       lastExecutionTime, _
                                       occurencesDone)
            _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEINFOCREATIONSUCCESS & Convert.ToString(workItemId))

            'Create Xml file for scheduler info object corresponding to workitem id.
            CreateScheduleInfoXmlFile(schedulerInfoObject)

        Catch ex As Exception
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEINFOCREATION & Convert.ToString(workItemId) & vbNewLine & ex.Message)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.ScheduleInfoObjCreate, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' On click of Save button data will save in xml file. New xml file will create if not exist. 
    ''' If Save is successful then it show the message to user.
    ''' </summary>
    ''' <param name="sender">The source of the event</param>
    ''' <param name="e">The Empty argument</param> 
    ''' <remarks>None</remarks>
    Private Sub Scheduler_Save_Click(sender As Object, e As EventArgs) Handles Scheduler_Save.Click
        Dim senderClass As String = String.Empty
        Try
            ' For a CheckBox, Convert.ToString returns its type name plus its check state. The
            ' test below therefore suppresses the message only for calls from the enable checkbox.
            ' Save button clicks and calls that pass Me still show it.
            senderClass = Convert.ToString(sender)
            'Create scheduleInfo object for save changes in system
            CreateScheduleInfoObject()

            'Message will only show for save button irrespective of Enable /Disable Scheduling
            If senderClass.Contains("System.Windows.Forms.CheckBox") <> True Then
                ' Every failure inside CreateScheduleInfoObject reaches here as an AddinException.
                ' A failed save therefore skips both clearing the dirty flags and
                ' RunExecutionPlan.
                MessageBox.Show(_schedulerTabUIResourceManager.GetString("SCHEDULEINFOSAVEDMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            IsDirety = False
            Scheduler_WeeklyOptions.IsDirety = False
            Scheduler_DailyOptions.IsDirety = False
            _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULEINFOSAVESUCCESS)

            'It will check if task is scheduled for current work item id then it will run that particular schedule.
            TFS_DOORS_SchedulerExecution.Scheduler.RunExecutionPlan()
        Catch ex As AddinException
            ex.RaiseException()
        End Try
    End Sub

    ''' <summary>
    ''' Set control values on disable scheduling and disable Save button
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub SetControlValueForDisableSchedule()
        Scheduler_EnableScheduling.Checked = False
        Scheduler_ScheduledTime.Enabled = False
        Scheduler_RecurringTask.Enabled = False
        Scheduler_RecurrenceOptions.Enabled = False
        Scheduler_RecurrenceRange.Enabled = False
        Scheduler_Save.Enabled = False
    End Sub

    ''' <summary>
    ''' This function disable scheduling and reset the scheduler tab child control. 
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub SetSchedulerTabControl()
        ' This is set before SetControlValueForDisableSchedule unchecks the enable box, so that
        ' handler does not prompt.
        IsScheduleDisable = True
        ' Only this reset path switches the pickers to the culture's short date and time patterns.
        ' A loaded entry keeps whatever formats the pickers already have.
        Scheduler_StartDate.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        Scheduler_StartTime.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        Scheduler_EndDate.CustomFormat = System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        ' The defaults are the current date and time. Setting them raises ValueChanged, which
        ' marks the control dirty until the caller clears the flags.
        Scheduler_StartDate.Value = DateTime.Now
        Scheduler_StartTime.Value = DateTime.Now.ToLocalTime()
        Call ClearRecurrenceOption()
        Call ClearRecurrenceRange()
        Scheduler_Recur.Checked = False
        Call GetRecurringTaskCheckedValue()
        Scheduler_Daily.Checked = True
        Scheduler_DailyOptions.Scheduler_EveryDay.Checked = True
        Call SetControlValueForDisableSchedule()
        _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.SCHEDULETABSETSUCCESS)
    End Sub

    ''' <summary>
    ''' This function reset the Recurrence options in scheduler control
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub ClearRecurrenceOption()
        Scheduler_Daily.Checked = True
        Scheduler_DailyOptions.Scheduler_EveryDay.Checked = True
        Scheduler_DailyOptions.Scheduler_NoOfDays.Text = "1"
        Scheduler_WeeklyOptions.Scheduler_Sunday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_Monday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_Tuesday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_Wednesday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_Thursday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_Friday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_Saturday.Checked = False
        Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Text = "1"
    End Sub

    ''' <summary>
    ''' This function reset the Recurrence Range in scheduler control
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub ClearRecurrenceRange()
        Scheduler_NoEndSpecified.Checked = True
        DisableContolsforNoEndSpecified()
    End Sub

    ''' <summary>
    ''' This function reset the End date related contols in scheduler control
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub DisableContolsforNoEndSpecified()
        Scheduler_NoOfOcurrences.Enabled = False
        Scheduler_Ocurrences.Enabled = False
        Scheduler_EndDate.Enabled = False
    End Sub

    Private Sub Scheduler_NoEndSpecified_CheckedChanged(sender As Object, e As EventArgs) Handles Scheduler_NoEndSpecified.CheckedChanged
        IsDirety = True
        Call DisableContolsforNoEndSpecified()
    End Sub

    Private Sub Scheduler_StartDate_ValueChanged(sender As Object, e As EventArgs) Handles Scheduler_StartDate.ValueChanged, Scheduler_StartTime.ValueChanged, Scheduler_EndDate.ValueChanged
        IsDirety = True
    End Sub

#End Region

#Region "Scheduler View Window Size Control Code"
    ''' <summary>
    ''' Set the Text of UI contols according to current Culture 
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub SetTextOfUIControlsForCurrentCulture()
        Try
            Scheduler_DOORSTFSScheduling.Text = _schedulerTabUIResourceManager.GetString("DOORSTFSSCHEDULINGTEXT")
            Scheduler_LinkNotPresent.Text = _schedulerTabUIResourceManager.GetString("LINKNOTPRESENT")
            Scheduler_EnableScheduling.Text = _schedulerTabUIResourceManager.GetString("ENABLESCHEDULINGTEXT")
            Scheduler_ScheduledTime.Text = _schedulerTabUIResourceManager.GetString("SCHEDULEDTIMETEXT")
            Scheduler_Start.Text = _schedulerTabUIResourceManager.GetString("STARTTEXT")
            Scheduler_Daily.Text = _schedulerTabUIResourceManager.GetString("DAILYTEXT")
            Scheduler_Weekly.Text = _schedulerTabUIResourceManager.GetString("WEEKLYTEXT")
            Scheduler_RecurringTask.Text = _schedulerTabUIResourceManager.GetString("RECURRINGTASKTEXT")
            Scheduler_Recur.Text = _schedulerTabUIResourceManager.GetString("RECURTEXT")
            Scheduler_RecurrenceOptions.Text = _schedulerTabUIResourceManager.GetString("RECURRENCEOPTIONSTEXT")
            Scheduler_RecurrenceRange.Text = _schedulerTabUIResourceManager.GetString("RECURREANCERANGETEXT")
            Scheduler_NoEndSpecified.Text = _schedulerTabUIResourceManager.GetString("NOENDSPECIFIEDTEXT")
            Scheduler_EndAfter.Text = _schedulerTabUIResourceManager.GetString("ENDAFTERTEXT")
            Scheduler_Ocurrences.Text = _schedulerTabUIResourceManager.GetString("OCURRENCESTEXT")
            Scheduler_EndOn.Text = _schedulerTabUIResourceManager.GetString("ENDONTEXT")
            Scheduler_DailyOptions.Scheduler_Day.Text = _schedulerTabUIResourceManager.GetString("DAYTEXT")
            Scheduler_DailyOptions.Scheduler_EveryDay.Text = _schedulerTabUIResourceManager.GetString("EVERYTEXT")
            Scheduler_DailyOptions.Scheduler_EveryWeekday.Text = _schedulerTabUIResourceManager.GetString("EVERYWEEKDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_RecurEvery.Text = _schedulerTabUIResourceManager.GetString("RECUREVERYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Week.Text = _schedulerTabUIResourceManager.GetString("WEEKSONTEXT")
            Scheduler_WeeklyOptions.Scheduler_Sunday.Text = _schedulerTabUIResourceManager.GetString("SUNDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Monday.Text = _schedulerTabUIResourceManager.GetString("MONDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Tuesday.Text = _schedulerTabUIResourceManager.GetString("TUESDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Wednesday.Text = _schedulerTabUIResourceManager.GetString("WEDNESDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Thursday.Text = _schedulerTabUIResourceManager.GetString("THURSDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Friday.Text = _schedulerTabUIResourceManager.GetString("FRIDAYTEXT")
            Scheduler_WeeklyOptions.Scheduler_Saturday.Text = _schedulerTabUIResourceManager.GetString("SATURDAYTEXT")
        Catch ex As Exception
            ' If a resource cannot be loaded, the remaining controls keep their designer text.
            If (TypeOf ex Is AddinException = False) Then
                _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod(), ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Adjust the location of UI controls of Scheduler control.
    ''' </summary>
    ''' <remarks>None</remarks>
    Private Sub AdjustLocationOfUIControls()
        Dim startLocX As Integer = 0
        Scheduler_Start.Left = 10
        startLocX = Scheduler_Start.Left + Scheduler_Start.Width

        Scheduler_StartDate.Width = 110
        ' The rest of the layout runs only when the localized Start label pushes past the date
        ' picker. With designer values, a 32-pixel label gives startLocX = 10 + 32 = 42 > 38. The
        ' date moves to 50, the time to 50 + 110 + 8 = 168, and the group width becomes 168 + 85 +
        ' 10 + 10 = 273.
        If (startLocX > Scheduler_StartDate.Left) Then
            'If Start label is overlapping start date, set start date position
            Scheduler_StartDate.Left = startLocX + 8
            Scheduler_StartTime.Left = Scheduler_StartDate.Left + Scheduler_StartDate.Width + 8
            Scheduler_ScheduledTime.Width = Scheduler_StartTime.Left + Scheduler_StartTime.Width + Scheduler_Start.Left + 10
        End If

        'Arrange the sample app without seperating schedule and recurring task
        If (Scheduler_ScheduledTime.Width > Scheduler_RecurringTask.Left) Then

            'Recurring task grp begin at 10 px away from schedule grpbox
            Scheduler_RecurringTask.Left = Scheduler_ScheduledTime.Width + 10

            'eableRec label at left 10 px inside recurring grp 
            Scheduler_Recur.Left = 10

            'Recurrence grp begins at 10 px from left inside recurring task
            Scheduler_RecurrenceOptions.Left = 10

            'Daily begin distance in Recurrence grp
            Scheduler_Daily.Left = Scheduler_RecurrenceOptions.Left + 5

            'weekly at same distance in recurence and daily
            Scheduler_Weekly.Left = Scheduler_Daily.Left

            'check for weekly and daily , which is longer
            If (Scheduler_Weekly.Right > Scheduler_Daily.Right) Then
                'Line separator slightly after weekly
                Scheduler_LineSeparater.X1 = Scheduler_Weekly.Left + Scheduler_Weekly.Width + 15
                Scheduler_LineSeparater.X2 = Scheduler_LineSeparater.X1
            Else
                'Line separator slightly after daily
                Scheduler_LineSeparater.X1 = Scheduler_Daily.Left + Scheduler_Daily.Width + 15
                Scheduler_LineSeparater.X2 = Scheduler_LineSeparater.X1
            End If

            'Weekly and daily options seperated by 10 px from blue line separater
            If (Scheduler_LineSeparater.X1 > Scheduler_DailyOptions.Location.X) Then

                Scheduler_DailyOptions.Left = Scheduler_LineSeparater.X1 + 10
                Scheduler_WeeklyOptions.Left = Scheduler_DailyOptions.Left
            End If

            'InadVertent overlapping of "Every n day" label and textbox in Daily option is avoided
            If (Scheduler_DailyOptions.Scheduler_EveryDay.Width > Scheduler_DailyOptions.Scheduler_NoOfDays.Location.X) Then
                Scheduler_DailyOptions.Scheduler_NoOfDays.Left = Scheduler_DailyOptions.Scheduler_EveryDay.Width + 5
                Scheduler_DailyOptions.Scheduler_Day.Left = Scheduler_DailyOptions.Scheduler_NoOfDays.Left + Scheduler_DailyOptions.Scheduler_NoOfDays.Width + 5
            End If

            startLocX = Scheduler_DailyOptions.Scheduler_Day.Left + Scheduler_DailyOptions.Scheduler_Day.Width

            'Inadvertent overlapping of "Every" label in daily option is avoided 
            If (startLocX > Scheduler_DailyOptions.Width) Then
                Scheduler_DailyOptions.Width = startLocX + 15
            End If

            If (Scheduler_WeeklyOptions.Scheduler_RecurEvery.Width > Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Location.X) Then
                Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Left = Scheduler_WeeklyOptions.Scheduler_RecurEvery.Width + 5
                Scheduler_WeeklyOptions.Scheduler_Week.Left = Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Left + Scheduler_WeeklyOptions.Scheduler_NoOfWeeks.Width + 5
            End If

            'Avoiding checkbox of weekdays from overlapping
            startLocX = Scheduler_WeeklyOptions.Scheduler_Sunday.Width
            ' Each day checkbox is widened to the widest one, so all seven columns line up.
            If (startLocX < Scheduler_WeeklyOptions.Scheduler_Monday.Width) Then
                startLocX = Scheduler_WeeklyOptions.Scheduler_Monday.Width
            End If
            If (startLocX < Scheduler_WeeklyOptions.Scheduler_Tuesday.Width) Then
                startLocX = Scheduler_WeeklyOptions.Scheduler_Tuesday.Width
            End If
            If (startLocX < Scheduler_WeeklyOptions.Scheduler_Wednesday.Width) Then
                startLocX = Scheduler_WeeklyOptions.Scheduler_Wednesday.Width
            End If
            If (startLocX < Scheduler_WeeklyOptions.Scheduler_Thursday.Width) Then
                startLocX = Scheduler_WeeklyOptions.Scheduler_Thursday.Width
            End If
            If (startLocX < Scheduler_WeeklyOptions.Scheduler_Friday.Width) Then
                startLocX = Scheduler_WeeklyOptions.Scheduler_Friday.Width
            End If
            If (startLocX < Scheduler_WeeklyOptions.Scheduler_Saturday.Width) Then
                startLocX = Scheduler_WeeklyOptions.Scheduler_Saturday.Width
            End If

            Scheduler_WeeklyOptions.Scheduler_Sunday.Width = startLocX
            Scheduler_WeeklyOptions.Scheduler_Monday.Width = startLocX
            Scheduler_WeeklyOptions.Scheduler_Tuesday.Width = startLocX
            Scheduler_WeeklyOptions.Scheduler_Wednesday.Width = startLocX
            Scheduler_WeeklyOptions.Scheduler_Thursday.Width = startLocX
            Scheduler_WeeklyOptions.Scheduler_Friday.Width = startLocX
            Scheduler_WeeklyOptions.Scheduler_Saturday.Width = startLocX
            ' The days are laid out in four columns: Sunday to Wednesday, then Thursday to
            ' Saturday reusing the first three lefts. For example, with a widest day of 80 pixels
            ' the lefts are 5, 85, 165 and 245, and the width is 4 × 80 + 25 = 345.
            Scheduler_WeeklyOptions.Width = (startLocX * 4) + 25
            Scheduler_WeeklyOptions.Scheduler_Sunday.Left = 5
            Scheduler_WeeklyOptions.Scheduler_Monday.Left = startLocX + 5
            Scheduler_WeeklyOptions.Scheduler_Tuesday.Left = (2 * startLocX) + 5
            Scheduler_WeeklyOptions.Scheduler_Wednesday.Left = (3 * startLocX) + 5
            Scheduler_WeeklyOptions.Scheduler_Thursday.Left = 5
            Scheduler_WeeklyOptions.Scheduler_Friday.Left = startLocX + 5
            Scheduler_WeeklyOptions.Scheduler_Saturday.Left = (2 * startLocX) + 5
            ' WeeklyOptions sits inside this group, so its right edge plus a 5-pixel margin sets
            ' the group's width.
            Scheduler_RecurrenceOptions.Width = Scheduler_WeeklyOptions.Right + 5

            startLocX = Scheduler_RecurrenceOptions.Left + Scheduler_RecurrenceOptions.Width
            'IF recurrenceoption grpbox and recurencerange grp box overlaps , shift the latter
            If (startLocX > Scheduler_RecurrenceRange.Left) Then
                Scheduler_RecurrenceRange.Left = startLocX + 10
            End If

            'Left as it is , because it is required.
            Scheduler_NoEndSpecified.Left = 15

            'Keep the end after radio button at 15 px from grp box which is sufficient
            Scheduler_EndAfter.Left = 15

            'Keep the end on radio button at 15 px from grp box which is sufficient
            Scheduler_EndOn.Left = 15

            startLocX = Scheduler_EndAfter.Left + Scheduler_EndAfter.Width
            'IF End after label overlapping textbox , shift the textbox and no of occurence label
            If (startLocX > Scheduler_NoOfOcurrences.Left) Then
                Scheduler_NoOfOcurrences.Left = startLocX + 5
                Scheduler_Ocurrences.Left = Scheduler_NoOfOcurrences.Left + Scheduler_NoOfOcurrences.Width + 5
            End If

            startLocX = Scheduler_EndOn.Left + Scheduler_EndOn.Width
            'IF end on label overlapping date picker , shift the text box
            If (startLocX > Scheduler_EndDate.Left) Then
                Scheduler_EndDate.Left = startLocX + 5
            End If
            startLocX = Scheduler_Ocurrences.Left + Scheduler_Ocurrences.Width
            'Check if End on date it smaller than  end ocurrence lable, If yes set end date textbox latter of ocurence lable
            If (startLocX < (Scheduler_EndDate.Left + Scheduler_EndDate.Width)) Then
                startLocX = Scheduler_EndDate.Left + Scheduler_EndDate.Width + 10
            Else
                startLocX = startLocX + 10
            End If

            If startLocX > Scheduler_RecurrenceRange.Width Then
                Scheduler_RecurrenceRange.Width = startLocX + 5
            End If

            'recurrence range grp adjusted such that it must start right after range grp list
            startLocX = Scheduler_RecurrenceRange.Left + Scheduler_RecurrenceRange.Width
            If (startLocX > Scheduler_RecurringTask.Width) Then
                Scheduler_RecurringTask.Width = startLocX + 10
            End If

            'recurrence task grp at 10 px from save button which right justfy 
            startLocX = Scheduler_RecurringTask.Left + Scheduler_RecurringTask.Width
            ' The Save button is right-aligned 5 pixels inside the Recurring Task group's right
            ' edge. For example, a group at 283 that is 614 wide ends at 897, which puts a
            ' 15-pixel button at 877.
            Scheduler_Save.Left = startLocX - Scheduler_Save.Width - 5

            'Maximum length width of scheduler panel is calculated here
            If (startLocX > Scheduler_SchedulingPanel.Width) Then
                ' The panel grows only when needed, and is never narrowed.
                Scheduler_SchedulingPanel.Width = startLocX + 5
            End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Validate the No of Occurences text entered by user
    ''' </summary>
    ''' <param name="sender">Control which is raising the event</param>
    ''' <param name="e">Event argument</param>
    ''' <remarks>None</remarks>
    Private Sub Scheduler_NoOfOcurrences_TextChanged(sender As Object, e As EventArgs) Handles Scheduler_NoOfOcurrences.TextChanged
        Dim noOfOcurrences As Integer = 0
        IsDirety = True
        ' An empty box is allowed while the user is typing. Any other text that is not an integer
        ' is replaced with "1" and selected, so the next keystroke overwrites it.
        If Not Integer.TryParse(Scheduler_NoOfOcurrences.Text, noOfOcurrences) And Not Scheduler_NoOfOcurrences.Text.Length = 0 Then   'http://msdn.microsoft.com/en-us/library/f02979c7.aspx
            MessageBox.Show(_schedulerTabUIResourceManager.GetString("NUMERICVALUEMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            ' Clearing the box raises TextChanged with empty text, which passes. Appending "1"
            ' raises it again with valid text, so there is no loop.
            Scheduler_NoOfOcurrences.Text = ""
            Scheduler_NoOfOcurrences.AppendText("1")
            Scheduler_NoOfOcurrences.Select(0, Scheduler_NoOfOcurrences.Text.Length)
        End If
    End Sub

End Class
