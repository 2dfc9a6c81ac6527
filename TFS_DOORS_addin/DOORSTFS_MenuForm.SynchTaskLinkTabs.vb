' Drives three tabs of the add-in form: synchronizing TFS work items from the active results
' document, creating tasks, and creating links, plus a cancel hook. The action methods read
' `_activeDocument` as an `IResultsDocument` and treat a `Nothing` `WorkItems` list or a
' `NullReferenceException` as a closed document: they set the flag and close the form. They then
' gather work item IDs for selection mode 1 (current), 2 (selected) or 3 (all), hand the work to
' `_addinManager`, and turn the `errorMessage` it fills into an `AddinException`. Radio-button
' handlers copy control `Tag` values into the shared `_itemSelection`, `_itemDirection` and
' `_itemNumber` fields. Cancellation is cooperative: `DoCancel` sets `_isCancelPressed`, and the
' synchronize loop polls it.
Imports System.Windows.Forms
Imports System.Text
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Partial Public Class DOORSTFS_MenuForm
    Inherits System.Windows.Forms.Form

#Region "TFS Synchronization Tab Functions"


    ''' <summary>
    ''' Synchronize Work Items
    ''' </summary>
    Private Sub SynchronizeWorkItems(ByVal workItemIdList As Collection, ByRef errorMessage As String)

        Dim workItemId As Integer = 0
        Dim workItem As WorkItem = Nothing
        ' True only for the first item handed to the manager; it is cleared after every call, so
        ' later items in the same run are sent with False.
        Dim isSynchronizeInitiated As Boolean = True
        Dim synchWarning As String = String.Empty
        Dim result As DialogResult = DialogResult.None
        Dim resultsDoc As IResultsDocument = Nothing
        ' The builder, `failureCount` and `synchronizedWorkItems` are handed to the manager on
        ' every item and read only after the loop. The summary treats `synchErrorMessage` as
        ' per-item problems and `failureCount` as the number of failed items.
        Dim synchErrorMessage As StringBuilder = New StringBuilder()
        Dim failureCount As Integer = 0
        Dim synchronizedWorkItems As String = String.Empty
        Dim errorWorkItemMessage As String = String.Empty
        ' Lookup keyed by the work item ID as text, so each requested integer ID can be resolved
        ' to its `WorkItem` object. `Collection.Add` with a key already present raises an
        ' `ArgumentException`.
        Dim workitemIDCollection As Collection = New Collection()
        Try

            ' When the active document is not a results document the lookup stays empty, and the
            ' keyed lookup inside the loop finds nothing.
            If (TypeOf (_activeDocument) Is IResultsDocument) Then
                resultsDoc = CType(_activeDocument, IResultsDocument)
                For Each workItem In resultsDoc.WorkItems
                    workitemIDCollection.Add(workItem, workItem.Id.ToString())
                Next
            End If
            ' The confirmation text carries the number of requested IDs; for example, three IDs
            ' give "... 3 WorkItem/s". Answering No returns before any progress UI is opened.
            synchWarning = Utils.CenterMessage(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE5") + " " + workItemIdList.Count.ToString() + " WorkItem/s" + vbNewLine + _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE4"), "", "", "", "")
            result = MessageBox.Show(synchWarning, "DOORS TFS", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
            If (result = Windows.Forms.DialogResult.No) Then
                Return
            End If
            ' The loop below advances the progress twice per item, once before and once after the
            ' synchronize call.
            ProgressInit("", 1, workItemIdList.Count, 1)

            ' The IDs come from an untyped `Collection` and are converted to `Integer` on each
            ' iteration.
            For Each workItemId In workItemIdList

                ' The ID is turned back into its string key to fetch the `WorkItem` object built
                ' above.
                workItem = CType(workitemIDCollection.Item(workItemId.ToString()), WorkItem)

                ' Checked before each item. The information box is shown only while Visual Studio,
                ' TFS and the document are all still open. The flag is reset so the next run does
                ' not stop at once, and the method returns without reaching the summary or
                ' `ProgressClose`.
                If (_isCancelPressed) Then
                    If Not (IsVisualStudioClosed Or IsTFSClosed Or IsDocumentClosed) Then
                        MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE6"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.SYNCHCANCELLED)
                    End If
                    _isCancelPressed = False
                    Return
                End If

                ProgressStep()

                ' Any exception from the manager call is reported as Visual Studio having closed.
                ' It is wrapped in an `AddinException`, which the outer handler passes to
                ' `RaiseException`.
                Try
                    _addinManager.SynchronizeWorkItem(workItem, isSynchronizeInitiated, errorMessage, synchErrorMessage, failureCount, synchronizedWorkItems)
                Catch ex As Exception
                    TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.VSCLOSED)
                    Throw New AddinException((TFS_DOORS_addin.TFS_Doors_ErrorCode.VisualStudioClosedException), _addinManager.GetString("VISUALSTUDIOCLOSEDMESSAG1") + vbNewLine + _addinManager.GetString("VISUALSTUDIOCLOSEDMESSAG2"))
                End Try

                ProgressStep()

                ' `errorMessage` is the caller's `ByRef` string, so a message set during one item
                ' is still present for every later item and after the loop.
                If (errorMessage.Length > 0) Then
                    TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), errorMessage)
                    ' Only an exact match on this text aborts the run with a DOORS connection
                    ' error; other texts fall through.
                    If (errorMessage.Equals("Could Not Connect To DOORS")) Then
                        TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.DOORSNOTCONNECTED)
                        Throw (New AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORSNotConnected, _addinManager.GetString("DOORSCONNECTIONERROR")))
                    End If
                    ' A server-context error marks TFS as closed and closes the form, returning
                    ' without raising anything.
                    If (errorMessage.Contains("The server context cannot be changed through a call to the DocumentService.  Force a server context switch and then call the method.")) Then
                        IsTFSClosed = True
                        Close()
                        Return
                    End If
                End If

                'Reset the flag to populate tile name for the WIT
                isSynchronizeInitiated = False


                ' Second cancel check, after the item has been processed, so a cancel during a
                ' long item stops the run before the next one starts.
                If (_isCancelPressed) Then
                    If Not (IsVisualStudioClosed Or IsTFSClosed Or IsDocumentClosed) Then
                        MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE6"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.SYNCHCANCELLED)
                    End If
                    _isCancelPressed = False
                    Return
                End If

            Next

            ' A TFS-disconnected message ends the method silently. The text stays in the `ByRef`
            ' `errorMessage`, which `StartSynchronization` maps to a `TFSClosedException`.
            If (errorMessage.Contains("Team Server is not connected.")) Then
                Return
            End If
            ' Cancel can also be observed here when it was pressed during the final item.
            If (_isCancelPressed) Then
                If Not (IsVisualStudioClosed Or IsTFSClosed Or IsDocumentClosed) Then
                    MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE6"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.SYNCHCANCELLED)
                End If
                _isCancelPressed = False
                Return
            End If
            ' A Visual Studio shutdown seen after the loop is raised as an error with whatever
            ' `errorMessage` holds, even if it is empty.
            If (IsVisualStudioClosed) Then
                TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), errorMessage)
                Throw New AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORSNotConnected, _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE7") + vbNewLine + errorMessage)
            End If
            ' Any remaining error text is raised. The summary below runs only when `errorMessage`
            ' is empty.
            If (errorMessage.Length > 0) Then
                TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), errorMessage)
                Throw New AddinException(TFS_DOORS_addin.TFS_Doors_ErrorCode.DOORSNotConnected, _addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE7") + vbNewLine + errorMessage)
            Else
                ' For several items there are three outcomes: every item failed (error box); some
                ' failed (count box); or no per-item messages (success box).
                If (workItemIdList.Count > 1) Then
                    If (synchErrorMessage.Length > 0) Then
                        If (failureCount = workItemIdList.Count) Then
                            TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), Convert.ToString(synchErrorMessage) + vbNewLine + " " + My.Resources.SYNCHNOTCOMPLETED)
                            MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE7"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Else
                            ' `failureCount` is reused as the success count for the message. For
                            ' example, 5 items with 2 failures gives 3, and the format string
                            ' receives 3 and 5.
                            failureCount = workItemIdList.Count - failureCount
                            TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), Convert.ToString(synchErrorMessage) + vbNewLine + " " + My.Resources.SYNCHCOMPLTEDFORWIT + vbNewLine + synchronizedWorkItems)
                            MessageBox.Show(String.Format(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE8"), Convert.ToString(failureCount), Convert.ToString(workItemIdList.Count)), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Else
                        TracingHelper.GetInstance().WriteVerbrose((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.SYNCHCOMPLTEDFORWIT + vbNewLine + synchronizedWorkItems + vbNewLine)
                        MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE11"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                ' For a single item, a per-item message that reports completed links still counts
                ' as success. It is written to the error trace but shown with the success box.
                If (workItemIdList.Count = 1) Then
                    If (synchErrorMessage.Length = 0) Then
                        TracingHelper.GetInstance().WriteVerbrose((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.SYNCHCOMPLTEDFORWIT + vbNewLine + synchronizedWorkItems + vbNewLine)
                        MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE11"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        errorWorkItemMessage = Convert.ToString(synchErrorMessage)
                        If (errorWorkItemMessage.Contains("Synchronization is completed for following link/s")) Then
                            TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), errorWorkItemMessage)
                            MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE11"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), errorWorkItemMessage)
                            MessageBox.Show(_addinManager.GetString("SYNCHRONIZEWORKITEMMESSAGE7"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End If
                End If
            End If

            ' Reached only on the normal path. The early returns for cancel, TFS closed, and the
            ' server-context case skip it.
            ProgressClose()
        Catch ex As AddinException
            ex.RaiseException()
        Finally
            'disposing the synchErrorMessage
            synchErrorMessage.Clear()
            ' The builder was shared with the manager for the whole run, so it is emptied and
            ' dropped only after the summary has read it.
            synchErrorMessage = Nothing
        End Try

    End Sub


    ''' <summary>
    ''' To Start the Sycnhronization
    ''' </summary>
    Private Sub StartSynchronization()

        Dim resultsDoc As IResultsDocument = Nothing
        Dim selectedItem As Integer
        Dim resultList As Collection = New Collection()
        Dim workItem As WorkItem = Nothing
        Dim errorMessage As String = String.Empty
        ' The selection mode is captured once, so radio-button changes during the run do not alter
        ' which IDs are gathered.
        Dim selectedItemType As Integer = _itemSelection
        Dim selectedWorkitem As Integer = 0

        ' The wait cursor is cleared only at the end of the results-document branch. Exits by
        ' exception or form close leave it set.
        DOORSTFS_Start.UseWaitCursor = True


        ' Everything, including the reset of the wait cursor, happens only when the active
        ' document is a results document.
        If (TypeOf (_activeDocument) Is IResultsDocument) Then


            Try
                resultsDoc = CType(_activeDocument, IResultsDocument)

                ' A results document whose `WorkItems` is `Nothing` is treated as closed: the form
                ' closes and nothing is synchronized.
                If (resultsDoc.WorkItems Is Nothing) Then

                    _isDocumentClosed = True
                    Close()
                    Exit Sub

                End If

            Catch ex As Exception

                ' A closed document shows up as a null reference.
                If (TypeOf ex Is NullReferenceException) Then


                    ' Only a `NullReferenceException` is translated. Other exceptions from the
                    ' document check are swallowed, and execution goes on to gather IDs.
                    _isDocumentClosed = True
                    Close()

                    TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.WITDOCNOTOPEN1)
                    Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("TFSWITDOCERROR"))
                End If
            End Try

            ' Mode 1 takes the first entry of `SelectedItemIds`, mode 2 copies every selected ID,
            ' and mode 3 copies every work item's ID. Any other value leaves `resultList` empty,
            ' so the confirmation shows 0 items.
            Select Case selectedItemType  ' for current, selected and all work item

                Case 1
                    selectedWorkitem = resultsDoc.SelectedItemIds(0)   ' current file
                    resultList.Add(selectedWorkitem)
                Case 2
                    ' for Selected work items
                    For Each selectedItem In resultsDoc.SelectedItemIds  ' selected work items 
                        selectedWorkitem = selectedItem
                        resultList.Add(selectedWorkitem)
                    Next
                Case 3  'for all work item

                    For Each workItem In resultsDoc.WorkItems ' for all files
                        resultList.Add(workItem.Id)
                    Next

            End Select

            Try    'call to synchronize WorkItem function
                ' `errorMessage` is filled by reference inside `SynchronizeWorkItems`. It is
                ' inspected here because that method returns silently for the TFS-disconnected
                ' case.
                SynchronizeWorkItems(resultList, errorMessage)

                If (errorMessage.Length > 0) Then
                    If ((errorMessage.Contains("Team Server is not connected."))) Then
                        TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.TFSNOTCONNECTED)
                        Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _addinManager.GetString("TEAMSERVERNOTCONNECTED"))
                    Else
                        If (errorMessage.Equals("Could Not Connect To DOORS")) Then
                            TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.DOORSNOTCONNECTED)
                            Throw New AddinException(TFS_Doors_ErrorCode.DOORSNotConnected, _addinManager.GetString("DOORSCONNECTIONERROR"))
                        Else
                            TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.CREATETASKERROR)
                            Throw New AddinException(TFS_Doors_ErrorCode.DOORSObjectException, _addinManager.GetString("CREATETASKERROR") + vbNewLine + errorMessage)
                        End If
                    End If
                End If
            Catch ex As Exception
                ' The `AddinException`s thrown just above are also caught by this handler. They
                ' are rethrown, as a `TFSClosedException`, only when TFS is flagged closed or the
                ' text says the server is disconnected; otherwise execution continues to reset the
                ' tab.
                If (_isTFSClosed Or (ex.Message.Contains("Team Server is not connected."))) Then
                    TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.TFSNOTCONNECTED)
                    Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _addinManager.GetString("TEAMSERVERNOTCONNECTED"))
                End If
            End Try

            ' Resets the synchronization tab, and `_tabPageIndex` records that this tab was the
            ' last one used.
            IntitTFSSychronizationTab()

            _tabPageIndex = 0
            DOORSTFS_Start.UseWaitCursor = False

        End If

    End Sub


    ''' <summary>
    ''' On radio button change, updates the selected work item count
    ''' </summary>
    Private Sub TFSTab_SynchCurrentWorkItem_CheckedChanged(sender As Object, e As EventArgs) _
        Handles TFSTab_SynchCurrentWorkItem.CheckedChanged, _
                TFSTab_SynchSelectedWorkItem.CheckedChanged, _
                TFSTab_SynchAllWorkItems.CheckedChanged

        ' One handler serves all three synchronization-scope buttons, and each button's `Tag`
        ' holds its mode: 1, 2 or 3.
        Dim radioButton As RadioButton = CType(sender, RadioButton)
        ' Both the button being cleared and the one being set raise `CheckedChanged`, so only the
        ' newly checked button updates state.
        If (radioButton.Checked) Then
            ' This field is shared with the create-task and create-link scope handlers, so
            ' whichever tab changed it last decides the mode.
            _itemSelection = CType(radioButton.Tag, Integer)
            'setting workitem count as per checked radio button value
            If (_itemSelection = 3) Then
                ' "All" copies the total count label; "Selected" shows _selectedWorkItemCount.
                TFSTab_SelectedWorkitems.Text = TFSTab_TotalWorkItems.Text
            ElseIf (_itemSelection = 1) Then
                ' Current mode always shows one item.
                TFSTab_SelectedWorkitems.Text = "1"
            ElseIf (_itemSelection = 2) Then
                TFSTab_SelectedWorkitems.Text = Convert.ToString(_selectedWorkItemCount)
            End If

        End If

    End Sub


    ''' <summary>
    ''' Mouse Hover effect in Tab Page (TFS Synchronization tab)
    ''' </summary>
    Private Sub TFSTabPage_MouseHover(ByVal sender As Object, ByVal e As EventArgs) _
      Handles TFSTabPage.MouseEnter, TFSTabPage.MouseHover, TFSTabPage.GotFocus
        ' `InformationMessageHandler` is keyed by tab and area: "0" for this tab, "1" for create
        ' tasks, "2" for create links, and "2.1" or "2.2" plus an optional button `Tag` suffix for
        ' link controls.
        InformationMessageHandler("0")
    End Sub

#End Region

#Region "Create Tasks Tab Functions"

    ''' <summary>
    ''' Initializes the Task Tab
    ''' </summary>
    Private Sub InitializeCreateTasksTab()
        ' Setting these buttons to checked fires their `CheckedChanged` handlers when the value
        ' changes, which refreshes `_itemSelection` and `_itemNumber` to the defaults.
        ProgressClose()
        InformationMessageHandler("1")
        CreateTaskTab_CurrentObject.Checked = True
        CreateTaskTab_SingleTask.Checked = True
        DOORSTFS_Cancel.Enabled = False
        ' Localization is applied only while `_isCreateTaskTabLocalized` is False.
        If Not _isCreateTaskTabLocalized Then
            SetLocalization("CREATETASKTAB")
        End If
    End Sub

    ''' <summary>
    ''' Create DOORS task from TFS task
    ''' </summary>
    Private Sub CreateTasks()

        Dim workItemNumber As Integer = 0
        Dim taskNumber As Integer = 0
        Dim multipleTaskNumber As Integer = 0
        Dim resultsDoc As IResultsDocument = Nothing
        Dim errorMessage As String = String.Empty

        Try
            ' If `_activeDocument` is `Nothing`, the cast gives `Nothing` and reading `WorkItems`
            ' raises the `NullReferenceException` handled below as a closed document.
            resultsDoc = CType(_activeDocument, IResultsDocument)

            If (resultsDoc.WorkItems Is Nothing) Then

                _isDocumentClosed = True
                Close()
                Exit Sub

            End If

        Catch ex As Exception

            ' Other exceptions from this check are swallowed, and task creation proceeds.
            If (TypeOf ex Is NullReferenceException) Then


                _isDocumentClosed = True
                Close()

                TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.WITDOCNOTOPEN1)
                Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("TFSWITDOCERROR"))
            End If
        End Try

        DOORSTFS_Start.UseWaitCursor = True

        ' The task count is read from the controls rather than from `_itemNumber`. Single gives 1;
        ' Multiple parses the control's value as text, so 4 gives 4 and a fractional value gives
        ' 0. With neither checked it stays 0.
        If CreateTaskTab_SingleTask.Checked Then
            taskNumber = 1
        ElseIf CreateTaskTab_MultipleTasks.Checked Then
            If Integer.TryParse(Convert.ToString(CreateTaskTab_NumberofTaskToCreate.Value), multipleTaskNumber) Then
                taskNumber = multipleTaskNumber
            Else
                taskNumber = 0
            End If
        End If
        workItemNumber = GetSelectedItemNumber(CreateTaskTab_DOORSObjectsSelected)

        ' Cancel is enabled only while the manager call runs. The form itself is passed so the
        ' manager can work with it during the call.
        DOORSTFS_Cancel.Enabled = True
        Try
            _addinManager.CreateNewTasks(workItemNumber, taskNumber, CreateTaskTab_MakeLinks.Checked, errorMessage, Me)
        Catch ex As Exception

            ' A disconnected TFS is raised as a `TFSClosedException`. A closed document returns
            ' quietly, leaving the wait cursor and Cancel as they were. Any other exception is
            ' swallowed and processing continues.
            If (_isTFSClosed Or ex.Message.Contains("Team Server is not connected.")) Then
                TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.WITDOCNOTOPEN1)
                Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _addinManager.GetString("TEAMSERVERNOTCONNECTED"))
            ElseIf IsDocumentClosed Then

                Return
            End If

        End Try
        ProgressStep()
        ' The tab is reset, which also closes progress and disables Cancel, before any error is
        ' raised, so the form is usable after the exception.
        InitializeCreateTasksTab()
        _tabPageIndex = 1
        ' `errorMessage` is mapped in order: TFS disconnected, then an exact DOORS connection
        ' failure, then any other text as a task-creation error carrying the message.
        If (errorMessage.Length > 0) Then
            If ((errorMessage.Contains("Team Server is not connected."))) Then
                TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.TFSNOTCONNECTED)
                Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _addinManager.GetString("TEAMSERVERNOTCONNECTED"))
            Else
                If (errorMessage.Equals("Could Not Connect To DOORS")) Then
                    TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.DOORSNOTCONNECTED)
                    Throw New AddinException(TFS_Doors_ErrorCode.DOORSNotConnected, _addinManager.GetString("DOORSCONNECTIONERROR"))
                Else
                    TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.CREATETASKERROR)
                    Throw New AddinException(TFS_Doors_ErrorCode.DOORSObjectException, _addinManager.GetString("CREATETASKERROR") + vbNewLine + errorMessage)
                End If
            End If
        End If

        ' Reached only when no error was raised; the exception paths above leave the wait cursor
        ' on.
        DOORSTFS_Cancel.Enabled = False
        DOORSTFS_Start.UseWaitCursor = False

    End Sub


    ''' <summary>
    ''' To set the the check status for single task creation 
    ''' </summary>
    Private Sub CreateTaskTab_SingleTask_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreateTaskTab_SingleTask.CheckedChanged
        If (CreateTaskTab_SingleTask.Checked) Then
            CreateTaskTab_NumberofTaskToCreate.Enabled = False
            ' `_itemNumber` is written by these handlers. `CreateTasks` reads the controls
            ' directly.
            _itemNumber = 1
        End If
    End Sub

    ''' <summary>
    ''' Option to creates multiple tasks
    ''' </summary>
    Private Sub CreateTaskTab_MultipleTasks_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreateTaskTab_MultipleTasks.CheckedChanged
        Dim radioButton As RadioButton = CType(sender, RadioButton)
        Dim multipleTaskNumber As Integer = 0

        ' Only the newly checked button acts. Enabling the count control and reading its current
        ' value keeps `_itemNumber` in step without waiting for a value change.
        If (radioButton.Checked) Then
            CreateTaskTab_NumberofTaskToCreate.Enabled = True
            If Integer.TryParse(Convert.ToString(CreateTaskTab_NumberofTaskToCreate.Value), multipleTaskNumber) Then
                _itemNumber = multipleTaskNumber
            Else
                _itemNumber = 0
            End If

        End If
    End Sub

    ''' <summary>
    ''' Status change of Number Of Task To Create
    ''' </summary>
    Private Sub CreateTaskTab_NumberofTaskToCreate_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreateTaskTab_NumberofTaskToCreate.ValueChanged
        ' Any value change re-enables the count control and overwrites `_itemNumber`, regardless
        ' of which task-count option is checked.
        CreateTaskTab_NumberofTaskToCreate.Enabled = True
        Dim numberofTaskToCreate As Integer = 0
        ' The value is parsed from its text form; a value that does not parse as an integer stores
        ' 0.
        If Integer.TryParse(Convert.ToString(CreateTaskTab_NumberofTaskToCreate.Value), numberofTaskToCreate) Then
            _itemNumber = numberofTaskToCreate
        Else
            _itemNumber = 0
        End If
    End Sub

    ''' <summary>
    ''' Mouse Hover effect in Tab Page (Create Task tab)
    ''' </summary>
    Private Sub CreateTaskTabPage_MouseHover(ByVal sender As Object, ByVal e As EventArgs) _
    Handles CreateTaskTabPage.MouseEnter, CreateTaskTabPage.MouseHover, CreateTaskTabPage.GotFocus
        InformationMessageHandler("1")
    End Sub


    ''' <summary>
    ''' To set the check status Tasks creation for Current, Selected and All objects
    ''' </summary>
    Private Sub CreateTaskTab_CurrentObject_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) _
        Handles CreateTaskTab_CurrentObject.CheckedChanged, _
        CreateTaskTab_SelectedObjects.CheckedChanged, _
        CreateTaskTab_AllObjects.CheckedChanged
        Dim radioButton As RadioButton = Nothing

        ' The `TypeOf` guard skips non-radio senders. The `Tag` value of 1–3 goes into the same
        ' `_itemSelection` used by the synchronization tab.
        If (TypeOf (sender) Is RadioButton) Then
            radioButton = CType(sender, RadioButton)
            If (radioButton.Checked) Then
                _itemSelection = CType(radioButton.Tag, Integer)
            End If
        End If

    End Sub
#End Region

#Region "Create Link Tab Functions"

    ''' <summary>
    ''' Initialize Create link tab
    ''' </summary>
    Private Sub InitializeCreateLinksTab()
        ' Mirrors `InitializeCreateTasksTab`: closes progress, shows the tab's help text, restores
        ' the default direction and scope, and localizes once.
        ProgressClose()
        InformationMessageHandler("2")
        CreateLinkTab_DOORSToTFS.Checked = True
        CreateLinkTab_CurrentItem.Checked = True
        DOORSTFS_Cancel.Enabled = False

        If Not _isCreateLinkTabLocalized Then
            SetLocalization("CREATELINKTAB")
        End If
    End Sub

    ''' <summary>
    ''' Creates links
    ''' </summary>
    Private Sub CreateLinks()

        Dim itemNumber As Integer = 0
        Dim sourceId As Integer = 0
        Dim resultsDoc As IResultsDocument = Nothing
        Dim workItem As WorkItem = Nothing
        Dim selectedItem As Integer = 0
        Dim resultList As Collection = New Collection()
        Dim workItemCollection As Collection = New Collection()
        Dim targetId As Integer = 0
        Dim errorMessage As String = String.Empty

        Try
            ' Same closed-document check as `CreateTasks`: a `Nothing` document or `WorkItems`
            ' list closes the form, and only a `NullReferenceException` is rethrown.
            resultsDoc = CType(_activeDocument, IResultsDocument)

            If (resultsDoc.WorkItems Is Nothing) Then

                _isDocumentClosed = True
                Close()
                Exit Sub

            End If

        Catch ex As Exception

            If (TypeOf ex Is NullReferenceException) Then


                _isDocumentClosed = True
                Close()

                TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.WITDOCNOTOPEN1)
                Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("TFSWITDOCERROR"))
            End If
        End Try

        DOORSTFS_Start.UseWaitCursor = True

        ' Direction decides which side gets the chosen scope. DOORS-to-TFS sends only the current
        ' work item and passes the scope as the target. TFS-to-DOORS gathers work items by scope
        ' and passes 1 as the target. For example, TFS-to-DOORS with scope 3 collects every work
        ' item ID.
        itemNumber = GetSelectedItemNumber(CreateLinkTab_ItemsToLink)

        If CreateLinkTab_DOORSToTFS.Checked Then
            sourceId = 1
            targetId = itemNumber
        Else
            sourceId = itemNumber
            targetId = 1
        End If

        If (TypeOf (_activeDocument) Is IResultsDocument) Then

            resultsDoc = CType(_activeDocument, IResultsDocument)
            ' Every work item in the document is keyed by its ID text and passed along, so the
            ' manager can resolve the IDs in `resultList`.
            For Each workItem In resultsDoc.WorkItems
                workItemCollection.Add(workItem, workItem.Id.ToString())
            Next

            ' Same scope codes as synchronization: 1 takes the first selected ID, 2 every selected
            ' ID, and 3 every work item ID.
            Select Case sourceId  ' for current, selected and all work item

                Case 1
                    ' for current file
                    selectedItem = resultsDoc.SelectedItemIds(0)   ' current file
                    resultList.Add(selectedItem)
                Case 2
                    ' for Selected work items
                    For Each item In resultsDoc.SelectedItemIds  ' selected work items 
                        selectedItem = item
                        resultList.Add(selectedItem)
                    Next
                Case 3
                    ' for all The link item
                    For Each workItem In resultsDoc.WorkItems
                        resultList.Add(workItem.Id)
                    Next

            End Select


        End If

        Try
            ' `errorMessage` comes back by reference. Only TFS-disconnected exceptions are
            ' rethrown here; others are swallowed, and the error text is then inspected.
            _addinManager.CreateNewLink(targetId, resultList, workItemCollection, Me, errorMessage)
        Catch ex As Exception
            If (_isTFSClosed Or ex.Message.Contains("Team Server is not connected.")) Then
                TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod(), My.Resources.TFSNOTCONNECTED)
                Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _addinManager.GetString("TEAMSERVERNOTCONNECTED"))
            End If
        End Try

        ' Unlike `CreateTasks`, the wait cursor is cleared and the tab reset before any error
        ' mapping, so they happen on both the success and error paths.
        DOORSTFS_Start.UseWaitCursor = False
        InitializeCreateLinksTab()
        _tabPageIndex = 2

        If (errorMessage.Length > 0) Then
            ' Here a server-context error is raised as TFS disconnected, whereas the synchronize
            ' loop closes the form for the same text.
            If ((errorMessage.Contains("The server context cannot be changed through a call to the DocumentService.  Force a server context switch and then call the method."))) Then
                TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), errorMessage)
                Throw New AddinException(TFS_Doors_ErrorCode.TFSClosedException, _addinManager.GetString("TEAMSERVERNOTCONNECTED"))
            ElseIf (errorMessage.Equals("Could Not Connect To DOORS")) Then
                TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.DOORSNOTCONNECTED)
                Throw New AddinException(TFS_Doors_ErrorCode.DOORSNotConnected, _addinManager.GetString("DOORSCONNECTIONERROR"))
            Else
                TracingHelper.GetInstance().WriteError((System.Reflection.MethodBase.GetCurrentMethod()), My.Resources.CREATETASKERROR)
                ' Traced with the task-creation resource, but shown with the link-creation message
                ' and the original error text.
                Throw New AddinException(TFS_Doors_ErrorCode.DOORSObjectException, _addinManager.GetString("CREATELINKERROR") + vbNewLine + errorMessage)
            End If
        End If
    End Sub

    ''' <summary>
    ''' To get the radio button checked status for the link direction
    ''' </summary>
    Private Sub CreateLinkTab_DOORSToTFS_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTab_DOORSToTFS.CheckedChanged, CreateLinkTab_TFSToDOORS.CheckedChanged
        Dim radioButton As RadioButton = Nothing

        If (TypeOf (sender) Is RadioButton) Then
            radioButton = CType(sender, RadioButton)
            If (radioButton.Checked) Then
                ' `_itemDirection` is kept from the direction buttons' `Tag`s. `CreateLinks` reads
                ' the `DOORSToTFS` check state directly.
                _itemDirection = CType(radioButton.Tag, Integer)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mouse Entry effect in link direction selection (in link tab)
    ''' </summary>
    Private Sub CreateLinkTab_TFSToDOORS_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTab_TFSToDOORS.MouseEnter, _
                CreateLinkTab_DOORSToTFS.MouseEnter
        ' The button's `Tag` is appended to the help key; a `Tag` of 1 gives "2.1.1". `Tag` is
        ' reached through the untyped sender.
        InformationMessageHandler("2.1." + sender.Tag.ToString())

    End Sub


    ''' <summary>
    ''' Mouse Hover effect in Tab Page (Create Link tab)
    ''' </summary>
    Private Sub CreateLinkTabPage_MouseHover(ByVal sender As Object, ByVal e As EventArgs) _
                Handles CreateLinkTabPage.MouseEnter, CreateLinkTabPage.MouseHover, CreateLinkTabPage.GotFocus
        ' `MouseEnter` and `GotFocus` on this page are also handled by the two handlers below, so
        ' those events show the same "2" help text twice.
        InformationMessageHandler("2")
    End Sub

    ''' <summary>
    ''' Mouse Focus effect in Tab Page (Create Link tab)
    ''' </summary>
    Private Sub CreateLinkTabPage_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTabPage.GotFocus
        InformationMessageHandler("2")
    End Sub


    ''' <summary>
    ''' Mouse Entry effect in Create link tab
    ''' </summary>
    Private Sub CreateLinkTabPage_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTabPage.MouseEnter
        InformationMessageHandler("2")
    End Sub

    ''' <summary>
    ''' Mouse Entry effect on Direction Group Box
    ''' </summary>
    Private Sub CreateLinkTab_Direction_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTab_Direction.Enter, CreateLinkTab_Direction.MouseHover
        ' Entering or hovering the direction group shows the group-level help; the buttons inside
        ' add their own `Tag` suffix.
        InformationMessageHandler("2.1")
    End Sub

    ''' <summary>
    ''' Mouse Entry effect on Link Group box
    ''' </summary>
    Private Sub CreateLinkTab_ItemsToLink_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTab_ItemsToLink.Enter, CreateLinkTab_ItemsToLink.MouseHover
        InformationMessageHandler("2.2")
    End Sub


    ''' <summary>
    ''' To get the radio button checked status for the items to link
    ''' </summary>
    Private Sub CreateLinkTab_CurrentItem_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTab_CurrentItem.CheckedChanged, _
        CreateLinkTab_SelectedItems.CheckedChanged, CreateLinkTab_AllItems.CheckedChanged
        Dim radioButton As RadioButton = Nothing

        If (TypeOf (sender) Is RadioButton) Then
            ' Scope buttons on the link tab write the same shared `_itemSelection` as the other
            ' tabs.
            radioButton = CType(sender, RadioButton)
            If (radioButton.Checked) Then
                _itemSelection = CType(radioButton.Tag, Integer)
            End If
        End If
    End Sub

    ''' <summary>
    '''  Mouse Enter effect on Items Group Box
    ''' </summary>
    Private Sub CreateLinkTab_CurrentItem_MouseEnter(ByVal sender As Object, ByVal e As EventArgs) Handles CreateLinkTab_CurrentItem.MouseEnter, _
        CreateLinkTab_SelectedItems.MouseEnter, _
        CreateLinkTab_AllItems.MouseEnter
        ' Same pattern as the direction buttons; a scope button with `Tag` 3 gives "2.2.3".
        InformationMessageHandler("2.2." + (sender).tag.ToString())
    End Sub

#End Region

#Region "Cancel Button"

    Private Sub DoCancel()
        ' The flag is set before the manager is told to cancel. The synchronize loop polls it
        ' before and after each item and resets it when it stops.
        _isCancelPressed = True
        _addinManager.DoCancel()
    End Sub

#End Region

End Class
