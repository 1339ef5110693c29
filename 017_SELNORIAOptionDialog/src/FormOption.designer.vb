<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormOption
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TabOption = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GroupBox_displaymode = New System.Windows.Forms.GroupBox()
        Me.RadioButton_name_report = New System.Windows.Forms.RadioButton()
        Me.RadioButton_original_xml_name = New System.Windows.Forms.RadioButton()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button_properties = New System.Windows.Forms.Button()
        Me.TextBox_parameter = New System.Windows.Forms.TextBox()
        Me.Button_javahome = New System.Windows.Forms.Button()
        Me.TextBox_javahome = New System.Windows.Forms.TextBox()
        Me.Label_mastertemplate = New System.Windows.Forms.Label()
        Me.Button_mastertemplate = New System.Windows.Forms.Button()
        Me.ComboBox_previewlang = New System.Windows.Forms.ComboBox()
        Me.TextBox_mastertemplate = New System.Windows.Forms.TextBox()
        Me.Label_parameter = New System.Windows.Forms.Label()
        Me.Label_javahome = New System.Windows.Forms.Label()
        Me.Label_locale = New System.Windows.Forms.Label()
        Me.Button_ok = New System.Windows.Forms.Button()
        Me.Button_cancel = New System.Windows.Forms.Button()
        Me.FolderBrowserDlg = New System.Windows.Forms.FolderBrowserDialog()
        Me.ColorDlg = New System.Windows.Forms.ColorDialog()
        Me.Button_help = New System.Windows.Forms.Button()
        Me.OpenFileDlg = New System.Windows.Forms.OpenFileDialog()
        Me.GroupBox_bv_default = New System.Windows.Forms.GroupBox()
        Me.RadioButton_bv = New System.Windows.Forms.RadioButton()
        Me.RadioButton_org = New System.Windows.Forms.RadioButton()
        Me.TabOption.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox_displaymode.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox_bv_default.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabOption
        '
        Me.TabOption.Controls.Add(Me.TabPage1)
        Me.TabOption.Controls.Add(Me.TabPage2)
        Me.TabOption.Location = New System.Drawing.Point(12, 12)
        Me.TabOption.Name = "TabOption"
        Me.TabOption.SelectedIndex = 0
        Me.TabOption.Size = New System.Drawing.Size(413, 302)
        Me.TabOption.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox_bv_default)
        Me.TabPage1.Controls.Add(Me.GroupBox_displaymode)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(405, 276)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "ui"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox_displaymode
        '
        Me.GroupBox_displaymode.Controls.Add(Me.RadioButton_name_report)
        Me.GroupBox_displaymode.Controls.Add(Me.RadioButton_original_xml_name)
        Me.GroupBox_displaymode.Location = New System.Drawing.Point(9, 162)
        Me.GroupBox_displaymode.Name = "GroupBox_displaymode"
        Me.GroupBox_displaymode.Size = New System.Drawing.Size(390, 83)
        Me.GroupBox_displaymode.TabIndex = 0
        Me.GroupBox_displaymode.TabStop = False
        Me.GroupBox_displaymode.Text = "display Mode _bk"
        Me.GroupBox_displaymode.Visible = False
        '
        'RadioButton_name_report
        '
        Me.RadioButton_name_report.AutoSize = True
        Me.RadioButton_name_report.Location = New System.Drawing.Point(19, 46)
        Me.RadioButton_name_report.Name = "RadioButton_name_report"
        Me.RadioButton_name_report.Size = New System.Drawing.Size(143, 17)
        Me.RadioButton_name_report.TabIndex = 1
        Me.RadioButton_name_report.TabStop = True
        Me.RadioButton_name_report.Text = "element Name for Report"
        Me.RadioButton_name_report.UseVisualStyleBackColor = True
        '
        'RadioButton_original_xml_name
        '
        Me.RadioButton_original_xml_name.AutoSize = True
        Me.RadioButton_original_xml_name.Location = New System.Drawing.Point(19, 20)
        Me.RadioButton_original_xml_name.Name = "RadioButton_original_xml_name"
        Me.RadioButton_original_xml_name.Size = New System.Drawing.Size(114, 17)
        Me.RadioButton_original_xml_name.TabIndex = 0
        Me.RadioButton_original_xml_name.TabStop = True
        Me.RadioButton_original_xml_name.Text = "original XML Name"
        Me.RadioButton_original_xml_name.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button_properties)
        Me.TabPage2.Controls.Add(Me.TextBox_parameter)
        Me.TabPage2.Controls.Add(Me.Button_javahome)
        Me.TabPage2.Controls.Add(Me.TextBox_javahome)
        Me.TabPage2.Controls.Add(Me.Label_mastertemplate)
        Me.TabPage2.Controls.Add(Me.Button_mastertemplate)
        Me.TabPage2.Controls.Add(Me.ComboBox_previewlang)
        Me.TabPage2.Controls.Add(Me.TextBox_mastertemplate)
        Me.TabPage2.Controls.Add(Me.Label_parameter)
        Me.TabPage2.Controls.Add(Me.Label_javahome)
        Me.TabPage2.Controls.Add(Me.Label_locale)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(405, 276)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "preview"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button_properties
        '
        Me.Button_properties.Location = New System.Drawing.Point(284, 181)
        Me.Button_properties.Name = "Button_properties"
        Me.Button_properties.Size = New System.Drawing.Size(99, 23)
        Me.Button_properties.TabIndex = 10
        Me.Button_properties.Text = "Button1"
        Me.Button_properties.UseVisualStyleBackColor = True
        Me.Button_properties.Visible = False
        '
        'TextBox_parameter
        '
        Me.TextBox_parameter.Location = New System.Drawing.Point(25, 141)
        Me.TextBox_parameter.Name = "TextBox_parameter"
        Me.TextBox_parameter.Size = New System.Drawing.Size(259, 20)
        Me.TextBox_parameter.TabIndex = 9
        '
        'Button_javahome
        '
        Me.Button_javahome.Location = New System.Drawing.Point(308, 82)
        Me.Button_javahome.Name = "Button_javahome"
        Me.Button_javahome.Size = New System.Drawing.Size(75, 23)
        Me.Button_javahome.TabIndex = 8
        Me.Button_javahome.Text = "browse"
        Me.Button_javahome.UseVisualStyleBackColor = True
        '
        'TextBox_javahome
        '
        Me.TextBox_javahome.Location = New System.Drawing.Point(26, 85)
        Me.TextBox_javahome.Name = "TextBox_javahome"
        Me.TextBox_javahome.Size = New System.Drawing.Size(259, 20)
        Me.TextBox_javahome.TabIndex = 7
        '
        'Label_mastertemplate
        '
        Me.Label_mastertemplate.Location = New System.Drawing.Point(23, 218)
        Me.Label_mastertemplate.Name = "Label_mastertemplate"
        Me.Label_mastertemplate.Size = New System.Drawing.Size(261, 23)
        Me.Label_mastertemplate.TabIndex = 0
        Me.Label_mastertemplate.Text = "master Template"
        Me.Label_mastertemplate.Visible = False
        '
        'Button_mastertemplate
        '
        Me.Button_mastertemplate.Location = New System.Drawing.Point(311, 237)
        Me.Button_mastertemplate.Name = "Button_mastertemplate"
        Me.Button_mastertemplate.Size = New System.Drawing.Size(75, 23)
        Me.Button_mastertemplate.TabIndex = 5
        Me.Button_mastertemplate.Text = "browse"
        Me.Button_mastertemplate.UseVisualStyleBackColor = True
        Me.Button_mastertemplate.Visible = False
        '
        'ComboBox_previewlang
        '
        Me.ComboBox_previewlang.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox_previewlang.FormattingEnabled = True
        Me.ComboBox_previewlang.Location = New System.Drawing.Point(26, 28)
        Me.ComboBox_previewlang.Name = "ComboBox_previewlang"
        Me.ComboBox_previewlang.Size = New System.Drawing.Size(259, 21)
        Me.ComboBox_previewlang.TabIndex = 6
        '
        'TextBox_mastertemplate
        '
        Me.TextBox_mastertemplate.Location = New System.Drawing.Point(26, 240)
        Me.TextBox_mastertemplate.Name = "TextBox_mastertemplate"
        Me.TextBox_mastertemplate.Size = New System.Drawing.Size(262, 20)
        Me.TextBox_mastertemplate.TabIndex = 4
        Me.TextBox_mastertemplate.Visible = False
        '
        'Label_parameter
        '
        Me.Label_parameter.Location = New System.Drawing.Point(23, 121)
        Me.Label_parameter.Name = "Label_parameter"
        Me.Label_parameter.Size = New System.Drawing.Size(385, 23)
        Me.Label_parameter.TabIndex = 3
        Me.Label_parameter.Text = "parameter"
        '
        'Label_javahome
        '
        Me.Label_javahome.Location = New System.Drawing.Point(20, 64)
        Me.Label_javahome.Name = "Label_javahome"
        Me.Label_javahome.Size = New System.Drawing.Size(388, 23)
        Me.Label_javahome.TabIndex = 2
        Me.Label_javahome.Text = "java Home"
        '
        'Label_locale
        '
        Me.Label_locale.Location = New System.Drawing.Point(20, 6)
        Me.Label_locale.Name = "Label_locale"
        Me.Label_locale.Size = New System.Drawing.Size(388, 23)
        Me.Label_locale.TabIndex = 1
        Me.Label_locale.Text = "locale"
        '
        'Button_ok
        '
        Me.Button_ok.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_ok.Location = New System.Drawing.Point(265, 320)
        Me.Button_ok.Name = "Button_ok"
        Me.Button_ok.Size = New System.Drawing.Size(75, 23)
        Me.Button_ok.TabIndex = 1
        Me.Button_ok.Text = "ok"
        Me.Button_ok.UseVisualStyleBackColor = True
        '
        'Button_cancel
        '
        Me.Button_cancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_cancel.Location = New System.Drawing.Point(346, 320)
        Me.Button_cancel.Name = "Button_cancel"
        Me.Button_cancel.Size = New System.Drawing.Size(75, 23)
        Me.Button_cancel.TabIndex = 2
        Me.Button_cancel.Text = "cancel"
        Me.Button_cancel.UseVisualStyleBackColor = True
        '
        'Button_help
        '
        Me.Button_help.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_help.Location = New System.Drawing.Point(16, 320)
        Me.Button_help.Name = "Button_help"
        Me.Button_help.Size = New System.Drawing.Size(75, 23)
        Me.Button_help.TabIndex = 3
        Me.Button_help.Text = "help"
        Me.Button_help.UseVisualStyleBackColor = True
        Me.Button_help.Visible = False
        '
        'GroupBox_bv_default
        '
        Me.GroupBox_bv_default.Controls.Add(Me.RadioButton_org)
        Me.GroupBox_bv_default.Controls.Add(Me.RadioButton_bv)
        Me.GroupBox_bv_default.Location = New System.Drawing.Point(9, 20)
        Me.GroupBox_bv_default.Name = "GroupBox_bv_default"
        Me.GroupBox_bv_default.Size = New System.Drawing.Size(390, 84)
        Me.GroupBox_bv_default.TabIndex = 1
        Me.GroupBox_bv_default.TabStop = False
        Me.GroupBox_bv_default.Text = "default"
        '
        'RadioButton_bv
        '
        Me.RadioButton_bv.AutoSize = True
        Me.RadioButton_bv.Location = New System.Drawing.Point(19, 20)
        Me.RadioButton_bv.Name = "RadioButton_bv"
        Me.RadioButton_bv.Size = New System.Drawing.Size(37, 17)
        Me.RadioButton_bv.TabIndex = 0
        Me.RadioButton_bv.TabStop = True
        Me.RadioButton_bv.Text = "bv"
        Me.RadioButton_bv.UseVisualStyleBackColor = True
        '
        'RadioButton_org
        '
        Me.RadioButton_org.AutoSize = True
        Me.RadioButton_org.Location = New System.Drawing.Point(19, 44)
        Me.RadioButton_org.Name = "RadioButton_org"
        Me.RadioButton_org.Size = New System.Drawing.Size(40, 17)
        Me.RadioButton_org.TabIndex = 1
        Me.RadioButton_org.TabStop = True
        Me.RadioButton_org.Text = "org"
        Me.RadioButton_org.UseVisualStyleBackColor = True
        '
        'FormOption
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(434, 368)
        Me.Controls.Add(Me.Button_help)
        Me.Controls.Add(Me.Button_cancel)
        Me.Controls.Add(Me.Button_ok)
        Me.Controls.Add(Me.TabOption)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FormOption"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.Text = "FormOption"
        Me.TabOption.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.GroupBox_displaymode.ResumeLayout(False)
        Me.GroupBox_displaymode.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.GroupBox_bv_default.ResumeLayout(False)
        Me.GroupBox_bv_default.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabOption As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button_ok As System.Windows.Forms.Button
    Friend WithEvents Button_cancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox_displaymode As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_original_xml_name As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_name_report As System.Windows.Forms.RadioButton
    Friend WithEvents TextBox_mastertemplate As System.Windows.Forms.TextBox
    Friend WithEvents Label_parameter As System.Windows.Forms.Label
    Friend WithEvents Label_javahome As System.Windows.Forms.Label
    Friend WithEvents Label_locale As System.Windows.Forms.Label
    Friend WithEvents Label_mastertemplate As System.Windows.Forms.Label
    Friend WithEvents Button_mastertemplate As System.Windows.Forms.Button
    Friend WithEvents ComboBox_previewlang As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox_javahome As System.Windows.Forms.TextBox
    Friend WithEvents Button_javahome As System.Windows.Forms.Button
    Friend WithEvents TextBox_parameter As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDlg As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ColorDlg As System.Windows.Forms.ColorDialog
    Friend WithEvents Button_help As System.Windows.Forms.Button
    Friend WithEvents OpenFileDlg As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Button_properties As System.Windows.Forms.Button
    Friend WithEvents GroupBox_bv_default As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton_org As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton_bv As System.Windows.Forms.RadioButton
End Class
