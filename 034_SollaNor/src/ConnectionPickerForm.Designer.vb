<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionPickerForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.openButton = New System.Windows.Forms.Button()
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.connectionsListBox = New System.Windows.Forms.ListBox()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'openButton
        '
        Me.openButton.AutoSize = True
        Me.openButton.Location = New System.Drawing.Point(106, 3)
        Me.openButton.Name = "openButton"
        Me.openButton.Size = New System.Drawing.Size(75, 23)
        Me.openButton.TabIndex = 1
        Me.openButton.Text = "select"
        Me.openButton.UseVisualStyleBackColor = True
        '
        'cancelButton
        '
        Me.cancelButton.AutoSize = True
        Me.cancelButton.Location = New System.Drawing.Point(187, 3)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton.TabIndex = 0
        Me.cancelButton.Text = "cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.cancelButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.openButton)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 222)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(265, 29)
        Me.FlowLayoutPanel1.TabIndex = 4
        '
        'connectionsListBox
        '
        Me.connectionsListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.connectionsListBox.FormattingEnabled = True
        Me.connectionsListBox.Location = New System.Drawing.Point(0, 0)
        Me.connectionsListBox.Name = "connectionsListBox"
        Me.connectionsListBox.Size = New System.Drawing.Size(265, 251)
        Me.connectionsListBox.TabIndex = 5
        '
        'ConnectionPickerForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(265, 251)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Controls.Add(Me.connectionsListBox)
        Me.Name = "ConnectionPickerForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "select connection"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents openButton As System.Windows.Forms.Button
    Friend WithEvents cancelButton As System.Windows.Forms.Button
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents connectionsListBox As System.Windows.Forms.ListBox
End Class
