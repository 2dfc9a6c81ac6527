<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyControl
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
        Me.Scheduler_EveryDay = New System.Windows.Forms.RadioButton()
        Me.Scheduler_EveryWeekday = New System.Windows.Forms.RadioButton()
        Me.Scheduler_Day = New System.Windows.Forms.Label()
        Me.Scheduler_NoOfDays = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Scheduler_EveryDay
        '
        Me.Scheduler_EveryDay.AutoSize = True
        Me.Scheduler_EveryDay.Checked = True
        Me.Scheduler_EveryDay.Location = New System.Drawing.Point(0, 0)
        Me.Scheduler_EveryDay.Name = "Scheduler_EveryDay"
        Me.Scheduler_EveryDay.Size = New System.Drawing.Size(52, 17)
        Me.Scheduler_EveryDay.TabIndex = 0
        Me.Scheduler_EveryDay.TabStop = True
        Me.Scheduler_EveryDay.Text = "Every"
        Me.Scheduler_EveryDay.UseVisualStyleBackColor = True
        '
        'Scheduler_EveryWeekday
        '
        Me.Scheduler_EveryWeekday.AutoSize = True
        Me.Scheduler_EveryWeekday.Location = New System.Drawing.Point(0, 25)
        Me.Scheduler_EveryWeekday.Name = "Scheduler_EveryWeekday"
        Me.Scheduler_EveryWeekday.Size = New System.Drawing.Size(101, 17)
        Me.Scheduler_EveryWeekday.TabIndex = 1
        Me.Scheduler_EveryWeekday.Text = "Every Weekday"
        Me.Scheduler_EveryWeekday.UseVisualStyleBackColor = True
        '
        'Scheduler_Day
        '
        Me.Scheduler_Day.AutoSize = True
        Me.Scheduler_Day.Location = New System.Drawing.Point(102, 4)
        Me.Scheduler_Day.Name = "Scheduler_Day"
        Me.Scheduler_Day.Size = New System.Drawing.Size(35, 13)
        Me.Scheduler_Day.TabIndex = 4
        Me.Scheduler_Day.Text = "day(s)"
        '
        'Scheduler_NoOfDays
        '
        Me.Scheduler_NoOfDays.Location = New System.Drawing.Point(76, 0)
        Me.Scheduler_NoOfDays.MaxLength = 2
        Me.Scheduler_NoOfDays.Name = "Scheduler_NoOfDays"
        Me.Scheduler_NoOfDays.Size = New System.Drawing.Size(24, 20)
        Me.Scheduler_NoOfDays.TabIndex = 2
        Me.Scheduler_NoOfDays.Text = "1"
        '
        'DailyControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Scheduler_NoOfDays)
        Me.Controls.Add(Me.Scheduler_Day)
        Me.Controls.Add(Me.Scheduler_EveryWeekday)
        Me.Controls.Add(Me.Scheduler_EveryDay)
        Me.Name = "DailyControl"
        Me.Size = New System.Drawing.Size(152, 55)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Scheduler_EveryDay As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_EveryWeekday As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_Day As System.Windows.Forms.Label
    Friend WithEvents Scheduler_NoOfDays As System.Windows.Forms.TextBox
End Class
