Imports System.IO
Imports System.Xml.Linq
Imports EnvDTE
Imports Extensibility
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports VisualStudioHost
Imports Xunit
Imports Addin = TFS_DOORS_addin

''' <summary>
''' Part 004 as Visual Studio runs it (the example examples/VisualStudio): the add-in's Tools menu
''' command and its window's tabs on the sample installation, with their error paths.
''' </summary>
Public Class AddinTests
    Implements IDisposable

    ''' <summary>
    ''' Each DOORS object's URL is this prefix plus the object number, so object 2 is ObjectUrl +
    ''' "2". Hyperlink locations and error texts are compared against such URLs.
    ''' </summary>
    Private Const ObjectUrl As String = "doors://localhost:36677/?module=00000020&object="
    Private Const CommandName As String = VisualStudioHost.Program.CommandName
    ''' <summary>
    ''' The scheduler test sets SchedulerConfiguration under this key to "False" first and expects
    ''' "True" after Finish, so only the add-in's Finish can make the final assertion pass.
    ''' </summary>
    Private Const RegistryKey As String = "HKEY_LOCAL_MACHINE\Software\IBM\DOORS\DOORS_TFS"
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so each test gets its own Connect.
    ''' That instance then takes OnConnection, QueryStatus, ExecuteCommand and OnDisconnection in
    ''' order.
    ''' </summary>
    Private ReadOnly _connect As New Addin.Connect()
    ''' <summary>
    ''' Used only to look up expected message texts by key, so the assertions follow the add-in's
    ''' resources rather than literal strings.
    ''' </summary>
    Private ReadOnly _messages As New Addin.AddinManager()
    ''' <summary>
    ''' Empty custom array handed to OnConnection and OnDisconnection.
    ''' </summary>
    Private _custom As Array = New Object() {}
    ''' <summary>
    ''' Set by Open or directly by a test before OnConnection; every helper that touches the host
    ''' reads it.
    ''' </summary>
    Private _host As VisualStudio
    ''' <summary>
    ''' Filled by Open after the command runs. Find, Check, Tab and Click all search inside it, so
    ''' they fail if the command did not open the window.
    ''' </summary>
    Private _window As Form

    Public Sub New()
        ' Runs in the constructor and so before every test. The sample state each test changes
        ' (database file, work items, configuration) is reset through it.
        Sample.Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList copies the open forms first, because closing a form removes it from
        ' Application.OpenForms, and enumerating the live collection while it shrinks would throw.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().ToList()
            form.Close()
        Next
    End Sub

#Region "Jobs"

    <Fact>
    Public Sub LoadingAddsTheEnabledToolsCommandAndUnloadingDeletesIt()
        ' Passed ByRef and overwritten by each QueryStatus call, so each assertion reads only the
        ' answer to the call just before it.
        Dim status As vsCommandStatus
        _host = New VisualStudio(1)
        _connect.OnConnection(_host.DTE, ext_ConnectMode.ext_cm_UISetup, _host.AddIn, _custom)
        ' Loading in UISetup mode must add exactly one Tools menu entry.
        Assert.Equal({"DOORS TFS"}, _host.ToolsMenu)
        Assert.Equal(_messages.GetString("DOORSTFSLOADED"), _host.StatusText)

        ' The add-in's own command answers Supported plus Enabled. Any other command name answers
        ' Unsupported.
        _connect.QueryStatus(CommandName, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(vsCommandStatus.vsCommandStatusSupported Or vsCommandStatus.vsCommandStatusEnabled, status)
        _connect.QueryStatus("Other.Connect.Command", vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        Assert.Equal(vsCommandStatus.vsCommandStatusUnsupported, status)

        ' A host-shutdown disconnect must take the menu entry away again.
        _connect.OnDisconnection(ext_DisconnectMode.ext_dm_HostShutdown, _custom)
        Assert.Empty(_host.ToolsMenu)
    End Sub

    <Fact>
    Public Sub CommandOpensTheWindowOnTheActiveResultsAndASecondOneFocusesIt()
        ' The window reports 3 results in total and a selected count. Further down, the count is
        ' expected to follow a new selection of three items while the window stays open.
        Open(1, 3)
        Assert.Equal("DOORS TFS Menu", _window.Text)
        Assert.Equal("Open Tasks", Find("TFSTab_ActiveDocumentName").Text)
        Assert.Equal("3", Find("TFSTab_TotalWorkItems").Text)
        Assert.Equal("1", Find("TFSTab_SelectedWorkitems").Text)
        Check("TFSTab_SynchSelectedWorkItem")
        _host.ResultsDocument.SetSelection(1, 3, 4)
        Assert.Equal("3", Find("TFSTab_SelectedWorkitems").Text)

        ' Minimized first so the second command run can be seen to restore it. That run must
        ' succeed, leave a single window with that name and bring it back to Normal.
        _window.WindowState = FormWindowState.Minimized
        Assert.True(_host.ExecuteCommand(_connect, CommandName))
        Assert.Single(Application.OpenForms.Cast(Of Form)(), Function(f) f.Name = "DOORSTFS_MenuForm")
        Assert.Equal(FormWindowState.Normal, _window.WindowState)
    End Sub

    <Fact>
    Public Sub StartOnTfsTabSynchronizesTheDoorsLinksOfTheCurrentWorkItem()
        Open(1)
        ' "Yes" confirms the start and "OK" dismisses the closing message, whose text is the last
        ' one collected.
        Dim texts As List(Of String) = Click("DOORSTFS_Start", "Yes", "OK")

        ' Work item 2 is the proxy of object 1. Store() opens a new store, so the fields read here
        ' come after the add-in's save.
        Dim proxy As WorkItem = Store().GetWorkItem(2)
        Assert.Equal("Login", proxy.Title)
        Assert.Equal(_messages.GetString("SUCCESSFULLYSYNCHRONIZEDMESSAGE"), proxy.Fields("Last Run Status").Value)
        ' A percentage followed by four two-digit groups in parentheses, e.g. "12.5%
        ' (00:00:01:03)".
        Assert.Matches("^[0-9.]+% \(\d\d:\d\d:\d\d:\d\d\)$", CStr(proxy.Fields("Time Spent At DOORS").Value))
        Assert.Matches("^[0-9.]+% \(\d\d:\d\d:\d\d:\d\d\)$", CStr(proxy.Fields("Time Spent At TFS").Value))
        Assert.NotEmpty(CStr(proxy.Fields("Last Run On").Value))
        ' Object 1 must hold exactly one recorded link, with SynchCode "1".
        Assert.Equal("1", DoorsLinks(1).Single().Attribute("SynchCode").Value)
        Assert.Equal(_messages.GetString("SYNCHRONIZEWORKITEMMESSAGE11"), texts.Last())
    End Sub

    <Fact>
    Public Sub StartOnCreateTasksTabMakesLinkedTasksAndSkipsDeletedAndReadOnlyObjects()
        Open(1)
        Tab(1)
        ' The first start uses the tab's default option and makes the single task "Login". The
        ' radio buttons are then switched for a second run over all objects with several tasks.
        Click("DOORSTFS_Start", "Yes", "OK")
        Check("CreateTaskTab_MultipleTasks")
        Check("CreateTaskTab_AllObjects")
        Dim texts As List(Of String) = Click("DOORSTFS_Start", "Yes", "OK")

        ' NewTasks keeps only Tasks with an Id above 4, so these are the tasks the runs created.
        Dim singleTask As WorkItem = NewTasks().Single(Function(t) t.Title = "Login")
        ' The description is "ID : " plus the object number, ":" and the module path, then a line
        ' break and the object's text.
        Assert.Equal("ID : 1:/DoorsDemo/Requirements" + vbCrLf + "The user logs in with a user name and a password.", singleTask.Description)
        Assert.Equal({ObjectUrl + "1"}, Hyperlinks(singleTask))
        ' Each of the two tasks from the second run must link to the writable objects 1 to 3.
        ' Object 3 must record a link whose DoorsId ends with "ID: " and that task's id.
        For Each title As String In {"/DoorsDemo/Requirements1", "/DoorsDemo/Requirements2"}
            Dim task As WorkItem = NewTasks().Single(Function(t) t.Title = title)
            Assert.Equal({ObjectUrl + "1", ObjectUrl + "2", ObjectUrl + "3"}, Hyperlinks(task))
            Assert.Contains(DoorsLinks(3), Function(l) l.Attribute("DoorsId").Value.EndsWith("ID: " + task.Id.ToString()))
        Next
        ' The refusals for object 4 and object 5 appear in the first message box text, each as its
        ' message followed by the object's URL.
        Assert.Contains(_messages.GetString("CREATENEWTASKSERROR12") + ObjectUrl + "4", texts(0))
        Assert.Contains(_messages.GetString("CREATENEWTASKSERROR13") + ObjectUrl + "5", texts(0))
        Assert.Empty(DoorsLinks(4))
    End Sub

    <Fact>
    Public Sub SingleTaskTakesItsTextFromTheWritableSelectedObjectOnly()
        ' The DOORS database file is rewritten before Open so that only objects 3 and 4 are marked
        ' Selected. A Boolean value is written through LINQ to XML as "true" or "false".
        Dim databasePath As String = Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")
        Dim database As XDocument = XDocument.Load(databasePath)
        For Each doorsObject As XElement In database.Descendants("Object")
            doorsObject.SetAttributeValue("Selected", {"3", "4"}.Contains(doorsObject.Attribute("Number").Value))
        Next
        database.Save(databasePath)
        Open(1)
        Tab(1)
        Check("CreateTaskTab_SelectedObjects")
        Click("DOORSTFS_Start", "Yes", "OK")

        ' Only object 3 yields a task, since object 4 is not writable.
        Dim task As WorkItem = NewTasks().Single()
        Assert.Equal("Password reset", task.Title)
        Assert.Equal("ID : 3:/DoorsDemo/Requirements" + vbCrLf + "The user can ask for a new password by e-mail.", task.Description)
        Assert.Equal({ObjectUrl + "3"}, Hyperlinks(task))
    End Sub

    <Fact>
    Public Sub StartOnLinkingTabLinksBothWaysOnceAndDoorsRecordsEachLink()
        ' Work items 1 and 3 are selected. The first start links the selection in the default
        ' direction. The second switches to TFS-to-DOORS over all items.
        Open(1, 3)
        Tab(2)
        Check("CreateLinkTab_SelectedItems")
        Click("DOORSTFS_Start", "Yes", "OK")
        Check("CreateLinkTab_TFSToDOORS")
        Check("CreateLinkTab_AllItems")
        Click("DOORSTFS_Start", "Yes", "OK")

        Assert.Equal({ObjectUrl + "1", ObjectUrl + "2"}, Hyperlinks(Store().GetWorkItem(1)))
        Assert.Equal({ObjectUrl + "1"}, Hyperlinks(Store().GetWorkItem(3)))
        Assert.Equal({ObjectUrl + "1"}, Hyperlinks(Store().GetWorkItem(4)))
        ' The last space-separated token of each DoorsId is the work item id, e.g. "... ID: 4"
        ' gives "4". The exact sequence also proves no link was recorded twice.
        Assert.Equal({"1", "3", "4"}, DoorsLinks(1).Select(Function(l) l.Attribute("DoorsId").Value.Split(" "c).Last()))
        Assert.Equal({"1"}, DoorsLinks(2).Select(Function(l) l.Attribute("DoorsId").Value.Split(" "c).Last()))
    End Sub

    ''' <summary>
    ''' The list shows the results; DOORS, when it accepts a drop on object 2, answers with the object's
    ''' information, and the window's calls after the drop link the dragged work item. A drag while
    ''' DOORS is not running offers to start it.
    ''' </summary>
    <Fact>
    Public Sub DragDropTabListsTheResultsAndADropDoorsAcceptsLinksThem()
        Open(1)
        Tab(3)
        Dim list As ListView = CType(Find("DragDrop_WorkItemList"), ListView)
        ' The list shows the results' work item ids in their order.
        Assert.Equal({"1", "3", "4"}, list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))

        ' The second result, which the later assertions read back as work item 3.
        Dim task As WorkItem = _host.ResultsDocument.WorkItems(1)
        Dim manager As Addin.AddinManager = NewManager()
        Dim url As String = String.Empty
        Dim errorMessage As String = String.Empty
        ' Drop must come before CreateWitLinkAfterDragDrop, since that call is handed the
        ' manager's link information about the dropped object.
        Drop(ObjectUrl + "2")
        ' errorMessage is the assertion message, so a failure shows the add-in's own text. url is
        ' filled ByRef and used for the DOORS-side link next.
        Assert.True(manager.CreateWitLinkAfterDragDrop(task, url, True, errorMessage, manager.GetLinkInformation()), errorMessage)
        Assert.True(manager.DoorsClassObject.CreateWorkItemLink(url, task, manager.GetWorkItemUrl() + "/DoorsDemo/_workItems#id=3&_a=edit", 1, Addin.DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage), errorMessage)
        Assert.Equal({ObjectUrl + "2"}, Hyperlinks(Store().GetWorkItem(3)))
        Assert.Contains(DoorsLinks(2), Function(l) l.Attribute("DoorsId").Value.EndsWith("ID: 3"))

        Dim texts As New List(Of String)
        Dim timer As System.Windows.Forms.Timer = Sample.AnswerMessageBoxes(texts, "Yes")
        Try
            ' OnItemDrag is protected, so it is called by reflection to raise ItemDrag as a real
            ' drag would. The timer answers "Yes" to the offer to start DOORS.
            GetType(ListView).GetMethod("OnItemDrag", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(list, {New ItemDragEventArgs(MouseButtons.Left, list.Items(0))})
        Finally
            ' Stopped in Finally so the timer never goes on answering boxes after this block.
            timer.Stop()
        End Try
        Assert.Contains(_messages.GetString("DOORSNOTCONNECTEDMESSAGE2"), texts.Single())
    End Sub

    <Fact>
    Public Sub ConfigureSchedulerTestsBothLoginsAndFinishWritesThemEncrypted()
        Open(1)
        Tab(4)
        ' Reset to "False" so the final registry assertion proves Finish wrote it.
        My.Computer.Registry.SetValue(RegistryKey, "SchedulerConfiguration", "False")
        Find("DOORSDatabaseLocation").Text = "36677@localhost"
        Find("DOORSUserName").Text = "doorsuser"
        ' A wrong password first must give INVALIDUSER. The right one then gives the connection
        ' message.
        Find("DOORSPassword").Text = "wrong"
        Assert.Equal({_messages.GetString("INVALIDUSER")}, Click("DOORSTest", "OK"))
        Find("DOORSPassword").Text = "doorspass"
        Assert.Equal({_messages.GetString("DOORSCONNECTIONMESSAGE1")}, Click("DOORSTest", "OK"))
        Click("DOORSNext")
        Find("TFSUrl").Text = VisualStudio.CollectionUrl
        Find("TFSUserName").Text = "DEMO\tfsuser"
        Find("TFSPassword").Text = "Passw0rd"
        Assert.Equal({_messages.GetString("TFSCONNECTIONMESSAGE")}, Click("TFSTest", "OK"))
        Assert.Equal({_messages.GetString("CONFIGURED")}, Click("TFSFinish", "OK"))

        Dim configuration As XElement = XDocument.Load(Path.Combine(Sample.WorkDir, "install", "DOORS_TFS", "DOORS_TFS_Configuration.xml")).Root.Element("schedulerconfiguration")
        Dim crypt As New Addin.Cryptography()
        ' Both passwords are stored as ciphertext that Cryptography.Decrypt turns back into the
        ' typed text.
        Assert.Equal("doorspass", crypt.Decrypt(configuration.Element("DOORS").Attribute("Password").Value))
        Assert.Equal("Passw0rd", crypt.Decrypt(configuration.Element("TFS").Attribute("Password").Value))
        Assert.Equal("DEMO", configuration.Element("TFS").Attribute("DomainName").Value)
        Assert.Equal("True", My.Computer.Registry.GetValue(RegistryKey, "SchedulerConfiguration", Nothing))
    End Sub

#End Region

#Region "Rules and error paths"

    <Fact>
    Public Sub WithoutOpenResultsOrASelectionThereIsNothingToStart()
        ' No ids means no selection. Removing the results document as well makes the command
        ' refuse with INITIALIZEERROR1 and open no window.
        _host = New VisualStudio()
        _connect.OnConnection(_host.DTE, ext_ConnectMode.ext_cm_UISetup, _host.AddIn, _custom)
        _host.DocumentService.RemoveDocument(_host.ResultsDocument)
        Dim texts As New List(Of String)
        Dim timer As System.Windows.Forms.Timer = Sample.AnswerMessageBoxes(texts, "OK")
        Try
            _host.ExecuteCommand(_connect, CommandName)
        Finally
            timer.Stop()
        End Try
        Assert.StartsWith(_messages.GetString("INITIALIZEERROR1"), texts.Single())
        Assert.Null(Application.OpenForms("DOORSTFS_MenuForm"))

        ' With the results back but nothing selected, the window opens with Start disabled.
        _host.DocumentService.AddDocument(_host.ResultsDocument)
        _host.ExecuteCommand(_connect, CommandName)
        _window = Application.OpenForms("DOORSTFS_MenuForm")
        Assert.False(Find("DOORSTFS_Start").Enabled)
    End Sub

    <Fact>
    Public Sub UnreachableDoorsGivesItsMessage()
        Dim database As String = Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")
        Open(1)
        ' The path is pointed at a missing file so DOORS cannot be reached. It is restored in
        ' Finally because the other tests in this process read the same variable.
        Environment.SetEnvironmentVariable("DOORS_STANDIN_DATABASE", database + ".missing")
        Try
            Assert.Equal(_messages.GetString("DOORSCONNECTIONERROR"), Click("DOORSTFS_Start", "Yes", "OK").Last())
        Finally
            Environment.SetEnvironmentVariable("DOORS_STANDIN_DATABASE", database)
        End Try
        ' The failed start must leave the proxy's old title unchanged.
        Assert.Equal("Old heading of object 1", Store().GetWorkItem(2).Title)
    End Sub

    <Fact>
    Public Sub DropOnReadOnlyOrDeletedObjectIsRefused()
        Open(1)
        Dim task As WorkItem = _host.ResultsDocument.WorkItems(1)
        Dim manager As Addin.AddinManager = NewManager()
        ' Each pair is an object number and the message key its drop must be refused with: 4 is
        ' read-only and 5 is deleted.
        For Each refusal As String() In {New String() {"4", "CREATENEWLINKSERROR18"}, New String() {"5", "CREATENEWLINKSERROR19"}}
            Dim url As String = String.Empty
            Dim errorMessage As String = String.Empty
            Drop(ObjectUrl + refusal(0))
            Assert.False(manager.CreateWitLinkAfterDragDrop(task, url, True, errorMessage, manager.GetLinkInformation()))
            Assert.Equal(_messages.GetString(refusal(1)), errorMessage)
        Next
        ' Neither refusal may leave a hyperlink on work item 3.
        Assert.Empty(Hyperlinks(Store().GetWorkItem(3)))
    End Sub

    <Fact>
    Public Sub TfsTestChecksTheUrlAndUserAndMapsTheServersErrors()
        Open(1)
        Tab(4)
        Find("TFSPassword").Text = "Passw0rd"
        ' Each row is URL, user name and expected message key. A URL without a collection path
        ' gives INVALIDTFSURL, a user without a domain gives INVALIDUSERDOMAIN, an unknown host or
        ' collection gives TFSERROR2, and an unknown user gives TFSERROR1.
        For Each test As String() In {
            New String() {"http://localhost/tfs", "DEMO\tfsuser", "INVALIDTFSURL"},
            New String() {"http://127.0.0.1:8080/tfs/DefaultCollection", "DEMO\tfsuser", "TFSCONNECTIONMESSAGE"},
            New String() {VisualStudio.CollectionUrl, "tfsuser", "INVALIDUSERDOMAIN"},
            New String() {"http://otherhost:8080/tfs/DefaultCollection", "DEMO\tfsuser", "TFSERROR2"},
            New String() {"http://localhost:8080/tfs/OtherCollection", "DEMO\tfsuser", "TFSERROR2"},
            New String() {VisualStudio.CollectionUrl, "DEMO\someone", "TFSERROR1"}}
            Find("TFSUrl").Text = test(0)
            Find("TFSUserName").Text = test(1)
            Assert.Equal({_messages.GetString(test(2))}, Click("TFSTest", "OK"))
        Next
    End Sub

    <Fact>
    Public Sub ClosingTheResultsStopsAStartBeforeItAsks()
        Open(1)
        Tab(1)
        ' Closing the results after the window is open makes Start answer only
        ' TEAMSERVERNOTCONNECTED, with no confirmation first, and close the window.
        _host.DocumentService.RemoveDocument(_host.ResultsDocument)
        Assert.Equal({_messages.GetString("TEAMSERVERNOTCONNECTED")}, Click("DOORSTFS_Start", "Yes", "OK"))
        Assert.Null(Application.OpenForms("DOORSTFS_MenuForm"))
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>Visual Studio with the given work items selected; the add-in loaded and its command run, as the example does.</summary>
    Private Sub Open(ByVal ParamArray selectedIds() As Integer)
        _host = New VisualStudio(selectedIds)
        _connect.OnConnection(_host.DTE, ext_ConnectMode.ext_cm_UISetup, _host.AddIn, _custom)
        _host.ExecuteCommand(_connect, CommandName)
        ' Nothing if the command opened no window, in which case Find fails.
        _window = Application.OpenForms("DOORSTFS_MenuForm")
    End Sub

    ''' <summary>The add-in's manager as the command makes it.</summary>
    Private Function NewManager() As Addin.AddinManager
        Return New Addin.AddinManager() With {.ApplicationObject = _host.DTE, .AddinObject = _host.AddIn, .DoorsClassObject = New Addin.DOORS()}
    End Function

    ''' <summary>DOORS accepts a drop on the object: it puts the object's information in its result.</summary>
    Private Sub Drop(ByVal url As String)
        ' Call is needed because a Visual Basic statement cannot begin with New.
        Call New DoorsTypeLibrary.DoorsDXL().runStr("tfsApi_getRequirementInfo(""" + url + """, 2)")
    End Sub

    ''' <summary>Clicks a button of the window, answering its message boxes; returns their texts.</summary>
    Private Function Click(ByVal buttonName As String, ByVal ParamArray answers() As String) As List(Of String)
        Dim texts As New List(Of String)
        ' The timer answers the message boxes while PerformClick runs them modally, collecting
        ' their texts in order.
        Dim timer As System.Windows.Forms.Timer = Sample.AnswerMessageBoxes(texts, answers)
        Try
            CType(Find(buttonName), Button).PerformClick()
        Finally
            timer.Stop()
        End Try
        Return texts
    End Function

    Private Function Find(ByVal name As String) As Control
        ' Searches nested controls too. Single throws when the name is missing or occurs more than
        ' once.
        Return _window.Controls.Find(name, True).Single()
    End Function

    Private Sub Check(ByVal name As String)
        CType(Find(name), RadioButton).Checked = True
    End Sub

    Private Sub Tab(ByVal index As Integer)
        ' Indexes as the tests use them: 1 Create Tasks, 2 linking, 3 drag and drop, 4 scheduler
        ' configuration.
        CType(Find("DOORSTFS_TabControl"), TabControl).SelectedIndex = index
    End Sub

    Private Shared Function Store() As WorkItemStore
        ' Builds a new store on each call rather than reusing one, so reads follow the add-in's
        ' saves.
        Return New WorkItemStore(New TfsTeamProjectCollection(New Uri(VisualStudio.CollectionUrl)))
    End Function

    Private Shared Function NewTasks() As IEnumerable(Of WorkItem)
        Return Store().Query("SELECT [ID] FROM WorkItems WHERE [Work Item Type] = 'Task'").Where(Function(t) t.Id > 4)
    End Function

    Private Shared Function Hyperlinks(ByVal workItem As WorkItem) As IEnumerable(Of String)
        ' Only hyperlinks count; other link kinds on the work item are ignored.
        Return workItem.Links.OfType(Of Hyperlink)().Select(Function(l) l.Location)
    End Function

    ''' <summary>The TFS links DOORS records on the object with the number.</summary>
    Private Shared Function DoorsLinks(ByVal number As Integer) As IEnumerable(Of XElement)
        ' Loaded afresh on each call to see what DOORS last wrote. Single throws if no object has
        ' that number.
        Dim database As XDocument = XDocument.Load(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE"))
        Return database.Descendants("Object").Single(Function(o) o.Attribute("Number").Value = number.ToString()).Elements("TfsLink")
    End Function

#End Region

End Class
