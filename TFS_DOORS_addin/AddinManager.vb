' Connects Team Foundation work item documents open in Visual Studio with objects selected in a
' DOORS module, and drives the menu form that exposes these operations. Initalize fetches the
' DocumentService, creates the DOORS object and shows the form. The document event handlers then
' keep the form's active document current and refresh results lists after a work item is saved.
' CreateNewTasks, CreateNewLink, CreateWitLinkAfterDragDrop and SynchronizeWorkItem read DOORS
' selection XML, create links in TFS through the Link class and write back-links through the DOORS
' object. Across calls they share the cancel flag set by DoCancel and the menu form's closed
' flags, which are set just before the form is closed when TFS, Visual Studio or the work item
' document disappears.
Imports System.Diagnostics.SymbolStore
Imports System.Reflection
Imports System.Reflection.MethodBase
Imports System.Resources
Imports System.Xml
Imports EnvDTE
Imports Windows = System.Windows
Imports EnvDTE80
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.VisualStudio.TeamFoundation
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.VisualStudio.CommandBars

''' <summary>
''' This is the central class of the addin.
''' </summary>
Partial Public Class AddinManager


    ''' <summary>
    ''' Backing store for the Connect property. It is declared Public, so callers can also read or
    ''' replace it without going through the property.
    ''' </summary>
    Public _connect As Connect = Nothing
    Private _applicationObject As DTE2 = Nothing
    Private _addin As AddIn = Nothing
    ''' <summary>
    ''' The DOORS object used to read selections, fetch link information and write back-links.
    ''' Initalize assigns it; if the DOORS constructor throws there, it keeps its previous value.
    ''' </summary>
    Private _doorsClassObject As DOORS = Nothing
    ''' <summary>
    ''' The form this manager drives. Failure paths set one of its IsTFSClosed, IsDocumentClosed or
    ''' IsVisualStudioClosed flags before calling Close. The cancel branches read those flags to
    ''' decide whether to show a summary box. Initalize assigns it.
    ''' </summary>
    Private _menuForm As DOORSTFS_MenuForm = Nothing
    Private _currentWit As WorkItem = Nothing
    Private _activeDocument As IWorkItemTrackingDocument = Nothing
     '<---   added to perform explicit cancel  --->
    Private _isCancelPressed As Boolean = False
    ''' <summary>
    ''' Set to True just before CreateWorkItemLink calls Link.CreateLink and back to False after
    ''' that call. If CreateLink throws, the early Return in that method leaves it True.
    ''' </summary>
    Private _isEditOperation As Boolean = False
    ''' <summary>
    ''' Service name passed to DTE.GetObject in GetDocumentService; the object returned is cast to
    ''' DocumentService.
    ''' </summary>
    Private Const TFS_DOCUMENT_SERVICE As String = "Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService"
    ''' <summary>
    ''' Name passed to ApplicationObject.GetObject in GetProjectName. It yields the
    ''' TeamFoundationServerExt, whose active project context gives the project in which new Task
    ''' work items are created.
    ''' </summary>
    Private Const TFS_Extension As String = "Microsoft.VisualStudio.TeamFoundation.TeamFoundationServerExt"
    ''' <summary>
    ''' Supplies the user-facing texts by key, loaded in the constructor. Trace text in this class
    ''' comes from My.Resources instead, so the two sets of strings are looked up separately.
    ''' </summary>
    Private _resourceManager As ResourceManager

    Property Connect() As Connect
        Get
            Return _connect
        End Get
        Set(ByVal value As Connect)
            _connect = value
        End Set
    End Property

    ''' <summary>
    ''' The DTE2 instance whose ActiveDocument GetTeamProjectCollection and GetActiveDocument read.
    ''' It has to be assigned before any operation that needs the active document.
    ''' </summary>
    Property ApplicationObject() As DTE2
        Get
            Return _applicationObject
        End Get
        Set(ByVal value As DTE2)
            _applicationObject = value
        End Set
    End Property

    ''' <summary>
    ''' Its DTE is used by GetDocumentService twice: to probe MainWindow and to fetch the document
    ''' service. Every operation that needs the service therefore needs this to be set first.
    ''' </summary>
    Property AddinObject() As AddIn
        Get
            Return _addin
        End Get
        Set(ByVal value As AddIn)
            _addin = value
        End Set
    End Property

    ''' <summary>
    ''' Most DOORS calls in this class go through this property. LinkRollback is handed the backing
    ''' field directly, which refers to the same object.
    ''' </summary>
    Property DoorsClassObject() As DOORS
        Get
            Return _doorsClassObject
        End Get
        Set(ByVal value As DOORS)
            _doorsClassObject = value
        End Set
    End Property

    Property CurrentWit() As WorkItem
        Get
            Return _currentWit
        End Get
        Set(ByVal value As WorkItem)
            _currentWit = value
        End Set
    End Property
    ''' <summary>
    ''' Only the resource manager is created here. DTE, add-in, DOORS and form objects arrive
    ''' afterwards through the properties and Initalize.
    ''' </summary>
    Public Sub New()
        ' The base name must match the namespace-qualified name of the embedded resources in this
        ' assembly. If it doesn't, the first GetString call throws
        ' MissingManifestResourceException rather than returning Nothing.
        _resourceManager = New ResourceManager("TFS_DOORS_addin.TFS_DOORS_Messages", System.Reflection.Assembly.GetExecutingAssembly())
    End Sub
    ''' <summary>
    ''' This function is called to roll back link creation if any exception or error is thrown while creating 
    ''' link between DOORS and TFS Objects.
    ''' </summary>
    ''' <param name="linkClassObject">ByVal parameter specifiying the object of Link Class object</param>
    ''' <param name="doorsClassObject">ByVal parameter specifiying object of DOORS class whose data is to be linked.</param>
    ''' <param name="workItem">ByVal parameter specifiying the WorkItem.</param>
    Private Sub LinkRollback(ByVal linkClassObject As Link, ByVal doorsClassObject As DOORS, ByVal workItem As WorkItem, ByVal errorMessage As String)
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ROLLBACKSTARTED)
        ' The Link wrapper is pointed at the entry at index Count - 1 of the item's Links, the one
        ' most recently appended. CreateNewLink calls this once for each link it added to the item
        ' in the cancelled pass, so each call targets the current last entry.
        linkClassObject.Initalize(workItem, workItem.Links(workItem.Links.Count - 1), doorsClassObject, errorMessage)
        Try
            ' Deletion goes through a freshly fetched DocumentService. GetDocumentService can
            ' itself raise an AddinException when Visual Studio has closed; the catch below lets
            ' that kind through.
            linkClassObject.DeleteWorkItemLink(GetDocumentService(), workItem, errorMessage, 0)
            TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ROLLBACKSUCCESS)
        Catch ex As Exception
            ' A non-addin failure during rollback is only traced, so the caller's cancel handling
            ' keeps going and can roll back the remaining links.
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.LINKROLLBACK + " " + ex.Message)
            Else
                Throw ex
            End If
        End Try
    End Sub
    ''' <summary>
    ''' This function returns the object of Current Team Project Collection.
    ''' </summary>
    ''' <returns>TfsTeamProjectCollection</returns>
    Private Function GetTeamProjectCollection() As TfsTeamProjectCollection
        Dim activeDocumentPath As String
        Dim workitemDocument As DocumentService
        Dim teamProjectCollection As TfsTeamProjectCollection = Nothing
        workitemDocument = Nothing
        Dim witTrackingdoc As IWorkItemTrackingDocument = Nothing
        activeDocumentPath = String.Empty
        ' The collection is found in three steps: the active DTE document's full path, then
        ' DocumentService.FindDocument for that path, then that tracked document's
        ' TeamProjectCollection. A Nothing service or a path with no tracked document leaves the
        ' result Nothing without raising anything.
        Try
            workitemDocument = GetDocumentService()
            If ApplicationObject.ActiveDocument IsNot Nothing Then
                activeDocumentPath = ApplicationObject.ActiveDocument.FullName
                If Not workitemDocument Is Nothing Then
                    witTrackingdoc = workitemDocument.FindDocument(activeDocumentPath, Me)
                    If witTrackingdoc IsNot Nothing Then
                        teamProjectCollection = witTrackingdoc.TeamProjectCollection
                    End If
                End If
            Else
                ' With no active document at all, the form is flagged document-closed and closed
                ' before the AddinException is raised. Callers and later cancel checks therefore
                ' see the form gone.
                _menuForm.IsDocumentClosed = True
                _menuForm.Close()
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.WITDOCNOTOPEN)
                Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("TFSWITDOCERROR"))
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), " " + My.Resources.FETCHINGTEAMPROJECTCOLLECTION + " " + ex.Message.ToString)
            Else
                ' Throw without an operand rethrows the same exception object. The AddinException
                ' raised in the Else branch above reaches the caller unchanged.
                Throw
            End If
            ' A null reference is taken to mean the TFS connection was lost. Other
            ' exceptions are logged only, and the method then returns whatever collection was
            ' found, possibly Nothing.
            If TypeOf ex Is NullReferenceException Then
                _menuForm.IsTFSClosed = True
                _menuForm.Close()
                Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
            End If
        Finally
            ' FindDocument was called with Me as the owner, so this Release(Me) drops that hold on
            ' every exit path. The collection object read from the document is still returned.
            If witTrackingdoc IsNot Nothing Then witTrackingdoc.Release(Me)
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.TEAMPROJECTCOLLECTIONSUCCESS)
        Return teamProjectCollection
    End Function
    ''' <summary>
    ''' This function returns the name of current project.
    ''' </summary>
    ''' <returns>String</returns>
    Private Function GetProjectName() As String
        Dim projectName As String = String.Empty
        Dim tfs As TeamFoundationServerExt = Nothing
        Try
            ' The extension's ActiveProjectContext supplies ProjectName, which CreateNewTasks uses
            ' as the target project for each new Task.
            tfs = CType(ApplicationObject.GetObject(TFS_Extension), TeamFoundationServerExt)
            ' If GetObject yields Nothing, the String.Empty initial value is returned and no error
            ' is raised.
            If tfs IsNot Nothing Then
                projectName = tfs.ActiveProjectContext.ProjectName
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), " " + My.Resources.FETCHINGPROJECTNAME + " " + ex.Message.ToString)
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), " " + My.Resources.FETCHINGPROJECTNAMEERROR)
            End If
            ' Every failure, whatever its type, ends as a WorkItemDocumentException-coded
            ' AddinException after tracing. CreateNewTasks calls this at declaration time, before
            ' its own argument check, so the exception can surface from there.
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("ADDINMANAGERERROR2"))
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.FETCHINGPROJECTNAMESUCCESS)
        Return projectName
    End Function
    ''' <summary>
    ''' This function returns the document service to ViewModel for the selected object.
    ''' </summary>
    ''' <returns>DocumentService</returns>
    Public Function GetDocumentService() As DocumentService
        Dim service As DocumentService = Nothing
        Dim serviceObject As Object
        serviceObject = Nothing
        service = Nothing
        Dim mainWindow As Window = Nothing
        Try
            ' MainWindow is read only as a probe of whether the DTE object is still alive; the
            ' window itself is not used afterwards.
            mainWindow = AddinObject.DTE.MainWindow
        Catch ex As Exception
            ' A closed Visual Studio is recognised by the exception message containing this text.
            ' Any other exception from the probe is swallowed, and execution goes on to the
            ' GetObject call.
            If ex.Message.Contains("Cannot access a disposed object.") Then
                _menuForm.IsVisualStudioClosed = True
                _menuForm.Close()
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.VSCLOSED + ex.Message.ToString)
                Throw New AddinException(TFS_Doors_ErrorCode.VisualStudioClosedException, _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG1") + vbCrLf + _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG2"))
            End If
        End Try
        Try
            ' A Nothing service is not treated as an exception: the user gets an information box
            ' and the method returns Nothing. Callers such as Initalize have to check the result.
            serviceObject = AddinObject.DTE.GetObject(TFS_DOCUMENT_SERVICE)
            If serviceObject IsNot Nothing Then
                service = CType(serviceObject, DocumentService)
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TEAMSERVICENOTRUNNING + " " + My.Resources.TEAMSERVICEMESSAGE)
                MessageBox.Show(_resourceManager.GetString("GETDOCSERVICEERROR1") + vbCrLf + vbCrLf + _resourceManager.GetString("GETDOCSERVICEERROR2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            ' Any exception from the lookup or the cast, including an AddinException, is replaced
            ' by a new WorkItemDocumentException-coded one. It carries the same user text as the
            ' Nothing case above.
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TEAMSERVICENOTRUNNING + " " + My.Resources.TEAMSERVICEMESSAGE + ex.Message.ToString)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("GETDOCSERVICEERROR1") + vbCrLf + vbCrLf + _resourceManager.GetString("GETDOCSERVICEERROR2"))
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.GETDOCUMENTSUCCESS)
        Return service
    End Function
    ''' <summary>
    ''' This function returns the Active Document for the selected object.
    ''' </summary>
    ''' <returns>IWorkItemTrackingDocument</returns>
    Private Function GetActiveDocument() As IWorkItemTrackingDocument
        Dim activeDocumentPath As String
        Dim activeDocument As IWorkItemTrackingDocument = Nothing
        activeDocumentPath = String.Empty
        Try
            ' If there is no active document, this line throws. The catch turns that into an
            ' AddinException, so the method never returns Nothing because of a missing window.
            activeDocumentPath = ApplicationObject.ActiveDocument.FullName.ToString
            If Not String.IsNullOrEmpty(activeDocumentPath) Then
                ' FindDocument is keyed by the full path, so a document that isn't a tracked work
                ' item document yields Nothing, which is returned as is.
                ' WindowEventsWindowActivated and Initalize pass that Nothing straight to the
                ' form.
                activeDocument = (GetDocumentService().FindDocument(activeDocumentPath, Me))
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), " " + My.Resources.FETCHINGWITTRACKINGDOC + " " + ex.Message.ToString)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("ADDINMANAGERERROR3"))
        Finally
            ' The hold taken by FindDocument(..., Me) is released before returning. The caller
            ' receives a document reference that this manager no longer holds.
            If activeDocument IsNot Nothing Then activeDocument.Release(Me)
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.GETACTIVEDOCUMENTSUCCESS)
        Return activeDocument
    End Function
    ''' <summary>
    ''' This sub is synchronize the corresponding work item result 
    ''' documents related to this workitem instance
    ''' </summary>
    ''' <param name="resultDoc">An instance of the resultsdocument</param>
    ''' <param name="workItem">An instance of the WorkItem that have been changed</param>
    Private Sub SynchWitResultDoc(ByRef resultDoc As IResultsDocument, ByRef workItem As WorkItem)
        Dim doc As WorkItem = Nothing
        Dim errorMessage As String = String.Empty
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SYNCHWITRESULTDOCID + " " + resultDoc.CanonicalId)
        Try
            If Not resultDoc.WorkItems Is Nothing Then
                For Each doc In resultDoc.WorkItems
                    ' Only a cached entry with the same Id and an older revision is refreshed. For
                    ' example, a saved item at Rev 7 refreshes a list entry at Rev 5 but leaves
                    ' one already at Rev 7 alone.
                    If (doc.Id = workItem.Id) AndAlso (workItem.Rev > doc.Rev) Then
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), "   " + My.Resources.ASSIGNINGWITREV + " " + workItem.Rev.ToString + " " + My.Resources.STRINGTO + " " + doc.Rev.ToString())
                        ' An entry that is already open or partially open is synced directly.
                        ' Otherwise it is partially opened first and synced only if that partial
                        ' open took effect.
                        If doc.IsOpen Or doc.IsPartialOpen Then
                            doc.SyncToLatest()
                            TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SYNCHWITRESULTDOCSUCCESS)
                        Else
                            doc.PartialOpen()
                            If doc.IsPartialOpen Then
                                doc.SyncToLatest()
                            End If
                        End If
                        ' The loop stops at the first matching entry, so at most one copy of the
                        ' item is synced per results document.
                        Exit Sub
                    End If
                Next
            Else
                ' A results document whose WorkItems is Nothing is only traced and is not treated
                ' as an error.
                errorMessage = My.Resources.WITNOTAVAILABLE
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHWITRESULTDOC + " " + ex.Message.ToString)
            End If
            ' Any failure becomes a DefaultSystemException-coded AddinException. That exception
            ' propagates to SynchAllWitDocuments, which re-codes it again.
            Throw New AddinException(TFS_Doors_ErrorCode.DefaultSystemException, _resourceManager.GetString("SYNCHRONIZEWORKITEMRESULTERROR"))
        End Try
    End Sub
    ''' <summary>
    ''' This sub is to synchronize all work item tracking documents 
    ''' they are either fullopen or partial open
    ''' </summary>
    ''' <param name="workItem">The instnace of the WorItem to be synchronize</param>
    Private Sub SynchAllWitDocuments(ByRef workItem As WorkItem)

        Dim documentService As DocumentService = Nothing
        Dim witTrackingdoc As IWorkItemTrackingDocument = Nothing
        Dim resultsDocument As IResultsDocument = Nothing
        documentService = Nothing
        Try
            documentService = GetDocumentService()
            ' Every document the service currently tracks is visited. Results documents whose
            ' ArtifactType is not "Query" are synced, so each open list holding the saved item
            ' picks up its new revision.
            For Each witTrackingdoc In documentService.GetDocuments()
                If TypeOf witTrackingdoc Is IResultsDocument AndAlso Not witTrackingdoc.ArtifactType.Equals("Query") Then
                    resultsDocument = CType(witTrackingdoc, IResultsDocument)
                    SynchWitResultDoc(resultsDocument, workItem)
                End If
            Next
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHALLWIT + " " + ex.Message.ToString)
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHALLWITERROR)
            End If
            ' The first failing results document ends the walk, leaving later documents unsynced.
            ' The error reaches the caller as a WorkItemException-coded AddinException.
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemException, _resourceManager.GetString("CREATENEWLINKSERROR15"))
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.WITSYNCHSUCCESS)
    End Sub
    ''' <summary>
    ''' Each existing link's URL, as extracted by Utils.GetLinkUrl, is compared with String.Equals,
    ''' which is ordinal and case-sensitive. URLs differing only in letter case therefore count as
    ''' distinct, and an item with no links yields False.
    ''' </summary>
    Private Function IsDuplicateDoorsLink(ByVal workItem As WorkItem, ByVal doorsUrl As String) As Boolean
        Dim linkUrl As String = String.Empty
        Dim link As Microsoft.TeamFoundation.WorkItemTracking.Client.Link = Nothing
        ' Assigning to the function name sets the return value, so leaving the loop without a
        ' match returns False.
        IsDuplicateDoorsLink = False
        For Each link In workItem.Links
            linkUrl = Utils.GetLinkUrl(link)
            If linkUrl.Equals(doorsUrl) Then
                IsDuplicateDoorsLink = True
                Exit For
            End If
        Next
    End Function
    ''' <summary>
    ''' This event is fired not only in the scenario in 
    ''' which the document has been added manually 
    ''' Also fire in the scenario wherein the document has 
    ''' been added also during the loading of the file.
    ''' It also used when the event is fired and it is 
    ''' connected to this method and eventCall parameter 
    ''' is false because its connection was lost when the file 
    ''' was closed and has been reopened
    ''' </summary>
    ''' <param name="witTrackingdoc">An instance of the added document</param>
    ''' <param name="eventCall">True if the event happen, false otherwise</param>
    Private Sub DocumentAdded(ByRef witTrackingdoc As IWorkItemTrackingDocument, ByVal eventCall As Boolean)
        Dim resultDoc As IResultsDocument = Nothing
        ' Saved and Reloaded are subscribed for every added document, whatever its kind. Each call
        ' adds another subscription, so adding the same document twice makes each handler run
        ' twice per event; DocumentRemoveHandler removes one subscription per call.
        AddHandler witTrackingdoc.Saved, AddressOf SaveOccured
        AddHandler witTrackingdoc.Reloaded, AddressOf ReloadOccured
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.DOCADDED + " " + witTrackingdoc.CanonicalId)
        Try
            If TypeOf witTrackingdoc Is IResultsDocument Then
                resultDoc = CType(witTrackingdoc, IResultsDocument)
                ' SelectionChanged is subscribed only for results documents. Each selection change
                ' then re-pushes the document to the form.
                AddHandler resultDoc.SelectionChanged, AddressOf SelectionChanged
                ' A results document with no QueryDocument attached makes the form's active
                ' document Nothing.
                If IsEmptyQueryDocument(resultDoc) Then
                    _menuForm.SetActiveDocument(Nothing)
                End If
            End If
            If eventCall Then
                Dim eventDoc As IResultsDocument = TryCast(witTrackingdoc, IResultsDocument)
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINGWITDOC + " " + ex.Message.ToString)
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINGWITDOCERROR)
            End If
            ' Any failure is re-raised as a WorkItemDocumentException-coded AddinException. The
            ' specific message is traced first, so the log keeps the original cause.
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("ADDINGWORKITEMDOCUMENTERROR"))
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ADDINGWITDOCSUCCESS)
    End Sub
    ''' <summary>
    ''' This event is fired when document is opened in Visual Studio.
    ''' </summary>
    ''' <param name="sender">Ignore it.</param>
    ''' <param name="e">WorkItemTrackingDocument Instance</param>
    Private Sub DocumentAddedHandler(ByVal sender As Object, ByVal e As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService.DocumentServiceEventArgs)
        Dim witTrackingdoc As IWorkItemTrackingDocument = Nothing
        Try
            ' Only senders implementing IWorkItemTrackingDocument are forwarded, with eventCall
            ' True to mark that the call came from the service event.
            If TypeOf e.Document Is IWorkItemTrackingDocument Then
                witTrackingdoc = e.Document
                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.DOCADDEVENT + " " + witTrackingdoc.CanonicalId)
                DocumentAdded(witTrackingdoc, True)
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINGWITDOC + " " + ex.Message.ToString)
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINGWITDOCERROR)
            End If
            ' The exception is not swallowed, so it goes back to whatever raised the
            ' DocumentService event.
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("ADDINGWORKITEMDOCUMENTERROR"))
        End Try
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ADDINGWITDOCSUCCESS)
    End Sub
    ''' <summary>
    ''' This event is fired when user clicks the refresh button.
    ''' </summary>
    ''' <param name="sender">WorkItemTrackingDocument Instance</param>
    ''' <param name="e">System.Eventargs.Empty</param>
    Private Sub ReloadOccured(ByVal sender As Object, ByVal e As EventArgs)
        Dim resultDoc As IResultsDocument = Nothing
        Dim witTrackingdoc As IWorkItemTrackingDocument = Nothing
        resultDoc = Nothing
        Try
            ' After a refresh the form's active document is worked out again. It becomes Nothing
            ' when the results document has no query document, and the reloaded document
            ' otherwise. Documents that aren't results documents leave the form untouched.
            If TypeOf sender Is IWorkItemTrackingDocument Then
                witTrackingdoc = CType(sender, IWorkItemTrackingDocument)
                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.RELOADOCCURRED1 + " " + witTrackingdoc.CanonicalId)
                If TypeOf witTrackingdoc Is IResultsDocument Then
                    resultDoc = CType(witTrackingdoc, IResultsDocument)
                    If IsEmptyQueryDocument(resultDoc) Then
                        _menuForm.SetActiveDocument(Nothing)
                    Else
                        _menuForm.SetActiveDocument(witTrackingdoc)
                    End If
                End If
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.RELOADOCCURRED2 + " " + ex.Message.ToString)
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.RELOADINGWITERROR)
            End If
            ' Failures during reload are re-raised as WorkItemDocumentException-coded
            ' AddinExceptions to whatever raised the Reloaded event.
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("RELOADINGWORKITEMDOCUMENTERROR"))
        End Try
        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.RELOADWITDOCSUCCESS)
    End Sub
    ''' <summary>
    ''' This event is fired on the change of sellected object from team foundation explorer.
    ''' </summary>
    ''' <param name="sender">WorkItemTrackingDocument Instance</param>
    ''' <param name="e">System.Eventargs.Empty</param>
    Private Sub SelectionChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim witTrackingdoc As IWorkItemTrackingDocument = Nothing
        ' Senders that aren't results documents are ignored without error. Each selection change
        ' hands the same document to the form again, so the form refreshes from it.
        If TypeOf sender Is IResultsDocument Then
            witTrackingdoc = CType(sender, IWorkItemTrackingDocument)
            TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SELECTIONCHANGED1 + " " + witTrackingdoc.CanonicalId)
            Try
                _menuForm.SetActiveDocument(witTrackingdoc)
            Catch ex As Exception
                If Not TypeOf (ex) Is AddinException Then
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SELECTIONCHANGED2 + " " + ex.Message.ToString)
                Else
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SELECTIONCHANGEDERROR)
                End If
                Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("SELECTIONCHANGEDERROR"))
            End Try
        End If
    End Sub
    ''' <summary>
    ''' This event is fired when user opens TFS workitem document and performs save operation.
    ''' </summary>
    ''' <param name="sender">WorkItemTrackingDocument Instance</param>
    ''' <param name="e">System.Eventargs.Empty</param>
    Private Sub SaveOccured(ByVal sender As Object, ByVal e As EventArgs)
        Dim resultDoc As IResultsDocument = Nothing
        Dim witTrackingdoc As IWorkItemTrackingDocument = Nothing
        Dim witDoc As IWorkItemDocument = Nothing
        resultDoc = Nothing
        If TypeOf sender Is IWorkItemTrackingDocument Then
            witTrackingdoc = CType(sender, IWorkItemTrackingDocument)
            TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SAVEOCCURRED1 + " " + witTrackingdoc.CanonicalId)
            ' Saving a single work item document triggers SynchAllWitDocuments with its Item.
            ' Every open results list holding an older revision of that item is then brought up to
            ' date.
            If TypeOf witTrackingdoc Is IWorkItemDocument Then
                Try
                    witDoc = CType(sender, IWorkItemDocument)
                    If Not witDoc Is Nothing Then
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SAVEOCCURRED2 + " " + witDoc.Item.Type.Name)
                        SynchAllWitDocuments(witDoc.Item)
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SAVESUCCESS)
                    End If
                Catch ex As Exception
                    ' Resync failures are traced, or for AddinExceptions dropped silently, and
                    ' never leave this handler. A problem while refreshing lists therefore never
                    ' propagates back to Visual Studio's save event.
                    If Not TypeOf (ex) Is AddinException Then
                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SAVEOCCURRED3 + " " + ex.Message.ToString)
                    End If
                End Try
            ElseIf TypeOf witTrackingdoc Is IResultsDocument Then
                resultDoc = CType(sender, IResultsDocument)
                If Not witDoc Is Nothing Then
                    TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SAVEOCCURRED2 + " " + witDoc.Item.Type.Name)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' This event is fired when document is closed in Visual Studio
    ''' </summary>
    ''' <param name="sender">Ignore it.</param>
    ''' <param name="e">WorkItemTrackingDocument Instance</param>
    Private Sub DocumentRemoveHandler(ByVal sender As Object, ByVal e As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService.DocumentServiceEventArgs)
        Dim doc As IWorkItemTrackingDocument = e.Document
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.DOCUMENTREMOVED + " " + doc.CanonicalId)
        Try
            ' The same AddressOf targets DocumentAdded used are removed, so a closed document
            ' stops calling into this manager. Removing a delegate that was never attached does
            ' nothing, so non-results documents pass through safely.
            RemoveHandler doc.Saved, AddressOf SaveOccured
            RemoveHandler doc.Reloaded, AddressOf ReloadOccured
            RemoveHandler doc.SelectionChanged, AddressOf SelectionChanged
        Catch ex As Exception
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.DOCUMENTREMOVED + " " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' A handler for the WindowEvents_WindowActivated Event
    ''' </summary>
    ''' <param name="GotFocus">The window that got focus.</param>
    ''' <param name="LostFocus">The window that lost activation</param>
    Private Sub WindowEventsWindowActivated(ByVal GotFocus As EnvDTE.Window, ByVal LostFocus As EnvDTE.Window)
        ' Only windows that host a document trigger a refresh; tool windows have Document Nothing
        ' and are ignored. An AddinException from GetActiveDocument leaves this handler uncaught.
        If GotFocus.Document IsNot Nothing Then
            _menuForm.SetActiveDocument(GetActiveDocument())
        End If
    End Sub
    ''' <summary>
    ''' This method returns the bool value if the TFS document is empty 
    ''' </summary>
    Private Function IsEmptyQueryDocument(ByRef document As IResultsDocument) As Boolean
        ' "Empty" here means no QueryDocument is attached, not that the result list has zero rows.
        ' ByRef is never used to replace the argument.
        If document.QueryDocument Is Nothing Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' This function is for Operation Cancel , when a user cancels the any operation through the Menuform.
    ''' </summary>
    Public Sub DoCancel()
        ' This only raises the shared flag; nothing stops straight away. The long loops in
        ' CreateNewTasks, CreateNewLink and SynchronizeWorkItem call Application.DoEvents, which
        ' lets the form's cancel click reach this method. They then test the flag, reset it to
        ' False and return early.
        _isCancelPressed = True
    End Sub
    ''' <summary>
    ''' This method set following parameters, which Disable the features of the Add-in 
    ''' if the environmet doesn't support.
    ''' 1.) _isTFSConnected.
    ''' 2.) If TFS document doesn't have any workitemItem.
    ''' </summary>
    Public Function Initalize() As Boolean
        Dim loadForm As Boolean = False
        Dim documentService As DocumentService = Nothing
        documentService = Nothing
        ' The three-line message is built up front because both the no-documents branch and the
        ' generic catch reuse it.
        Dim initializeErrorMessage As String = _resourceManager.GetString("INITIALIZEERROR1")
        initializeErrorMessage &= vbCrLf + _resourceManager.GetString("INITIALIZEERROR2")
        initializeErrorMessage &= vbCrLf + _resourceManager.GetString("INITIALIZEERROR3")
        Try
            Try
                ' There are three outcomes. A Nothing service raises TFSNotConnected with
                ' INITIALIZEERROR4. A service with no tracked documents raises TFSNotConnected
                ' with the combined message. Otherwise the DOORS object is created and the form is
                ' shown.
                documentService = GetDocumentService()
                If documentService IsNot Nothing Then
                    ' At least one work item tracking document must already be open; a count of
                    ' zero is reported as TFS not connected.
                    If documentService.GetDocuments.Count > 0 Then
                        Try
                            ' A failing DOORS constructor is traced and swallowed, so the form
                            ' still loads. DoorsClassObject then keeps its previous value, which
                            ' later DOORS calls rely on.
                            DoorsClassObject = New DOORS
                        Catch ex As Exception
                            If Not TypeOf (ex) Is AddinException Then
                                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.DOORSOBJECTCREATION + " " + ex.Message.ToString)
                            End If
                        End Try
                        Call HookedEvents()
                        ' The form receives this manager as its owner. It is shown before its
                        ' active document is set from whatever window is active, so
                        ' SetActiveDocument works on a visible form.
                        _menuForm = New DOORSTFS_MenuForm(Me)
                        _menuForm.Show()
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.DOORSTFSMENULOADSUCCESS)
                        _menuForm.SetActiveDocument(GetActiveDocument)
                        loadForm = True
                    Else
                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINMANAGERINITIALIZE + " " + My.Resources.ADDINMANAGERINITIALIZEERROR1 + " " + My.Resources.ADDINMANAGERINITIALIZEERROR2 + " " + My.Resources.ADDINMANAGERINITIALIZEERROR3)
                        Throw New AddinException(TFS_Doors_ErrorCode.TFSNotConnected, initializeErrorMessage)
                    End If
                Else
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINMANAGERINITIALIZEERROR1)
                    Throw New AddinException(TFS_Doors_ErrorCode.TFSNotConnected, _resourceManager.GetString("INITIALIZEERROR4"))
                End If
            Catch ex As Exception
                If Not TypeOf (ex) Is AddinException Then
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.ADDINMANAGERINITIALIZE + " " + ex.Message.ToString)
                End If
                ' Everything caught here, including the two AddinExceptions raised just above, is
                ' rewrapped with the combined message. The caller therefore sees that text even
                ' when the service was Nothing.
                Throw New AddinException(TFS_Doors_ErrorCode.TFSNotConnected, initializeErrorMessage)
            End Try
        Catch ex As AddinException
            ' RaiseException is handed the AddinException. If it returns instead of throwing, the
            ' function returns False because loadForm was never set.
            ex.RaiseException()
        End Try
        Return loadForm

    End Function
    ''' <summary>
    ''' This function will synchronize the DOORS links of the given work item 
    ''' and record the synchronization result on the linked work items.
    ''' </summary>
    ''' <param name="item">An instance of workitem to be synchronize </param>
    Public Sub SynchronizeWorkItem(ByVal item As WorkItem, ByVal isFirstTime As Boolean, ByRef errorMessage As String, ByRef witErrorMessage As Text.StringBuilder, ByRef noOfWITNotSync As Integer, ByRef synchronizedWITId As String)
        Dim projectCollection As TfsTeamProjectCollection = Nothing
        Dim documentService As DocumentService = Nothing
        Dim link As Microsoft.TeamFoundation.WorkItemTracking.Client.Link = Nothing
        Dim workItemDocument As IWorkItemDocument = Nothing
        Dim currentWorkItem As WorkItem = Nothing
        documentService = Nothing
        Dim numofTasksCreated As Integer = 0
        Dim successCollection As New Collection
        Dim linkClassObject As Link = Nothing
        Dim targetUrl As String = String.Empty
        Dim indexLocator As Integer = 0
        Dim linkedWitId As Integer = 0
        Dim linkedWi As WorkItem = Nothing
        Dim isSuccessfullySynchronize As Boolean = False
        Dim errorCount As Integer = 0
        Dim commentLocator As String = String.Empty
        Dim DoorsPercentage As Double = 0.0
        Dim TfsPercentage As Double = 0.0
        Dim checkStartDoorstimeSpan As TimeSpan = Nothing
        Dim checkStartTfstimeSpan As TimeSpan = Nothing
        Dim DoorsTime_Minute As Double = 0.0
        Dim TfsTime_Minute As Double = 0.0
        Dim TotalTime_Minute As Double = 0.0
        Dim statusMessage As String = _resourceManager.GetString("FAILEDMESSAGE")
        Dim startTime As Date = Nothing
        Dim workItemStore As WorkItemStore = Nothing
        Dim witID As Integer = 0
        Dim successfulMessage As String = String.Empty
        Dim workItemUrl As String = String.Empty
        Dim linkExists As Boolean = False
        Dim resultCode As Integer = 0
        Dim contributorSizeErrorCount As Integer = 0

        ' The ByRef arguments accumulate across calls for a batch. errorMessage holds the latest
        ' link error, witErrorMessage the report shown to the user, noOfWITNotSync the count of
        ' items not fully synced, and synchronizedWITId the list of items that were.
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.PROCCESSINGWIT + item.Title)
        Try
            Try
                ' The collection comes from the item's own store, not from the active document.
                ' Any failure reading it is reported as TFS closed.
                projectCollection = item.Store.TeamProjectCollection
            Catch ex As Exception
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TFSNOTCONNECTED)
                Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
            End Try
            Try
                ' Any failure fetching the service is reported to the caller as Visual Studio
                ' closed, whatever the real cause.
                documentService = GetDocumentService()
            Catch ex As Exception
                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.VSCLOSED)
                Throw New AddinException(TFS_Doors_ErrorCode.VisualStudioClosedException, _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG1") + vbCrLf + _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG2"))
            End Try

            currentWorkItem = item
            errorCount = 0
            If Not currentWorkItem Is Nothing Then
                ' Links.Count is used directly as the condition: any nonzero count counts as True,
                ' and zero goes to the not-synchronized branch at the end.
                If currentWorkItem.Links.Count Then
                    For Each link In currentWorkItem.Links
                        linkClassObject = New Link
                        linkClassObject.Initalize(currentWorkItem, link, DoorsClassObject, errorMessage)
                        ' Links for which IsExternalLinkExist(False) returns False are not
                        ' processed and not counted as errors; they only produce an information
                        ' trace.
                        linkExists = linkClassObject.IsExternalLinkExist(False)
                        If linkExists Then
                            ' The timing spans, minutes and status are reset for each link. Values
                            ' from the previous link therefore never reach the fields written for
                            ' this one.
                            checkStartTfstimeSpan = Nothing
                            TfsTime_Minute = 0.0
                            checkStartDoorstimeSpan = Nothing
                            DoorsTime_Minute = 0.0
                            statusMessage = _resourceManager.GetString("FAILEDMESSAGE")
                            targetUrl = linkClassObject.GetTargetUrl()
                            ' Only targets that Utils.IsDOORSUrl accepts are synchronised. Any
                            ' other target counts as an error and adds an "invalid url" line to
                            ' the report.
                            Dim isDoorsTarget As Boolean = Utils.IsDOORSUrl(targetUrl)
                            If isDoorsTarget Then
                                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.PROCESSINGLINK + targetUrl)
                                Try
                                    errorMessage = ""
                                    ' resultCode starts at -1 and is set by SynchronizeLink. A
                                    ' value of 1 takes the empty branch below, so no DOORS
                                    ' back-link is written; any other value on success writes one.
                                    resultCode = -1
                                    ' SynchronizeLink fills errorMessage, resultCode and
                                    ' statusMessage, appends to the report and adds to both time
                                    ' spans. The DOORS span grows further below by the back-link
                                    ' call.
                                    isSuccessfullySynchronize = linkClassObject.SynchronizeLink(documentService, projectCollection, errorMessage, resultCode, witErrorMessage, statusMessage, checkStartDoorstimeSpan, checkStartTfstimeSpan)
                                    ' This DocumentService message means the server context
                                    ' changed under the add-in. The form is flagged TFS-closed and
                                    ' closed, and the rest of this item is abandoned without any
                                    ' count being updated.
                                    If errorMessage.Contains("The server context cannot be changed through a call to the DocumentService.  Force a server context switch and then call the method.") Then
                                        _menuForm.IsTFSClosed = True
                                        _menuForm.Close()
                                        Exit Sub
                                    End If
                                    If Not isSuccessfullySynchronize Then
                                        If errorMessage.Length > 0 Then
                                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                                            ' A DOORS connection failure ends the item at once,
                                            ' without adding to noOfWITNotSync or the report.
                                            If errorMessage.Equals("Could Not Connect To DOORS") Then
                                                Exit Sub
                                            ElseIf errorMessage.Contains("The server context cannot be changed through a call to the DocumentService.  Force a server context switch and then call the method.") Then
                                                _menuForm.IsTFSClosed = True
                                                _menuForm.Close()
                                                Exit Sub
                                            End If
                                        End If
                                        errorCount += 1
                                        ' errorCount has just been incremented, so this condition
                                        ' holds for every failed link and each one adds a "not
                                        ' completed" line.
                                        If witErrorMessage.Length > 0 Or errorCount > 0 Then
                                            witErrorMessage.Append("Synchronization is not completed for link : " + targetUrl + " of Workitem Id : " + Convert.ToString(currentWorkItem.Id)).Append(vbCrLf).Append(vbCrLf)
                                        End If
                                    Else
                                        ' After a successful sync the item is fetched again by Id
                                        ' from a new WorkItemStore. The back-link and the URL
                                        ' below then use the item's current server state.
                                        witID = currentWorkItem.Id()
                                        currentWorkItem = Nothing
                                        workItemStore = New WorkItemStore(projectCollection)
                                        currentWorkItem = workItemStore.GetWorkItem(witID)
                                        If resultCode = 1 Then
                                        Else
                                            ' numofTasksCreated counts back-links written for this
                                            ' item. The first is sent as FirstInSeries and later
                                            ' ones as DuringSeries; for example, three links give
                                            ' First, During, During.
                                            numofTasksCreated += 1
                                            Dim seriesnumber As DOORS.DRS_SYNCH_SERIES
                                            If numofTasksCreated = 1 Then
                                                seriesnumber = DOORS.DRS_SYNCH_SERIES.FirstInSeries
                                            Else
                                                seriesnumber = DOORS.DRS_SYNCH_SERIES.DuringSeries
                                            End If
                                            If Not projectCollection Is Nothing Then
                                                Try
                                                    ' An active work item document must still be open.
                                                    ' If it is missing, or the lookup throws, the form
                                                    ' is flagged document-closed and closed, and the
                                                    ' item is abandoned.
                                                    If Not GetActiveDocument() Is Nothing Then
                                                    Else
                                                        _menuForm.IsDocumentClosed = True
                                                        _menuForm.Close()
                                                        Exit Sub
                                                    End If
                                                Catch ex As Exception
                                                    _menuForm.IsDocumentClosed = True
                                                    _menuForm.Close()
                                                    Exit Sub
                                                End Try
                                                ' The URL has the form <collection URI>/<project
                                                ' name>/_workItems#id=<id>&_a=edit, and DOORS stores
                                                ' it as the back-link target.
                                                workItemUrl = projectCollection.Uri.AbsoluteUri + "/" + currentWorkItem.Project.Name + "/_workItems#id=" + Convert.ToString(currentWorkItem.Id) + "&_a=edit"
                                            Else
                                                _menuForm.IsTFSClosed = True
                                                _menuForm.Close()
                                            End If
                                            errorMessage = ""
                                            startTime = Now
                                            DoorsClassObject.CreateWorkItemLink(targetUrl, currentWorkItem, workItemUrl, DOORS.TFS2DRS, seriesnumber, errorMessage)
                                            ' Only the duration of the DOORS call is added here;
                                            ' the TFS span is left as SynchronizeLink set it.
                                            checkStartDoorstimeSpan += Now.Subtract(startTime)
                                            startTime = Nothing
                                            If errorMessage.Length() > 0 Then
                                                TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                                                statusMessage = _resourceManager.GetString("FAILEDMESSAGE")
                                                If errorMessage.Equals("Could Not Connect To DOORS") Then
                                                    Exit Sub
                                                End If
                                                ' This warning is reworded before it goes into the
                                                ' report. Every other DOORS error text, apart from
                                                ' the connection failure, is appended unchanged.
                                                If errorMessage.Equals("WARNING: Unable To Locate a local TFS DOORS CONFIGURATION MODULE....") Then
                                                    errorMessage = "Unable to locate a local TFS DOORS CONFIGURATION MODULE...."
                                                End If
                                                witErrorMessage.Append(errorMessage).Append(vbCrLf)
                                                errorCount += 1
                                                errorMessage = String.Empty
                                            Else
                                                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SYNCHLINKCOMPLETE + " " + targetUrl + " " + My.Resources.OFWITID + " " + Convert.ToString(currentWorkItem.Id))
                                                ' Each back-link written adds one line here. The
                                                ' partial-success summary after the loop lists these
                                                ' lines.
                                                successfulMessage &= "Link : " + targetUrl + vbCrLf
                                                statusMessage = _resourceManager.GetString("SUCCESSFULLYSYNCHRONIZEDMESSAGE")
                                            End If
                                        End If
                                    End If
                                    ' For a TimeSpan, Nothing is TimeSpan.Zero, so these checks
                                    ' skip only zero durations.
                                    If Not checkStartTfstimeSpan.Equals(Nothing) Then
                                        TfsTime_Minute = checkStartTfstimeSpan.TotalMinutes
                                    End If

                                    If Not checkStartDoorstimeSpan.Equals(Nothing) Then
                                        DoorsTime_Minute = checkStartDoorstimeSpan.TotalMinutes
                                    End If
                                    ' Percentages are shares of the combined time, rounded to two
                                    ' places; for example, TFS 1.5 min and DOORS 0.5 min give 75
                                    ' and 25. When a part is zero its percentage is 0.0 without
                                    ' dividing, which also covers a total of zero.
                                    TotalTime_Minute = TfsTime_Minute + DoorsTime_Minute

                                    If TfsTime_Minute > 0 Then
                                        TfsPercentage = Math.Round((((TfsTime_Minute) / TotalTime_Minute) * 100), 2)
                                    Else
                                        TfsPercentage = 0.0
                                    End If
                                    'Finding percentage 
                                    If DoorsTime_Minute > 0 Then
                                        DoorsPercentage = Math.Round((((DoorsTime_Minute) / TotalTime_Minute) * 100), 2)
                                    Else
                                        DoorsPercentage = 0.0
                                    End If
                                    'Finding percentage
                                    commentLocator = link.Comment
                                    'to find the index 
                                    indexLocator = commentLocator.LastIndexOf("/"c)
                                    ' The link's Comment must end in "/<id>", and the text after
                                    ' the last slash is taken: "a/b/123" gives "123". With no
                                    ' slash, LastIndexOf returns -1 and the whole comment is used.
                                    ' Non-numeric text makes Convert.ToInt32 throw into the catch
                                    ' below.
                                    commentLocator = commentLocator.Substring(indexLocator + 1, commentLocator.Length - indexLocator - 1)
                                    'witid fetched
                                    linkedWitId = Convert.ToInt32(commentLocator)
                                    If Not projectCollection Is Nothing Then
                                        workItemStore = New WorkItemStore(projectCollection)
                                        ' The work item named in the comment receives the run
                                        ' results. Its four fields are looked up by name, so its
                                        ' type must define them; otherwise the indexer throws and
                                        ' the catch below handles it.
                                        linkedWi = workItemStore.GetWorkItem(linkedWitId)
                                        'writing time to corresponding workitem.
                                        If Not linkedWi Is Nothing Then
                                            ' The time spans use the format
                                            ' hours:minutes:seconds:hundredths; for example, 25
                                            ' percent of a 30-second DOORS span reads "25%
                                            ' (00:00:30:00)".
                                            linkedWi.Fields("Time Spent At DOORS").Value = Convert.ToString(DoorsPercentage) & "% (" & checkStartDoorstimeSpan.ToString("hh\:mm\:ss\:ff") & ")"
                                            linkedWi.Fields("Time Spent At TFS").Value = Convert.ToString(TfsPercentage) & "% (" & checkStartTfstimeSpan.ToString("hh\:mm\:ss\:ff") & ")"
                                            linkedWi.Fields("Last Run Status").Value = statusMessage
                                            ' The timestamp is converted to text with the current
                                            ' culture's date format.
                                            linkedWi.Fields("Last Run On").Value = Convert.ToString(System.DateTime.Now)
                                            linkedWi.Save()
                                        End If
                                    End If
                                    linkClassObject = Nothing
                                Catch ex As Exception
                                    isSuccessfullySynchronize = False
                                    If Not TypeOf (ex) Is AddinException Then
                                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHLINKERROR + ex.Message)
                                    End If
                                    ' Only a null reference triggers a fresh collection
                                    ' lookup. If that lookup fails, TFS is treated as closed. Any
                                    ' other exception only skips this link and the loop goes on.
                                    If TypeOf ex Is NullReferenceException Then
                                        Try
                                            ' A fresh collection from the active document replaces
                                            ' the item's own one for the remaining links. If that
                                            ' lookup fails, the whole item is abandoned.
                                            projectCollection = GetTeamProjectCollection()
                                        Catch exception As Exception
                                            errorMessage = "Team Server is not connected."
                                            _menuForm.IsTFSClosed = True
                                            _menuForm.Close()
                                            Exit Sub
                                        End Try
                                    End If
                                End Try
                            Else
                                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.INVALIDDOORSURL + " " + targetUrl)
                                errorCount += 1
                                If witErrorMessage.Length > 0 Or errorCount > 0 Then
                                    witErrorMessage.Append("Synchronization is not completed for link : " + targetUrl + " of Workitem Id : " + Convert.ToString(currentWorkItem.Id) + " Because invalid url ").Append(vbCrLf).Append(vbCrLf)
                                End If
                            End If
                            ' Pumping messages here lets the form's cancel click run DoCancel
                            ' between links. The flag is cleared on exit so it doesn't cancel the
                            ' next item.
                            System.Windows.Forms.Application.DoEvents()
                            If _isCancelPressed Then
                                _isCancelPressed = False
                                Exit Sub
                            End If
                        Else
                            TracingHelper.GetInstance.WriteInformation(getcurrentmethod(), "Link is not exist at DOORS Side hence associated link is removed from TFS.")
                        End If
                    Next
                    ' Links taking the no-external-link branch never test the flag, so a cancel
                    ' arriving during them is discarded here instead of affecting the next call.
                    If _isCancelPressed Then
                        _isCancelPressed = False
                    End If
                    ' There are three outcomes when errors occurred. Every link failed gives "not
                    ' completed"; some failed but back-links were written gives "completed for
                    ' following links"; some failed and none were written gives "not completed".
                    ' For example, 3 links and 3 errors is the first case, and 3 links, 1 error, 2
                    ' written is the second. Each case adds one to noOfWITNotSync.
                    If errorCount > 0 Then
                        If errorCount = currentWorkItem.Links.Count Then
                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHNOTCOMPLETEDFORWIT + " " + Convert.ToString(currentWorkItem.Id) + " " + My.Resources.TITLE + " " + Convert.ToString(currentWorkItem.Title))
                            witErrorMessage.Append("Synchronization is not completed for WorkItem Id : " + Convert.ToString(currentWorkItem.Id) + "  Title : " + Convert.ToString(currentWorkItem.Title)).Append(vbCrLf).Append(vbCrLf)
                        Else
                            If successfulMessage.Length > 0 Then
                                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SYNCHCOMPLTEDFORWIT + " " + Convert.ToString(currentWorkItem.Id) + " " + My.Resources.TITLE + " " + Convert.ToString(currentWorkItem.Title) + vbCrLf + successfulMessage)
                                witErrorMessage.Append("Synchronization is completed for following link/s of WorkItem Id : " + Convert.ToString(currentWorkItem.Id) + "  Title : " + Convert.ToString(currentWorkItem.Title)).Append(vbCrLf).Append(successfulMessage).Append(vbCrLf)
                            Else
                                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHNOTCOMPLETEDFORWIT + " " + Convert.ToString(currentWorkItem.Id) + " " + My.Resources.TITLE + " " + Convert.ToString(currentWorkItem.Title))
                                witErrorMessage.Append("Synchronization is not completed for WorkItem Id : " + Convert.ToString(currentWorkItem.Id) + "  Title : " + Convert.ToString(currentWorkItem.Title)).Append(vbCrLf).Append(vbCrLf)
                            End If
                        End If
                        noOfWITNotSync += 1
                    Else
                        ' Only an item with zero errors is listed as synchronized. That includes
                        ' an item whose links were all skipped as not existing.
                        synchronizedWITId &= "WorkItem Id : " + Convert.ToString(currentWorkItem.Id) + "  Title : " + Convert.ToString(currentWorkItem.Title) + vbCrLf
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.SYNCHCOMPLTEDFORWIT + " " + Convert.ToString(currentWorkItem.Id) + " " + My.Resources.TITLE + " " + Convert.ToString(currentWorkItem.Title))
                    End If
                Else
                    ' An item without any links counts as not synchronized.
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.SYNCHNOTCOMPLETEDFORWIT + " " + Convert.ToString(currentWorkItem.Id) + " " + My.Resources.TITLE + " " + Convert.ToString(currentWorkItem.Title))
                    witErrorMessage.Append("Synchronization is not completed for WorkItem Id : " + Convert.ToString(currentWorkItem.Id) + "  Title : " + Convert.ToString(currentWorkItem.Title)).Append(vbCrLf).Append(vbCrLf)
                    noOfWITNotSync += 1
                End If
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.WITEXCEPTION)
            End If
            If _isCancelPressed Then
                _isCancelPressed = False
            End If
        Catch ex As Exception
            ' Exceptions end the item silently apart from a trace for non-addin ones. Nothing
            ' propagates to the caller, which learns of failures only from the ByRef report
            ' arguments.
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.WITSYNCHRONIZATION + ex.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Creates the New Tasks in TFS
    ''' </summary>
    ''' <param name="selectedObjects">number of objects selected.</param>
    ''' <param name="numberofTasks">Number of Tasks to be created</param>
    ''' <param name="isMakeLinks">Flag stating if Links to be created or not</param>
    Public Function CreateNewTasks(ByVal selectedObjects As Integer, ByVal numberofTasks As Integer, ByVal isMakeLinks As Boolean, ByRef errorMessage As String, ByVal menuFormWindow As DOORSTFS_MenuForm) As Boolean
        ' The function checks the count, gets the collection and service, and reads the DOORS
        ' selection XML. It then counts usable rows, asks the user to confirm and creates the Task
        ' work items. If isMakeLinks is set, each usable row is linked to each created task in TFS
        ' and DOORS, and a summary is reported last.
        Dim isTaskCreated As Boolean = False
        Dim link As Link = Nothing
        Dim projectCollection As TfsTeamProjectCollection = Nothing
        Dim selectionXml As String = String.Empty
        Dim documentService As DocumentService = Nothing
        Dim cTasks As Integer = 0
        Dim totalTasks As Integer = 0
        Dim doc As Xml.XmlDocument = Nothing
        Dim root As Xml.XmlNode = Nothing
        Dim rowElement As XmlNode = Nothing
        Dim dataElement As XmlNode = Nothing
        Dim elementAttributes As Xml.XmlAttributeCollection = Nothing
        Dim propName As String = String.Empty
        Dim propValue As String = String.Empty
        Dim objectId As String = String.Empty
        Dim objectHeading As String = String.Empty
        Dim objectText As String = String.Empty
        Dim answer As String = String.Empty
        Dim moduleName As String = String.Empty
        Dim errorFalseString As String = String.Empty
        Dim totalTasksCreated As Integer = 0
        Dim link_url As String = String.Empty
        Dim successCollection As New Collection
        Dim confirmValue As DialogResult = DialogResult.None
        Dim witDocument As IWorkItemDocument = Nothing
        ' The project name is fetched here, before the numberofTasks check. A missing Team
        ' Foundation extension therefore raises an AddinException even for invalid input.
        Dim projectAdministration As String = GetProjectName()
        documentService = Nothing
        Dim canWrite As Boolean = False
        Dim isDeleted As Boolean = False
        Dim elementAttribute As Xml.XmlAttributeCollection = Nothing
        Dim rowXml As String = String.Empty
        Dim workitemurl As String = String.Empty
        Dim totalLinksCreated As Integer = 0
        ' A zero or negative count shows an information box and returns False before the
        ' collection, the service or DOORS is used.
        If numberofTasks <= 0 Then
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.INVALIDNUMBEROFTASKS1 + " " + My.Resources.INVALIDNUMBEROFTASKS2 + " " + My.Resources.INVALIDNUMBEROFTASKS3)
            MessageBox.Show(_resourceManager.GetString("CREATENEWTASKSERROR1") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR2") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR3"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return isTaskCreated
        End If

        Try
            projectCollection = GetTeamProjectCollection()
        Catch ex As Exception
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TFSNOTCONNECTED)
            Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
        End Try
        Try
            documentService = GetDocumentService()
        Catch ex As Exception
            TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.VSCLOSED)
            Throw New AddinException(TFS_Doors_ErrorCode.VisualStudioClosedException, _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG1") + vbCrLf + _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG2"))
        End Try
        Try
            ' With no DOORS module open, a composite message goes back through errorMessage and
            ' the function returns False.
            Dim moduleRef As Boolean = DoorsClassObject.ISDoorsModuleOpen(errorMessage)
            If Not moduleRef Then
                errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR5") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR6") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR7") + vbCrLf
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
                Return False
            End If
            ' GetDoorsSelection reports problems through fixed texts in errorMessage. The four
            ' recognised texts are mapped to resource messages and end the operation. Any other
            ' non-empty text passes through, and processing continues with the returned XML.
            selectionXml = DoorsClassObject.GetDoorsSelection(selectedObjects, errorMessage)
            If errorMessage.Length > 0 Then
                If errorMessage.Equals("Could Not Connect To DOORS") Then
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                    Return False
                End If
                If errorMessage.Equals("ERROR:Configuration Module is not available.") Then
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR8") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR9")
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR2)
                    Return False
                End If
                If errorMessage.Equals("ERROR:Null Module") Then
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + " " + _resourceManager.GetString("CREATENEWTASKSERROR5") + _resourceManager.GetString("CREATENEWTASKSERROR6") + _resourceManager.GetString("CREATENEWTASKSERROR7") + vbCrLf
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
                    Return False
                End If
                If errorMessage.Equals("ERROR:Selected module is TFS DOORS CONFIGURATION Module") Then
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR10") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR11")
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR3 + vbCrLf + My.Resources.CREATENEWTASKERROR4)
                    Return False
                End If
            End If

            ' IF selectionXml is not null
            If Not String.IsNullOrEmpty(selectionXml) Then
                doc = New Xml.XmlDocument
                ' Clearing XmlResolver stops LoadXml from fetching external DTDs or entities
                ' referenced by the selection XML.
                doc.XmlResolver = Nothing
                doc.LoadXml(selectionXml)
                root = doc.DocumentElement
                ' Each child of the root is one DOORS object row. It carries IsDeleted, CanWrite
                ' and URL attributes, and data children whose Name and Value attributes hold items
                ' such as Object Id, Object Heading, Object Text and Module.
                For Each rowElement In root
                    elementAttribute = rowElement.Attributes()
                    If elementAttribute IsNot Nothing Then
                        ' Convert.ToBoolean accepts "True" or "False" in any letter case. Any
                        ' other text throws FormatException into the outer catch, which only
                        ' traces it.
                        isDeleted = Convert.ToBoolean(elementAttribute("IsDeleted").Value)
                        canWrite = Convert.ToBoolean(elementAttribute("CanWrite").Value)
                    End If
                    ' Only rows that are not deleted and are writable count as task sources. Each
                    ' deleted or read-only row adds a line with its URL to errorFalseString, which
                    ' is shown in the confirmation or error text.
                    If Not isDeleted And canWrite Then
                        totalTasks += 1
                    ElseIf isDeleted Then
                        errorFalseString += _resourceManager.GetString("CREATENEWTASKSERROR13") + Convert.ToString(elementAttribute("URL").Value) + vbCrLf
                    Else
                        errorFalseString += _resourceManager.GetString("CREATENEWTASKSERROR12") + Convert.ToString(elementAttribute("URL").Value) + vbCrLf
                    End If
                Next
            Else
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
                errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR5") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR6") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR7") + vbCrLf
                Return False
            End If
            ' With no usable rows nothing is created. The message lists why each row was rejected,
            ' or gives the generic no-selection text when nothing was rejected.
            If totalTasks <= 0 Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
                If errorFalseString.Length > 0 Then
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR14") + vbCrLf + errorFalseString
                Else
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR5") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR6") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR7") + vbCrLf
                End If
                Return False
            Else
                If errorFalseString.Length > 0 Then
                    errorFalseString = vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR15") + vbCrLf + errorFalseString
                End If
            End If

            ' cTasks is the number of links to be made, usable rows times tasks. For example, 2
            ' rows and 3 tasks create 3 tasks and 6 links, and the progress bar spans 3 + 6 = 9
            ' steps.
            cTasks = totalTasks * numberofTasks
            If isMakeLinks Then
                ' Validate if 1 task is to be created or more than one tasks are
                ' supposed to be created. Based on this make the text appropriate in the message
                If numberofTasks = 1 Then
                    answer = String.Format(_resourceManager.GetString("CREATENEWTASKSQUERY8"), numberofTasks.ToString, cTasks.ToString, (numberofTasks + cTasks).ToString) + errorFalseString + vbCrLf + _resourceManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")
                Else
                    answer = String.Format(_resourceManager.GetString("CREATENEWTASKSQUERY1"), numberofTasks.ToString, cTasks.ToString, (numberofTasks + cTasks).ToString) + errorFalseString + vbCrLf + _resourceManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")
                End If
            Else
                If numberofTasks = 1 Then
                    answer = String.Format(_resourceManager.GetString("CREATENEWTASKSQUERY5"), numberofTasks.ToString) + vbCrLf + _resourceManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")
                Else
                    answer = String.Format(_resourceManager.GetString("CREATENEWTASKSQUERY4"), numberofTasks.ToString) + vbCrLf + _resourceManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")
                End If
            End If
            ' Answering No returns False before any work item is created.
            confirmValue = MessageBox.Show(answer, "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If confirmValue = System.Windows.Forms.DialogResult.No Then
                answer = confirmValue
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKCANCELED)
                Return isTaskCreated
            End If
            'Initialize progress bar
            If isMakeLinks Then
                menuFormWindow.ProgressInit("", 1, cTasks + numberofTasks, 1)
            Else
                menuFormWindow.ProgressInit("", 1, numberofTasks, 1)
            End If
            ' With exactly one usable row, its heading and text fill the task. With several rows,
            ' only a Module value is read and tasks are titled module name plus sequence number.
            If totalTasks = 1 Then
                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.RELOADDOORSOBJECTDATA)
                '1) Populating Module object and  Object Heading and Object text properties of Module Object.
                For Each rowElement In root
                    ' Only the row counted above (not deleted, writable) gives the task its data.
                    If Convert.ToBoolean(rowElement.Attributes("IsDeleted").Value) Or Not Convert.ToBoolean(rowElement.Attributes("CanWrite").Value) Then Continue For
                    For Each dataElement In rowElement.ChildNodes
                        elementAttributes = dataElement.Attributes()
                        propName = elementAttributes("Name").Value
                        propValue = elementAttributes("Value").Value
                        ' Values are matched by exact Name text. A row lacking one of them leaves
                        ' that variable empty, or at the value from an earlier row.
                        If propName.Equals("Object Id") Then objectId = propValue
                        If propName.Equals("Object Heading") Then objectHeading = propValue
                        If propName.Equals("Object Text") Then objectText = propValue
                        If propName.Equals("Module") Then moduleName = propValue
                    Next
                Next
                'Creating Task 
                Try
                    menuFormWindow.ProgressStep()
                    If numberofTasks = 1 Then
                        witDocument = documentService.CreateWorkItem(projectCollection, projectAdministration, "Task", Me)
                        If witDocument.IsLoaded = False Then
                            witDocument.Load()
                        End If
                        ' With a heading, the heading becomes the title and the description is "ID
                        ' : <id>:<module>", a line break, then the object text. Without a heading,
                        ' the title is "ID : <id> <module>" and the description is the object text
                        ' alone.
                        If objectHeading.Length > 0 Then
                            witDocument.Item.Title = objectHeading
                            witDocument.Item.Description = "ID : " + objectId + ":" + moduleName + vbCrLf + objectText
                        Else
                            witDocument.Item.Title = "ID : " + objectId + " " + moduleName
                            witDocument.Item.Description = objectText
                        End If
                        witDocument.Save()
                        ' The document is saved and released, but kept in successCollection. The
                        ' link phase needs its Item after release.
                        witDocument.Release(Me)
                        'Create array of having url and witid
                        successCollection.Add(witDocument)
                        isTaskCreated = True
                        totalTasksCreated = 1
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ONETASKWITCREATIONSUCCESS + " " + Convert.ToString(witDocument.Item.Id) + " " + My.Resources.WITTITLE + " " + Convert.ToString(witDocument.Item.Title))
                    Else
                        ' Several tasks from one row are titled with a running number; for
                        ' example, module "Reqs" and 3 tasks give Reqs1, Reqs2 and Reqs3.
                        For numberOfWITperDoors As Integer = 1 To numberofTasks
                            Try
                                menuFormWindow.ProgressStep()
                                witDocument = documentService.CreateWorkItem(projectCollection, projectAdministration, "Task", Me)
                                If witDocument.IsLoaded = False Then
                                    witDocument.Load()
                                End If
                                witDocument.Item.Title = moduleName + Convert.ToString(numberOfWITperDoors)
                                witDocument.Save()
                                witDocument.Release(Me)
                                'Create array of having url and witid
                                successCollection.Add(witDocument)
                                isTaskCreated = True
                                totalTasksCreated += 1
                                TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ONETASKWITCREATIONSUCCESS + " " + Convert.ToString(witDocument.Item.Id) + " " + My.Resources.WITTITLE + " " + Convert.ToString(witDocument.Item.Title))
                            Catch ex As Exception
                                If Not TypeOf (ex) Is AddinException Then
                                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.MULTIPLETASKCREATION + ex.Message.ToString)
                                End If
                            End Try
                            System.Windows.Forms.Application.DoEvents()
                            If _isCancelPressed Then
                                ' No box is shown when cancellation coincides with a closed flag
                                ' on the form. Otherwise the user sees how many tasks exist; tasks
                                ' already saved are not removed.
                                If _menuForm.IsVisualStudioClosed Or _menuForm.IsTFSClosed Or _menuForm.IsDocumentClosed Then
                                Else
                                    MessageBox.Show(_resourceManager.GetString("CANCELLEDCREATETASK") + vbCrLf + totalTasksCreated.ToString + " " + _resourceManager.GetString("CANCELLEDCREATETASK1"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKCANCELED)
                                End If
                                _isCancelPressed = False
                                Return False
                            End If
                        Next
                    End If
                Catch ex As Exception
                    If Not TypeOf (ex) Is AddinException Then
                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TASKCREATION + ex.Message.ToString)
                    End If
                End Try
            Else
                ' With several rows, the module name is re-read before every task and ends as the
                ' Module of the last row that has one.
                For numberOfWITperDoors As Integer = 1 To numberofTasks
                    '1) Populating Module object and  Object Heading and Object text properties of Module Object.
                    For Each rowElement In root
                        For Each dataElement In rowElement.ChildNodes
                            elementAttributes = dataElement.Attributes()
                            propName = elementAttributes("Name").Value
                            propValue = elementAttributes("Value").Value
                            If propName.Equals("Module") Then moduleName = propValue
                        Next
                    Next
                    'Creating Task 
                    Try
                        menuFormWindow.ProgressStep()
                        witDocument = documentService.CreateWorkItem(projectCollection, projectAdministration, "Task", Me)
                        If witDocument.IsLoaded = False Then
                            witDocument.Load()
                        End If

                        witDocument.Item.Title = moduleName + Convert.ToString(numberOfWITperDoors)

                        witDocument.Save()
                        witDocument.Release(Me)
                        'Create array of having url and witid
                        successCollection.Add(witDocument)
                        isTaskCreated = True
                        totalTasksCreated += 1
                        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.ONETASKWITCREATIONSUCCESS + " " + Convert.ToString(witDocument.Item.Id) + " " + My.Resources.WITTITLE + " " + Convert.ToString(witDocument.Item.Title))
                    Catch ex As Exception
                        If Not TypeOf (ex) Is AddinException Then
                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.MULTIPLETASKCREATION + ex.Message.ToString)
                        End If
                    End Try
                    System.Windows.Forms.Application.DoEvents()
                    If _isCancelPressed Then
                        If _menuForm.IsVisualStudioClosed Or _menuForm.IsTFSClosed Or _menuForm.IsDocumentClosed Then
                        Else
                            MessageBox.Show(_resourceManager.GetString("CANCELLEDCREATETASK") + vbCrLf + totalTasksCreated.ToString + " " + _resourceManager.GetString("CANCELLEDCREATETASK1"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKCANCELED)
                        End If
                        _isCancelPressed = False
                        Return False
                    End If
                Next
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TASKCREATION + ex.Message.ToString)
            End If
        Finally
            ' root is not cleared here. Each node keeps its owner document alive, so the link
            ' phase below can still walk the same rows.
            doc = Nothing
            rowElement = Nothing
            dataElement = Nothing
            elementAttributes = Nothing
            selectionXml = String.Empty
        End Try
        ' Each usable row is linked to every created task. The row is copied into its own small
        ' XML document, Link.CreateLink builds the TFS side, then DOORS writes the back-link
        ' marked FirstAndLastInSeries, one call per link.
        If isMakeLinks Then
            Try
                For Each rowElement In root
                    For Each dataElement In rowElement.ChildNodes
                        elementAttributes = dataElement.Attributes()
                        propName = elementAttributes("Name").Value
                        propValue = elementAttributes("Value").Value
                        If propName.Equals("Object Id") Then
                            objectId = propValue
                        End If
                    Next
                    elementAttribute = rowElement.Attributes()
                    If elementAttribute IsNot Nothing Then
                        ' The attribute strings are assigned to Boolean variables through implicit
                        ' VB conversion, which accepts "True" and "False" text as
                        ' Convert.ToBoolean does above.
                        isDeleted = elementAttribute("IsDeleted").Value
                        canWrite = elementAttribute("CanWrite").Value
                    End If
                    If objectId.Length > 0 Then
                        If Not isDeleted Then
                            If canWrite Then
                                link_url = rowElement.Attributes("URL").Value
                                ' LoadXml reads from a string, so the ISO-8859-1 declaration does
                                ' not change how the characters are decoded.
                                rowXml = "<?xml version='1.0' encoding='ISO-8859-1'?>"
                                rowXml &= vbCrLf + rowElement.OuterXml
                                doc = New Xml.XmlDocument
                                doc.XmlResolver = Nothing
                                doc.LoadXml(rowXml)
                                For Each witDocument In successCollection
                                    menuFormWindow.ProgressStep()
                                    link = New Link
                                    totalLinksCreated += 1
                                    If Not projectCollection Is Nothing Then
                                        ' isTaskCreated is overwritten on every link, so after
                                        ' this phase the return value reflects the last CreateLink
                                        ' call.
                                        isTaskCreated = link.CreateLink(link_url, documentService, witDocument.Item, projectCollection, doc, DialogResult.OK, True, errorMessage)
                                    Else
                                        _menuForm.IsTFSClosed = True
                                        _menuForm.Close()
                                        Return False
                                    End If
                                    ' The AddinException thrown here is swallowed by this block's
                                    ' catch. Because IsTFSClosed is now set, the check after the
                                    ' block raises the TFS-closed exception to the caller.
                                    If errorMessage.Contains("The server context cannot be changed through a call to the DocumentService.  Force a server context switch and then call the method.") Then
                                        _menuForm.IsTFSClosed = True
                                        _menuForm.Close()
                                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TFSCONTEXTNOTCHANGEERROR)
                                        Throw New AddinException(TFS_Doors_ErrorCode.VisualStudioClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
                                    End If
                                    ' CreateLink can leave the item with unsaved changes, so it is
                                    ' saved before the document is released again.
                                    If witDocument.IsDirty Then
                                        witDocument.Save()
                                    End If
                                    If errorMessage.Length() > 0 Then
                                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                                        If errorMessage.Equals("Could Not Connect To DOORS") Then
                                            Return False
                                        End If
                                    End If
                                    witDocument.Release(Me)
                                    'Currently Handling the Multiple WIT Creation to Comment based on Same ModelObject, It will be changed in future
                                    'to handle Multiple ModelObject to Multiple WIT Mapping.
                                    If isTaskCreated Then
                                        ' GetWorkItemUrl looks up the collection again through the
                                        ' active document for every link. Closing that document
                                        ' mid-run makes it throw, and this block's catch swallows
                                        ' that exception.
                                        workitemurl = GetWorkItemUrl() + "/" + witDocument.Item.Project.Name + "/" + "_workItems" + "#id=" + Convert.ToString(witDocument.Item.Id) + "&_a=edit"
                                        DoorsClassObject.CreateWorkItemLink(link_url, witDocument.Item, workitemurl, DOORS.TFS2DRS, DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage)
                                        If errorMessage.Length() > 0 Then
                                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                                            If errorMessage.Equals("Could Not Connect To DOORS") Then
                                                Return False
                                            End If
                                            If errorMessage.Equals("WARNING: Unable To Locate a local TFS DOORS CONFIGURATION MODULE....") Then
                                                ' This warning is shown and cleared, so it does not
                                                ' suppress the final summary.
                                                MessageBox.Show(_resourceManager.GetString("CONFIGURATIONMODULEMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                                errorMessage = String.Empty
                                            End If
                                            If errorMessage.Equals("ERROR:Configuration Model is not available.") Then
                                                errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR7") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR9")
                                                Return False
                                            End If
                                        End If
                                    End If
                                    System.Windows.Forms.Application.DoEvents()
                                    ' Cancelling mid-link keeps the tasks and links already made;
                                    ' the box reports both counts.
                                    If _isCancelPressed Then
                                        If _menuForm.IsVisualStudioClosed Or _menuForm.IsTFSClosed Or _menuForm.IsDocumentClosed Then
                                        Else
                                            MessageBox.Show(_resourceManager.GetString("CANCELLEDCREATETASK") + vbCrLf + totalTasksCreated.ToString + " " + _resourceManager.GetString("CANCELLEDCREATETASK1") + " " + totalLinksCreated.ToString() + " " + _resourceManager.GetString("CANCELLEDCREATETASK2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKCANCELED)
                                        End If
                                        _isCancelPressed = False
                                        Return False
                                    End If
                                Next
                            End If
                        End If
                    End If
                    System.Windows.Forms.Application.DoEvents()
                    If _isCancelPressed Then
                        If _menuForm.IsVisualStudioClosed Or _menuForm.IsTFSClosed Or _menuForm.IsDocumentClosed Then
                        Else
                            MessageBox.Show(_resourceManager.GetString("CANCELLEDCREATETASK") + vbCrLf + totalTasksCreated.ToString + " " + _resourceManager.GetString("CANCELLEDCREATETASK1") + " " + totalLinksCreated.ToString() + " " + _resourceManager.GetString("CANCELLEDCREATETASK2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKCANCELED)
                        End If
                        _isCancelPressed = False
                        Return False
                    End If
                Next
            Catch ex As Exception
                If Not TypeOf (ex) Is AddinException Then
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.LINKCREATIONTFSTODOORS + ex.Message.ToString)
                End If
            Finally
                doc = Nothing
                root = Nothing
                rowElement = Nothing
                dataElement = Nothing
                elementAttributes = Nothing
                rowXml = String.Empty
                link = Nothing
            End Try
        End If
        ' Closed flags set anywhere above, including inside GetTeamProjectCollection or
        ' GetDocumentService, become exceptions only here, after both phases have ended.
        If _menuForm.IsTFSClosed Then
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TFSNOTCONNECTED)
            Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
        End If
        If _menuForm.IsDocumentClosed Then
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.WITDOCNOTOPEN1)
            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _resourceManager.GetString("TFSWITDOCERROR"))
        End If
        ' Any leftover error text suppresses the summary box and is only traced.
        If errorMessage.Length > 0 Then
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
        Else
            cTasks = totalTasks * numberofTasks
            ' The plural summary is used when more than one link was planned, and the single-task
            ' message otherwise; for example, 1 row and 1 task take the single-task message.
            If cTasks > 1 Then
                If isMakeLinks = True Then
                    MessageBox.Show(String.Format(_resourceManager.GetString("CREATENEWTASKSINFORMATION2"), totalTasksCreated.ToString) + vbCrLf + _resourceManager.GetString("CREATENEWTASKSINFORMATION3") + vbCrLf + String.Format(_resourceManager.GetString("CREATENEWTASKSINFORMATION4"), cTasks.ToString) + " " + String.Format(_resourceManager.GetString("CREATENEWTASKSINFORMATION5"), (totalTasksCreated + cTasks).ToString), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    MessageBox.Show(String.Format(_resourceManager.GetString("CREATENEWTASKSINFORMATION2"), totalTasksCreated.ToString) + vbCrLf + _resourceManager.GetString("CREATENEWTASKSINFORMATION3"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Else
                MessageBox.Show(String.Format(_resourceManager.GetString("CREATENEWTASKSINFORMATION7"), totalTasksCreated.ToString), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If
        ' One last progress step is taken before returning, and any pending cancel flag is
        ' cleared.
        menuFormWindow.ProgressStep()
        If _isCancelPressed Then
            _isCancelPressed = False
        End If
        Return isTaskCreated
    End Function
    ''' <summary>
    ''' Creates DOORS WIT Link
    ''' </summary>
    ''' <param name="ObjectsSelected">Objects Selected in Doors</param>
    ''' <param name="workItemIdList">Selected Work Item List Id</param>
    ''' <param name="workItemList">Selected Work Item List</param>
    ''' <param name="menuFormWindow">Reference to the MenuForm</param>
    ''' <param name="errorMessage">Error Message to be sent back to the Interface</param>
    ''' <returns>Boolean value indicating the Status of the operation</returns>
    Public Function CreateNewLink(ByVal ObjectsSelected As Integer, ByVal workItemIdList As Collection, ByVal workItemList As Collection, ByVal menuFormWindow As DOORSTFS_MenuForm, ByRef errorMessage As String) As Boolean
        ' Links existing work items to the selected DOORS rows. workItemIdList holds the Ids, and
        ' workItemList holds the same items keyed by Id text. Every usable row is linked to every
        ' listed item, and each link is mirrored in DOORS.
        Dim projectCollection As TfsTeamProjectCollection = Nothing
        Dim documentService As DocumentService = Nothing
        Dim link_url As String = String.Empty
        Dim link_comment As String = String.Empty
        Dim canWrite As Boolean = False
        Dim isDeleted As Boolean = False
        Dim linkCreationSucceeded As Boolean = False  ' Boolean to determine if link had been created for all
        Dim linkClassObject As Link = Nothing
        Dim confirmValue As DialogResult = DialogResult.None
        Dim rowElement As XmlNode = Nothing
        Dim totalTasks As Integer = 0
        Dim cTasks As Integer = 0
        Dim synchSeries As DOORS.DRS_SYNCH_SERIES = DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries
        Dim doorsLinked As Integer = 0
        Dim errorFalseString As String = String.Empty
        Dim tempWorkItem As WorkItem = Nothing
        Dim elementAttributes As System.Xml.XmlAttributeCollection = Nothing
        Dim selectionXml As String = String.Empty
        Dim countTask As Integer = 0
        Dim linkResult As String = String.Empty
        Dim existingLinkError As String = String.Empty
        Dim workItemId As Integer = 0
        Dim i As Integer
        Dim workitemurl As String = String.Empty
        Dim doc As Xml.XmlDocument = Nothing
        Dim root As Xml.XmlNode = Nothing
        Dim validObjectsSelected As Integer = 0
        Try
            projectCollection = GetTeamProjectCollection()
        Catch ex As Exception
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TFSNOTCONNECTED)
            Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
        End Try
        Try
            documentService = GetDocumentService()
        Catch ex As Exception
            TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.VSCLOSED)
            Throw New AddinException(TFS_Doors_ErrorCode.VisualStudioClosedException, _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG1") + vbCrLf + _resourceManager.GetString("VISUALSTUDIOCLOSEDMESSAG2"))
        End Try
        Dim moduleRef As Boolean = DoorsClassObject.ISDoorsModuleOpen(errorMessage)
        If Not moduleRef Then
            errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR5") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR6") + vbCrLf + _resourceManager.GetString("CREATENEWLINKSERROR11") + vbCrLf
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
            Return False
        End If
        ' The DOORS error texts are handled as in CreateNewTasks, but with the link-specific
        ' resource messages.
        selectionXml = DoorsClassObject.GetDoorsSelection(ObjectsSelected, errorMessage)
        If errorMessage.Length > 0 Then
            If errorMessage.Equals("Could Not Connect To DOORS") Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                Return False
            End If
            If errorMessage.Equals("ERROR:Configuration Module is not available.") Then
                errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR7") + vbCrLf + _resourceManager.GetString("CREATENEWLINKSERROR8")
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWLINKERROR1)
                Return False
            End If
            If errorMessage.Equals("ERROR:Null Module") Then
                errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + " " + _resourceManager.GetString("CREATENEWTASKSERROR5") + _resourceManager.GetString("CREATENEWTASKSERROR6") + _resourceManager.GetString("CREATENEWLINKSERROR11") + vbCrLf
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
                Return False
            End If
            If errorMessage.Equals("ERROR:Selected module is TFS DOORS CONFIGURATION Module") Then
                errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR9") + vbCrLf + _resourceManager.GetString("CREATENEWLINKSERROR10")
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWLINKERROR1)
                Return False
            End If
        End If
        ' An empty selection string ends the operation with CREATENEWLINKSERROR12 and False.
        If Not selectionXml.Length() > 0 Or selectionXml.Equals("", StringComparison.OrdinalIgnoreCase) Then
            errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR12")
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWLINKERROR2 + vbCrLf + My.Resources.CREATENEWLINKERROR3 + vbCrLf + My.Resources.CREATENEWLINKERROR4)
            Return False
        End If
        Try
            doc = New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.LoadXml(selectionXml)
            root = doc.DocumentElement
            For Each rowElement In root
                elementAttributes = rowElement.Attributes()
                If elementAttributes IsNot Nothing Then
                    isDeleted = Convert.ToBoolean(elementAttributes("IsDeleted").Value)
                    canWrite = Convert.ToBoolean(elementAttributes("CanWrite").Value)
                End If
                If Not isDeleted And canWrite Then
                    totalTasks += 1
                ElseIf isDeleted Then
                    errorFalseString += _resourceManager.GetString("CREATENEWTASKSERROR13") + Convert.ToString(elementAttributes("URL").Value) + vbCrLf
                Else
                    errorFalseString += _resourceManager.GetString("CREATENEWTASKSERROR12") + Convert.ToString(elementAttributes("URL").Value) + vbCrLf
                End If
            Next
            ' The number of selected work items, used below to size the confirmation and the
            ' progress bar.
            validObjectsSelected = workItemIdList.Count
            If totalTasks <= 0 Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWTASKERROR1)
                If errorFalseString.Length > 0 Then
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR15") + vbCrLf + errorFalseString
                Else
                    errorMessage = _resourceManager.GetString("CREATENEWTASKSERROR4") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR5") + vbCrLf + _resourceManager.GetString("CREATENEWTASKSERROR6") + vbCrLf + _resourceManager.GetString("CREATENEWLINKSERROR11") + vbCrLf
                End If
                Return False
            Else
                If errorFalseString.Length > 0 Then
                    ' Formatting with "" fills the placeholder of CREATENEWLINKSQUERY1 with
                    ' nothing, so the rejected-rows list gets a heading without a number.
                    errorFalseString = vbCrLf + String.Format(_resourceManager.GetString("CREATENEWLINKSQUERY1"), "") + vbCrLf + vbCrLf + errorFalseString
                End If
            End If
            ' For example, 4 work items and 2 usable rows ask the user to confirm 8 links, and the
            ' progress bar is sized to 8.
            cTasks = validObjectsSelected * totalTasks
            linkResult = String.Format(_resourceManager.GetString("CREATENEWLINKSQUERY1"), cTasks.ToString()) + vbCrLf + errorFalseString + _resourceManager.GetString("CREATENEWLINKSQUERY2") + vbCrLf
            confirmValue = MessageBox.Show(linkResult, "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If confirmValue = Windows.Forms.DialogResult.No Then
                Return False
            End If

        Catch ex As Exception
            ' Parsing or dialog failures show an error box built from errorMessage and the three
            ' resource lines, then return False.
            linkResult = Utils.CenterMessage(errorMessage, _resourceManager.GetString("CREATENEWLINKSERROR1"), _resourceManager.GetString("CREATENEWLINKSERROR2"), _resourceManager.GetString("CREATENEWLINKSERROR3"), "")
            MessageBox.Show(linkResult, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage + vbCrLf + My.Resources.CREATENEWLINKERROR2 + vbCrLf + ex.Message.ToString)
            Return False
        Finally
            doc = Nothing
            selectionXml = String.Empty
        End Try
        Try
            menuFormWindow.ProgressInit("", 1, cTasks, 1)
            Dim linksCreated As Integer = 0
            For Each workItemId In workItemIdList
                ' The series marker restarts for each work item: the first row is sent as
                ' FirstInSeries and every later row as DuringSeries. For example, three rows give
                ' First, During, During.
                synchSeries = DOORS.DRS_SYNCH_SERIES.FirstInSeries
                Try
                    ' Collection lookup by string key requires workItemList to be keyed with each
                    ' Id's text. A missing key throws, and the per-item catch then skips that
                    ' item.
                    tempWorkItem = workItemList.Item(workItemId.ToString)
                    countTask = 0
                    For Each rowElement In root
                        menuFormWindow.ProgressStep()
                        elementAttributes = rowElement.Attributes()
                        If elementAttributes IsNot Nothing Then
                            isDeleted = elementAttributes("IsDeleted").Value
                            canWrite = elementAttributes("CanWrite").Value
                        End If
                        ' The flag is reset for each row, so a back-link is written only for rows
                        ' that were linked or found already linked in this pass.
                        linkCreationSucceeded = False
                        If Not isDeleted Then
                            If canWrite Then
                                link_url = rowElement.Attributes("URL").Value
                                selectionXml = "<?xml version='1.0' encoding='ISO-8859-1'?>" + vbCrLf + rowElement.OuterXml
                                doc = New Xml.XmlDocument
                                doc.XmlResolver = Nothing
                                doc.LoadXml(selectionXml)
                                ' A duplicate is not linked again in TFS. It is counted, its URL
                                ' is listed, and it is treated as succeeded, so the DOORS
                                ' back-link is still written.
                                If Not IsDuplicateDoorsLink(tempWorkItem, link_url) Then
                                    linkClassObject = New Link
                                    If Not projectCollection Is Nothing Then
                                        linkCreationSucceeded = linkClassObject.CreateLink(link_url, documentService, tempWorkItem, projectCollection, doc, DialogResult.OK, True, errorMessage)
                                    Else
                                        _menuForm.IsTFSClosed = True
                                        _menuForm.Close()
                                        Return False
                                    End If
                                    If errorMessage.Contains("The server context cannot be changed through a call to the DocumentService.  Force a server context switch and then call the method.") Then
                                        _menuForm.IsTFSClosed = True
                                        _menuForm.Close()
                                        Return False
                                    End If
                                    ' Counted whenever CreateLink was attempted, whatever it
                                    ' returned. countTask drives how many rollbacks a cancel
                                    ' performs.
                                    linksCreated += 1
                                    countTask += 1
                                Else
                                    linkCreationSucceeded = True
                                    doorsLinked += 1
                                    existingLinkError &= vbCrLf + link_url + vbCrLf
                                    TracingHelper.GetInstance.WriteInformation(getcurrentmethod(), My.Resources.DOORSLINKEXISTS)
                                End If
                            End If
                        End If

                        If linkCreationSucceeded Then
                            workitemurl = GetWorkItemUrl() + "/" + tempWorkItem.Project.Name + "/" + "_workItems" + "#id=" + Convert.ToString(tempWorkItem.Id) + "&_a=edit"
                            DoorsClassObject.CreateWorkItemLink(link_url, tempWorkItem, workitemurl, DOORS.TFS2DRS, synchSeries, errorMessage)
                            If errorMessage.Length > 0 Then
                                TracingHelper.GetInstance.WriteError(getcurrentmethod(), errorMessage)
                                If errorMessage.Equals("Could Not Connect To DOORS") Then
                                    Return False
                                End If
                                If errorMessage.Equals("WARNING: Unable To Locate a local TFS DOORS CONFIGURATION MODULE....") Then
                                    MessageBox.Show(_resourceManager.GetString("CONFIGURATIONMODULEMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    errorMessage = String.Empty
                                End If
                                If errorMessage.Equals("ERROR:Configuration Model is not available.") Then
                                    errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR7") + vbCrLf + _resourceManager.GetString("CREATENEWLINKSERROR8")
                                    Return False
                                End If
                            End If
                        End If
                        synchSeries = DOORS.DRS_SYNCH_SERIES.DuringSeries
                        System.Windows.Forms.Application.DoEvents()
                        If _isCancelPressed Then
                            Exit For
                        End If
                    Next
                    System.Windows.Forms.Application.DoEvents()
                    If _isCancelPressed Then
                        ' One rollback per link made for this item in this pass; for example,
                        ' countTask 2 removes the last two links and lowers linksCreated by 2.
                        ' Links made for earlier items stay.
                        For i = 1 To countTask
                            LinkRollback(linkClassObject, _doorsClassObject, tempWorkItem, errorMessage)
                        Next
                        linksCreated = linksCreated - countTask
                        If _menuForm.IsVisualStudioClosed Or _menuForm.IsTFSClosed Or _menuForm.IsDocumentClosed Then
                        Else
                            MessageBox.Show(_resourceManager.GetString("CANCELLEDCREATELINK") + vbCrLf + Convert.ToString(linksCreated) + " " + _resourceManager.GetString("CANCELLEDCREATETASK2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWLINKCANCELED)
                        End If
                        _isCancelPressed = False
                        Return False
                    End If
                    ' The item is saved once, after all rows, if linking left it changed.
                    If tempWorkItem.IsDirty Then
                        tempWorkItem.Save()
                    End If
                Catch ex As Exception
                    If Not TypeOf (ex) Is AddinException Then
                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), ex.Message.ToString)
                    End If
                End Try
                System.Windows.Forms.Application.DoEvents()
                If _isCancelPressed Then
                    If _menuForm.IsVisualStudioClosed Or _menuForm.IsTFSClosed Or _menuForm.IsDocumentClosed Then
                    Else
                        MessageBox.Show(_resourceManager.GetString("CANCELLEDCREATELINK") + vbCrLf + Convert.ToString(linksCreated) + " " + _resourceManager.GetString("CANCELLEDCREATETASK2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATENEWLINKCANCELED)
                    End If
                    _isCancelPressed = False
                    Return False
                End If
            Next
            menuFormWindow.ProgressClose()
            ' The summary depends on what happened. Only new links give CREATENEWLINKSINFORMATION
            ' with the count. Only existing links, or none at all, give the list of existing URLs.
            ' Both give CREATENEWLINKSINFORMATION3 with the count and that list.
            If doorsLinked > 0 Then
                existingLinkError = String.Format(_resourceManager.GetString("CREATENEWLINKSINFORMATION1"), Convert.ToString(doorsLinked)) + vbCrLf + existingLinkError
            End If
            If linksCreated > 0 And doorsLinked < 1 Then
                linkResult = String.Format(_resourceManager.GetString("CREATENEWLINKSINFORMATION"), Convert.ToString(linksCreated))
            Else
                linkResult = existingLinkError
            End If
            If linksCreated > 0 And doorsLinked > 0 Then
                linkResult = String.Format(_resourceManager.GetString("CREATENEWLINKSINFORMATION3"), Convert.ToString(linksCreated), existingLinkError)
            End If
            MessageBox.Show(linkResult, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            If _isCancelPressed Then
                _isCancelPressed = False
            End If
        Catch ex As Exception
            If Not TypeOf (ex) Is AddinException Then
                TracingHelper.GetInstance.WriteError(getcurrentmethod(), ex.Message.ToString)
            End If
        Finally
            doc = Nothing
            root = Nothing
            elementAttributes = Nothing
            selectionXml = String.Empty
        End Try
        ' The result reflects only the last row processed for the last work item.
        Return linkCreationSucceeded
    End Function
    ''' <summary>
    ''' Returns the current collection's absolute URI, the base of work item URLs built here. It
    ''' requires an active work item document from which GetTeamProjectCollection can resolve a
    ''' collection.
    ''' </summary>
    Public Function GetWorkItemUrl() As String
        Dim projectCollection As TfsTeamProjectCollection = Nothing
        Dim targetProjectUrl As String = String.Empty

        Try
            projectCollection = GetTeamProjectCollection()
        Catch ex As Exception
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.TFSNOTCONNECTED)
            Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _resourceManager.GetString("TFSSERVERCONNECTIONERROR"))
        End Try
        targetProjectUrl = projectCollection.Uri.AbsoluteUri
        Return targetProjectUrl

    End Function

    Public Function GetLinkInformation() As String
        Dim errorMessage As String
        Dim linkInf As String = String.Empty
        errorMessage = String.Empty
        ' Only a DOORS connection failure is escalated. Any other text DOORS puts in errorMessage
        ' is dropped, and the returned information is passed on.
        linkInf = DoorsClassObject.GetDoorsResult(errorMessage)
        If errorMessage.Equals("Could Not Connect To DOORS") Then
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.DOORSNOTCONNECTED)
            Throw New AddinException(TFS_Doors_ErrorCode.DXLException, _resourceManager.GetString("DOORSCONNECTIONERROR"))
        End If
        Return linkInf
    End Function

    ''' <summary>
    ''' A non-empty errorMessage on entry skips everything and returns False. linkInformation must
    ''' be an element carrying CanWrite, IsDeleted and URL attributes. url is overwritten with the
    ''' URL from that XML.
    ''' </summary>
    Public Function CreateWitLinkAfterDragDrop(ByRef tempWorkItem As WorkItem, ByRef url As String, ByVal firstTime As Boolean, ByRef errorMessage As String, ByVal linkInformation As String) As Boolean
        Dim validLink As Boolean = False
        Dim attributeColl As System.Xml.XmlAttributeCollection
        Dim doc As New System.Xml.XmlDocument
        Dim canWrite As Boolean = True
        Dim deleted As Boolean = False
        Dim suppresionOn As Integer = 0
        TracingHelper.GetInstance.WriteVerbrose(getcurrentmethod(), My.Resources.CREATELINKAFTERDRAGDROP + " " + tempWorkItem.Id.ToString + My.Resources.REV + " " + tempWorkItem.Rev.ToString + " " + My.Resources.URL + " " + url)
        If errorMessage.Length = 0 Then
            Try
                doc.XmlResolver = Nothing
                doc.LoadXml(linkInformation)
                attributeColl = doc.DocumentElement.Attributes
                ' The attribute texts are converted implicitly to Boolean, so values other than
                ' "True" or "False" throw into the catch and become a CreateLinkException.
                canWrite = attributeColl("CanWrite").Value()
                deleted = attributeColl("IsDeleted").Value()
                url = attributeColl("URL").Value()
                If deleted = True Then
                    errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR19")
                    Return validLink
                Else
                    If canWrite Then
                        ' A duplicate is reported in an information box naming the item and URL,
                        ' and False is returned without changing anything.
                        If IsDuplicateDoorsLink(tempWorkItem, url) Then
                            MessageBox.Show(_resourceManager.GetString("CREATENEWLINKSINFORMATION4") + tempWorkItem.Id.ToString + vbCrLf + String.Format(_resourceManager.GetString("CREATENEWLINKSINFORMATION1"), 1) + vbCrLf + url, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return validLink
                        Else
                            If CreateWorkItemLink(tempWorkItem, doc, False, errorMessage) Then
                                validLink = True
                            End If
                        End If
                    Else
                        errorMessage = _resourceManager.GetString("CREATENEWLINKSERROR18")
                        Return validLink
                    End If
                End If
            Catch ex As Exception
                If Not TypeOf (ex) Is AddinException Then
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATEWITLINKAFTERDRAGDROP + " " + ex.Message.ToString)
                End If
                Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, _resourceManager.GetString("LINKAFTERDRAGDROPERROR"))
            End Try
        End If
        Return validLink
    End Function

    Public Function CreateWorkItemLink(ByRef tempWorkItem As WorkItem, ByRef xmlDocument As Xml.XmlDocument, ByRef suppressionOn As Boolean, ByRef errorMessage As String) As Boolean
        Dim linkCreationSucceeded As Boolean = False
        Dim index As Integer = -1
        Dim link As Link = Nothing
        Dim urlString As String = String.Empty

        urlString = xmlDocument.DocumentElement.Attributes("URL").Value.ToString()
        ' An existing identical link counts as success without touching TFS, so callers treat it
        ' like a new link.
        If IsDuplicateDoorsLink(tempWorkItem, urlString) Then
            Return True
        End If
        Try
            _isEditOperation = True
            If Not IsDuplicateDoorsLink(tempWorkItem, urlString) Then
                Try
                    link = New Link
                    ' Fresh service and collection lookups are made for each call, so this needs
                    ' an active work item document. A throw from them or from CreateLink returns
                    ' False.
                    linkCreationSucceeded = link.CreateLink(urlString, GetDocumentService(), tempWorkItem, GetTeamProjectCollection(), xmlDocument, DialogResult.OK, suppressionOn, errorMessage)

                Catch ex As Exception
                    TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATEWITLINKAFTERDRAGDROPERROR + " " + tempWorkItem.Title)
                    If linkCreationSucceeded = False Then
                        Return linkCreationSucceeded
                    End If
                End Try
            End If
            _isEditOperation = False
            ' When the link left unsaved changes, the result follows the save: True if it
            ' succeeds, False if it throws. With nothing to save, CreateLink's own result stands.
            If tempWorkItem.IsDirty Then
                Try
                    tempWorkItem.Save()
                    linkCreationSucceeded = True
                Catch ex As Exception
                    If Not TypeOf (ex) Is AddinException Then
                        TracingHelper.GetInstance.WriteError(getcurrentmethod(), ex.Message)
                    End If
                    linkCreationSucceeded = False
                End Try
            End If
            link = Nothing
        Catch ex As Exception
            TracingHelper.GetInstance.WriteError(getcurrentmethod(), My.Resources.CREATEWITLINKAFTERDRAGDROPERROR + " " + tempWorkItem.Title)
        End Try
        Return linkCreationSucceeded
    End Function
    ''' <summary>
    ''' This method is used to get string from resource manager.
    ''' </summary>
    Public Function GetString(ByVal key As String) As String
        ' ResourceManager.GetString returns Nothing for an unknown key, so callers appending the
        ' result can get shorter text rather than an error.
        Return _resourceManager.GetString(key)
    End Function
    ''' <summary>
    ''' These wrappers give other components access to the shared TracingHelper instance at each
    ''' level.
    ''' </summary>
    Public Sub WriteErrorLogMessage(ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance.WriteError(methodName, logMessage)
    End Sub
    Public Sub WriteVerbroseLogMessage(ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance.WriteVerbrose(methodName, logMessage)
    End Sub
    Public Sub WriteWarningLogMessage(ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance.WriteWarning(methodName, logMessage)
    End Sub
    Public Sub WriteInformationLogMessage(ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance.WriteInformation(methodName, logMessage)
    End Sub
    ''' <summary>
    ''' These overloads log through the TracingHelper instance chosen by the given
    ''' TFS_Doors_Application value.
    ''' </summary>
    Public Sub WriteErrorLogMessage(ByVal application As TFS_Doors_Application, ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance(application).WriteError(methodName, logMessage)
    End Sub
    Public Sub WriteVerbroseLogMessage(ByVal application As TFS_Doors_Application, ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance(application).WriteVerbrose(methodName, logMessage)
    End Sub
    Public Sub WriteWarningLogMessage(ByVal application As TFS_Doors_Application, ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance(application).WriteWarning(methodName, logMessage)
    End Sub
    Public Sub WriteInformationLogMessage(ByVal application As TFS_Doors_Application, ByVal methodName As System.Reflection.MethodBase, ByVal logMessage As String)
        TracingHelper.GetInstance(application).WriteInformation(methodName, logMessage)
    End Sub
End Class
