<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_template_save_new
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
        Me.Label_template_name = New System.Windows.Forms.Label()
        Me.Label_locale = New System.Windows.Forms.Label()
        Me.TextBox_template_name = New System.Windows.Forms.TextBox()
        Me.ComboBox_locale = New System.Windows.Forms.ComboBox()
        Me.Button_cancel = New System.Windows.Forms.Button()
        Me.Button_ok = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label_template_name
        '
        Me.Label_template_name.AutoSize = True
        Me.Label_template_name.Location = New System.Drawing.Point(9, 15)
        Me.Label_template_name.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label_template_name.Name = "Label_template_name"
        Me.Label_template_name.Size = New System.Drawing.Size(39, 13)
        Me.Label_template_name.TabIndex = 0
        Me.Label_template_name.Text = "Label1"
        '
        'Label_locale
        '
        Me.Label_locale.AutoSize = True
        Me.Label_locale.Location = New System.Drawing.Point(9, 49)
        Me.Label_locale.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label_locale.Name = "Label_locale"
        Me.Label_locale.Size = New System.Drawing.Size(39, 13)
        Me.Label_locale.TabIndex = 1
        Me.Label_locale.Text = "Label1"
        '
        'TextBox_template_name
        '
        Me.TextBox_template_name.Location = New System.Drawing.Point(96, 15)
        Me.TextBox_template_name.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.TextBox_template_name.Name = "TextBox_template_name"
        Me.TextBox_template_name.Size = New System.Drawing.Size(148, 20)
        Me.TextBox_template_name.TabIndex = 2
        '
        'ComboBox_locale
        '
        Me.ComboBox_locale.FormattingEnabled = True
        Me.ComboBox_locale.Location = New System.Drawing.Point(96, 49)
        Me.ComboBox_locale.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.ComboBox_locale.Name = "ComboBox_locale"
        Me.ComboBox_locale.Size = New System.Drawing.Size(148, 21)
        Me.ComboBox_locale.TabIndex = 3
        '
        'Button_cancel
        '
        Me.Button_cancel.Location = New System.Drawing.Point(105, 100)
        Me.Button_cancel.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button_cancel.Name = "Button_cancel"
        Me.Button_cancel.Size = New System.Drawing.Size(61, 19)
        Me.Button_cancel.TabIndex = 4
        Me.Button_cancel.Text = "Cancel"
        Me.Button_cancel.UseVisualStyleBackColor = True
        '
        'Button_ok
        '
        Me.Button_ok.Location = New System.Drawing.Point(171, 100)
        Me.Button_ok.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.Button_ok.Name = "Button_ok"
        Me.Button_ok.Size = New System.Drawing.Size(56, 19)
        Me.Button_ok.TabIndex = 5
        Me.Button_ok.Text = "OK"
        Me.Button_ok.UseVisualStyleBackColor = True
        '
        'Form_template_save_new
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(260, 138)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button_ok)
        Me.Controls.Add(Me.Button_cancel)
        Me.Controls.Add(Me.ComboBox_locale)
        Me.Controls.Add(Me.TextBox_template_name)
        Me.Controls.Add(Me.Label_locale)
        Me.Controls.Add(Me.Label_template_name)
        Me.Margin = New System.Windows.Forms.Padding(2, 2, 2, 2)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_template_save_new"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "Form_template_save_new"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label_template_name As System.Windows.Forms.Label
    Friend WithEvents Label_locale As System.Windows.Forms.Label
    Friend WithEvents TextBox_template_name As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox_locale As System.Windows.Forms.ComboBox
    Friend WithEvents Button_cancel As System.Windows.Forms.Button
    Friend WithEvents Button_ok As System.Windows.Forms.Button
End Class
