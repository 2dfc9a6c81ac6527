Imports System.Runtime.Remoting.Messaging
Imports System.Runtime.Remoting.Proxies
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Controls
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

''' <summary>
''' Does the part of the TFS work item form for one custom control: opens a work item, creates the
''' control, binds it to the work item and shows it in a window whose Save flushes the control and
''' saves the work item.
''' Usage: WorkItemForm.exe &lt;work item id&gt; [&lt;control type, assembly-qualified&gt;]
''' </summary>
Public Module WorkItemFormHost

#Region "Constants"
    Private Const CollectionUrl As String = "http://localhost:8080/tfs/DefaultCollection"
    Private Const DefaultControlType As String = "TFS_DOORS_SchedulerTabControl.SchedulerControl, TFS_DOORS_SchedulerTabControl"
#End Region

#Region "Entry Point"
    ''' <summary>
    ''' Opens the work item given on the command line and shows the chosen control bound to it.
    ''' </summary>
    ''' <param name="args">Work item id, then optionally the control's assembly-qualified type name.</param>
    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        Dim store As New WorkItemStore(New TfsTeamProjectCollection(New Uri(CollectionUrl)))
        Dim workItem As WorkItem = store.GetWorkItem(Integer.Parse(args(0)))
        Dim controlType As Type = Type.GetType(If(args.Length > 1, args(1), DefaultControlType), True)

        ' The form's sequence: create, site, bind, load.
        Dim control As Control = CType(Activator.CreateInstance(controlType), Control)
        Dim workItemControl As IWorkItemControl = CType(control, IWorkItemControl)
        ' Visual Studio's services as the controls reach them: the DTE serves the document service, in
        ' which the query results the work item was opened from are open.
        Dim documentService As New DocumentService()
        documentService.AddDocument(New QueryResultsDocument(store.TeamProjectCollection, workItem.Project.Name, "All Work Items", "SELECT [System.Id] FROM WorkItems"))
        Dim services As New System.ComponentModel.Design.ServiceContainer()
        services.AddService(GetType(EnvDTE.DTE), New Dte(documentService).GetTransparentProxy())
        workItemControl.SetSite(services)
        workItemControl.WorkItemDatasource = workItem
        workItemControl.InvalidateDatasource()

        Dim form As New Form With {.Text = workItem.Type.Name & " " & workItem.Id & ": " & workItem.Title, .Width = 1250, .Height = 340}
        Dim toolBar As New ToolStrip()
        toolBar.Items.Add("Save Work Item", Nothing,
            Sub()
                workItemControl.FlushToDatasource()
                workItem.Save()
            End Sub)
        control.Dock = DockStyle.Fill
        form.Controls.Add(control)
        form.Controls.Add(toolBar)
        ' The DOORS client's module window below it, to drag DOORS objects from, when DOORS is there.
        If System.IO.File.Exists(Environment.GetEnvironmentVariable("DOORS_STANDIN_DATABASE")) Then
            Dim doorsWindow As New DoorsTypeLibrary.DoorsModuleWindow With {.StartPosition = FormStartPosition.Manual}
            AddHandler form.Shown, Sub()
                                       doorsWindow.Location = New Point(form.Left, form.Bottom)
                                       doorsWindow.Show()
                                   End Sub
        End If
        Application.Run(form)
    End Sub
#End Region

#Region "Visual Studio"
    ''' <summary>
    ''' Visual Studio's automation object as far as the controls use it: GetObject of the document service.
    ''' </summary>
    Public Class Dte
        Inherits RealProxy

        Private ReadOnly _documentService As DocumentService

        Public Sub New(ByVal documentService As DocumentService)
            MyBase.New(GetType(EnvDTE.DTE))
            _documentService = documentService
        End Sub

        Public Overrides Function Invoke(ByVal message As IMessage) As IMessage
            Dim methodCall As IMethodCallMessage = CType(message, IMethodCallMessage)
            Return New ReturnMessage(If(methodCall.MethodName = "GetObject", _documentService, Nothing), Nothing, 0, methodCall.LogicalCallContext, methodCall)
        End Function
    End Class
#End Region

End Module
