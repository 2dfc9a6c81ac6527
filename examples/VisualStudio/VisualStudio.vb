Imports EnvDTE
Imports EnvDTE80
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.VisualStudio.CommandBars
Imports Microsoft.VisualStudio.TeamFoundation
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports HandlerTable = System.Collections.Generic.Dictionary(Of String, System.Func(Of Object(), Object))

''' <summary>
''' Does Visual Studio's part for the DOORS TFS add-in: its automation object (DTE2) with the
''' commands, the menu bar with the Tools menu, the status bar, the active document and the Team
''' Foundation services (the TeamFoundationServerExt and DocumentService stand-ins), connected to
''' the sample collection with the results of a query of the team project open and active.
''' </summary>
Public Class VisualStudio

#Region "Constants"
    Public Const ProgID As String = "TFS_DOORS_addin.Connect"
    Public Const CollectionUrl As String = "http://localhost:8080/tfs/DefaultCollection"
    Public Const TeamProject As String = "DoorsDemo"
    Public Const QueryName As String = "Open Tasks"
    Private Const QueryText As String = "SELECT [ID], [Title] FROM WorkItems WHERE [Team Project] = 'DoorsDemo' AND [Work Item Type] = 'Task'"
#End Region

#Region "Fields"
    Private ReadOnly _commands As New Dictionary(Of String, Command)
    Private ReadOnly _toolsMenu As New List(Of String)
    Private _toolsBar As Object
    Private _statusText As String = String.Empty
    Private ReadOnly _documentService As New DocumentService()
    Private ReadOnly _resultsDocument As QueryResultsDocument
    Private ReadOnly _services As New Dictionary(Of String, Object)
    Private ReadOnly _dte As DTE2
    Private ReadOnly _addIn As AddIn
#End Region

#Region "Construction"
    ''' <summary>
    ''' Starts Visual Studio connected to the collection, with the query's results open and the
    ''' given work items selected in them.
    ''' </summary>
    Public Sub New(ByVal ParamArray selectedIds() As Integer)
        Dim collection As New TfsTeamProjectCollection(New Uri(CollectionUrl))
        _resultsDocument = New QueryResultsDocument(collection, TeamProject, QueryName, QueryText)
        _documentService.AddDocument(_resultsDocument)
        _resultsDocument.SetSelection(selectedIds)
        _services(GetType(TeamFoundationServerExt).FullName) = New TeamFoundationServerExt(TeamProject)
        _services(GetType(DocumentService).FullName) = _documentService

        Dim menuBar As Object = CreateMenuBar()
        Dim commandBars As Object = InterfaceProxy.Create(New HandlerTable From {{"get_Item", Function(a) If(a(0).Equals("MenuBar"), menuBar, Fail(a(0)))}}, GetType(CommandBars))
        Dim commands As Object = InterfaceProxy.Create(New HandlerTable From {{"AddNamedCommand2", AddressOf AddNamedCommand2}, {"Item", AddressOf FindCommand}}, GetType(Commands2))
        Dim statusBar As Object = InterfaceProxy.Create(New HandlerTable From {{"set_Text", AddressOf SetStatusText}}, GetType(StatusBar))
        Dim activeDocument As Object = InterfaceProxy.Create(New HandlerTable From {{"get_FullName", Function(a) _resultsDocument.CanonicalId}}, GetType(Document))
        Dim mainWindow As Object = InterfaceProxy.Create(New HandlerTable, GetType(Window))
        Dim windowEvents As Object = InterfaceProxy.Create(New HandlerTable From {{"add_WindowActivated", Function(a) Nothing}}, GetType(WindowEvents))
        Dim events As Object = InterfaceProxy.Create(New HandlerTable From {{"get_WindowEvents", Function(a) windowEvents}}, GetType(Events))
        _dte = CType(InterfaceProxy.Create(New HandlerTable From {
            {"get_Commands", Function(a) commands},
            {"get_CommandBars", Function(a) commandBars},
            {"get_StatusBar", Function(a) statusBar},
            {"get_ActiveDocument", Function(a) If(_documentService.GetDocuments().Contains(_resultsDocument), activeDocument, Nothing)},
            {"get_MainWindow", Function(a) mainWindow},
            {"get_Events", Function(a) events},
            {"GetObject", Function(a) If(_services.ContainsKey(CStr(a(0))), _services(CStr(a(0))), Nothing)}}, GetType(DTE2), GetType(DTE)), DTE2)
        _addIn = CType(InterfaceProxy.Create(New HandlerTable From {{"get_ProgID", Function(a) ProgID}, {"get_DTE", Function(a) _dte}}, GetType(AddIn)), AddIn)
    End Sub
#End Region

#Region "Properties"
    ''' <summary>The automation object handed to the add-in.</summary>
    Public ReadOnly Property DTE As DTE2
        Get
            Return _dte
        End Get
    End Property

    ''' <summary>The add-in's entry in Visual Studio.</summary>
    Public ReadOnly Property AddIn As AddIn
        Get
            Return _addIn
        End Get
    End Property

    ''' <summary>The work item tracking documents open in Visual Studio.</summary>
    Public ReadOnly Property DocumentService As DocumentService
        Get
            Return _documentService
        End Get
    End Property

    ''' <summary>The query results open in the active editor.</summary>
    Public ReadOnly Property ResultsDocument As QueryResultsDocument
        Get
            Return _resultsDocument
        End Get
    End Property

    ''' <summary>The captions of the Tools menu's items, in menu order.</summary>
    Public ReadOnly Property ToolsMenu As List(Of String)
        Get
            Return _toolsMenu
        End Get
    End Property

    ''' <summary>The text of the status bar.</summary>
    Public ReadOnly Property StatusText As String
        Get
            Return _statusText
        End Get
    End Property
#End Region

#Region "Commands"
    ''' <summary>
    ''' The user picks a command in a menu: Visual Studio asks the add-in for its status and runs it
    ''' when it is enabled.
    ''' </summary>
    ''' <returns>True when the add-in handled the command</returns>
    Public Function ExecuteCommand(ByVal target As IDTCommandTarget, ByVal commandName As String) As Boolean
        Dim status As vsCommandStatus = vsCommandStatus.vsCommandStatusUnsupported
        Dim handled As Boolean = False
        target.QueryStatus(commandName, vsCommandStatusTextWanted.vsCommandStatusTextWantedNone, status, Nothing)
        If (status And vsCommandStatus.vsCommandStatusEnabled) <> 0 Then
            target.Exec(commandName, vsCommandExecOption.vsCommandExecOptionDoDefault, Nothing, Nothing, handled)
        End If
        Return handled
    End Function

    ''' <summary>Commands2.AddNamedCommand2: the add-in's command, named &lt;ProgID&gt;.&lt;name&gt;.</summary>
    Private Function AddNamedCommand2(ByVal arguments() As Object) As Object
        Dim name As String = CType(arguments(0), AddIn).ProgID + "." + CStr(arguments(1))
        Dim caption As String = CStr(arguments(2))
        If _commands.ContainsKey(name) Then
            Throw New ArgumentException("A command with that name already exists.")
        End If
        Dim command As Command = CType(InterfaceProxy.Create(New HandlerTable From {
            {"get_Name", Function(a) name},
            {"AddControl", Function(a) AddControl(a(0), CInt(a(1)), caption)},
            {"Delete", Function(a) DeleteCommand(name, caption)}}, GetType(Command)), Command)
        _commands(name) = command
        Return command
    End Function

    ''' <summary>Commands.Item: the command with the name; ArgumentException when there is none.</summary>
    Private Function FindCommand(ByVal arguments() As Object) As Object
        If Not _commands.ContainsKey(CStr(arguments(0))) Then
            Throw New ArgumentException("The parameter is incorrect.")
        End If
        Return _commands(CStr(arguments(0)))
    End Function

    ''' <summary>Command.AddControl: the command's item goes into the Tools menu at the position.</summary>
    Private Function AddControl(ByVal owner As Object, ByVal position As Integer, ByVal caption As String) As Object
        If owner IsNot _toolsBar Then
            Fail(owner)
        End If
        _toolsMenu.Insert(Math.Min(Math.Max(position - 1, 0), _toolsMenu.Count), caption)
        Console.WriteLine("Tools menu: " + String.Join(", ", _toolsMenu))
        Return Nothing
    End Function

    ''' <summary>Command.Delete: the command and its menu items are removed.</summary>
    Private Function DeleteCommand(ByVal name As String, ByVal caption As String) As Object
        _commands.Remove(name)
        _toolsMenu.RemoveAll(Function(item) item = caption)
        Console.WriteLine("Tools menu: " + String.Join(", ", _toolsMenu))
        Return Nothing
    End Function

    Private Function SetStatusText(ByVal arguments() As Object) As Object
        _statusText = CStr(arguments(0))
        Console.WriteLine("Status bar: " + _statusText)
        Return Nothing
    End Function
#End Region

#Region "Command bars"
    ''' <summary>
    ''' The menu bar: its Tools popup, whose own command bar holds the Tools menu's items.
    ''' </summary>
    Private Function CreateMenuBar() As Object
        _toolsBar = InterfaceProxy.Create(New HandlerTable, GetType(CommandBar))
        Dim toolsPopup As Object = InterfaceProxy.Create(New HandlerTable From {{"get_CommandBar", Function(a) _toolsBar}}, GetType(CommandBarPopup))
        Dim controls As Object = InterfaceProxy.Create(New HandlerTable From {{"get_Item", Function(a) If(a(0).Equals("Tools"), toolsPopup, Fail(a(0)))}}, GetType(CommandBarControls))
        Return InterfaceProxy.Create(New HandlerTable From {{"get_Controls", Function(a) controls}}, GetType(CommandBar))
    End Function

    ''' <summary>What a collection of the automation model does for an unknown name.</summary>
    Private Shared Function Fail(ByVal index As Object) As Object
        Throw New ArgumentException("The parameter is incorrect: " + Convert.ToString(index))
    End Function
#End Region

End Class
