Imports System.Security.Permissions
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SchedulerControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SchedulerControl))
        Me.Scheduler_ScheduledTime = New System.Windows.Forms.GroupBox()
        Me.Scheduler_StartTime = New System.Windows.Forms.DateTimePicker()
        Me.Scheduler_StartDate = New System.Windows.Forms.DateTimePicker()
        Me.Scheduler_Start = New System.Windows.Forms.Label()
        Me.Scheduler_Recur = New System.Windows.Forms.CheckBox()
        Me.Scheduler_RecurrenceRange = New System.Windows.Forms.GroupBox()
        Me.Scheduler_EndDate = New System.Windows.Forms.DateTimePicker()
        Me.Scheduler_NoOfOcurrences = New System.Windows.Forms.TextBox()
        Me.Scheduler_Ocurrences = New System.Windows.Forms.Label()
        Me.Scheduler_EndOn = New System.Windows.Forms.RadioButton()
        Me.Scheduler_EndAfter = New System.Windows.Forms.RadioButton()
        Me.Scheduler_NoEndSpecified = New System.Windows.Forms.RadioButton()
        Me.Scheduler_Weekly = New System.Windows.Forms.RadioButton()
        Me.Scheduler_LineSeparater = New Microsoft.VisualBasic.PowerPacks.LineShape()
        Me.Scheduler_DOORSTFSScheduling = New System.Windows.Forms.Label()
        Me.Scheduler_SchedulingPanel = New System.Windows.Forms.Panel()
        Me.Scheduler_LinkNotPresent = New System.Windows.Forms.Label()
        Me.Scheduler_RecurringTask = New System.Windows.Forms.GroupBox()
        Me.Scheduler_RecurrenceOptions = New System.Windows.Forms.GroupBox()
        Me.Scheduler_Daily = New System.Windows.Forms.RadioButton()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.Scheduler_Save = New System.Windows.Forms.Button()
        Me.Scheduler_EnableScheduling = New System.Windows.Forms.CheckBox()
        Me.Scheduler_DOORSTFSIcon = New System.Windows.Forms.PictureBox()
        Me.Sceduler_Background = New System.Windows.Forms.Label()
        Me.Scheduler_WeeklyOptions = New TFS_DOORS_SchedulerTabControl.WeeklyControl()
        Me.Scheduler_DailyOptions = New TFS_DOORS_SchedulerTabControl.DailyControl()
        Me.Scheduler_ScheduledTime.SuspendLayout()
        Me.Scheduler_RecurrenceRange.SuspendLayout()
        Me.Scheduler_SchedulingPanel.SuspendLayout()
        Me.Scheduler_RecurringTask.SuspendLayout()
        Me.Scheduler_RecurrenceOptions.SuspendLayout()
        CType(Me.Scheduler_DOORSTFSIcon, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Scheduler_ScheduledTime
        '
        Me.Scheduler_ScheduledTime.Controls.Add(Me.Scheduler_StartTime)
        Me.Scheduler_ScheduledTime.Controls.Add(Me.Scheduler_StartDate)
        Me.Scheduler_ScheduledTime.Controls.Add(Me.Scheduler_Start)
        Me.Scheduler_ScheduledTime.Enabled = False
        Me.Scheduler_ScheduledTime.Location = New System.Drawing.Point(3, 28)
        Me.Scheduler_ScheduledTime.Name = "Scheduler_ScheduledTime"
        Me.Scheduler_ScheduledTime.Size = New System.Drawing.Size(240, 150)
        Me.Scheduler_ScheduledTime.TabIndex = 1
        Me.Scheduler_ScheduledTime.TabStop = False
        Me.Scheduler_ScheduledTime.Tag = ""
        Me.Scheduler_ScheduledTime.Text = "Scheduled Time"
        '
        'Scheduler_StartTime
        '
        Me.Scheduler_StartTime.CustomFormat = "hh:mm:ss tt"
        Me.Scheduler_StartTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Scheduler_StartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Scheduler_StartTime.Location = New System.Drawing.Point(150, 22)
        Me.Scheduler_StartTime.Name = "Scheduler_StartTime"
        Me.Scheduler_StartTime.ShowUpDown = True
        Me.Scheduler_StartTime.Size = New System.Drawing.Size(85, 20)
        Me.Scheduler_StartTime.TabIndex = 1
        '
        'Scheduler_StartDate
        '
        Me.Scheduler_StartDate.CustomFormat = "ddd MM/dd/yyyy"
        Me.Scheduler_StartDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Scheduler_StartDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Scheduler_StartDate.Location = New System.Drawing.Point(38, 22)
        Me.Scheduler_StartDate.Name = "Scheduler_StartDate"
        Me.Scheduler_StartDate.Size = New System.Drawing.Size(106, 20)
        Me.Scheduler_StartDate.TabIndex = 0
        Me.Scheduler_StartDate.Value = New Date(2012, 7, 17, 15, 59, 0, 0)
        '
        'Scheduler_Start
        '
        Me.Scheduler_Start.AutoSize = True
        Me.Scheduler_Start.Location = New System.Drawing.Point(5, 25)
        Me.Scheduler_Start.Name = "Scheduler_Start"
        Me.Scheduler_Start.Size = New System.Drawing.Size(32, 13)
        Me.Scheduler_Start.TabIndex = 0
        Me.Scheduler_Start.Text = "Start:"
        '
        'Scheduler_Recur
        '
        Me.Scheduler_Recur.AutoSize = True
        Me.Scheduler_Recur.Enabled = False
        Me.Scheduler_Recur.Location = New System.Drawing.Point(5, 22)
        Me.Scheduler_Recur.Name = "Scheduler_Recur"
        Me.Scheduler_Recur.Size = New System.Drawing.Size(156, 17)
        Me.Scheduler_Recur.TabIndex = 0
        Me.Scheduler_Recur.Text = "Enable Recurring Schedule"
        Me.Scheduler_Recur.UseVisualStyleBackColor = True
        '
        'Scheduler_RecurrenceRange
        '
        Me.Scheduler_RecurrenceRange.Controls.Add(Me.Scheduler_EndDate)
        Me.Scheduler_RecurrenceRange.Controls.Add(Me.Scheduler_NoOfOcurrences)
        Me.Scheduler_RecurrenceRange.Controls.Add(Me.Scheduler_Ocurrences)
        Me.Scheduler_RecurrenceRange.Controls.Add(Me.Scheduler_EndOn)
        Me.Scheduler_RecurrenceRange.Controls.Add(Me.Scheduler_EndAfter)
        Me.Scheduler_RecurrenceRange.Controls.Add(Me.Scheduler_NoEndSpecified)
        Me.Scheduler_RecurrenceRange.Enabled = False
        Me.Scheduler_RecurrenceRange.Location = New System.Drawing.Point(392, 44)
        Me.Scheduler_RecurrenceRange.Name = "Scheduler_RecurrenceRange"
        Me.Scheduler_RecurrenceRange.Size = New System.Drawing.Size(217, 100)
        Me.Scheduler_RecurrenceRange.TabIndex = 2
        Me.Scheduler_RecurrenceRange.TabStop = False
        Me.Scheduler_RecurrenceRange.Text = "Range"
        '
        'Scheduler_EndDate
        '
        Me.Scheduler_EndDate.CustomFormat = "ddd MM/dd/yyyy"
        Me.Scheduler_EndDate.Enabled = False
        Me.Scheduler_EndDate.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.Scheduler_EndDate.Location = New System.Drawing.Point(100, 72)
        Me.Scheduler_EndDate.Name = "Scheduler_EndDate"
        Me.Scheduler_EndDate.Size = New System.Drawing.Size(106, 20)
        Me.Scheduler_EndDate.TabIndex = 4
        '
        'Scheduler_NoOfOcurrences
        '
        Me.Scheduler_NoOfOcurrences.Enabled = False
        Me.Scheduler_NoOfOcurrences.Location = New System.Drawing.Point(100, 46)
        Me.Scheduler_NoOfOcurrences.MaxLength = 3
        Me.Scheduler_NoOfOcurrences.Name = "Scheduler_NoOfOcurrences"
        Me.Scheduler_NoOfOcurrences.Size = New System.Drawing.Size(30, 20)
        Me.Scheduler_NoOfOcurrences.TabIndex = 3
        Me.Scheduler_NoOfOcurrences.Text = "1"
        '
        'Scheduler_Ocurrences
        '
        Me.Scheduler_Ocurrences.AutoSize = True
        Me.Scheduler_Ocurrences.Enabled = False
        Me.Scheduler_Ocurrences.Location = New System.Drawing.Point(137, 50)
        Me.Scheduler_Ocurrences.Name = "Scheduler_Ocurrences"
        Me.Scheduler_Ocurrences.Size = New System.Drawing.Size(62, 13)
        Me.Scheduler_Ocurrences.TabIndex = 5
        Me.Scheduler_Ocurrences.Text = "Ocurrences"
        '
        'Scheduler_EndOn
        '
        Me.Scheduler_EndOn.AutoSize = True
        Me.Scheduler_EndOn.Location = New System.Drawing.Point(15, 70)
        Me.Scheduler_EndOn.Name = "Scheduler_EndOn"
        Me.Scheduler_EndOn.Size = New System.Drawing.Size(64, 17)
        Me.Scheduler_EndOn.TabIndex = 2
        Me.Scheduler_EndOn.Text = "End On:"
        Me.Scheduler_EndOn.UseVisualStyleBackColor = True
        '
        'Scheduler_EndAfter
        '
        Me.Scheduler_EndAfter.AutoSize = True
        Me.Scheduler_EndAfter.Location = New System.Drawing.Point(15, 47)
        Me.Scheduler_EndAfter.Name = "Scheduler_EndAfter"
        Me.Scheduler_EndAfter.Size = New System.Drawing.Size(72, 17)
        Me.Scheduler_EndAfter.TabIndex = 1
        Me.Scheduler_EndAfter.Text = "End After:"
        Me.Scheduler_EndAfter.UseVisualStyleBackColor = True
        '
        'Scheduler_NoEndSpecified
        '
        Me.Scheduler_NoEndSpecified.AutoSize = True
        Me.Scheduler_NoEndSpecified.Checked = True
        Me.Scheduler_NoEndSpecified.Location = New System.Drawing.Point(15, 23)
        Me.Scheduler_NoEndSpecified.Name = "Scheduler_NoEndSpecified"
        Me.Scheduler_NoEndSpecified.Size = New System.Drawing.Size(108, 17)
        Me.Scheduler_NoEndSpecified.TabIndex = 0
        Me.Scheduler_NoEndSpecified.TabStop = True
        Me.Scheduler_NoEndSpecified.Text = "No End Specified"
        Me.Scheduler_NoEndSpecified.UseVisualStyleBackColor = True
        '
        'Scheduler_Weekly
        '
        Me.Scheduler_Weekly.AutoSize = True
        Me.Scheduler_Weekly.Location = New System.Drawing.Point(8, 50)
        Me.Scheduler_Weekly.Name = "Scheduler_Weekly"
        Me.Scheduler_Weekly.Size = New System.Drawing.Size(61, 17)
        Me.Scheduler_Weekly.TabIndex = 1
        Me.Scheduler_Weekly.Text = "Weekly"
        Me.Scheduler_Weekly.UseVisualStyleBackColor = True
        '
        'Scheduler_LineSeparater
        '
        Me.Scheduler_LineSeparater.BorderColor = System.Drawing.SystemColors.ButtonShadow
        Me.Scheduler_LineSeparater.Name = "Scheduler_LineSeparater"
        Me.Scheduler_LineSeparater.X1 = 67
        Me.Scheduler_LineSeparater.X2 = 67
        Me.Scheduler_LineSeparater.Y1 = 6
        Me.Scheduler_LineSeparater.Y2 = 70
        '
        'Scheduler_DOORSTFSScheduling
        '
        Me.Scheduler_DOORSTFSScheduling.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Scheduler_DOORSTFSScheduling.BackColor = System.Drawing.Color.MidnightBlue
        Me.Scheduler_DOORSTFSScheduling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Scheduler_DOORSTFSScheduling.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Scheduler_DOORSTFSScheduling.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Scheduler_DOORSTFSScheduling.Location = New System.Drawing.Point(36, 0)
        Me.Scheduler_DOORSTFSScheduling.Name = "Scheduler_DOORSTFSScheduling"
        Me.Scheduler_DOORSTFSScheduling.Size = New System.Drawing.Size(839, 42)
        Me.Scheduler_DOORSTFSScheduling.TabIndex = 6
        Me.Scheduler_DOORSTFSScheduling.Text = "DOORS TFS Scheduling                                              "
        Me.Scheduler_DOORSTFSScheduling.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Scheduler_SchedulingPanel
        '
        Me.Scheduler_SchedulingPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Scheduler_SchedulingPanel.Controls.Add(Me.Scheduler_LinkNotPresent)
        Me.Scheduler_SchedulingPanel.Controls.Add(Me.Scheduler_RecurringTask)
        Me.Scheduler_SchedulingPanel.Controls.Add(Me.Scheduler_Save)
        Me.Scheduler_SchedulingPanel.Controls.Add(Me.Scheduler_EnableScheduling)
        Me.Scheduler_SchedulingPanel.Controls.Add(Me.Scheduler_ScheduledTime)
        Me.Scheduler_SchedulingPanel.Location = New System.Drawing.Point(3, 45)
        Me.Scheduler_SchedulingPanel.Name = "Scheduler_SchedulingPanel"
        Me.Scheduler_SchedulingPanel.Size = New System.Drawing.Size(867, 184)
        Me.Scheduler_SchedulingPanel.TabIndex = 8
        '
        'Scheduler_LinkNotPresent
        '
        Me.Scheduler_LinkNotPresent.AutoSize = True
        Me.Scheduler_LinkNotPresent.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Scheduler_LinkNotPresent.Location = New System.Drawing.Point(3, 10)
        Me.Scheduler_LinkNotPresent.Name = "Scheduler_LinkNotPresent"
        Me.Scheduler_LinkNotPresent.Size = New System.Drawing.Size(542, 17)
        Me.Scheduler_LinkNotPresent.TabIndex = 4
        Me.Scheduler_LinkNotPresent.Text = "To enable scheduling, Please create link between DOORS Object and this WorkItem."
        '
        'Scheduler_RecurringTask
        '
        Me.Scheduler_RecurringTask.Controls.Add(Me.Scheduler_Recur)
        Me.Scheduler_RecurringTask.Controls.Add(Me.Scheduler_RecurrenceRange)
        Me.Scheduler_RecurringTask.Controls.Add(Me.Scheduler_RecurrenceOptions)
        Me.Scheduler_RecurringTask.Enabled = False
        Me.Scheduler_RecurringTask.Location = New System.Drawing.Point(248, 28)
        Me.Scheduler_RecurringTask.Name = "Scheduler_RecurringTask"
        Me.Scheduler_RecurringTask.Size = New System.Drawing.Size(614, 150)
        Me.Scheduler_RecurringTask.TabIndex = 2
        Me.Scheduler_RecurringTask.TabStop = False
        Me.Scheduler_RecurringTask.Text = "Recurring Task"
        '
        'Scheduler_RecurrenceOptions
        '
        Me.Scheduler_RecurrenceOptions.Controls.Add(Me.Scheduler_Weekly)
        Me.Scheduler_RecurrenceOptions.Controls.Add(Me.Scheduler_Daily)
        Me.Scheduler_RecurrenceOptions.Controls.Add(Me.ShapeContainer1)
        Me.Scheduler_RecurrenceOptions.Controls.Add(Me.Scheduler_WeeklyOptions)
        Me.Scheduler_RecurrenceOptions.Controls.Add(Me.Scheduler_DailyOptions)
        Me.Scheduler_RecurrenceOptions.Enabled = False
        Me.Scheduler_RecurrenceOptions.Location = New System.Drawing.Point(5, 44)
        Me.Scheduler_RecurrenceOptions.Name = "Scheduler_RecurrenceOptions"
        Me.Scheduler_RecurrenceOptions.Size = New System.Drawing.Size(381, 100)
        Me.Scheduler_RecurrenceOptions.TabIndex = 1
        Me.Scheduler_RecurrenceOptions.TabStop = False
        Me.Scheduler_RecurrenceOptions.Text = "Options"
        '
        'Scheduler_Daily
        '
        Me.Scheduler_Daily.AutoSize = True
        Me.Scheduler_Daily.Checked = True
        Me.Scheduler_Daily.Location = New System.Drawing.Point(8, 25)
        Me.Scheduler_Daily.Name = "Scheduler_Daily"
        Me.Scheduler_Daily.Size = New System.Drawing.Size(48, 17)
        Me.Scheduler_Daily.TabIndex = 0
        Me.Scheduler_Daily.TabStop = True
        Me.Scheduler_Daily.Text = "Daily"
        Me.Scheduler_Daily.UseVisualStyleBackColor = True
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(3, 16)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.Scheduler_LineSeparater})
        Me.ShapeContainer1.Size = New System.Drawing.Size(375, 81)
        Me.ShapeContainer1.TabIndex = 2
        Me.ShapeContainer1.TabStop = False
        '
        'Scheduler_Save
        '
        Me.Scheduler_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Scheduler_Save.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.Scheduler_Save.Image = My.Resources.Resources.Save
        Me.Scheduler_Save.Location = New System.Drawing.Point(836, 7)
        Me.Scheduler_Save.Name = "Scheduler_Save"
        Me.Scheduler_Save.Size = New System.Drawing.Size(15, 15)
        Me.Scheduler_Save.TabIndex = 3
        Me.Scheduler_Save.UseVisualStyleBackColor = False
        '
        'Scheduler_EnableScheduling
        '
        Me.Scheduler_EnableScheduling.AutoSize = True
        Me.Scheduler_EnableScheduling.Location = New System.Drawing.Point(3, 3)
        Me.Scheduler_EnableScheduling.Name = "Scheduler_EnableScheduling"
        Me.Scheduler_EnableScheduling.Size = New System.Drawing.Size(115, 17)
        Me.Scheduler_EnableScheduling.TabIndex = 0
        Me.Scheduler_EnableScheduling.Text = "Enable Scheduling"
        Me.Scheduler_EnableScheduling.UseVisualStyleBackColor = True
        '
        'Scheduler_DOORSTFSIcon
        '
        Me.Scheduler_DOORSTFSIcon.BackColor = System.Drawing.Color.MidnightBlue
        Me.Scheduler_DOORSTFSIcon.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Scheduler_DOORSTFSIcon.Image = CType(resources.GetObject("Scheduler_DOORSTFSIcon.Image"), System.Drawing.Image)
        Me.Scheduler_DOORSTFSIcon.Location = New System.Drawing.Point(5, 5)
        Me.Scheduler_DOORSTFSIcon.Name = "Scheduler_DOORSTFSIcon"
        Me.Scheduler_DOORSTFSIcon.Size = New System.Drawing.Size(35, 35)
        Me.Scheduler_DOORSTFSIcon.TabIndex = 7
        Me.Scheduler_DOORSTFSIcon.TabStop = False
        '
        'Sceduler_Background
        '
        Me.Sceduler_Background.BackColor = System.Drawing.Color.MidnightBlue
        Me.Sceduler_Background.Location = New System.Drawing.Point(0, 0)
        Me.Sceduler_Background.Name = "Sceduler_Background"
        Me.Sceduler_Background.Size = New System.Drawing.Size(36, 42)
        Me.Sceduler_Background.TabIndex = 9
        '
        'Scheduler_WeeklyOptions
        '
        Me.Scheduler_WeeklyOptions.AutoSize = True
        Me.Scheduler_WeeklyOptions.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Scheduler_WeeklyOptions.IsDirety = True
        Me.Scheduler_WeeklyOptions.Location = New System.Drawing.Point(78, 25)
        Me.Scheduler_WeeklyOptions.Name = "Scheduler_WeeklyOptions"
        Me.Scheduler_WeeklyOptions.Size = New System.Drawing.Size(301, 69)
        Me.Scheduler_WeeklyOptions.TabIndex = 3
        Me.Scheduler_WeeklyOptions.Visible = False
        '
        'Scheduler_DailyOptions
        '
        Me.Scheduler_DailyOptions.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Scheduler_DailyOptions.IsDirety = True
        Me.Scheduler_DailyOptions.Location = New System.Drawing.Point(78, 25)
        Me.Scheduler_DailyOptions.Name = "Scheduler_DailyOptions"
        Me.Scheduler_DailyOptions.Size = New System.Drawing.Size(163, 63)
        Me.Scheduler_DailyOptions.TabIndex = 3
        '
        'SchedulerControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Scheduler_DOORSTFSScheduling)
        Me.Controls.Add(Me.Scheduler_DOORSTFSIcon)
        Me.Controls.Add(Me.Sceduler_Background)
        Me.Controls.Add(Me.Scheduler_SchedulingPanel)
        Me.Name = "SchedulerControl"
        Me.Size = New System.Drawing.Size(875, 233)
        Me.Scheduler_ScheduledTime.ResumeLayout(False)
        Me.Scheduler_ScheduledTime.PerformLayout()
        Me.Scheduler_RecurrenceRange.ResumeLayout(False)
        Me.Scheduler_RecurrenceRange.PerformLayout()
        Me.Scheduler_SchedulingPanel.ResumeLayout(False)
        Me.Scheduler_SchedulingPanel.PerformLayout()
        Me.Scheduler_RecurringTask.ResumeLayout(False)
        Me.Scheduler_RecurringTask.PerformLayout()
        Me.Scheduler_RecurrenceOptions.ResumeLayout(False)
        Me.Scheduler_RecurrenceOptions.PerformLayout()
        CType(Me.Scheduler_DOORSTFSIcon, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public Scheduler_DailyOptions As TFS_DOORS_SchedulerTabControl.DailyControl
    Public Scheduler_WeeklyOptions As TFS_DOORS_SchedulerTabControl.WeeklyControl
    Friend WithEvents Scheduler_ScheduledTime As System.Windows.Forms.GroupBox
    Friend WithEvents Scheduler_RecurrenceRange As System.Windows.Forms.GroupBox
    Friend WithEvents Scheduler_Start As System.Windows.Forms.Label
    Friend WithEvents Scheduler_EndOn As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_EndAfter As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_NoEndSpecified As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_Recur As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_EndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Scheduler_NoOfOcurrences As System.Windows.Forms.TextBox
    Friend WithEvents Scheduler_Ocurrences As System.Windows.Forms.Label
    Friend WithEvents Scheduler_StartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents Scheduler_Weekly As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_StartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Scheduler_DOORSTFSScheduling As System.Windows.Forms.Label
    Friend WithEvents Scheduler_DOORSTFSIcon As System.Windows.Forms.PictureBox
    Friend WithEvents Scheduler_LineSeparater As Microsoft.VisualBasic.PowerPacks.LineShape
    Friend WithEvents Scheduler_SchedulingPanel As System.Windows.Forms.Panel
    Friend WithEvents Scheduler_RecurrenceOptions As System.Windows.Forms.GroupBox
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents Scheduler_EnableScheduling As System.Windows.Forms.CheckBox
    Friend WithEvents Scheduler_Save As System.Windows.Forms.Button
    Friend WithEvents Scheduler_Daily As System.Windows.Forms.RadioButton
    Friend WithEvents Scheduler_RecurringTask As System.Windows.Forms.GroupBox
    Friend WithEvents Scheduler_LinkNotPresent As System.Windows.Forms.Label
    Friend WithEvents Sceduler_Background As System.Windows.Forms.Label

End Class
