/*
 * Runs a modal dialog that edits or inserts one repeating-section tag: its loop node, an optional
 * group-by node, up to four sort keys, a page or section break and an already-sorted flag. The
 * caller sets inputs through setTagStr, setDataPath, Inserting, IsInATable, BvFile and
 * setTranslator, then calls showDlg, which parses the field strings into a TagManager and runs
 * setup. setup fills the combos from a tree drawn from the data file, restores the parsed tag into
 * them, and decides whether the controls or the raw code on the Advanced tab govern. Control
 * events rebuild the code through setCode into one shared ForEachTagEditor2, and OK computes the
 * end and page-break tag strings the caller reads afterwards.
 */
using System;
using System.Collections.Generic;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Windows.Forms;
using TalmeTix;

namespace TBEditFF
{
	/// <summary>
	/// Dialog state lives in the m-prefixed fields below; mSetUpDone gates every code regeneration,
	/// so events raised while setup fills the controls leave mCode and the code box alone.
	/// </summary>
	public class Form_edit_foreach6 : System.Windows.Forms.Form
	{
        /// <summary>
        /// Number of sort rows; it must match the four entries each sort array gets in setArrays,
        /// since every sort loop indexes those arrays from 0 to SORTNUM - 1.
        /// </summary>
        private const int SORTNUM = 4; 
		private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TabControl tabControl_formfield;
        private System.Windows.Forms.TabPage tabPage1;
        private System.Windows.Forms.GroupBox groupBox_repeat;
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
        private System.Windows.Forms.CheckBox checkBox_sorted;
        /// <summary>
        /// True when a new tag is being inserted rather than an existing one edited; setup,
        /// setEndForEachInfo and checkHasForEachInside branch on it, and setTranslator picks the
        /// caption from it, so it must be set before those calls.
        /// </summary>
        private bool mIsInserting = false;
        /// <summary>
        /// Set to true near the end of setup; until then setCode returns at once.
        /// setDefaultSortItems and setBV2Sort clear it for a moment to mute the events their own
        /// selections raise.
        /// </summary>
        private bool mSetUpDone = false;
        /// <summary>
        /// True when the Advanced code text differs from mOriginalCode; while true getTagStr
        /// returns the typed text and UpdateUI disables the Properties group and the sort rows.
        /// </summary>
        private bool mCodeUpdated = false;
        private bool mClicked_ok = false;
        /// <summary>
        /// Editor parsed from the incoming tag in setup; generateCode writes the control values
        /// into it and reads the tag string back, so it keeps the parsed parts no control
        /// overrides.
        /// </summary>
        private ForEachTagEditor2 mFETagEditor;
        private bool mClicked_original = false;
        private string mMes_TooLongCode = "";
        /// <summary>
        /// Whether the group-by combo held a value when setup finished; getIfEndUpdateNeeded and
        /// checkHasForEachInside compare the current choice against it.
        /// </summary>
        private bool mOriginalIsGroup = false;
        /// <summary>
        /// Position of the matching end tag, found by setEndForEachInfo(true) when editing and
        /// reused by setEndForEachInfo(false) on OK.
        /// </summary>
        private int mEndFieldIndex;
        private int mEndFieldInsideIndex;
        /// <summary>
        /// True when setup found an existing page-break tag for this loop; IsPageBreakUpdated and
        /// the OK path compare against it.
        /// </summary>
        private bool mOrigianlPageBreak = false;
        private bool _OriginalIsSorted = false ;
        private TagManager mTm;
        private TagInfo mTi;
        /// <summary>
        /// True when the edited field sits in a grouping context per TagInfo.IsOnGouping; the
        /// loop-node combo is then disabled and shows mOnGroupingStr.
        /// </summary>
        private bool mflg_OnGrouping = false;
        private int mCurrentFieldIndex;
        private System.Windows.Forms.ComboBox[] mSortc_element_arr;
        private System.Windows.Forms.ComboBox[] mSortc_order_arr;
        private System.Windows.Forms.ComboBox[] mSortc_type_arr;
        private System.Windows.Forms.Label[] mSortbyl_arr ;
        private System.Windows.Forms.Label[] mLinel_arr;
        private string mGroupInsideMessage = "";
        /// <summary>
        /// False when the tag cannot be shown in the controls (for example a COLUMN or CELL
        /// definition); the dialog then works only on the Advanced code text.
        /// </summary>
        private bool mCanBeEnabled = true ;
        private bool mIsInATable = false;

        private string mStringToDisplay = "";
        private string mCode = "";
        private string mDataPath = "";
        private string _Mes_CorrectCode = "";
        /// <summary>
        /// Tree drawn once from mDataPath in setup and reused to fill the group-by, loop-node and
        /// sort-element combos, including when the absolute-path box is toggled.
        /// </summary>
        private System.Windows.Forms.TreeView mTvw = new TreeView();
        private string mSelectedStr = "";
        private string mTagStr = "";
        private string mGroupByStr = "";
        private string mEndFieldString = "";
        /// <summary>
        /// Field index of the page-break tag tied to this loop; -1 means none was found, which
        /// setup reads as no page break.
        /// </summary>
        private int mPageBreakFieldIndex = -1;
        private int mPageBreakFieldInsideIndex = -1;

        private string mOnGroupingStr = "";
        private string mOriginalCode = "";
        private string mNoBreakStr = "";
        private string mPageBreakStr = "";
        private string mSectionBreakStr = "";
        private string mPageBreakFieldStr = "";
        /// <summary>
        /// Cached result of checkIfSectionBreakEligible, which decides whether the break combo
        /// offers a third section-break item.
        /// </summary>
        private bool mIsSectionBreakEligible = true;
        private string _bvFile = "";
        private TalmeTix.XML2Treeview _xml2t = new TalmeTix.XML2Treeview();
        private bool _IsValid = true;
        private bool _IsManuallyUpdated = false;

        //============ constr, destr
        public Form_edit_foreach6() 
        {
            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            // Must follow InitializeComponent, because the arrays collect the controls it creates;
            // every sort loop reads the rows through these arrays.
            setArrays();
        }


		protected override void Dispose( bool disposing )
        {
            if( disposing )
            {
				if(components != null)
					components.Dispose();
			}
			base.Dispose( disposing );
		}

		#region Windows Form Designer generated code
		/// <summary>
		/// All twelve sort combos share sortComboChanged, and the OK, Cancel and Properties buttons
		/// share button_Click, which tells them apart by Name. OK starts disabled until setup or a
		/// selection enables it, and the code box accepts at most 15000 characters.
		/// </summary>
		private void InitializeComponent()
		{
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_edit_foreach6));
            this.tabControl_formfield = new System.Windows.Forms.TabControl();
            this.tabPage1 = new System.Windows.Forms.TabPage();
            this.groupBox_repeat = new System.Windows.Forms.GroupBox();
            this.checkBox_sorted = new System.Windows.Forms.CheckBox();
            this.ComboBox_break = new iComboBox();
            this.label_break = new System.Windows.Forms.Label();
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
            this.tabControl_formfield.TabIndex = 0;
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
            this.groupBox_repeat.Controls.Add(this.checkBox_sorted);
            this.groupBox_repeat.Controls.Add(this.ComboBox_break);
            this.groupBox_repeat.Controls.Add(this.label_break);
            this.groupBox_repeat.Controls.Add(this.label_foreach);
            this.groupBox_repeat.Controls.Add(this.ComboBox_gourpby);
            this.groupBox_repeat.Controls.Add(this.label_groupby);
            this.groupBox_repeat.Controls.Add(this.ComboBox_fullpath);
            this.groupBox_repeat.Controls.Add(this.checkBox_fullpath);
            this.groupBox_repeat.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.groupBox_repeat.Location = new System.Drawing.Point(7, 11);
            this.groupBox_repeat.Name = "groupBox_repeat";
            this.groupBox_repeat.Size = new System.Drawing.Size(351, 170);
            this.groupBox_repeat.TabIndex = 20;
            this.groupBox_repeat.TabStop = false;
            this.groupBox_repeat.Text = "Repeat For Each";
            // 
            // checkBox_sorted
            // 
            this.checkBox_sorted.AutoSize = true;
            this.checkBox_sorted.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox_sorted.Location = new System.Drawing.Point(12, 136);
            this.checkBox_sorted.Name = "checkBox_sorted";
            this.checkBox_sorted.Size = new System.Drawing.Size(80, 17);
            this.checkBox_sorted.TabIndex = 5;
            this.checkBox_sorted.Text = "checkBox1";
            this.checkBox_sorted.UseVisualStyleBackColor = true;
            this.checkBox_sorted.CheckedChanged += new System.EventHandler(this.checkBox_sorted_CheckedChanged);
            // 
            // ComboBox_break
            // 
            this.ComboBox_break.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_break.FormattingEnabled = true;
            this.ComboBox_break.Location = new System.Drawing.Point(101, 101);
            this.ComboBox_break.Name = "ComboBox_break";
            this.ComboBox_break.Size = new System.Drawing.Size(138, 21);
            this.ComboBox_break.TabIndex = 4;
            this.ComboBox_break.SelectedIndexChanged += new System.EventHandler(this.ComboBox_break_SelectedIndexChanged);
            // 
            // label_break
            // 
            this.label_break.AutoSize = true;
            this.label_break.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_break.Location = new System.Drawing.Point(9, 104);
            this.label_break.Name = "label_break";
            this.label_break.Size = new System.Drawing.Size(46, 13);
            this.label_break.TabIndex = 23;
            this.label_break.Text = "BREAK:";
            // 
            // label_foreach
            // 
            this.label_foreach.AutoSize = true;
            this.label_foreach.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_foreach.Location = new System.Drawing.Point(9, 20);
            this.label_foreach.Name = "label_foreach";
            this.label_foreach.Size = new System.Drawing.Size(50, 13);
            this.label_foreach.TabIndex = 8;
            this.label_foreach.Text = "For Each";
            // 
            // ComboBox_gourpby
            // 
            this.ComboBox_gourpby.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_gourpby.FormattingEnabled = true;
            this.ComboBox_gourpby.Location = new System.Drawing.Point(101, 66);
            this.ComboBox_gourpby.Name = "ComboBox_gourpby";
            this.ComboBox_gourpby.Size = new System.Drawing.Size(240, 21);
            this.ComboBox_gourpby.TabIndex = 3;
            this.ComboBox_gourpby.SelectedIndexChanged += new System.EventHandler(this.ComboBox_gourpby_SelectedIndexChanged);
            // 
            // label_groupby
            // 
            this.label_groupby.AutoSize = true;
            this.label_groupby.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_groupby.Location = new System.Drawing.Point(9, 69);
            this.label_groupby.Name = "label_groupby";
            this.label_groupby.Size = new System.Drawing.Size(51, 13);
            this.label_groupby.TabIndex = 6;
            this.label_groupby.Text = "Group By";
            // 
            // ComboBox_fullpath
            // 
            this.ComboBox_fullpath.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_fullpath.FormattingEnabled = true;
            this.ComboBox_fullpath.Location = new System.Drawing.Point(101, 17);
            this.ComboBox_fullpath.Name = "ComboBox_fullpath";
            this.ComboBox_fullpath.Size = new System.Drawing.Size(240, 21);
            this.ComboBox_fullpath.TabIndex = 1;
            this.ComboBox_fullpath.SelectedIndexChanged += new System.EventHandler(this.ComboBox_fullpath_SelectedIndexChanged);
            // 
            // checkBox_fullpath
            // 
            this.checkBox_fullpath.AutoSize = true;
            this.checkBox_fullpath.Checked = true;
            this.checkBox_fullpath.CheckState = System.Windows.Forms.CheckState.Checked;
            this.checkBox_fullpath.ForeColor = System.Drawing.SystemColors.ControlText;
            this.checkBox_fullpath.Location = new System.Drawing.Point(101, 44);
            this.checkBox_fullpath.Name = "checkBox_fullpath";
            this.checkBox_fullpath.Size = new System.Drawing.Size(92, 17);
            this.checkBox_fullpath.TabIndex = 2;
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
            this.TextBox_text.Location = new System.Drawing.Point(106, 159);
            this.TextBox_text.Name = "TextBox_text";
            this.TextBox_text.Size = new System.Drawing.Size(193, 20);
            this.TextBox_text.TabIndex = 2;
            this.TextBox_text.Text = "A";
            // 
            // TextBox_code
            // 
            this.TextBox_code.Location = new System.Drawing.Point(7, 26);
            this.TextBox_code.MaxLength = 15000;
            this.TextBox_code.Multiline = true;
            this.TextBox_code.Name = "TextBox_code";
            this.TextBox_code.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.TextBox_code.Size = new System.Drawing.Size(351, 127);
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
            this.label_text.Location = new System.Drawing.Point(6, 162);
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
            this.button_original.TabIndex = 33;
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
            this.button_ok.TabIndex = 30;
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
            this.button_cancel.TabIndex = 31;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.button_Click);
            // 
            // Form_edit_foreach6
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
            this.Name = "Form_edit_foreach6";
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
        #endregion

        #region public
        public  string BvFile
        {
            get { return _bvFile ; }
            set { _bvFile = value ;  }
        }
        public bool IsInATable
        {
            get { return mIsInATable; }
            set { mIsInATable = value ;}
        }
        public int PageBreakFieldIndex
        {
            get { return mPageBreakFieldIndex; }
        }
        /// <summary>
        /// A page break counts as on when the break combo has index 1 selected; the result is true
        /// only when that differs from the state setup found, mOrigianlPageBreak.
        /// </summary>
        public bool IsPageBreakUpdated
        {
            get
            {
                bool flg = false;
                if (ComboBox_break.SelectedIndex == 1)
                {
                    flg = true;
                }

                if (mOrigianlPageBreak == flg)
                {
                    return false;
                }

                return true;
            }
        }
        public bool IsPageBreakOn
        {
            get 
            {
                if (ComboBox_break.SelectedIndex == 1)
                {
                    return true;
                }

                return false;
            }
        }
        public string PageBreakFieldString
        {
            get { return mPageBreakFieldStr; }
            set { mPageBreakFieldStr = value ; }
        }
        public bool Inserting
		{
			get{ return mIsInserting;}
			set{ mIsInserting = value ; }
		}
        public string Code
        {
            get { return mCode; }
            set { mCode = value; }
        }
        public string StringToDisplay
        {
            get 
            {
                // Reads the box on each get, so text the user typed is returned, not the last
                // value assigned.
                mStringToDisplay = TextBox_text.Text;

                return mStringToDisplay;
            }
            set
            {
                mStringToDisplay = value;
                TextBox_text.Text = mStringToDisplay;
            }
        }
        public bool OriginalClicked
        {
            get { return mClicked_original; }
        }
        #endregion

        #region main
        public int getEndFieldIndex()
        {
            return mEndFieldIndex;
        }
        public void setTagStr(string pStr)
        {
            mTagStr = pStr;
        }
        public void setDataPath(string pPath)
        {
            mDataPath = pPath;
        }
        /// <summary>
        /// Typed code wins when it was edited or the controls cannot represent the tag; otherwise
        /// the string is rebuilt from the controls, so calling this also updates mFETagEditor.
        /// </summary>
        public string getTagStr()
        {
            if (mCodeUpdated)
            {
                return TextBox_code.Text ;
            }

            if (!mCanBeEnabled)
            {
                return TextBox_code.Text;
            }


            return generateCode();
        }
        /// <summary>
        /// Writes each control value into mFETagEditor and returns its tag string. A disabled
        /// loop-node combo means a grouping context, so the tag is marked on-group instead of
        /// taking a node name. Only break index 2 (section) reaches the tag here; a page break is
        /// kept as a separate tag built in setEndForEachInfo.
        /// </summary>
        private string generateCode()
        {
            if (!ComboBox_fullpath.Enabled)
            {
                mFETagEditor.IsOnGroup = true;
            }
            else
            {
                mFETagEditor.ForEachNode = ComboBox_fullpath.Text;
            }

            mFETagEditor.GroupByNode = ComboBox_gourpby.Text;

            if (ComboBox_break.SelectedIndex == 2)
            {
                mFETagEditor.SectionBreak = true;
            }
            else
            {
                mFETagEditor.SectionBreak = false;
            }

            mFETagEditor.IsAlreadySorted = checkBox_sorted.Checked;

            setSorts2Editor();

            return mFETagEditor.getTagStr();
        }
        /// <summary>
        /// pIndex is 1-based, so row 1 reads array slot 0. A row counts only when its element has
        /// text, order and type are both chosen and the element combo is enabled, so rows disabled
        /// by UpdateUI, such as when the already-sorted box is ticked, are left out of the tag.
        /// </summary>
        private bool checkIfSortActive(int pIndex)
        {
            bool flg = false ;
            int ind = pIndex -1;
            if (mSortc_element_arr[ind].Text.Length > 0 &&
                mSortc_order_arr[ind].SelectedIndex >= 0 &&
                mSortc_type_arr[ind].SelectedIndex >= 0 &&
                mSortc_element_arr[ind].Enabled)
            {
                flg = true;
            }

            return flg;
        }
        /// <summary>
        /// Replaces the editor's sorts with the active rows in row order. Order and type come from
        /// the ComboItem IDs added in setTranslator (0 ascending, 1 descending; 0 date/text, 1
        /// number) and are cast straight to SortOrder and SortType.
        /// </summary>
        private void setSorts2Editor()
        {
            mFETagEditor.clearSorts();

            for (int i = 0; i < SORTNUM; i++)
            {
                if (checkIfSortActive(i + 1))
                {
                    TagSort ts = new TagSort("");
                    ts.ElementName = mSortc_element_arr[i].Text;
                    ts.Order = (SortOrder)((TalmeTix.ComboItem)mSortc_order_arr[i].Items[ mSortc_order_arr[i].SelectedIndex]).ID ;
                    ts.Type = (SortType)((TalmeTix.ComboItem)mSortc_type_arr[i].Items[mSortc_type_arr[i].SelectedIndex]).ID;
                    mFETagEditor.setSort(ts);
                }
            }
        }
        private void enableSortUI(bool pflg)
        {

            for (int i = 0; i < SORTNUM; i++)
            {
                mSortc_element_arr[i].Enabled = pflg ;
                mSortc_order_arr[i].Enabled = pflg;
                mSortc_type_arr[i].Enabled = pflg;
            }
        }

        /// <summary>
        /// Used when inserting to suggest a loop node: for every tag in every field it looks up a
        /// tree node named by the tag's inside text and narrows pStr to the common parent of all
        /// matched nodes. Tags with no match, or whose lookup throws, are skipped. Only the last
        /// path segment is returned, so "/ROWSET/ROW" becomes "ROW".
        /// </summary>
        private string getParentTagStr()
        {
            System.Windows.Forms.TreeView tvw = new TreeView();
            string pStr = "";
            if (mDataPath.Length > 0)
            {
                TalmeTix.XML2Treeview xml2t = new TalmeTix.XML2Treeview();
                xml2t.draw(mDataPath, tvw, true);
                for (int i = 0; i < mTm.Count; i++)
                {
                    for (int j = 0; mTm[i].Count > j; j++)
                    {
                        Tag tg1 = mTm[i, j];
                        try
                        {
                            TreeNode tn = xml2t.selectSingleNodeByName(tg1.InsideText, null);
                            if (tn.Text.Length < 1)
                            {
                                continue;
                            }

                            // The first matched node seeds pStr with its own path, so the
                            // common-parent call below starts from that path.
                            if (pStr.Length < 1)
                            {
                                pStr = ((TalmeTix.TreeNodeItem)tn.Tag).OriginalFullPath ;
                            }
                            tn = xml2t.getCommonParentNode(pStr, ((TalmeTix.TreeNodeItem)tn.Tag).OriginalFullPath); 
                            pStr = ((TalmeTix.TreeNodeItem)tn.Tag).OriginalFullPath ;
                        }
                        catch
                        {
                        }
                    }
                }

            }

            if (pStr.IndexOf("/") >= 0)
            {
                pStr = pStr.Substring( pStr.LastIndexOf("/") +1 );
            }

            return pStr;
        }
        /// <summary>
        /// Index i in each array is sort row i + 1, so the element, order, type, label and line of
        /// one row share an index.
        /// </summary>
        private void setArrays()
        {
            mSortc_element_arr = new System.Windows.Forms.ComboBox[4];
            this.mSortc_element_arr[0] = this.ComboBox_element_1;
            this.mSortc_element_arr[1] = this.ComboBox_element_2;
            this.mSortc_element_arr[2] = this.ComboBox_element_3;
            this.mSortc_element_arr[3] = this.ComboBox_element_4;

            mSortc_order_arr = new System.Windows.Forms.ComboBox[4];
            this.mSortc_order_arr[0] = this.ComboBox_order_1;
            this.mSortc_order_arr[1] = this.ComboBox_order_2;
            this.mSortc_order_arr[2] = this.ComboBox_order_3;
            this.mSortc_order_arr[3] = this.ComboBox_order_4;

            mSortc_type_arr = new System.Windows.Forms.ComboBox[4];
            this.mSortc_type_arr[0] = this.ComboBox_type_1;
            this.mSortc_type_arr[1] = this.ComboBox_type_2;
            this.mSortc_type_arr[2] = this.ComboBox_type_3;
            this.mSortc_type_arr[3] = this.ComboBox_type_4;

            mSortbyl_arr = new System.Windows.Forms.Label[4];
            this.mSortbyl_arr[0] = this.label_sort_by1;
            this.mSortbyl_arr[1] = this.label_sort_by2;
            this.mSortbyl_arr[2] = this.label_sort_by3;
            this.mSortbyl_arr[3] = this.label_sort_by4;

            mLinel_arr = new System.Windows.Forms.Label[4];
            this.mLinel_arr[0] = this.label_line_1;
            this.mLinel_arr[1] = this.label_line_2;
            this.mLinel_arr[2] = this.label_line_3;
            this.mLinel_arr[3] = this.label_line_4;
        }

        /// <summary>
        /// Must run after mTm, mCurrentFieldIndex and mCode are set (showDlg does this) and after
        /// setTranslator, since the order, type and break combos need the items and texts it
        /// supplies. It fills the combos, restores the tag's values, then sets mSetUpDone so later
        /// events regenerate code, and finally checks whether the stored code still matches what
        /// the controls would produce.
        /// </summary>
        public void setup()
        {
            mOriginalCode = mCode;
            ForEachTagEditor2 mFE = new ForEachTagEditor2(mTagStr);
            mSelectedStr = mFE.ForEachNode;
            this._IsValid = mFE.IsValid;
            this._IsManuallyUpdated = mFE.IsManuallyUpdated ;

            // When inserting, the loop node is taken from the fields around the insertion point,
            // not from the tag, and the Properties button is hidden.
            if (mIsInserting)
            {
                mSelectedStr = getParentTagStr();
                button_original.Visible = false;
            }
            else
            {
                button_original.Visible = true;
            }

            bool flg_OnGrouping = false;
            bool pIsOnGroup_flg = false;
            if (mDataPath.Length > 0)
            {
                this._xml2t.BVFile = this._bvFile ;
                _xml2t.draw(mDataPath, mTvw, true);
                Treeview2Combobox t2c = new Treeview2Combobox();
                bool flg_fullpath = false;
                // The absolute-path box starts ticked only when editing a tag whose loop node
                // holds a '/'.
                if (mSelectedStr.IndexOf("/") >= 0 && !mIsInserting )
                {
                    flg_fullpath = true;
                    checkBox_fullpath.Checked = true;
                }
                else
                {
                    checkBox_fullpath.Checked = false;
                }

                mGroupByStr = mFE.GroupByNode;

                // The group-by value may be stored relative, such as "./DEPT"; the prefix is
                // dropped so it can match the plain node names in the combo.
                if (this.mGroupByStr.StartsWith("./"))
                {
                    this.mGroupByStr = this.mGroupByStr.Substring(2);
                }

                t2c.AddType = Treeview2Combobox.AddTypes.NoChild;
                t2c.setSelectedValue(mGroupByStr);
                t2c.setCombobox(mTvw, ComboBox_gourpby, false);

                //---------- for group by
                ComboBox_gourpby.Items.Insert(0, "");
                if (ComboBox_gourpby.SelectedIndex > -1)
                {
                    ComboBox_gourpby.SelectedIndex = ComboBox_gourpby.SelectedIndex + 1;
                }
                else
                {
                    // A stored group-by node missing from the data tree cannot be shown, so the
                    // Advanced tab is opened instead.
                    if (!mIsInserting && this.mGroupByStr.Length > 0 )
                    {
                        this.tabControl_formfield.SelectedIndex = 2;
                    }
                }
                
                if (ComboBox_gourpby.Text == "")
                {
                    mOriginalIsGroup = false;
                }
                else
                {
                    mOriginalIsGroup = true;
                }
                //------------------
                pIsOnGroup_flg = mFE.IsOnGroup;

                mFETagEditor = mFE;
                TagInfo ti = new TagInfo(ref mTm);
                // In a grouping context the loop node is fixed by the enclosing group, so the
                // loop-node controls are locked and OK is enabled at once.
                if (ti.IsOnGouping(mCurrentFieldIndex))
                {
                    flg_OnGrouping = true;
                    ComboBox_fullpath.Enabled = false; 
                    checkBox_fullpath.Enabled = false;
                    button_ok.Enabled = true;
                }
                else
                {
                    t2c.AddType = Treeview2Combobox.AddTypes.HasChild;
                    t2c.setSelectedValue(mSelectedStr);

                    t2c.setCombobox(mTvw, ComboBox_fullpath, flg_fullpath);
                    // A loop node not found in the tree is still shown as typed text in the combo.
                    if (ComboBox_fullpath.SelectedIndex < 0)
                    {
                        ComboBox_fullpath.Text = mSelectedStr;
                    }
                    ComboBox_fullpath.Enabled = true; 
                    checkBox_fullpath.Enabled = true ;
                    // Absolute paths are offered only for the outermost for-each.
                    if (!ti.isTopForEach(mCurrentFieldIndex))
                    {
                        checkBox_fullpath.Enabled = false;
                    }
                }
                mTi = ti;

                t2c.AddType = Treeview2Combobox.AddTypes.NoChild;
                t2c.setSelectedValue("");
                // Every sort-element combo gets the childless nodes with nothing selected;
                // setSorts2UI then writes the stored sort keys into them.
                foreach (System.Windows.Forms.ComboBox cb in this.mSortc_element_arr)
                {
                    t2c.setCombobox(mTvw, cb, false, true );
                }
                setSorts2UI();
            }

            TextBox_code.Text = mCode;
            mflg_OnGrouping = flg_OnGrouping ;
            mCanBeEnabled = checkIfCanBeEnabled();

            
            // Tags the controls cannot represent are edited as raw code, so OK is enabled and the
            // Advanced tab is shown.
            if (!mCanBeEnabled)
            {
                button_ok.Enabled = true;
                tabControl_formfield.SelectedIndex = 2;
            }

            if (flg_OnGrouping)
            {
                ComboBox_fullpath.Items.Insert(0, mOnGroupingStr);
                ComboBox_fullpath.SelectedIndex = 0;
            }

            bool CodeUpdateNeeded = true ;
            bool CodeCorrectionAccepted = false;

            // The tag's own on-group flag disagrees with the grouping context found from the field
            // list. The user is asked (message20 text); Cancel opens the Advanced tab, OK accepts
            // regenerating the code, which runs after UpdateUI below.
            if (pIsOnGroup_flg != flg_OnGrouping)
            {
                button_ok.Enabled = false;
                CodeUpdateNeeded = false;

                DialogResult dr = MessageBox.Show( _Mes_CorrectCode, "", MessageBoxButtons.OKCancel);
                if (dr == DialogResult.Cancel)
                {
                    tabControl_formfield.SelectedIndex = 2;
                }
                else
                {
                    CodeCorrectionAccepted = true;
                }
            }

            mSetUpDone = true;

            // A new tag with no code yet gets its first code generated from the defaults just
            // loaded.
            if (mIsInserting && this.mCode.Length == 0)
            {
                setCode();
            }

            // setBreakCombo resets the selection to index 0, so the break choice below must come
            // after it.
            setBreakCombo(checkIfSectionBreakEligible());


            if (mIsInserting)
            {
                setComboSelect(this.ComboBox_break, 0);
            }
            else
            {
                if (mFE.SectionBreak)
                {
                    setComboSelect(this.ComboBox_break, 2);
                }
                else
                {
                    // Editing a tag without a section break: locate its end and page-break tags; a
                    // page-break index of 0 or more selects break ID 1 and records that a page
                    // break existed.
                    setEndForEachInfo(true);
                    if (mPageBreakFieldIndex >= 0)
                    {
                        setComboSelect(this.ComboBox_break, 1);
                        mOrigianlPageBreak = true;
                    }
                    else
                    {
                        setComboSelect(this.ComboBox_break, 0);
                    }
                }
            }

            if (mFE.IsAlreadySorted )
            {
                checkBox_sorted.Checked = true;
                this._OriginalIsSorted = true;
            }

            UpdateUI();

            if (!CodeUpdateNeeded)
            {
                if (CodeCorrectionAccepted)
                {
                    setCode();
                }
            }

            // Runs last so the comparison sees every restored value; mCodeUpdated set here makes
            // checkManuallyUpdated unnecessary.
            checkOriginalCode();

            if (!this.mCodeUpdated)
            {
                checkManuallyUpdated();
            }
        }
        /// <summary>
        /// When editing, if the code built from the restored controls differs from the stored code,
        /// the stored code is treated as hand-edited: the controls are locked and the Advanced tab
        /// is shown. The one tolerated difference is the one checkSortwithoutCG accepts.
        /// </summary>
        private void checkOriginalCode()
        {
            if (this.mIsInserting)
            {
                return;
            }
            generateCode();
            if (mOriginalCode != this.generateCode())
            {
                if (checkSortwithoutCG())
                {
                    return ;
                }

                mCodeUpdated = true;
                this.UpdateUI();
                this.tabControl_formfield.SelectedIndex = 2;
            }
        }
        private void checkManuallyUpdated()
        {
            if (this._IsManuallyUpdated || !this._IsValid)
            {
                mCodeUpdated = true;
                this.UpdateUI();
                this.tabControl_formfield.SelectedIndex = 2;
            }
        }
        /// <summary>
        /// For a grouped outermost for-each, the generated sort keys carry a current-group()/
        /// prefix. If inserting it into the stored code, as "&lt;?sort:NAME" to
        /// "&lt;?sort:current-group()/NAME", gives exactly the generated code, that prefixed text
        /// is kept as mCode and the code counts as unchanged.
        /// </summary>
        private bool checkSortwithoutCG()
        {
            if (mGroupByStr.Length > 0 && this.mTi.isTopForEach(this.mCurrentFieldIndex))
            {
                string s1 = mOriginalCode.Replace("<?sort:", "<?sort:current-group()/");
                if (s1 == this.generateCode())
                {
                    mCode = s1;
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Copies the editor's sorts into the rows in order and stops at the first unset one, so
        /// later rows keep whatever they held before.
        /// </summary>
        private void setSorts2UI()
        {
            for (int i = 0; i < SORTNUM; i++)
            {
                TagSort ts = mFETagEditor.getSort(i);
                if (ts.IsSet)
                {
                    mSortc_element_arr[i].Text = ts.ElementName;
                    setComboSelect(mSortc_order_arr[i], (int)ts.Order);
                    setComboSelect(mSortc_type_arr[i], (int)ts.Type);
                }
                else
                {
                    return;
                }
            }
        }
        /// <summary>
        /// Selects the item whose ComboItem ID equals id; with no match the selection is unchanged,
        /// and an item that is not a ComboItem ends the search silently through the catch.
        /// </summary>
        private void setComboSelect(System.Windows.Forms.ComboBox pCombo, int id)
        {
            try
            {
                for (int i = 0; pCombo.Items.Count > i; i++)
                {
                    if (((TalmeTix.ComboItem)pCombo.Items[i]).ID == id)
                    {
                        pCombo.SelectedIndex = i;
                        break;
                    }
                }
            }
            catch
            {
            }
        }
        /// <summary>
        /// Decides whether the controls may drive the tag. Inserting always may; COLUMN and CELL
        /// definitions never may; otherwise an on-group tag, a loop node found in the combo, or a
        /// grouping context allows it, and anything else falls back to raw code.
        /// </summary>
        private bool checkIfCanBeEnabled()
        {
            if (mIsInserting)
            {
                return true;
            }

            if (mFETagEditor.AtDefinition == ForEachATDef.COLUMN)
            {
                return false;
            }

            if (mFETagEditor.AtDefinition == ForEachATDef.CELL )
            {
                return false;
            }

            if (mFETagEditor.IsOnGroup )
            {
                return true ;
            }
            if( ComboBox_fullpath.SelectedIndex >= 0 )
            {
                return true;
            }

            if (!mFETagEditor.IsOnGroup && this.mflg_OnGrouping)
            {
                return true;
            }


            return false;
        }

        #endregion main

        /// <summary>
        /// pStrArr holds the template's field strings and selIndex the position of the edited
        /// field. Blocks until the dialog closes and returns true only after an accepted OK.
        /// </summary>
        public bool showDlg(string[] pStrArr, int selIndex)
        {
            TagManager tm = new TagManager(pStrArr);
            mTm = tm;
            mCurrentFieldIndex = selIndex;
            // The incoming tag string also serves as the starting code, which setup copies into
            // mOriginalCode.
            mCode = mTagStr;

            setup();

            ShowDialog();

            return mClicked_ok;
        }

        public string getEndForEachString()
        {
            return mEndFieldString;
        }
        /// <summary>
        /// With setupFlg true it only records where the existing end and page-break tags are
        /// (editing only). With false, run from OK, it builds the strings the caller writes back:
        /// the end tag reflecting the group and sorted choices, and the page-break tag.
        /// </summary>
        protected void setEndForEachInfo(bool setupFlg)
        {
            if (setupFlg)
            {
                if (this.mIsInserting)
                {
                    return;
                }
                ForEachEndTagEditor2 fee = new ForEachEndTagEditor2(ref mTm, mCurrentFieldIndex);
                fee.setup();
                mEndFieldIndex = fee.EndFieldIndex;
                mEndFieldInsideIndex = fee.EndFieldInsideIndex;

                PageBreakTagEditor pbte = new PageBreakTagEditor(ref mTm, mCurrentFieldIndex, 0, mEndFieldIndex, mEndFieldInsideIndex );
                pbte.setup();
                mPageBreakFieldIndex = pbte.FieldIndex;
                mPageBreakFieldInsideIndex = pbte.FieldInsideIndex;
            }
            else
            {
                bool groupFlg = false;
                if (this.ComboBox_gourpby.Text == "")
                {
                    groupFlg = false;
                }
                else
                {
                    groupFlg = true;
                }
                // A new loop gets a fresh end tag and a fresh page-break tag with no tag manager
                // position.
                if (mIsInserting)
                {
                    TagEndForEach fee = new TagEndForEach("");
                    fee.IsGroup = groupFlg;
                    fee.IsXsl = this.checkBox_sorted.Checked;
                    mEndFieldString = fee.generate();

                    //----- page break

                    TagPageBreak pb = new TagPageBreak("");
                    mPageBreakFieldStr = pb.generate();

                    
                }
                else
                {
                    ForEachEndTagEditor2 fee = new ForEachEndTagEditor2(ref mTm, mCurrentFieldIndex);
                    fee.IsGroup = groupFlg;
                    fee.EndFieldIndex = mEndFieldIndex;
                    fee.EndFieldInsideIndex = mEndFieldInsideIndex;
                    fee.IsXsl = this.checkBox_sorted.Checked;
                    mEndFieldString = fee.getTagString();




                    //===== page break
                    if ( !this.mOrigianlPageBreak )
                    {
                        TagPageBreak pb = new TagPageBreak("");
                        mPageBreakFieldStr = pb.generate();
                    }
                    else
                    {
                        // When the page break lives in the same field as the end tag,
                        // fee.updateTagManager is called before the page-break editor is built
                        // over the same mTm.
                        if (mPageBreakFieldIndex == mEndFieldIndex)
                        {
                            fee.updateTagManager();
                        }
                        PageBreakTagEditor pbte = new PageBreakTagEditor(ref mTm, mCurrentFieldIndex, 0, mEndFieldIndex, mEndFieldInsideIndex  );
                        pbte.FieldIndex = mPageBreakFieldIndex;
                        pbte.FieldInsideIndex = mPageBreakFieldInsideIndex;
                        
                        
                        if (this.ComboBox_break.SelectedIndex == 1)
                        {
                            pbte.IsPageBreakOn = true;
                        }
                        else
                        {
                            pbte.IsPageBreakOn = false;
                        }

                        mPageBreakFieldStr = pbte.getTagString();
                    }
                }
            }
        }
        /// <summary>
        /// The end tag has to be rewritten when grouping was switched on or off or the
        /// already-sorted flag changed since setup, since both are passed into the end tag in
        /// setEndForEachInfo.
        /// </summary>
        public bool getIfEndUpdateNeeded()
        {
            bool flg = false;
            if (this.ComboBox_gourpby.Text == "")
            {
                flg = false;
            }
            else
            {
                flg = true;
            }
            if( this.mOriginalIsGroup != flg)
            {
                return true;
            }
            if( this._OriginalIsSorted != this.checkBox_sorted.Checked )
            {
                return true;
            }

            return false;
        }
        /// <summary>
        /// Regenerates the code and stores it as the new mOriginalCode before putting it in the
        /// box, so the TextChanged this raises sees no difference and does not mark the code as
        /// hand-edited. Does nothing until setup is done.
        /// </summary>
        private void setCode()
        {
            if (!mSetUpDone)
            {
                return;
            }

            mCode = getTagStr();
            mOriginalCode = mCode;
            TextBox_code.Text = mCode;
        }
        private string getXliffId(string str)
        {
            return "foreach." + str;
        }
        /// <summary>
        /// Must run before setup, because it adds the ComboItems of the order and type combos (IDs
        /// 0 and 1 in each) and the break-item texts setBreakCombo uses.
        /// </summary>
        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            label_code.Text = translator.GetTranslation("formfield.code");
            label_text.Text = translator.GetTranslation("formfield.text_to_display");
            if( this.Inserting )
            {
                this.Text = translator.GetTranslation("insert_foreach.caption");
            }
            else
            {
                this.Text = translator.GetTranslation("caption_bip_properties"); 
            }


            groupBox_repeat.Text = translator.GetTranslation(getXliffId("repeat"));
            label_foreach.Text = translator.GetTranslation(getXliffId("foreach"));
            label_groupby.Text = translator.GetTranslation(getXliffId("group_by"));
            checkBox_fullpath.Text = translator.GetTranslation(getXliffId("absolute_path"));
            button_original.Text = translator.GetTranslation("button_word_properties");
            button_ok.Text = translator.GetTranslation("button_ok");
            button_cancel.Text = translator.GetTranslation("button_cancel");
            mOnGroupingStr = translator.GetTranslation(getXliffId("on_group_item"));
            label_sort_by1.Text = translator.GetTranslation("sort.sort_by");

            // Row 1 keeps the sort-by text; rows 2 to 4 get the then-by text.
            for (int i = 1; i < SORTNUM; i++)
            {
                mSortbyl_arr[i].Text = translator.GetTranslation("sort.then_by");
            }

            // Items are appended on each call, so a second call would duplicate the order and type
            // entries.
            for (int i = 0; i < SORTNUM; i++)
            {
                //------- sort order
                mSortc_order_arr[i].Items.Add(new TalmeTix.ComboItem(0, translator.GetTranslation("sort.ascending")));
                mSortc_order_arr[i].Items.Add(new TalmeTix.ComboItem(1, translator.GetTranslation("sort.descending")));

                //------- sort type
                mSortc_type_arr[i].Items.Add(new TalmeTix.ComboItem(0, translator.GetTranslation("sort.type_date_text")));
                mSortc_type_arr[i].Items.Add(new TalmeTix.ComboItem(1, translator.GetTranslation("sort.number")));
            }


            tabPage1.Text = translator.GetTranslation("formfield.properties");
            tabPage2.Text = translator.GetTranslation("sort.sort");
            tabPage3.Text = translator.GetTranslation("formfield.advanced");

            mGroupInsideMessage = translator.GetTranslation("message6");
            mMes_TooLongCode = translator.GetTranslation("message3");

            label_break.Text = translator.GetTranslation(getXliffId("break"));
            mNoBreakStr = translator.GetTranslation(getXliffId("nobreak"));
            mPageBreakStr =translator.GetTranslation(getXliffId("page"));
            mSectionBreakStr = translator.GetTranslation(getXliffId("section")); ;
            checkBox_sorted.Text = translator.GetTranslation(getXliffId("sorted"));

            _Mes_CorrectCode = translator.GetTranslation("message20");
            
        }
        /// <summary>
        /// Break items carry IDs 0 none, 1 page and 2 section; the section item exists only when
        /// secFlg is true, so index 2 is reachable only then.
        /// </summary>
        private void setBreakCombo(bool secFlg )
        {
            ComboBox_break.Items.Clear();
            ComboBox_break.Items.Add(new TalmeTix.ComboItem(0, mNoBreakStr));
            ComboBox_break.Items.Add(new TalmeTix.ComboItem(1, mPageBreakStr));
            if (secFlg)
            {
                ComboBox_break.Items.Add(new TalmeTix.ComboItem(2, mSectionBreakStr));
            }
            ComboBox_break.SelectedIndex = 0;
        }

        /// <summary>
        /// A loop inside a table never gets a section break; otherwise it may have one only when no
        /// enclosing for-each lacks a section break.
        /// </summary>
        private bool checkIfSectionBreakEligible()
        {
            if (mIsInATable)
            {
                mIsSectionBreakEligible = false ;
                return mIsSectionBreakEligible;
            }

            if (checkIfParentForEachNotHaveSectionBreak(mCurrentFieldIndex))
            {
                mIsSectionBreakEligible = false ;
            }
            else
            {
                mIsSectionBreakEligible = true;
            }
        
            return mIsSectionBreakEligible ;
        }
        /// <summary>
        /// Walks the tags in order, pushing each for-each and popping at each end, so on reaching
        /// the first tag of pFieldIndex the top of the stack is the innermost enclosing for-each.
        /// It returns true only when that parent exists and has no section break; no parent, a
        /// section-break parent, a field past the end, or any exception (such as an end tag with an
        /// empty stack) gives false.
        /// </summary>
        public bool checkIfParentForEachNotHaveSectionBreak(int pFieldIndex )
        {
            try
            {
                Stack<TagForEach> stk = new Stack<TagForEach>();
                for (int i = 0; i < mTm.Count; i++)
                {
                    for (int j = 0; mTm[i].Count > j; j++)
                    {
                        if (i == pFieldIndex)
                        {
                            if (stk.Count == 0)
                            {
                                return false;
                            }
                            TagForEach fe = stk.Pop();
                            if (fe.SectionBreak)
                            {
                                return false;
                            }
                            return true;
                        }
                        Tag tg = mTm[i, j];
                        if (tg is TagForEach)
                        {
                            stk.Push((TagForEach)tg);
                        }
                        else if (tg is TagEndForEach)
                        {
                            stk.Pop();
                        }
                    }
                }
                return false;
            }
            catch
            {
                return false;
            }
        }
        /// <summary>
        /// Only warns with message6; it never blocks OK. When editing, the nested-loop search
        /// starts one field past the current one.
        /// </summary>
        private void checkHasForEachInside()
        {
            int ind = mCurrentFieldIndex;
            if (!this.mIsInserting )
            {
                ind = ind + 1;
            }
            bool hasPSInside = false;
            if (mFETagEditor.hasForEachInsideField())
            {
                hasPSInside = true;
            }
            else if (mTi.hasForEachInside(ind))
            {
                hasPSInside = true;
            }
            bool flg_group = false;
            if (ComboBox_gourpby.Text.Length > 0)
            {
                flg_group = true;
            }
            // Inserting warns whenever grouping is chosen over nested loops; editing warns only
            // when grouping was switched on or off.
            if( mIsInserting )
            {
                if (flg_group)
                {
                    if (hasPSInside)
                    {
                        MessageBox.Show(mGroupInsideMessage);
                    }
                }
            }
            else
            {
                if (flg_group != mOriginalIsGroup)
                {
                    if (hasPSInside)
                    {
                        MessageBox.Show(mGroupInsideMessage);
                    }
                }
            }
        }
        /// <summary>
        /// When the controls drive the tag, the Properties group and sort rows are enabled, except
        /// that ticking already-sorted disables the sort rows, and the sorted box is offered only
        /// while a group-by node is chosen. Hand-edited or unrepresentable code disables both and
        /// forces OK on.
        /// </summary>
        internal void UpdateUI() 
        {
            if (!mCodeUpdated && mCanBeEnabled)
            {
                groupBox_repeat.Enabled = true;
                enableSortUI(true);
                if (checkBox_sorted.Checked)
                {
                    enableSortUI(false);
                }

                    if (ComboBox_gourpby.Text == "")
                    {
                        checkBox_sorted.Enabled = false;
                    }
                    else
                    {
                        checkBox_sorted.Enabled = true;
                    }
            }
            else
            {
                groupBox_repeat.Enabled = false;
                enableSortUI(false);
            }

            if (mCodeUpdated)
            {
                button_ok.Enabled = true;
            }

            UpdateSortUI();
        }
        /// <summary>
        /// A row's label and line show the highlight colour only while checkIfSortActive accepts
        /// it, otherwise grey.
        /// </summary>
        private void UpdateSortUI()
        {
            System.Drawing.Color col = System.Drawing.SystemColors.GrayText;
            for (int i = 0; i < SORTNUM; i++)
            {
                if (checkIfSortActive(i + 1))
                {
                    col = System.Drawing.SystemColors.MenuHighlight;
                }
                else
                {
                    col = System.Drawing.SystemColors.GrayText;
                }
                this.mLinel_arr[i].BackColor = col;
                this.mSortbyl_arr[i].ForeColor = col;
            }
        }
        private void sortUpdated()
        {
            setCode();
            UpdateSortUI();
        }
        /// <summary>
        /// Reports code longer than 393 characters with message3 and returns true in that case.
        /// </summary>
        private bool checkCodeLength()
        {
            if (getTagStr().Length > 393)
            {
                MessageBox.Show(mMes_TooLongCode);
                return true;
            }
            return false;
        }
        /// <summary>
        /// OK is refused, leaving the dialog open, only when Word-variables mode is off and
        /// CommonUtil finds the tag text too long. Otherwise it warns about nested loops, builds
        /// the end and page-break strings and records acceptance. Every other click just closes the
        /// dialog with mClicked_ok left as it was.
        /// </summary>
        private void button_Click(object sender, System.EventArgs e)
        {
            if (((Button)sender).Name == "button_ok")
            {
                TalmeTix.TBProperty tbp = new TalmeTix.TBProperty();

                if (tbp.WordVariablesMode == TalmeTix.TBProperty.WVModes.off)
                {
                    if (CommonUtil.checkFFTextTooLong(getTagStr()))
                    {
                        return;
                    }
                }
                checkHasForEachInside();

                setEndForEachInfo(false);

                mClicked_ok = true;
            }
            else if (((Button)sender).Name == "button_cansel")
            {
                mClicked_ok = false;
            }
            else if (((Button)sender).Name == "button_original")
            {
                mClicked_original = true;
            }

            Close();
        }
        /// <summary>
        /// OK stays available only while a loop node is shown.
        /// </summary>
        private void ComboBox_fullpath_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            setCode();
            if (ComboBox_fullpath.Text.Length > 0)
            {
                button_ok.Enabled = true ;
            }
            else
            {
                button_ok.Enabled = false ;
            }
        }
        /// <summary>
        /// Rebuilds the loop-node list with absolute or relative labels, then restores the old
        /// index, which assumes both lists keep the same item order.
        /// </summary>
        private void checkBox_fullpath_CheckedChanged(object sender, System.EventArgs e)
        {
            int index = ComboBox_fullpath.SelectedIndex;
            Treeview2Combobox t2c = new Treeview2Combobox();
            bool flg_fullpath = true;
            if (checkBox_fullpath.Checked)
            {
                flg_fullpath = true;
            }
            else
            {
                flg_fullpath = false;
            }
            t2c.AddType = Treeview2Combobox.AddTypes.HasChild;
            t2c.setSelectedValue(mSelectedStr);

            t2c.setCombobox(this.mTvw, ComboBox_fullpath, flg_fullpath);
            ComboBox_fullpath.SelectedIndex = index;
            ComboBox_fullpath.RefreshDropDownWith(); // added for refreshing the dropdown width later ;  let say, after assigning long path labels
        }
        private void ComboBox_gourpby_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            setCode();

            // In a grouping context the placeholder item sits at index 0, so OK is re-enabled
            // there.
            if (!ComboBox_fullpath.Enabled && ComboBox_fullpath.SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }


        }
        private void checkBox_section_break_CheckedChanged(object sender, System.EventArgs e)
        {
            setCode();

            if (!ComboBox_fullpath.Enabled && ComboBox_fullpath.SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }

        }
        /// <summary>
        /// Compares with mOriginalCode, so only text that differs from the last generated code
        /// counts as a manual edit, and typing the generated text back restores the controls.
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
        /// UpdateUI runs before setCode so rows disabled on this change are already excluded from
        /// the regenerated code.
        /// </summary>
        private void tabControl_formfield_SelectedIndexChanged(object sender, System.EventArgs e)
        {
            UpdateUI();
            setCode();
            if (sender is TabControl)
            {
                if (((TabControl)sender).SelectedIndex == 0)
                {
                    button_ok.Enabled = true;
                }
            }
        }

        private void tabPage2_Click(object sender, EventArgs e)
        {

        }

        /// <summary>
        /// Serves all twelve sort combos. When an element is chosen, the row number is read from
        /// the name's last character, so "ComboBox_element_3" gives slot 2. With isbvActive the
        /// type is taken from the node; otherwise unset order and type default to the first item.
        /// The code is regenerated on every change, errors in the defaults included.
        /// </summary>
        private void sortComboChanged(object sender, EventArgs e)
        {
            try
            {
                if (mSetUpDone)
                {
                    if (this._xml2t.isbvActive)
                    {
                        ComboBox cb = sender as System.Windows.Forms.ComboBox;
                        if (cb.Name.StartsWith("ComboBox_element_") && cb.SelectedIndex > -1)
                        {
                            setBV2Sort(int.Parse(cb.Name.Substring(cb.Name.Length - 1)) - 1);
                        }
                    }
                    else
                    {
                        ComboBox cb = sender as System.Windows.Forms.ComboBox;
                        if (cb.Name.StartsWith("ComboBox_element_") && cb.SelectedIndex > -1)
                        {
                            setDefaultSortItems(int.Parse(cb.Name.Substring(cb.Name.Length - 1)) - 1);
                        }
                    }
                }
            }
            catch
            {
            }
            sortUpdated();
        }
        private void setDefaultSortItems(int pInd)
        {
            if (!mSetUpDone)
            {
                return;
            }
            try
            {
                // Cleared so the SelectedIndexChanged these assignments raise skips the defaulting
                // branch, and setCode inside sortUpdated returns early; the finally restores it
                // even on an exception.
                mSetUpDone = false;
                if (mSortc_type_arr[pInd].SelectedIndex <= -1)
                {
                    mSortc_type_arr[pInd].SelectedIndex = 0;
                }

                if (mSortc_order_arr[pInd].SelectedIndex <= -1)
                {
                    mSortc_order_arr[pInd].SelectedIndex = 0;
                }
            }
            catch
            {
            }
            finally
            {
                mSetUpDone = true;
            }
        }
        /// <summary>
        /// Picks the sort type from the selected node's Type text: "string" or "date" found past
        /// its first character chooses item 0 (date/text), anything else item 1 (number). A
        /// selection without a TreeNodeItem throws and leaves the type unchanged.
        /// </summary>
        private void setBV2Sort(int pInd)
        {
            if (!mSetUpDone)
            {
                return;
            }
            try
            {
                mSetUpDone = false;
                TalmeTix.ComboItem ci = (TalmeTix.ComboItem) mSortc_element_arr[pInd].SelectedItem;
                TalmeTix.TreeNodeItem tni = (TalmeTix.TreeNodeItem) ci.Value ;
                string pStr = tni.Type ;
                //--------------- type
                if (pStr.IndexOf("string") > 0)
                {
                    mSortc_type_arr[pInd].SelectedIndex = 0;
                }
                else if (pStr.IndexOf("date") > 0)
                {
                    mSortc_type_arr[pInd].SelectedIndex = 0;
                }
                else
                {
                    mSortc_type_arr[pInd].SelectedIndex = 1;
                }
            }
            catch
            {
            }
            finally
            {
                mSetUpDone = true;
            }
        }

        private void checkBox_sorted_CheckedChanged(object sender, EventArgs e)
        {
            UpdateUI();
        }

        /// <summary>
        /// Choosing the section break (ID 2) unticks and disables the already-sorted box; any other
        /// choice enables it, before UpdateUI recomputes the control states.
        /// </summary>
        private void ComboBox_break_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (((TalmeTix.ComboItem)this.ComboBox_break.SelectedItem).ID == 2)
            {
                this.checkBox_sorted.Enabled = false;
                this.checkBox_sorted.Checked = false;
            }
            else
            {
                this.checkBox_sorted.Enabled = true;
            }
            UpdateUI();

            if( !this.ComboBox_fullpath.Enabled && ComboBox_fullpath.SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }
        }
    }
}
