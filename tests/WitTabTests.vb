Imports System.ComponentModel.Design
Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports Xunit
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports TFS_DOORS_WitTabControl
Imports WorkItemForm.WorkItemFormHost

''' <summary>
''' Part 006, the DOORS tab of the work item form: each job through the tab's buttons and drop, as the
''' form hosts it, and the objects a drop refuses.
''' </summary>
Public Class WitTabTests
    Implements IDisposable

    Private Const Url1 As String = "doors://localhost:36677/?module=00000020&object=1"
    Private Const Url2 As String = "doors://localhost:36677/?module=00000020&object=2"
    Private Const Url3 As String = "doors://localhost:36677/?module=00000020&object=3"

    ' Every message box is answered; their texts are collected here.
    Private ReadOnly _texts As New List(Of String)
    Private ReadOnly _answering As Windows.Forms.Timer = Sample.AnswerMessageBoxes(_texts, "Yes", "OK")
    Private ReadOnly _messages As New TFS_DOORS_addin.AddinManager()
    Private _tab As WITTabControl

#Region "Jobs"

    ''' <summary>
    ''' The tab lists task 1's link under its proxy's title; Synchronize brings the proxy up to date
    ''' from DOORS object 1, writes the statistics and tells DOORS.
    ''' </summary>
    <Fact>
    Public Sub SynchronizeUpdatesTheProxyAndItsStatistics()
        OpenTab(1)
        Assert.Equal({"Old heading of object 1 - " + Url1}, NodeTexts(Tree.Nodes))

        Click("Synchronize")

        Dim proxy As XElement = WorkItem(2)
        Assert.Equal("Login", Field(proxy, "Title"))
        Assert.Equal("The user logs in with a user name and a password.", Field(proxy, "Description"))
        Assert.Equal(_messages.GetString("SUCCESSFULLYSYNCHRONIZEDMESSAGE"), Field(proxy, "Last Run Status"))
        Assert.Matches("^[\d.]+% \(\d\d:\d\d:\d\d:\d\d\)$", Field(proxy, "Time Spent At DOORS"))
        Assert.Matches("^[\d.]+% \(\d\d:\d\d:\d\d:\d\d\)$", Field(proxy, "Time Spent At TFS"))
        Assert.Equal(Today, CDate(Field(proxy, "Last Run On")).Date)
        Assert.Equal("1", DoorsObject(1).Element("TfsLink").@SynchCode)
        Assert.Contains(_messages.GetString("SYNCHRONIZECOMPLETED"), _texts)
        Assert.Equal({"Login - " + Url1}, NodeTexts(Tree.Nodes))
    End Sub

    ''' <summary>
    ''' Delete Link, once confirmed, removes the link from task 1 and from DOORS object 1.
    ''' </summary>
    <Fact>
    Public Sub DeleteRemovesTheLinkHereAndInDoors()
        OpenTab(1)

        Click("Delete Link")

        Assert.Contains(_texts, Function(text) text.Contains(_messages.GetString("DELETELINKERROR3")))
        Assert.Empty(WorkItem(1).Elements("Hyperlink"))
        Assert.Empty(DoorsObject(1).Elements("TfsLink"))
        Assert.Empty(Tree.Nodes)
    End Sub

    ''' <summary>
    ''' Navigate makes DOORS show object 1; once DOORS no longer has the link, Navigate reports it.
    ''' </summary>
    <Fact>
    Public Sub NavigateShowsTheObjectOrReportsALinkDoorsDoesNotHave()
        OpenTab(1)
        ChangeDoorsObject1(Sub(doorsObject) doorsObject.@Current = "False")

        Click("Navigate")
        Assert.Equal("True", DoorsObject(1).@Current)

        ChangeDoorsObject1(Sub(doorsObject) doorsObject.Element("TfsLink").Remove())
        Click("Navigate")
        Assert.Equal({"Link is not exist at DOORS Side"}, _texts)
    End Sub

    ''' <summary>
    ''' Attributes lists the DOORS attributes of the link under it; on an attribute it shows it in the
    ''' attribute viewer.
    ''' </summary>
    <Fact>
    Public Sub AttributesShowTheLinksAttributes()
        OpenTab(1)

        Click("Attributes")
        Dim attributes As TreeNodeCollection = Tree.Nodes(0).Nodes
        Assert.Equal({"Title: Login", "Description: The user logs in with a user name and a password.", "DOORS Object Id: 1", "DOORS Module: /DoorsDemo/Requirements"}, NodeTexts(attributes))

        Tree.SelectedNode = attributes(1)
        Click("Attributes")
        Using viewer As LinkControlViewer = Application.OpenForms.OfType(Of LinkControlViewer)().Single()
            Assert.Equal("Description", viewer.Controls("AttributeName").Text)
            Assert.Equal("The user logs in with a user name and a password.", viewer.Controls("AttributeValue").Text)
        End Using
    End Sub

    ''' <summary>
    ''' Copy Work Item makes task 6 with task 1's title and a link to object 1 through a new proxy (5),
    ''' which DOORS records.
    ''' </summary>
    <Fact>
    Public Sub CopyMakesATaskWithTheTitleAndTheDoorsLinks()
        OpenTab(1)

        Click("Copy Work Item")

        Dim copy As XElement = WorkItem(6)
        Assert.Equal("Task", copy.@type)
        Assert.Equal("Implement login", Field(copy, "Title"))
        Assert.Equal(Url1, copy.Element("Hyperlink").@location)
        Assert.Equal("vstfs:///WorkItemTracking/WorkItem/5", copy.Element("Hyperlink").@comment)
        Assert.Contains(DoorsObject(1).Elements("TfsLink"), Function(link) link.@WorkItemUrl.EndsWith("#id=6&_a=edit"))
        Assert.Contains(_texts, Function(text) text.StartsWith(_messages.GetString("COPYWORKITEMMESSAGE3") + " 6"))
    End Sub

    ''' <summary>
    ''' On a work item opened without query results, Copy Work Item asks for them and copies nothing.
    ''' </summary>
    <Fact>
    Public Sub CopyWithoutQueryResultsAsksForThem()
        OpenTab(1, False)

        Click("Copy Work Item")

        Assert.Equal({_messages.GetString("TFSWITDOCERROR")}, _texts)
    End Sub

    ''' <summary>
    ''' Text dragged onto the list is accepted; dropped DOORS URLs link task 3 to objects 2 and 3, and
    ''' DOORS records both links.
    ''' </summary>
    <Fact>
    Public Sub DropLinksTheDroppedDoorsObjects()
        OpenTab(3)

        Assert.Equal(DragDropEffects.All, Drag("OnDragEnter", Url2).Effect)
        Drag("OnDragDrop", Url2 + "::::" + Url3)

        Assert.Equal({Url2, Url3}, WorkItem(3).Elements("Hyperlink").Select(Function(link) link.@location))
        Assert.Equal("id=3&_a=edit", DoorsObject(2).Element("TfsLink").@WorkItemUrl.Split("#"c)(1))
        Assert.Equal("id=3&_a=edit", DoorsObject(3).Element("TfsLink").@WorkItemUrl.Split("#"c)(1))
        Assert.Equal(2, Tree.Nodes.Count)
    End Sub

#End Region

#Region "Refusals"

    ''' <summary>
    ''' A drop of a deleted or a read-only object is refused with its message, and a drop of an object
    ''' already linked adds no second link.
    ''' </summary>
    <Fact>
    Public Sub DropRefusesDeletedAndReadOnlyObjectsAndDuplicateLinks()
        OpenTab(1)

        Drag("OnDragDrop", "doors://localhost:36677/?module=00000020&object=5")
        Drag("OnDragDrop", "doors://localhost:36677/?module=00000020&object=4")
        Drag("OnDragDrop", Url1)

        Assert.Equal(_messages.GetString("CREATEWITLINKAFTERDRAGDROPERROR5"), _texts(0))
        Assert.Equal(_messages.GetString("CREATEWITLINKAFTERDRAGDROPERROR6"), _texts(1))
        Assert.StartsWith(_messages.GetString("CREATEWORKITEMLINKMESSAGE1") + " " + Url1, _texts(2))
        Assert.Equal({Url1}, WorkItem(1).Elements("Hyperlink").Select(Function(link) link.@location))
        Assert.Empty(DoorsObject(4).Elements("TfsLink"))
        Assert.Empty(DoorsObject(5).Elements("TfsLink"))
    End Sub

    ''' <summary>
    ''' When DOORS cannot describe a dropped object, the user may go on without its information: task 3
    ''' is linked to it through a proxy titled by its URL.
    ''' </summary>
    <Fact>
    Public Sub DropWithoutDoorsInformationLinksTheObject()
        Const url9 As String = "doors://localhost:36677/?module=00000020&object=9"
        OpenTab(3)

        Drag("OnDragDrop", url9)

        Assert.Contains(_messages.GetString("CREATEWITLINKAFTERDRAGDROPERROR3"), _texts(0))
        Dim link As XElement = WorkItem(3).Elements("Hyperlink").Single()
        Assert.Equal(url9, link.@location)
        Assert.Equal(url9, Field(WorkItem(CInt(link.@comment.Split("/"c).Last())), "Title"))
    End Sub

#End Region

#Region "Helpers"

    ''' <summary>
    ''' Does the work item form's part on the fresh sample: a results document (unless withResults is
    ''' False) open in the document service, which the form's services reach through the DTE; the tab
    ''' sited, bound to the work item and loaded.
    ''' </summary>
    Private Sub OpenTab(ByVal workItemId As Integer, Optional ByVal withResults As Boolean = True)
        Sample.Reset()
        Dim collection As New TfsTeamProjectCollection(New Uri("http://localhost:8080/tfs/DefaultCollection"))
        Dim documentService As New DocumentService()
        If withResults Then documentService.AddDocument(New QueryResultsDocument(collection, "DoorsDemo", "All Work Items", "SELECT [System.Id] FROM WorkItems"))
        Dim services As New ServiceContainer()
        services.AddService(GetType(EnvDTE.DTE), New Dte(documentService).GetTransparentProxy())
        _tab = New WITTabControl()
        _tab.SetSite(services)
        _tab.WorkItemDatasource = New WorkItemStore(collection).GetWorkItem(workItemId)
        _tab.InvalidateDatasource()
    End Sub

    Private ReadOnly Property Tree As TreeView
        Get
            Return _tab.Controls.OfType(Of TreeView)().Single()
        End Get
    End Property

    Private Sub Click(ByVal buttonText As String)
        _tab.Controls.OfType(Of ToolStrip)().Single().Items.Cast(Of ToolStripItem)().Single(Function(item) item.Text = buttonText).PerformClick()
    End Sub

    ''' <summary>Drags the text, as DOORS gives it, over the list (OnDragEnter) or drops it there (OnDragDrop).</summary>
    Private Function Drag(ByVal handler As String, ByVal text As String) As DragEventArgs
        Dim data As New DataObject(DataFormats.Text, text)
        data.SetData(DataFormats.OemText, text)
        Dim e As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Tree, {e})
        Return e
    End Function

    Private Shared Function NodeTexts(ByVal nodes As TreeNodeCollection) As String()
        Return nodes.Cast(Of TreeNode)().Select(Function(node) node.Text).ToArray()
    End Function

    Private Shared Function WorkItem(ByVal id As Integer) As XElement
        Return XElement.Load(Path.Combine(Sample.WorkDir, "tfs", "DefaultCollection.xml")).Descendants("WorkItem").Single(Function(item) item.@id = id.ToString())
    End Function

    Private Shared Function Field(ByVal item As XElement, ByVal name As String) As String
        Return item.Elements("Field").Single(Function(element) element.@name = name).Value
    End Function

    Private Shared Function DoorsObject(ByVal number As Integer) As XElement
        Return XElement.Load(Path.Combine(Sample.WorkDir, "doors", "database.xml")).Descendants("Object").Single(Function(element) element.@Number = number.ToString())
    End Function

    Private Shared Sub ChangeDoorsObject1(ByVal change As Action(Of XElement))
        Dim databasePath As String = Path.Combine(Sample.WorkDir, "doors", "database.xml")
        Dim database As XElement = XElement.Load(databasePath)
        change(database.Descendants("Object").First())
        database.Save(databasePath)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _answering.Stop()
        _tab.Dispose()
    End Sub

#End Region

End Class
