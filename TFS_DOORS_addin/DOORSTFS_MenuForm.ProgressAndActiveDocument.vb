' Maps exception messages to the add-in's own error texts, drives the progress bar shown during
' long runs, and reacts when the active work item tracking document changes. Callers use the
' progress methods in order: ProgressInit swaps the information label for the bar, ProgressStep
' advances it and shows "current of total", and ProgressClose restores the label.
' SetActiveDocument stores the document in _activeDocument, fills the work item counts, sets the
' Start and Cancel buttons and refreshes the drag-and-drop page. Non-AddinException failures are
' traced, and SetActiveDocument rethrows every failure as an AddinException.
Imports System.Windows.Forms
Imports System.Resources
Imports System.Reflection

Imports EnvDTE

Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports Microsoft.TeamFoundation.WorkItemTracking.Client
Imports Microsoft.VisualStudio.TeamFoundation

Partial Public Class DOORSTFS_MenuForm
    Inherits System.Windows.Forms.Form

    ' Doors Tfs addin manager

    ' The number of selected work items

    ' Resource Manager

#Region "Private methods"
    ''' <summary>
    ''' Get the doors tfs addin error message based on the exception message
    ''' </summary>
    ''' <param name="exceptionMessage">The exception message</param>
    ''' <returns>The doors tfs addin error message</returns>
    Private Function GetErrorMessage(ByVal exceptionMessage As String) As String

        Dim _errorMessage As String = String.Empty

        ' Retrieve the tfs error code
        Dim tfsErrorCode As String = CStr(0)
        ' The code is the text before the first colon or tab, so "TF30063: access denied" yields
        ' "TF30063"; a message with neither separator is kept whole as the code.
        Dim splitR() As String = exceptionMessage.Split(CChar(":"), CChar(vbTab))
        tfsErrorCode = CStr(splitR.GetValue(0))

        Select Case tfsErrorCode
            Case "TF30063"
                _errorMessage = _addinManager.GetString("TFSERROR1")
            Case "TF31002"
                _errorMessage = _addinManager.GetString("TFSERROR2")
            Case "HTTP code 404"
                _errorMessage = _addinManager.GetString("TFSERROR3")
            Case "TF400324"
                _errorMessage = _addinManager.GetString("TFSERROR4")
            Case Else
                ' Strings.Left returns the whole string when it is shorter than two characters, so
                ' an empty code never matches "TF".
                Dim code As String = Strings.Left(tfsErrorCode, 2)
                If (code.Equals("TF")) Then
                    ' Unlisted TF codes keep the full original message under the generic TFS
                    ' heading.
                    _errorMessage = _addinManager.GetString("TFSERROR") + vbCrLf + exceptionMessage
                Else
                    ' This compares the full message, not the split code, so only this exact text
                    ' maps to the port message.
                    If (exceptionMessage.Equals("Invalid URI: Invalid port specified.")) Then
                        _errorMessage = _addinManager.GetString("INVALIDPORT")
                    Else
                        ' Any other error passes through unchanged.
                        _errorMessage = exceptionMessage
                    End If
                End If
        End Select

        Return _errorMessage

    End Function
#End Region

#Region "ProgressBarControl"
    ''' <summary>
    ''' Init the progress bar
    ''' </summary>
    ''' <param name="progMessage">The message to be displayed on progress bar</param>
    ''' <param name="startValue">The start value</param>
    ''' <param name="size">The size of progress bar</param>
    ''' <param name="increment">The increment of progress bar</param>
    Public Sub ProgressInit(ByVal progMessage As String, ByVal startValue As Integer, ByVal size As Integer, ByVal increment As Integer)

        ' The information label and the bar share the area; ProgressClose shows the label again.
        DOORSTFS_Information.Visible = False
        DOORSTFS_Progress.Text = ""
        ' With size 10 and increment 2, five PerformStep calls fill the bar.
        DOORSTFS_ProgressBar.Maximum = size
        DOORSTFS_ProgressBar.Minimum = 0
        DOORSTFS_ProgressBar.Step = increment
        DOORSTFS_ProgressBar.Value = 0
        DOORSTFS_ProgressBar.Show()


        TracingHelper.GetInstance.WriteVerbrose(MethodBase.GetCurrentMethod, My.Resources.PROGRESSBARINITIALIZATIONSUCCESS)

    End Sub

    ''' <summary>
    ''' Progress step
    ''' </summary>
    Public Sub ProgressStep()

        Dim size As Integer = 0
        Dim curr As Integer = 0

        Try

            ' If Step is 0, the division gives infinity or NaN, TryParse fails and the total shown
            ' falls back to 0.
            Dim SizeTmp As Integer = 0
            ' Maximum / Step is a Double division, rounded up to whole steps. For example, 10 / 2
            ' gives 5 and 10 / 4 gives 3.
            If Integer.TryParse(Convert.ToString(Math.Ceiling(DOORSTFS_ProgressBar.Maximum / DOORSTFS_ProgressBar.Step)), SizeTmp) = True Then
                size = SizeTmp
            Else
                size = 0
            End If

            ' The step is taken before curr is computed, so the first call already shows 1.
            DOORSTFS_ProgressBar.PerformStep()

            ' PerformStep stops at Maximum, so the final value can divide unevenly. With Maximum
            ' 10 and Step 3, the fourth step leaves Value at 10, and 10 / 3 rounds up to 4.
            If Integer.TryParse(Convert.ToString(Math.Ceiling(DOORSTFS_ProgressBar.Value / DOORSTFS_ProgressBar.Step)), SizeTmp) = True Then
                curr = SizeTmp
            Else
                curr = 0
            End If

            ' The resource format receives the current step first and the total second, for
            ' example "3" and "5".
            DOORSTFS_Progress.Text = String.Format(_addinUIResourceManager.GetString("PROGRESSMESSAGE1"), curr.ToString, size.ToString)
            ' Refresh repaints the label at once, so the text changes during a long loop on the UI
            ' thread instead of on a later paint.
            DOORSTFS_Progress.Refresh()

        Catch ex As Exception

            ' Failures are swallowed so a display problem never stops the caller's work, and the
            ' success trace below is written either way.
            If (Not TypeOf (ex) Is AddinException) Then
                TracingHelper.GetInstance.WriteError(MethodBase.GetCurrentMethod, My.Resources.PROGRESSSTEP + " " + ex.Message.ToString)
            End If

        End Try

        TracingHelper.GetInstance.WriteVerbrose(MethodBase.GetCurrentMethod, My.Resources.PROGRESSBARRUNNINGSUCCESS)

    End Sub

    ''' <summary>
    ''' Close progress bar
    ''' </summary>
    Public Sub ProgressClose()

        ' The text is cleared before the try block, so it is gone even if hiding the bar fails.
        DOORSTFS_Progress.Text = ""

        Try

            DOORSTFS_ProgressBar.Hide()
            DOORSTFS_Information.Visible = True

        Catch ex As Exception

            If (Not TypeOf (ex) Is AddinException) Then
                TracingHelper.GetInstance.WriteError(MethodBase.GetCurrentMethod, My.Resources.PROGRESSBARCLOSEERROR + " " + ex.Message.ToString)
            End If

        End Try

        TracingHelper.GetInstance.WriteVerbrose(MethodBase.GetCurrentMethod, My.Resources.PROGRESSBARCLOSESUCCESS)

    End Sub
#End Region

#Region "ToolsMenu action"
    ''' <summary>
    ''' A null document clears the stored document, refreshes the drag-and-drop page and returns. It
    ''' leaves Start and Cancel as they were.
    ''' </summary>
    Public Sub SetActiveDocument(ByVal witTrackingDoc As IWorkItemTrackingDocument)

        Dim isNew As String = String.Empty

        If witTrackingDoc Is Nothing Then
            _activeDocument = Nothing
            RefrashDragDropPage()
            Exit Sub
        End If

        Try

            ' The document is stored before the type checks, so the drag-and-drop refresh sees it
            ' for every document kind.
            _activeDocument = witTrackingDoc

            If TypeOf (witTrackingDoc) Is IResultsDocument Then
                Dim resultsDocument As IResultsDocument = CType(witTrackingDoc, IResultsDocument)
                TFSTab_ActiveDocumentName.Text = resultsDocument.QueryDocument.Name

                ' With nothing selected, the counts show no selection and Start is disabled.
                If ((resultsDocument.SelectedItemIds Is Nothing) OrElse (resultsDocument.SelectedItemIds.Length.Equals(0))) Then
                    ' The total is still shown. _selectedWorkItemCount is not reset here and keeps
                    ' its last value.
                    TFSTab_TotalWorkItems.Text = Convert.ToString(resultsDocument.WorkItems.Count)
                    TFSTab_SelectedWorkitems.Text = "0"
                    DOORSTFS_Start.Enabled = False
                    RefrashDragDropPage()
                    Exit Sub
                End If

                TFSTab_TotalWorkItems.Text = Convert.ToString(resultsDocument.WorkItems.Count)
                _selectedWorkItemCount = resultsDocument.SelectedItemIds.Length
                Try

                    ' In current-item mode the display shows 1, while _selectedWorkItemCount still
                    ' holds the full selection count.
                    If (TFSTab_SynchCurrentWorkItem.Checked) Then
                        'the current selected work item
                        TFSTab_SelectedWorkitems.Text = "1"
                    Else
                        TFSTab_SelectedWorkitems.Text = Convert.ToString(_selectedWorkItemCount)
                    End If

                Catch ex As Exception
                    TFSTab_SelectedWorkitems.Text = "0"
                    If (Not TypeOf (ex) Is AddinException) Then
                        TracingHelper.GetInstance.WriteError(MethodBase.GetCurrentMethod, My.Resources.SETACTIVEDOCUMENT + " " + ex.Message.ToString)
                    End If

                    ' This AddinException is caught by the outer handler, which clears the
                    ' drag-and-drop list, skips tracing and throws a new AddinException with the
                    ' same message.
                    Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("SETACTIVEDOCUMENTMESSAGE1"))
                End Try

                TracingHelper.GetInstance.WriteVerbrose(MethodBase.GetCurrentMethod, My.Resources.SETACTIVEDOCUMENTSUCCESS)

                ' Start is enabled only for a results document with at least one selected item.
                ' Cancel stays off until a run begins.
                DOORSTFS_Start.Enabled = True
                DOORSTFS_Cancel.Enabled = False

            Else
                If TypeOf (witTrackingDoc) Is IWorkItemDocument Then
                    isNew = witTrackingDoc.CanonicalId
                End If

                ' Any document that is not a results document disables both buttons and shows the
                ' TAB33 text in the information label.
                DOORSTFS_Start.Enabled = False
                DOORSTFS_Cancel.Enabled = False
                DOORSTFS_Information.Text = _addinUIResourceManager.GetString("TAB33")

                TracingHelper.GetInstance.WriteWarning(MethodBase.GetCurrentMethod, My.Resources.SETACTIVEDOCUMENTERROR)
            End If

            ' Both branches reach this refresh. The empty-selection branch refreshes and returns
            ' earlier.
            RefrashDragDropPage()

        Catch ex As Exception
            ' On any failure the drag-and-drop list is emptied, so no stale work items remain
            ' listed.
            DragDrop_WorkItemList.Items.Clear()
            If (Not TypeOf (ex) Is AddinException) Then
                TracingHelper.GetInstance.WriteError(MethodBase.GetCurrentMethod, My.Resources.SETACTIVEDOCUMENT + " " + ex.Message.ToString)
            End If

            Throw New AddinException(TFS_Doors_ErrorCode.WorkItemDocumentException, _addinManager.GetString("SETACTIVEDOCUMENTMESSAGE1"))
        End Try
    End Sub
#End Region

End Class
