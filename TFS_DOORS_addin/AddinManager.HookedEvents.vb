Imports System.Reflection.MethodBase
Imports EnvDTE
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking

Partial Public Class AddinManager

    ''' <summary>
    ''' Visual Studio's window events; held here so its WindowActivated handler stays attached.
    ''' </summary>
    Private _windowEvents As WindowEvents = Nothing

    ''' <summary>
    ''' Attaches the event handlers of the add-in: documents opened and closed in the document
    ''' service, the active window of Visual Studio, and the save, reload and selection events of
    ''' every work item tracking document already open (through DocumentAdded).
    ''' </summary>
    Private Sub HookedEvents()
        Dim documentService As DocumentService = GetDocumentService()
        Try
            AddHandler documentService.DocumentAdded, AddressOf DocumentAddedHandler
            AddHandler documentService.DocumentRemoved, AddressOf DocumentRemoveHandler
            _windowEvents = ApplicationObject.Events.WindowEvents
            AddHandler _windowEvents.WindowActivated, AddressOf WindowEventsWindowActivated
            For Each document As IWorkItemTrackingDocument In documentService.GetDocuments()
                DocumentAdded(document, False)
            Next
            TracingHelper.GetInstance.WriteVerbrose(GetCurrentMethod(), My.Resources.WITTRACKINGDOCEVENTSUCCESS)
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(GetCurrentMethod(), My.Resources.WITTRACKINGDOCEVENTERROR + " " + ex.Message)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("ADDINGWORKITEMDOCUMENTERROR"))
        End Try
    End Sub

End Class
