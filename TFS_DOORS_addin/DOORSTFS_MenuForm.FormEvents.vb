' Partial form class that wires the add-in menu window's events to its tab operations and guards
' the window while one runs. The constructor builds the controls and seeds option and credential
' state. Load makes the UI culture match the current culture, creates the AddinUI resource manager
' and localizes the tabs. Start dispatches on the selected tab index and sets IsOperationStarted
' for the duration. The Closing and tab-change handlers read that flag, together with
' _tabPageIndex, to ask before closing or to pin the user to the running tab.
Imports Microsoft.VisualStudio.TeamFoundation.WorkItemTracking
Imports EnvDTE
Imports Windows = System.Windows
Imports Microsoft.TeamFoundation.Client
Imports System.ComponentModel
Imports Microsoft.VisualStudio.TeamFoundation

Partial Public Class DOORSTFS_MenuForm
    Inherits Form

#Region "Controls"
#End Region

#Region "Private members"
    Private _isCancelPressed As Boolean = False
    ''' <summary>
    ''' Option state. The constructor sets all three of these fields to 1, overriding the 0
    ''' initializers, and every tab change made while idle resets _itemSelection to 1.
    ''' </summary>
    Private _itemSelection As Int32 = 0
    Private _itemDirection As Int32 = 0
    Private _itemNumber As Int32 = 0
    Private _selectedWorkItemCount As Int32 = 0
    ''' <summary>
    ''' Load localizes the TFS, task and link tabs only while this is False.
    ''' </summary>
    Private _isTFSTacLocalized As Boolean = False
    Private _isCreateLinkTabLocalized As Boolean = False
    Private _isCreateTaskTabLocalized As Boolean = False
    Private _isDragDropTabLocalized As Boolean = False
    Private _isConfigureSchedulerTabLocalized As Boolean = False
    ''' <summary>
    ''' Index of the last tab entered while no operation was running. The tab-change handler forces
    ''' the control back to it during an operation.
    ''' </summary>
    Private _tabPageIndex As Int32 = 0
    ''' <summary>
    ''' When any of these three close flags is True, the Closing handler cancels a running operation
    ''' without asking the user.
    ''' </summary>
    Private _isVisualStudioClosed As Boolean = False
    Private _isTFSClosed As Boolean = False
    Private _isOperationStarted As Boolean = False
    Private _isDocumentClosed As Boolean = False
    ''' <summary>
    ''' Filled by the constructor so that keys "1" to "3" map to the integers 1 to 3.
    ''' </summary>
    Private _doorsCredentialsCollection As New Microsoft.VisualBasic.Collection
    Private _tfsCredentialsCollection As New Microsoft.VisualBasic.Collection
    Private _isTFSTested As Boolean = False
    Private _isDOORSTested As Boolean = False
    Private _tfsServer As String = String.Empty
    Private _tfsUser As String = String.Empty
    Private _tfsDomain As String = String.Empty
    Private _tfsUserpassword As String = String.Empty
    Private _doorsDatabase As String = String.Empty
    Private _doorsUser As String = String.Empty
    Private _doorsUserpassword As String = String.Empty

#End Region

#Region "Properties"

    ''' <summary>
    ''' Indicate if close operation has been requested from Visual Studio
    ''' </summary>
    Public Property IsVisualStudioClosed() As Boolean
        Get
            Return _isVisualStudioClosed
        End Get
        Set(ByVal value As Boolean)
            _isVisualStudioClosed = value
        End Set
    End Property

    ''' <summary>
    ''' Indicate if close operation has been requested from TFS
    ''' </summary>
    Public Property IsTFSClosed() As Boolean
        Get
            Return _isTFSClosed
        End Get
        Set(ByVal value As Boolean)
            _isTFSClosed = value
        End Set
    End Property

    ''' <summary>
    ''' Indicates if TFS document has been closed
    ''' </summary>
    Public Property IsDocumentClosed() As Boolean
        Get
            Return _isDocumentClosed
        End Get
        Set(ByVal value As Boolean)
            _isDocumentClosed = value
        End Set
    End Property

    ''' <summary>
    ''' Indicates if some long terms operations have been started (ex. synchronization process)
    ''' </summary>
    Public Property IsOperationStarted() As Boolean
        Get
            Return _isOperationStarted
        End Get
        Set(ByVal value As Boolean)
            ' Set and cleared around each Start dispatch. The Closing and tab-change handlers use
            ' it to tell a busy form from an idle one.
            _isOperationStarted = value
        End Set
    End Property

#End Region

#Region "Public members"

    ''' <summary>
    ''' Class constructor
    ''' </summary>
    Public Sub New(ByRef addinManager As AddinManager)

        MyBase.New()

        ' Any failure while building the controls is logged, unless it is already an
        ' AddinException. It is then rethrown as an AddinException with a localized message, so
        ' construction stops before the fields below are set.
        Try ' Initialize form controls
            InitializeComponent()
        Catch tmpException As Exception
            ' Print information about the exception to the console
            If Not TypeOf tmpException Is AddinException Then
                TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSTFSMENUINITIALIZATION & " " & tmpException.Message.ToString)
            End If
            Throw New AddinException(TFS_Doors_ErrorCode.DefaultSystemException, _
                                     addinManager.GetString("MENUFORMINITIALIZATIONERROR"))
        End Try

        ' Default option values, each starting at 1.
        _itemSelection = 1
        _itemDirection = 1
        _itemNumber = 1
        ' Stored for the localized strings used by the Closing and tab-change handlers.
        _addinManager = addinManager

        ' Initialize credentials collection for TFS tab
        _tfsCredentialsCollection.Add(1, "1")
        ' Collection.Add takes the item first and the key second, so each entry stores its integer
        ' under the matching string key. Adding a key that already exists would throw an
        ' ArgumentException.
        _tfsCredentialsCollection.Add(2, "2")
        _tfsCredentialsCollection.Add(3, "3")

        ' Initialize credentials collection for DOORS tab
        _doorsCredentialsCollection.Add(1, "1")
        _doorsCredentialsCollection.Add(2, "2")
        _doorsCredentialsCollection.Add(3, "3")

        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.DOORSTFSMENUINITIALIZATIONSUCCESS)

    End Sub


#End Region

#Region "Private Helpers"

    ''' <summary>
    ''' Read Group box, and get the number of the selected RadioButton
    ''' </summary>
    Private Function GetSelectedItemNumber(ByVal optionsGroupBox As Windows.Forms.GroupBox) As Int32

        Dim myRadioButton As Windows.Forms.Control = Nothing
        Dim selectedItem As Int32 = 0

        ' Returns the Tag of the first checked RadioButton as an integer. For example, a checked
        ' button with Tag "2" yields 2.
        Try
            ' Controls that are not radio buttons are skipped.
            For Each myRadioButton In optionsGroupBox.Controls
                If TypeOf myRadioButton Is RadioButton AndAlso CType(myRadioButton, RadioButton).Checked Then
                    ' CInt of an empty Tag gives 0. A non-numeric Tag throws, and the catch below
                    ' logs the error, so the result stays 0.
                    selectedItem = CInt(myRadioButton.Tag)
                    Exit For
                End If
            Next
        Catch tmpException As Exception
            If Not TypeOf tmpException Is AddinException Then
                TracingHelper.GetInstance().WriteError(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.FETCHINGSELECTEDRADIOBUTTON & tmpException.Message.ToString)
            End If
        End Try

        ' Written even when the loop above hit a caught exception.
        TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.FETCHINGSELECTEDRADIOBUTTONSUCCESS)

        ' Returns 0 when no radio button is checked or when conversion failed.
        Return selectedItem

    End Function

#End Region

#Region "Events"

    ''' <summary>
    ''' Default form initialization - make sure that progress/informaiton bars are empty and disabled
    ''' </summary>
    Private Sub DOORSTFS_MenuForm_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Start and Cancel begin disabled, so nothing can run until a tab initialization enables
        ' it.
        DOORSTFS_Progress.Text = ""
        DOORSTFS_Information.Text = ""
        DOORSTFS_Start.Enabled = False
        DOORSTFS_Cancel.Enabled = False

        ' Aligns the UI culture with the current culture so that resource lookups resolve in the
        ' regional language.
        If Not System.Threading.Thread.CurrentThread.CurrentUICulture.Equals(System.Threading.Thread.CurrentThread.CurrentCulture) Then
            System.Threading.Thread.CurrentThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentCulture
        End If

        ' Initialize localization capabilities - AddinUI resource manager
        _addinUIResourceManager = New System.Resources.ResourceManager("TFS_DOORS_addin.AddinUI", _
                                                                       System.Reflection.Assembly.GetExecutingAssembly)

        ' Set localized form text
        Me.Text = _addinUIResourceManager.GetString("DOORSTFSMENU")

        ' Tab captions and texts are localized only while this flag is False.
        If (_isTFSTacLocalized = False) Then

            ' intitialize info messages and tests results control
            SetLocalization("CREATETASKTAB")
            SetLocalization("CREATELINKTAB")
            SetLocalization("TFSTAB")

            ' Depends on _addinUIResourceManager being created above; InformationMessageHandler
            ' reads it for every non-default ID.
            InformationMessageHandler("0")
            AdjustControl("TFSTAB")

        End If

    End Sub

    ''' <summary>
    ''' User clicks Start button
    ''' </summary>
    Private Sub DOORSTFS_Start_Click(sender As Object, e As EventArgs) Handles DOORSTFS_Start.Click

        Dim selectedTab As Int32 = 0

        ' Cancel is enabled and Start disabled before the work begins, so a second Start cannot be
        ' queued while this one runs.
        DOORSTFS_Cancel.Enabled = True
        DOORSTFS_Start.Enabled = False
        DOORSTFS_Start.UseWaitCursor = True

        Try

            ' Set before dispatching so that Closing and tab changes made during the operation see
            ' the form as busy.
            IsOperationStarted = True
            selectedTab = DOORSTFS_TabControl.SelectedIndex

            ' Tabs 0, 1 and 2 map to synchronization, task creation and link creation. Any other
            ' index does nothing.
            Select Case selectedTab
                Case 0
                    StartSynchronization()
                Case 1
                    CreateTasks()
                Case 2
                    CreateLinks()
            End Select

        Catch tmpException As AddinException
            tmpException.RaiseException()
        Finally
            ' Restores the idle state of the flag, cursor and buttons however the operation ended.
            IsOperationStarted = False
            DOORSTFS_Start.UseWaitCursor = False
            DOORSTFS_Cancel.Enabled = False
            DOORSTFS_Start.Enabled = True
        End Try

    End Sub

    ''' <summary>
    ''' Cancel button clicked, interrup operation
    ''' </summary>
    Private Sub DOORSTFS_Cancel_Click(sender As Object, e As EventArgs) Handles DOORSTFS_Cancel.Click
        DoCancel()
    End Sub

    ''' <summary>
    ''' Close button clicked
    ''' </summary>
    Private Sub DOORSTFS_Close_Click(sender As Object, e As EventArgs) Handles DOORSTFS_Close.Click
        ' Close menu form
        Me.Close()
    End Sub

    ''' <summary>
    ''' Form is going to be closed
    ''' </summary>
    Private Sub DOORSTFS_MenuForm_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing

        ' Defaults to Yes so that when no prompt is shown, the running operation is cancelled and
        ' the form closes.
        Dim closeResult As DialogResult = Windows.Forms.DialogResult.Yes

        If IsOperationStarted Then
            ' The prompt appears only when the close comes from the user. A close caused by TFS,
            ' Visual Studio or the document proceeds straight to cancellation.
            If Not (IsTFSClosed Or IsVisualStudioClosed Or IsDocumentClosed) Then
                closeResult = MessageBox.Show(_addinManager.GetString("CLOSEEVENTMESSAGE") + ControlChars.NewLine + _addinManager.GetString("CLOSEEVENTMESSAGE1"), "DOORS TFS", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            End If
            If closeResult = Windows.Forms.DialogResult.Yes Then
                DoCancel()
            Else
                ' Keeps the form open and lets the operation continue.
                e.Cancel = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Changing setting if form should be always on top
    ''' </summary>
    Private Sub DOORSTFS_AlwaysOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles DOORSTFS_AlwaysOnTop.CheckedChanged
        Me.TopMost = DOORSTFS_AlwaysOnTop.Checked
        Me.Refresh()
    End Sub

    Private Sub DOORSTFS_TabControl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DOORSTFS_TabControl.SelectedIndexChanged

        ' Idle branch: prepares the newly chosen tab and records it as the current one.
        If Not IsOperationStarted Then

            TracingHelper.GetInstance().WriteVerbrose(System.Reflection.MethodBase.GetCurrentMethod, My.Resources.TABCONTROLSELCTIONCHANGED & " " & DOORSTFS_TabControl.SelectedIndex.ToString)
            ' Tab 3 hides Start and Cancel; every other tab shows them.
            If DOORSTFS_TabControl.SelectedIndex.Equals(3) Then
                DOORSTFS_Start.Visible = False
                DOORSTFS_Cancel.Visible = False
            Else
                DOORSTFS_Start.Visible = True
                DOORSTFS_Cancel.Visible = True
            End If

            DOORSTFS_Progress.Text = ""
            DOORSTFS_Information.Text = ""

            Try

                _itemSelection = 1

                ' Each case runs that tab's initializer and then stores its index in
                ' _tabPageIndex. An index outside 0 to 4 leaves _tabPageIndex unchanged.
                Select Case DOORSTFS_TabControl.SelectedIndex
                    Case 0 'TFS synchronization
                        IntitTFSSychronizationTab()
                        _tabPageIndex = 0
                    Case 1 'create task
                        InitializeCreateTasksTab()
                        _tabPageIndex = 1
                    Case 2 'create links
                        InitializeCreateLinksTab()
                        _tabPageIndex = 2
                    Case 3 'TFS Drag & Drop
                        InitializeDragDropTab()
                        _tabPageIndex = 3
                    Case 4 'Configure Scheduler
                        InitializeConfigureSchedulerTab()
                        _tabPageIndex = 4
                End Select

            Catch tmpException As AddinException
                tmpException.RaiseException()
            End Try

        Else
            ' Busy branch: a tab switch is undone. Setting SelectedTab raises this event again,
            ' and on that second pass the selected tab equals _tabPageIndex, so nothing more
            ' happens. For example, with an operation running on tab 1, clicking tab 2 reselects
            ' tab 1 and shows the message once.
            If Not DOORSTFS_TabControl.SelectedTab Is DOORSTFS_TabControl.TabPages.Item(_tabPageIndex) Then
                DOORSTFS_TabControl.SelectedTab = DOORSTFS_TabControl.TabPages.Item(_tabPageIndex)
                MessageBox.Show(_addinManager.GetString("TABSWITCHMESSAGE"), "DOORS TFS", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        End If


    End Sub

#End Region

#Region "Tab Functionalities"

    ''' <summary>
    ''' Handle information message loading from resources for specified itemID 
    ''' </summary>
    ''' <param name="itemID">ID of the information. Eg: 0,1,2..2.1.1,2.1.2,..</param>
    Private Sub InformationMessageHandler(ByVal itemID As String)

        Dim itemValue As String = String.Empty

        ' The ID picks a resource key made from the ID without its dots, so "2.1.1" reads
        ' "TAB211". ID "1" joins two strings on separate lines.
        Select Case itemID
            Case "0"
                itemValue = _addinUIResourceManager.GetString("TAB0")
            Case "1"
                itemValue = _addinUIResourceManager.GetString("TAB1a") & ControlChars.NewLine & _addinUIResourceManager.GetString("TAB1b")
            Case "2"
                itemValue = _addinUIResourceManager.GetString("TAB2")
            Case "2.1"
                itemValue = _addinUIResourceManager.GetString("TAB21")
            Case "2.1.1"
                itemValue = _addinUIResourceManager.GetString("TAB211")
            Case "2.1.2"
                itemValue = _addinUIResourceManager.GetString("TAB212")
            Case "2.2"
                itemValue = _addinUIResourceManager.GetString("TAB22")
            Case "2.2.1"
                itemValue = _addinUIResourceManager.GetString("TAB221")
            Case "2.2.2"
                itemValue = _addinUIResourceManager.GetString("TAB222")
            Case "2.2.3"
                itemValue = _addinUIResourceManager.GetString("TAB223")
            Case Else
                ' An unknown ID clears the information text.
                itemValue = ""
        End Select
        ' Print the value on screen
        DOORSTFS_Information.Text = itemValue

    End Sub

    ''' <summary>
    ''' Initialize TFS-DOORS synchronization tab control
    ''' </summary>
    Private Sub IntitTFSSychronizationTab()

        ' Closes progress display, reselects the current-work-item option, shows the tab-0 message
        ' and disables Cancel, returning the synchronization tab to its starting state.
        ProgressClose()
        Me.TFSTab_SynchCurrentWorkItem.Checked = True
        InformationMessageHandler("0")
        Me.DOORSTFS_Cancel.Enabled = False

    End Sub

#End Region

End Class
