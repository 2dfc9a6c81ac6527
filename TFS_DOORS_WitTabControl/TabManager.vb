' Links TFS work items to DOORS objects: it creates links from dropped DOORS URLs, deletes links
' and navigates to their targets, synchronizes each DOORS link of a work item, and copies a work
' item together with its DOORS links. DOORS calls go through the DOORS instance built in the
' constructor. TFS document access goes through the DocumentService fetched from the host via
' serviceProvider, so serviceProvider must be set before any method that calls GetDocumentService.
' HookedEvents subscribes to document events and records the latest results document in
' _activeDocument, which CopyWorkItem needs together with the work item set through
' WorkItemDatasource. A drop runs DoDrop, then createWitLinkAfterDragDrop, CreateWorkItemLink and
' Link.CreateLink, and finally writes the back link into DOORS; failures are logged through the
' AddinManager and surface as AddinException.
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Imports System.Xml

Imports Microsoft.TeamFoundation.WorkItemTracking.Client

Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports WorkItemDocument = Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IWorkItemDocument
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService

Imports Microsoft.TeamFoundation.Client
Imports Link = TFS_DOORS_addin.Link


Public Class TabManager

  ''' <summary>
  ''' Supplies localized strings through GetString and writes the verbose and error log entries used
  ''' throughout; it is created with the instance so the constructor can already log a failure.
  ''' </summary>
  Private _addinManager As TFS_DOORS_addin.AddinManager = New TFS_DOORS_addin.AddinManager()
  ''' <summary>
  ''' DOORS instance exposed through DoorsClass and handed to the Link objects in the synchronize,
  ''' delete, existence-check, navigate and copy paths.
  ''' </summary>
  Private _doors As DOORS = Nothing
  ''' <summary>
  ''' Host service provider read only by GetDocumentService to reach the DTE; until it is set, each
  ''' call that needs the document service fails with a TEAM_SERVICE_NOT_RUNNING AddinException.
  ''' </summary>
  Public Property serviceProvider As IServiceProvider = Nothing
  ''' <summary>
  ''' Work item shown on the tab, assigned through WorkItemDatasource; DoDrop links to it, and
  ''' CopyWorkItem and FillRequieredWorkItemValues use it as the copy source.
  ''' </summary>
  Private _workItem As WorkItem = Nothing
  ''' <summary>
  ''' Name passed to DTE.GetObject to obtain the TFS work item tracking DocumentService.
  ''' </summary>
  Private Const TFS_DOCUMENT_SERVICE = "Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.DocumentService"

  ''' <summary>
  ''' Cancel flag polled by SynchronizeWorkItem between steps; DoCancel can set it during the loop
  ''' because the loop calls Application.DoEvents, and it is cleared at the start of a run and again
  ''' when a cancel is reported.
  ''' </summary>
  Private _isCancelPressed As Boolean = False

  ''' <summary>
  ''' Latest results document seen by DocumentAdded; CopyWorkItem takes the team project collection
  ''' and team project from it and refuses to run while it is Nothing. Removing a document does not
  ''' clear it.
  ''' </summary>
  Private _activeDocument As Microsoft.VisualStudio.TeamFoundation.WorkItemTracking.IResultsDocument

  ' --------------------------------------------------------------------------------

  Public Sub New()
    ' A failure to build the DOORS object is logged and turned into a DOORS_NOT_CONNECTED
    ' AddinException, so construction fails rather than leaving _doors as Nothing.
    Try
      ' Create DOORS object
      _doors = New DOORS
    Catch excp As Exception
      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.OBJECTCREATIONERROR)
      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSOBJECTERROR"))
    End Try
  End Sub

  ' --------------------------------------------------------------------------------

  Private Sub DocumentAdded(ByRef document As IWorkItemTrackingDocument)

    ' Called from DocumentAddedHandler and from HookedEvents for documents already open; each
    ' later results document replaces the earlier one in _activeDocument, while other document
    ' kinds are only logged.
    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.SELECTIONCHANGED1 & " " & document.CanonicalId)

    ' Only handle the IResultsDocument.
    If TypeOf (document) Is IResultsDocument Then
      _activeDocument = CType(document, IResultsDocument)
    End If

  End Sub


  ' --------------------------------------------------------------------------------

  Private Sub DocumentAddedHandler(ByVal sender As Object, ByVal eventArgs As DocumentServiceEventArgs)

    ' Event handler subscribed in HookedEvents; documents that are not work item tracking
    ' documents are ignored without logging.
    Dim document As IWorkItemTrackingDocument = Nothing

    ' Only handle work item tracking documents.
    If TypeOf (eventArgs.Document) Is IWorkItemTrackingDocument Then

      document = eventArgs.Document

      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.SELECTIONCHANGED1 & " " & document.CanonicalId)

      DocumentAdded(document)

    End If

  End Sub

  ' --------------------------------------------------------------------------------

  Private Sub DocumentRemoveHandler(ByVal sender As Object, ByVal eventArgs As DocumentServiceEventArgs)

    Dim document As IWorkItemTrackingDocument = Nothing

    ' Subscribed in HookedEvents for removals; it only logs the document id and leaves
    ' _activeDocument as it was, even when that document is the one removed.
    document = eventArgs.Document

    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.SELECTIONCHANGED1 & " " & document.CanonicalId)

  End Sub

  ' --------------------------------------------------------------------------------

  Private Function ParseDoorsUrlInformation(ByVal urlInformation As String) As Collection

    Dim segment As String
    Dim urlInformationArray As String()

    Dim tempColl As Collection = New Collection
    urlInformationArray = Nothing
    segment = Nothing

    Try
      ' Splits the dropped text on the four-colon separator and keeps only non-empty pieces:
      ' "A::::B::::" yields a collection with A and B, and an empty string yields an empty
      ' collection. A Nothing argument makes Regex.Split throw, which is logged and reported as a
      ' DOORS_NOT_CONNECTED AddinException.
      urlInformationArray = Regex.Split(urlInformation, "::::")
      For Each segment In urlInformationArray
        If Not (segment.Equals("")) Then
          tempColl.Add(segment)
        End If
      Next

    Catch excp As Exception
      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.RETRIEVEDOORSINFOERROR)
      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSINFORAMATIONMESSAGE"))

    End Try

    Return tempColl

  End Function

  ' --------------------------------------------------------------------------------

  ' Return the URL of the team project collection of the work item.
  Private Function GetWorkItemUrl(ByVal workItem As WorkItem) As String

    Dim teamProjectCollection As Microsoft.TeamFoundation.Client.TfsTeamProjectCollection = Nothing

    Dim workItemUrl As String = String.Empty

    ' Returns the absolute URI of the work item's team project collection; callers append
    ' "/<project>/_workItems#id=<id>&_a=edit" to build the web address written into DOORS.
    teamProjectCollection = workItem.Store.TeamProjectCollection
    workItemUrl = teamProjectCollection.Uri.AbsoluteUri

    Return workItemUrl

  End Function

  ' --------------------------------------------------------------------------------

  Public Sub DoCancel()
    ' Only raises the flag; a running SynchronizeWorkItem notices it at its next check, leaves the
    ' loop and ends with an OPERATION_CANCELLED_BY_USER AddinException.
    _isCancelPressed = True
  End Sub


  ' --------------------------------------------------------------------------------
  Public Function GetDocumentService() As DocumentService
    Dim tempObject As Object = Nothing
    Dim docService As DocumentService = Nothing

    tempObject = Nothing
    Try

      ' The service is looked up anew on every call, with no caching; HookedEvents alone calls
      ' this three times.
      Dim dte As EnvDTE.DTE = CType(serviceProvider.GetService(GetType(EnvDTE.DTE)), EnvDTE.DTE)

      tempObject = dte.GetObject(TFS_DOCUMENT_SERVICE)
      ' A Nothing result from GetObject means the TFS document service is not available. The
      ' exception thrown here is itself caught by the Catch below, which logs once more and throws
      ' an equivalent AddinException, so every failure leaves this method the same way.
      If (tempObject IsNot Nothing) Then
        docService = CType(tempObject, DocumentService)
      Else
        _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.TEAMSERVICENOTRUNNING)
        Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.TEAM_SERVICE_NOT_RUNNING, _
                                                      _addinManager.GetString("GETDOCSERVICEERROR1") _
                                                    + vbCrLf _
                                                    + vbCrLf _
                                                    + _addinManager.GetString("GETDOCSERVICEERROR2"))
      End If

    Catch excp As Exception
      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.TEAMSERVICENOTRUNNING)
      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.TEAM_SERVICE_NOT_RUNNING, _
                                                      _addinManager.GetString("GETDOCSERVICEERROR1") _
                                                    + vbCrLf _
                                                    + vbCrLf _
                                                    + _addinManager.GetString("GETDOCSERVICEERROR2"))
    End Try

    Return docService

  End Function

  ' --------------------------------------------------------------------------------

  Public Function SynchronizeWorkItem(ByVal inWorkItem As WorkItem, ByVal IsFirstTime As Boolean) As Boolean
    ' Synchronizes the DOORS links of inWorkItem: after a Yes/No confirmation and starting DOORS,
    ' each link whose target is a DOORS URL goes to Link.SynchronizeLink, then, unless outError is
    ' 1, a TFS-to-DOORS back link carrying the work item's web URL is written, and timing and
    ' status fields are saved on the work item whose id ends the link comment. Returns True when
    ' there are no links, False when the user declines, and otherwise the last SynchronizeLink
    ' result; cancellation and lost connections end in AddinException.
    Dim tempResults As Boolean = False
    Dim tempMessage As String = String.Empty
    Dim linkSynchronized As Boolean = False
    Dim docService As DocumentService
    Dim tempLink As Link
    ' Minutes derived from the two spans for the current link; both are reset at the start of each
    ' iteration.
    Dim tfsTimeSpent As Double = 0
    Dim doorsTimeSpent As Double = 0
    Dim slashPosition As Integer
    Dim tempMsg As New StringBuilder
    Dim tempCount As Integer = 0

    Dim tempitem As WorkItem = Nothing
    Dim outError As Integer = 0

    Dim tempProjectCollection As Microsoft.TeamFoundation.Client.TfsTeamProjectCollection

    Dim doorsUrl As String = String.Empty
    Dim tfsWorkItemUrl As String = String.Empty

    ' Status text written to the Last Run Status field; it starts as the failure text and is set
    ' again after each DOORS back-link write, so a link that skips that write keeps whatever value
    ' it held before.
    Dim failedOrSuccessful As String = _addinManager.GetString("FAILEDMESSAGE")

    ' Nothing for these value types means DateTime.MinValue and TimeSpan.Zero; the timing checks
    ' further down rely on Nothing meaning zero.
    Dim startTime As DateTime = Nothing
    Dim timeSpentAtTFS As TimeSpan = Nothing
    Dim timeSpentAtDoors As TimeSpan = Nothing
    ' Counts links whose SynchronizeLink call returned False; after the loop it is compared with
    ' the total link count to detect that all links failed.
    Dim failedCount As Integer = 0
    Dim workItemStore As WorkItemStore = Nothing
          Dim tempWorkItem As WorkItem = Nothing
          Try

              ' Fetched before anything else, so a missing document service fails the run before
              ' any prompt is shown.
              docService = GetDocumentService()
              tempProjectCollection = inWorkItem.Store.TeamProjectCollection

              ' With no links there is nothing to synchronize; the user is warned and the call
              ' counts as successful.
              If (inWorkItem.Links.Count = 0) Then
                  MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMERROR1"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                  Return True
              End If

              Dim tempConfirmationMessage As String = _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE1")
              Dim tempWaitingMessage As String = String.Format(tempConfirmationMessage, inWorkItem.Links.Count.ToString()) + vbCrLf + _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")

              Dim tempResult As DialogResult = MessageBox.Show(tempWaitingMessage, "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
              ' Declining returns False before DOORS is started.
              If (tempResult = DialogResult.No) Then
                  tempMessage = tempResult.ToString()
                  Return False
              End If

              ' Clears a cancel left over from an earlier run so this run is not stopped at its
              ' first check; a failed DOORS start aborts with DOORS_NOT_CONNECTED.
              Me._isCancelPressed = False
              If Not (Me.DoorsClass.StartDoors(tempMessage)) Then
                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
                  Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("SYNCHRONIZEWORKITEMERROR2"))
              End If

              Try
                  tempWorkItem = inWorkItem
              Catch excp As Exception
                  tempWorkItem = Nothing
                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.WITDOCNOTOPEN3)
                  Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.TEAM_SERVICE_NOT_RUNNING, _addinManager.GetString("SYNCHRONIZEWORKITEMERROR3"))
              End Try

              ' tempCount numbers the back-link writes within this run so that only the first is
              ' marked FirstInSeries.
              tempCount = 0
              For Each outLink As Microsoft.TeamFoundation.WorkItemTracking.Client.Link In tempWorkItem.Links
                  tempMessage = String.Empty
                  ' Reset for each link so a value from the previous link cannot trigger the 4 or
                  ' 1 checks below; when SynchronizeLink is not called it stays -1, which is not 1
                  ' and so leads to a back-link write.
                  outError = -1

                  ' The flag is checked at several points in each iteration so a cancel requested
                  ' during a DOORS call stops the loop before the next slow step.
                  If (Me._isCancelPressed) Then
                      Exit For
                  End If

                  timeSpentAtTFS = Nothing
                  tfsTimeSpent = 0
                  timeSpentAtDoors = Nothing
                  doorsTimeSpent = 0
                  tempLink = New Link
                  ' Initalize receives this manager's DOORS instance; GetTargetUrl then decides
                  ' whether the link is handled at all, and non-DOORS targets are only logged in
                  ' the Else branch.
                  tempLink.Initalize(tempWorkItem, outLink, Me.DoorsClass, tempMessage)

                  doorsUrl = tempLink.GetTargetUrl()

                  If (Utils.IsDOORSUrl(doorsUrl)) Then
                      Try
                          If (Me._isCancelPressed) Then
                              Exit For
                          End If

                          ' Checked against the raw link URL as well as the target URL; when the
                          ' raw URL is not a DOORS URL the SynchronizeLink call is skipped, but
                          ' the back-link write and the field update below still run.
                          If (Utils.IsDOORSUrl(Utils.GetLinkUrl(outLink))) Then
                              Try
                                  ' The exact text "Could Not Connect To DOORS" in tempMessage
                                  ' aborts the whole run; any other failure is counted and
                                  ' described in tempMsg.
                                  linkSynchronized = tempLink.SynchronizeLink(docService, tempProjectCollection, tempMessage, outError, tempMsg, failedOrSuccessful, timeSpentAtDoors, timeSpentAtTFS)
                                  If Not (linkSynchronized) Then
                                      If (tempMessage.Length > 0) Then
                                          _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, tempMessage)
                                          If (tempMessage.Equals("Could Not Connect To DOORS")) Then
                                              _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
                                              Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSCONNECTIONERROR"))
                                          End If
                                      End If
                                      failedCount = failedCount + 1
                                      ' Each failed link adds a line with its DOORS URL and work
                                      ' item id; the text is traced only when every link failed.
                                      If (tempMsg.Length > 0 Or failedCount > 0) Then tempMsg.Append("Synchronization is not completed for link : " & doorsUrl & " of Workitem Id : " & Convert.ToString(tempWorkItem.Id)).Append(vbCrLf).Append(vbCrLf)
                                  End If
                              Catch addinexcep As TFS_DOORS_addin.AddinException
                                  ' AddinExceptions are passed on unchanged so the outer handler
                                  ' does not replace them with a generic DOORS error.
                                  Throw addinexcep
                              End Try
                          End If

                          ' Lets pending UI messages run, which is how a DoCancel from the user
                          ' interface can take effect in the middle of the loop.
                          Application.DoEvents()
                          ' An outError of 4 from SynchronizeLink is handled exactly like a user
                          ' cancel.
                          If (outError = 4) Then
                              _isCancelPressed = True
                          End If

                          If (Me._isCancelPressed) Then
                              Exit For
                          End If

                          ' Any outError other than 1 leads to writing the TFS-to-DOORS back link
                          ' for this link; 1 skips the write and goes straight to the timing
                          ' fields.
                          If (outError <> 1) Then
                              If (tempMessage.Length > 0) Then
                                  _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, tempMessage)
                                  tempMessage = String.Empty
                              End If

                              ' With three links reaching this point, the first write is sent as
                              ' FirstInSeries and the second and third as DuringSeries; this loop
                              ' never sends a last-in-series marker.
                              tempCount = tempCount + 1
                              Dim tempSeries As DOORS.DRS_SYNCH_SERIES
                              If tempCount = 1 Then

                                  tempSeries = DOORS.DRS_SYNCH_SERIES.FirstInSeries

                              Else

                                  tempSeries = DOORS.DRS_SYNCH_SERIES.DuringSeries
                              End If
                              If (Me._isCancelPressed) Then
                                  Exit For
                              End If
                              ' Builds the work item's web address from the collection URI,
                              ' project name and id, e.g. the collection URI plus
                              ' "/Proj/_workItems#id=42&_a=edit" for work item 42 in project Proj.
                              tfsWorkItemUrl = GetWorkItemUrl(tempWorkItem) & "/" & tempWorkItem.Project.Name & "/_workItems#id=" & Convert.ToString(tempWorkItem.Id) & "&_a=edit"
                              ' Only the duration of the DOORS back-link call is added to
                              ' timeSpentAtDoors; the TFS span is whatever timeSpentAtTFS holds at
                              ' that point.
                              startTime = Now
                              DoorsClass.CreateWorkItemLink(doorsUrl, tempWorkItem, tfsWorkItemUrl, DOORS.TFS2DRS, tempSeries, tempMessage)
                              timeSpentAtDoors = timeSpentAtDoors + Now.Subtract(startTime)
                              startTime = Nothing
                              ' Any text left in tempMessage after the write records the run as
                              ' failed; only an empty message records success.
                              If (tempMessage.Length > 0) Then
                                  failedOrSuccessful = _addinManager.GetString("FAILEDMESSAGE")
                                  If (tempMessage.Equals("Could Not Connect To DOORS")) Then
                                      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
                                      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSCONNECTIONERROR"))
                                  End If
                              Else
                                  failedOrSuccessful = _addinManager.GetString("SUCCESSFULLYSYNCHRONIZEDMESSAGE")
                              End If
                              Application.DoEvents()
                              If (Me._isCancelPressed) Then
                                  Exit For
                              End If

                          End If

                          ' Comparing with Nothing means comparing with TimeSpan.Zero, so minutes
                          ' are taken only from non-zero spans.
                          If (Not timeSpentAtTFS.Equals(Nothing)) Then
                              tfsTimeSpent = timeSpentAtTFS.TotalMinutes
                          End If
                          If (Not timeSpentAtDoors.Equals(Nothing)) Then
                              ' tfsTimeSpent receives the TFS minutes and doorsTimeSpent the
                              ' DOORS minutes. The field writes below depend on this pairing, so
                              ' each percentage is shown next to its own span.
                              doorsTimeSpent = timeSpentAtDoors.TotalMinutes
                          End If

                          ' With 1.5 TFS minutes and 0.5 DOORS minutes the shares are 75 and 25
                          ' percent, each rounded to two decimals; a share is divided out only
                          ' when its own minutes are above zero, which also keeps the combined
                          ' divisor above zero.
                          Dim combinedtTimeSpent As Double = tfsTimeSpent + doorsTimeSpent
                          Dim tfsTimeSpentPercentage As Double = 0
                          Dim doorsTimeSpentPercentage As Double = 0

                          If (tfsTimeSpent > 0) Then
                              tfsTimeSpentPercentage = Math.Round(((tfsTimeSpent / combinedtTimeSpent) * 100), 2)
                          Else
                              tfsTimeSpentPercentage = 0
                          End If
                          If (doorsTimeSpent > 0) Then
                              doorsTimeSpentPercentage = Math.Round(((doorsTimeSpent / combinedtTimeSpent) * 100), 2)
                          Else
                              doorsTimeSpentPercentage = 0
                          End If

                          ' The link comment is read as ending in a work item id after its last
                          ' slash: "a/b/17" yields 17, and a comment without a slash is used
                          ' whole. A comment that does not end in an integer makes Convert.ToInt32
                          ' throw, which the Catch below turns into a DOORS_NOT_CONNECTED
                          ' AddinException that ends the whole run.
                          Dim tempStr As String = outLink.Comment

                          slashPosition = tempStr.LastIndexOf("/"c) ' look for the last slash
                          tempStr = tempStr.Substring(slashPosition + 1, tempStr.Length - slashPosition - 1)

                          Dim tempInt As Integer
                          tempInt = Convert.ToInt32(tempStr) ' work item id

                          ' A new WorkItemStore is opened for each link to load the work item
                          ' named by the comment; with no collection the field update is skipped.
                          If tempProjectCollection IsNot Nothing Then

                              workItemStore = New WorkItemStore(tempProjectCollection)
                              tempitem = workItemStore.GetWorkItem(tempInt)

                              If tempitem IsNot Nothing Then

                                  ' Each time field gets a percentage followed by its span, e.g.
                                  ' "25% (00:00:30:00)" for 30 seconds at 25 percent, in hours,
                                  ' minutes, seconds and hundredths; Last Run On takes
                                  ' DateTime.Now in the current culture's format.
                                  tempitem.Fields("Time Spent At DOORS").Value = Convert.ToString(doorsTimeSpentPercentage) & "% (" & timeSpentAtDoors.ToString("hh\:mm\:ss\:ff") & ")"
                                  tempitem.Fields("Time Spent At TFS").Value = Convert.ToString(tfsTimeSpentPercentage) & "% (" & timeSpentAtTFS.ToString("hh\:mm\:ss\:ff") & ")"
                                  tempitem.Fields("Last Run Status").Value = failedOrSuccessful
                                  tempitem.Fields("Last Run On").Value = Convert.ToString(System.DateTime.Now)

                                  ' The timing and status for this link are stored before the next
                                  ' link is processed.
                                  tempitem.Save()
                              End If
                          End If

                          If (tempMessage.Length > 0) Then
                              _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, tempMessage)
                              tempMessage = String.Empty
                          End If

                          tempLink = Nothing

                      Catch excpDoors As Exception
                          ' AddinExceptions keep their code and text; any other error for a link
                          ' ends the whole synchronization as a DOORS_NOT_CONNECTED
                          ' AddinException.
                          If TypeOf (excpDoors) Is TFS_DOORS_addin.AddinException Then
                              Throw excpDoors
                          End If
                          _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.UNABLETOCONNECT)
                          Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("SYNCHRONIZEWORKITEMERROR4"))
                      End Try
                  Else
                      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.INVALIDDOORSURL & doorsUrl)
                  End If

                  Application.DoEvents()

              Next

      ' A cancel, whether from DoCancel or an outError of 4, always ends the run with an
      ' OPERATION_CANCELLED_BY_USER AddinException after clearing the flag for the next run.
      If (Me._isCancelPressed) Then
        _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.OPERATIONCANCELLED)
        tempMessage = "CANCELLED"
        tempResults = False
        Me._isCancelPressed = False
        _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.OPERATIONCANCELLED)
        Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.OPERATION_CANCELLED_BY_USER, _addinManager.GetString("SYNCHRONIZEWORKITEMERROR5"))
      End If

      ' Only failed SynchronizeLink calls are counted, so links skipped as non-DOORS do not count:
      ' with three links, of which one is not a DOORS URL and two fail, 2 differs from 3 and the
      ' completion message is shown.
      If (inWorkItem.Links.Count = failedCount) Then
        ' this message should be displayed when all the links failed
        TracingHelper.GetInstance.WriteError(System.Reflection.MethodBase.GetCurrentMethod, Convert.ToString(tempMsg))
        MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE7"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)

              Else
                  MessageBox.Show(_addinManager.GetString("SYNCHRONIZECOMPLETED"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                  _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, "Synchronization completed....")
              End If


              ' The result reflects only the last SynchronizeLink call; it stays False if no link
              ' reached that call.
              tempResults = linkSynchronized

          Catch addinExcp As TFS_DOORS_addin.AddinException
              Throw addinExcp
          End Try

          Return tempResults

  End Function

  ' --------------------------------------------------------------------------------

  Public Function DeleteWorkItemLink(ByVal inWorkItem As WorkItem, ByVal linkObject As Link, _
                                     ByRef supression As Boolean, ByRef errorMessage As String) As Boolean

    ' Deletes a DOORS link of inWorkItem through Link.DeleteWorkItemLink. With supression set it
    ' asks nothing, does not save the work item and raises nothing for error text; otherwise it
    ' confirms first, saves the work item when the deletion changed it, and turns any error text
    ' into a DOORSLINKERROR AddinException.
    Dim tempResult As Boolean = False
    Dim count As Integer = 0
    Dim tempWorkItem As WorkItem = Nothing
    Dim tempResponse As DialogResult = DialogResult.None
    Dim message As String = String.Empty

    Dim tempConfirmationMessage As String = _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")

    If Not (supression) Then

      ' The confirmation names the link by its title; a No answer returns False with errorMessage
      ' set to "No".
      message = Utils.CenterMessage(_addinManager.GetString("DELETELINKERROR3") & " " & linkObject.GetTitle(), " ", tempConfirmationMessage, "", "")
      tempResponse = MessageBox.Show(message, "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

      If (tempResponse = DialogResult.No) Then
        errorMessage = tempResponse.ToString()
        Return False
      End If

    End If

          Try

              errorMessage = String.Empty
              tempWorkItem = inWorkItem
              linkObject.SourceWorkItem = tempWorkItem
              linkObject.DoorsClassObject = DoorsClass
              count = 0

              ' Any exception from fetching the document service, deleting or saving is logged and
              ' replaced by a DOORSLINKERROR AddinException.
              tempResult = linkObject.DeleteWorkItemLink(GetDocumentService(), tempWorkItem, errorMessage, count)
              If Not (supression) Then

                  If (tempResult) Then
                      ' The work item is saved only when the delete reported success and left
                      ' unsaved changes.
                      If (tempWorkItem.IsDirty) Then
                          tempWorkItem.Save()
                          tempResult = True
                      End If
                  End If
              End If

          Catch excp As Exception
              _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.WITDELETIONERROR)
              Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORSLINKERROR, _addinManager.GetString("WORKITEMLINKDELETION"))
          End Try

          ' Error text left by the delete becomes an exception only when not suppressed; in
          ' suppressed mode the caller receives it through errorMessage.
          If (Not supression) Then
              If (errorMessage.Length > 0) Then
                  ' Need to handle some error
                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, errorMessage)
                  Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORSLINKERROR, _addinManager.GetString("WORKITEMLINKDELETION"))
              End If
          End If

          Return tempResult

  End Function
  ' --------------------------------------------------------------------------------

  ' Check to see if Link is already there.
  Public Function IsDuplicateDoorsLink(ByVal workItem As WorkItem, ByVal url As String) As Boolean

    ' Compares each link's URL from Utils.GetLinkUrl with url by exact, case-sensitive string
    ' equality and stops at the first match; a work item without links gives False.
    Dim tempLink As Microsoft.TeamFoundation.WorkItemTracking.Client.Link = Nothing

    ' Scan workitems for this item.
    Dim tempUrl As String = String.Empty

    Dim alreadyLinked As Boolean = False

    For Each tempLink In workItem.Links
      tempUrl = Utils.GetLinkUrl(tempLink)
      If (tempUrl.Equals(url)) Then
        alreadyLinked = True
        Exit For
      End If
    Next

    Return alreadyLinked

  End Function

  ' --------------------------------------------------------------------------------

  Public Function IsExternalLinkExist(ByVal doorsLink As Link, ByVal url As String, ByVal workItem As WorkItem, ByVal isMessagesDisplay As Boolean) As Boolean

    ' set the source work item first.
    doorsLink.SourceWorkItem = workItem
    ' The link is bound to the work item and this manager's DOORS instance before
    ' Link.IsExternalLinkExist performs the check and shows any messages.
    doorsLink.DoorsClassObject = DoorsClass

    Return doorsLink.IsExternalLinkExist(isMessagesDisplay)

  End Function

  ' --------------------------------------------------------------------------------
  Public Sub NavigateToTarget(ByVal doorsLink As Link, ByVal url As String, ByVal workItem As WorkItem)

    ' Called when the user selects to navigate to the DOORS item, which means
    ' we will switch to DOORS and highlight this item.
    ' Set work item on link object for updating purposes.

    doorsLink.SourceWorkItem = workItem
    ' Binds the link in the same way as IsExternalLinkExist, then lets Link.NavigateToTarget act
    ' with the current document service.
    doorsLink.DoorsClassObject = DoorsClass
    doorsLink.NavigateToTarget(GetDocumentService())

  End Sub


  ' --------------------------------------------------------------------------------

  Public Function DoDrop(ByVal sender As Object, ByVal eventArgs As DragEventArgs) As Boolean
    ' Handles a drop on the tab: the dropped OEM text is split into URLs, each DOORS URL is linked
    ' to the current work item, the work item is saved, and a matching link is written into DOORS.
    ' Returns True when at least one DOORS write succeeded; with no current work item it does
    ' nothing and returns False.
    Dim tempReponse As Boolean
    Dim doorsUri As String = String.Empty
    Dim tempMessage As String = String.Empty

    Dim droppedUrl As String
    Dim droppedUrls As Collection = Nothing

    Dim workItem As WorkItem = Nothing

    Dim workItemTestUrl As String = String.Empty

    tempReponse = False
    droppedUrl = Nothing


    workItem = Me.WorkItemDatasource

    If (workItem IsNot Nothing) Then

              doorsUri = eventArgs.Data.GetData(DataFormats.OemText)

              ' The OEM text may carry several DOORS URLs joined by "::::";
              ' ParseDoorsUrlInformation drops the empty pieces.
              droppedUrls = ParseDoorsUrlInformation(doorsUri)

              eventArgs.Data.SetData(workItem.Uri.AbsoluteUri)
              ' The wait cursor stays until the loop and the summary finish; the summary message
              ' is shown whatever the individual results were.
              Cursor.Current = Cursors.WaitCursor
              For Each droppedUrl In droppedUrls
                  _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.RECEIVEDURI & " " & doorsUri)
                  If (Utils.IsDOORSUrl(droppedUrl)) Then

                      ' createWitLinkAfterDragDrop also returns True when the link already exists,
                      ' so an existing link still leads to a save and a new DOORS write.
                      If (createWitLinkAfterDragDrop(workItem, droppedUrl, False, tempMessage)) Then

                          Try
                              ' Saved before the DOORS call so the work item's stored id goes into
                              ' the web URL written to DOORS.
                              workItem.Save()
                              tempMessage = String.Empty
                              workItemTestUrl = GetWorkItemUrl(workItem) & "/" & workItem.Project.Name & "/_workItems#id=" & Convert.ToString(workItem.Id) & "&_a=edit"
                              If (DoorsClass.CreateWorkItemLink(droppedUrl, workItem, workItemTestUrl, 0, DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, tempMessage)) Then
                                  tempReponse = True
                              Else
                                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, tempMessage)
                                  If (tempMessage.Equals("Could Not Connect To DOORS")) Then
                                      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
                                      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_RUNNING, _addinManager.GetString("DOORSCONNECTIONERROR"))
                                  End If
                              End If
                          Catch tempException As Exception
                              ' Non-add-in exceptions are logged with their message; all
                              ' exceptions are rethrown, which ends the drop for any remaining
                              ' URLs.
                              If Not (TypeOf (tempException) Is TFS_DOORS_addin.AddinException) Then
                                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, tempException.Message())
                              End If
                              Throw tempException
                          End Try
                      End If
                  Else
                      MessageBox.Show(_addinManager.GetString("DODROPMESSAGE2") & vbCrLf & droppedUrl, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                  End If
              Next

              MessageBox.Show(_addinManager.GetString("DODROPMESSAGE3") & " " & workItem.Id.ToString() & " " & _addinManager.GetString("DODROPMESSAGE4"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)

          End If

          Cursor.Current = Cursors.Default
          Return tempReponse

  End Function

  ' --------------------------------------------------------------------------------

  Public Sub DragEntered(ByVal sender As Object, ByVal eventArgs As DragEventArgs)

    ' Any drag that offers text is accepted with every effect; the content itself is only examined
    ' on drop.
    _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DRAGGEDENTERED)

    ' Check to see if the data is text.
    If eventArgs.Data.GetDataPresent(DataFormats.Text) Then
      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DRAGENTEREDEFFECT)
      eventArgs.Effect = DragDropEffects.All
    Else
      eventArgs.Effect = DragDropEffects.None
    End If

  End Sub

  ' --------------------------------------------------------------------------------

  Public Sub HookedEvents()

    ' Subscribes to document added and removed events, then passes each already open document
    ' through DocumentAdded, so _activeDocument is set even for documents opened before the hook.
    Dim tempException As TFS_DOORS_addin.AddinException = Nothing
    Try

      ' Hook up events
      AddHandler GetDocumentService().DocumentAdded, AddressOf DocumentAddedHandler
      AddHandler GetDocumentService().DocumentRemoved, AddressOf DocumentRemoveHandler

      Dim tempDocument As IWorkItemTrackingDocument = Nothing


      ' Traverse all work item tracking documents already open.
      For Each tempDocument In GetDocumentService.GetDocuments
        DocumentAdded(tempDocument)
      Next
    Catch tempException
      tempException.RaiseException()

    End Try


  End Sub


  ' --------------------------------------------------------------------------------

  Public Function GetDroopedDoorsUrl() As String
    ' Asks DOORS for its current result as XML and returns the root element's URL attribute. Every
    ' failure, including a lost connection, a missing URL attribute or malformed XML, ends as a
    ' DOORS_NOT_RUNNING AddinException, because the Catch below also wraps the AddinException
    ' thrown inside.
    Try
      Dim doorsUrl As String = String.Empty

      Dim xmlDocument As System.Xml.XmlDocument = New XmlDocument
      ' Clearing XmlResolver keeps LoadXml from fetching external resources referenced by the
      ' DOORS text; the same is done wherever this class parses DOORS XML.
      xmlDocument.XmlResolver = Nothing
      Dim doorsInfo As String = String.Empty

      Dim doorsErrors As String = String.Empty
      doorsInfo = Me.DoorsClass.GetDoorsResult(doorsErrors)
      If (doorsErrors.Equals("Could Not Connect To DOORS")) Then ' this identifies whether DOORS is running
        _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
        Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSCONNECTIONERROR"))
      End If

      xmlDocument.LoadXml(doorsInfo)

      doorsUrl = xmlDocument.DocumentElement.Attributes("URL").Value.ToString()

      Return doorsUrl

    Catch excpDoors As Exception

      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.RETRIEVEDOORSINFOERROR)
      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_RUNNING, _addinManager.GetString("GETDROPPEDDOORSURLERROR1") & vbCrLf & _addinManager.GetString("GETDROPPEDDOORSURLERROR2"))
    End Try

  End Function

  ' --------------------------------------------------------------------------------


  Public Function createWitLinkAfterDragDrop(ByRef tempWorkItem As WorkItem, ByRef doorsUrl As String, _
                                             ByVal isFirstTime As Boolean, _
                                             ByRef errorMessage As String) As Boolean

    ' Decides whether a DOORS object may be linked, then calls CreateWorkItemLink. Object details
    ' come from the current DOORS result or, when that is not XML, from GetRequirementInfo for
    ' doorsUrl; if neither works the user may go on without them, recorded as DialogResult.Ignore.
    ' Objects whose IsDeleted attribute is true or whose CanWrite attribute is false are refused
    ' with an AddinException, and an empty doorsUrl is filled from the XML URL attribute.
    Dim xmlDocument As System.Xml.XmlDocument = New XmlDocument
    xmlDocument.XmlResolver = Nothing
    Dim attributes As System.Xml.XmlAttributeCollection

    Dim createLinkOption As Boolean = False
    Dim canWriteLink As Boolean
    Dim deletedObject As Boolean
    Dim configuredDoorsInfo As String = String.Empty
    Dim tempResponse As DialogResult = DialogResult.None

    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.CREATEWITLINKAFTERDRAGDROP & " " & tempWorkItem.Id.ToString() & My.Resources.REV & " " & tempWorkItem.Rev.ToString() & " " & My.Resources.URL & " " & doorsUrl)

    configuredDoorsInfo = Me.DoorsClass.GetDoorsResult(errorMessage)

    ' The exact text "Could Not Connect To DOORS" in errorMessage means DOORS is not reachable and
    ' aborts before any XML is read.
    If (errorMessage.Equals("Could Not Connect To DOORS")) Then ' this identifies whether DOORS is running
      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSCONNECTIONERROR"))
    End If

    Try
      xmlDocument.LoadXml(configuredDoorsInfo)
    Catch excp As Exception
      ' No DOORS result... read the requirement information instead.
      Try
        ' Any exception in this block but the AddinExceptions thrown in it lands in the catch
        ' below and leads to the Yes/No prompt.
        If (doorsUrl.Length > 0) Then
          ' With a URL at hand, details are requested for that object; if this text does not parse
          ' either, the Catch below is reached.
          configuredDoorsInfo = Me.DoorsClass.GetRequirementInfo(doorsUrl, 2, errorMessage)
          If (errorMessage.Equals("Could Not Connect To DOORS")) Then
            _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
            Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSCONNECTIONERROR"))
          End If
          xmlDocument.LoadXml(configuredDoorsInfo)
        Else
          ' Without a URL there is no fallback: the error is shown to the user and thrown with the
          ' CANCELTXT text in front.
          errorMessage = Utils.CenterMessage(_addinManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR1") & " " & doorsUrl, " " + _addinManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR2"), "", "", "")
                      MessageBox.Show(errorMessage, "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)

                      errorMessage = _addinManager.GetString("CANCELTXT") & errorMessage

                      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.RETRIEVEDOORSINFOERROR1)

                      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, errorMessage)

        End If
      Catch excp2 As Exception When Not TypeOf excp2 Is TFS_DOORS_addin.AddinException

        errorMessage = Utils.CenterMessage(_addinManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR3"), " ", _addinManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR4"), " ", "  " + _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4"))

        ' Yes lets the link be created without DOORS details; Ignore then tells the code below and
        ' CreateWorkItemLink to use defaults and the passed URL.
        tempResponse = MessageBox.Show(errorMessage, "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

        If (tempResponse = DialogResult.No) Then
          errorMessage = _addinManager.GetString("CANCELTXT") & errorMessage
          _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.RETRIEVEDOORSINFOERROR)
          Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, errorMessage)
        Else
          tempResponse = DialogResult.Ignore
        End If

      End Try
    End Try

          ' Read in the DOORS Link.. check to determine if user has WRITE LINK option based on rights or Not
          If (tempResponse = DialogResult.Ignore) Then
              ' Ignore assumes write access and a non-deleted object, since no attributes are
              ' available.
              canWriteLink = True
              deletedObject = False
          Else
              attributes = xmlDocument.DocumentElement.Attributes
              ' CanWrite and IsDeleted are converted from attribute text to Boolean by VB's
              ' implicit conversion, so "True" or "False" work while other non-numeric text
              ' throws; that exception, like a missing attribute, leaves this method unhandled.
              canWriteLink = attributes.ItemOf("CanWrite").Value
              deletedObject = attributes.ItemOf("IsDeleted").Value

              ' An empty doorsUrl is replaced by the XML URL; because the parameter is ByRef, the
              ' caller's variable changes too.
              If (doorsUrl.Length = 0) Then
                  doorsUrl = attributes.ItemOf("URL").Value
              End If
          End If

          If (deletedObject) Then
              errorMessage = _addinManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR5")
              _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.UNABLETOCREATESOFTDELETED)
              Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, errorMessage)
          End If

    If (canWriteLink) Then
              ' tempResponse is passed on so CreateWorkItemLink knows whether to read the URL from
              ' the XML; the suppression flag is always False here.
              createLinkOption = CreateWorkItemLink(doorsUrl, tempWorkItem, xmlDocument, tempResponse, False, errorMessage)
          Else
              errorMessage = _addinManager.GetString("CREATEWITLINKAFTERDRAGDROPERROR6")
              _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.UNABLETOCREATENOWRITEPERMISSION)
              Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, errorMessage)
          End If

    Return createLinkOption

  End Function

  ' --------------------------------------------------------------------------------

  ' This will create a Doors Link for specified DOORS element. Typically read from the
  ' keyboard or drag/drop function.

  Public Function CreateWorkItemLink(ByRef url As String, ByRef tempWokItem As WorkItem, _
                                     ByRef xmlDocument As XmlDocument, ByRef results As DialogResult, _
                                     ByRef isSuppressionOn As Boolean, ByRef errorMessage As String) As Boolean

    ' CreateDOORS Link
    Dim tempResult As Boolean = False
    ' Adds a DOORS link for the URL to the work item unless one with the same URL exists. A
    ' duplicate shows a message and returns True just as a new link does; any exception from
    ' Link.CreateLink is logged and swallowed, so the method returns False.
    Dim doorsLink As Link = Nothing
    Dim outUrl As String = String.Empty

    outUrl = String.Empty
    ' The link URL comes from the XML's URL attribute, not from the url argument, unless the user
    ' went on without the XML (Ignore).
    outUrl = If(results = DialogResult.Ignore, url, xmlDocument.DocumentElement.Attributes("URL").Value.ToString())

    ' The duplicate check uses the URL chosen above, so for a usable XML it compares the XML URL
    ' attribute rather than the url argument.
    If (IsDuplicateDoorsLink(tempWokItem, outUrl)) Then

      ' Display the Link Information.
      MessageBox.Show(_addinManager.GetString("CREATEWORKITEMLINKMESSAGE1") & " " & outUrl & vbCrLf & " " + _addinManager.GetString("CREATEWORKITEMLINKMESSAGE2"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
      errorMessage = _addinManager.GetString("CREATEWORKITEMLINKMESSAGE3") & " " & outUrl & vbCrLf & _addinManager.GetString("CREATEWORKITEMLINKMESSAGE2")
              Return True

    End If

          Try
              doorsLink = New Link
              ' CreateLink receives the document service, the work item's collection and the XML;
              ' on success errorMessage is replaced by a success text naming the URL.
              If (doorsLink.CreateLink(outUrl, GetDocumentService(), tempWokItem, tempWokItem.Store.TeamProjectCollection, xmlDocument, results, isSuppressionOn, errorMessage)) Then
                  tempResult = True
                  errorMessage = _addinManager.GetString("CREATEWORKITEMLINKMESSAGE3") & " " & outUrl & vbCrLf & _addinManager.GetString("CREATEWORKITEMLINKMESSAGE4")
              End If
          Catch excpLink As Exception
              _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.CREATEWITLINKAFTERDRAGDROPERROR & " " & tempWokItem.Id.ToString())
          End Try

          doorsLink = Nothing
          Return tempResult

  End Function

  ' --------------------------------------------------------------------------------

  ' Copy work item

  Public Sub CopyWorkItem()

    ' Create a new work item of the same type.
    ' Copy the title and the DOORS links to the new work item.
    ' Save the new work item.
    Dim tempBuilder As New StringBuilder
    ' Opens a new work item of the source's type in the active results document's project, copies
    ' the title and the DOORS links, saves it and reports the new id and link count. It needs both
    ' _activeDocument and _workItem to be set. If anything fails after the new document exists,
    ' FillRequieredWorkItemValues tries to fill required fields and save; earlier failures
    ' propagate. The Finally releases the document on every path, also after Exit Sub.
    Dim tempResults As DialogResult
    Dim errorMessage As String
    Dim linksCopied As Boolean
    Dim count As Integer
    If _activeDocument Is Nothing Then Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("TFSWITDOCERROR"))
    Dim projectCollection As TfsTeamProjectCollection = _activeDocument.TeamProjectCollection
    Dim newWorkItem As WorkItemDocument = Nothing

    linksCopied = False
    count = 0
    errorMessage = String.Empty
    tempResults = DialogResult.None

    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.COPYWIT)

    Try

      ' Me is passed as the owner of the new document, matching the Release(Me) in the Finally.
      newWorkItem = GetDocumentService().CreateWorkItem(projectCollection, _activeDocument.TeamProject, _workItem.Type.Name, Me)

      If Not (newWorkItem.IsLoaded) Then
        newWorkItem.Load()
      End If

      newWorkItem.Item.Title = _workItem.Title

      ' tempBuilder lists copied field names; FillRequieredWorkItemValues appends the required
      ' fields it fills.
      tempBuilder.Append("Title" & vbCrLf)

      linksCopied = CopyDoorsLinksToWorkItem(newWorkItem.Item, _workItem, errorMessage, count)

      ' The exact text "No Links Copied." means the user declined in CopyDoorsLinksToWorkItem; the
      ' copy then stops without saving the new work item.
      If (errorMessage.Equals("No Links Copied.")) Then
        errorMessage = _addinManager.GetString("COPYDOORSLINKTOWORKITEMERROR1")
        Exit Sub
      End If

      ' False here means no link was copied although the user agreed; the user may still save a
      ' copy without links or stop.
      If Not (linksCopied) Then
        tempResults = MessageBox.Show(_addinManager.GetString("COPYWORKITEMMESSAGE1"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If (tempResults.Equals(DialogResult.No)) Then
          errorMessage = _addinManager.GetString("COPYWORKITEMERROR1")
          Exit Sub
        End If
      End If

      ' Save the document.
      newWorkItem.Save()

      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.WITCREATEDWITHID & " " & newWorkItem.Item.Id.ToString() & vbCrLf & count.ToString() & " " & My.Resources.DOORSLINKCOPIED)

      MessageBox.Show(_addinManager.GetString("COPYWORKITEMMESSAGE3") & " " & newWorkItem.Item.Id.ToString() & vbCrLf & String.Format(_addinManager.GetString("COPYWORKITEMMESSAGE4"), count.ToString()), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)

    Catch excp As Exception When newWorkItem IsNot Nothing

      ' Only exceptions raised after the new document was created reach this handler; the filter
      ' lets earlier ones, such as a failed CreateWorkItem, pass to the caller.
      FillRequieredWorkItemValues(newWorkItem, tempBuilder)

    Finally
      If newWorkItem IsNot Nothing Then newWorkItem.Release(Me)
    End Try

  End Sub

  ' --------------------------------------------------------------------------------

  Private Sub FillRequieredWorkItemValues(ByRef workItemDocument As WorkItemDocument, ByRef copiedFields As StringBuilder)

    ' For each editable required field of the new work item, copies the value of the same-named
    ' field from _workItem and saves at once; if that save fails the field returns to its original
    ' value and the loop continues. A final save follows, and its failure is reported as a
    ' WIT_ERROR AddinException.
    _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.FILLREQUIREDINFO)
    Dim tempField As Field

    For Each tempField In workItemDocument.Item.Fields
      If (tempField.IsEditable = True And tempField.IsRequired = True) Then
        tempField.Value = _workItem.Fields.Item(tempField.Name).Value
        ' The field name is appended even when the value is later reverted.
        copiedFields.Append(tempField.Name & vbCrLf)
        Try
          workItemDocument.Save()

        Catch excp As Exception
          tempField.Value = tempField.OriginalValue
        End Try
      End If
    Next

    Try
      workItemDocument.Save()
    Catch excp As Exception
      _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.UNABLETOSAVEWIT)
      Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.WIT_ERROR, _addinManager.GetString("FILLREQUIREDWORKITEMVALUESERROR"))
    End Try


  End Sub

  ' --------------------------------------------------------------------------------

  Public Function CopyDoorsLinksToWorkItem(ByRef destinationWorkItem As WorkItem, ByRef sourceWorkItem As WorkItem, _
                                           ByRef errorMessage As String, ByRef count As Integer) As Boolean
    ' Copies each DOORS link of sourceWorkItem to destinationWorkItem: details come from
    ' GetRequirementInfo, objects marked deleted or without write access are skipped, and for the
    ' rest the TFS link is created, the destination saved and a link written into DOORS. count and
    ' the result reflect successful DOORS writes; errorMessage is reset per link, so afterwards it
    ' holds only the last link's text.
    Dim tempResult As Boolean = False
    Dim tempLink As Link
    Dim doorsUrl As String
    Dim doorsInfo As String
    Dim xmlDocument As System.Xml.XmlDocument
    Dim attributes As System.Xml.XmlAttributeCollection
    Dim canWriteLink As Boolean
    Dim deletedObject As Boolean

    Dim tempResponse As DialogResult = DialogResult.None
    Dim tempOutLink As Microsoft.TeamFoundation.WorkItemTracking.Client.Link = Nothing
    Dim tempResponse2 As DialogResult = DialogResult.None

    doorsInfo = String.Empty
    xmlDocument = New XmlDocument
    xmlDocument.XmlResolver = Nothing
    attributes = Nothing
    canWriteLink = False
    deletedObject = False
    tempLink = Nothing

    ' With no links the user is asked whether to go on; either answer returns True, and No also
    ' sets "No Links Copied.", which CopyWorkItem uses to stop.
    If (sourceWorkItem.Links.Count = 0) Then
      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.COPYWITLINKS)
      tempResponse2 = MessageBox.Show(_addinManager.GetString("COPYDOORSLINKTOWORKITEMMESSAGE1"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
      If (tempResponse2.Equals(DialogResult.No)) Then
        errorMessage = "No Links Copied."
        _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.LINKSNOTCOPIED)
      End If
      Return True
    End If

    Dim tempMessage As String = _addinManager.GetString("COPYDOORSLINKTOWORKITEMMESSAGE3")

    Dim tempConfirmationMessage As String = String.Format(tempMessage, sourceWorkItem.Links.Count.ToString()) + vbCrLf + _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4")

    tempResponse = MessageBox.Show(tempConfirmationMessage, "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
    ' Declining the copy returns False with the same marker text.
    If (tempResponse = DialogResult.No) Then
      errorMessage = "No Links Copied."
      Return False
    End If

    count = 0
          For Each tempOutLink In sourceWorkItem.Links
              errorMessage = String.Empty
              tempLink = New Link
              tempLink.Initalize(sourceWorkItem, tempOutLink, Me.DoorsClass, errorMessage)

              doorsUrl = tempLink.GetTargetUrl() ' That mean this should be URL
              If (Utils.IsDOORSUrl(doorsUrl)) Then
                  ' The error text, not the returned XML, decides success: any text skips the link
                  ' after logging, and the exact connection-lost text aborts with
                  ' DOORS_NOT_CONNECTED.
                  doorsInfo = DoorsClass.GetRequirementInfo(doorsUrl, 2, errorMessage)
                  If (errorMessage.Length > 0) Then
                      If (errorMessage.Equals("Could Not Connect To DOORS")) Then
                          _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
                          Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_CONNECTED, _addinManager.GetString("DOORSCONNECTIONERROR"))
                      End If
                      _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.RETRIEVEDOORSINFOERROR)
                  Else
                      ' The one XmlDocument is reused for every link, and LoadXml replaces its
                      ' content each time; CanWrite and IsDeleted are converted to Boolean by VB's
                      ' implicit conversion.
                      xmlDocument.LoadXml(doorsInfo)
                      attributes = xmlDocument.DocumentElement.Attributes
                      canWriteLink = attributes.ItemOf("CanWrite").Value
                      deletedObject = attributes.ItemOf("IsDeleted").Value

                      ' Read in the DOORS Link and...
                      ' determine if user has WRITE LINK option based on rights or Not
                      If (deletedObject) Then
                          errorMessage = "Unable to create link - DOORS Object is Soft Deleted..."
                          _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, errorMessage)
                      ElseIf (canWriteLink) Then

                          ' DialogResult.OK makes CreateWorkItemLink take the URL from the XML,
                          ' and a link that already exists on the destination also returns True
                          ' here.
                          If (CreateWorkItemLink(doorsUrl, destinationWorkItem, xmlDocument, DialogResult.OK, False, errorMessage)) Then

                              Try
                                  ' The destination is saved first because the web URL written to
                                  ' DOORS embeds its id; a failed save aborts with WIT_ERROR.
                                  destinationWorkItem.Save()
                              Catch excp As Exception
                                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, "unable to save new workitem.")
                                  Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.WIT_ERROR, _addinManager.GetString("COPYDOORSLINKTOWORKITEMMESSAGE6"))
                              End Try

                              Dim tempWorkItemUrl As String = GetWorkItemUrl(destinationWorkItem) & "/" & destinationWorkItem.Project.Name & "/_workItems#id=" & Convert.ToString(destinationWorkItem.Id) & "&_a=edit"
                              ' Only a successful DOORS write counts; a failed write with any text
                              ' other than the connection-lost text stays in errorMessage until
                              ' the next link clears it.
                              If (DoorsClass.CreateWorkItemLink(doorsUrl, destinationWorkItem, tempWorkItemUrl, DOORS.TFS2DRS, DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorMessage)) Then
                                  tempResult = True
                                  count = count + 1

                                  _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.COPIEDLINK & " " & tempLink.GetTitle())

                              ElseIf (errorMessage.Equals("Could Not Connect To DOORS")) Then
                                  _addinManager.WriteErrorLogMessage(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSNOTCONNECTED)
                                  Throw New TFS_DOORS_addin.AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORS_NOT_RUNNING, _addinManager.GetString("DOORSCONNECTIONERROR"))
                              End If
                          End If
                      Else
                          errorMessage = "Unable to create link - No Write access to DOORS object..."
                          _addinManager.WriteVerbroseLogMessage(System.Reflection.MethodBase.GetCurrentMethod, errorMessage)
                      End If
                  End If
              End If
          Next

          Return tempResult

  End Function


  ''' <summary>
  ''' Typed Object but stored in a WorkItem field, so the setter converts implicitly and a value
  ''' that is not a WorkItem throws InvalidCastException; Nothing clears the current work item.
  ''' </summary>
  Property WorkItemDatasource() As Object
    Get
      Return _workItem
    End Get

    Set(ByVal Value As Object)
      _workItem = Value
    End Set
  End Property



  ''' <summary>
  ''' DOORS instance used by this manager and handed to Link objects; replacing it affects only
  ''' later calls, and Nothing makes calls through DoorsClass fail.
  ''' </summary>
  Property DoorsClass() As DOORS
    Get
      Return _doors
    End Get
    Set(ByVal value As DOORS)
      _doors = value
    End Set
  End Property

End Class
