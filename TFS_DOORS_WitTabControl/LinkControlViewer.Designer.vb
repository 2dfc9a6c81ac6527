<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkControlViewer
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
        Me.AttributeValue = New System.Windows.Forms.RichTextBox()
        Me.AttributeName = New System.Windows.Forms.TextBox()
        Me.CloseLinkControlViewwer = New System.Windows.Forms.Button()
        Me.LinkControlViewerName = New System.Windows.Forms.Label()
        Me.Value = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'AttributeValue
        '
        Me.AttributeValue.Location = New System.Drawing.Point(12, 81)
        Me.AttributeValue.Name = "AttributeValue"
        Me.AttributeValue.ReadOnly = True
        Me.AttributeValue.Size = New System.Drawing.Size(360, 208)
        Me.AttributeValue.TabIndex = 0
        Me.AttributeValue.Text = ""
        '
        'AttributeName
        '
        Me.AttributeName.Location = New System.Drawing.Point(12, 30)
        Me.AttributeName.Name = "AttributeName"
        Me.AttributeName.ReadOnly = True
        Me.AttributeName.Size = New System.Drawing.Size(360, 20)
        Me.AttributeName.TabIndex = 1
        '
        'CloseLinkControlViewwer
        '
        Me.CloseLinkControlViewwer.AutoSize = True
        Me.CloseLinkControlViewwer.Location = New System.Drawing.Point(317, 295)
        Me.CloseLinkControlViewwer.Name = "CloseLinkControlViewwer"
        Me.CloseLinkControlViewwer.Size = New System.Drawing.Size(55, 25)
        Me.CloseLinkControlViewwer.TabIndex = 2
        Me.CloseLinkControlViewwer.Text = "Close"
        Me.CloseLinkControlViewwer.UseVisualStyleBackColor = True
        '
        'LinkControlViewerName
        '
        Me.LinkControlViewerName.AutoSize = True
        Me.LinkControlViewerName.Location = New System.Drawing.Point(15, 12)
        Me.LinkControlViewerName.Name = "LinkControlViewerName"
        Me.LinkControlViewerName.Size = New System.Drawing.Size(92, 13)
        Me.LinkControlViewerName.TabIndex = 3
        Me.LinkControlViewerName.Text = "LinkControlViewer"
        '
        'Value
        '
        Me.Value.AutoSize = True
        Me.Value.Location = New System.Drawing.Point(15, 65)
        Me.Value.Name = "Value"
        Me.Value.Size = New System.Drawing.Size(34, 13)
        Me.Value.TabIndex = 4
        Me.Value.Text = "Value"
        '
        'LinkControlViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 327)
        Me.Controls.Add(Me.Value)
        Me.Controls.Add(Me.LinkControlViewerName)
        Me.Controls.Add(Me.CloseLinkControlViewwer)
        Me.Controls.Add(Me.AttributeName)
        Me.Controls.Add(Me.AttributeValue)
        Me.Name = "LinkControlViewer"
        Me.Text = "Attribute Viewer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AttributeValue As System.Windows.Forms.RichTextBox
    Friend WithEvents AttributeName As System.Windows.Forms.TextBox
    Friend WithEvents CloseLinkControlViewwer As System.Windows.Forms.Button
    Friend WithEvents LinkControlViewerName As System.Windows.Forms.Label
    Friend WithEvents Value As System.Windows.Forms.Label
End Class
