' Stand-in for Visual Studio's Team Foundation pieces (Microsoft.VisualStudio.TeamFoundation and
' Microsoft.VisualStudio.TeamFoundation.WorkItemTracking): the Team Foundation extension with its
' active project, and the document service with the open work item tracking documents. The
' documents work over the work item tracking stand-in; a results document holds the work items of
' a query and a selection. The host (Visual Studio, here an example program) opens the results
' documents and adds them to the service.
Option Strict On
Option Explicit On

Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Namespace Global.Microsoft.VisualStudio.TeamFoundation

    ''' <summary>The Team Foundation extension of Visual Studio.</summary>
    Public Class TeamFoundationServerExt

        Private ReadOnly _activeProjectContext As ProjectContextExt

        ''' <summary>The extension with the team project the host has active.</summary>
        Public Sub New(ByVal projectName As String)
            _activeProjectContext = New ProjectContextExt(projectName)
        End Sub

        Public ReadOnly Property ActiveProjectContext As ProjectContextExt
            Get
                Return _activeProjectContext
            End Get
        End Property

    End Class

    ''' <summary>The team project Visual Studio works in.</summary>
    Public Class ProjectContextExt

        Private ReadOnly _projectName As String

        Friend Sub New(ByVal projectName As String)
            _projectName = projectName
        End Sub

        Public ReadOnly Property ProjectName As String
            Get
                Return _projectName
            End Get
        End Property

    End Class

End Namespace

Namespace Global.Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

#Region "Document contracts"
    ''' <summary>Handler of the document events (Saved, Reloaded, SelectionChanged).</summary>
    Public Delegate Sub WorkItemTrackingDocumentEventHandler(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>A work item tracking document open in Visual Studio.</summary>
    Public Interface IWorkItemTrackingDocument
        ''' <summary>The document's identity; it is the full name of the editor that shows it.</summary>
        ReadOnly Property CanonicalId As String
        ''' <summary>"Results" for a results document, "WorkItem" for a work item document.</summary>
        ReadOnly Property ArtifactType As String
        ReadOnly Property TeamProjectCollection As TfsTeamProjectCollection
        ReadOnly Property TeamProject As String
        ''' <summary>The caller is done with the document (the stand-in holds nothing for it).</summary>
        Sub Release(ByVal lockToken As Object)
        Event Saved As WorkItemTrackingDocumentEventHandler
        Event Reloaded As WorkItemTrackingDocumentEventHandler
        Event SelectionChanged As WorkItemTrackingDocumentEventHandler
    End Interface

    ''' <summary>A stored query.</summary>
    Public Interface IQueryDocument
        ReadOnly Property Name As String
    End Interface

    ''' <summary>The list of work items a query returned, with the user's selection.</summary>
    Public Interface IResultsDocument
        Inherits IWorkItemTrackingDocument
        ReadOnly Property WorkItems As WorkItemCollection
        ReadOnly Property SelectedItemIds As Integer()
        ReadOnly Property QueryDocument As IQueryDocument
    End Interface

    ''' <summary>One work item open in its form.</summary>
    Public Interface IWorkItemDocument
        Inherits IWorkItemTrackingDocument
        ReadOnly Property Item As WorkItem
        ReadOnly Property IsLoaded As Boolean
        ReadOnly Property IsDirty As Boolean
        Sub Load()
        Sub Save()
    End Interface
#End Region

#Region "Document service"
    ''' <summary>The work item tracking documents open in Visual Studio.</summary>
    Public Class DocumentService

        ''' <summary>Handler of DocumentAdded and DocumentRemoved.</summary>
        Public Delegate Sub DocumentServiceEventHandler(ByVal sender As Object, ByVal e As DocumentServiceEventArgs)

        ''' <summary>The document that was added or removed.</summary>
        Public Class DocumentServiceEventArgs
            Inherits EventArgs

            Private ReadOnly _document As IWorkItemTrackingDocument

            Friend Sub New(ByVal document As IWorkItemTrackingDocument)
                _document = document
            End Sub

            Public ReadOnly Property Document As IWorkItemTrackingDocument
                Get
                    Return _document
                End Get
            End Property
        End Class

#Region "Fields"
        Private ReadOnly _documents As New List(Of IWorkItemTrackingDocument)
#End Region

#Region "Events"
        Public Event DocumentAdded As DocumentServiceEventHandler
        Public Event DocumentRemoved As DocumentServiceEventHandler
#End Region

#Region "Host"
        ''' <summary>A service with no open documents.</summary>
        Public Sub New()
        End Sub

        ''' <summary>The host opened a document: it is listed and DocumentAdded is raised.</summary>
        Public Sub AddDocument(ByVal document As IWorkItemTrackingDocument)
            _documents.Add(document)
            RaiseEvent DocumentAdded(Me, New DocumentServiceEventArgs(document))
        End Sub

        ''' <summary>The host closed a document: it leaves the list and DocumentRemoved is raised.</summary>
        Public Sub RemoveDocument(ByVal document As IWorkItemTrackingDocument)
            If _documents.Remove(document) Then
                RaiseEvent DocumentRemoved(Me, New DocumentServiceEventArgs(document))
            End If
        End Sub
#End Region

#Region "Methods"
        ''' <summary>The open documents.</summary>
        Public Function GetDocuments() As List(Of IWorkItemTrackingDocument)
            Return New List(Of IWorkItemTrackingDocument)(_documents)
        End Function

        ''' <summary>The open document with the canonical id; Nothing when none is open.</summary>
        Public Function FindDocument(ByVal canonicalId As String, ByVal lockToken As Object) As IWorkItemTrackingDocument
            For Each document As IWorkItemTrackingDocument In _documents
                If String.Equals(document.CanonicalId, canonicalId, StringComparison.OrdinalIgnoreCase) Then
                    Return document
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' A document for a new work item of the type in the team project; Load creates the work
        ''' item, Save stores it.
        ''' </summary>
        Public Function CreateWorkItem(ByVal teamProjectCollection As TfsTeamProjectCollection, ByVal teamProject As String, ByVal workItemTypeName As String, ByVal lockToken As Object) As IWorkItemDocument
            Return New WorkItemFormDocument(teamProjectCollection, teamProject, workItemTypeName)
        End Function
#End Region

    End Class
#End Region

#Region "Documents"
    ''' <summary>
    ''' The results of a query: the work items the WIQL returns from the collection, and the ids
    ''' the user has selected among them.
    ''' </summary>
    Public Class QueryResultsDocument
        Implements IResultsDocument

#Region "Fields"
        Private ReadOnly _teamProjectCollection As TfsTeamProjectCollection
        Private ReadOnly _teamProject As String
        Private ReadOnly _queryDocument As StoredQueryDocument
        Private ReadOnly _workItems As WorkItemCollection
        Private _selectedItemIds As Integer() = New Integer() {}
#End Region

#Region "Events"
        Public Event Saved As WorkItemTrackingDocumentEventHandler Implements IWorkItemTrackingDocument.Saved
        Public Event Reloaded As WorkItemTrackingDocumentEventHandler Implements IWorkItemTrackingDocument.Reloaded
        Public Event SelectionChanged As WorkItemTrackingDocumentEventHandler Implements IWorkItemTrackingDocument.SelectionChanged
#End Region

#Region "Host"
        ''' <summary>Opens the results of a stored query: runs the WIQL against the collection.</summary>
        Public Sub New(ByVal teamProjectCollection As TfsTeamProjectCollection, ByVal teamProject As String, ByVal queryName As String, ByVal wiql As String)
            _teamProjectCollection = teamProjectCollection
            _teamProject = teamProject
            _queryDocument = New StoredQueryDocument(queryName)
            _workItems = New WorkItemStore(teamProjectCollection).Query(wiql)
        End Sub

        ''' <summary>The user selects these work items: SelectionChanged is raised.</summary>
        Public Sub SetSelection(ByVal ParamArray ids As Integer())
            _selectedItemIds = If(ids, New Integer() {})
            RaiseEvent SelectionChanged(Me, EventArgs.Empty)
        End Sub
#End Region

#Region "Properties"
        ''' <summary>collection URL/team project/_queries/query name</summary>
        Public ReadOnly Property CanonicalId As String Implements IWorkItemTrackingDocument.CanonicalId
            Get
                Return _teamProjectCollection.Uri.AbsoluteUri.TrimEnd("/"c) & "/" & _teamProject & "/_queries/" & _queryDocument.Name
            End Get
        End Property

        Public ReadOnly Property ArtifactType As String Implements IWorkItemTrackingDocument.ArtifactType
            Get
                Return "Results"
            End Get
        End Property

        Public ReadOnly Property TeamProjectCollection As TfsTeamProjectCollection Implements IWorkItemTrackingDocument.TeamProjectCollection
            Get
                Return _teamProjectCollection
            End Get
        End Property

        Public ReadOnly Property TeamProject As String Implements IWorkItemTrackingDocument.TeamProject
            Get
                Return _teamProject
            End Get
        End Property

        Public ReadOnly Property WorkItems As WorkItemCollection Implements IResultsDocument.WorkItems
            Get
                Return _workItems
            End Get
        End Property

        Public ReadOnly Property SelectedItemIds As Integer() Implements IResultsDocument.SelectedItemIds
            Get
                Return _selectedItemIds
            End Get
        End Property

        Public ReadOnly Property QueryDocument As IQueryDocument Implements IResultsDocument.QueryDocument
            Get
                Return _queryDocument
            End Get
        End Property
#End Region

        Public Sub Release(ByVal lockToken As Object) Implements IWorkItemTrackingDocument.Release
        End Sub

    End Class

    ''' <summary>The stored query a results document comes from.</summary>
    Friend Class StoredQueryDocument
        Implements IQueryDocument

        Private ReadOnly _name As String

        Friend Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String Implements IQueryDocument.Name
            Get
                Return _name
            End Get
        End Property

    End Class

    ''' <summary>A new work item in its form.</summary>
    Friend Class WorkItemFormDocument
        Implements IWorkItemDocument

#Region "Fields"
        Private ReadOnly _teamProjectCollection As TfsTeamProjectCollection
        Private ReadOnly _teamProject As String
        Private ReadOnly _workItemTypeName As String
        Private _item As WorkItem
#End Region

#Region "Events"
        Public Event Saved As WorkItemTrackingDocumentEventHandler Implements IWorkItemTrackingDocument.Saved
        Public Event Reloaded As WorkItemTrackingDocumentEventHandler Implements IWorkItemTrackingDocument.Reloaded
        Public Event SelectionChanged As WorkItemTrackingDocumentEventHandler Implements IWorkItemTrackingDocument.SelectionChanged
#End Region

        Friend Sub New(ByVal teamProjectCollection As TfsTeamProjectCollection, ByVal teamProject As String, ByVal workItemTypeName As String)
            _teamProjectCollection = teamProjectCollection
            _teamProject = teamProject
            _workItemTypeName = workItemTypeName
        End Sub

#Region "Properties"
        ''' <summary>The work item's URI, once it is saved.</summary>
        Public ReadOnly Property CanonicalId As String Implements IWorkItemTrackingDocument.CanonicalId
            Get
                If _item Is Nothing OrElse _item.Id = 0 Then
                    Return "vstfs:///WorkItemTracking/WorkItem/New/" & _teamProject & "/" & _workItemTypeName
                End If
                Return _item.Uri.AbsoluteUri
            End Get
        End Property

        Public ReadOnly Property ArtifactType As String Implements IWorkItemTrackingDocument.ArtifactType
            Get
                Return "WorkItem"
            End Get
        End Property

        Public ReadOnly Property TeamProjectCollection As TfsTeamProjectCollection Implements IWorkItemTrackingDocument.TeamProjectCollection
            Get
                Return _teamProjectCollection
            End Get
        End Property

        Public ReadOnly Property TeamProject As String Implements IWorkItemTrackingDocument.TeamProject
            Get
                Return _teamProject
            End Get
        End Property

        ''' <summary>The work item; Nothing until Load.</summary>
        Public ReadOnly Property Item As WorkItem Implements IWorkItemDocument.Item
            Get
                Return _item
            End Get
        End Property

        Public ReadOnly Property IsLoaded As Boolean Implements IWorkItemDocument.IsLoaded
            Get
                Return _item IsNot Nothing
            End Get
        End Property

        Public ReadOnly Property IsDirty As Boolean Implements IWorkItemDocument.IsDirty
            Get
                Return _item IsNot Nothing AndAlso _item.IsDirty
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>Creates the new work item of the type in the team project.</summary>
        Public Sub Load() Implements IWorkItemDocument.Load
            Dim store As New WorkItemStore(_teamProjectCollection)
            _item = New WorkItem(store.Projects(_teamProject).WorkItemTypes(_workItemTypeName))
        End Sub

        ''' <summary>Saves the work item and raises Saved.</summary>
        Public Sub Save() Implements IWorkItemDocument.Save
            If _item Is Nothing Then
                Throw New InvalidOperationException("The work item document is not loaded.")
            End If
            _item.Save()
            RaiseEvent Saved(Me, EventArgs.Empty)
        End Sub

        Public Sub Release(ByVal lockToken As Object) Implements IWorkItemTrackingDocument.Release
        End Sub
#End Region

    End Class
#End Region

End Namespace
