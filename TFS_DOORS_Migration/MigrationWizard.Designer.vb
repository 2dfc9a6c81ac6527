<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MigrationWizard
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MigrationWizard))
        Me.TFSNext = New System.Windows.Forms.Button()
        Me.TFSCancel = New System.Windows.Forms.Button()
        Me.TFSConnectionPanel = New System.Windows.Forms.Panel()
        Me.TFSServerName = New System.Windows.Forms.TextBox()
        Me.TFS_ServerName = New System.Windows.Forms.Label()
        Me.TFSConnectionDetail = New System.Windows.Forms.GroupBox()
        Me.TFSHttpsProtocol = New System.Windows.Forms.RadioButton()
        Me.TFSHttpProtocol = New System.Windows.Forms.RadioButton()
        Me.TFSPortNumber = New System.Windows.Forms.TextBox()
        Me.TFSPath = New System.Windows.Forms.TextBox()
        Me.TFS_Protocol = New System.Windows.Forms.Label()
        Me.TFS_PortNumber = New System.Windows.Forms.Label()
        Me.TFS_Path = New System.Windows.Forms.Label()
        Me.TFSUpgradePanel = New System.Windows.Forms.Panel()
        Me.TFS_UpgradeMessage = New System.Windows.Forms.Label()
        Me.TFSProgressBar = New System.Windows.Forms.ProgressBar()
        Me.TFS_TeamProjectCollection = New System.Windows.Forms.Label()
        Me.TeamProjectCollectionList = New System.Windows.Forms.ListBox()
        Me.TFSBack = New System.Windows.Forms.Button()
        Me.MigrationBackgroundWorker = New System.ComponentModel.BackgroundWorker()
        Me.TFSConnectionPanel.SuspendLayout()
        Me.TFSConnectionDetail.SuspendLayout()
        Me.TFSUpgradePanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'TFSNext
        '
        Me.TFSNext.AutoSize = True
        Me.TFSNext.Location = New System.Drawing.Point(177, 146)
        Me.TFSNext.Name = "TFSNext"
        Me.TFSNext.Size = New System.Drawing.Size(50, 23)
        Me.TFSNext.TabIndex = 6
        Me.TFSNext.Text = "Next"
        Me.TFSNext.UseVisualStyleBackColor = True
        '
        'TFSCancel
        '
        Me.TFSCancel.AutoSize = True
        Me.TFSCancel.Location = New System.Drawing.Point(233, 146)
        Me.TFSCancel.Name = "TFSCancel"
        Me.TFSCancel.Size = New System.Drawing.Size(50, 23)
        Me.TFSCancel.TabIndex = 7
        Me.TFSCancel.Text = "Close"
        Me.TFSCancel.UseVisualStyleBackColor = True
        '
        'TFSConnectionPanel
        '
        Me.TFSConnectionPanel.Controls.Add(Me.TFSServerName)
        Me.TFSConnectionPanel.Controls.Add(Me.TFS_ServerName)
        Me.TFSConnectionPanel.Controls.Add(Me.TFSConnectionDetail)
        Me.TFSConnectionPanel.Location = New System.Drawing.Point(0, 5)
        Me.TFSConnectionPanel.Name = "TFSConnectionPanel"
        Me.TFSConnectionPanel.Size = New System.Drawing.Size(325, 140)
        Me.TFSConnectionPanel.TabIndex = 12
        '
        'TFSServerName
        '
        Me.TFSServerName.Location = New System.Drawing.Point(6, 21)
        Me.TFSServerName.Name = "TFSServerName"
        Me.TFSServerName.Size = New System.Drawing.Size(223, 20)
        Me.TFSServerName.TabIndex = 1
        '
        'TFS_ServerName
        '
        Me.TFS_ServerName.AutoSize = True
        Me.TFS_ServerName.Location = New System.Drawing.Point(3, 1)
        Me.TFS_ServerName.Name = "TFS_ServerName"
        Me.TFS_ServerName.Size = New System.Drawing.Size(167, 13)
        Me.TFS_ServerName.TabIndex = 3
        Me.TFS_ServerName.Text = "Name of Team Foundation Server"
        '
        'TFSConnectionDetail
        '
        Me.TFSConnectionDetail.Controls.Add(Me.TFSHttpsProtocol)
        Me.TFSConnectionDetail.Controls.Add(Me.TFSHttpProtocol)
        Me.TFSConnectionDetail.Controls.Add(Me.TFSPortNumber)
        Me.TFSConnectionDetail.Controls.Add(Me.TFSPath)
        Me.TFSConnectionDetail.Controls.Add(Me.TFS_Protocol)
        Me.TFSConnectionDetail.Controls.Add(Me.TFS_PortNumber)
        Me.TFSConnectionDetail.Controls.Add(Me.TFS_Path)
        Me.TFSConnectionDetail.Location = New System.Drawing.Point(2, 45)
        Me.TFSConnectionDetail.Name = "TFSConnectionDetail"
        Me.TFSConnectionDetail.Size = New System.Drawing.Size(316, 93)
        Me.TFSConnectionDetail.TabIndex = 5
        Me.TFSConnectionDetail.TabStop = False
        Me.TFSConnectionDetail.Text = "Connection Details"
        '
        'TFSHttpsProtocol
        '
        Me.TFSHttpsProtocol.AutoSize = True
        Me.TFSHttpsProtocol.Location = New System.Drawing.Point(144, 69)
        Me.TFSHttpsProtocol.Name = "TFSHttpsProtocol"
        Me.TFSHttpsProtocol.Size = New System.Drawing.Size(61, 17)
        Me.TFSHttpsProtocol.TabIndex = 5
        Me.TFSHttpsProtocol.Text = "HTTPS"
        Me.TFSHttpsProtocol.UseVisualStyleBackColor = True
        '
        'TFSHttpProtocol
        '
        Me.TFSHttpProtocol.AutoSize = True
        Me.TFSHttpProtocol.Checked = True
        Me.TFSHttpProtocol.Location = New System.Drawing.Point(86, 69)
        Me.TFSHttpProtocol.Name = "TFSHttpProtocol"
        Me.TFSHttpProtocol.Size = New System.Drawing.Size(54, 17)
        Me.TFSHttpProtocol.TabIndex = 4
        Me.TFSHttpProtocol.TabStop = True
        Me.TFSHttpProtocol.Text = "HTTP"
        Me.TFSHttpProtocol.UseVisualStyleBackColor = True
        '
        'TFSPortNumber
        '
        Me.TFSPortNumber.Location = New System.Drawing.Point(86, 44)
        Me.TFSPortNumber.Name = "TFSPortNumber"
        Me.TFSPortNumber.Size = New System.Drawing.Size(78, 20)
        Me.TFSPortNumber.TabIndex = 3
        Me.TFSPortNumber.Text = "8080"
        '
        'TFSPath
        '
        Me.TFSPath.Location = New System.Drawing.Point(86, 18)
        Me.TFSPath.Name = "TFSPath"
        Me.TFSPath.Size = New System.Drawing.Size(78, 20)
        Me.TFSPath.TabIndex = 2
        Me.TFSPath.Text = "tfs"
        '
        'TFS_Protocol
        '
        Me.TFS_Protocol.AutoSize = True
        Me.TFS_Protocol.Location = New System.Drawing.Point(9, 69)
        Me.TFS_Protocol.Name = "TFS_Protocol"
        Me.TFS_Protocol.Size = New System.Drawing.Size(49, 13)
        Me.TFS_Protocol.TabIndex = 2
        Me.TFS_Protocol.Text = "Protocol:"
        '
        'TFS_PortNumber
        '
        Me.TFS_PortNumber.AutoSize = True
        Me.TFS_PortNumber.Location = New System.Drawing.Point(9, 44)
        Me.TFS_PortNumber.Name = "TFS_PortNumber"
        Me.TFS_PortNumber.Size = New System.Drawing.Size(69, 13)
        Me.TFS_PortNumber.TabIndex = 1
        Me.TFS_PortNumber.Text = "Port Number:"
        '
        'TFS_Path
        '
        Me.TFS_Path.AutoSize = True
        Me.TFS_Path.Location = New System.Drawing.Point(9, 18)
        Me.TFS_Path.Name = "TFS_Path"
        Me.TFS_Path.Size = New System.Drawing.Size(32, 13)
        Me.TFS_Path.TabIndex = 0
        Me.TFS_Path.Text = "Path:"
        '
        'TFSUpgradePanel
        '
        Me.TFSUpgradePanel.Controls.Add(Me.TFS_UpgradeMessage)
        Me.TFSUpgradePanel.Controls.Add(Me.TFSProgressBar)
        Me.TFSUpgradePanel.Controls.Add(Me.TFS_TeamProjectCollection)
        Me.TFSUpgradePanel.Controls.Add(Me.TeamProjectCollectionList)
        Me.TFSUpgradePanel.Location = New System.Drawing.Point(1, 5)
        Me.TFSUpgradePanel.Name = "TFSUpgradePanel"
        Me.TFSUpgradePanel.Size = New System.Drawing.Size(325, 140)
        Me.TFSUpgradePanel.TabIndex = 8
        '
        'TFS_UpgradeMessage
        '
        Me.TFS_UpgradeMessage.AutoSize = True
        Me.TFS_UpgradeMessage.Location = New System.Drawing.Point(2, 124)
        Me.TFS_UpgradeMessage.Name = "TFS_UpgradeMessage"
        Me.TFS_UpgradeMessage.Size = New System.Drawing.Size(256, 13)
        Me.TFS_UpgradeMessage.TabIndex = 4
        Me.TFS_UpgradeMessage.Text = "Click on Migrate button for starting migration process."
        '
        'TFSProgressBar
        '
        Me.TFSProgressBar.Location = New System.Drawing.Point(2, 123)
        Me.TFSProgressBar.Name = "TFSProgressBar"
        Me.TFSProgressBar.Size = New System.Drawing.Size(278, 15)
        Me.TFSProgressBar.TabIndex = 3
        Me.TFSProgressBar.Visible = False
        '
        'TFS_TeamProjectCollection
        '
        Me.TFS_TeamProjectCollection.AutoSize = True
        Me.TFS_TeamProjectCollection.Location = New System.Drawing.Point(3, 0)
        Me.TFS_TeamProjectCollection.Name = "TFS_TeamProjectCollection"
        Me.TFS_TeamProjectCollection.Size = New System.Drawing.Size(124, 13)
        Me.TFS_TeamProjectCollection.TabIndex = 2
        Me.TFS_TeamProjectCollection.Text = "Team Project Collections"
        '
        'TeamProjectCollectionList
        '
        Me.TeamProjectCollectionList.FormattingEnabled = True
        Me.TeamProjectCollectionList.Location = New System.Drawing.Point(2, 16)
        Me.TeamProjectCollectionList.Name = "TeamProjectCollectionList"
        Me.TeamProjectCollectionList.Size = New System.Drawing.Size(316, 108)
        Me.TeamProjectCollectionList.TabIndex = 5
        '
        'TFSBack
        '
        Me.TFSBack.AutoSize = True
        Me.TFSBack.Location = New System.Drawing.Point(121, 146)
        Me.TFSBack.Name = "TFSBack"
        Me.TFSBack.Size = New System.Drawing.Size(50, 23)
        Me.TFSBack.TabIndex = 8
        Me.TFSBack.Text = "Back"
        Me.TFSBack.UseVisualStyleBackColor = True
        '
        'MigrationBackgroundWorker
        '
        Me.MigrationBackgroundWorker.WorkerReportsProgress = True
        Me.MigrationBackgroundWorker.WorkerSupportsCancellation = True
        '
        'MigrationWizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(325, 172)
        Me.Controls.Add(Me.TFSBack)
        Me.Controls.Add(Me.TFSCancel)
        Me.Controls.Add(Me.TFSNext)
        Me.Controls.Add(Me.TFSConnectionPanel)
        Me.Controls.Add(Me.TFSUpgradePanel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MigrationWizard"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "DOORS TFS Migration Wizard"
        Me.TFSConnectionPanel.ResumeLayout(False)
        Me.TFSConnectionPanel.PerformLayout()
        Me.TFSConnectionDetail.ResumeLayout(False)
        Me.TFSConnectionDetail.PerformLayout()
        Me.TFSUpgradePanel.ResumeLayout(False)
        Me.TFSUpgradePanel.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TFSNext As System.Windows.Forms.Button
    Friend WithEvents TFSCancel As System.Windows.Forms.Button
    Friend WithEvents TFSConnectionPanel As System.Windows.Forms.Panel
    Friend WithEvents TFSUpgradePanel As System.Windows.Forms.Panel
    Friend WithEvents TFSConnectionDetail As System.Windows.Forms.GroupBox
    Friend WithEvents TFSHttpsProtocol As System.Windows.Forms.RadioButton
    Friend WithEvents TFSHttpProtocol As System.Windows.Forms.RadioButton
    Friend WithEvents TFSPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents TFSPath As System.Windows.Forms.TextBox
    Friend WithEvents TFS_Protocol As System.Windows.Forms.Label
    Friend WithEvents TFS_PortNumber As System.Windows.Forms.Label
    Friend WithEvents TFS_Path As System.Windows.Forms.Label
    Friend WithEvents TFSServerName As System.Windows.Forms.TextBox
    Friend WithEvents TFS_ServerName As System.Windows.Forms.Label
    Friend WithEvents TFS_TeamProjectCollection As System.Windows.Forms.Label
    Friend WithEvents TFSBack As System.Windows.Forms.Button
    Friend WithEvents TFSProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents TFS_UpgradeMessage As System.Windows.Forms.Label
    Friend WithEvents TeamProjectCollectionList As System.Windows.Forms.ListBox
    Friend WithEvents MigrationBackgroundWorker As System.ComponentModel.BackgroundWorker
End Class
