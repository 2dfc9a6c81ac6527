Partial Class DOORSTFS_MenuForm
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DOORSTFS_MenuForm))
        Me.DOORSTFS_TabControl = New System.Windows.Forms.TabControl()
        Me.TFSTabPage = New System.Windows.Forms.TabPage()
        Me.TFSTab_QueryResult = New System.Windows.Forms.GroupBox()
        Me.TFSTab_Document = New System.Windows.Forms.Label()
        Me.TFSTab_Selected = New System.Windows.Forms.Label()
        Me.TFSTab_WorkItems = New System.Windows.Forms.Label()
        Me.TFSTab_SelectedWorkitems = New System.Windows.Forms.TextBox()
        Me.TFSTab_TotalWorkItems = New System.Windows.Forms.TextBox()
        Me.TFSTab_ActiveDocumentName = New System.Windows.Forms.TextBox()
        Me.TFSTab_SynchOptions = New System.Windows.Forms.GroupBox()
        Me.TFSTab_SynchCurrentWorkItem = New System.Windows.Forms.RadioButton()
        Me.TFSTab_SynchAllWorkItems = New System.Windows.Forms.RadioButton()
        Me.TFSTab_SynchSelectedWorkItem = New System.Windows.Forms.RadioButton()
        Me.CreateTaskTabPage = New System.Windows.Forms.TabPage()
        Me.CreateTaskTab_MakeLinks = New System.Windows.Forms.CheckBox()
        Me.CreateTaskTab_DOORSObjectsSelected = New System.Windows.Forms.GroupBox()
        Me.CreateTaskTab_AllObjects = New System.Windows.Forms.RadioButton()
        Me.CreateTaskTab_SelectedObjects = New System.Windows.Forms.RadioButton()
        Me.CreateTaskTab_CurrentObject = New System.Windows.Forms.RadioButton()
        Me.CreateTaskTab_TaskCreated = New System.Windows.Forms.GroupBox()
        Me.CreateTaskTab_NumberofTaskToCreate = New System.Windows.Forms.NumericUpDown()
        Me.CreateTaskTab_MultipleTasks = New System.Windows.Forms.RadioButton()
        Me.CreateTaskTab_SingleTask = New System.Windows.Forms.RadioButton()
        Me.CreateLinkTabPage = New System.Windows.Forms.TabPage()
        Me.CreateLinkTab_ItemsToLink = New System.Windows.Forms.GroupBox()
        Me.CreateLinkTab_AllItems = New System.Windows.Forms.RadioButton()
        Me.CreateLinkTab_SelectedItems = New System.Windows.Forms.RadioButton()
        Me.CreateLinkTab_CurrentItem = New System.Windows.Forms.RadioButton()
        Me.CreateLinkTab_Direction = New System.Windows.Forms.GroupBox()
        Me.CreateLinkTab_TFSToDOORS = New System.Windows.Forms.RadioButton()
        Me.CreateLinkTab_DOORSToTFS = New System.Windows.Forms.RadioButton()
        Me.DragDropTabPage = New System.Windows.Forms.TabPage()
        Me.DragDrop_WorkItemList = New System.Windows.Forms.ListView()
        Me.ID = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Title = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ConfigureSchedulerTabPage = New System.Windows.Forms.TabPage()
        Me.DOORSPanel = New System.Windows.Forms.Panel()
        Me.DOORSBack = New System.Windows.Forms.Button()
        Me.DOORSPassword = New System.Windows.Forms.TextBox()
        Me.DOORSUserName = New System.Windows.Forms.TextBox()
        Me.DOORSDatabaseLocation = New System.Windows.Forms.TextBox()
        Me.DOORSNext = New System.Windows.Forms.Button()
        Me.DOORSTest = New System.Windows.Forms.Button()
        Me.DOORS_Password = New System.Windows.Forms.Label()
        Me.DOORS_UserName = New System.Windows.Forms.Label()
        Me.DOORS_DatabaseLocation = New System.Windows.Forms.Label()
        Me.DOORSCredientials = New System.Windows.Forms.Label()
        Me.TFSPanel = New System.Windows.Forms.Panel()
        Me.TFSBack = New System.Windows.Forms.Button()
        Me.TFSPassword = New System.Windows.Forms.TextBox()
        Me.TFSUserName = New System.Windows.Forms.TextBox()
        Me.TFSFinish = New System.Windows.Forms.Button()
        Me.TFSTest = New System.Windows.Forms.Button()
        Me.TFS_Password = New System.Windows.Forms.Label()
        Me.TFS_UserName = New System.Windows.Forms.Label()
        Me.TFS_Url = New System.Windows.Forms.Label()
        Me.TFSCredentials = New System.Windows.Forms.Label()
        Me.TFSUrl = New System.Windows.Forms.TextBox()
        Me.DOORSTFSTab_ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.DOORSTFS_Close = New System.Windows.Forms.Button()
        Me.DOORSTFS_ProgressBar = New System.Windows.Forms.ProgressBar()
        Me.DOORSTFS_Progress = New System.Windows.Forms.TextBox()
        Me.DOORSTFS_Start = New System.Windows.Forms.Button()
        Me.DOORSTFS_Information = New System.Windows.Forms.TextBox()
        Me.DOORSTFS_Cancel = New System.Windows.Forms.Button()
        Me.DOORSTFS_AlwaysOnTop = New System.Windows.Forms.CheckBox()
        Me.Separator = New System.Windows.Forms.GroupBox()
        Me.DOORSTFS_ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.DOORSTFS_TabControl.SuspendLayout()
        Me.TFSTabPage.SuspendLayout()
        Me.TFSTab_QueryResult.SuspendLayout()
        Me.TFSTab_SynchOptions.SuspendLayout()
        Me.CreateTaskTabPage.SuspendLayout()
        Me.CreateTaskTab_DOORSObjectsSelected.SuspendLayout()
        Me.CreateTaskTab_TaskCreated.SuspendLayout()
        CType(Me.CreateTaskTab_NumberofTaskToCreate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.CreateLinkTabPage.SuspendLayout()
        Me.CreateLinkTab_ItemsToLink.SuspendLayout()
        Me.CreateLinkTab_Direction.SuspendLayout()
        Me.DragDropTabPage.SuspendLayout()
        Me.ConfigureSchedulerTabPage.SuspendLayout()
        Me.DOORSPanel.SuspendLayout()
        Me.TFSPanel.SuspendLayout()
        CType(Me.DOORSTFS_ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DOORSTFS_TabControl
        '
        Me.DOORSTFS_TabControl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_TabControl.Controls.Add(Me.TFSTabPage)
        Me.DOORSTFS_TabControl.Controls.Add(Me.CreateTaskTabPage)
        Me.DOORSTFS_TabControl.Controls.Add(Me.CreateLinkTabPage)
        Me.DOORSTFS_TabControl.Controls.Add(Me.DragDropTabPage)
        Me.DOORSTFS_TabControl.Controls.Add(Me.ConfigureSchedulerTabPage)
        Me.DOORSTFS_TabControl.Location = New System.Drawing.Point(-1, -1)
        Me.DOORSTFS_TabControl.Name = "DOORSTFS_TabControl"
        Me.DOORSTFS_TabControl.SelectedIndex = 0
        Me.DOORSTFS_TabControl.Size = New System.Drawing.Size(372, 183)
        Me.DOORSTFS_TabControl.TabIndex = 0
        Me.DOORSTFS_TabControl.Tag = ""
        '
        'TFSTabPage
        '
        Me.TFSTabPage.Controls.Add(Me.TFSTab_QueryResult)
        Me.TFSTabPage.Controls.Add(Me.TFSTab_SynchOptions)
        Me.TFSTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TFSTabPage.Name = "TFSTabPage"
        Me.TFSTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.TFSTabPage.Size = New System.Drawing.Size(364, 157)
        Me.TFSTabPage.TabIndex = 0
        Me.TFSTabPage.Tag = "0"
        Me.TFSTabPage.Text = "TFS"
        Me.TFSTabPage.UseVisualStyleBackColor = True
        '
        'TFSTab_QueryResult
        '
        Me.TFSTab_QueryResult.AutoSize = True
        Me.TFSTab_QueryResult.Controls.Add(Me.TFSTab_Document)
        Me.TFSTab_QueryResult.Controls.Add(Me.TFSTab_Selected)
        Me.TFSTab_QueryResult.Controls.Add(Me.TFSTab_WorkItems)
        Me.TFSTab_QueryResult.Controls.Add(Me.TFSTab_SelectedWorkitems)
        Me.TFSTab_QueryResult.Controls.Add(Me.TFSTab_TotalWorkItems)
        Me.TFSTab_QueryResult.Controls.Add(Me.TFSTab_ActiveDocumentName)
        Me.TFSTab_QueryResult.Location = New System.Drawing.Point(6, 6)
        Me.TFSTab_QueryResult.Name = "TFSTab_QueryResult"
        Me.TFSTab_QueryResult.Size = New System.Drawing.Size(335, 76)
        Me.TFSTab_QueryResult.TabIndex = 25
        Me.TFSTab_QueryResult.TabStop = False
        Me.TFSTab_QueryResult.Tag = "0"
        Me.TFSTab_QueryResult.Text = "Current Query Results"
        '
        'TFSTab_Document
        '
        Me.TFSTab_Document.AutoSize = True
        Me.TFSTab_Document.Location = New System.Drawing.Point(18, 20)
        Me.TFSTab_Document.Name = "TFSTab_Document"
        Me.TFSTab_Document.Size = New System.Drawing.Size(59, 13)
        Me.TFSTab_Document.TabIndex = 32
        Me.TFSTab_Document.Text = "Document:"
        '
        'TFSTab_Selected
        '
        Me.TFSTab_Selected.AutoSize = True
        Me.TFSTab_Selected.Location = New System.Drawing.Point(168, 44)
        Me.TFSTab_Selected.Name = "TFSTab_Selected"
        Me.TFSTab_Selected.Size = New System.Drawing.Size(52, 13)
        Me.TFSTab_Selected.TabIndex = 31
        Me.TFSTab_Selected.Text = "Selected:"
        '
        'TFSTab_WorkItems
        '
        Me.TFSTab_WorkItems.AutoSize = True
        Me.TFSTab_WorkItems.Location = New System.Drawing.Point(18, 44)
        Me.TFSTab_WorkItems.Name = "TFSTab_WorkItems"
        Me.TFSTab_WorkItems.Size = New System.Drawing.Size(61, 13)
        Me.TFSTab_WorkItems.TabIndex = 30
        Me.TFSTab_WorkItems.Text = "WorkItems:"
        '
        'TFSTab_SelectedWorkitems
        '
        Me.TFSTab_SelectedWorkitems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TFSTab_SelectedWorkitems.Location = New System.Drawing.Point(226, 44)
        Me.TFSTab_SelectedWorkitems.Name = "TFSTab_SelectedWorkitems"
        Me.TFSTab_SelectedWorkitems.ReadOnly = True
        Me.TFSTab_SelectedWorkitems.Size = New System.Drawing.Size(74, 13)
        Me.TFSTab_SelectedWorkitems.TabIndex = 2
        Me.TFSTab_SelectedWorkitems.TabStop = False
        Me.TFSTab_SelectedWorkitems.Text = "aaa"
        '
        'TFSTab_TotalWorkItems
        '
        Me.TFSTab_TotalWorkItems.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TFSTab_TotalWorkItems.Location = New System.Drawing.Point(83, 44)
        Me.TFSTab_TotalWorkItems.Name = "TFSTab_TotalWorkItems"
        Me.TFSTab_TotalWorkItems.ReadOnly = True
        Me.TFSTab_TotalWorkItems.Size = New System.Drawing.Size(61, 13)
        Me.TFSTab_TotalWorkItems.TabIndex = 1
        Me.TFSTab_TotalWorkItems.TabStop = False
        Me.TFSTab_TotalWorkItems.Text = "aa"
        '
        'TFSTab_ActiveDocumentName
        '
        Me.TFSTab_ActiveDocumentName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TFSTab_ActiveDocumentName.Location = New System.Drawing.Point(81, 20)
        Me.TFSTab_ActiveDocumentName.Name = "TFSTab_ActiveDocumentName"
        Me.TFSTab_ActiveDocumentName.ReadOnly = True
        Me.TFSTab_ActiveDocumentName.Size = New System.Drawing.Size(170, 13)
        Me.TFSTab_ActiveDocumentName.TabIndex = 0
        Me.TFSTab_ActiveDocumentName.TabStop = False
        Me.TFSTab_ActiveDocumentName.Text = "aaa"
        '
        'TFSTab_SynchOptions
        '
        Me.TFSTab_SynchOptions.AutoSize = True
        Me.TFSTab_SynchOptions.Controls.Add(Me.TFSTab_SynchCurrentWorkItem)
        Me.TFSTab_SynchOptions.Controls.Add(Me.TFSTab_SynchAllWorkItems)
        Me.TFSTab_SynchOptions.Controls.Add(Me.TFSTab_SynchSelectedWorkItem)
        Me.TFSTab_SynchOptions.Location = New System.Drawing.Point(6, 94)
        Me.TFSTab_SynchOptions.Name = "TFSTab_SynchOptions"
        Me.TFSTab_SynchOptions.Size = New System.Drawing.Size(335, 58)
        Me.TFSTab_SynchOptions.TabIndex = 0
        Me.TFSTab_SynchOptions.TabStop = False
        Me.TFSTab_SynchOptions.Tag = "1"
        Me.TFSTab_SynchOptions.Text = "Items To Synchronize"
        '
        'TFSTab_SynchCurrentWorkItem
        '
        Me.TFSTab_SynchCurrentWorkItem.AutoSize = True
        Me.TFSTab_SynchCurrentWorkItem.Checked = True
        Me.TFSTab_SynchCurrentWorkItem.Location = New System.Drawing.Point(18, 22)
        Me.TFSTab_SynchCurrentWorkItem.Name = "TFSTab_SynchCurrentWorkItem"
        Me.TFSTab_SynchCurrentWorkItem.Size = New System.Drawing.Size(59, 17)
        Me.TFSTab_SynchCurrentWorkItem.TabIndex = 0
        Me.TFSTab_SynchCurrentWorkItem.TabStop = True
        Me.TFSTab_SynchCurrentWorkItem.Tag = "1"
        Me.TFSTab_SynchCurrentWorkItem.Text = "Current"
        Me.TFSTab_SynchCurrentWorkItem.UseVisualStyleBackColor = True
        '
        'TFSTab_SynchAllWorkItems
        '
        Me.TFSTab_SynchAllWorkItems.AutoSize = True
        Me.TFSTab_SynchAllWorkItems.Location = New System.Drawing.Point(202, 22)
        Me.TFSTab_SynchAllWorkItems.Name = "TFSTab_SynchAllWorkItems"
        Me.TFSTab_SynchAllWorkItems.Size = New System.Drawing.Size(86, 17)
        Me.TFSTab_SynchAllWorkItems.TabIndex = 2
        Me.TFSTab_SynchAllWorkItems.Tag = "3"
        Me.TFSTab_SynchAllWorkItems.Text = "All In Results"
        Me.TFSTab_SynchAllWorkItems.UseVisualStyleBackColor = True
        '
        'TFSTab_SynchSelectedWorkItem
        '
        Me.TFSTab_SynchSelectedWorkItem.AutoSize = True
        Me.TFSTab_SynchSelectedWorkItem.Location = New System.Drawing.Point(110, 22)
        Me.TFSTab_SynchSelectedWorkItem.Name = "TFSTab_SynchSelectedWorkItem"
        Me.TFSTab_SynchSelectedWorkItem.Size = New System.Drawing.Size(67, 17)
        Me.TFSTab_SynchSelectedWorkItem.TabIndex = 1
        Me.TFSTab_SynchSelectedWorkItem.Tag = "2"
        Me.TFSTab_SynchSelectedWorkItem.Text = "Selected"
        Me.TFSTab_SynchSelectedWorkItem.UseVisualStyleBackColor = True
        '
        'CreateTaskTabPage
        '
        Me.CreateTaskTabPage.Controls.Add(Me.CreateTaskTab_MakeLinks)
        Me.CreateTaskTabPage.Controls.Add(Me.CreateTaskTab_DOORSObjectsSelected)
        Me.CreateTaskTabPage.Controls.Add(Me.CreateTaskTab_TaskCreated)
        Me.CreateTaskTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CreateTaskTabPage.Name = "CreateTaskTabPage"
        Me.CreateTaskTabPage.Size = New System.Drawing.Size(364, 157)
        Me.CreateTaskTabPage.TabIndex = 2
        Me.CreateTaskTabPage.Tag = "1"
        Me.CreateTaskTabPage.Text = " Create Tasks "
        Me.CreateTaskTabPage.UseVisualStyleBackColor = True
        '
        'CreateTaskTab_MakeLinks
        '
        Me.CreateTaskTab_MakeLinks.AutoSize = True
        Me.CreateTaskTab_MakeLinks.Checked = True
        Me.CreateTaskTab_MakeLinks.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CreateTaskTab_MakeLinks.Location = New System.Drawing.Point(6, 126)
        Me.CreateTaskTab_MakeLinks.Name = "CreateTaskTab_MakeLinks"
        Me.CreateTaskTab_MakeLinks.Size = New System.Drawing.Size(87, 17)
        Me.CreateTaskTab_MakeLinks.TabIndex = 2
        Me.CreateTaskTab_MakeLinks.Text = "Make Links?"
        Me.CreateTaskTab_MakeLinks.UseVisualStyleBackColor = True
        '
        'CreateTaskTab_DOORSObjectsSelected
        '
        Me.CreateTaskTab_DOORSObjectsSelected.AutoSize = True
        Me.CreateTaskTab_DOORSObjectsSelected.Controls.Add(Me.CreateTaskTab_AllObjects)
        Me.CreateTaskTab_DOORSObjectsSelected.Controls.Add(Me.CreateTaskTab_SelectedObjects)
        Me.CreateTaskTab_DOORSObjectsSelected.Controls.Add(Me.CreateTaskTab_CurrentObject)
        Me.CreateTaskTab_DOORSObjectsSelected.Location = New System.Drawing.Point(182, 6)
        Me.CreateTaskTab_DOORSObjectsSelected.Name = "CreateTaskTab_DOORSObjectsSelected"
        Me.CreateTaskTab_DOORSObjectsSelected.Size = New System.Drawing.Size(165, 105)
        Me.CreateTaskTab_DOORSObjectsSelected.TabIndex = 1
        Me.CreateTaskTab_DOORSObjectsSelected.TabStop = False
        Me.CreateTaskTab_DOORSObjectsSelected.Tag = "1.2"
        Me.CreateTaskTab_DOORSObjectsSelected.Text = "DOORS Objects"
        '
        'CreateTaskTab_AllObjects
        '
        Me.CreateTaskTab_AllObjects.AutoSize = True
        Me.CreateTaskTab_AllObjects.Location = New System.Drawing.Point(15, 69)
        Me.CreateTaskTab_AllObjects.Name = "CreateTaskTab_AllObjects"
        Me.CreateTaskTab_AllObjects.Size = New System.Drawing.Size(85, 17)
        Me.CreateTaskTab_AllObjects.TabIndex = 2
        Me.CreateTaskTab_AllObjects.Tag = "3"
        Me.CreateTaskTab_AllObjects.Text = "All In Display"
        Me.CreateTaskTab_AllObjects.UseVisualStyleBackColor = True
        '
        'CreateTaskTab_SelectedObjects
        '
        Me.CreateTaskTab_SelectedObjects.AutoSize = True
        Me.CreateTaskTab_SelectedObjects.Location = New System.Drawing.Point(15, 44)
        Me.CreateTaskTab_SelectedObjects.Name = "CreateTaskTab_SelectedObjects"
        Me.CreateTaskTab_SelectedObjects.Size = New System.Drawing.Size(67, 17)
        Me.CreateTaskTab_SelectedObjects.TabIndex = 1
        Me.CreateTaskTab_SelectedObjects.Tag = "2"
        Me.CreateTaskTab_SelectedObjects.Text = "Selected"
        Me.CreateTaskTab_SelectedObjects.UseVisualStyleBackColor = True
        '
        'CreateTaskTab_CurrentObject
        '
        Me.CreateTaskTab_CurrentObject.AutoSize = True
        Me.CreateTaskTab_CurrentObject.Checked = True
        Me.CreateTaskTab_CurrentObject.Location = New System.Drawing.Point(15, 20)
        Me.CreateTaskTab_CurrentObject.Name = "CreateTaskTab_CurrentObject"
        Me.CreateTaskTab_CurrentObject.Size = New System.Drawing.Size(59, 17)
        Me.CreateTaskTab_CurrentObject.TabIndex = 0
        Me.CreateTaskTab_CurrentObject.TabStop = True
        Me.CreateTaskTab_CurrentObject.Tag = "1"
        Me.CreateTaskTab_CurrentObject.Text = "Current"
        Me.CreateTaskTab_CurrentObject.UseVisualStyleBackColor = True
        '
        'CreateTaskTab_TaskCreated
        '
        Me.CreateTaskTab_TaskCreated.AutoSize = True
        Me.CreateTaskTab_TaskCreated.Controls.Add(Me.CreateTaskTab_NumberofTaskToCreate)
        Me.CreateTaskTab_TaskCreated.Controls.Add(Me.CreateTaskTab_MultipleTasks)
        Me.CreateTaskTab_TaskCreated.Controls.Add(Me.CreateTaskTab_SingleTask)
        Me.CreateTaskTab_TaskCreated.Location = New System.Drawing.Point(6, 6)
        Me.CreateTaskTab_TaskCreated.Name = "CreateTaskTab_TaskCreated"
        Me.CreateTaskTab_TaskCreated.Size = New System.Drawing.Size(165, 105)
        Me.CreateTaskTab_TaskCreated.TabIndex = 0
        Me.CreateTaskTab_TaskCreated.TabStop = False
        Me.CreateTaskTab_TaskCreated.Tag = "1.1"
        Me.CreateTaskTab_TaskCreated.Text = "Tasks Created"
        '
        'CreateTaskTab_NumberofTaskToCreate
        '
        Me.CreateTaskTab_NumberofTaskToCreate.Location = New System.Drawing.Point(13, 66)
        Me.CreateTaskTab_NumberofTaskToCreate.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.CreateTaskTab_NumberofTaskToCreate.Minimum = New Decimal(New Integer() {2, 0, 0, 0})
        Me.CreateTaskTab_NumberofTaskToCreate.Name = "CreateTaskTab_NumberofTaskToCreate"
        Me.CreateTaskTab_NumberofTaskToCreate.Size = New System.Drawing.Size(56, 20)
        Me.CreateTaskTab_NumberofTaskToCreate.TabIndex = 2
        Me.CreateTaskTab_NumberofTaskToCreate.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'CreateTaskTab_MultipleTasks
        '
        Me.CreateTaskTab_MultipleTasks.AutoSize = True
        Me.CreateTaskTab_MultipleTasks.Location = New System.Drawing.Point(13, 42)
        Me.CreateTaskTab_MultipleTasks.Name = "CreateTaskTab_MultipleTasks"
        Me.CreateTaskTab_MultipleTasks.Size = New System.Drawing.Size(93, 17)
        Me.CreateTaskTab_MultipleTasks.TabIndex = 1
        Me.CreateTaskTab_MultipleTasks.Tag = "2"
        Me.CreateTaskTab_MultipleTasks.Text = "Multiple Tasks"
        Me.CreateTaskTab_MultipleTasks.UseVisualStyleBackColor = True
        '
        'CreateTaskTab_SingleTask
        '
        Me.CreateTaskTab_SingleTask.AutoSize = True
        Me.CreateTaskTab_SingleTask.Checked = True
        Me.CreateTaskTab_SingleTask.Location = New System.Drawing.Point(13, 19)
        Me.CreateTaskTab_SingleTask.Name = "CreateTaskTab_SingleTask"
        Me.CreateTaskTab_SingleTask.Size = New System.Drawing.Size(81, 17)
        Me.CreateTaskTab_SingleTask.TabIndex = 0
        Me.CreateTaskTab_SingleTask.TabStop = True
        Me.CreateTaskTab_SingleTask.Tag = "1"
        Me.CreateTaskTab_SingleTask.Text = "Single Task"
        Me.CreateTaskTab_SingleTask.UseVisualStyleBackColor = True
        '
        'CreateLinkTabPage
        '
        Me.CreateLinkTabPage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.CreateLinkTabPage.Controls.Add(Me.CreateLinkTab_ItemsToLink)
        Me.CreateLinkTabPage.Controls.Add(Me.CreateLinkTab_Direction)
        Me.CreateLinkTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CreateLinkTabPage.Name = "CreateLinkTabPage"
        Me.CreateLinkTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CreateLinkTabPage.Size = New System.Drawing.Size(364, 157)
        Me.CreateLinkTabPage.TabIndex = 1
        Me.CreateLinkTabPage.Tag = "2"
        Me.CreateLinkTabPage.Text = " Linking "
        Me.CreateLinkTabPage.UseVisualStyleBackColor = True
        '
        'CreateLinkTab_ItemsToLink
        '
        Me.CreateLinkTab_ItemsToLink.AutoSize = True
        Me.CreateLinkTab_ItemsToLink.Controls.Add(Me.CreateLinkTab_AllItems)
        Me.CreateLinkTab_ItemsToLink.Controls.Add(Me.CreateLinkTab_SelectedItems)
        Me.CreateLinkTab_ItemsToLink.Controls.Add(Me.CreateLinkTab_CurrentItem)
        Me.CreateLinkTab_ItemsToLink.Location = New System.Drawing.Point(182, 6)
        Me.CreateLinkTab_ItemsToLink.Name = "CreateLinkTab_ItemsToLink"
        Me.CreateLinkTab_ItemsToLink.Size = New System.Drawing.Size(165, 105)
        Me.CreateLinkTab_ItemsToLink.TabIndex = 1
        Me.CreateLinkTab_ItemsToLink.TabStop = False
        Me.CreateLinkTab_ItemsToLink.Tag = "2.2"
        Me.CreateLinkTab_ItemsToLink.Text = "Items To Link"
        '
        'CreateLinkTab_AllItems
        '
        Me.CreateLinkTab_AllItems.AutoSize = True
        Me.CreateLinkTab_AllItems.Location = New System.Drawing.Point(15, 69)
        Me.CreateLinkTab_AllItems.Name = "CreateLinkTab_AllItems"
        Me.CreateLinkTab_AllItems.Size = New System.Drawing.Size(85, 17)
        Me.CreateLinkTab_AllItems.TabIndex = 2
        Me.CreateLinkTab_AllItems.Tag = "3"
        Me.CreateLinkTab_AllItems.Text = "All In Display"
        Me.CreateLinkTab_AllItems.UseVisualStyleBackColor = True
        '
        'CreateLinkTab_SelectedItems
        '
        Me.CreateLinkTab_SelectedItems.AutoSize = True
        Me.CreateLinkTab_SelectedItems.Location = New System.Drawing.Point(15, 44)
        Me.CreateLinkTab_SelectedItems.Name = "CreateLinkTab_SelectedItems"
        Me.CreateLinkTab_SelectedItems.Size = New System.Drawing.Size(95, 17)
        Me.CreateLinkTab_SelectedItems.TabIndex = 1
        Me.CreateLinkTab_SelectedItems.Tag = "2"
        Me.CreateLinkTab_SelectedItems.Text = "Selected Items"
        Me.CreateLinkTab_SelectedItems.UseVisualStyleBackColor = True
        '
        'CreateLinkTab_CurrentItem
        '
        Me.CreateLinkTab_CurrentItem.AutoSize = True
        Me.CreateLinkTab_CurrentItem.Checked = True
        Me.CreateLinkTab_CurrentItem.Location = New System.Drawing.Point(15, 19)
        Me.CreateLinkTab_CurrentItem.Name = "CreateLinkTab_CurrentItem"
        Me.CreateLinkTab_CurrentItem.Size = New System.Drawing.Size(82, 17)
        Me.CreateLinkTab_CurrentItem.TabIndex = 0
        Me.CreateLinkTab_CurrentItem.TabStop = True
        Me.CreateLinkTab_CurrentItem.Tag = "1"
        Me.CreateLinkTab_CurrentItem.Text = "Current Item"
        Me.CreateLinkTab_CurrentItem.UseVisualStyleBackColor = True
        '
        'CreateLinkTab_Direction
        '
        Me.CreateLinkTab_Direction.AutoSize = True
        Me.CreateLinkTab_Direction.Controls.Add(Me.CreateLinkTab_TFSToDOORS)
        Me.CreateLinkTab_Direction.Controls.Add(Me.CreateLinkTab_DOORSToTFS)
        Me.CreateLinkTab_Direction.Location = New System.Drawing.Point(6, 6)
        Me.CreateLinkTab_Direction.Name = "CreateLinkTab_Direction"
        Me.CreateLinkTab_Direction.Size = New System.Drawing.Size(165, 105)
        Me.CreateLinkTab_Direction.TabIndex = 0
        Me.CreateLinkTab_Direction.TabStop = False
        Me.CreateLinkTab_Direction.Tag = "2.1"
        Me.CreateLinkTab_Direction.Text = "Direction"
        '
        'CreateLinkTab_TFSToDOORS
        '
        Me.CreateLinkTab_TFSToDOORS.AutoSize = True
        Me.CreateLinkTab_TFSToDOORS.Location = New System.Drawing.Point(15, 57)
        Me.CreateLinkTab_TFSToDOORS.Name = "CreateLinkTab_TFSToDOORS"
        Me.CreateLinkTab_TFSToDOORS.Size = New System.Drawing.Size(106, 17)
        Me.CreateLinkTab_TFSToDOORS.TabIndex = 1
        Me.CreateLinkTab_TFSToDOORS.Tag = "2"
        Me.CreateLinkTab_TFSToDOORS.Text = "TFS To  DOORS"
        Me.CreateLinkTab_TFSToDOORS.UseVisualStyleBackColor = True
        '
        'CreateLinkTab_DOORSToTFS
        '
        Me.CreateLinkTab_DOORSToTFS.AutoSize = True
        Me.CreateLinkTab_DOORSToTFS.Checked = True
        Me.CreateLinkTab_DOORSToTFS.Location = New System.Drawing.Point(15, 30)
        Me.CreateLinkTab_DOORSToTFS.Name = "CreateLinkTab_DOORSToTFS"
        Me.CreateLinkTab_DOORSToTFS.Size = New System.Drawing.Size(103, 17)
        Me.CreateLinkTab_DOORSToTFS.TabIndex = 0
        Me.CreateLinkTab_DOORSToTFS.TabStop = True
        Me.CreateLinkTab_DOORSToTFS.Tag = "1"
        Me.CreateLinkTab_DOORSToTFS.Text = "DOORS To TFS"
        Me.CreateLinkTab_DOORSToTFS.UseVisualStyleBackColor = True
        '
        'DragDropTabPage
        '
        Me.DragDropTabPage.Controls.Add(Me.DragDrop_WorkItemList)
        Me.DragDropTabPage.Location = New System.Drawing.Point(4, 22)
        Me.DragDropTabPage.Name = "DragDropTabPage"
        Me.DragDropTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.DragDropTabPage.Size = New System.Drawing.Size(364, 157)
        Me.DragDropTabPage.TabIndex = 3
        Me.DragDropTabPage.Text = "Drag Drop "
        Me.DragDropTabPage.UseVisualStyleBackColor = True
        '
        'DragDrop_WorkItemList
        '
        Me.DragDrop_WorkItemList.AllowDrop = True
        Me.DragDrop_WorkItemList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ID, Me.Title})
        Me.DragDrop_WorkItemList.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DragDrop_WorkItemList.FullRowSelect = True
        Me.DragDrop_WorkItemList.GridLines = True
        Me.DragDrop_WorkItemList.HideSelection = False
        Me.DragDrop_WorkItemList.Location = New System.Drawing.Point(3, 0)
        Me.DragDrop_WorkItemList.Name = "DragDrop_WorkItemList"
        Me.DragDrop_WorkItemList.Size = New System.Drawing.Size(350, 147)
        Me.DragDrop_WorkItemList.TabIndex = 1
        Me.DragDrop_WorkItemList.UseCompatibleStateImageBehavior = False
        Me.DragDrop_WorkItemList.View = System.Windows.Forms.View.Details
        '
        'ID
        '
        Me.ID.Text = "ID"
        Me.ID.Width = 80
        '
        'Title
        '
        Me.Title.Text = "Title"
        Me.Title.Width = 259
        '
        'ConfigureSchedulerTabPage
        '
        Me.ConfigureSchedulerTabPage.Controls.Add(Me.DOORSPanel)
        Me.ConfigureSchedulerTabPage.Controls.Add(Me.TFSPanel)
        Me.ConfigureSchedulerTabPage.Location = New System.Drawing.Point(4, 22)
        Me.ConfigureSchedulerTabPage.Name = "ConfigureSchedulerTabPage"
        Me.ConfigureSchedulerTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.ConfigureSchedulerTabPage.Size = New System.Drawing.Size(364, 157)
        Me.ConfigureSchedulerTabPage.TabIndex = 4
        Me.ConfigureSchedulerTabPage.Text = "Configure Scheduler"
        Me.ConfigureSchedulerTabPage.UseVisualStyleBackColor = True
        '
        'DOORSPanel
        '
        Me.DOORSPanel.AutoSize = True
        Me.DOORSPanel.Controls.Add(Me.DOORSBack)
        Me.DOORSPanel.Controls.Add(Me.DOORSPassword)
        Me.DOORSPanel.Controls.Add(Me.DOORSUserName)
        Me.DOORSPanel.Controls.Add(Me.DOORSDatabaseLocation)
        Me.DOORSPanel.Controls.Add(Me.DOORSNext)
        Me.DOORSPanel.Controls.Add(Me.DOORSTest)
        Me.DOORSPanel.Controls.Add(Me.DOORS_Password)
        Me.DOORSPanel.Controls.Add(Me.DOORS_UserName)
        Me.DOORSPanel.Controls.Add(Me.DOORS_DatabaseLocation)
        Me.DOORSPanel.Controls.Add(Me.DOORSCredientials)
        Me.DOORSPanel.Location = New System.Drawing.Point(1, 0)
        Me.DOORSPanel.Name = "DOORSPanel"
        Me.DOORSPanel.Size = New System.Drawing.Size(357, 147)
        Me.DOORSPanel.TabIndex = 9
        '
        'DOORSBack
        '
        Me.DOORSBack.AutoSize = True
        Me.DOORSBack.Enabled = False
        Me.DOORSBack.Location = New System.Drawing.Point(223, 116)
        Me.DOORSBack.Name = "DOORSBack"
        Me.DOORSBack.Size = New System.Drawing.Size(55, 23)
        Me.DOORSBack.TabIndex = 4
        Me.DOORSBack.Text = "Back"
        Me.DOORSBack.UseVisualStyleBackColor = True
        '
        'DOORSPassword
        '
        Me.DOORSPassword.Location = New System.Drawing.Point(73, 83)
        Me.DOORSPassword.Name = "DOORSPassword"
        Me.DOORSPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.DOORSPassword.Size = New System.Drawing.Size(252, 20)
        Me.DOORSPassword.TabIndex = 2
        '
        'DOORSUserName
        '
        Me.DOORSUserName.Location = New System.Drawing.Point(73, 53)
        Me.DOORSUserName.Name = "DOORSUserName"
        Me.DOORSUserName.Size = New System.Drawing.Size(252, 20)
        Me.DOORSUserName.TabIndex = 1
        '
        'DOORSDatabaseLocation
        '
        Me.DOORSDatabaseLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DOORSDatabaseLocation.Location = New System.Drawing.Point(72, 26)
        Me.DOORSDatabaseLocation.Name = "DOORSDatabaseLocation"
        Me.DOORSDatabaseLocation.Size = New System.Drawing.Size(252, 20)
        Me.DOORSDatabaseLocation.TabIndex = 0
        '
        'DOORSNext
        '
        Me.DOORSNext.AutoSize = True
        Me.DOORSNext.Enabled = False
        Me.DOORSNext.Location = New System.Drawing.Point(285, 116)
        Me.DOORSNext.Name = "DOORSNext"
        Me.DOORSNext.Size = New System.Drawing.Size(55, 23)
        Me.DOORSNext.TabIndex = 5
        Me.DOORSNext.Text = "Next"
        Me.DOORSNext.UseVisualStyleBackColor = True
        '
        'DOORSTest
        '
        Me.DOORSTest.AutoSize = True
        Me.DOORSTest.Enabled = False
        Me.DOORSTest.Location = New System.Drawing.Point(159, 116)
        Me.DOORSTest.Name = "DOORSTest"
        Me.DOORSTest.Size = New System.Drawing.Size(55, 23)
        Me.DOORSTest.TabIndex = 3
        Me.DOORSTest.Text = "Test"
        Me.DOORSTest.UseVisualStyleBackColor = True
        '
        'DOORS_Password
        '
        Me.DOORS_Password.AutoSize = True
        Me.DOORS_Password.Location = New System.Drawing.Point(9, 86)
        Me.DOORS_Password.Name = "DOORS_Password"
        Me.DOORS_Password.Size = New System.Drawing.Size(53, 13)
        Me.DOORS_Password.TabIndex = 12
        Me.DOORS_Password.Text = "Password"
        '
        'DOORS_UserName
        '
        Me.DOORS_UserName.AutoSize = True
        Me.DOORS_UserName.Location = New System.Drawing.Point(9, 56)
        Me.DOORS_UserName.Name = "DOORS_UserName"
        Me.DOORS_UserName.Size = New System.Drawing.Size(60, 13)
        Me.DOORS_UserName.TabIndex = 11
        Me.DOORS_UserName.Text = "User Name"
        '
        'DOORS_DatabaseLocation
        '
        Me.DOORS_DatabaseLocation.AutoSize = True
        Me.DOORS_DatabaseLocation.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.DOORS_DatabaseLocation.Location = New System.Drawing.Point(8, 29)
        Me.DOORS_DatabaseLocation.Name = "DOORS_DatabaseLocation"
        Me.DOORS_DatabaseLocation.Size = New System.Drawing.Size(38, 13)
        Me.DOORS_DatabaseLocation.TabIndex = 10
        Me.DOORS_DatabaseLocation.Text = "Server"
        '
        'DOORSCredientials
        '
        Me.DOORSCredientials.AutoSize = True
        Me.DOORSCredientials.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DOORSCredientials.Location = New System.Drawing.Point(9, 7)
        Me.DOORSCredientials.Name = "DOORSCredientials"
        Me.DOORSCredientials.Size = New System.Drawing.Size(121, 13)
        Me.DOORSCredientials.TabIndex = 9
        Me.DOORSCredientials.Text = "DOORS Credientials"
        '
        'TFSPanel
        '
        Me.TFSPanel.AutoSize = True
        Me.TFSPanel.Controls.Add(Me.TFSBack)
        Me.TFSPanel.Controls.Add(Me.TFSPassword)
        Me.TFSPanel.Controls.Add(Me.TFSUserName)
        Me.TFSPanel.Controls.Add(Me.TFSFinish)
        Me.TFSPanel.Controls.Add(Me.TFSTest)
        Me.TFSPanel.Controls.Add(Me.TFS_Password)
        Me.TFSPanel.Controls.Add(Me.TFS_UserName)
        Me.TFSPanel.Controls.Add(Me.TFS_Url)
        Me.TFSPanel.Controls.Add(Me.TFSCredentials)
        Me.TFSPanel.Controls.Add(Me.TFSUrl)
        Me.TFSPanel.Location = New System.Drawing.Point(1, 0)
        Me.TFSPanel.Name = "TFSPanel"
        Me.TFSPanel.Size = New System.Drawing.Size(360, 147)
        Me.TFSPanel.TabIndex = 0
        '
        'TFSBack
        '
        Me.TFSBack.AutoSize = True
        Me.TFSBack.Location = New System.Drawing.Point(223, 116)
        Me.TFSBack.Name = "TFSBack"
        Me.TFSBack.Size = New System.Drawing.Size(55, 23)
        Me.TFSBack.TabIndex = 4
        Me.TFSBack.Text = "Back"
        Me.TFSBack.UseVisualStyleBackColor = True
        '
        'TFSPassword
        '
        Me.TFSPassword.Location = New System.Drawing.Point(73, 83)
        Me.TFSPassword.Name = "TFSPassword"
        Me.TFSPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.TFSPassword.Size = New System.Drawing.Size(252, 20)
        Me.TFSPassword.TabIndex = 2
        '
        'TFSUserName
        '
        Me.TFSUserName.Location = New System.Drawing.Point(73, 53)
        Me.TFSUserName.Name = "TFSUserName"
        Me.TFSUserName.Size = New System.Drawing.Size(252, 20)
        Me.TFSUserName.TabIndex = 1
        '
        'TFSFinish
        '
        Me.TFSFinish.AutoSize = True
        Me.TFSFinish.Enabled = False
        Me.TFSFinish.Location = New System.Drawing.Point(285, 116)
        Me.TFSFinish.Name = "TFSFinish"
        Me.TFSFinish.Size = New System.Drawing.Size(55, 23)
        Me.TFSFinish.TabIndex = 5
        Me.TFSFinish.Text = "Finish"
        Me.TFSFinish.UseVisualStyleBackColor = True
        '
        'TFSTest
        '
        Me.TFSTest.AutoSize = True
        Me.TFSTest.Enabled = False
        Me.TFSTest.Location = New System.Drawing.Point(159, 116)
        Me.TFSTest.Name = "TFSTest"
        Me.TFSTest.Size = New System.Drawing.Size(55, 23)
        Me.TFSTest.TabIndex = 3
        Me.TFSTest.Text = "Test"
        Me.TFSTest.UseVisualStyleBackColor = True
        '
        'TFS_Password
        '
        Me.TFS_Password.AutoSize = True
        Me.TFS_Password.Location = New System.Drawing.Point(9, 86)
        Me.TFS_Password.Name = "TFS_Password"
        Me.TFS_Password.Size = New System.Drawing.Size(53, 13)
        Me.TFS_Password.TabIndex = 3
        Me.TFS_Password.Text = "Password"
        '
        'TFS_UserName
        '
        Me.TFS_UserName.AutoSize = True
        Me.TFS_UserName.Location = New System.Drawing.Point(9, 56)
        Me.TFS_UserName.Name = "TFS_UserName"
        Me.TFS_UserName.Size = New System.Drawing.Size(60, 13)
        Me.TFS_UserName.TabIndex = 2
        Me.TFS_UserName.Text = "User Name"
        '
        'TFS_Url
        '
        Me.TFS_Url.AutoSize = True
        Me.TFS_Url.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.TFS_Url.Location = New System.Drawing.Point(8, 29)
        Me.TFS_Url.Name = "TFS_Url"
        Me.TFS_Url.Size = New System.Drawing.Size(46, 13)
        Me.TFS_Url.TabIndex = 1
        Me.TFS_Url.Text = "TFS Url "
        '
        'TFSCredentials
        '
        Me.TFSCredentials.AutoSize = True
        Me.TFSCredentials.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TFSCredentials.Location = New System.Drawing.Point(9, 7)
        Me.TFSCredentials.Name = "TFSCredentials"
        Me.TFSCredentials.Size = New System.Drawing.Size(100, 13)
        Me.TFSCredentials.TabIndex = 0
        Me.TFSCredentials.Text = "TFS Credientials"
        '
        'TFSUrl
        '
        Me.TFSUrl.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TFSUrl.Location = New System.Drawing.Point(72, 26)
        Me.TFSUrl.Name = "TFSUrl"
        Me.TFSUrl.Size = New System.Drawing.Size(252, 20)
        Me.TFSUrl.TabIndex = 0
        '
        'DOORSTFS_Close
        '
        Me.DOORSTFS_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_Close.AutoSize = True
        Me.DOORSTFS_Close.Location = New System.Drawing.Point(310, 270)
        Me.DOORSTFS_Close.Name = "DOORSTFS_Close"
        Me.DOORSTFS_Close.Size = New System.Drawing.Size(55, 23)
        Me.DOORSTFS_Close.TabIndex = 3
        Me.DOORSTFS_Close.Text = "Close"
        Me.DOORSTFS_Close.UseVisualStyleBackColor = True
        '
        'DOORSTFS_ProgressBar
        '
        Me.DOORSTFS_ProgressBar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_ProgressBar.BackColor = System.Drawing.SystemColors.Control
        Me.DOORSTFS_ProgressBar.Location = New System.Drawing.Point(18, 224)
        Me.DOORSTFS_ProgressBar.Minimum = 10
        Me.DOORSTFS_ProgressBar.Name = "DOORSTFS_ProgressBar"
        Me.DOORSTFS_ProgressBar.RightToLeftLayout = True
        Me.DOORSTFS_ProgressBar.Size = New System.Drawing.Size(335, 21)
        Me.DOORSTFS_ProgressBar.TabIndex = 25
        Me.DOORSTFS_ProgressBar.Value = 10
        '
        'DOORSTFS_Progress
        '
        Me.DOORSTFS_Progress.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DOORSTFS_Progress.Location = New System.Drawing.Point(18, 197)
        Me.DOORSTFS_Progress.Name = "DOORSTFS_Progress"
        Me.DOORSTFS_Progress.ReadOnly = True
        Me.DOORSTFS_Progress.Size = New System.Drawing.Size(200, 13)
        Me.DOORSTFS_Progress.TabIndex = 26
        Me.DOORSTFS_Progress.Text = "1000 of 1000"
        '
        'DOORSTFS_Start
        '
        Me.DOORSTFS_Start.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_Start.AutoSize = True
        Me.DOORSTFS_Start.Location = New System.Drawing.Point(190, 270)
        Me.DOORSTFS_Start.Name = "DOORSTFS_Start"
        Me.DOORSTFS_Start.Size = New System.Drawing.Size(55, 23)
        Me.DOORSTFS_Start.TabIndex = 1
        Me.DOORSTFS_Start.Text = "Start"
        Me.DOORSTFS_Start.UseVisualStyleBackColor = True
        '
        'DOORSTFS_Information
        '
        Me.DOORSTFS_Information.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_Information.BackColor = System.Drawing.Color.White
        Me.DOORSTFS_Information.Location = New System.Drawing.Point(6, 183)
        Me.DOORSTFS_Information.Multiline = True
        Me.DOORSTFS_Information.Name = "DOORSTFS_Information"
        Me.DOORSTFS_Information.ReadOnly = True
        Me.DOORSTFS_Information.Size = New System.Drawing.Size(358, 76)
        Me.DOORSTFS_Information.TabIndex = 28
        Me.DOORSTFS_Information.TabStop = False
        Me.DOORSTFS_Information.Text = "aaaaa"
        '
        'DOORSTFS_Cancel
        '
        Me.DOORSTFS_Cancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_Cancel.AutoSize = True
        Me.DOORSTFS_Cancel.Enabled = False
        Me.DOORSTFS_Cancel.Location = New System.Drawing.Point(250, 270)
        Me.DOORSTFS_Cancel.Name = "DOORSTFS_Cancel"
        Me.DOORSTFS_Cancel.Size = New System.Drawing.Size(55, 23)
        Me.DOORSTFS_Cancel.TabIndex = 2
        Me.DOORSTFS_Cancel.Text = "Cancel"
        Me.DOORSTFS_Cancel.UseVisualStyleBackColor = True
        '
        'DOORSTFS_AlwaysOnTop
        '
        Me.DOORSTFS_AlwaysOnTop.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DOORSTFS_AlwaysOnTop.AutoSize = True
        Me.DOORSTFS_AlwaysOnTop.Location = New System.Drawing.Point(6, 274)
        Me.DOORSTFS_AlwaysOnTop.Name = "DOORSTFS_AlwaysOnTop"
        Me.DOORSTFS_AlwaysOnTop.Padding = New System.Windows.Forms.Padding(1)
        Me.DOORSTFS_AlwaysOnTop.Size = New System.Drawing.Size(100, 19)
        Me.DOORSTFS_AlwaysOnTop.TabIndex = 29
        Me.DOORSTFS_AlwaysOnTop.Text = "Always On Top"
        Me.DOORSTFS_AlwaysOnTop.UseVisualStyleBackColor = True
        '
        'Separator
        '
        Me.Separator.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Separator.BackColor = System.Drawing.SystemColors.Control
        Me.Separator.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Separator.Location = New System.Drawing.Point(0, 256)
        Me.Separator.Name = "Separator"
        Me.Separator.Size = New System.Drawing.Size(377, 7)
        Me.Separator.TabIndex = 30
        Me.Separator.TabStop = False
        '
        'DOORSTFS_ErrorProvider
        '
        Me.DOORSTFS_ErrorProvider.ContainerControl = Me
        '
        'DOORSTFS_MenuForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(370, 297)
        Me.Controls.Add(Me.DOORSTFS_Information)
        Me.Controls.Add(Me.Separator)
        Me.Controls.Add(Me.DOORSTFS_AlwaysOnTop)
        Me.Controls.Add(Me.DOORSTFS_Cancel)
        Me.Controls.Add(Me.DOORSTFS_Start)
        Me.Controls.Add(Me.DOORSTFS_Progress)
        Me.Controls.Add(Me.DOORSTFS_ProgressBar)
        Me.Controls.Add(Me.DOORSTFS_Close)
        Me.Controls.Add(Me.DOORSTFS_TabControl)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "DOORSTFS_MenuForm"
        Me.Text = "DOORS TFS  Menu"
        Me.DOORSTFS_TabControl.ResumeLayout(False)
        Me.TFSTabPage.ResumeLayout(False)
        Me.TFSTabPage.PerformLayout()
        Me.TFSTab_QueryResult.ResumeLayout(False)
        Me.TFSTab_QueryResult.PerformLayout()
        Me.TFSTab_SynchOptions.ResumeLayout(False)
        Me.TFSTab_SynchOptions.PerformLayout()
        Me.CreateTaskTabPage.ResumeLayout(False)
        Me.CreateTaskTabPage.PerformLayout()
        Me.CreateTaskTab_DOORSObjectsSelected.ResumeLayout(False)
        Me.CreateTaskTab_DOORSObjectsSelected.PerformLayout()
        Me.CreateTaskTab_TaskCreated.ResumeLayout(False)
        Me.CreateTaskTab_TaskCreated.PerformLayout()
        CType(Me.CreateTaskTab_NumberofTaskToCreate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CreateLinkTabPage.ResumeLayout(False)
        Me.CreateLinkTabPage.PerformLayout()
        Me.CreateLinkTab_ItemsToLink.ResumeLayout(False)
        Me.CreateLinkTab_ItemsToLink.PerformLayout()
        Me.CreateLinkTab_Direction.ResumeLayout(False)
        Me.CreateLinkTab_Direction.PerformLayout()
        Me.DragDropTabPage.ResumeLayout(False)
        Me.ConfigureSchedulerTabPage.ResumeLayout(False)
        Me.ConfigureSchedulerTabPage.PerformLayout()
        Me.DOORSPanel.ResumeLayout(False)
        Me.DOORSPanel.PerformLayout()
        Me.TFSPanel.ResumeLayout(False)
        Me.TFSPanel.PerformLayout()
        CType(Me.DOORSTFS_ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
