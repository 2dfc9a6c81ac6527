Option Explicit On
Imports System.ComponentModel
Imports Microsoft.TeamFoundation.Client
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.TeamFoundation.Framework.Client
Imports System.Windows.Forms
Imports System.Resources
Imports DoorsTypeLibrary

''' <summary>
''' Two-step wizard: ActivePanel 1 is the connection panel, 2 is the collection list with the
''' Migrate button. The Next button's action depends on ActivePanel.
''' </summary>
Public Class MigrationWizard
    ' Flag for identifying active panel
    Public Property ActivePanel As Integer = 0

    ' Handler to Teamproject collection service
    Private _tpcService As ITeamProjectCollectionService = Nothing

    ' Handler to migration handler
    Private _migrationHandler As MigrationWizardHandler = Nothing

    ' Flag identifying the URL type being used
    Public Property Protocol As String = Nothing

    ' TFS URL
    Public Property TFSUrl As String = Nothing

    ' Flag to identify whether work item upgrade is in progress
    Public Property IsinProgress As Boolean = False

    ' Tracing helper for logging purpose
    Private _tracingHelper As TracingHelper = Nothing

    ' Variable for storing the total work item count
    Public Property TotalWorkItemCount As Integer = 0

    ''' <summary>
    ''' Created on first use by ConectToDOORS. It stays Nothing if the COM object cannot be created,
    ''' and the next work item tries again.
    ''' </summary>
    Public Property DOORSTypeLibrary As DoorsTypeLibrary.DoorsDXL = Nothing

    ' Query for fetching DOORSTFS Upgrade 
    Public Property DOORSTFSUpgradeQuery As String = String.Format("Select [Title] From WorkItems Where [Work Item Type] = 'Task'")

    ' Variable for resource manager 
    Dim _resourceManager As ResourceManager = Nothing

    ' Variable which indicates if connection details are oriented properly
    Dim isConnectionDetailsAdjusted As Boolean = False

    ''' <summary>
    ''' Function for checking if given URL is a proper DOORS URL
    ''' </summary>
    ''' <param name="url"></param>
    ''' <returns></returns>
    Private Function IsDOORSUrl(ByRef url As String) As Boolean
        Dim isDOROSUrl As Boolean = False
        ' Case-insensitive prefix test on the first five characters. Non-DOORS links and the empty
        ' string set for other link types return False.
        If StrComp(Strings.Left(url, 5), "doors", CompareMethod.Text) = 0 Then
            isDOROSUrl = True
        End If
        Return isDOROSUrl
    End Function

    ''' <summary>
    ''' Function for invoking UI update based on Progress reporting
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs)
        ' Advances by Step, which InitMigrationProcess sets to 1, so each ReportProgress call from
        ' MigrateWorkItem moves the bar one work item.
        TFSProgressBar.PerformStep()
    End Sub

    ''' <summary>
    ''' Function for setting the titles of GUI elements after an language change 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetLocalization()
        TFS_ServerName.Text = _resourceManager.GetString("TFSSERVERNAME")
        TFSConnectionDetail.Text = _resourceManager.GetString("TFSCONNECTIONDETAILS")
        TFS_Path.Text = _resourceManager.GetString("TFSPATH")
        TFS_PortNumber.Text = _resourceManager.GetString("TFSPORTNUMBER")
        TFS_Protocol.Text = _resourceManager.GetString("TFSPROTOCOL")
        TFSBack.Text = _resourceManager.GetString("TFSBACK")
        TFSNext.Text = _resourceManager.GetString("TFSNEXT")
        TFSCancel.Text = _resourceManager.GetString("TFSCLOSE")
        TFS_TeamProjectCollection.Text = _resourceManager.GetString("TFSPROJECTCOLLECTIONS")
        TFS_UpgradeMessage.Text = _resourceManager.GetString("TFSUPGRADEMRSSAGE")
        Me.Text = _resourceManager.GetString("MIGRATIONWIZARD")
    End Sub

    ''' <summary>
    ''' Function for handling the background worker completed action
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UpgradationProcessCompleted(ByVal sender As Object, ByVal e As RunWorkerCompletedEventArgs)
        ' Runs after the worker has exited, whether all collections finished or the run was
        ' cancelled, so the completion message appears in both cases.
        IsinProgress = False
        Cursor.Current = Cursors.Default
        TFSProgressBar.Value = 0
        TFSProgressBar.Visible = False
        TFS_UpgradeMessage.Visible = True
        TFSBack.Enabled = True
        MigrationBackgroundWorker.Dispose()
        ' Handlers are detached here because InitMigrationProcess adds them on every run. Leaving
        ' them attached would run the migration once per earlier run.
        RemoveHandler MigrationBackgroundWorker.DoWork, AddressOf StartMigrationProcess
        RemoveHandler MigrationBackgroundWorker.ProgressChanged, AddressOf ProgressChanged
        RemoveHandler MigrationBackgroundWorker.RunWorkerCompleted, AddressOf UpgradationProcessCompleted
        MessageBox.Show(_resourceManager.GetString("MIGRATIONCOMPLETED"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Function for retreiving the teamproject collection after input parameters
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProcessConnectionPanel()
        Dim configurationServer As TfsConfigurationServer = Nothing
        Dim collection As TFSCollection = Nothing
        Dim projectCollection As TfsTeamProjectCollection = Nothing
        Dim wic As WorkItemCollection = Nothing
        Dim wiStore As WorkItemStore = Nothing

        wic = Nothing
        collection = Nothing

        ' Cleared first so pressing Next again after Back does not list the collections twice.
        TeamProjectCollectionList.Items.Clear()
        TotalWorkItemCount = 0
        If (TFSHttpProtocol.Checked = True) Then
            Protocol = "http"
        End If
        If (TFSHttpsProtocol.Checked = True) Then
            Protocol = "https"
        End If

        TFSUrl = Protocol + "://" + TFSServerName.Text + ":" + TFSPortNumber.Text + "/" + TFSPath.Text
        configurationServer = TfsConfigurationServerFactory.GetConfigurationServer(New Uri(TFSUrl))
        _tpcService = configurationServer.GetService(Of ITeamProjectCollectionService)()
        For Each projectCollectionReference As TeamProjectCollection In _tpcService.GetCollections()
            Try
                projectCollection = New Microsoft.TeamFoundation.Client.TfsTeamProjectCollection(New Uri(TFSUrl + "/" + projectCollectionReference.Name))
                wiStore = New WorkItemStore(projectCollection)
                wic = wiStore.Query(DOORSTFSUpgradeQuery)
                ' Sums the task counts of the listed collections. This total becomes the progress
                ' bar maximum.
                TotalWorkItemCount = TotalWorkItemCount + wic.Count
                collection = New TFSCollection
                collection.TfsCollection = projectCollection
                TeamProjectCollectionList.Items.Add(collection)
            Catch ex As Exception
                ' A collection that fails here is logged and left out of the list. Migration only
                ' walks listed collections.
                _tracingHelper.WriteLog(My.Resources.FETCHINGTFSCOLLECTIONERROR + " " + projectCollectionReference.Name + ": " + ex.Message)
            End Try
        Next
        Cursor.Current = Cursors.Default
    End Sub

    ''' <summary>
    ''' Function for initiating the migration process
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitMigrationProcess()
        ' The migration runs the query again, so the actual item count can differ from this
        ' maximum.
        TFSProgressBar.Maximum = TotalWorkItemCount
        TFSProgressBar.Step = 1
        AddHandler MigrationBackgroundWorker.DoWork, AddressOf StartMigrationProcess
        AddHandler MigrationBackgroundWorker.ProgressChanged, AddressOf ProgressChanged
        AddHandler MigrationBackgroundWorker.RunWorkerCompleted, AddressOf UpgradationProcessCompleted
        MigrationBackgroundWorker.RunWorkerAsync()
    End Sub


    ''' <summary>
    ''' Function for migrating each teamproject collection inside TFS
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StartMigrationProcess(ByVal sender As Object, ByVal e As DoWorkEventArgs)
        Dim teamcollection As TFSCollection

        ' Makes the Close button ask for confirmation and request cancellation instead of closing
        ' the form.
        IsinProgress = True
        Cursor.Current = Cursors.WaitCursor
        For Each teamcollection In TeamProjectCollectionList.Items
            Try
                ' -1 means MigrateWorkItem saw a cancellation request. e.Cancel marks the run as
                ' cancelled, and the remaining collections are skipped.
                If (MigrateCollection(teamcollection) = -1) Then
                    e.Cancel = True
                    Return
                End If
            Catch ex As Exception
                ' A failing collection is logged and the loop continues with the next one.
                _tracingHelper.WriteLog(My.Resources.MIGRATINGCOLLECTIONERROR + " " + teamcollection.TfsCollection.Name)
            End Try
        Next
        IsinProgress = False
    End Sub

    ''' <summary>
    '''  Function for migrating teamproject collection
    ''' </summary>
    ''' <param name="collection"></param>
    ''' <remarks></remarks>
    Private Function MigrateCollection(collection As TFSCollection) As Integer
        ' Runs the same task query used when listing, against this collection.
        Dim wiStore As WorkItemStore = New WorkItemStore(collection.TfsCollection)
        Dim wic As WorkItemCollection = wiStore.Query(DOORSTFSUpgradeQuery)
        For Each currentWorkItem As WorkItem In wic
            Try
                ' Migrate each work item 
                If (MigrateWorkItem(currentWorkItem, collection.TfsCollection) = -1) Then
                    ' Passes the cancellation up so StartMigrationProcess can stop the whole run.
                    Return -1
                End If
            Catch ex As Exception
                ' A work item that throws here is logged and gets no progress step.
                _tracingHelper.WriteLog(My.Resources.MIGRATINGWITERROR & " " & currentWorkItem.Id & " " & My.Resources.FROMCOLLECTION & " " & collection.TfsCollection.Name)
            End Try
        Next
        Return 1
    End Function

    ''' <summary>
    ''' Function for connecting to DOORS server
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ConectToDOORS()
        Dim ConnResult As String = Nothing
        Try
            ' Creates the DOORS DXL automation object.
            DOORSTypeLibrary = New DoorsTypeLibrary.DoorsDXL
            ConnResult = DOORSTypeLibrary.result
            Do While ConnResult.Equals("OK")
                ConnResult = DOORSTypeLibrary.result
            Loop
        Catch ex As Exception
            DOORSTypeLibrary = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Function for migrating work items 
    ''' </summary>
    ''' <param name="WorkItem"></param>
    ''' <param name="teamProjectCollection"></param>
    ''' <remarks></remarks>
    Private Function MigrateWorkItem(WorkItem As WorkItem, teamProjectCollection As Microsoft.TeamFoundation.Client.TfsTeamProjectCollection) As Integer
        ' Variable instnace for storing fetch url text
        Dim externallinkProperty As String = String.Empty

        ' Variable for holding Exteranl link class instance
        Dim externalLinkItem As ExternalLink = Nothing

        ' Variable for holding hyperlink instance
        Dim hyperlinkItem As Hyperlink = Nothing

        ' Variable for holding the link instance
        Dim workItemLink As Link = Nothing

        ' variable for holding DoorsTypeLibrary function string
        Dim doorsExternalLinkUpgradefunction As String = Nothing

        'variable for storing doors URL
        Dim doorsExternal2010Linkurl As String = Nothing

        'variable for storing the doors external 2012 link
        Dim doorsExternal2012LinkUrl As String = Nothing

        Dim linkResult As String = Nothing
        doorsExternalLinkUpgradefunction = Nothing

        ' Connect lazily. While the connection keeps failing, runStr on Nothing throws and each
        ' DOORS link is logged as an error.
        If DOORSTypeLibrary Is Nothing Then
            ConectToDOORS()
        End If


        For Each workItemLink In WorkItem.Links
            ' Checked before every link. A cancelled work item returns before ReportProgress, so
            ' it gets no progress step.
            If MigrationBackgroundWorker.CancellationPending Then
                Return -1
            End If
            Try
                ' Reset so a link that is neither Hyperlink nor ExternalLink yields "" and does
                ' not reuse the previous link's address.
                externallinkProperty = String.Empty

                ' Cast work item link to hyperlink
                If TypeOf workItemLink Is Hyperlink Then
                    hyperlinkItem = CType(workItemLink, Hyperlink)
                    externallinkProperty = hyperlinkItem.Location
                ElseIf TypeOf workItemLink Is ExternalLink Then
                    externalLinkItem = CType(workItemLink, ExternalLink)
                    externallinkProperty = externalLinkItem.LinkedArtifactUri
                End If

                If IsDOORSUrl(externallinkProperty) Then

                    ' Get TFS 2010 based DOORS upgrade URL  
                    doorsExternal2010Linkurl = GetExternalLinkUrl_2010(teamProjectCollection, WorkItem)
                    ' Get TFS 2012 based DOORS upgrade URL
                    doorsExternal2012LinkUrl = GetExternalLinkUrl_2012(teamProjectCollection, WorkItem)

                    ' Prepare the Doors function string
                    doorsExternalLinkUpgradefunction = "tfs_UpgradeObjectLink(" + ToDXLStringLiteral(externallinkProperty) + "," + ToDXLStringLiteral(doorsExternal2010Linkurl) + "," + ToDXLStringLiteral(doorsExternal2012LinkUrl) + ")"

                    ' Run Doors External link upgrade script 
                    DOORSTypeLibrary.runStr(doorsExternalLinkUpgradefunction)
                    ' An empty result counts as success. Any other text is logged as the DXL
                    ' message for this link.
                    linkResult = DOORSTypeLibrary.result

                    ' Chec the result of link migration
                    If linkResult.Equals("") Then
                        _tracingHelper.WriteLog(My.Resources.LINKMIGRATIONSUCCESS + " " + WorkItem.Id.ToString + " " + My.Resources.CORRESPONDINGOBJECT + " " + externallinkProperty)
                    Else
                        _tracingHelper.WriteLog(linkResult + " " + My.Resources.WIT + " " + WorkItem.Id.ToString + " " + My.Resources.STRINGOBJECT + " " + externallinkProperty)
                    End If
                End If
            Catch ex As Exception
                ' One failing link is logged and the remaining links of the same work item are
                ' still processed.
                _tracingHelper.WriteLog(My.Resources.DOORSEXTERNALLINKMIGRATIONERROR & " " & WorkItem.Id)
            End Try
        Next
        ' One step per work item, however many links it had.
        MigrationBackgroundWorker.ReportProgress(1)
        Return 1
    End Function

    ''' <summary>
    ''' Function for writing a value as a quoted DXL string literal
    ''' </summary>
    ''' <param name="value">Text to be passed to DXL</param>
    ''' <returns>Quoted DXL string literal</returns>
    ''' <remarks></remarks>
    Private Function ToDXLStringLiteral(ByVal value As String) As String
        ' Nothing becomes the empty literal "" so Replace is never called on Nothing.
        If value Is Nothing Then
            value = String.Empty
        End If
        ' Backslashes are doubled before quotes are escaped. Otherwise the backslash added for a
        ' quote would be doubled too. Example: a"b\c becomes "a\"b\\c". CR and LF become \r and \n
        ' so the literal stays on one line.
        Return Chr(34) + value.Replace("\", "\\").Replace(Chr(34), "\" + Chr(34)).Replace(vbCr, "\r").Replace(vbLf, "\n") + Chr(34)
    End Function

    ''' <summary>
    ''' Function generating TFS 2010 based DOORS upgrade url
    ''' </summary>
    ''' <param name="teamProjectCollection">Instance to the TFS teamproject collection</param>
    ''' <param name="targetWorkItem">Instance to Work item</param>
    ''' <returns>TFS 2010 based DOORS upgrade URL</returns>
    ''' <remarks></remarks>
    Private Function GetExternalLinkUrl_2010(ByVal teamProjectCollection As Microsoft.TeamFoundation.Client.TfsTeamProjectCollection, ByVal targetWorkItem As WorkItem) As String
        Dim DOORSUpgradeUrl As String = String.Empty
        Dim appendindex As Integer = 0
        Dim strippedString As String = String.Empty
        DOORSUpgradeUrl = teamProjectCollection.Uri.AbsoluteUri
        If (DOORSUpgradeUrl.Contains("/tfs/")) Then
            appendindex = DOORSUpgradeUrl.IndexOf("/tfs/")
            ' Strip away /tfs path
            strippedString = DOORSUpgradeUrl.Substring(0, appendindex)
            DOORSUpgradeUrl = strippedString + "/tfs/web/wi.aspx?id=" + Convert.ToString(targetWorkItem.Id)
        End If

        Return DOORSUpgradeUrl
    End Function

    ''' <summary>
    ''' Function generating TFS 2012 based DOORS upgrade url
    ''' </summary>
    ''' <param name="teamProjectCollection">Instance to the TFS teamproject collection</param>
    ''' <param name="targetWorkItem">Instance to Work item</param>
    ''' <returns>TFS 2012 based DOORS upgrade URL</returns>
    ''' <remarks></remarks>
    Private Function GetExternalLinkUrl_2012(ByVal teamProjectCollection As Microsoft.TeamFoundation.Client.TfsTeamProjectCollection, ByVal targetWorkItem As WorkItem) As String
        Dim DOORSUpgradeUrl As String = teamProjectCollection.Uri.AbsoluteUri
        DOORSUpgradeUrl = DOORSUpgradeUrl + "/" + targetWorkItem.Project.Name.ToLower() + "/" + "_workItems#id=" + Convert.ToString(targetWorkItem.Id) + "&_a=edit"
        Return DOORSUpgradeUrl
    End Function

    ''' <summary>
    ''' Function for generating specific error message
    ''' </summary>
    ''' <param name="exceptionMessage"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetErrorMessage(ByVal exceptionMessage As String) As String
        Dim errorMessage As String = String.Empty
        Dim messageString As String = 0
        Dim arrMessage As String()
        Dim messagePrefix As String
        ' Splits on colon or tab, so "TF30063: ..." gives "TF30063". "Invalid URI: Invalid port
        ' specified." gives "Invalid URI", which falls to Case Else and is then matched on the
        ' full message.
        arrMessage = exceptionMessage.Split(New Char() {":", Chr(9)})
        messageString = arrMessage.GetValue(0)

        Select Case messageString
            Case "TF30063"
                errorMessage = _resourceManager.GetString("TFSERROR1")
            Case "TF31002"
                errorMessage = _resourceManager.GetString("TFSERROR2")
            Case "HTTP code 404"
                errorMessage = _resourceManager.GetString("TFSERROR3")
            Case "TF400324"
                errorMessage = _resourceManager.GetString("TFSERROR4")
            Case Else
                messagePrefix = messageString.Substring(0, 2)
                If messagePrefix.Equals("TF") Then
                    errorMessage = _resourceManager.GetString("TFSERROR") + vbCrLf + exceptionMessage
                ElseIf exceptionMessage.Equals("Invalid URI: Invalid port specified.") Then
                    errorMessage = _resourceManager.GetString("INVALIDPORT")
                Else
                    errorMessage = exceptionMessage
                End If
        End Select

        Return errorMessage
    End Function

    ''' <summary>
    ''' Function for adjusting the GUI controls accourding to control size
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub AdjustControl()
        ' 86 is the minimum left edge for the input boxes and 230 the minimum panel width.
        Dim maxwidth As Integer = 86
        Dim formWidth As Integer = 230
        Dim maxWidthofSpatialControl As Integer

        ' Retreive the maximum width of buttons
        If (TFS_UpgradeMessage.Width > formWidth) Then
            ' Widens the layout so the localized upgrade message fits.
            formWidth = TFS_UpgradeMessage.Width + 6
        End If

        ' Align requied controls if the connection dtails are not correctly arranged
        If (Not isConnectionDetailsAdjusted) Then
            Me.Width = formWidth + 16
            TFSUpgradePanel.Width = formWidth
            TeamProjectCollectionList.Width = formWidth - 4
            TFSProgressBar.Width = formWidth - 4
            TFSConnectionPanel.Width = formWidth
            TFSConnectionDetail.Width = formWidth - 4

            ' Adjust the width of spactial controls 
            If (TFS_Path.Right + 5 > maxwidth) Then
                maxwidth = TFS_Path.Right + 5
            End If
            If (TFS_PortNumber.Right + 5 > maxwidth) Then
                maxwidth = TFS_PortNumber.Right + 5
            End If
            If (TFS_Protocol.Right + 5 > maxwidth) Then
                maxwidth = TFS_Protocol.Right + 5
            End If

            ' Align the controls
            TFSPath.Left = maxwidth
            TFSPortNumber.Left = maxwidth
            TFSHttpProtocol.Left = maxwidth
            TFSHttpsProtocol.Left = TFSHttpProtocol.Left + TFSHttpProtocol.Width + 5

            isConnectionDetailsAdjusted = True
        End If

        ' Arrange the buttons
        maxWidthofSpatialControl = TFSCancel.Width
        If (TFSNext.Width > maxWidthofSpatialControl) Then
            maxWidthofSpatialControl = TFSNext.Width
        End If
        If (TFSBack.Width > maxWidthofSpatialControl) Then
            maxWidthofSpatialControl = TFSBack.Width
        End If

        TFSCancel.Width = maxWidthofSpatialControl
        TFSNext.Width = maxWidthofSpatialControl
        TFSBack.Width = maxWidthofSpatialControl

        ' Right-aligned with a 3-pixel gap. Example: buttons 50 wide and a form 246 wide put
        ' Cancel at 176, Next at 123 and Back at 70.
        TFSCancel.Left = Me.Width - (maxWidthofSpatialControl + 20)
        TFSNext.Left = TFSCancel.Left - (maxWidthofSpatialControl + 3)
        TFSBack.Left = TFSNext.Left - (maxWidthofSpatialControl + 3)
    End Sub

    ''' <summary>
    ''' Returns to the connection panel. The collection list is rebuilt on the next Next.
    ''' </summary>
    Private Sub TFSBack_Click(sender As System.Object, e As System.EventArgs) Handles TFSBack.Click
        TFSConnectionPanel.BringToFront()
        TFSBack.Visible = False
        TFSNext.Text = _resourceManager.GetString("TFSNEXT")
        AdjustControl()
        ActivePanel = 1
    End Sub

    Private Sub TFSCancel_Click(sender As System.Object, e As System.EventArgs) Handles TFSCancel.Click
        ' During a run the form stays open. Confirming only requests cancellation, which
        ' MigrateWorkItem notices before its next link.
        If (IsinProgress) Then
            ' Task migration in progress. So, userconfirmation available for shutting down the application. 
            Dim cancelConfirmationResult As DialogResult = MessageBox.Show(_resourceManager.GetString("MIGRATIONINPROGRESS"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If cancelConfirmationResult = System.Windows.Forms.DialogResult.Yes Then
                ' Action to be taken when cancel operation initiated
                MigrationBackgroundWorker.CancelAsync()
            End If
        Else
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Order matters: the resource manager must exist before the welcome message, SetLocalization
    ''' and AdjustControl. AdjustControl comes last because it sizes controls from the localized
    ''' captions.
    ''' </summary>
    Private Sub MigrationWizard_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Makes the ResourceManager pick messages for the user's regional culture rather than the
        ' display language.
        If (Not Threading.Thread.CurrentThread.CurrentUICulture.Equals(Threading.Thread.CurrentThread.CurrentCulture)) Then
            Threading.Thread.CurrentThread.CurrentUICulture = Threading.Thread.CurrentThread.CurrentCulture
        End If
        ' Bring connection panel to the front
        TFSConnectionPanel.BringToFront()

        ' Set the resource manager 
        _resourceManager = New ResourceManager("TFS_DOORS_Migration.MigrationMessages", System.Reflection.Assembly.GetExecutingAssembly())

        ' Show welcome information message 
        MessageBox.Show(_resourceManager.GetString("MIGRATIONWIZARDMESSAGE1") + vbCrLf + vbCrLf + _resourceManager.GetString("MIGRATIONWIZARDMESSAGE2") + vbCrLf + vbCrLf + _resourceManager.GetString("MIGRATIONWIZARDMESSAGE3"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Set the active panel and backbutton visiblility
        ActivePanel = 1
        TFSBack.Visible = False

        ' Instantiate the tracing helper
        _tracingHelper = New TracingHelper

        ' Set the control titles according to localization
        SetLocalization()

        ' Adjuts the GUI elements
        AdjustControl()

    End Sub

    Private Sub TFSNext_Click(sender As System.Object, e As System.EventArgs) Handles TFSNext.Click
        Select Case ActivePanel

            Case 1
                ' Panel handling for Connection Panel
                If (TFSServerName.Text.Trim().Count <= 0) Then
                    MessageBox.Show(_resourceManager.GetString("TFSSERVERNAMEERROR"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                If (TFSPortNumber.Text.Trim().Count <= 0) Then
                    MessageBox.Show(_resourceManager.GetString("TFSPORTNUMBERERROR"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
                Try
                    Cursor.Current = Cursors.WaitCursor
                    ProcessConnectionPanel()
                    Cursor.Current = Cursors.Default
                    ' No collection could be queried, so the wizard stays on the connection panel.
                    If TeamProjectCollectionList.Items.Count = 0 Then
                        MessageBox.Show(_resourceManager.GetString("MIGRATIONERRORMESSAGE1"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                Catch ex As Exception
                    Cursor.Current = Cursors.Default
                    MessageBox.Show(GetErrorMessage(ex.Message), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End Try

                TFSConnectionPanel.SendToBack()
                TFSUpgradePanel.BringToFront()
                TFSNext.Text = _resourceManager.GetString("TFSMIGRATE")
                TFSBack.Visible = True
                ActivePanel = 2
                ' Called after the caption changes to Migrate so the buttons are resized for the
                ' new text.
                AdjustControl()
                Exit Select

            Case 2
                ' Clicks during a run are ignored. Back is also disabled until
                ' UpgradationProcessCompleted re-enables it.
                If (Not MigrationBackgroundWorker.IsBusy) Then
                    Dim startConfiramation As DialogResult = MessageBox.Show(_resourceManager.GetString("MIGRATIONCONFIRMATIONMESSAGE1") + vbCrLf + _resourceManager.GetString("MIGRATIONCONFIRMATIONMESSAGE2"), _resourceManager.GetString("MIGRATIONWIZARD"), MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                    If (startConfiramation = System.Windows.Forms.DialogResult.No) Then
                        Return
                    End If

                    ' Initiate the migration process
                    TFS_UpgradeMessage.Visible = False
                    TFSBack.Enabled = False
                    TFSProgressBar.Visible = True
                    InitMigrationProcess()
                End If
                Exit Select
        End Select
    End Sub

End Class
