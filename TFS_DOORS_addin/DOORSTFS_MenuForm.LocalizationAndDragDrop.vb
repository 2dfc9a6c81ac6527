'***********************************************************************************************************************
' MODULE SPECIFICATION (Visual Basic Module)
'
' Internally, the DOORSTFS_MenuWindow acts as a user interface. It contains the main window which the user interacts 
' with. This module implements the Controller part (from the Model-View-Controller design pattern) which controls 
' the flow of the user interface.
' 
' All the GUI elements and their event handlers are initialized here.
'
'***********************************************************************************************************************

Imports Microsoft.TeamFoundation
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports System.Drawing
Imports System.Windows.Forms
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Collections.Generic

Partial Public Class DOORSTFS_MenuForm
    Inherits System.Windows.Forms.Form

#Region "Public Member Variables"


#End Region

#Region "Private Member Variables and Constants"

#End Region

#Region " GUI Elemnts Functionality Implementation "


#Region "Localization"
    ''' <summary>
    ''' Sets the display text of one tab's controls from _addinUIResourceManager, and sets that
    ''' tab's flag so callers such as InitializeDragDropTab read the resources only once per form. A
    ''' tab name that matches no case changes nothing and sets no flag. Some keys are shared, for
    ''' example "CURRENT", "SELECTED1", "ALLINDISPLAY", "USERNAME", "PASSWORD" and "BACK", so a
    ''' changed resource string shows up on several tabs at once.
    ''' </summary>
    Private Sub SetLocalization(ByVal tabName As String)

        Select Case tabName

            ' Covers the buttons along the bottom of the form as well as the TFS tab's own labels,
            ' so the tab page captions and the Start, Cancel and Close buttons are only localized
            ' when this case runs.
            Case "TFSTAB"

                TFSTabPage.Text = _addinUIResourceManager.GetString("TFSTAB")

                CreateTaskTabPage.Text = _addinUIResourceManager.GetString("CREATETASKTAB")

                CreateLinkTabPage.Text = _addinUIResourceManager.GetString("LINKINGTAB")

                DragDropTabPage.Text = _addinUIResourceManager.GetString("DRAGDROPTAB")

                ConfigureSchedulerTabPage.Text = _addinUIResourceManager.GetString("CONFIGURESCHEDULERTAB")

                DOORSTFS_AlwaysOnTop.Text = _addinUIResourceManager.GetString("ALWAYSONTOP")

                DOORSTFS_Start.Text = _addinUIResourceManager.GetString("START")

                DOORSTFS_Cancel.Text = _addinUIResourceManager.GetString("CANCEL")

                DOORSTFS_Close.Text = _addinUIResourceManager.GetString("CLOSE")

                TFSTab_QueryResult.Text = _addinUIResourceManager.GetString("CURRENTQUERYRESULTS")

                TFSTab_Document.Text = _addinUIResourceManager.GetString("DOCUMENT")

                TFSTab_WorkItems.Text = _addinUIResourceManager.GetString("WORKITEMS")

                TFSTab_Selected.Text = _addinUIResourceManager.GetString("SELECTED")

                TFSTab_SynchOptions.Text = _addinUIResourceManager.GetString("ITEMSTOSYNCHRONIZE")

                TFSTab_SynchCurrentWorkItem.Text = _addinUIResourceManager.GetString("CURRENT")

                TFSTab_SynchSelectedWorkItem.Text = _addinUIResourceManager.GetString("SELECTED1")

                TFSTab_SynchAllWorkItems.Text = _addinUIResourceManager.GetString("ALLINRESULTS")

                ' Marks the TFS tab as done; the flag is the name used elsewhere in the form, so
                ' it must be kept as it stands.
                _isTFSTacLocalized = True

            Case "CREATETASKTAB"

                CreateTaskTab_TaskCreated.Text = _addinUIResourceManager.GetString("TASKSCREATED")

                CreateTaskTab_SingleTask.Text = _addinUIResourceManager.GetString("SINGLETASK")

                CreateTaskTab_MultipleTasks.Text = _addinUIResourceManager.GetString("MULTIPLETASKS")

                CreateTaskTab_DOORSObjectsSelected.Text = _addinUIResourceManager.GetString("DOORSOBJECTS")

                CreateTaskTab_CurrentObject.Text = _addinUIResourceManager.GetString("CURRENT")

                CreateTaskTab_SelectedObjects.Text = _addinUIResourceManager.GetString("SELECTED1")

                CreateTaskTab_AllObjects.Text = _addinUIResourceManager.GetString("ALLINDISPLAY")

                CreateTaskTab_MakeLinks.Text = _addinUIResourceManager.GetString("MAKELINKS")

                _isCreateTaskTabLocalized = True

            Case "CREATELINKTAB"

                CreateLinkTab_Direction.Text = _addinUIResourceManager.GetString("DIRECTION")

                CreateLinkTab_DOORSToTFS.Text = _addinUIResourceManager.GetString("DOORSTOTFS")

                CreateLinkTab_TFSToDOORS.Text = _addinUIResourceManager.GetString("TFSTODOORS")

                CreateLinkTab_ItemsToLink.Text = _addinUIResourceManager.GetString("ITEMSTOLINK")

                CreateLinkTab_CurrentItem.Text = _addinUIResourceManager.GetString("CURRENTITEM")

                CreateLinkTab_SelectedItems.Text = _addinUIResourceManager.GetString("SELECTEDITEMS")

                CreateLinkTab_AllItems.Text = _addinUIResourceManager.GetString("ALLINDISPLAY")

                _isCreateLinkTabLocalized = True

            Case "DRAGDROPTAB"
                ' Column 0 must hold the ID and column 1 the title, because LoadWorkItemList fills
                ' rows in that order and GetSelected_ListViewWorkItem reads the ID back from the
                ' first column.
                DragDrop_WorkItemList.Columns(0).Text = _addinUIResourceManager.GetString("ID")
                DragDrop_WorkItemList.Columns(1).Text = _addinUIResourceManager.GetString("TITLE")

                _isDragDropTabLocalized = True

            Case "CONFIGURESCHEDULERTAB"

                DOORS_DatabaseLocation.Text = _addinUIResourceManager.GetString("SERVER")

                DOORS_Password.Text = _addinUIResourceManager.GetString("PASSWORD")

                DOORS_UserName.Text = _addinUIResourceManager.GetString("USERNAME")

                DOORSBack.Text = _addinUIResourceManager.GetString("BACK")

                DOORSNext.Text = _addinUIResourceManager.GetString("NEXTBUTTON")

                DOORSTest.Text = _addinUIResourceManager.GetString("TEST")

                DOORSCredientials.Text = _addinUIResourceManager.GetString("DOORSCREDENTIALS")

                TFS_Url.Text = _addinUIResourceManager.GetString("TFSURL")

                TFSCredentials.Text = _addinUIResourceManager.GetString("TFSCREDENTIALS")

                TFS_UserName.Text = _addinUIResourceManager.GetString("USERNAME")

                TFS_Password.Text = _addinUIResourceManager.GetString("PASSWORD")

                TFSBack.Text = _addinUIResourceManager.GetString("BACK")

                TFSTest.Text = _addinUIResourceManager.GetString("TEST")

                TFSFinish.Text = _addinUIResourceManager.GetString("FINISH")

                _isConfigureSchedulerTabLocalized = True

        End Select

    End Sub
#End Region

#Region "Adjusts the controls on the form"
    ''' <summary>
    ''' Lays out controls after their text has been localized, because translated captions change
    ''' the widths of labels and buttons. Only "TFSTAB" and "CONFIGURESCHEDULERTAB" change anything;
    ''' any other name leaves the layout as it is. Widths only ever grow here: each group is set to
    ''' the widest member's width, so the buttons never shrink below their current size.
    ''' </summary>
    Private Sub AdjustControl(ByVal selectedTab As String)

        Dim ButtonW, MaxButtonW, Left, StandardW, StandardTextW As Integer

        Select Case selectedTab

            Case "TFSTAB"
                ' The Start button's width is the starting maximum, which the Close and Cancel
                ' widths can only raise.
                ButtonW = DOORSTFS_Start.Size.Width
                MaxButtonW = ButtonW
                Left = 0

                ' Adjustments to make Text Boxes Look Identical

                If TFSTab_QueryResult.Width < TFSTab_SynchOptions.Width Then

                    ' The narrower of the two group boxes takes the width of the wider one, so
                    ' both share a right edge.
                    TFSTab_QueryResult.Width = TFSTab_SynchOptions.Width

                Else

                    TFSTab_SynchOptions.Width = TFSTab_QueryResult.Width

                End If

                ' Each value label sits 5 pixels to the right of its caption, so a longer
                ' translated caption pushes the value along instead of overlapping it.
                TFSTab_ActiveDocumentName.Location = New System.Drawing.Point(TFSTab_Document.Location.X + TFSTab_Document.Size.Width + 5, TFSTab_Document.Location.Y)
                TFSTab_TotalWorkItems.Location = New System.Drawing.Point(TFSTab_WorkItems.Location.X + TFSTab_WorkItems.Size.Width + 5, TFSTab_WorkItems.Location.Y)
                TFSTab_SelectedWorkitems.Location = New System.Drawing.Point(TFSTab_Selected.Location.X + TFSTab_Selected.Size.Width + 5, TFSTab_Selected.Location.Y)

                ' Adjustments to make buttons look identical
                If MaxButtonW < DOORSTFS_Close.Size.Width Then
                    MaxButtonW = DOORSTFS_Close.Size.Width
                End If

                If MaxButtonW < DOORSTFS_Cancel.Size.Width Then
                    MaxButtonW = DOORSTFS_Cancel.Size.Width
                End If

                ' All three buttons get the widest width found, and they keep their own heights.
                DOORSTFS_Start.Size = New System.Drawing.Size(MaxButtonW, DOORSTFS_Start.Size.Height)
                DOORSTFS_Close.Size = New System.Drawing.Size(MaxButtonW, DOORSTFS_Close.Size.Height)
                DOORSTFS_Cancel.Size = New System.Drawing.Size(MaxButtonW, DOORSTFS_Cancel.Size.Height)

                ' The buttons are right-aligned to the information box. For example, with
                ' MaxButtonW 75 and DOORSTFS_Information.Right 500, Close starts at 425, Cancel at
                ' 345 and Start at 265, with 5-pixel gaps between them.
                DOORSTFS_Close.Left = DOORSTFS_Information.Right - MaxButtonW
                DOORSTFS_Cancel.Location = New System.Drawing.Point(DOORSTFS_Close.Location.X - DOORSTFS_Cancel.Size.Width - 5, DOORSTFS_Close.Location.Y)
                DOORSTFS_Start.Location = New System.Drawing.Point(DOORSTFS_Cancel.Location.X - DOORSTFS_Start.Size.Width - 5, DOORSTFS_Cancel.Location.Y)

                ' Adjust Labels Positions to look identical
                Left = CInt((CreateTaskTabPage.Width - CreateTaskTab_TaskCreated.Width - CreateTaskTab_DOORSObjectsSelected.Width) / 3)

                CreateTaskTab_TaskCreated.Left = Left
                CreateTaskTab_DOORSObjectsSelected.Left = CreateTaskTab_TaskCreated.Right + Left

                ' Uses the same three-gap split as the task tab, here for the link tab's two
                ' labels. These tabs are laid out from the TFSTAB case, not from a case of their
                ' own.
                Left = CInt((CreateLinkTabPage.Width - CreateLinkTab_Direction.Width - CreateLinkTab_ItemsToLink.Width) / 3)

                CreateLinkTab_Direction.Left = Left
                CreateLinkTab_ItemsToLink.Left = CreateLinkTab_Direction.Right + Left

            Case "CONFIGURESCHEDULERTAB"

                ' Fixed starting values: Left is the minimum x for the text boxes, StandardTextW
                ' is the x where every text box ends, and StandardW is the minimum button width.
                ' The label widths below can only raise Left.
                Left = 73

                StandardTextW = 325

                StandardW = 55

                ' Adjustments to make buttons look identical
                If StandardW < DOORSNext.Width Then
                    ' Each comparison keeps the larger width, so StandardW ends as the widest of
                    ' the six buttons or 55, whichever is more.
                    StandardW = DOORSNext.Width
                End If

                If StandardW < DOORSTest.Width Then
                    StandardW = DOORSTest.Width
                End If

                If StandardW < DOORSBack.Width Then
                    StandardW = DOORSBack.Width
                End If

                If StandardW < TFSTest.Width Then
                    StandardW = TFSTest.Width
                End If

                If StandardW < TFSBack.Width Then
                    StandardW = TFSBack.Width
                End If


                If StandardW < TFSFinish.Width Then
                    StandardW = TFSFinish.Width
                End If

                ' Adjust Button positions 

                DOORSNext.Width = StandardW
                ' Every button in both credential groups gets the same width, so the two rows line
                ' up.
                DOORSTest.Width = StandardW
                DOORSBack.Width = StandardW
                TFSTest.Width = StandardW
                TFSBack.Width = StandardW
                TFSFinish.Width = StandardW

                ' The DOORS buttons are placed right to left with 7-pixel gaps, starting from the
                ' password box's right edge. These lines run before the text boxes are moved and
                ' resized below, so they use that edge as it stands at this point.
                DOORSNext.Left = DOORSPassword.Right - StandardW
                DOORSBack.Left = DOORSNext.Left - StandardW - 7
                DOORSTest.Left = DOORSBack.Left - StandardW - 7

                ' The TFS buttons are placed in the same right-to-left pattern, anchored to the
                ' TFS password box.
                TFSFinish.Left = TFSPassword.Right - StandardW
                TFSBack.Left = TFSFinish.Left - StandardW - 7
                TFSTest.Left = TFSBack.Left - StandardW - 7

                ' Adjust Text Box Positions

                If (TFS_UserName.Size.Width + 12 > Left) Then
                    ' Only the TFS username and password captions widen the label column. The text
                    ' boxes must start at least 12 pixels past the wider of them. For example, a
                    ' caption 80 wide moves Left from 73 to 92.
                    Left = TFS_UserName.Size.Width + 12
                End If

                If (TFS_Password.Size.Width + 12 > Left) Then
                    Left = TFS_Password.Size.Width + 12
                End If

                ' The TFS and DOORS text boxes all share the same x, so the two groups stay in one
                ' column.
                TFSUrl.Location = New System.Drawing.Point(Left, TFSUrl.Location.Y)
                TFSPassword.Location = New System.Drawing.Point(Left, TFSPassword.Location.Y)
                TFSUserName.Location = New System.Drawing.Point(Left, TFSUserName.Location.Y)
                DOORSDatabaseLocation.Location = New System.Drawing.Point(Left, DOORSDatabaseLocation.Location.Y)
                DOORSPassword.Location = New System.Drawing.Point(Left, DOORSPassword.Location.Y)
                DOORSUserName.Location = New System.Drawing.Point(Left, DOORSUserName.Location.Y)

                ' The width is chosen so that every text box ends at x = 325. With Left 92 each
                ' box is 233 wide. If Left grew past 325, the width would go negative.
                TFSUrl.Width = StandardTextW - Left
                TFSPassword.Width = StandardTextW - Left
                TFSUserName.Width = StandardTextW - Left

                DOORSDatabaseLocation.Width = StandardTextW - Left
                DOORSPassword.Width = StandardTextW - Left
                DOORSUserName.Width = StandardTextW - Left

        End Select

    End Sub
#End Region

#Region "Initializations"


#Region "Work Item Drag_Drop - Tab Initialization"
    'Purpose: Add GUI Controls for the drag/drop requirement
    '
    Private Sub InitializeDragDropTab()
        ' Prepares the drag-and-drop tab each time it is shown. The work item list is rebuilt from
        ' the active query results, and the information box shows the query name and the
        ' selected/total count. Start and Cancel are hidden because this tab has no batch action;
        ' a drag from the list is the only action.
        Dim resultDocument As IResultsDocument
        Dim result As String = Nothing
        DOORSTFS_Start.Visible = False
        DOORSTFS_Cancel.Visible = False
        DOORSTFS_Information.Text = Nothing

        ' Resource text is read only the first time; SetLocalization sets this flag.
        If _isDragDropTabLocalized = False Then

            SetLocalization("DRAGDROPTAB")

        End If

        ' With no active document, the list and the information box are emptied, so the list can't
        ' show items from an earlier query.
        If _activeDocument Is Nothing Then
            DOORSTFS_Information.Text = String.Empty

            DragDrop_WorkItemList.Items.Clear()

            Exit Sub
        End If

        ' Only a results document fills the list. For any other document type, the list and the
        ' information box are left as they were set above.
        If TypeOf _activeDocument Is IResultsDocument Then

            resultDocument = CType(_activeDocument, IResultsDocument)

            Try
                ' A null query name means the query document was closed. The form closes and
                ' loading stops.
                If resultDocument.QueryDocument.Name Is Nothing Then
                    _isDocumentClosed = True
                    Me.Close()
                    Exit Sub
                End If
            Catch ex As Exception
                ' A null reference is taken as a closed document. Any other exception is ignored
                ' and loading continues.
                If TypeOf ex Is NullReferenceException Then
                    _isDocumentClosed = True
                    Me.Close()
                    TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.WITDOCNOTOPEN1)
                    ' The form is already closing when this is thrown, and the caller receives an
                    ' AddinException with the localized document error.
                    Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("TFSWITDOCERROR"))
                End If
            End Try


            ' The first line of the information box holds the "TAB31" text and the query name,
            ' followed by a line break.
            result = _addinUIResourceManager.GetString("TAB31") & "   " & _
                resultDocument.QueryDocument.Name & _
                        vbCrLf

            Try

                ' The second line is the "TAB32" text and "selected/total", for example "    2/15"
                ' when two of fifteen results are selected. It is built in its own Try so that a
                ' failure here still leaves the first line to show.
                result &= _addinUIResourceManager.GetString("TAB32") & _
             "    " & DragDrop_WorkItemList.SelectedItems.Count.ToString() & _
                                "/" & resultDocument.WorkItems.Count.ToString()
            Catch

                ' If the count can't be read, the list stays empty and the box shows only the
                ' query line.
                DragDrop_WorkItemList.Items.Clear()
                DOORSTFS_Information.Text = result
                TFSTab_SelectedWorkitems.Text = "0"

                Exit Sub

            End Try

            DOORSTFS_Information.Text = result

            ' The list is cleared before loading, because LoadWorkItemList only appends rows.
            DragDrop_WorkItemList.Items.Clear()

            LoadWorkItemList(resultDocument)

        End If

    End Sub

    ''' <summary>
    ''' Adds one two-column row (ID, title) per work item in the results, in the order the document
    ''' enumerates them. It does not clear the list itself, so callers clear it first. The wait
    ''' cursor covers the loop, which can be slow for large results.
    ''' </summary>
    Private Sub LoadWorkItemList(ByRef document As IResultsDocument)
        Cursor.Current = Cursors.WaitCursor
        For Each workItem As Microsoft.TeamFoundation.WorkItemTracking.Client.WorkItem In document.WorkItems
            Dim result(1) As String
            Dim drqItemView As ListViewItem

            ' The ID goes in the first column as text; GetSelected_ListViewWorkItem converts it
            ' back with Convert.ToInt32 to find the work item.
            result(0) = workItem.Id.ToString()
            result(1) = workItem.Title

            drqItemView = New ListViewItem(result)
            DragDrop_WorkItemList.Items.Add(drqItemView)
        Next
        Cursor.Current = Cursors.Default
    End Sub
#End Region

#End Region

#Region "Refrashing Current Tab"

#Region "Work Item Drag_Drop - Tab Initialization"
    'Purpose: If Current Tab is not Drag and Drop Tab then don't initialize
    '
    Private Sub RefrashDragDropPage()

        ' Tab index 3 is taken as the drag-and-drop tab. Reordering the tabs changes which tab
        ' reloads here.
        If (DOORSTFS_TabControl.SelectedIndex.Equals(3)) Then
            InitializeDragDropTab()
        End If

    End Sub
#End Region

#End Region

#Region "Select WI to Drag "
    ''' <summary>
    ''' Keeps the information box in step with the selection, using the same two-line format that
    ''' InitializeDragDropTab builds. The query name is read without the closed-document checks made
    ''' there. If the count line fails, only the query line is shown and the TFS tab's selected
    ''' count is set to "0".
    ''' </summary>
    Private Sub DragDropWorkItemList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DragDrop_WorkItemList.SelectedIndexChanged
        Dim resultDocument As IResultsDocument
        Dim result As String = Nothing

        If TypeOf _activeDocument Is IResultsDocument Then
            resultDocument = CType(_activeDocument, IResultsDocument)

            result = _addinUIResourceManager.GetString("TAB31") & "     " & _
               resultDocument.QueryDocument.Name & _
                       vbCrLf

            Try
                result &= _addinUIResourceManager.GetString("TAB32") & _
             "    " & DragDrop_WorkItemList.SelectedItems.Count.ToString() & _
                        "/" & resultDocument.WorkItems.Count.ToString()
            Catch
                TFSTab_SelectedWorkitems.Text = "0"

            End Try

            DOORSTFS_Information.Text = result

        End If
    End Sub
#End Region

#Region "Start Drag Drop Operation"

    ''' <summary>
    ''' Runs one drag from the work item list. First DOORS must be connected and a DOORS module must
    ''' be open. Then the drag runs, and only a drop that returns Copy goes on to link creation.
    ''' Each selected work item is then linked in TFS and in DOORS, and one message box sums up what
    ''' succeeded and what failed. Every failure ends in an AddinException, which the outer Catch
    ''' raises through RaiseException.
    ''' </summary>
    Private Sub StartDragDropOperation(ByVal sender As Object)
        Try
            Dim errorDescription As String = String.Empty
            Dim selectedWorkItems As Microsoft.VisualBasic.Collection

            Dim workItem As WorkItem = Nothing
            Dim resultMessage As String = String.Empty
            Dim linkInformation As String = String.Empty
            Dim successfulDOORSId As String = String.Empty
            Dim viewDOORSItem As String = String.Empty
            Dim failedDOORSId As String = String.Empty
            Dim workItemURL As String = String.Empty
            Dim result As DialogResult = System.Windows.Forms.DialogResult.None
            TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.STARTDRAGDROP & " ")

            ' When DOORS is not connected, the drag never starts. Answering Yes only starts DOORS,
            ' and the method then exits either way, so the user must drag again once DOORS is up.
            If _addinManager.DoorsClassObject.IsDoorsConnected() = False Then
                result = MessageBox.Show(_addinManager.GetString("DOORSNOTCONNECTEDMESSAGE") & vbCrLf & _
                                    _addinManager.GetString("DOORSNOTCONNECTEDMESSAGE1") & vbCrLf & vbCrLf & _
                                    _addinManager.GetString("DOORSNOTCONNECTEDMESSAGE2"), _
                                    "DOORS TFS", _
                                    System.Windows.Forms.MessageBoxButtons.YesNo, _
                                    System.Windows.Forms.MessageBoxIcon.Warning)
                If result.Equals(Windows.Forms.DialogResult.Yes) Then

                    _addinManager.DoorsClassObject.StartDoors(errorDescription)

                    ' Only this exact error text counts as a failed start. Any other text in
                    ' errorDescription is ignored here.
                    If errorDescription.Equals("Could Not Connect To DOORS") Then
                        TracingHelper.GetInstance.WriteError(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.DOORSNOTCONNECTED)
                        Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, _addinManager.GetString("DOORSCONNECTIONERROR"))
                    End If

                End If
                Exit Sub
            End If

            ' An open DOORS module is needed before dragging; without one, the user gets a warning
            ' and nothing happens.
            If _addinManager.DoorsClassObject.ISDoorsModuleOpen(errorDescription) = False Then
                result = MessageBox.Show(_addinManager.GetString("DOORSNOTCONNECTEDMESSAGE1"), _
                                    "DOORS TFS", _
                                    System.Windows.Forms.MessageBoxButtons.OK, _
                                    System.Windows.Forms.MessageBoxIcon.Warning)
                Exit Sub
            End If

            Dim dragdropEffect As DragDropEffects

            'Plase the Item in Drag/Drop Mode by allowing it to copy to other widows
            Try
                ' DoDragDrop is called late-bound on the sender, which is the list view passed in
                ' by the ItemDrag handler. It blocks until the drop finishes and returns the
                ' effect the target accepted; only Copy is allowed here.
                dragdropEffect = sender.DoDragDrop(viewDOORSItem, DragDropEffects.Copy)
                TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, dragdropEffect.ToString())
            Catch ex As Exception
                errorDescription = _addinManager.GetString("STARTDRAGDROPOPERATIONMESSAGE1") & ex.Message
                If Not (TypeOf ex Is AddinException) Then
                    TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.DRAGWITEXCEPTION & ex.Message)
                Else
                    TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.DRAGWITEXCEPTION)

                End If
                Throw New AddinException(TFS_Doors_ErrorCode.DXLException, errorDescription)
            End Try

            'Check if the object was succcessfuly dropped in the new window
            If dragdropEffect = DragDropEffects.Copy Then

                Cursor.Current = Cursors.WaitCursor

                ' The selection is read after the drop. This call shows its own error box and
                ' returns Nothing when no selected row matches a work item.
                selectedWorkItems = GetSelected_ListViewWorkItem()

                If selectedWorkItems Is Nothing OrElse selectedWorkItems.Count.Equals(0) Then
                    errorDescription = _addinManager.GetString("STARTDRAGDROPOPERATIONMESSAGE2")
                    TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.SELECTWITS)
                    ' This throw is outside the inner Try, so it reaches the outer Catch
                    ' unchanged.
                    Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, errorDescription)

                End If

                Try
                    'Get link information
                    linkInformation = _addinManager.GetLinkInformation()

                    ' The link information is fetched once and reused for every work item in the
                    ' loop.
                    For Each workItem In selectedWorkItems

                        ' This call fills resultMessage, which is then passed into the DOORS link
                        ' call. When it returns True, errorDescription is reset, so any text found
                        ' after the DOORS call belongs to that call alone.
                        If _addinManager.CreateWitLinkAfterDragDrop(workItem, resultMessage, True, errorDescription, linkInformation) Then
                            'Work Item processing was successful
                            errorDescription = String.Empty

                            'Build the work item link URL
                            workItemURL = _addinManager.GetWorkItemUrl() + "/" + workItem.Project.Name + "/_workItems#id=" + Convert.ToString(workItem.Id) + "&_a=edit"


                            ' TFS2DRS and FirstAndLastInSeries are passed the same way for each
                            ' item, so each work item is linked as its own one-item series.
                            If (_addinManager.DoorsClassObject.CreateWorkItemLink(resultMessage, workItem, workItemURL, DOORS.TFS2DRS, DOORS.DRS_SYNCH_SERIES.FirstAndLastInSeries, errorDescription)) Then
                                'DOORS Work Item Link and Work Item Link was succssfully create so add to the success msg box string
                                successfulDOORSId = successfulDOORSId + workItem.Id.ToString() + ": " + workItem.Title + vbCrLf

                            Else
                                'Work Item Link processing failed failed so log failed attempt
                                failedDOORSId = failedDOORSId + workItem.Id.ToString() + ": " + workItem.Title + vbCrLf

                                ' A lost DOORS connection stops the loop. The items after it are
                                ' not tried, and no summary is shown. The inner Catch rethrows
                                ' this with errorDescription as the message, because that text is
                                ' not empty.
                                If (errorDescription.Equals("Could Not Connect To DOORS")) Then
                                    TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, errorDescription)
                                    Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, _addinManager.GetString("DOORSCONNECTIONERROR"))
                                End If
                            End If

                            If errorDescription.Length > 0 Then
                                TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, errorDescription)
                            End If

                        Else

                            'Work Item Link processing failed failed so log failed attempt

                            If (errorDescription.Length > 0) Then

                                TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, errorDescription)

                                ' A failed TFS link with error text stops the whole loop. A
                                ' failure with empty error text skips the item silently, and it
                                ' appears in neither the success list nor the failure list.
                                Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, errorDescription)
                            End If

                        End If
                    Next

                    ' The summary puts the success header and list first, then the failure header
                    ' and list, in one string. The box is shown only if at least one work item is
                    ' listed.
                    If Not successfulDOORSId.Equals("") Then
                        successfulDOORSId = _addinManager.GetString("STARTDRAGDROPOPERATIONMESSAGE3") + vbCrLf + successfulDOORSId + vbCrLf
                    End If
                    If Not failedDOORSId.Equals("") Then
                        successfulDOORSId = successfulDOORSId + _addinManager.GetString("STARTDRAGDROPOPERATIONMESSAGE4") + vbCrLf + failedDOORSId
                    End If

                    If Not successfulDOORSId.Equals("") Then
                        MessageBox.Show(successfulDOORSId, _
                                "DOORS TFS", _
                                System.Windows.Forms.MessageBoxButtons.OK, _
                                System.Windows.Forms.MessageBoxIcon.Information)
                    End If

                Catch ex As Exception

                    ' Every exception from the loop, AddinException included, is rethrown as a
                    ' CreateLinkException. The message is errorDescription when it is set, and
                    ' otherwise the generic "STARTDRAGDROPOPERATIONMESSAGE5" text.
                    If (TypeOf ex Is AddinException) = False Then
                        TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, ex.Message)
                    End If

                    If (errorDescription.Length > 0) Then

                        TracingHelper.GetInstance.WriteError(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.DRAGDROPERROR)
                        Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, errorDescription)
                    Else

                        TracingHelper.GetInstance.WriteError(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.WITDROPPINGPROBLEM)
                        Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, _addinManager.GetString("STARTDRAGDROPOPERATIONMESSAGE5"))

                    End If
                End Try

            Else
                TracingHelper.GetInstance.WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.Resources.DRAGRESULT)
                Throw New AddinException(TFS_Doors_ErrorCode.CreateLinkException, _addinManager.GetString("STARTDRAGDROPOPERATIONMESSAGE5"))
            End If

            ' The default cursor is restored here only when no exception has been thrown above.
            Cursor.Current = Cursors.Default
        Catch ex As AddinException
            ex.RaiseException()
        End Try

    End Sub
#End Region

#Region "Move Work Items to DOORS"

    ''' <summary>
    ''' A drag that starts on any list item runs a drag of the whole current selection. The list
    ''' view is passed as sender so that it can start DoDragDrop.
    ''' </summary>
    Private Sub DragDropWorkItemList_ItemDrag(ByVal sender As System.Object, ByVal eventArgs As System.Windows.Forms.ItemDragEventArgs) Handles DragDrop_WorkItemList.ItemDrag

        StartDragDropOperation(sender)

    End Sub

#End Region

#Region "Get Selected Work Items"

    'Purpose: Collect the work items of the current query that are selected in the list
    '
    Private Function GetSelected_ListViewWorkItem() As Microsoft.VisualBasic.Collection
        ' Maps the selected rows back to work items of the active results document by matching the
        ' ID in each row's first column. It returns a Collection holding the matches, or Nothing
        ' after showing an error box when no selected row matches.
        Dim resultDocument As IResultsDocument
        Dim isFound As Boolean
        Dim workItem As WorkItem
        Dim workItems As WorkItemCollection
        Dim selectedWorkItems As New Microsoft.VisualBasic.Collection()

        isFound = False
        workItem = Nothing
        workItems = Nothing
        resultDocument = Nothing

        If TypeOf _activeDocument Is IResultsDocument Then
            resultDocument = CType(_activeDocument, IResultsDocument)
            workItems = resultDocument.WorkItems
        End If

        Dim workItemId As Integer
        ' Rows are visited in selection order, and the inner loop does not stop at the first
        ' match. A selected row whose ID appears more than once in the results adds each matching
        ' work item.
        For Each listItem As ListViewItem In DragDrop_WorkItemList.SelectedItems
            workItemId = Convert.ToInt32(listItem.Text)

            For Each workItem In workItems
                If workItem.Id.Equals(workItemId) Then
                    isFound = True
                    selectedWorkItems.Add(workItem)
                End If
            Next
        Next

        ' isFound is True after any one match, so rows that match nothing are dropped and do not
        ' cause an error.
        If isFound Then
            Return selectedWorkItems
        End If

        MessageBox.Show(_addinManager.GetString("GETSELECTEDMESSAGE"), _
                        "DOORS TFS", _
                        System.Windows.Forms.MessageBoxButtons.OK, _
                        System.Windows.Forms.MessageBoxIcon.Error)
        Return Nothing
    End Function

#End Region

#End Region

End Class

'***********************************************************************************************************************
' END OF FILE: DOORSTFS_Menu.vb
'***********************************************************************************************************************
