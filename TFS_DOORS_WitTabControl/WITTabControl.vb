Imports System.Collections.Specialized
Imports System.Reflection
Imports System.Resources
Imports System.Xml
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Link = TFS_DOORS_addin.Link

''' <summary>
''' The DOORS tab of the TFS work item form: lists the work item's DOORS links and, through TabManager,
''' synchronizes them, deletes a link, navigates to a link's DOORS object, shows a link's attributes,
''' copies the work item with its links and links the DOORS objects dropped on the list.
''' </summary>
''' <remarks>The work item form creates it, calls SetSite, sets WorkItemDatasource and calls InvalidateDatasource.</remarks>
Public Class WITTabControl
    Inherits UserControl
    Implements IWorkItemControl

#Region "Private Class Variables"
    Private _fieldName As String = String.Empty
    Private _properties As StringDictionary = Nothing
    Private _isReadOnly As Boolean = False
    Private _workItem As WorkItem = Nothing
    Private _tabManager As TabManager = Nothing
    Private _linkControlViewer As LinkControlViewer = Nothing
    Private _addinManager As AddinManager = New AddinManager()
    Private _witTabControlUIResourceManager As ResourceManager = New ResourceManager("TFS_DOORS_WitTabControl.WITTabControlUI", Assembly.GetExecutingAssembly())
    Private WithEvents _linkTree As TreeView = New TreeView()
    Public Event AfterUpdateDatasource As EventHandler Implements IWorkItemControl.AfterUpdateDatasource
    Public Event BeforeUpdateDatasource As EventHandler Implements IWorkItemControl.BeforeUpdateDatasource
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Builds the tab: a tool bar with the jobs above the tree of DOORS links, and the TabManager that
    ''' does the jobs.
    ''' </summary>
    Public Sub New()
        Dim toolBar As New ToolStrip()
        _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.WITTABINITIALIZE)
        _linkTree.ImageList = New ImageList()
        _linkTree.ImageList.Images.Add("Outlink", My.Resources.Outlink)
        _linkTree.ImageList.Images.Add("Doors", My.Resources.Doors)
        _linkTree.Dock = DockStyle.Fill
        _linkTree.HideSelection = False
        _linkTree.AllowDrop = True
        toolBar.Items.Add(_witTabControlUIResourceManager.GetString("SYNCHRONIZE"), Nothing, AddressOf Synchronize_Click)
        toolBar.Items.Add(_witTabControlUIResourceManager.GetString("DELETELINK"), Nothing, AddressOf DeleteLink_Click)
        toolBar.Items.Add(_witTabControlUIResourceManager.GetString("NAVIGATE"), Nothing, AddressOf Navigate_Click)
        toolBar.Items.Add(_witTabControlUIResourceManager.GetString("ATTRIBUTES"), Nothing, AddressOf Attributes_Click)
        toolBar.Items.Add(_witTabControlUIResourceManager.GetString("COPYWORKITEM"), Nothing, AddressOf CopyWorkItem_Click)
        Controls.Add(_linkTree)
        Controls.Add(toolBar)
        Try
            _tabManager = New TabManager()
        Catch ex As AddinException
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.WITTABINITIALIZATIONERROR)
            ex.RaiseException()
        End Try
    End Sub
#End Region

#Region "Public Class Properties"
    ''' <summary>
    ''' The control's attributes from the work item form definition.
    ''' </summary>
    Public Property Properties() As StringDictionary Implements IWorkItemControl.Properties
        Get
            Return _properties
        End Get
        Set(ByVal value As StringDictionary)
            _properties = value
        End Set
    End Property

    ''' <summary>
    ''' The read only state the work item form gives the control.
    ''' </summary>
    Public Property [ReadOnly]() As Boolean Implements IWorkItemControl.ReadOnly
        Get
            Return _isReadOnly
        End Get
        Set(ByVal value As Boolean)
            _isReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' The work item of the form; TabManager works on the same one.
    ''' </summary>
    Public Property WorkItemDatasource() As Object Implements IWorkItemControl.WorkItemDatasource
        Get
            Return _workItem
        End Get
        Set(ByVal value As Object)
            _workItem = DirectCast(value, WorkItem)
            _tabManager.WorkItemDatasource = _workItem
        End Set
    End Property

    ''' <summary>
    ''' The field the control is bound to (none is used).
    ''' </summary>
    Public Property WorkItemFieldName() As String Implements IWorkItemControl.WorkItemFieldName
        Get
            Return _fieldName
        End Get
        Set(ByVal value As String)
            _fieldName = value
        End Set
    End Property
#End Region

#Region "Public Class Methods"
    ''' <summary>
    ''' Empties the list of links.
    ''' </summary>
    Public Sub Clear() Implements IWorkItemControl.Clear
        _linkTree.Nodes.Clear()
    End Sub

    ''' <summary>
    ''' The links are saved by the jobs themselves, so only the form's events are raised.
    ''' </summary>
    Public Sub FlushToDatasource() Implements IWorkItemControl.FlushToDatasource
        RaiseEvent BeforeUpdateDatasource(Me, EventArgs.Empty)
        RaiseEvent AfterUpdateDatasource(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Lists the work item's DOORS links again.
    ''' </summary>
    Public Sub InvalidateDatasource() Implements IWorkItemControl.InvalidateDatasource
        DisplayLinks()
    End Sub

    ''' <summary>
    ''' Hands the form's services to TabManager, which finds the document service through them, and
    ''' lets it follow the open work item tracking documents.
    ''' </summary>
    ''' <param name="serviceProvider">The services of the work item form</param>
    Public Sub SetSite(ByVal serviceProvider As IServiceProvider) Implements IWorkItemControl.SetSite
        _tabManager.serviceProvider = serviceProvider
        _tabManager.HookedEvents()
    End Sub
#End Region

#Region "Class Based Event Handlers"
    ''' <summary>
    ''' Synchronizes every DOORS link of the work item with DOORS.
    ''' </summary>
    Private Sub Synchronize_Click(ByVal sender As Object, ByVal e As EventArgs)
        RunJob(Sub() _tabManager.SynchronizeWorkItem(_workItem, False))
        DisplayLinks()
    End Sub

    ''' <summary>
    ''' Deletes the selected link here and in DOORS, after the user confirms.
    ''' </summary>
    Private Sub DeleteLink_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim doorsLink As Link = GetSelectedLink()
        If doorsLink IsNot Nothing Then
            RunJob(Sub() _tabManager.DeleteWorkItemLink(_workItem, doorsLink, False, String.Empty))
            DisplayLinks()
        End If
    End Sub

    ''' <summary>
    ''' Makes DOORS show the object of the selected link.
    ''' </summary>
    Private Sub Navigate_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim doorsLink As Link = GetSelectedLink()
        If doorsLink IsNot Nothing Then
            RunJob(Sub() _tabManager.NavigateToTarget(doorsLink, doorsLink.GetTargetUrl(), _workItem))
        End If
    End Sub

    ''' <summary>
    ''' On a link, lists the attributes of its DOORS object under it; on an attribute, shows it in the
    ''' attribute viewer.
    ''' </summary>
    Private Sub Attributes_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim selectedNode As TreeNode = _linkTree.SelectedNode
        If selectedNode Is Nothing Then
            Return
        End If
        If selectedNode.Parent Is Nothing Then
            RunJob(Sub() DisplayLinkAttributes(selectedNode))
        Else
            RunJob(Sub() DisplayAttribute(CType(selectedNode.Tag, XmlElement)))
        End If
    End Sub

    ''' <summary>
    ''' Creates a work item of the same type with the title and the DOORS links of this one.
    ''' </summary>
    Private Sub CopyWorkItem_Click(ByVal sender As Object, ByVal e As EventArgs)
        RunJob(AddressOf _tabManager.CopyWorkItem)
    End Sub

    ''' <summary>
    ''' Accepts dragged text.
    ''' </summary>
    Private Sub LinkTree_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles _linkTree.DragEnter
        _tabManager.DragEntered(sender, e)
    End Sub

    ''' <summary>
    ''' Links the work item to the DOORS objects whose URLs are dropped.
    ''' </summary>
    Private Sub LinkTree_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles _linkTree.DragDrop
        RunJob(Sub() _tabManager.DoDrop(sender, e))
        DisplayLinks()
    End Sub
#End Region

#Region "Private Class Methods"
    ''' <summary>
    ''' Runs a job: an AddinException is shown to the user, any other error is logged and shown.
    ''' </summary>
    ''' <param name="job">The job</param>
    Private Sub RunJob(ByVal job As Action)
        Try
            job()
        Catch ex As AddinException
            ex.RaiseException()
        Catch ex As Exception
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), ex.Message)
            MessageBox.Show(ex.Message, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the DOORS links of the work item, one node each, and selects the first.
    ''' </summary>
    Private Sub DisplayLinks()
        Dim doorsLink As Link = Nothing
        _addinManager.WriteVerbroseLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DISPLAYWITLINKS)
        _linkTree.Nodes.Clear()
        If _workItem Is Nothing Then
            Return
        End If
        For Each tfsLink As Microsoft.TeamFoundation.WorkItemTracking.Client.Link In _workItem.Links
            If Utils.IsDOORSUrl(Utils.GetLinkUrl(tfsLink)) Then
                doorsLink = New Link()
                doorsLink.Initalize(_workItem, tfsLink, _tabManager.DoorsClass, String.Empty)
                _linkTree.Nodes.Add(doorsLink.GetTitle() + " - " + doorsLink.GetTargetUrl()).Tag = doorsLink
            End If
        Next
        If _linkTree.Nodes.Count > 0 Then
            _linkTree.SelectedNode = _linkTree.Nodes(0)
        End If
    End Sub

    ''' <summary>
    ''' The DOORS link of the selected node (a link or one of its attributes), or Nothing.
    ''' </summary>
    Private Function GetSelectedLink() As Link
        Dim selectedNode As TreeNode = _linkTree.SelectedNode
        If selectedNode Is Nothing Then
            Return Nothing
        End If
        If selectedNode.Parent IsNot Nothing Then
            selectedNode = selectedNode.Parent
        End If
        Return CType(selectedNode.Tag, Link)
    End Function

    ''' <summary>
    ''' Reads the attributes of the link's DOORS object (tfsApi_getRequirementInfo) and lists them under
    ''' the link's node.
    ''' </summary>
    ''' <param name="linkNode">The node of the link</param>
    Private Sub DisplayLinkAttributes(ByVal linkNode As TreeNode)
        Dim errorMessage As String = String.Empty
        Dim requirementInfo As New XmlDocument()
        Dim attributeNode As TreeNode = Nothing
        Dim doorsInfo As String = _tabManager.DoorsClass.GetRequirementInfo(CType(linkNode.Tag, Link).GetTargetUrl(), 2, errorMessage)
        If errorMessage.Length > 0 Then
            _addinManager.WriteErrorLogMessage(MethodBase.GetCurrentMethod(), My.Resources.DISPLAYLINKDATAERROR + " " + errorMessage)
            Throw New AddinException(TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, errorMessage)
        End If
        requirementInfo.XmlResolver = Nothing
        requirementInfo.LoadXml(doorsInfo)
        linkNode.Nodes.Clear()
        For Each attribute As XmlElement In requirementInfo.DocumentElement.SelectNodes("*")
            attributeNode = linkNode.Nodes.Add(attribute.GetAttribute("Name") + ": " + attribute.GetAttribute("Value"))
            attributeNode.Tag = attribute
            attributeNode.ImageKey = "Doors"
            attributeNode.SelectedImageKey = "Doors"
        Next
        linkNode.Expand()
    End Sub

    ''' <summary>
    ''' Shows one attribute, name and value, in the attribute viewer.
    ''' </summary>
    ''' <param name="attribute">The attribute as DOORS gave it: Name and Value</param>
    Private Sub DisplayAttribute(ByVal attribute As XmlElement)
        If _linkControlViewer Is Nothing OrElse _linkControlViewer.IsDisposed Then
            _linkControlViewer = New LinkControlViewer()
        End If
        _linkControlViewer.AttributeName.Text = attribute.GetAttribute("Name")
        _linkControlViewer.AttributeValue.Text = attribute.GetAttribute("Value")
        _linkControlViewer.Show()
        _linkControlViewer.Activate()
    End Sub
#End Region

End Class
