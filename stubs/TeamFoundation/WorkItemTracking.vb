' Stand-in for the Team Foundation Server work item tracking client API
' (Microsoft.TeamFoundation.WorkItemTracking.Client): work item store, projects, work item types,
' work items with their fields and links, and WIQL queries, kept in the collection file of the
' stand-in server (see CollectionStore.vb). No network connection is opened.
Option Strict On
Option Explicit On

Imports System.Text.RegularExpressions
Imports System.Xml
Imports Microsoft.TeamFoundation.Client

Namespace Global.Microsoft.TeamFoundation.WorkItemTracking.Client

#Region "Store"
    ''' <summary>The work item tracking service of one team project collection.</summary>
    Public Class WorkItemStore

#Region "Fields"
        Private ReadOnly _teamProjectCollection As TfsTeamProjectCollection
#End Region

#Region "Construction"
        ''' <summary>Connects to the collection (TF31002 / TF30063 when that fails).</summary>
        Public Sub New(ByVal teamProjectCollection As TfsTeamProjectCollection)
            If teamProjectCollection Is Nothing Then
                Throw New ArgumentNullException("teamProjectCollection")
            End If
            _teamProjectCollection = teamProjectCollection
            _teamProjectCollection.Authenticate()
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property TeamProjectCollection As TfsTeamProjectCollection
            Get
                Return _teamProjectCollection
            End Get
        End Property

        ''' <summary>The team projects of the collection, as the file holds them now.</summary>
        Public ReadOnly Property Projects As ProjectCollection
            Get
                Return New ProjectCollection(Me, File.Read())
            End Get
        End Property

        ''' <summary>The link types registered in the collection.</summary>
        Public ReadOnly Property RegisteredLinkTypes As RegisteredLinkTypeCollection
            Get
                Dim types As New List(Of RegisteredLinkType)
                For Each element As XmlElement In File.Read().SelectNodes("/Collection/LinkTypes/LinkType")
                    types.Add(New RegisteredLinkType(element.GetAttribute("name")))
                Next
                Return New RegisteredLinkTypeCollection(types)
            End Get
        End Property

        Friend ReadOnly Property File As CollectionStore
            Get
                Return _teamProjectCollection.Store
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>The work item with the id, at its latest revision.</summary>
        Public Function GetWorkItem(ByVal id As Integer) As WorkItem
            Dim document As XmlDocument = File.Read()
            Dim element As XmlElement = FindWorkItemElement(document, id)
            If element Is Nothing Then
                ' The real GetWorkItem reports a missing or inaccessible id with
                ' DeniedOrNotExistException. This stub throws a plain InvalidOperationException
                ' with the same TF26198 text, so a handler that catches the real exception type
                ' will not catch it here.
                Throw New InvalidOperationException("TF26198: The work item does not exist, or you do not have permission to access it.")
            End If
            Return New WorkItem(Me, document, element)
        End Function

        ''' <summary>
        ''' Runs a WIQL query of the form SELECT ... FROM WorkItems [WHERE [field] = 'value' [AND ...]]
        ''' and returns the matching work items ordered by id.
        ''' </summary>
        Public Function Query(ByVal wiql As String) As WorkItemCollection
            Dim conditions As List(Of KeyValuePair(Of String, String)) = ParseQuery(wiql)
            Dim document As XmlDocument = File.Read()
            Dim items As New List(Of WorkItem)
            For Each element As XmlElement In document.SelectNodes("/Collection/WorkItems/WorkItem")
                Dim item As New WorkItem(Me, document, element)
                Dim matches As Boolean = True
                For Each condition As KeyValuePair(Of String, String) In conditions
                    If Not item.Fields.Contains(condition.Key) Then
                        If Not TypeDefinesField(document, condition.Key) Then
                            Throw New InvalidOperationException("TF51005: The query references a field that does not exist. The error is caused by «" & condition.Key & "».")
                        End If
                        matches = False
                    ElseIf Not String.Equals(Convert.ToString(item.Fields(condition.Key).Value), condition.Value, StringComparison.OrdinalIgnoreCase) Then
                        matches = False
                    End If
                Next
                If matches Then
                    items.Add(item)
                End If
            Next
            ' Results are always sorted by id, whatever ORDER BY the query names; real WIQL sorts
            ' by the ORDER BY fields.
            items.Sort(Function(a As WorkItem, b As WorkItem) a.Id.CompareTo(b.Id))
            Return New WorkItemCollection(items)
        End Function

        ''' <summary>Splits the query into its field = 'value' conditions.</summary>
        Private Shared Function ParseQuery(ByVal wiql As String) As List(Of KeyValuePair(Of String, String))
            ' This stub accepts only SELECT ... FROM WorkItems with an optional WHERE made of
            ' [field] = 'value' conditions joined by AND, and it ignores any ORDER BY clause. Real
            ' WIQL also has OR, parentheses, operators such as <>, Under and Contains, macros such
            ' as @Me and @Project, and other FROM sources. Here any of those throws TF51006. Field
            ' names are matched only against the friendly names the file holds, not against
            ' reference names such as System.Title.
            Dim statement As Match = Regex.Match(If(wiql, String.Empty),
                "^\s*SELECT\s+.+?\s+FROM\s+WorkItems(?:\s+WHERE\s+(?<where>.+?))?(?:\s+ORDER\s+BY\s+.+?)?\s*$",
                RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If Not statement.Success Then
                Throw New InvalidOperationException("TF51006: The query statement is not supported: " & wiql)
            End If
            Dim conditions As New List(Of KeyValuePair(Of String, String))
            If statement.Groups("where").Success Then
                Dim condition As New Regex("^\s*\[(?<field>[^\]]+)\]\s*=\s*'(?<value>(?:[^']|'')*)'\s*(?:AND\s+|$)", RegexOptions.IgnoreCase)
                Dim rest As String = statement.Groups("where").Value
                Do While rest.Trim().Length > 0
                    Dim found As Match = condition.Match(rest)
                    If Not found.Success Then
                        Throw New InvalidOperationException("TF51006: The query statement is not supported: " & wiql)
                    End If
                    conditions.Add(New KeyValuePair(Of String, String)(found.Groups("field").Value.Trim(), found.Groups("value").Value.Replace("''", "'")))
                    rest = rest.Substring(found.Length)
                Loop
            End If
            Return conditions
        End Function

        ''' <summary>True when some work item type of the collection defines the field.</summary>
        Private Shared Function TypeDefinesField(ByVal document As XmlDocument, ByVal fieldName As String) As Boolean
            For Each element As XmlElement In document.SelectNodes("/Collection/Projects/Project/WorkItemType/Field")
                If String.Equals(element.GetAttribute("name"), fieldName, StringComparison.OrdinalIgnoreCase) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>The file element of a work item, or Nothing.</summary>
        Friend Shared Function FindWorkItemElement(ByVal document As XmlDocument, ByVal id As Integer) As XmlElement
            Return CType(document.SelectSingleNode("/Collection/WorkItems/WorkItem[@id='" & id.ToString() & "']"), XmlElement)
        End Function

        ''' <summary>The project of the file with the name, or Nothing.</summary>
        Friend Function FindProject(ByVal document As XmlDocument, ByVal name As String) As Project
            For Each element As XmlElement In document.SelectNodes("/Collection/Projects/Project")
                If String.Equals(element.GetAttribute("name"), name, StringComparison.OrdinalIgnoreCase) Then
                    Return New Project(Me, element)
                End If
            Next
            Return Nothing
        End Function
#End Region

    End Class

    ''' <summary>The team projects of a collection.</summary>
    Public Class ProjectCollection

        Private ReadOnly _projects As New List(Of Project)

        Friend Sub New(ByVal store As WorkItemStore, ByVal document As XmlDocument)
            For Each element As XmlElement In document.SelectNodes("/Collection/Projects/Project")
                _projects.Add(New Project(store, element))
            Next
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _projects.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Project
            Get
                Return _projects(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal projectName As String) As Project
            Get
                For Each project As Project In _projects
                    If String.Equals(project.Name, projectName, StringComparison.OrdinalIgnoreCase) Then
                        Return project
                    End If
                Next
                Throw New InvalidOperationException("TF26006: The team project " & projectName & " does not exist.")
            End Get
        End Property

    End Class

    ''' <summary>A link type registered in the collection.</summary>
    Public Class RegisteredLinkType

        Private ReadOnly _name As String

        Friend Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

    End Class

    ''' <summary>The registered link types of a collection.</summary>
    Public Class RegisteredLinkTypeCollection

        Private ReadOnly _types As List(Of RegisteredLinkType)

        Friend Sub New(ByVal types As List(Of RegisteredLinkType))
            _types = types
        End Sub

        ''' <summary>The link type with the name, or Nothing when none is registered.</summary>
        Default Public ReadOnly Property Item(ByVal linkTypeName As String) As RegisteredLinkType
            Get
                For Each linkType As RegisteredLinkType In _types
                    If String.Equals(linkType.Name, linkTypeName, StringComparison.OrdinalIgnoreCase) Then
                        Return linkType
                    End If
                Next
                Return Nothing
            End Get
        End Property

    End Class
#End Region

#Region "Projects"
    ''' <summary>A team project: its areas and work item types.</summary>
    Public Class Project

#Region "Fields"
        Private ReadOnly _store As WorkItemStore
        Private ReadOnly _name As String
        Private ReadOnly _areas As New List(Of String)
        Private ReadOnly _workItemTypes As WorkItemTypeCollection
#End Region

        Friend Sub New(ByVal store As WorkItemStore, ByVal element As XmlElement)
            _store = store
            _name = element.GetAttribute("name")
            For Each area As XmlElement In element.SelectNodes("Area")
                _areas.Add(area.GetAttribute("path"))
            Next
            Dim types As New List(Of WorkItemType)
            For Each typeElement As XmlElement In element.SelectNodes("WorkItemType")
                types.Add(New WorkItemType(Me, typeElement))
            Next
            _workItemTypes = New WorkItemTypeCollection(Me, types)
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property WorkItemTypes As WorkItemTypeCollection
            Get
                Return _workItemTypes
            End Get
        End Property

        Friend ReadOnly Property Store As WorkItemStore
            Get
                Return _store
            End Get
        End Property

        ''' <summary>
        ''' Finds an area by its path below the project ("\Doors" or "Doors" in project "P" finds
        ''' "P\Doors"). Returns Nothing when the project has no such area.
        ''' </summary>
        Public Function FindNodeInSubTree(ByVal path As String, ByVal treeType As Node.TreeType) As Node
            Dim relative As String = If(path, String.Empty).Trim("\"c)
            Dim full As String = If(relative.Length = 0, _name, _name & "\" & relative)
            For Each area As String In _areas
                If String.Equals(area, full, StringComparison.OrdinalIgnoreCase) Then
                    ' The real FindNodeInSubTree gives a Node with its Id, Name, Path and Uri, and
                    ' it searches the area or the iteration tree as treeType says. This stub
                    ' ignores treeType, only looks at area paths, and returns a Node that carries
                    ' none of those properties, so a match can only be tested for Nothing.
                    Return New Node()
                End If
            Next
            Return Nothing
        End Function

    End Class

    ''' <summary>A node of a project's area tree.</summary>
    Public Class Node

        ''' <summary>The kinds of classification tree.</summary>
        Public Enum TreeType
            ''' <summary>
            ''' The real Node.TreeType also has Iteration; this stub has Area only.
            ''' </summary>
            Area
        End Enum

        Friend Sub New()
        End Sub

    End Class

    ''' <summary>The work item types of a project.</summary>
    Public Class WorkItemTypeCollection

        Private ReadOnly _project As Project
        Private ReadOnly _types As List(Of WorkItemType)

        Friend Sub New(ByVal project As Project, ByVal types As List(Of WorkItemType))
            _project = project
            _types = types
        End Sub

        Default Public ReadOnly Property Item(ByVal typeName As String) As WorkItemType
            Get
                For Each workItemType As WorkItemType In _types
                    If String.Equals(workItemType.Name, typeName, StringComparison.OrdinalIgnoreCase) Then
                        Return workItemType
                    End If
                Next
                Throw New InvalidOperationException("TF26020: The work item type " & typeName & " does not exist in team project " & _project.Name & ".")
            End Get
        End Property

    End Class

    ''' <summary>A work item type and the fields it defines.</summary>
    Public Class WorkItemType

        Private ReadOnly _project As Project
        Private ReadOnly _name As String
        Private ReadOnly _fieldNames As New List(Of String)
        Private ReadOnly _requiredFields As New List(Of String)

        Friend Sub New(ByVal project As Project, ByVal element As XmlElement)
            _project = project
            _name = element.GetAttribute("name")
            For Each field As XmlElement In element.SelectNodes("Field")
                _fieldNames.Add(field.GetAttribute("name"))
                If String.Equals(field.GetAttribute("required"), "true", StringComparison.OrdinalIgnoreCase) Then
                    _requiredFields.Add(field.GetAttribute("name"))
                End If
            Next
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Friend ReadOnly Property Project As Project
            Get
                Return _project
            End Get
        End Property

        ''' <summary>The names of the fields the type defines, in their order.</summary>
        Friend ReadOnly Property FieldNames As List(Of String)
            Get
                Return _fieldNames
            End Get
        End Property

        Friend Function IsRequired(ByVal fieldName As String) As Boolean
            Return _requiredFields.Exists(Function(name As String) String.Equals(name, fieldName, StringComparison.OrdinalIgnoreCase))
        End Function

    End Class
#End Region

#Region "Work items"
    ''' <summary>
    ''' A work item. Changes stay in the object until Save writes them into the collection file,
    ''' which gives a new work item its id and every save a new revision.
    ''' </summary>
    Public Class WorkItem

#Region "Fields"
        Friend Const ID_FIELD As String = "ID"
        Friend Const REV_FIELD As String = "Rev"
        Friend Const TYPE_FIELD As String = "Work Item Type"
        Friend Const PROJECT_FIELD As String = "Team Project"
        Friend Const TITLE_FIELD As String = "Title"
        Friend Const DESCRIPTION_FIELD As String = "Description"
        Friend Const AREA_FIELD As String = "Area Path"

        Private ReadOnly _store As WorkItemStore
        Private ReadOnly _type As WorkItemType
        Private _id As Integer
        Private _rev As Integer
        Private _isOpen As Boolean
        Private _isPartialOpen As Boolean
        ' Field values as the file holds them, and the values changed since.
        Private ReadOnly _stored As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Private ReadOnly _changed As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        ' Links as the file holds them, and the links added and removed since.
        Private ReadOnly _storedLinks As New List(Of Link)
        Private ReadOnly _addedLinks As New List(Of Link)
        Private ReadOnly _removedLinks As New List(Of Link)
        Private ReadOnly _links As LinkCollection
        Private ReadOnly _fields As FieldCollection
#End Region

#Region "Construction"
        ''' <summary>A new work item of the type, in the project's root area.</summary>
        Public Sub New(ByVal type As WorkItemType)
            If type Is Nothing Then
                Throw New ArgumentNullException("type")
            End If
            _store = type.Project.Store
            _type = type
            _isOpen = True
            _changed(AREA_FIELD) = type.Project.Name
            _links = New LinkCollection(Me)
            _fields = New FieldCollection(Me)
        End Sub

        ''' <summary>A work item read from the collection file.</summary>
        Friend Sub New(ByVal store As WorkItemStore, ByVal document As XmlDocument, ByVal element As XmlElement)
            _store = store
            Dim project As Project = store.FindProject(document, element.GetAttribute("project"))
            If project Is Nothing Then
                Throw New InvalidOperationException("TF26006: The team project " & element.GetAttribute("project") & " does not exist.")
            End If
            _type = project.WorkItemTypes(element.GetAttribute("type"))
            _links = New LinkCollection(Me)
            _fields = New FieldCollection(Me)
            LoadFrom(element)
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property Id As Integer
            Get
                Return _id
            End Get
        End Property

        Public ReadOnly Property Rev As Integer
            Get
                Return _rev
            End Get
        End Property

        Public Property Title As String
            Get
                Return Convert.ToString(GetValue(TITLE_FIELD))
            End Get
            Set(ByVal value As String)
                SetValue(TITLE_FIELD, value)
            End Set
        End Property

        Public Property Description As String
            Get
                Return Convert.ToString(GetValue(DESCRIPTION_FIELD))
            End Get
            Set(ByVal value As String)
                SetValue(DESCRIPTION_FIELD, value)
            End Set
        End Property

        Public Property AreaPath As String
            Get
                Return Convert.ToString(GetValue(AREA_FIELD))
            End Get
            Set(ByVal value As String)
                SetValue(AREA_FIELD, value)
            End Set
        End Property

        ''' <summary>The last part of the area path.</summary>
        Public ReadOnly Property NodeName As String
            Get
                Dim path As String = AreaPath
                Return path.Substring(path.LastIndexOf("\"c) + 1)
            End Get
        End Property

        Public ReadOnly Property Project As Project
            Get
                Return _type.Project
            End Get
        End Property

        Public ReadOnly Property Type As WorkItemType
            Get
                Return _type
            End Get
        End Property

        Public ReadOnly Property Store As WorkItemStore
            Get
                Return _store
            End Get
        End Property

        Public ReadOnly Property Fields As FieldCollection
            Get
                Return _fields
            End Get
        End Property

        Public ReadOnly Property Links As LinkCollection
            Get
                Return _links
            End Get
        End Property

        ''' <summary>vstfs:///WorkItemTracking/WorkItem/id</summary>
        Public ReadOnly Property Uri As Uri
            Get
                Return New Uri("vstfs:///WorkItemTracking/WorkItem/" & _id.ToString())
            End Get
        End Property

        ''' <summary>True while there are changes that are not saved.</summary>
        Public ReadOnly Property IsDirty As Boolean
            Get
                Return _id = 0 OrElse _changed.Count > 0 OrElse _addedLinks.Count > 0 OrElse _removedLinks.Count > 0
            End Get
        End Property

        Public ReadOnly Property IsOpen As Boolean
            Get
                Return _isOpen
            End Get
        End Property

        Public ReadOnly Property IsPartialOpen As Boolean
            Get
                Return _isPartialOpen
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>Opens the work item for editing of its fields.</summary>
        Public Sub PartialOpen()
            _isPartialOpen = True
        End Sub

        ''' <summary>Brings the work item to the latest revision in the file; unsaved changes stay.</summary>
        Public Sub SyncToLatest()
            If _id = 0 Then
                Exit Sub
            End If
            Dim element As XmlElement = WorkItemStore.FindWorkItemElement(_store.File.Read(), _id)
            If element Is Nothing Then
                Throw New InvalidOperationException("TF26198: The work item does not exist, or you do not have permission to access it.")
            End If
            LoadFrom(element)
        End Sub

        ''' <summary>
        ''' Writes the changes into the collection file: a new work item gets the next id, and each
        ''' save a new revision. A required field without a value refuses the save.
        ''' </summary>
        Public Sub Save()
            For Each fieldName As String In _type.FieldNames
                If _type.IsRequired(fieldName) AndAlso String.IsNullOrEmpty(Convert.ToString(GetValue(fieldName)).Trim()) Then
                    ' The real Save validates every field against the type's rules, including
                    ' allowed values, formats and read-only states, and throws ValidationException
                    ' for an invalid field. This stub only checks fields marked required and
                    ' throws InvalidOperationException, so a catch block written for
                    ' ValidationException is never reached here.
                    Throw New InvalidOperationException("TF20012: Field """ & fieldName & """ cannot be empty.")
                End If
            Next
            Dim saved As XmlElement = Nothing
            _store.File.Update(
                Sub(document As XmlDocument)
                    Dim root As XmlElement = document.DocumentElement
                    Dim element As XmlElement
                    If _id = 0 Then
                        Dim nextId As Integer = Math.Max(1, ToInteger(root.GetAttribute("nextId")))
                        root.SetAttribute("nextId", (nextId + 1).ToString())
                        element = document.CreateElement("WorkItem")
                        element.SetAttribute("id", nextId.ToString())
                        element.SetAttribute("rev", "0")
                        element.SetAttribute("project", _type.Project.Name)
                        element.SetAttribute("type", _type.Name)
                        Dim workItems As XmlNode = root.SelectSingleNode("WorkItems")
                        If workItems Is Nothing Then
                            workItems = root.AppendChild(document.CreateElement("WorkItems"))
                        End If
                        workItems.AppendChild(element)
                    Else
                        element = WorkItemStore.FindWorkItemElement(document, _id)
                        If element Is Nothing Then
                            Throw New InvalidOperationException("TF26198: The work item does not exist, or you do not have permission to access it.")
                        End If
                    End If
                    element.SetAttribute("rev", (ToInteger(element.GetAttribute("rev")) + 1).ToString())
                    WriteChanges(element)
                    saved = CType(element.Clone(), XmlElement)
                End Sub)
            LoadFrom(saved)
        End Sub
#End Region

#Region "Fields and links"
        ''' <summary>The value of a field: the changed value, or the one in the file.</summary>
        Friend Function GetValue(ByVal fieldName As String) As Object
            If String.Equals(fieldName, ID_FIELD, StringComparison.OrdinalIgnoreCase) Then
                Return _id
            ElseIf String.Equals(fieldName, REV_FIELD, StringComparison.OrdinalIgnoreCase) Then
                Return _rev
            ElseIf String.Equals(fieldName, TYPE_FIELD, StringComparison.OrdinalIgnoreCase) Then
                Return _type.Name
            ElseIf String.Equals(fieldName, PROJECT_FIELD, StringComparison.OrdinalIgnoreCase) Then
                Return _type.Project.Name
            End If
            Dim value As String = Nothing
            If Not _changed.TryGetValue(fieldName, value) Then
                _stored.TryGetValue(fieldName, value)
            End If
            Return value
        End Function

        ''' <summary>The value of a field as the file holds it.</summary>
        Friend Function GetOriginalValue(ByVal fieldName As String) As Object
            If IsSystemField(fieldName) Then
                Return GetValue(fieldName)
            End If
            Dim value As String = Nothing
            _stored.TryGetValue(fieldName, value)
            Return value
        End Function

        ''' <summary>Changes a field; setting the value the file holds drops the change.</summary>
        Friend Sub SetValue(ByVal fieldName As String, ByVal value As Object)
            If IsSystemField(fieldName) Then
                Throw New InvalidOperationException("TF26194: The value for field '" & fieldName & "' cannot be changed.")
            End If
            Dim text As String = If(value Is Nothing, Nothing, Convert.ToString(value))
            Dim stored As String = Nothing
            _stored.TryGetValue(fieldName, stored)
            If _id <> 0 AndAlso String.Equals(stored, text, StringComparison.Ordinal) Then
                _changed.Remove(fieldName)
            Else
                _changed(fieldName) = text
            End If
            _isOpen = True
        End Sub

        Friend Shared Function IsSystemField(ByVal fieldName As String) As Boolean
            Return String.Equals(fieldName, ID_FIELD, StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(fieldName, REV_FIELD, StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(fieldName, TYPE_FIELD, StringComparison.OrdinalIgnoreCase) OrElse
                String.Equals(fieldName, PROJECT_FIELD, StringComparison.OrdinalIgnoreCase)
        End Function

        Friend Sub LinkAdded(ByVal link As Link)
            _addedLinks.Add(link)
            _isOpen = True
        End Sub

        Friend Sub LinkRemoved(ByVal link As Link)
            If Not _addedLinks.Remove(link) Then
                _removedLinks.Add(link)
            End If
            _isOpen = True
        End Sub

        ''' <summary>Writes the changed fields and links into the file element.</summary>
        Private Sub WriteChanges(ByVal element As XmlElement)
            For Each change As KeyValuePair(Of String, String) In _changed
                Dim fieldElement As XmlElement = FindFieldElement(element, change.Key)
                If change.Value Is Nothing Then
                    If fieldElement IsNot Nothing Then
                        element.RemoveChild(fieldElement)
                    End If
                Else
                    If fieldElement Is Nothing Then
                        fieldElement = element.OwnerDocument.CreateElement("Field")
                        fieldElement.SetAttribute("name", change.Key)
                        Dim firstLink As XmlNode = element.SelectSingleNode("Hyperlink|RelatedLink|ExternalLink")
                        element.InsertBefore(fieldElement, firstLink)
                    End If
                    fieldElement.InnerText = change.Value
                End If
            Next
            For Each removed As Link In _removedLinks
                For Each linkElement As XmlElement In element.SelectNodes("Hyperlink|RelatedLink|ExternalLink")
                    If Link.FromXml(linkElement).Key = removed.Key Then
                        element.RemoveChild(linkElement)
                        Exit For
                    End If
                Next
            Next
            For Each added As Link In _addedLinks
                element.AppendChild(added.ToXml(element.OwnerDocument))
            Next
        End Sub

        Private Shared Function FindFieldElement(ByVal element As XmlElement, ByVal fieldName As String) As XmlElement
            For Each fieldElement As XmlElement In element.SelectNodes("Field")
                If String.Equals(fieldElement.GetAttribute("name"), fieldName, StringComparison.OrdinalIgnoreCase) Then
                    Return fieldElement
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Takes id, revision, field values and links from the file element. Unsaved changes stay;
        ''' link objects the caller already holds are kept for the links they stand for.
        ''' </summary>
        Private Sub LoadFrom(ByVal element As XmlElement)
            _id = ToInteger(element.GetAttribute("id"))
            _rev = ToInteger(element.GetAttribute("rev"))
            _stored.Clear()
            For Each fieldElement As XmlElement In element.SelectNodes("Field")
                _stored(fieldElement.GetAttribute("name")) = fieldElement.InnerText
            Next
            For Each key As String In New List(Of String)(_changed.Keys)
                Dim stored As String = Nothing
                _stored.TryGetValue(key, stored)
                If String.Equals(stored, _changed(key), StringComparison.Ordinal) Then
                    _changed.Remove(key)
                End If
            Next
            Dim known As New List(Of Link)(_storedLinks)
            known.AddRange(_addedLinks)
            known.AddRange(_removedLinks)
            _storedLinks.Clear()
            For Each linkElement As XmlElement In element.SelectNodes("Hyperlink|RelatedLink|ExternalLink")
                Dim found As Link = Link.FromXml(linkElement)
                Dim same As Link = known.Find(Function(candidate As Link) candidate.Key = found.Key)
                If same IsNot Nothing Then
                    known.Remove(same)
                    same.Comment = found.Comment
                    found = same
                End If
                _storedLinks.Add(found)
            Next
            ' Links added or removed before this load and already in the file as wanted are done.
            _addedLinks.RemoveAll(Function(added As Link) _storedLinks.Contains(added))
            _removedLinks.RemoveAll(Function(removed As Link) Not _storedLinks.Exists(Function(stored As Link) stored.Key = removed.Key))
            _links.Reset(_storedLinks, _addedLinks, _removedLinks)
        End Sub

        Private Shared Function ToInteger(ByVal text As String) As Integer
            Dim value As Integer = 0
            Integer.TryParse(text, value)
            Return value
        End Function
#End Region

    End Class

    ''' <summary>The work items a query returns.</summary>
    Public Class WorkItemCollection
        Implements IEnumerable(Of WorkItem)

        Private ReadOnly _items As List(Of WorkItem)

        Friend Sub New(ByVal items As List(Of WorkItem))
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As WorkItem
            Get
                Return _items(index)
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator(Of WorkItem) Implements IEnumerable(Of WorkItem).GetEnumerator
            Return _items.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _items.GetEnumerator()
        End Function

    End Class
#End Region

#Region "Fields"
    ''' <summary>The fields of a work item: ID, Rev, Work Item Type, Team Project and the fields of its type.</summary>
    Public Class FieldCollection
        Implements IEnumerable(Of Field)

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _fields As New List(Of Field)

        Friend Sub New(ByVal owner As WorkItem)
            _workItem = owner
            For Each name As String In New String() {WorkItem.ID_FIELD, WorkItem.REV_FIELD, WorkItem.TYPE_FIELD, WorkItem.PROJECT_FIELD}
                _fields.Add(New Field(owner, name, False))
            Next
            For Each name As String In owner.Type.FieldNames
                _fields.Add(New Field(owner, name, owner.Type.IsRequired(name)))
            Next
        End Sub

        ''' <summary>The field with the name; a name the type does not define throws.</summary>
        Default Public ReadOnly Property Item(ByVal name As String) As Field
            Get
                For Each field As Field In _fields
                    If String.Equals(field.Name, name, StringComparison.OrdinalIgnoreCase) Then
                        Return field
                    End If
                Next
                ' The real field collection also finds fields by reference name, such as
                ' System.Title, and throws FieldDefinitionNotExistException for an unknown name.
                ' This stub matches friendly names only, among ID, Rev, Work Item Type, Team
                ' Project and the fields the type element lists, and it throws
                ' InvalidOperationException instead.
                Throw New InvalidOperationException("TF26027: A field definition " & name & " in the work item type definition file does not exist.")
            End Get
        End Property

        Public Function Contains(ByVal fieldName As String) As Boolean
            Return _fields.Exists(Function(field As Field) String.Equals(field.Name, fieldName, StringComparison.OrdinalIgnoreCase))
        End Function

        Public Function GetEnumerator() As IEnumerator(Of Field) Implements IEnumerable(Of Field).GetEnumerator
            Return _fields.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _fields.GetEnumerator()
        End Function

    End Class

    ''' <summary>One field of a work item.</summary>
    Public Class Field

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _name As String
        Private ReadOnly _isRequired As Boolean

        Friend Sub New(ByVal workItem As WorkItem, ByVal name As String, ByVal isRequired As Boolean)
            _workItem = workItem
            _name = name
            _isRequired = isRequired
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        ''' <summary>The current value (Nothing when the field has none).</summary>
        Public Property Value As Object
            Get
                Return _workItem.GetValue(_name)
            End Get
            Set(ByVal value As Object)
                _workItem.SetValue(_name, value)
            End Set
        End Property

        ''' <summary>The value as last saved.</summary>
        Public ReadOnly Property OriginalValue As Object
            Get
                Return _workItem.GetOriginalValue(_name)
            End Get
        End Property

        ''' <summary>False for the fields the server keeps (ID, Rev, Work Item Type, Team Project).</summary>
        Public ReadOnly Property IsEditable As Boolean
            Get
                Return Not WorkItem.IsSystemField(_name)
            End Get
        End Property

        Public ReadOnly Property IsRequired As Boolean
            Get
                Return _isRequired
            End Get
        End Property

    End Class
#End Region

#Region "Links"
    ''' <summary>The links of a work item.</summary>
    Public Class LinkCollection
        Implements IEnumerable(Of Link)

        Private ReadOnly _workItem As WorkItem
        Private ReadOnly _links As New List(Of Link)

        Friend Sub New(ByVal workItem As WorkItem)
            _workItem = workItem
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _links.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As Link
            Get
                Return _links(index)
            End Get
        End Property

        ''' <summary>Adds a link; it is written on the next save.</summary>
        Public Function Add(ByVal link As Link) As Integer
            If link Is Nothing Then
                Throw New ArgumentNullException("link")
            End If
            _links.Add(link)
            _workItem.LinkAdded(link)
            Return _links.Count - 1
        End Function

        ''' <summary>Removes a link; it leaves the file on the next save.</summary>
        Public Sub Remove(ByVal link As Link)
            If _links.Remove(link) Then
                _workItem.LinkRemoved(link)
            End If
        End Sub

        Friend Sub Reset(ByVal stored As List(Of Link), ByVal added As List(Of Link), ByVal removed As List(Of Link))
            _links.Clear()
            For Each link As Link In stored
                If Not removed.Contains(link) Then
                    _links.Add(link)
                End If
            Next
            _links.AddRange(added)
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of Link) Implements IEnumerable(Of Link).GetEnumerator
            Return _links.GetEnumerator()
        End Function

        Private Function GetEnumeratorUntyped() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _links.GetEnumerator()
        End Function

    End Class

    ''' <summary>A link of a work item.</summary>
    Public MustInherit Class Link

        Private _comment As String = String.Empty

        Friend Sub New()
        End Sub

        Public Property Comment As String
            Get
                Return _comment
            End Get
            Set(ByVal value As String)
                _comment = If(value, String.Empty)
            End Set
        End Property

        ''' <summary>What the link points to; equal keys are the same link.</summary>
        Friend MustOverride ReadOnly Property Key As String

        Friend MustOverride Function ToXml(ByVal document As XmlDocument) As XmlElement

        Friend Shared Function FromXml(ByVal element As XmlElement) As Link
            Dim link As Link
            Select Case element.Name
                Case "Hyperlink"
                    link = New Hyperlink(element.GetAttribute("location"))
                Case "RelatedLink"
                    link = New RelatedLink(CInt(element.GetAttribute("id")))
                Case Else
                    link = New ExternalLink(element.GetAttribute("uri"))
            End Select
            link.Comment = element.GetAttribute("comment")
            Return link
        End Function

        Protected Function CreateElement(ByVal document As XmlDocument, ByVal name As String, ByVal attribute As String, ByVal value As String) As XmlElement
            Dim element As XmlElement = document.CreateElement(name)
            element.SetAttribute(attribute, value)
            element.SetAttribute("comment", _comment)
            Return element
        End Function

    End Class

    ''' <summary>A link to a URL.</summary>
    Public Class Hyperlink
        Inherits Link

        Private ReadOnly _location As String

        Public Sub New(ByVal location As String)
            If String.IsNullOrEmpty(location) Then
                Throw New ArgumentException("The location of a hyperlink cannot be empty.", "location")
            End If
            _location = location
        End Sub

        Public ReadOnly Property Location As String
            Get
                Return _location
            End Get
        End Property

        Friend Overrides ReadOnly Property Key As String
            Get
                Return "Hyperlink|" & _location
            End Get
        End Property

        Friend Overrides Function ToXml(ByVal document As XmlDocument) As XmlElement
            Return CreateElement(document, "Hyperlink", "location", _location)
        End Function

    End Class

    ''' <summary>A link to an artifact of another tool.</summary>
    Public Class ExternalLink
        Inherits Link

        Private ReadOnly _linkedArtifactUri As String

        ''' <summary>
        ''' The real ExternalLink has a public constructor that takes a RegisteredLinkType and the
        ''' artifact URI. Here the constructor is Friend and takes only the URI, so callers outside
        ''' this assembly cannot create external links; they only get them from the file.
        ''' </summary>
        Friend Sub New(ByVal linkedArtifactUri As String)
            _linkedArtifactUri = linkedArtifactUri
        End Sub

        Public ReadOnly Property LinkedArtifactUri As String
            Get
                Return _linkedArtifactUri
            End Get
        End Property

        Friend Overrides ReadOnly Property Key As String
            Get
                Return "ExternalLink|" & _linkedArtifactUri
            End Get
        End Property

        Friend Overrides Function ToXml(ByVal document As XmlDocument) As XmlElement
            Return CreateElement(document, "ExternalLink", "uri", _linkedArtifactUri)
        End Function

    End Class

    ''' <summary>A "Related" link to another work item.</summary>
    Public Class RelatedLink
        Inherits Link

        Private ReadOnly _relatedWorkItemId As Integer

        ''' <summary>
        ''' The real RelatedLink has public constructors and exposes RelatedWorkItemId. Here the
        ''' constructor is Friend and the related id is not exposed, so callers can neither create
        ''' related links nor read which work item a loaded one points to.
        ''' </summary>
        Friend Sub New(ByVal relatedWorkItemId As Integer)
            _relatedWorkItemId = relatedWorkItemId
        End Sub

        Friend Overrides ReadOnly Property Key As String
            Get
                Return "RelatedLink|" & _relatedWorkItemId.ToString()
            End Get
        End Property

        Friend Overrides Function ToXml(ByVal document As XmlDocument) As XmlElement
            Return CreateElement(document, "RelatedLink", "id", _relatedWorkItemId.ToString())
        End Function

    End Class
#End Region

End Namespace
