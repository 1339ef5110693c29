<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form_bar2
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
        Me.Button_ok = New System.Windows.Forms.Button()
        Me.Button_cancel = New System.Windows.Forms.Button()
        Me.Label_bar = New System.Windows.Forms.Label()
        Me.ProgressBar_bar = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'Button_ok
        '
        Me.Button_ok.Location = New System.Drawing.Point(83, 61)
        Me.Button_ok.Name = "Button_ok"
        Me.Button_ok.Size = New System.Drawing.Size(75, 23)
        Me.Button_ok.TabIndex = 0
        Me.Button_ok.Text = "Button1"
        Me.Button_ok.UseVisualStyleBackColor = True
        '
        'Button_cancel
        '
        Me.Button_cancel.Location = New System.Drawing.Point(164, 61)
        Me.Button_cancel.Name = "Button_cancel"
        Me.Button_cancel.Size = New System.Drawing.Size(75, 23)
        Me.Button_cancel.TabIndex = 1
        Me.Button_cancel.Text = "Button1"
        Me.Button_cancel.UseVisualStyleBackColor = True
        '
        'Label_bar
        '
        Me.Label_bar.Location = New System.Drawing.Point(12, 4)
        Me.Label_bar.Name = "Label_bar"
        Me.Label_bar.Size = New System.Drawing.Size(301, 30)
        Me.Label_bar.TabIndex = 2
        Me.Label_bar.Text = "Label1"
        Me.Label_bar.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressBar_bar
        '
        Me.ProgressBar_bar.Location = New System.Drawing.Point(12, 40)
        Me.ProgressBar_bar.Name = "ProgressBar_bar"
        Me.ProgressBar_bar.Size = New System.Drawing.Size(301, 17)
        Me.ProgressBar_bar.TabIndex = 3
        '
        'Form_bar2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(322, 89)
        Me.ControlBox = False
        Me.Controls.Add(Me.ProgressBar_bar)
        Me.Controls.Add(Me.Label_bar)
        Me.Controls.Add(Me.Button_cancel)
        Me.Controls.Add(Me.Button_ok)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form_bar2"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Form_bar2"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Button_ok As System.Windows.Forms.Button
    Friend WithEvents Button_cancel As System.Windows.Forms.Button
    Friend WithEvents Label_bar As System.Windows.Forms.Label
    Friend WithEvents ProgressBar_bar As System.Windows.Forms.ProgressBar
End Class
