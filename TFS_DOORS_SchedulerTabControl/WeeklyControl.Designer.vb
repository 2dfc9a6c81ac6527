<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WeeklyControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.Scheduler_RecurEvery = New System.Windows.Forms.Label()
        Me.Scheduler_Sunday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_Monday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_Tuesday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_Wednesday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_Thursday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_Friday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_Saturday = New System.Windows.Forms.CheckBox()
        Me.Scheduler_NoOfWeeks = New System.Windows.Forms.TextBox()
        Me.Scheduler_Week = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Scheduler_RecurEvery
        '
        Me.Scheduler_RecurEvery.AutoSize = True
        Me.Scheduler_RecurEvery.Location = New System.Drawing.Point(0, 0)
        Me.Scheduler_RecurEvery.Name = "Scheduler_RecurEvery"
        Me.Scheduler_RecurEvery.Size = New System.Drawing.Size(66, 13)
        Me.Scheduler_RecurEvery.TabIndex = 31
        Me.Scheduler_RecurEvery.Text = "Recur Every"
        '
        'Scheduler_Sunday
        '
        Me.Scheduler_Sunday.AutoSize = True
        Me.Scheduler_Sunday.Location = New System.Drawing.Point(3, 26)
        Me.Scheduler_Sunday.Name = "Scheduler_Sunday"
        Me.Scheduler_Sunday.Size = New System.Drawing.Size(62, 17)
        Me.Scheduler_Sunday.TabIndex = 1
        Me.Scheduler_Sunday.Text = "Sunday"
        Me.Scheduler_Sunday.UseVisualStyleBackColor = True
        '
        'Scheduler_Monday
        '
        Me.Scheduler_Monday.AutoSize = True
        Me.Scheduler_Monday.Location = New System.Drawing.Point(76, 26)
        Me.Scheduler_Monday.Name = "Scheduler_Monday"
        Me.Scheduler_Monday.Size = New System.Drawing.Size(64, 17)
        Me.Scheduler_Monday.TabIndex = 2
        Me.Scheduler_Monday.Text = "Monday"
        Me.Scheduler_Monday.UseVisualStyleBackColor = True
        '
        'Scheduler_Tuesday
        '
        Me.Scheduler_Tuesday.AutoSize = True
        Me.Scheduler_Tuesday.Location = New System.Drawing.Point(144, 26)
        Me.Scheduler_Tuesday.Name = "Scheduler_Tuesday"
        Me.Scheduler_Tuesday.Size = New System.Drawing.Size(67, 17)
        Me.Scheduler_Tuesday.TabIndex = 3
        Me.Scheduler_Tuesday.Text = "Tuesday"
        Me.Scheduler_Tuesday.UseVisualStyleBackColor = True
        '
        'Scheduler_Wednesday
        '
        Me.Scheduler_Wednesday.AutoSize = True
        Me.Scheduler_Wednesday.Location = New System.Drawing.Point(215, 26)
        Me.Scheduler_Wednesday.Name = "Scheduler_Wednesday"
        Me.Scheduler_Wednesday.Size = New System.Drawing.Size(83, 17)
        Me.Scheduler_Wednesday.TabIndex = 4
        Me.Scheduler_Wednesday.Text = "Wednesday"
        Me.Scheduler_Wednesday.UseVisualStyleBackColor = True
        '
        'Scheduler_Thursday
        '
        Me.Scheduler_Thursday.AutoSize = True
        Me.Scheduler_Thursday.Location = New System.Drawing.Point(3, 49)
        Me.Scheduler_Thursday.Name = "Scheduler_Thursday"
        Me.Scheduler_Thursday.Size = New System.Drawing.Size(70, 17)
        Me.Scheduler_Thursday.TabIndex = 5
        Me.Scheduler_Thursday.Text = "Thursday"
        Me.Scheduler_Thursday.UseVisualStyleBackColor = True
        '
        'Scheduler_Friday
        '
        Me.Scheduler_Friday.AutoSize = True
        Me.Scheduler_Friday.Location = New System.Drawing.Point(76, 49)
        Me.Scheduler_Friday.Name = "Scheduler_Friday"
        Me.Scheduler_Friday.Size = New System.Drawing.Size(54, 17)
        Me.Scheduler_Friday.TabIndex = 6
        Me.Scheduler_Friday.Text = "Friday"
        Me.Scheduler_Friday.UseVisualStyleBackColor = True
        '
        'Scheduler_Saturday
        '
        Me.Scheduler_Saturday.AutoSize = True
        Me.Scheduler_Saturday.Location = New System.Drawing.Point(144, 49)
        Me.Scheduler_Saturday.Name = "Scheduler_Saturday"
        Me.Scheduler_Saturday.Size = New System.Drawing.Size(68, 17)
        Me.Scheduler_Saturday.TabIndex = 7
        Me.Scheduler_Saturday.Text = "Saturday"
        Me.Scheduler_Saturday.UseVisualStyleBackColor = True
        '
        'Scheduler_NoOfWeeks
        '
        Me.Scheduler_NoOfWeeks.Location = New System.Drawing.Point(76, 0)
        Me.Scheduler_NoOfWeeks.MaxLength = 2
        Me.Scheduler_NoOfWeeks.Name = "Scheduler_NoOfWeeks"
        Me.Scheduler_NoOfWeeks.Size = New System.Drawing.Size(24, 20)
        Me.Scheduler_NoOfWeeks.TabIndex = 0
        Me.Scheduler_NoOfWeeks.Text = "1"
        '
        'Scheduler_Week
        '
        Me.Scheduler_Week.AutoSize = True
        Me.Scheduler_Week.Location = New System.Drawing.Point(102, 0)
        Me.Scheduler_Week.Name = "Scheduler_Week"
        Me.Scheduler_Week.Size = New System.Drawing.Size(67, 13)
        Me.Scheduler_Week.TabIndex = 41
        Me.Scheduler_Week.Text = "Week(s) On:"
        '
        'WeeklyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.Controls.Add(Me.Scheduler_Week)
        Me.Controls.Add(Me.Scheduler_NoOfWeeks)
        Me.Controls.Add(Me.Scheduler_Saturday)
        Me.Controls.Add(Me.Scheduler_Friday)
        Me.Controls.Add(Me.Scheduler_Thursday)
        Me.Controls.Add(Me.Scheduler_Wednesday)
        Me.Controls.Add(Me.Scheduler_Tuesday)
        Me.Controls.Add(Me.Scheduler_Monday)
        Me.Controls.Add(Me.Scheduler_Sunday)
        Me.Controls.Add(Me.Scheduler_RecurEvery)
        Me.Name = "WeeklyControl"
        Me.Size = New System.Drawing.Size(301, 77)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Scheduler_RecurEvery As System.Windows.Forms.Label
    Friend WithEvents Scheduler_Sunday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Monday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Tuesday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Wednesday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Thursday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Friday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Saturday As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_NoOfWeeks As System.Windows.Forms.TextBox
    Friend WithEvents Scheduler_Week As System.Windows.Forms.Label

End Class
