using TalmeTix;
namespace TBEditFF {
    partial class Form_edit_foreach5 {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing) {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent() {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_edit_foreach5));
            this.tabControl_formfield = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.groupBox_repeat = new System.Windows.Forms.GroupBox();
            this.ComboBox_break = new iComboBox();
            this.label_break = new System.Windows.Forms.Label();
            this.checkBox_section_break = new System.Windows.Forms.CheckBox();
            this.label_foreach = new System.Windows.Forms.Label();
            this.ComboBox_gourpby = new System.Windows.Forms.ComboBox();
            this.label_groupby = new System.Windows.Forms.Label();
            this.ComboBox_fullpath = new iComboBox();
            this.checkBox_fullpath = new System.Windows.Forms.CheckBox();
            this.tabPage2 = new System.Windows.Forms.TabPage();
            this.label_sort_by4 = new System.Windows.Forms.Label();
            this.label_line_4 = new System.Windows.Forms.Label();
            this.label_sort_by3 = new System.Windows.Forms.Label();
            this.label_line_3 = new System.Windows.Forms.Label();
            this.label_sort_by2 = new System.Windows.Forms.Label();
            this.label_line_2 = new System.Windows.Forms.Label();
            this.label_sort_by1 = new System.Windows.Forms.Label();
            this.label_line_1 = new System.Windows.Forms.Label();
            this.ComboBox_order_4 = new iComboBox();
            this.ComboBox_type_4 = new iComboBox();
            this.ComboBox_element_4 = new iComboBox();
            this.ComboBox_order_3 = new iComboBox();
            this.ComboBox_type_3 = new iComboBox();
            this.ComboBox_element_3 = new iComboBox();
            this.ComboBox_order_2 = new iComboBox();
            this.ComboBox_type_2 = new iComboBox();
            this.ComboBox_element_2 = new iComboBox();
            this.ComboBox_order_1 = new iComboBox();
            this.ComboBox_type_1 = new iComboBox();
            this.ComboBox_element_1 = new iComboBox();
            this.tabPage3 = new System.Windows.Forms.TabPage();
            this.TextBox_text = new System.Windows.Forms.TextBox();
            this.TextBox_code = new System.Windows.Forms.TextBox();
            this.label_code = new System.Windows.Forms.Label();
            this.label_text = new System.Windows.Forms.Label();
            this.button_original = new System.Windows.Forms.Button();
            this.button_ok = new System.Windows.Forms.Button();
            this.button_cancel = new System.Windows.Forms.Button();
            this.tabControl_formfield.SuspendLayout();
            this.tabPage1.SuspendLayout();
            this.groupBox_repeat.SuspendLayout();
            this.tabPage2.SuspendLayout();
            this.tabPage3.SuspendLayout();
            this.SuspendLayout();
            // 
            // tabControl_formfield
            // 
            this.tabControl_formfield.Controls.Add(this.tabPage1);
            this.tabControl_formfield.Controls.Add(this.tabPage2);
            this.tabControl_formfield.Controls.Add(this.tabPage3);
            this.tabControl_formfield.Location = new System.Drawing.Point(3, 3);
            this.tabControl_formfield.Name = "tabControl_formfield";
            this.tabControl_formfield.SelectedIndex = 0;
            this.tabControl_formfield.Size = new System.Drawing.Size(372, 213);
            this.tabControl_formfield.TabIndex = 7;
            this.tabControl_formfield.SelectedIndexChanged += new System.EventHandler(this.tabControl_formfield_SelectedIndexChanged);
            // 
            // tabPage1
            // 
            this.tabPage1.Controls.Add(this.groupBox_repeat);
            this.tabPage1.Location = new System.Drawing.Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage1.Size = new System.Drawing.Size(364, 187);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Properties";
            this.tabPage1.UseVisualStyleBackColor = true;
            // 
            // groupBox_repeat
            // 
            this.groupBox_repeat.Controls.Add(this.ComboBox_break);
            this.groupBox_repeat.Controls.Add(this.label_break);
            this.groupBox_repeat.Controls.Add(this.checkBox_section_break);
            this.groupBox_repeat.Controls.Add(this.label_foreach);
            this.groupBox_repeat.Controls.Add(this.ComboBox_gourpby);
            this.groupBox_repeat.Controls.Add(this.label_groupby);
            this.groupBox_repeat.Controls.Add(this.ComboBox_fullpath);
            this.groupBox_repeat.Controls.Add(this.checkBox_fullpath);
            this.groupBox_repeat.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.groupBox_repeat.Location = new System.Drawing.Point(7, 11);
            this.groupBox_repeat.Name = "groupBox_repeat";
            this.groupBox_repeat.Size = new System.Drawing.Size(351, 162);
            this.groupBox_repeat.TabIndex = 20;
            this.groupBox_repeat.TabStop = false;
            this.groupBox_repeat.Text = "Repeat For Each";
            // 
            // ComboBox_break
            // 
            this.ComboBox_break.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_break.FormattingEnabled = true;
            this.ComboBox_break.Location = new System.Drawing.Point(101, 129);
            this.ComboBox_break.Name = "ComboBox_break";
            this.ComboBox_break.Size = new System.Drawing.Size(138, 21);
            this.ComboBox_break.TabIndex = 23;
            // 
            // label_break
            // 
            this.label_break.AutoSize = true;
            this.label_break.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_break.Location = new System.Drawing.Point(9, 132);
            this.label_break.Name = "label_break";
            this.label_break.Size = new System.Drawing.Size(46, 13);
            this.label_break.TabIndex = 23;
            this.label_break.Text = "BREAK:";
            // 
            // checkBox_section_break
            // 
            this.checkBox_section_break.AutoSize = true;
            this.checkBox_section_break.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox_section_break.Location = new System.Drawing.Point(249, 128);
            this.checkBox_section_break.Name = "checkBox_section_break";
            this.checkBox_section_break.Size = new System.Drawing.Size(92, 17);
            this.checkBox_section_break.TabIndex = 9;
            this.checkBox_section_break.Text = "Section break";
            this.checkBox_section_break.UseVisualStyleBackColor = true;
            this.checkBox_section_break.Visible = false;
            this.checkBox_section_break.CheckedChanged += new System.EventHandler(this.checkBox_section_break_CheckedChanged);
            // 
            // label_foreach
            // 
            this.label_foreach.AutoSize = true;
            this.label_foreach.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_foreach.Location = new System.Drawing.Point(9, 27);
            this.label_foreach.Name = "label_foreach";
            this.label_foreach.Size = new System.Drawing.Size(50, 13);
            this.label_foreach.TabIndex = 8;
            this.label_foreach.Text = "For Each";
            // 
            // ComboBox_gourpby
            // 
            this.ComboBox_gourpby.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_gourpby.FormattingEnabled = true;
            this.ComboBox_gourpby.Location = new System.Drawing.Point(101, 92);
            this.ComboBox_gourpby.Name = "ComboBox_gourpby";
            this.ComboBox_gourpby.Size = new System.Drawing.Size(240, 21);
            this.ComboBox_gourpby.TabIndex = 7;
            this.ComboBox_gourpby.SelectedIndexChanged += new System.EventHandler(this.ComboBox_gourpby_SelectedIndexChanged);
            // 
            // label_groupby
            // 
            this.label_groupby.AutoSize = true;
            this.label_groupby.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_groupby.Location = new System.Drawing.Point(9, 95);
            this.label_groupby.Name = "label_groupby";
            this.label_groupby.Size = new System.Drawing.Size(51, 13);
            this.label_groupby.TabIndex = 6;
            this.label_groupby.Text = "Group By";
            // 
            // ComboBox_fullpath
            // 
            this.ComboBox_fullpath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_fullpath.FormattingEnabled = true;
            this.ComboBox_fullpath.Location = new System.Drawing.Point(101, 24);
            this.ComboBox_fullpath.Name = "ComboBox_fullpath";
            this.ComboBox_fullpath.Size = new System.Drawing.Size(240, 21);
            this.ComboBox_fullpath.TabIndex = 2;
            this.ComboBox_fullpath.SelectedIndexChanged += new System.EventHandler(this.ComboBox_fullpath_SelectedIndexChanged);
            // 
            // checkBox_fullpath
            // 
            this.checkBox_fullpath.AutoSize = true;
            this.checkBox_fullpath.Checked = true;
            this.checkBox_fullpath.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox_fullpath.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox_fullpath.Location = new System.Drawing.Point(101, 60);
            this.checkBox_fullpath.Name = "checkBox_fullpath";
            this.checkBox_fullpath.Size = new System.Drawing.Size(92, 17);
            this.checkBox_fullpath.TabIndex = 3;
            this.checkBox_fullpath.Text = "Absolute Path";
            this.checkBox_fullpath.UseVisualStyleBackColor = true;
            this.checkBox_fullpath.CheckedChanged += new System.EventHandler(this.checkBox_fullpath_CheckedChanged);
            // 
            // tabPage2
            // 
            this.tabPage2.Controls.Add(this.label_sort_by4);
            this.tabPage2.Controls.Add(this.label_line_4);
            this.tabPage2.Controls.Add(this.label_sort_by3);
            this.tabPage2.Controls.Add(this.label_line_3);
            this.tabPage2.Controls.Add(this.label_sort_by2);
            this.tabPage2.Controls.Add(this.label_line_2);
            this.tabPage2.Controls.Add(this.label_sort_by1);
            this.tabPage2.Controls.Add(this.label_line_1);
            this.tabPage2.Controls.Add(this.ComboBox_order_4);
            this.tabPage2.Controls.Add(this.ComboBox_type_4);
            this.tabPage2.Controls.Add(this.ComboBox_element_4);
            this.tabPage2.Controls.Add(this.ComboBox_order_3);
            this.tabPage2.Controls.Add(this.ComboBox_type_3);
            this.tabPage2.Controls.Add(this.ComboBox_element_3);
            this.tabPage2.Controls.Add(this.ComboBox_order_2);
            this.tabPage2.Controls.Add(this.ComboBox_type_2);
            this.tabPage2.Controls.Add(this.ComboBox_element_2);
            this.tabPage2.Controls.Add(this.ComboBox_order_1);
            this.tabPage2.Controls.Add(this.ComboBox_type_1);
            this.tabPage2.Controls.Add(this.ComboBox_element_1);
            this.tabPage2.Location = new System.Drawing.Point(4, 22);
            this.tabPage2.Name = "tabPage2";
            this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage2.Size = new System.Drawing.Size(364, 187);
            this.tabPage2.TabIndex = 1;
            this.tabPage2.Text = "Sort";
            this.tabPage2.UseVisualStyleBackColor = true;
            this.tabPage2.Click += new System.EventHandler(this.tabPage2_Click);
            // 
            // label_sort_by4
            // 
            this.label_sort_by4.AutoSize = true;
            this.label_sort_by4.ForeColor = System.Drawing.SystemColors.GrayText;
            this.label_sort_by4.Location = new System.Drawing.Point(5, 135);
            this.label_sort_by4.Name = "label_sort_by4";
            this.label_sort_by4.Size = new System.Drawing.Size(41, 13);
            this.label_sort_by4.TabIndex = 28;
            this.label_sort_by4.Text = "Sort By";
            // 
            // label_line_4
            // 
            this.label_line_4.BackColor = System.Drawing.Color.DarkGray;
            this.label_line_4.Location = new System.Drawing.Point(68, 142);
            this.label_line_4.Name = "label_line_4";
            this.label_line_4.Size = new System.Drawing.Size(280, 1);
            this.label_line_4.TabIndex = 27;
            // 
            // label_sort_by3
            // 
            this.label_sort_by3.AutoSize = true;
            this.label_sort_by3.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.label_sort_by3.Location = new System.Drawing.Point(5, 91);
            this.label_sort_by3.Name = "label_sort_by3";
            this.label_sort_by3.Size = new System.Drawing.Size(41, 13);
            this.label_sort_by3.TabIndex = 26;
            this.label_sort_by3.Text = "Sort By";
            // 
            // label_line_3
            // 
            this.label_line_3.BackColor = System.Drawing.Color.DarkGray;
            this.label_line_3.Location = new System.Drawing.Point(68, 98);
            this.label_line_3.Name = "label_line_3";
            this.label_line_3.Size = new System.Drawing.Size(280, 1);
            this.label_line_3.TabIndex = 25;
            // 
            // label_sort_by2
            // 
            this.label_sort_by2.AutoSize = true;
            this.label_sort_by2.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.label_sort_by2.Location = new System.Drawing.Point(5, 48);
            this.label_sort_by2.Name = "label_sort_by2";
            this.label_sort_by2.Size = new System.Drawing.Size(41, 13);
            this.label_sort_by2.TabIndex = 24;
            this.label_sort_by2.Text = "Sort By";
            // 
            // label_line_2
            // 
            this.label_line_2.BackColor = System.Drawing.Color.DarkGray;
            this.label_line_2.Location = new System.Drawing.Point(68, 55);
            this.label_line_2.Name = "label_line_2";
            this.label_line_2.Size = new System.Drawing.Size(280, 1);
            this.label_line_2.TabIndex = 23;
            // 
            // label_sort_by1
            // 
            this.label_sort_by1.AutoSize = true;
            this.label_sort_by1.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.label_sort_by1.Location = new System.Drawing.Point(5, 5);
            this.label_sort_by1.Name = "label_sort_by1";
            this.label_sort_by1.Size = new System.Drawing.Size(41, 13);
            this.label_sort_by1.TabIndex = 13;
            this.label_sort_by1.Text = "Sort By";
            // 
            // label_line_1
            // 
            this.label_line_1.BackColor = System.Drawing.SystemColors.MenuHighlight;
            this.label_line_1.Location = new System.Drawing.Point(68, 12);
            this.label_line_1.Name = "label_line_1";
            this.label_line_1.Size = new System.Drawing.Size(280, 1);
            this.label_line_1.TabIndex = 12;
            // 
            // ComboBox_order_4
            // 
            this.ComboBox_order_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_order_4.FormattingEnabled = true;
            this.ComboBox_order_4.Location = new System.Drawing.Point(143, 154);
            this.ComboBox_order_4.Name = "ComboBox_order_4";
            this.ComboBox_order_4.Size = new System.Drawing.Size(101, 21);
            this.ComboBox_order_4.TabIndex = 10;
            this.ComboBox_order_4.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_type_4
            // 
            this.ComboBox_type_4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_type_4.FormattingEnabled = true;
            this.ComboBox_type_4.Location = new System.Drawing.Point(251, 154);
            this.ComboBox_type_4.Name = "ComboBox_type_4";
            this.ComboBox_type_4.Size = new System.Drawing.Size(102, 21);
            this.ComboBox_type_4.TabIndex = 11;
            this.ComboBox_type_4.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_element_4
            // 
            this.ComboBox_element_4.FormattingEnabled = true;
            this.ComboBox_element_4.Location = new System.Drawing.Point(15, 154);
            this.ComboBox_element_4.Name = "ComboBox_element_4";
            this.ComboBox_element_4.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_element_4.TabIndex = 9;
            this.ComboBox_element_4.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_order_3
            // 
            this.ComboBox_order_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_order_3.FormattingEnabled = true;
            this.ComboBox_order_3.Location = new System.Drawing.Point(143, 111);
            this.ComboBox_order_3.Name = "ComboBox_order_3";
            this.ComboBox_order_3.Size = new System.Drawing.Size(101, 21);
            this.ComboBox_order_3.TabIndex = 7;
            this.ComboBox_order_3.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_type_3
            // 
            this.ComboBox_type_3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_type_3.FormattingEnabled = true;
            this.ComboBox_type_3.Location = new System.Drawing.Point(251, 111);
            this.ComboBox_type_3.Name = "ComboBox_type_3";
            this.ComboBox_type_3.Size = new System.Drawing.Size(102, 21);
            this.ComboBox_type_3.TabIndex = 8;
            this.ComboBox_type_3.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_element_3
            // 
            this.ComboBox_element_3.FormattingEnabled = true;
            this.ComboBox_element_3.Location = new System.Drawing.Point(15, 111);
            this.ComboBox_element_3.Name = "ComboBox_element_3";
            this.ComboBox_element_3.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_element_3.TabIndex = 6;
            this.ComboBox_element_3.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_order_2
            // 
            this.ComboBox_order_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_order_2.FormattingEnabled = true;
            this.ComboBox_order_2.Location = new System.Drawing.Point(143, 66);
            this.ComboBox_order_2.Name = "ComboBox_order_2";
            this.ComboBox_order_2.Size = new System.Drawing.Size(101, 21);
            this.ComboBox_order_2.TabIndex = 4;
            this.ComboBox_order_2.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_type_2
            // 
            this.ComboBox_type_2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_type_2.FormattingEnabled = true;
            this.ComboBox_type_2.Location = new System.Drawing.Point(251, 66);
            this.ComboBox_type_2.Name = "ComboBox_type_2";
            this.ComboBox_type_2.Size = new System.Drawing.Size(102, 21);
            this.ComboBox_type_2.TabIndex = 5;
            this.ComboBox_type_2.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_element_2
            // 
            this.ComboBox_element_2.FormattingEnabled = true;
            this.ComboBox_element_2.Location = new System.Drawing.Point(15, 66);
            this.ComboBox_element_2.Name = "ComboBox_element_2";
            this.ComboBox_element_2.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_element_2.TabIndex = 3;
            this.ComboBox_element_2.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_order_1
            // 
            this.ComboBox_order_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_order_1.FormattingEnabled = true;
            this.ComboBox_order_1.Location = new System.Drawing.Point(143, 24);
            this.ComboBox_order_1.Name = "ComboBox_order_1";
            this.ComboBox_order_1.Size = new System.Drawing.Size(101, 21);
            this.ComboBox_order_1.TabIndex = 1;
            this.ComboBox_order_1.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_type_1
            // 
            this.ComboBox_type_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_type_1.FormattingEnabled = true;
            this.ComboBox_type_1.Location = new System.Drawing.Point(251, 24);
            this.ComboBox_type_1.Name = "ComboBox_type_1";
            this.ComboBox_type_1.Size = new System.Drawing.Size(102, 21);
            this.ComboBox_type_1.TabIndex = 2;
            this.ComboBox_type_1.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // ComboBox_element_1
            // 
            this.ComboBox_element_1.FormattingEnabled = true;
            this.ComboBox_element_1.Location = new System.Drawing.Point(15, 24);
            this.ComboBox_element_1.Name = "ComboBox_element_1";
            this.ComboBox_element_1.Size = new System.Drawing.Size(121, 21);
            this.ComboBox_element_1.TabIndex = 0;
            this.ComboBox_element_1.SelectedIndexChanged += new System.EventHandler(this.sortComboChanged);
            // 
            // tabPage3
            // 
            this.tabPage3.Controls.Add(this.TextBox_text);
            this.tabPage3.Controls.Add(this.TextBox_code);
            this.tabPage3.Controls.Add(this.label_code);
            this.tabPage3.Controls.Add(this.label_text);
            this.tabPage3.Location = new System.Drawing.Point(4, 22);
            this.tabPage3.Name = "tabPage3";
            this.tabPage3.Padding = new System.Windows.Forms.Padding(3);
            this.tabPage3.Size = new System.Drawing.Size(364, 187);
            this.tabPage3.TabIndex = 2;
            this.tabPage3.Text = "Advanced";
            this.tabPage3.UseVisualStyleBackColor = true;
            // 
            // TextBox_text
            // 
            this.TextBox_text.Location = new System.Drawing.Point(106, 128);
            this.TextBox_text.Name = "TextBox_text";
            this.TextBox_text.Size = new System.Drawing.Size(193, 20);
            this.TextBox_text.TabIndex = 17;
            this.TextBox_text.Text = "A";
            // 
            // TextBox_code
            // 
            this.TextBox_code.Location = new System.Drawing.Point(7, 26);
            this.TextBox_code.MaxLength = 393;
            this.TextBox_code.Multiline = true;
            this.TextBox_code.Name = "TextBox_code";
            this.TextBox_code.Size = new System.Drawing.Size(351, 71);
            this.TextBox_code.TabIndex = 1;
            this.TextBox_code.Text = resources.GetString("TextBox_code.Text");
            this.TextBox_code.TextChanged += new System.EventHandler(this.TextBox_code_TextChanged);
            // 
            // label_code
            // 
            this.label_code.AutoSize = true;
            this.label_code.Location = new System.Drawing.Point(7, 9);
            this.label_code.Name = "label_code";
            this.label_code.Size = new System.Drawing.Size(32, 13);
            this.label_code.TabIndex = 0;
            this.label_code.Text = "Code";
            // 
            // label_text
            // 
            this.label_text.AutoSize = true;
            this.label_text.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_text.Location = new System.Drawing.Point(6, 131);
            this.label_text.Name = "label_text";
            this.label_text.Size = new System.Drawing.Size(75, 13);
            this.label_text.TabIndex = 16;
            this.label_text.Text = "Text to display";
            // 
            // button_original
            // 
            this.button_original.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_original.Location = new System.Drawing.Point(3, 220);
            this.button_original.Name = "button_original";
            this.button_original.Size = new System.Drawing.Size(111, 23);
            this.button_original.TabIndex = 22;
            this.button_original.Text = "Properties";
            this.button_original.UseVisualStyleBackColor = true;
            this.button_original.Click += new System.EventHandler(this.button_Click);
            // 
            // button_ok
            // 
            this.button_ok.Enabled = false;
            this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_ok.Location = new System.Drawing.Point(219, 220);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.TabIndex = 20;
            this.button_ok.Text = "OK";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.button_Click);
            // 
            // button_cancel
            // 
            this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_cancel.Location = new System.Drawing.Point(300, 220);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new System.Drawing.Size(75, 23);
            this.button_cancel.TabIndex = 21;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.button_Click);
            // 
            // Form_edit_foreach5
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(378, 248);
            this.Controls.Add(this.button_original);
            this.Controls.Add(this.button_ok);
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.tabControl_formfield);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form_edit_foreach5";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Text = "Form_edit_foreach4";
            this.tabControl_formfield.ResumeLayout(false);
            this.tabPage1.ResumeLayout(false);
            this.groupBox_repeat.ResumeLayout(false);
            this.groupBox_repeat.PerformLayout();
            this.tabPage2.ResumeLayout(false);
            this.tabPage2.PerformLayout();
            this.tabPage3.ResumeLayout(false);
            this.tabPage3.PerformLayout();
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.TabControl tabControl_formfield;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.GroupBox groupBox_repeat;
        private System.Windows.Forms.CheckBox checkBox_section_break;
        private System.Windows.Forms.Label label_foreach;
        private System.Windows.Forms.ComboBox ComboBox_gourpby;
        private System.Windows.Forms.Label label_groupby;
        private iComboBox ComboBox_fullpath;
        private System.Windows.Forms.CheckBox checkBox_fullpath;
        private System.Windows.Forms.TabPage tabPage2;
        private System.Windows.Forms.TextBox TextBox_text;
        private System.Windows.Forms.TextBox TextBox_code;
        private System.Windows.Forms.Label label_text;
        private System.Windows.Forms.Label label_code;
        private System.Windows.Forms.Button button_original;
        private System.Windows.Forms.Button button_ok;
        private System.Windows.Forms.Button button_cancel;
        private System.Windows.Forms.TabPage tabPage3;
        private iComboBox ComboBox_element_1;
        private iComboBox ComboBox_type_1;
        private iComboBox ComboBox_order_1;
        private iComboBox ComboBox_order_4;
        private iComboBox ComboBox_type_4;
        private iComboBox ComboBox_element_4;
        private iComboBox ComboBox_order_3;
        private iComboBox ComboBox_type_3;
        private iComboBox ComboBox_element_3;
        private iComboBox ComboBox_order_2;
        private iComboBox ComboBox_type_2;
        private iComboBox ComboBox_element_2;
        private System.Windows.Forms.Label label_line_1;
        private System.Windows.Forms.Label label_sort_by1;
        private System.Windows.Forms.Label label_sort_by4;
        private System.Windows.Forms.Label label_line_4;
        private System.Windows.Forms.Label label_sort_by3;
        private System.Windows.Forms.Label label_line_3;
        private System.Windows.Forms.Label label_sort_by2;
        private System.Windows.Forms.Label label_line_2;
        private iComboBox ComboBox_break;
        private System.Windows.Forms.Label label_break;
    }
}
