<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormXSDRoot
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
        Me.ComboBox_roots = New TalmeTix.iComboBox()
        Me.Button_ok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ComboBox_roots
        '
        Me.ComboBox_roots.FormattingEnabled = True
        Me.ComboBox_roots.Location = New System.Drawing.Point(12, 12)
        Me.ComboBox_roots.Name = "ComboBox_roots"
        Me.ComboBox_roots.Size = New System.Drawing.Size(268, 21)
        Me.ComboBox_roots.TabIndex = 0
        '
        'Button_ok
        '
        Me.Button_ok.Location = New System.Drawing.Point(205, 39)
        Me.Button_ok.Name = "Button_ok"
        Me.Button_ok.Size = New System.Drawing.Size(75, 23)
        Me.Button_ok.TabIndex = 1
        Me.Button_ok.Text = "OK"
        Me.Button_ok.UseVisualStyleBackColor = True
        '
        'FormXSDRoot
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(292, 71)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button_ok)
        Me.Controls.Add(Me.ComboBox_roots)
        Me.Name = "FormXSDRoot"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "    "
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ComboBox_roots As TalmeTix.iComboBox
    Friend WithEvents Button_ok As System.Windows.Forms.Button
End Class
