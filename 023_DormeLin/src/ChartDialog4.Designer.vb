<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartDialog4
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
        Me.components = New System.ComponentModel.Container()
        Me.Label_layout = New System.Windows.Forms.Label()
        Me.Label_data = New System.Windows.Forms.Label()
        Me.Button_preview = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.GroupBox_chart = New System.Windows.Forms.GroupBox()
        Me.Panel_measure = New System.Windows.Forms.Panel()
        Me.GroupBox_properties = New System.Windows.Forms.GroupBox()
        Me.ChartProperty = New System.Windows.Forms.PropertyGrid()
        Me.Panel_measure5 = New System.Windows.Forms.Panel()
        Me.Panel_measure4 = New System.Windows.Forms.Panel()
        Me.Panel_measure3 = New System.Windows.Forms.Panel()
        Me.Panel_measure2 = New System.Windows.Forms.Panel()
        Me.CheckBox_on_group = New System.Windows.Forms.CheckBox()
        Me.PB_preview = New DormeLin.chPictureBox(Me.components)
        Me.CheckBox_grouping = New System.Windows.Forms.CheckBox()
        Me.Label_dimension2 = New System.Windows.Forms.Label()
        Me.Label_calc = New System.Windows.Forms.Label()
        Me.Combobox_calc = New DormeLin.chCombobox()
        Me.Label_style = New System.Windows.Forms.Label()
        Me.Combobox_style = New DormeLin.chCombobox()
        Me.Label_type = New System.Windows.Forms.Label()
        Me.Panel_dimension2 = New System.Windows.Forms.Panel()
        Me.Label_dimension1 = New System.Windows.Forms.Label()
        Me.Label_measure = New System.Windows.Forms.Label()
        Me.Combobox_type = New DormeLin.chCombobox()
        Me.Panel_dimension1 = New System.Windows.Forms.Panel()
        Me.CheckBox_bv = New System.Windows.Forms.CheckBox()
        Me.TreeView_all = New TalmeTix.dTreeView()
        Me.Tab_chart = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TextBox_code = New System.Windows.Forms.TextBox()
        Me.Label_code = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox_chart.SuspendLayout()
        Me.GroupBox_properties.SuspendLayout()
        CType(Me.PB_preview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Tab_chart.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label_layout
        '
        Me.Label_layout.AutoSize = True
        Me.Label_layout.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_layout.Location = New System.Drawing.Point(232, 21)
        Me.Label_layout.Name = "Label_layout"
        Me.Label_layout.Size = New System.Drawing.Size(44, 13)
        Me.Label_layout.TabIndex = 34
        Me.Label_layout.Text = "Layout:"
        '
        'Label_data
        '
        Me.Label_data.AutoSize = True
        Me.Label_data.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_data.Location = New System.Drawing.Point(12, 21)
        Me.Label_data.Name = "Label_data"
        Me.Label_data.Size = New System.Drawing.Size(34, 13)
        Me.Label_data.TabIndex = 33
        Me.Label_data.Text = "Data:"
        '
        'Button_preview
        '
        Me.Button_preview.Enabled = False
        Me.Button_preview.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button_preview.Location = New System.Drawing.Point(696, 10)
        Me.Button_preview.Name = "Button_preview"
        Me.Button_preview.Size = New System.Drawing.Size(170, 23)
        Me.Button_preview.TabIndex = 31
        Me.Button_preview.Text = "Preview"
        Me.Button_preview.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(752, 496)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 29
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'GroupBox_chart
        '
        Me.GroupBox_chart.Controls.Add(Me.Panel_measure)
        Me.GroupBox_chart.Controls.Add(Me.GroupBox_properties)
        Me.GroupBox_chart.Controls.Add(Me.Panel_measure5)
        Me.GroupBox_chart.Controls.Add(Me.Panel_measure4)
        Me.GroupBox_chart.Controls.Add(Me.Panel_measure3)
        Me.GroupBox_chart.Controls.Add(Me.Panel_measure2)
        Me.GroupBox_chart.Controls.Add(Me.CheckBox_on_group)
        Me.GroupBox_chart.Controls.Add(Me.PB_preview)
        Me.GroupBox_chart.Controls.Add(Me.CheckBox_grouping)
        Me.GroupBox_chart.Controls.Add(Me.Label_dimension2)
        Me.GroupBox_chart.Controls.Add(Me.Label_calc)
        Me.GroupBox_chart.Controls.Add(Me.Combobox_calc)
        Me.GroupBox_chart.Controls.Add(Me.Label_style)
        Me.GroupBox_chart.Controls.Add(Me.Combobox_style)
        Me.GroupBox_chart.Controls.Add(Me.Label_type)
        Me.GroupBox_chart.Controls.Add(Me.Panel_dimension2)
        Me.GroupBox_chart.Controls.Add(Me.Label_dimension1)
        Me.GroupBox_chart.Controls.Add(Me.Label_measure)
        Me.GroupBox_chart.Controls.Add(Me.Combobox_type)
        Me.GroupBox_chart.Controls.Add(Me.Panel_dimension1)
        Me.GroupBox_chart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox_chart.Location = New System.Drawing.Point(234, 34)
        Me.GroupBox_chart.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_chart.Name = "GroupBox_chart"
        Me.GroupBox_chart.Padding = New System.Windows.Forms.Padding(0)
        Me.GroupBox_chart.Size = New System.Drawing.Size(638, 393)
        Me.GroupBox_chart.TabIndex = 3
        Me.GroupBox_chart.TabStop = False
        '
        'Panel_measure
        '
        Me.Panel_measure.AllowDrop = True
        Me.Panel_measure.BackColor = System.Drawing.Color.White
        Me.Panel_measure.Location = New System.Drawing.Point(94, 15)
        Me.Panel_measure.Name = "Panel_measure"
        Me.Panel_measure.Size = New System.Drawing.Size(131, 21)
        Me.Panel_measure.TabIndex = 3
        Me.Panel_measure.TabStop = True
        '
        'GroupBox_properties
        '
        Me.GroupBox_properties.Controls.Add(Me.ChartProperty)
        Me.GroupBox_properties.ForeColor = System.Drawing.Color.Black
        Me.GroupBox_properties.Location = New System.Drawing.Point(317, 125)
        Me.GroupBox_properties.Margin = New System.Windows.Forms.Padding(0)
        Me.GroupBox_properties.Name = "GroupBox_properties"
        Me.GroupBox_properties.Size = New System.Drawing.Size(313, 262)
        Me.GroupBox_properties.TabIndex = 38
        Me.GroupBox_properties.TabStop = False
        Me.GroupBox_properties.Text = "Properties"
        '
        'ChartProperty
        '
        Me.ChartProperty.HelpVisible = False
        Me.ChartProperty.Location = New System.Drawing.Point(8, 17)
        Me.ChartProperty.Name = "ChartProperty"
        Me.ChartProperty.Size = New System.Drawing.Size(299, 236)
        Me.ChartProperty.TabIndex = 29
        '
        'Panel_measure5
        '
        Me.Panel_measure5.AllowDrop = True
        Me.Panel_measure5.BackColor = System.Drawing.Color.White
        Me.Panel_measure5.Location = New System.Drawing.Point(490, 15)
        Me.Panel_measure5.Name = "Panel_measure5"
        Me.Panel_measure5.Size = New System.Drawing.Size(99, 21)
        Me.Panel_measure5.TabIndex = 7
        Me.Panel_measure5.TabStop = True
        Me.Panel_measure5.Visible = False
        '
        'Panel_measure4
        '
        Me.Panel_measure4.AllowDrop = True
        Me.Panel_measure4.BackColor = System.Drawing.Color.White
        Me.Panel_measure4.Location = New System.Drawing.Point(388, 15)
        Me.Panel_measure4.Name = "Panel_measure4"
        Me.Panel_measure4.Size = New System.Drawing.Size(95, 21)
        Me.Panel_measure4.TabIndex = 6
        Me.Panel_measure4.TabStop = True
        Me.Panel_measure4.Visible = False
        '
        'Panel_measure3
        '
        Me.Panel_measure3.AllowDrop = True
        Me.Panel_measure3.BackColor = System.Drawing.Color.White
        Me.Panel_measure3.Location = New System.Drawing.Point(313, 15)
        Me.Panel_measure3.Name = "Panel_measure3"
        Me.Panel_measure3.Size = New System.Drawing.Size(73, 21)
        Me.Panel_measure3.TabIndex = 5
        Me.Panel_measure3.TabStop = True
        Me.Panel_measure3.Visible = False
        '
        'Panel_measure2
        '
        Me.Panel_measure2.AllowDrop = True
        Me.Panel_measure2.BackColor = System.Drawing.Color.White
        Me.Panel_measure2.Location = New System.Drawing.Point(252, 15)
        Me.Panel_measure2.Name = "Panel_measure2"
        Me.Panel_measure2.Size = New System.Drawing.Size(59, 21)
        Me.Panel_measure2.TabIndex = 4
        Me.Panel_measure2.TabStop = True
        Me.Panel_measure2.Visible = False
        '
        'CheckBox_on_group
        '
        Me.CheckBox_on_group.AutoSize = True
        Me.CheckBox_on_group.Location = New System.Drawing.Point(12, 371)
        Me.CheckBox_on_group.Name = "CheckBox_on_group"
        Me.CheckBox_on_group.Size = New System.Drawing.Size(72, 17)
        Me.CheckBox_on_group.TabIndex = 11
        Me.CheckBox_on_group.Text = "On Group"
        Me.CheckBox_on_group.UseVisualStyleBackColor = True
        '
        'PB_preview
        '
        Me.PB_preview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PB_preview.BackColor = System.Drawing.Color.White
        Me.PB_preview.Location = New System.Drawing.Point(9, 70)
        Me.PB_preview.Margin = New System.Windows.Forms.Padding(0)
        Me.PB_preview.Name = "PB_preview"
        Me.PB_preview.Size = New System.Drawing.Size(300, 240)
        Me.PB_preview.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PB_preview.TabIndex = 27
        Me.PB_preview.TabStop = False
        '
        'CheckBox_grouping
        '
        Me.CheckBox_grouping.AutoSize = True
        Me.CheckBox_grouping.CheckAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBox_grouping.Enabled = False
        Me.CheckBox_grouping.Location = New System.Drawing.Point(229, 321)
        Me.CheckBox_grouping.MaximumSize = New System.Drawing.Size(85, 50)
        Me.CheckBox_grouping.MinimumSize = New System.Drawing.Size(85, 50)
        Me.CheckBox_grouping.Name = "CheckBox_grouping"
        Me.CheckBox_grouping.Size = New System.Drawing.Size(85, 50)
        Me.CheckBox_grouping.TabIndex = 9
        Me.CheckBox_grouping.TabStop = False
        Me.CheckBox_grouping.Text = "Grouping"
        Me.CheckBox_grouping.TextAlign = System.Drawing.ContentAlignment.TopLeft
        Me.CheckBox_grouping.UseVisualStyleBackColor = True
        '
        'Label_dimension2
        '
        Me.Label_dimension2.Location = New System.Drawing.Point(9, 346)
        Me.Label_dimension2.Name = "Label_dimension2"
        Me.Label_dimension2.Size = New System.Drawing.Size(62, 21)
        Me.Label_dimension2.TabIndex = 10
        Me.Label_dimension2.Text = "Dimension2"
        Me.Label_dimension2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_calc
        '
        Me.Label_calc.Location = New System.Drawing.Point(9, 42)
        Me.Label_calc.Name = "Label_calc"
        Me.Label_calc.Size = New System.Drawing.Size(79, 21)
        Me.Label_calc.TabIndex = 25
        Me.Label_calc.Text = "Aggregation:"
        Me.Label_calc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Combobox_calc
        '
        Me.Combobox_calc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combobox_calc.FormattingEnabled = True
        Me.Combobox_calc.Location = New System.Drawing.Point(94, 42)
        Me.Combobox_calc.Name = "Combobox_calc"
        Me.Combobox_calc.Size = New System.Drawing.Size(131, 21)
        Me.Combobox_calc.TabIndex = 26
        Me.Combobox_calc.TabStop = False
        '
        'Label_style
        '
        Me.Label_style.AutoSize = True
        Me.Label_style.Location = New System.Drawing.Point(322, 98)
        Me.Label_style.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_style.Name = "Label_style"
        Me.Label_style.Size = New System.Drawing.Size(31, 13)
        Me.Label_style.TabIndex = 20
        Me.Label_style.Text = "Style"
        '
        'Combobox_style
        '
        Me.Combobox_style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combobox_style.FormattingEnabled = True
        Me.Combobox_style.Location = New System.Drawing.Point(414, 98)
        Me.Combobox_style.Name = "Combobox_style"
        Me.Combobox_style.Size = New System.Drawing.Size(216, 21)
        Me.Combobox_style.TabIndex = 14
        '
        'Label_type
        '
        Me.Label_type.AutoSize = True
        Me.Label_type.Location = New System.Drawing.Point(322, 70)
        Me.Label_type.Margin = New System.Windows.Forms.Padding(0)
        Me.Label_type.Name = "Label_type"
        Me.Label_type.Size = New System.Drawing.Size(31, 13)
        Me.Label_type.TabIndex = 21
        Me.Label_type.Text = "Type"
        '
        'Panel_dimension2
        '
        Me.Panel_dimension2.AllowDrop = True
        Me.Panel_dimension2.BackColor = System.Drawing.Color.White
        Me.Panel_dimension2.Enabled = False
        Me.Panel_dimension2.Location = New System.Drawing.Point(94, 346)
        Me.Panel_dimension2.Name = "Panel_dimension2"
        Me.Panel_dimension2.Size = New System.Drawing.Size(131, 21)
        Me.Panel_dimension2.TabIndex = 10
        Me.Panel_dimension2.TabStop = True
        '
        'Label_dimension1
        '
        Me.Label_dimension1.Location = New System.Drawing.Point(9, 318)
        Me.Label_dimension1.Name = "Label_dimension1"
        Me.Label_dimension1.Size = New System.Drawing.Size(62, 21)
        Me.Label_dimension1.TabIndex = 8
        Me.Label_dimension1.Text = "Dimension1"
        Me.Label_dimension1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label_measure
        '
        Me.Label_measure.BackColor = System.Drawing.Color.Transparent
        Me.Label_measure.Location = New System.Drawing.Point(9, 2)
        Me.Label_measure.Name = "Label_measure"
        Me.Label_measure.Size = New System.Drawing.Size(89, 45)
        Me.Label_measure.TabIndex = 7
        Me.Label_measure.Text = "Measure"
        Me.Label_measure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Combobox_type
        '
        Me.Combobox_type.DropDownHeight = 212
        Me.Combobox_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combobox_type.FormattingEnabled = True
        Me.Combobox_type.IntegralHeight = False
        Me.Combobox_type.Location = New System.Drawing.Point(414, 71)
        Me.Combobox_type.Name = "Combobox_type"
        Me.Combobox_type.Size = New System.Drawing.Size(216, 21)
        Me.Combobox_type.TabIndex = 13
        '
        'Panel_dimension1
        '
        Me.Panel_dimension1.AllowDrop = True
        Me.Panel_dimension1.BackColor = System.Drawing.Color.White
        Me.Panel_dimension1.Location = New System.Drawing.Point(94, 318)
        Me.Panel_dimension1.Name = "Panel_dimension1"
        Me.Panel_dimension1.Size = New System.Drawing.Size(131, 21)
        Me.Panel_dimension1.TabIndex = 8
        Me.Panel_dimension1.TabStop = True
        '
        'CheckBox_bv
        '
        Me.CheckBox_bv.AutoSize = True
        Me.CheckBox_bv.Checked = True
        Me.CheckBox_bv.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox_bv.Location = New System.Drawing.Point(15, 404)
        Me.CheckBox_bv.Name = "CheckBox_bv"
        Me.CheckBox_bv.Size = New System.Drawing.Size(120, 17)
        Me.CheckBox_bv.TabIndex = 35
        Me.CheckBox_bv.Text = "Use Busuness View"
        Me.CheckBox_bv.UseVisualStyleBackColor = True
        '
        'TreeView_all
        '
        Me.TreeView_all.AllowDrop = True
        Me.TreeView_all.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView_all.Location = New System.Drawing.Point(14, 41)
        Me.TreeView_all.Name = "TreeView_all"
        Me.TreeView_all.PathSeparator = "/"
        Me.TreeView_all.Size = New System.Drawing.Size(212, 360)
        Me.TreeView_all.TabIndex = 2
        '
        'Tab_chart
        '
        Me.Tab_chart.Controls.Add(Me.TabPage1)
        Me.Tab_chart.Controls.Add(Me.TabPage2)
        Me.Tab_chart.Location = New System.Drawing.Point(12, 12)
        Me.Tab_chart.Name = "Tab_chart"
        Me.Tab_chart.SelectedIndex = 0
        Me.Tab_chart.Size = New System.Drawing.Size(898, 468)
        Me.Tab_chart.TabIndex = 36
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.GroupBox_chart)
        Me.TabPage1.Controls.Add(Me.CheckBox_bv)
        Me.TabPage1.Controls.Add(Me.TreeView_all)
        Me.TabPage1.Controls.Add(Me.Label_layout)
        Me.TabPage1.Controls.Add(Me.Button_preview)
        Me.TabPage1.Controls.Add(Me.Label_data)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(890, 442)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Transparent
        Me.TabPage2.Controls.Add(Me.TextBox_code)
        Me.TabPage2.Controls.Add(Me.Label_code)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(890, 442)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        '
        'TextBox_code
        '
        Me.TextBox_code.Location = New System.Drawing.Point(15, 49)
        Me.TextBox_code.Multiline = True
        Me.TextBox_code.Name = "TextBox_code"
        Me.TextBox_code.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TextBox_code.Size = New System.Drawing.Size(847, 374)
        Me.TextBox_code.TabIndex = 0
        '
        'Label_code
        '
        Me.Label_code.AutoSize = True
        Me.Label_code.Location = New System.Drawing.Point(15, 30)
        Me.Label_code.Name = "Label_code"
        Me.Label_code.Size = New System.Drawing.Size(39, 13)
        Me.Label_code.TabIndex = 1
        Me.Label_code.Text = "Label1"
        '
        'ChartDialog4
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(919, 537)
        Me.Controls.Add(Me.Tab_chart)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ChartDialog4"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "ChartDialog4"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox_chart.ResumeLayout(False)
        Me.GroupBox_chart.PerformLayout()
        Me.GroupBox_properties.ResumeLayout(False)
        CType(Me.PB_preview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Tab_chart.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label_layout As System.Windows.Forms.Label
    Friend WithEvents Label_data As System.Windows.Forms.Label
    Friend WithEvents Button_preview As System.Windows.Forms.Button
    Friend WithEvents TreeView_all As TalmeTix.dTreeView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBox_chart As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_on_group As System.Windows.Forms.CheckBox
    Friend WithEvents PB_preview As chPictureBox
    Friend WithEvents CheckBox_grouping As System.Windows.Forms.CheckBox
    Friend WithEvents Label_dimension2 As System.Windows.Forms.Label
    Friend WithEvents Label_calc As System.Windows.Forms.Label
    Friend WithEvents Combobox_calc As chCombobox
    Friend WithEvents Label_style As System.Windows.Forms.Label
    Friend WithEvents Combobox_style As chCombobox
    Friend WithEvents Label_type As System.Windows.Forms.Label
    Friend WithEvents Panel_dimension2 As System.Windows.Forms.Panel
    Friend WithEvents Label_dimension1 As System.Windows.Forms.Label
    Friend WithEvents Label_measure As System.Windows.Forms.Label
    Friend WithEvents Combobox_type As chCombobox
    Friend WithEvents Panel_dimension1 As System.Windows.Forms.Panel
    Friend WithEvents Panel_measure As System.Windows.Forms.Panel
    Friend WithEvents ChartProperty As System.Windows.Forms.PropertyGrid
    Friend WithEvents Panel_measure2 As System.Windows.Forms.Panel
    Friend WithEvents Panel_measure3 As System.Windows.Forms.Panel
    Friend WithEvents Panel_measure4 As System.Windows.Forms.Panel
    Friend WithEvents Panel_measure5 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox_properties As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBox_bv As System.Windows.Forms.CheckBox
    Friend WithEvents Tab_chart As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label_code As System.Windows.Forms.Label
    Friend WithEvents TextBox_code As System.Windows.Forms.TextBox
End Class
