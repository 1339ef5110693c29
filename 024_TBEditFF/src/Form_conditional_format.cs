/*
 * A modal dialog that edits a conditional-format tag holding up to two conditions on one data
 * field, each with its own display format. The caller sets Inserting, the tag string, the data
 * path and the translator, then calls showDlg, which runs setup and ShowDialog and returns whether
 * OK closed the form; getTagStr then yields the result. setup parses the tag with
 * ConditionalFormatTagEditor into two IfAttributeSets, fills the controls and finally sets
 * mSetUpDone. From then on, control events call UpdateUI and setCode, which rebuild the tag from
 * the controls and show it on the Advanced tab. Editing that code by hand sets mCodeUpdated, which
 * locks the property groups and makes getTagStr return the typed text.
 */
using System;
using TalmeTix;
using TelvaNia;

namespace TBEditFF
{
	/// <summary>
	/// Summary description for Form_conditional_format.
	/// </summary>
	public class Form_conditional_format : System.Windows.Forms.Form
	{
		private System.ComponentModel.IContainer components;
		private System.Windows.Forms.TabControl tabControl_conditional_format;
		private System.Windows.Forms.TabPage tabPage1;
		private System.Windows.Forms.TabPage tabPage2;
		private System.Windows.Forms.GroupBox GroupBox_condition2;
		private System.Windows.Forms.Button button_format2;
		private System.Windows.Forms.Label Label_preview2;
		private System.Windows.Forms.Label Label_preview_preview2;
		private System.Windows.Forms.Label Label_data_field2;
		private System.Windows.Forms.GroupBox GroupBox_general;
		private System.Windows.Forms.CheckBox CheckBox_entire_row;
		private System.Windows.Forms.TextBox Textbox_text;
		private System.Windows.Forms.Label Label_text;
		private System.Windows.Forms.Label Label_data_field;
		private System.Windows.Forms.GroupBox GroupBox_condition1;
		private System.Windows.Forms.Button button_format1;
		private System.Windows.Forms.Label Label_preview1;
		private System.Windows.Forms.Label Label_preview_preview1;
		private System.Windows.Forms.Label Label_data_field1;
		private System.Windows.Forms.TextBox TextBox_code;
		private System.Windows.Forms.Label Label_code;
		private System.Windows.Forms.Button button_ok;
		private System.Windows.Forms.Button button_cancel;
		private TalmeTix.iComboBox ComboBox_condition2;
		private TalmeTix.iComboBox ComboBox_data_field;
		private TalmeTix.iComboBox ComboBox_condition1;
		private System.Windows.Forms.Button button_original;
		private TalmeTix.iComboBox ComboBox_condition_value2;
		private TalmeTix.iComboBox ComboBox_condition_value1;
		private TalmeTix.iComboBox ComboBox_type;
		/// <summary>
		/// Message shown by checkCodeLength when the tag is longer than 393 characters;
		/// setTranslator fills it.
		/// </summary>
		private string mMes_TooLongCode = "";

		/// <summary>
		/// When true, setup starts from an empty tag and hides the Word Properties button, and
		/// checkOriginalCode and checkIfEditableByUI skip their checks.
		/// </summary>
		private bool mIsInserting = false;
		private bool mCanBeEnabled = true;
		private string mDataPath = "";
		/// <summary>
		/// Never shown; XML2Treeview draws the data source into it, and Treeview2Combobox copies
		/// its nodes into the field and value combos.
		/// </summary>
		private System.Windows.Forms.TreeView mTvw = new System.Windows.Forms.TreeView();
		private string mTagStr = "";
		private ConditionalFormatTagEditor mCfte;
		private string mStringToDisplay = "";
		private string mDataField = "";
		private string mCode = "";
		/// <summary>
		/// Condition sets as parsed from the incoming tag; setup uses them for the first preview
		/// drawing.
		/// </summary>
		private IfAttributeSet mIfSetC1;
		private IfAttributeSet mIfSetC2;
		/// <summary>
		/// Condition sets that the controls and the format dialogs edit, and that generateCode
		/// writes out.
		/// </summary>
		private IfAttributeSet mNewIfSetC1;
		private IfAttributeSet mNewIfSetC2;
		private XliffTranslator mTranslator;
		/// <summary>
		/// Stays false until setup finishes, so setCode and setDataField ignore the change events
		/// that setup raises while it fills controls; setBV2Sort clears it for a while for the same
		/// reason.
		/// </summary>
		private bool mSetUpDone = false;
		/// <summary>
		/// Baseline that TextBox_code_TextChanged compares the code box against to decide whether
		/// the code was edited by hand.
		/// </summary>
		private string mOriginalCode = "";
		/// <summary>
		/// True while the code box differs from the baseline; it disables the property groups and
		/// makes getTagStr return the box text unchanged.
		/// </summary>
		private bool mCodeUpdated = false;
		private bool mClicked_ok = false;
		private bool mClicked_original = false;
		private string _bvFile = "";
		/// <summary>
		/// Loads the data source; its BVFile and isbvActive settings control the automatic choice
		/// of type in setBV2Sort.
		/// </summary>
		private XML2Treeview _xml2t = new XML2Treeview();

		public Form_conditional_format()
		{
			InitializeComponent();
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
				if (components != null) 
				{
					components.Dispose();
				}
			}
			base.Dispose( disposing );
		}

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_conditional_format));
			this.tabControl_conditional_format = new System.Windows.Forms.TabControl();
			this.tabPage1 = new System.Windows.Forms.TabPage();
			this.GroupBox_condition2 = new System.Windows.Forms.GroupBox();
			this.ComboBox_condition_value2 = new TalmeTix.iComboBox();
			this.ComboBox_condition2 = new TalmeTix.iComboBox();
			this.button_format2 = new System.Windows.Forms.Button();
			this.Label_preview2 = new System.Windows.Forms.Label();
			this.Label_preview_preview2 = new System.Windows.Forms.Label();
			this.Label_data_field2 = new System.Windows.Forms.Label();
			this.GroupBox_general = new System.Windows.Forms.GroupBox();
			this.ComboBox_type = new TalmeTix.iComboBox();
			this.ComboBox_data_field = new TalmeTix.iComboBox();
			this.CheckBox_entire_row = new System.Windows.Forms.CheckBox();
			this.Label_data_field = new System.Windows.Forms.Label();
			this.GroupBox_condition1 = new System.Windows.Forms.GroupBox();
			this.ComboBox_condition_value1 = new TalmeTix.iComboBox();
			this.ComboBox_condition1 = new TalmeTix.iComboBox();
			this.button_format1 = new System.Windows.Forms.Button();
			this.Label_preview1 = new System.Windows.Forms.Label();
			this.Label_preview_preview1 = new System.Windows.Forms.Label();
			this.Label_data_field1 = new System.Windows.Forms.Label();
			this.tabPage2 = new System.Windows.Forms.TabPage();
			this.TextBox_code = new System.Windows.Forms.TextBox();
			this.Label_code = new System.Windows.Forms.Label();
			this.Textbox_text = new System.Windows.Forms.TextBox();
			this.Label_text = new System.Windows.Forms.Label();
			this.button_ok = new System.Windows.Forms.Button();
			this.button_cancel = new System.Windows.Forms.Button();
			this.button_original = new System.Windows.Forms.Button();
			this.tabControl_conditional_format.SuspendLayout();
			this.tabPage1.SuspendLayout();
			this.GroupBox_condition2.SuspendLayout();
			this.GroupBox_general.SuspendLayout();
			this.GroupBox_condition1.SuspendLayout();
			this.tabPage2.SuspendLayout();
			this.SuspendLayout();
			// 
			// tabControl_conditional_format
			// 
			this.tabControl_conditional_format.Controls.Add(this.tabPage1);
			this.tabControl_conditional_format.Controls.Add(this.tabPage2);
			this.tabControl_conditional_format.Location = new System.Drawing.Point(3, 3);
			this.tabControl_conditional_format.Name = "tabControl_conditional_format";
			this.tabControl_conditional_format.SelectedIndex = 0;
			this.tabControl_conditional_format.Size = new System.Drawing.Size(434, 283);
			this.tabControl_conditional_format.TabIndex = 0;
			// 
			// tabPage1
			// 
			this.tabPage1.Controls.Add(this.GroupBox_condition2);
			this.tabPage1.Controls.Add(this.GroupBox_general);
			this.tabPage1.Controls.Add(this.GroupBox_condition1);
			this.tabPage1.Location = new System.Drawing.Point(4, 22);
			this.tabPage1.Name = "tabPage1";
			this.tabPage1.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage1.Size = new System.Drawing.Size(426, 257);
			this.tabPage1.TabIndex = 0;
			this.tabPage1.Text = "Properties";
			this.tabPage1.UseVisualStyleBackColor = true;
			// 
			// GroupBox_condition2
			// 
			this.GroupBox_condition2.Controls.Add(this.ComboBox_condition_value2);
			this.GroupBox_condition2.Controls.Add(this.ComboBox_condition2);
			this.GroupBox_condition2.Controls.Add(this.button_format2);
			this.GroupBox_condition2.Controls.Add(this.Label_preview2);
			this.GroupBox_condition2.Controls.Add(this.Label_preview_preview2);
			this.GroupBox_condition2.Controls.Add(this.Label_data_field2);
			this.GroupBox_condition2.Location = new System.Drawing.Point(6, 162);
			this.GroupBox_condition2.Name = "GroupBox_condition2";
			this.GroupBox_condition2.Size = new System.Drawing.Size(415, 82);
			this.GroupBox_condition2.TabIndex = 22;
			this.GroupBox_condition2.TabStop = false;
			this.GroupBox_condition2.Text = "Condition 2";
			// 
			// ComboBox_condition_value2
			// 
			this.ComboBox_condition_value2.FormattingEnabled = true;
			this.ComboBox_condition_value2.Location = new System.Drawing.Point(282, 17);
			this.ComboBox_condition_value2.Name = "ComboBox_condition_value2";
			this.ComboBox_condition_value2.Size = new System.Drawing.Size(121, 21);
			this.ComboBox_condition_value2.TabIndex = 8;
			this.ComboBox_condition_value2.SelectedIndexChanged += new System.EventHandler(this.ComboBox_condition_value2_SelectedIndexChanged);
			this.ComboBox_condition_value2.TextUpdate += new System.EventHandler(this.ComboBox_condition_value2_TextUpdate);
			// 
			// ComboBox_condition2
			// 
			this.ComboBox_condition2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_condition2.FormattingEnabled = true;
			this.ComboBox_condition2.Location = new System.Drawing.Point(106, 17);
			this.ComboBox_condition2.Name = "ComboBox_condition2";
			this.ComboBox_condition2.Size = new System.Drawing.Size(153, 21);
			this.ComboBox_condition2.TabIndex = 7;
			this.ComboBox_condition2.SelectedIndexChanged += new System.EventHandler(this.ComboBox_condition2_SelectedIndexChanged);
			// 
			// button_format2
			// 
			this.button_format2.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_format2.Location = new System.Drawing.Point(282, 45);
			this.button_format2.Name = "button_format2";
			this.button_format2.Size = new System.Drawing.Size(75, 23);
			this.button_format2.TabIndex = 9;
			this.button_format2.Text = "Format...";
			this.button_format2.UseVisualStyleBackColor = true;
			this.button_format2.Click += new System.EventHandler(this.button_format2_Click);
			// 
			// Label_preview2
			// 
			this.Label_preview2.AutoSize = true;
			this.Label_preview2.Location = new System.Drawing.Point(6, 52);
			this.Label_preview2.Name = "Label_preview2";
			this.Label_preview2.Size = new System.Drawing.Size(45, 13);
			this.Label_preview2.TabIndex = 28;
			this.Label_preview2.Text = "Preview";
			// 
			// Label_preview_preview2
			// 
			this.Label_preview_preview2.BackColor = System.Drawing.Color.White;
			this.Label_preview_preview2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Label_preview_preview2.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Label_preview_preview2.ForeColor = System.Drawing.Color.Black;
			this.Label_preview_preview2.Location = new System.Drawing.Point(106, 48);
			this.Label_preview_preview2.Name = "Label_preview_preview2";
			this.Label_preview_preview2.Size = new System.Drawing.Size(153, 20);
			this.Label_preview_preview2.TabIndex = 27;
			this.Label_preview_preview2.Text = "Characters";
			this.Label_preview_preview2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label_data_field2
			// 
			this.Label_data_field2.AutoSize = true;
			this.Label_data_field2.Location = new System.Drawing.Point(7, 20);
			this.Label_data_field2.Name = "Label_data_field2";
			this.Label_data_field2.Size = new System.Drawing.Size(52, 13);
			this.Label_data_field2.TabIndex = 26;
			this.Label_data_field2.Text = "Data field";
			// 
			// GroupBox_general
			// 
			this.GroupBox_general.Controls.Add(this.ComboBox_type);
			this.GroupBox_general.Controls.Add(this.ComboBox_data_field);
			this.GroupBox_general.Controls.Add(this.CheckBox_entire_row);
			this.GroupBox_general.Controls.Add(this.Label_data_field);
			this.GroupBox_general.ForeColor = System.Drawing.SystemColors.MenuHighlight;
			this.GroupBox_general.Location = new System.Drawing.Point(6, 6);
			this.GroupBox_general.Name = "GroupBox_general";
			this.GroupBox_general.Size = new System.Drawing.Size(414, 65);
			this.GroupBox_general.TabIndex = 20;
			this.GroupBox_general.TabStop = false;
			this.GroupBox_general.Text = "General";
			// 
			// ComboBox_type
			// 
			this.ComboBox_type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_type.FormattingEnabled = true;
			this.ComboBox_type.Location = new System.Drawing.Point(282, 16);
			this.ComboBox_type.Name = "ComboBox_type";
			this.ComboBox_type.Size = new System.Drawing.Size(121, 21);
			this.ComboBox_type.TabIndex = 2;
			this.ComboBox_type.SelectedIndexChanged += new System.EventHandler(this.ComboBox_type_SelectedIndexChanged);
			// 
			// ComboBox_data_field
			// 
			this.ComboBox_data_field.FormattingEnabled = true;
			this.ComboBox_data_field.Location = new System.Drawing.Point(102, 17);
			this.ComboBox_data_field.Name = "ComboBox_data_field";
			this.ComboBox_data_field.Size = new System.Drawing.Size(157, 21);
			this.ComboBox_data_field.TabIndex = 1;
			this.ComboBox_data_field.SelectedIndexChanged += new System.EventHandler(this.ComboBox_data_field_SelectedIndexChanged);
			this.ComboBox_data_field.TextUpdate += new System.EventHandler(this.ComboBox_data_field_TextUpdate);
			// 
			// CheckBox_entire_row
			// 
			this.CheckBox_entire_row.AutoSize = true;
			this.CheckBox_entire_row.ForeColor = System.Drawing.SystemColors.ControlText;
			this.CheckBox_entire_row.Location = new System.Drawing.Point(103, 44);
			this.CheckBox_entire_row.Name = "CheckBox_entire_row";
			this.CheckBox_entire_row.Size = new System.Drawing.Size(113, 17);
			this.CheckBox_entire_row.TabIndex = 3;
			this.CheckBox_entire_row.Text = "Apply to entire row";
			this.CheckBox_entire_row.UseVisualStyleBackColor = true;
			this.CheckBox_entire_row.CheckedChanged += new System.EventHandler(this.CheckBox_entire_row_CheckedChanged);
			// 
			// Label_data_field
			// 
			this.Label_data_field.AutoSize = true;
			this.Label_data_field.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_data_field.Location = new System.Drawing.Point(10, 20);
			this.Label_data_field.Name = "Label_data_field";
			this.Label_data_field.Size = new System.Drawing.Size(52, 13);
			this.Label_data_field.TabIndex = 18;
			this.Label_data_field.Text = "Data field";
			// 
			// GroupBox_condition1
			// 
			this.GroupBox_condition1.Controls.Add(this.ComboBox_condition_value1);
			this.GroupBox_condition1.Controls.Add(this.ComboBox_condition1);
			this.GroupBox_condition1.Controls.Add(this.button_format1);
			this.GroupBox_condition1.Controls.Add(this.Label_preview1);
			this.GroupBox_condition1.Controls.Add(this.Label_preview_preview1);
			this.GroupBox_condition1.Controls.Add(this.Label_data_field1);
			this.GroupBox_condition1.Location = new System.Drawing.Point(6, 76);
			this.GroupBox_condition1.Name = "GroupBox_condition1";
			this.GroupBox_condition1.Size = new System.Drawing.Size(415, 80);
			this.GroupBox_condition1.TabIndex = 21;
			this.GroupBox_condition1.TabStop = false;
			this.GroupBox_condition1.Text = "Condition 1";
			// 
			// ComboBox_condition_value1
			// 
			this.ComboBox_condition_value1.FormattingEnabled = true;
			this.ComboBox_condition_value1.Location = new System.Drawing.Point(282, 17);
			this.ComboBox_condition_value1.Name = "ComboBox_condition_value1";
			this.ComboBox_condition_value1.Size = new System.Drawing.Size(121, 21);
			this.ComboBox_condition_value1.TabIndex = 5;
			this.ComboBox_condition_value1.SelectedIndexChanged += new System.EventHandler(this.ComboBox_condition_value1_SelectedIndexChanged);
			this.ComboBox_condition_value1.TextUpdate += new System.EventHandler(this.ComboBox_condition_value1_TextUpdate);
			// 
			// ComboBox_condition1
			// 
			this.ComboBox_condition1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_condition1.FormattingEnabled = true;
			this.ComboBox_condition1.Location = new System.Drawing.Point(102, 17);
			this.ComboBox_condition1.Name = "ComboBox_condition1";
			this.ComboBox_condition1.Size = new System.Drawing.Size(157, 21);
			this.ComboBox_condition1.TabIndex = 4;
			this.ComboBox_condition1.SelectedIndexChanged += new System.EventHandler(this.ComboBox_condition1_SelectedIndexChanged);
			// 
			// button_format1
			// 
			this.button_format1.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_format1.Location = new System.Drawing.Point(282, 45);
			this.button_format1.Name = "button_format1";
			this.button_format1.Size = new System.Drawing.Size(75, 23);
			this.button_format1.TabIndex = 6;
			this.button_format1.Text = "Format...";
			this.button_format1.UseVisualStyleBackColor = true;
			this.button_format1.Click += new System.EventHandler(this.button_format_Click);
			// 
			// Label_preview1
			// 
			this.Label_preview1.AutoSize = true;
			this.Label_preview1.Location = new System.Drawing.Point(6, 52);
			this.Label_preview1.Name = "Label_preview1";
			this.Label_preview1.Size = new System.Drawing.Size(45, 13);
			this.Label_preview1.TabIndex = 28;
			this.Label_preview1.Text = "Preview";
			// 
			// Label_preview_preview1
			// 
			this.Label_preview_preview1.BackColor = System.Drawing.Color.White;
			this.Label_preview_preview1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
			this.Label_preview_preview1.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.Label_preview_preview1.ForeColor = System.Drawing.Color.Black;
			this.Label_preview_preview1.Location = new System.Drawing.Point(102, 48);
			this.Label_preview_preview1.Name = "Label_preview_preview1";
			this.Label_preview_preview1.Size = new System.Drawing.Size(157, 20);
			this.Label_preview_preview1.TabIndex = 27;
			this.Label_preview_preview1.Text = "Characters";
			this.Label_preview_preview1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			// 
			// Label_data_field1
			// 
			this.Label_data_field1.AutoSize = true;
			this.Label_data_field1.Location = new System.Drawing.Point(7, 20);
			this.Label_data_field1.Name = "Label_data_field1";
			this.Label_data_field1.Size = new System.Drawing.Size(52, 13);
			this.Label_data_field1.TabIndex = 26;
			this.Label_data_field1.Text = "Data field";
			// 
			// tabPage2
			// 
			this.tabPage2.Controls.Add(this.TextBox_code);
			this.tabPage2.Controls.Add(this.Label_code);
			this.tabPage2.Controls.Add(this.Textbox_text);
			this.tabPage2.Controls.Add(this.Label_text);
			this.tabPage2.Location = new System.Drawing.Point(4, 22);
			this.tabPage2.Name = "tabPage2";
			this.tabPage2.Padding = new System.Windows.Forms.Padding(3);
			this.tabPage2.Size = new System.Drawing.Size(426, 257);
			this.tabPage2.TabIndex = 1;
			this.tabPage2.Text = "Advanced";
			this.tabPage2.UseVisualStyleBackColor = true;
			// 
			// TextBox_code
			// 
			this.TextBox_code.Location = new System.Drawing.Point(6, 21);
			this.TextBox_code.MaxLength = 15000;
			this.TextBox_code.Multiline = true;
			this.TextBox_code.Name = "TextBox_code";
			this.TextBox_code.ScrollBars = System.Windows.Forms.ScrollBars.Both;
			this.TextBox_code.Size = new System.Drawing.Size(414, 170);
			this.TextBox_code.TabIndex = 1;
			this.TextBox_code.Text = resources.GetString("TextBox_code.Text");
			this.TextBox_code.TextChanged += new System.EventHandler(this.TextBox_code_TextChanged);
			// 
			// Label_code
			// 
			this.Label_code.AutoSize = true;
			this.Label_code.Location = new System.Drawing.Point(7, 5);
			this.Label_code.Name = "Label_code";
			this.Label_code.Size = new System.Drawing.Size(32, 13);
			this.Label_code.TabIndex = 2;
			this.Label_code.Text = "Code";
			// 
			// Textbox_text
			// 
			this.Textbox_text.Location = new System.Drawing.Point(124, 214);
			this.Textbox_text.Name = "Textbox_text";
			this.Textbox_text.Size = new System.Drawing.Size(157, 20);
			this.Textbox_text.TabIndex = 2;
			this.Textbox_text.Text = "C";
			// 
			// Label_text
			// 
			this.Label_text.AutoSize = true;
			this.Label_text.ForeColor = System.Drawing.SystemColors.ControlText;
			this.Label_text.Location = new System.Drawing.Point(13, 214);
			this.Label_text.Name = "Label_text";
			this.Label_text.Size = new System.Drawing.Size(75, 13);
			this.Label_text.TabIndex = 16;
			this.Label_text.Text = "Text to display";
			// 
			// button_ok
			// 
			this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_ok.Location = new System.Drawing.Point(277, 291);
			this.button_ok.Name = "button_ok";
			this.button_ok.Size = new System.Drawing.Size(75, 23);
			this.button_ok.TabIndex = 11;
			this.button_ok.Text = "OK";
			this.button_ok.UseVisualStyleBackColor = true;
			this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
			// 
			// button_cancel
			// 
			this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_cancel.Location = new System.Drawing.Point(358, 291);
			this.button_cancel.Name = "button_cancel";
			this.button_cancel.Size = new System.Drawing.Size(75, 23);
			this.button_cancel.TabIndex = 12;
			this.button_cancel.Text = "Cancel";
			this.button_cancel.UseVisualStyleBackColor = true;
			this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
			// 
			// button_original
			// 
			this.button_original.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_original.Location = new System.Drawing.Point(7, 291);
			this.button_original.Name = "button_original";
			this.button_original.Size = new System.Drawing.Size(111, 23);
			this.button_original.TabIndex = 10;
			this.button_original.Text = "Word Properties";
			this.button_original.UseVisualStyleBackColor = true;
			this.button_original.Click += new System.EventHandler(this.button_original_Click);
			// 
			// Form_conditional_format
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(440, 320);
			this.Controls.Add(this.button_original);
			this.Controls.Add(this.button_ok);
			this.Controls.Add(this.button_cancel);
			this.Controls.Add(this.tabControl_conditional_format);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Form_conditional_format";
			this.ShowIcon = false;
			this.ShowInTaskbar = false;
			this.Text = "Condtional Format";
			this.tabControl_conditional_format.ResumeLayout(false);
			this.tabPage1.ResumeLayout(false);
			this.GroupBox_condition2.ResumeLayout(false);
			this.GroupBox_condition2.PerformLayout();
			this.GroupBox_general.ResumeLayout(false);
			this.GroupBox_general.PerformLayout();
			this.GroupBox_condition1.ResumeLayout(false);
			this.GroupBox_condition1.PerformLayout();
			this.tabPage2.ResumeLayout(false);
			this.tabPage2.PerformLayout();
			this.ResumeLayout(false);

		}
		#endregion

		/// <summary>
		/// Handed to XML2Treeview before setup draws the data path.
		/// </summary>
		public string BvFile { get => _bvFile;
			set => _bvFile = value;
		}

		public bool Inserting
		{
			set { mIsInserting = value; }
			get { return mIsInserting; }
		}

		public string Code
		{
			set { mCode = value; }
			get { return mCode; }
		}

		/// <summary>
		/// The getter reads back from Textbox_text, so it returns whatever the user typed, not only
		/// the value that was set.
		/// </summary>
		public string StringToDisplay
		{
			get 
			{
				mStringToDisplay = Textbox_text.Text;
				return mStringToDisplay; 
			}
			set 
			{
				mStringToDisplay = value;
				Textbox_text.Text = mStringToDisplay;
			}
		}

		public bool OriginalClicked
		{
			get {return mClicked_original;}
		}

		public void setDataPath(string pPath)
		{
			mDataPath = pPath;
		}

		/// <summary>
		/// After a hand edit the code box text is returned as typed; otherwise the tag is rebuilt
		/// from the controls, which also copies the control values into mNewIfSetC1 and
		/// mNewIfSetC2.
		/// </summary>
		public string getTagStr()
		{
			if (mCodeUpdated)
			{
				return TextBox_code.Text;
			}
			return generateCode(); 
		}

		/// <summary>
		/// setData runs first so both edited sets reflect the controls. Each of the two slots then
		/// gets either its edited set or an empty placeholder. A condition is active only when its
		/// operator is not the blank item at index 0 and its value text is not empty.
		/// </summary>
		private string generateCode()
		{
			setData();

			mCfte.clearAttributes();
			if (ComboBox_condition1.SelectedIndex > 0 && ComboBox_condition_value1.Text.Length > 0)
			{
				mCfte.setAttribute(mNewIfSetC1);
			}
			else { mCfte.setAttribute(getIfAttributeSet()); }
			if (ComboBox_condition2.SelectedIndex > 0 && ComboBox_condition_value2.Text.Length > 0)
			{
				mCfte.setAttribute(mNewIfSetC2);
			}
			else { mCfte.setAttribute(getIfAttributeSet()); } 

			return mCfte.getTagStr();
		}

		public void setTagStr(string pStr)
		{
			mTagStr = pStr;
		}

		/// <summary>
		/// Caller must have called setTranslator beforehand, because setup selects combo items by
		/// ID and setData reads the selected items.
		/// </summary>
		public bool showDlg()
		{
			setup();
			ShowDialog();
			return mClicked_ok;
		}

		/// <summary>
		/// Builds the placeholder set used for an absent or inactive condition.
		/// </summary>
		private IfAttributeSet getIfAttributeSet()
		{
			return new IfAttributeSet(new TagIf(""), -1, -1);
		}

		/// <summary>
		/// When editing an existing tag, the incoming text becomes both the current code and the
		/// baseline for detecting hand edits. Insert mode drops any tag so that parsing starts
		/// empty.
		/// </summary>
		public void setup()
		{
			if (mIsInserting)
			{
				button_original.Visible = false;
				mTagStr = "";
			}
			else
			{
				button_original.Visible = true;
				mCode = mTagStr;
				mOriginalCode = mCode;
			}
			mCfte = new ConditionalFormatTagEditor(mTagStr);
			// A tag with one condition fills condition 1 and leaves condition 2 as a placeholder.
			if (mCfte.IfSetCount == 0)
			{
				mIfSetC1 = getIfAttributeSet();
				mIfSetC2 = getIfAttributeSet();
			}
			else if (mCfte.IfSetCount == 1)
			{
				mIfSetC1 = mCfte.getAttribute(0);
				mIfSetC2 = getIfAttributeSet();
			}
			else if (mCfte.IfSetCount == 2)
			{
				mIfSetC1 = mCfte.getAttribute(0);
				mIfSetC2 = mCfte.getAttribute(1);
			}
			mNewIfSetC1 = mIfSetC1;
			mNewIfSetC2 = mIfSetC2;

			// A set with no background, foreground or font format gets a default foreground
			// colour, red for condition 1 and green for condition 2, so a newly enabled condition
			// already has a visible format.
			if (mNewIfSetC1.BgColorOn == false &&
				mNewIfSetC1.FrColorOn == false &&
				mNewIfSetC1.FontOn == false)
			{
				mNewIfSetC1.FrColorOn = true;
				mNewIfSetC1.FrColor = "red";
			}
			if (mNewIfSetC2.BgColorOn == false &&
				mNewIfSetC2.FrColorOn == false &&
				mNewIfSetC2.FontOn == false)
			{
				mNewIfSetC2.FrColorOn = true;
				mNewIfSetC2.FrColor = "green";
			}

			// Both conditions share the data field parsed from the tag.
			mDataField = mCfte.DataValue;
			mNewIfSetC1.IfTag.DataValue = mDataField;
			mNewIfSetC2.IfTag.DataValue = mDataField;
			setCombo((int)mNewIfSetC1.IfTag.Condition, ComboBox_condition1);
			setCombo((int)mNewIfSetC2.IfTag.Condition, ComboBox_condition2);
			setConditionUI(1, mIfSetC1);
			setConditionUI(2, mIfSetC2);
			ComboBox_condition_value1.Text = mNewIfSetC1.IfTag.ConditionValue;
			ComboBox_condition_value2.Text = mNewIfSetC2.IfTag.ConditionValue;
			// The combos get their items from the data source only when a data path was given;
			// otherwise they keep only what the tag supplied.
			if (mDataPath.Length > 0)
			{
				_xml2t.BVFile = _bvFile;
				_xml2t.draw(mDataPath, mTvw, true);
				Treeview2Combobox td2c = new Treeview2Combobox();
				td2c.AddType = Treeview2Combobox.AddTypes.NoChild;
				td2c.setCombobox(mTvw, ComboBox_data_field, false);
				td2c.setCombobox(mTvw, ComboBox_condition_value1, false);
				td2c.setCombobox(mTvw, ComboBox_condition_value2, false);
			}
			ComboBox_data_field.Enabled = true;
			ComboBox_data_field.Text = mDataField;
			TextBox_code.Text = mCode;
			// When the tag's data field cannot be matched to a combo item, the Advanced tab is
			// selected so the user can edit the code directly.
			mCanBeEnabled = checkIfEditableByUI();
			if (!mCanBeEnabled)
			{
				tabControl_conditional_format.SelectedIndex = 1;
			}
			if (mNewIfSetC1.IfTag.AtDefinition == ATDef.ROW 
				|| mNewIfSetC2.IfTag.AtDefinition == ATDef.ROW)
			{
				CheckBox_entire_row.Checked = true;
			}
			else
			{
				CheckBox_entire_row.Checked = false;
			}
			setCombo((int)mNewIfSetC1.IfTag.DataType, ComboBox_type);
			UpdateUI();
			// If regenerating the code from the parsed values does not reproduce the loaded tag,
			// the tag is treated as hand-edited: the groups are locked and the Advanced tab is
			// shown.
			checkOriginalCode();

			if(mCodeUpdated)
			{
				tabControl_conditional_format.SelectedIndex = 1;
			}
			// Set last so that change events raised above leave the code box and baseline alone.
			mSetUpDone = true;
		}

		/// <summary>
		/// Compares the loaded tag with a fresh generateCode result; any difference sets
		/// mCodeUpdated.
		/// </summary>
		private void checkOriginalCode()
		{
			if(mIsInserting)
			{
				return;
			}
			if(mOriginalCode != generateCode())
			{
				mCodeUpdated = true;
				UpdateUI();
			}
		}

		/// <summary>
		/// Draws a condition's format on its preview label; each format that is switched off falls
		/// back to white background, black text or regular weight.
		/// </summary>
		private void setConditionUI(int pCondIndex, IfAttributeSet pIfAs)
		{
			if (pCondIndex == 1)
			{
				if (pIfAs.BgColorOn) { Label_preview_preview1.BackColor = Colors.getColor(pIfAs.BgColor); }
				else { Label_preview_preview1.BackColor = System.Drawing.Color.White; }
				if (pIfAs.FrColorOn) { Label_preview_preview1.ForeColor = Colors.getColor(pIfAs.FrColor); }
				else { Label_preview_preview1.ForeColor = System.Drawing.Color.Black; }
				if (pIfAs.FontOn) { Label_preview_preview1.Font = Fonts.getFont(pIfAs.FtWeigt); }
				else { Label_preview_preview1.Font = Fonts.getFont(FontWeight.REGULAR); }
			}
			else if (pCondIndex == 2)
			{
				if (pIfAs.BgColorOn) { Label_preview_preview2.BackColor = Colors.getColor(pIfAs.BgColor); }
				else { Label_preview_preview2.BackColor = System.Drawing.Color.White; }
				if (pIfAs.FrColorOn) { Label_preview_preview2.ForeColor = Colors.getColor(pIfAs.FrColor); }
				else { Label_preview_preview2.ForeColor = System.Drawing.Color.Black; }
				if (pIfAs.FontOn) { Label_preview_preview2.Font = Fonts.getFont(pIfAs.FtWeigt); }
				else { Label_preview_preview2.Font = Fonts.getFont(FontWeight.REGULAR); }
			}
		}

		/// <summary>
		/// Selects the first item whose ComboItem ID equals pc, for example ID 3 for the matching
		/// condition. The selection is unchanged when no item matches.
		/// </summary>
		private void setCombo(int pc, TalmeTix.iComboBox pcb)
		{
			for (int i = 0; i < pcb.Items.Count; i++)
			{
				if (pc == ((ComboItem)pcb.Items[i]).ID)
				{
					pcb.SelectedIndex = i;
					break;
				}
			}
		}

		/// <summary>
		/// Uses a substring match, so a field name contained in a longer item text still counts; an
		/// empty mDataField matches any item because IndexOf of an empty string returns 0.
		/// </summary>
		private bool checkIfEditableByUI()
		{
			if(mIsInserting) {return true;}
			for (int i = 0; i < ComboBox_data_field.Items.Count; i++)
			{
				if (((ComboItem)ComboBox_data_field.Items[i]).ToString().IndexOf(mDataField) >= 0)
				{
					return true;
				}
			}
			return false;
		}

		/// <summary>
		/// OK is enabled only when condition 1 is active and a data field is entered; condition 2
		/// is optional. A hand-edited code locks all three groups but keeps OK enabled.
		/// </summary>
		private void UpdateUI()
		{
			if(mCodeUpdated)
			{
				GroupBox_condition1.Enabled = false;
				GroupBox_condition2.Enabled = false;
				GroupBox_general.Enabled = false;
				button_ok.Enabled = true;
				return;
			}

			GroupBox_condition1.Enabled = true;
			GroupBox_condition2.Enabled = true;
			GroupBox_general.Enabled = true;

			if (ComboBox_condition1.SelectedIndex > 0 && ComboBox_condition_value1.Text.Length > 0)
			{
				button_format1.Enabled = true;
				Label_preview1.ForeColor = System.Drawing.Color.Black;
				setConditionUI(1, mNewIfSetC1);
				button_ok.Enabled = true;
			}
			else
			{
				button_format1.Enabled = false;
				Label_preview1.ForeColor = System.Drawing.Color.Gray;
				Label_preview_preview1.BackColor = System.Drawing.Color.Transparent;
				Label_preview_preview1.ForeColor = System.Drawing.Color.Gray;
				button_ok.Enabled = false;
			}

			if (ComboBox_condition2.SelectedIndex > 0 && ComboBox_condition_value2.Text.Length > 0)
			{
				button_format2.Enabled = true;
				Label_preview2.ForeColor = System.Drawing.Color.Black;
				setConditionUI(2, mNewIfSetC2);
			}
			else
			{
				button_format2.Enabled = false;
				Label_preview2.ForeColor = System.Drawing.Color.Gray;
				Label_preview_preview2.BackColor = System.Drawing.Color.Transparent;
				Label_preview_preview2.ForeColor = System.Drawing.Color.Gray;
			}

			if (ComboBox_data_field.Text.Length <= 0)
			{
				button_ok.Enabled = false;
			}
		}

		/// <summary>
		/// The result becomes the new baseline before it is written to the box, so the TextChanged
		/// raised by that write finds a match and leaves mCodeUpdated false.
		/// </summary>
		private void setCode()
		{
			if (!mSetUpDone) { return; }
			mCode = getTagStr();
			mOriginalCode = mCode;
			TextBox_code.Text = mCode;
		}

		/// <summary>
		/// The entire-row choice and the type combo apply to both conditions. Each combo must have
		/// a selected item, since the selected index is used to read Items.
		/// </summary>
		private void setData()
		{
			if (CheckBox_entire_row.Checked) 
			{
				mNewIfSetC1.IfTag.AtDefinition = ATDef.ROW;
				mNewIfSetC2.IfTag.AtDefinition = ATDef.ROW;
			}
			else
			{
				mNewIfSetC1.IfTag.AtDefinition = ATDef.NOTHING;
				mNewIfSetC2.IfTag.AtDefinition = ATDef.NOTHING;
			}
			mNewIfSetC1.IfTag.Condition = (ConditionalFormatCondition)((ComboItem)ComboBox_condition1.Items[ComboBox_condition1.SelectedIndex]).ID;
			mNewIfSetC1.IfTag.ConditionValue = ComboBox_condition_value1.Text;
			mNewIfSetC2.IfTag.Condition = (ConditionalFormatCondition)((ComboItem)ComboBox_condition2.Items[ComboBox_condition2.SelectedIndex]).ID;
			mNewIfSetC2.IfTag.ConditionValue = ComboBox_condition_value2.Text;
			mNewIfSetC1.IfTag.IsElementName = checkElementName(ComboBox_condition_value1);
			mNewIfSetC2.IfTag.IsElementName = checkElementName(ComboBox_condition_value2);
			mNewIfSetC1.IfTag.DataType = (IfDataType)((ComboItem)ComboBox_type.Items[ComboBox_type.SelectedIndex]).ID;
			mNewIfSetC2.IfTag.DataType = (IfDataType)((ComboItem)ComboBox_type.Items[ComboBox_type.SelectedIndex]).ID;
			setDataField();
		}

		/// <summary>
		/// A value counts as an element name only when its text exactly equals the text of one of
		/// the combo's items.
		/// </summary>
		private bool checkElementName(System.Windows.Forms.ComboBox pcb)
		{
			for (int i = 0; i < pcb.Items.Count; i++)
			{
				if (((ComboItem)pcb.Items[i]).ToString() == pcb.Text)
				{return true;}
			}
			return false;
		}

		/// <summary>
		/// Skipped during setup, where DataValue is taken from the parsed tag instead of the combo.
		/// </summary>
		private void setDataField()
		{
			if (!mSetUpDone) { return; }
			mNewIfSetC1.IfTag.DataValue = ComboBox_data_field.Text;
			mNewIfSetC2.IfTag.DataValue = ComboBox_data_field.Text;
		}

		/// <summary>
		/// The caption depends on Inserting, so that should be set first. The item IDs 0 to 6 are
		/// what setCombo matches against IfTag.Condition and what setData casts back to
		/// ConditionalFormatCondition; ID 0 is the blank item that marks a condition as inactive.
		/// </summary>
		public void setTranslator(XliffTranslator translator)
		{
			if(Inserting)
			{
				this.Text = translator.GetTranslation("conditionalformat.caption");
			}
			else
			{
				this.Text = translator.GetTranslation("caption_bip_properties");
			}
			ComboBox_condition1.Items.Add(new ComboItem(0," "));
			ComboBox_condition1.Items.Add(new ComboItem(1,translator.GetTranslation("conditionalformat.equal_to")));
			ComboBox_condition1.Items.Add(new ComboItem(2,translator.GetTranslation("conditionalformat.not_equal_to")));
			ComboBox_condition1.Items.Add(new ComboItem(3,translator.GetTranslation("conditionalformat.greater_than")));
			ComboBox_condition1.Items.Add(new ComboItem(4,translator.GetTranslation("conditionalformat.less_than")));
			ComboBox_condition1.Items.Add(new ComboItem(5,translator.GetTranslation("conditionalformat.greater_than_or_equal_to")));
			ComboBox_condition1.Items.Add(new ComboItem(6,translator.GetTranslation("conditionalformat.less_than_or_equal_to")));
			ComboBox_condition2.Items.Add(new ComboItem(0," "));
			ComboBox_condition2.Items.Add(new ComboItem(1,translator.GetTranslation("conditionalformat.equal_to")));
			ComboBox_condition2.Items.Add(new ComboItem(2,translator.GetTranslation("conditionalformat.not_equal_to")));
			ComboBox_condition2.Items.Add(new ComboItem(3,translator.GetTranslation("conditionalformat.greater_than")));
			ComboBox_condition2.Items.Add(new ComboItem(4,translator.GetTranslation("conditionalformat.less_than")));
			ComboBox_condition2.Items.Add(new ComboItem(5,translator.GetTranslation("conditionalformat.greater_than_or_equal_to")));
			ComboBox_condition2.Items.Add(new ComboItem(6,translator.GetTranslation("conditionalformat.less_than_or_equal_to")));
			GroupBox_general.Text = translator.GetTranslation("conditionalformat.general");
			Label_data_field.Text = translator.GetTranslation("conditionalformat.data_field");
			Label_text.Text = translator.GetTranslation("conditionalformat.text_to_display");
			CheckBox_entire_row.Text = translator.GetTranslation("conditionalformat.entire_row");
			GroupBox_condition1.Text = translator.GetTranslation("conditionalformat.condition1");
			Label_data_field1.Text = translator.GetTranslation("conditionalformat.data_field");
			Label_preview1.Text = translator.GetTranslation("conditionalformat.preview");
			Label_preview_preview1.Text = translator.GetTranslation("conditionalformat.previewtext");
			button_format1.Text = translator.GetTranslation("button_format");
			GroupBox_condition2.Text = translator.GetTranslation("conditionalformat.condition2");
			Label_data_field2.Text = translator.GetTranslation("conditionalformat.data_field");
			Label_preview2.Text = translator.GetTranslation("conditionalformat.preview");
			Label_preview_preview2.Text = translator.GetTranslation("conditionalformat.previewtext");
			button_format2.Text = translator.GetTranslation("button_format");
			button_ok.Text = translator.GetTranslation("button_ok");
			button_cancel.Text = translator.GetTranslation("button_cancel");
			button_original.Text = translator.GetTranslation("button_word_properties");
			tabPage1.Text = translator.GetTranslation("formfield.properties");
			tabPage2.Text = translator.GetTranslation("formfield.advanced");
			Label_code.Text = translator.GetTranslation("formfield.code");
			// IDs 0 and 1 are cast to IfDataType by setData and chosen by setBV2Sort.
			ComboBox_type.Items.Add(new ComboItem(0,translator.GetTranslation("sort.type_date_text")));
			ComboBox_type.Items.Add(new ComboItem(1,translator.GetTranslation("sort.number")));
			mMes_TooLongCode = translator.GetTranslation("message3");
			mTranslator = translator;
		}
		
		private void button_properties_Click(object sender, System.EventArgs e)
		{
			mClicked_original = true;
			this.Close();
		}

		private void button_cancel_Click(object sender, System.EventArgs e)
		{
			mClicked_ok = false;
			this.Close();
		}

		/// <summary>
		/// Returns true after showing the message when the tag is longer than 393 characters.
		/// </summary>
		private bool checkCodeLength()
		{
			string tcode = getTagStr();
			if (tcode.Length > 393)
			{
				System.Windows.Forms.MessageBox.Show(mMes_TooLongCode);
				return true;
			}
			return false;
		}

		/// <summary>
		/// The length check runs only in noworkaround mode; when CommonUtil reports the text as too
		/// long, the dialog stays open and mClicked_ok keeps its value.
		/// </summary>
		private void button_ok_Click(object sender, System.EventArgs e)
		{
			TBProperty tp = new TBProperty();
			if(tp.WordVariablesMode==TBProperty.WVModes.noworkaround)
			{
				if(CommonUtil.checkFFTextTooLong(getTagStr()))
				{
					return;
				}
			}
			mClicked_ok = true;
			this.Close();
		}

		/// <summary>
		/// The edited set is passed by ref so the format dialog can change it; the preview and code
		/// are refreshed only when that dialog returns true.
		/// </summary>
		private void button_format_Click(object sender, System.EventArgs e)
		{
			Form_conditional_format_format fcff = new Form_conditional_format_format();
			fcff.setTranslator(mTranslator);
			if (fcff.showDlg(ref mNewIfSetC1))
			{
				setConditionUI(1, mNewIfSetC1);
				setCode();
			}
		}

		private void button_format2_Click(object sender, System.EventArgs e)
		{
			Form_conditional_format_format fcff = new Form_conditional_format_format();
			fcff.setTranslator(mTranslator);
			if (fcff.showDlg(ref mNewIfSetC2))
			{
				setConditionUI(2, mNewIfSetC2);
				setCode();
			}
		}

		private void CheckBox_entire_row_CheckedChanged(object sender, System.EventArgs e)
		{
			setCode();
		}

		private void ComboBox_condition1_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void TextBox_condition1_TextChanged(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void ComboBox_condition2_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void TextBox_condition2_TextChanged(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		/// <summary>
		/// When the data source is active, choosing a field also picks the type. Any exception from
		/// that step is ignored so the code is still regenerated.
		/// </summary>
		private void ComboBox_data_field_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			try
			{
				if(mSetUpDone && _xml2t.isbvActive)
				{
					setBV2Sort();
				}
			}
			catch{}

			setCode();
		}

		private void ComboBox_data_field_TextUpdate(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		/// <summary>
		/// Typing back the exact baseline text clears mCodeUpdated and unlocks the property groups.
		/// </summary>
		private void TextBox_code_TextChanged(object sender, System.EventArgs e)
		{
			if (TextBox_code.Text == mOriginalCode)
			{
				mCodeUpdated = false;
			}
			else
			{
				mCodeUpdated = true;
			}
			UpdateUI();
		}

		/// <summary>
		/// Tells the caller, through OriginalClicked, to open the Word properties instead;
		/// mClicked_ok is left false.
		/// </summary>
		private void button_original_Click(object sender, System.EventArgs e)
		{
			mClicked_original = true;
			this.Close();
		}

		private void ComboBox_condition_value1_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void ComboBox_condition_value2_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void ComboBox_condition_value1_TextUpdate(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void ComboBox_condition_value2_TextUpdate(object sender, System.EventArgs e)
		{
			UpdateUI();
			setCode();
		}

		private void ComboBox_type_SelectedIndexChanged(object sender, System.EventArgs e)
		{
			setCode();
		}

		/// <summary>
		/// Picks the data type from the selected field's tree node. A Type containing "string" or
		/// "date" after its first character selects index 0, and anything else selects index 1. For
		/// example, "xs:date" has "date" at index 3 and gets 0, while "xs:decimal" gets 1.
		/// </summary>
		private void setBV2Sort()
		{
			if (!mSetUpDone) {return;}
			try
			{
				// Cleared so that setCode, called from the type combo's change event, returns
				// early; the finally block restores the flag even if the cast or lookup throws.
				mSetUpDone = false;
				ComboItem ci = (ComboItem)ComboBox_data_field.SelectedItem;
				TreeNodeItem tni = (TreeNodeItem)ci.Value;
				string nodeType  = tni.Type;
				bool isSTr = true;
				if (nodeType.IndexOf("string") > 0)
				{
					isSTr = false;
				}
				else if(nodeType.IndexOf("date") > 0)
				{
					isSTr = false;
				}
				if (isSTr)
				{
					ComboBox_type.SelectedIndex = 1;
				}
				else 
				{
					ComboBox_type.SelectedIndex = 0;
				}			
			}
			catch {}
			finally
			{
				mSetUpDone = true;
			}
		}
	}
}
