/*
 * Dialog that builds an XSLT for-each or for-each-group start and end tag from a chosen data path
 * and an optional group-by field. The caller sets the tag text, data path, BvFile and Inserting,
 * calls setTranslator, then calls showDlg, which runs setup and shows the form modally. setup
 * draws the XML data into mTvw, fills the path and group-by combo boxes from it, and asks the cell
 * object whether the cell is already inside a grouping. If it is, the path is locked to the
 * on-group item, which maps to current-group(). UpdateUI keeps the controls in step with these
 * flags, and on OK getFortags builds the tags and putForeach writes them with setCell.
 */
namespace SELNORIAForeachCreator
{
    using System;
    using System.Drawing;
    using System.Windows.Forms;

    public class SELNORIA_edit_foreach6 : Form
    {
        /// <summary>
        /// Number of sort rows; the loops in enableSortUI and UpdateSortUI index the four sort
        /// arrays from 0 to SORTNUM - 1.
        /// </summary>
        private const int SORTNUM = 4;

        private System.ComponentModel.IContainer components;
        private Button button_ok;
        private Button button_cancel;
        private TabPage tabPage1;
        private GroupBox groupBox_repeat;
        private TBCommon2.iComboBox2 ComboBox_break;
        private TBCommon2.iComboBox2 ComboBox_gourpby;
        private TBCommon2.iComboBox2 ComboBox_fullpath;
        private CheckBox checkBox_sorted;
        private Label label_break;
        private Label label_foreach;
        private Label label_groupby;
        private CheckBox checkBox_fullpath;
        private TabControl tabControl_formfield;
        private CheckBox checkbox_ongrouping;

        /// <summary>
        /// True when a new tag is being created rather than an existing one edited; it changes the
        /// caption, the absolute-path default and the checks in checkIfCanBeEnabled and
        /// checkOriginalCode.
        /// </summary>
        private bool mIsInserting;
        /// <summary>
        /// Stays false until setup finishes; setCode and sortComboChanged do nothing while it is
        /// false, and the sort helpers clear it briefly to block re-entry.
        /// </summary>
        private bool mSetUpDone;
        /// <summary>
        /// Once true, UpdateUI enables OK; no shown code sets it back to false.
        /// </summary>
        private bool mCodeUpdated;
        private bool mClicked_ok;
        private bool mClicked_original;
        /// <summary>
        /// Whether the group-by box held a value when setup ran; later compared with the current
        /// value to see if grouping was switched on or off.
        /// </summary>
        private bool mOriginalIsGroup;
        private int mEndFieldIndex;
        private int mEndFieldInsideIndex;
        private bool mOrigianlPageBreak;
        private bool _OriginalIsSorted;
        private bool mflg_OnGrouping;
        private int mCurrentFieldIndex;
        /// <summary>
        /// Parallel arrays with one slot per sort row (SORTNUM); slot i in each array belongs to
        /// the same row.
        /// </summary>
        private ComboBox[] mSortc_element_arr;
        private ComboBox[] mSortc_order_arr;
        private ComboBox[] mSortc_type_arr;
        private Label[] mSortbyl_arr;
        private Label[] mLinel_arr;
        private bool mIsInATable;
        private bool _IsManuallyUpdated;

        private string mMes_TooLongCode = "";
        private string _Mes_CorrectCode = "";
        private string mGroupInsideMessage = "";
        private bool mCanBeEnabled = true;
        private string mStringToDisplay = "";
        /// <summary>
        /// Current tag text; mOriginalCode is the baseline it is compared with to detect edits.
        /// </summary>
        private string mCode = "";
        private string mDataPath = "";
        /// <summary>
        /// Tree of the XML data drawn by setup; the path and group-by combo boxes are filled from
        /// it.
        /// </summary>
        private TreeView mTvw = new TreeView();
        private string mSelectedStr = "";
        private string mTagStr = "";
        private string mGroupByStr = "";
        private string mEndFieldString = "";
        private int mPageBreakFieldIndex = -1;
        private int mPageBreakFieldInsideIndex = -1;
        /// <summary>
        /// Label of the on-group item placed at index 0 of ComboBox_fullpath; it is filled by
        /// setTranslator, so setTranslator must run before showDlg or the item is an empty string.
        /// </summary>
        private string mOnGroupingStr = "";
        private string mOriginalCode = "";
        private string mNoBreakStr = "";
        private string mPageBreakStr = "";
        private string mSectionBreakStr = "";
        private string mPageBreakFieldStr = "";
        private bool mIsSectionBreakEligible = true;
        private string _bvFile = "";
        private TalmeTix.XML2Treeview _xml2t = new TalmeTix.XML2Treeview();
        private bool _IsValid = true;
        private TBLogger.Logger _log = new TBLogger.Logger();

        public SELNORIA_edit_foreach6()
        {
            // The logger is set up before anything else so that setup and setTranslator can write
            // to it.
            _log.setup(false);
            InitializeComponent();
            setArrays();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.button_ok = new Button();
            this.button_cancel = new Button();
            this.tabPage1 = new TabPage();
            this.groupBox_repeat = new GroupBox();
            this.checkBox_sorted = new CheckBox();
            this.label_break = new Label();
            this.label_foreach = new Label();
            this.label_groupby = new Label();
            this.checkBox_fullpath = new CheckBox();
            this.tabControl_formfield = new TabControl();
            this.checkbox_ongrouping = new CheckBox();
            this.ComboBox_break = new TBCommon2.iComboBox2();
            this.ComboBox_gourpby = new TBCommon2.iComboBox2();
            this.ComboBox_fullpath = new TBCommon2.iComboBox2();
            this.tabPage1.SuspendLayout();
            this.groupBox_repeat.SuspendLayout();
            this.tabControl_formfield.SuspendLayout();
            this.SuspendLayout();
            //
            // button_ok
            //
            this.button_ok.Enabled = false;
            this.button_ok.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.button_ok.Location = new Point(219, 203);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new Size(75, 23);
            this.button_ok.TabIndex = 30;
            this.button_ok.Text = "OK";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new EventHandler(this.button_Click);
            //
            // button_cancel
            //
            this.button_cancel.Font = new Font("Tahoma", 8.25F, FontStyle.Regular, GraphicsUnit.Point, ((byte)(0)));
            this.button_cancel.Location = new Point(300, 203);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new Size(75, 23);
            this.button_cancel.TabIndex = 31;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new EventHandler(this.button_Click);
            //
            // tabPage1
            //
            this.tabPage1.Controls.Add(this.groupBox_repeat);
            this.tabPage1.Location = new Point(4, 22);
            this.tabPage1.Name = "tabPage1";
            this.tabPage1.Padding = new Padding(3);
            this.tabPage1.Size = new Size(364, 166);
            this.tabPage1.TabIndex = 0;
            this.tabPage1.Text = "Properties";
            this.tabPage1.UseVisualStyleBackColor = true;
            //
            // groupBox_repeat
            //
            this.groupBox_repeat.Controls.Add(this.checkbox_ongrouping);
            this.groupBox_repeat.Controls.Add(this.ComboBox_break);
            this.groupBox_repeat.Controls.Add(this.ComboBox_gourpby);
            this.groupBox_repeat.Controls.Add(this.ComboBox_fullpath);
            this.groupBox_repeat.Controls.Add(this.label_break);
            this.groupBox_repeat.Controls.Add(this.label_foreach);
            this.groupBox_repeat.Controls.Add(this.label_groupby);
            this.groupBox_repeat.Controls.Add(this.checkBox_fullpath);
            this.groupBox_repeat.ForeColor = SystemColors.MenuHighlight;
            this.groupBox_repeat.Location = new Point(7, 11);
            this.groupBox_repeat.Name = "groupBox_repeat";
            this.groupBox_repeat.Size = new Size(351, 146);
            this.groupBox_repeat.TabIndex = 20;
            this.groupBox_repeat.TabStop = false;
            this.groupBox_repeat.Text = "Repeat For Each";
            //
            // checkBox_sorted
            //
            this.checkBox_sorted.AutoSize = true;
            this.checkBox_sorted.ForeColor = SystemColors.ControlText;
            this.checkBox_sorted.Location = new Point(58, 203);
            this.checkBox_sorted.Name = "checkBox_sorted";
            this.checkBox_sorted.Size = new Size(32, 17);
            this.checkBox_sorted.TabIndex = 5;
            this.checkBox_sorted.Text = "c";
            this.checkBox_sorted.UseVisualStyleBackColor = true;
            this.checkBox_sorted.Visible = false;
            this.checkBox_sorted.CheckedChanged += new EventHandler(this.checkBox_sorted_CheckedChanged);
            //
            // label_break
            //
            this.label_break.AutoSize = true;
            this.label_break.ForeColor = SystemColors.ControlText;
            this.label_break.Location = new Point(9, 116);
            this.label_break.Name = "label_break";
            this.label_break.Size = new Size(46, 13);
            this.label_break.TabIndex = 23;
            this.label_break.Text = "BREAK:";
            this.label_break.Visible = false;
            //
            // label_foreach
            //
            this.label_foreach.AutoSize = true;
            this.label_foreach.ForeColor = SystemColors.ControlText;
            this.label_foreach.Location = new Point(9, 20);
            this.label_foreach.Name = "label_foreach";
            this.label_foreach.Size = new Size(50, 13);
            this.label_foreach.TabIndex = 8;
            this.label_foreach.Text = "For Each";
            //
            // label_groupby
            //
            this.label_groupby.AutoSize = true;
            this.label_groupby.ForeColor = SystemColors.ControlText;
            this.label_groupby.Location = new Point(9, 69);
            this.label_groupby.Name = "label_groupby";
            this.label_groupby.Size = new Size(51, 13);
            this.label_groupby.TabIndex = 6;
            this.label_groupby.Text = "Group By";
            //
            // checkBox_fullpath
            //
            this.checkBox_fullpath.AutoSize = true;
            this.checkBox_fullpath.Checked = true;
            this.checkBox_fullpath.CheckState = CheckState.Checked;
            this.checkBox_fullpath.ForeColor = SystemColors.ControlText;
            this.checkBox_fullpath.Location = new Point(101, 44);
            this.checkBox_fullpath.Name = "checkBox_fullpath";
            this.checkBox_fullpath.Size = new Size(92, 17);
            this.checkBox_fullpath.TabIndex = 2;
            this.checkBox_fullpath.Text = "Absolute Path";
            this.checkBox_fullpath.UseVisualStyleBackColor = true;
            this.checkBox_fullpath.CheckedChanged += new EventHandler(this.checkBox_fullpath_CheckedChanged);
            //
            // tabControl_formfield
            //
            this.tabControl_formfield.Controls.Add(this.tabPage1);
            this.tabControl_formfield.Location = new Point(3, 3);
            this.tabControl_formfield.Name = "tabControl_formfield";
            this.tabControl_formfield.SelectedIndex = 0;
            this.tabControl_formfield.Size = new Size(372, 192);
            this.tabControl_formfield.TabIndex = 0;
            this.tabControl_formfield.SelectedIndexChanged += new EventHandler(this.tabControl_formfield_SelectedIndexChanged);
            //
            // checkbox_ongrouping
            //
            this.checkbox_ongrouping.AutoSize = true;
            this.checkbox_ongrouping.ForeColor = SystemColors.ControlText;
            this.checkbox_ongrouping.Location = new Point(12, 99);
            this.checkbox_ongrouping.Margin = new Padding(0);
            this.checkbox_ongrouping.Name = "checkbox_ongrouping";
            this.checkbox_ongrouping.Size = new Size(80, 17);
            this.checkbox_ongrouping.TabIndex = 34;
            this.checkbox_ongrouping.Text = "checkBox1";
            this.checkbox_ongrouping.UseVisualStyleBackColor = true;
            this.checkbox_ongrouping.CheckedChanged += new EventHandler(this.checkbox_ongrouping_CheckedChanged);
            //
            // ComboBox_break
            //
            this.ComboBox_break.DropDownStyle = ComboBoxStyle.DropDownList;
            this.ComboBox_break.FormattingEnabled = true;
            this.ComboBox_break.Location = new Point(101, 116);
            this.ComboBox_break.Name = "ComboBox_break";
            this.ComboBox_break.Size = new Size(240, 21);
            this.ComboBox_break.TabIndex = 26;
            this.ComboBox_break.Visible = false;
            //
            // ComboBox_gourpby
            //
            this.ComboBox_gourpby.DropDownStyle = ComboBoxStyle.DropDownList;
            this.ComboBox_gourpby.FormattingEnabled = true;
            this.ComboBox_gourpby.Location = new Point(101, 68);
            this.ComboBox_gourpby.Name = "ComboBox_gourpby";
            this.ComboBox_gourpby.Size = new Size(240, 21);
            this.ComboBox_gourpby.TabIndex = 25;
            this.ComboBox_gourpby.SelectedIndexChanged += new EventHandler(this.ComboBox_gourpby_SelectedIndexChanged);
            //
            // ComboBox_fullpath
            //
            this.ComboBox_fullpath.DropDownStyle = ComboBoxStyle.DropDownList;
            this.ComboBox_fullpath.FormattingEnabled = true;
            this.ComboBox_fullpath.Location = new Point(101, 17);
            this.ComboBox_fullpath.Name = "ComboBox_fullpath";
            this.ComboBox_fullpath.Size = new Size(240, 21);
            this.ComboBox_fullpath.TabIndex = 24;
            this.ComboBox_fullpath.SelectedIndexChanged += new EventHandler(this.ComboBox_fullpath_SelectedIndexChanged);
            //
            // SELNORIA_edit_foreach6
            //
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size(378, 233);
            this.Controls.Add(this.button_ok);
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.checkBox_sorted);
            this.Controls.Add(this.tabControl_formfield);
            this.FormBorderStyle = FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "SELNORIA_edit_foreach6";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.Text = "SELNORIA";
            this.tabPage1.ResumeLayout(false);
            this.groupBox_repeat.ResumeLayout(false);
            this.groupBox_repeat.PerformLayout();
            this.tabControl_formfield.ResumeLayout(false);
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public string BvFile
        {
            get { return _bvFile; }
            set { _bvFile = value; }
        }

        public bool IsInATable
        {
            get { return mIsInATable; }
            set { mIsInATable = value; }
        }

        public int PageBreakFieldIndex
        {
            get { return mPageBreakFieldIndex; }
        }

        /// <summary>
        /// True when the break choice differs from mOrigianlPageBreak; index 1 of ComboBox_break is
        /// the page-break item because setBreakCombo always adds it second.
        /// </summary>
        public bool IsPageBreakUpdated
        {
            get
            {
                bool pageBreakOn = false;
                if (ComboBox_break.SelectedIndex == 1)
                {
                    pageBreakOn = true;
                }
                if (mOrigianlPageBreak == pageBreakOn)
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
            set { mPageBreakFieldStr = value; }
        }

        public bool Inserting
        {
            get { return mIsInserting; }
            set { mIsInserting = value; }
        }

        public string Code
        {
            get { return mCode; }
            set { mCode = value; }
        }

        public bool OriginalClicked
        {
            get { return mClicked_original; }
        }

        /// <summary>
        /// Returns mEndFieldIndex unchanged; no shown code assigns it, so it keeps its default of
        /// 0.
        /// </summary>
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
        /// Returns freshly generated code rather than mTagStr; setTagStr only supplies the input
        /// that showDlg copies into mCode.
        /// </summary>
        public string getTagStr()
        {
            return generateCode();
        }

        private string generateCode()
        {
            return "";
        }

        /// <summary>
        /// pIndex is 1-based, so row 1 reads slot 0. A row counts as active only when its element
        /// box has text, an order and a type are chosen, and the element box is enabled.
        /// </summary>
        private bool checkIfSortActive(int pIndex)
        {
            bool active = false;
            int index = pIndex - 1;
            if (mSortc_element_arr[index].Text.Length > 0
                && mSortc_order_arr[index].SelectedIndex >= 0
                && mSortc_type_arr[index].SelectedIndex >= 0
                && mSortc_element_arr[index].Enabled)
            {
                active = true;
            }
            return active;
        }

        private void setSorts2Editor()
        {
        }

        /// <summary>
        /// Turns the element, order and type boxes of all SORTNUM rows on or off together.
        /// </summary>
        private void enableSortUI(bool pflg)
        {
            for (int i = 0; i < SORTNUM; i++)
            {
                mSortc_element_arr[i].Enabled = pflg;
                mSortc_order_arr[i].Enabled = pflg;
                mSortc_type_arr[i].Enabled = pflg;
            }
        }

        /// <summary>
        /// Keeps only the part after the last slash, so "Root/Orders/Order" would give "Order"; a
        /// value with no slash is returned whole.
        /// </summary>
        private string getParentTagStr()
        {
            TreeView treeView = new TreeView();
            string parentTag = "";
            if (mDataPath.Length > 0)
            {
                TalmeTix.XML2Treeview xml2t = new TalmeTix.XML2Treeview();
                xml2t.draw(mDataPath, treeView, true);
                new TBEditFF.Treeview2Combobox();
            }
            if (parentTag.IndexOf("/") >= 0)
            {
                parentTag = parentTag.Substring(parentTag.LastIndexOf("/") + 1);
            }
            return parentTag;
        }

        private void setArrays()
        {
        }

        /// <summary>
        /// Prepares all controls before the form is shown; showDlg calls it after copying mTagStr
        /// into mCode. Any exception is only logged, so the dialog still opens with whatever was
        /// filled in up to that point.
        /// </summary>
        public void setup()
        {
            try
            {
                // Snapshot of the incoming code, used later to tell whether the user changed
                // anything.
                mOriginalCode = mCode;
                MelmeVio.SELNORIAExcelObject excelObject = new MelmeVio.SELNORIAExcelObject();
                // Asks the cell object whether the target is already inside a grouping; this
                // decides whether the path is locked to the on-group item.
                bool flg_OnGrouping = excelObject.isCellInside();
                _log.write("edit_foreach6 flg_OnGrouping: " + flg_OnGrouping.ToString());
                _log.write("edit_foreach6 setup ");
                if (mDataPath.Length > 0)
                {
                    // The schema file must be handed to the drawer before draw, because the sort
                    // handlers later read isbvActive from the same instance.
                    _xml2t.BVFile = _bvFile;
                    _xml2t.draw(mDataPath, mTvw, true);
                    _log.write("edit_foreach6 setup 2");
                    TBEditFF.Treeview2Combobox t2c = new TBEditFF.Treeview2Combobox();
                    _log.write("edit_foreach6 setup 3");
                    // The box starts checked, so only the false branch raises CheckedChanged, and
                    // that handler is what fills ComboBox_fullpath from mTvw with relative paths.
                    if (mSelectedStr.IndexOf("/") >= 0 && !mIsInserting)
                    {
                        checkBox_fullpath.Checked = true;
                    }
                    else
                    {
                        checkBox_fullpath.Checked = false;
                    }
                    _log.write("edit_foreach6 setup 4");
                    t2c.setCombobox(mTvw, ComboBox_gourpby, false);
                    _log.write("edit_foreach6 setup 5");
                    // A blank first entry means no grouping; getFortags emits a plain for-each
                    // when the group-by text is empty.
                    ComboBox_gourpby.Items.Insert(0, "");
                    if (ComboBox_gourpby.SelectedIndex > -1)
                    {
                        // When an item was already selected, its index is raised by one to match
                        // the one-place shift caused by the blank entry.
                        ComboBox_gourpby.SelectedIndex = ComboBox_gourpby.SelectedIndex + 1;
                    }
                    _log.write("edit_foreach6 setup 6");
                    if (ComboBox_gourpby.Text == "")
                    {
                        mOriginalIsGroup = false;
                    }
                    else
                    {
                        mOriginalIsGroup = true;
                    }
                    _log.write("edit_foreach6 setup 7");
                }
                mflg_OnGrouping = flg_OnGrouping;
                mCanBeEnabled = true;
                _log.write("edit_foreach6 setup 8");
                _log.write("edit_foreach6 flg_OnGrouping 2: " + flg_OnGrouping.ToString());
                if (flg_OnGrouping)
                {
                    // Puts the on-group label first and selects it; checking checkbox_ongrouping
                    // then raises UpdateUI, which sees the label is already present and locks the
                    // path controls.
                    ComboBox_fullpath.Items.Insert(0, mOnGroupingStr);
                    ComboBox_fullpath.SelectedIndex = 0;
                    checkbox_ongrouping.Checked = true;
                }
                if (ComboBox_fullpath.Items.Count > 0)
                {
                    ComboBox_fullpath.SelectedIndex = 0;
                }
                // Set before UpdateUI so that handlers fired from here on behave as after setup.
                mSetUpDone = true;
                _log.write("edit_foreach6 setup 9");
                UpdateUI();
                _log.write("edit_foreach6 setup 10");
                _log.write("edit_foreach6 setup 11");
            }
            catch (Exception ex)
            {
                _log.write("edit_foreach6 setup: " + ex.Message);
            }
        }

        /// <summary>
        /// Only for editing: when the generated code differs from the baseline and
        /// checkSortwithoutCG does not object, the code is marked as updated and UpdateUI enables
        /// OK.
        /// </summary>
        private void checkOriginalCode()
        {
            if (mIsInserting)
            {
                return;
            }
            if (mOriginalCode != generateCode())
            {
                if (checkSortwithoutCG())
                {
                    return;
                }
                mCodeUpdated = true;
                UpdateUI();
                tabControl_formfield.SelectedIndex = 2;
            }
        }

        /// <summary>
        /// Marks the code as updated when it was edited by hand or failed validation, so UpdateUI
        /// enables OK.
        /// </summary>
        private void checkManuallyUpdated()
        {
            if (_IsManuallyUpdated || !_IsValid)
            {
                mCodeUpdated = true;
                UpdateUI();
            }
        }

        private bool checkSortwithoutCG()
        {
            return false;
        }

        private void setSorts2UI()
        {
        }

        /// <summary>
        /// Selects the first item whose ComboItem ID equals id. An item that is not a ComboItem
        /// throws a cast exception, which is swallowed and leaves the selection unchanged; no match
        /// also leaves it unchanged.
        /// </summary>
        private void setComboSelect(ComboBox pCombo, int id)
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
        /// When editing, the controls can be enabled only once some path is selected; when
        /// inserting they always can.
        /// </summary>
        private bool checkIfCanBeEnabled()
        {
            if (mIsInserting)
            {
                return true;
            }
            if (ComboBox_fullpath.SelectedIndex >= 0)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Call order matters: setTagStr, setDataPath, BvFile, Inserting and setTranslator should
        /// all be set first. Returns true only when the dialog was closed with OK.
        /// </summary>
        public bool showDlg()
        {
            _log.write("edit_foreach6 showDlg start ");
            mCode = mTagStr;
            setup();
            ShowDialog();
            _log.write("edit_foreach6 showDlg end ");
            return mClicked_ok;
        }

        public string getEndForEachString()
        {
            return mEndFieldString;
        }

        protected void setEndForEachInfo(bool setupFlg)
        {
        }

        /// <summary>
        /// True when grouping was switched on or off compared with setup, for example from a blank
        /// group-by to "Customer", or when the sorted flag differs from its original value; either
        /// means the matching end tag must change as well.
        /// </summary>
        public bool getIfEndUpdateNeeded()
        {
            bool isGroup = false;
            if (ComboBox_gourpby.Text == "")
            {
                isGroup = false;
            }
            else
            {
                isGroup = true;
            }
            if (mOriginalIsGroup != isGroup)
            {
                return true;
            }
            if (_OriginalIsSorted != checkBox_sorted.Checked)
            {
                return true;
            }
            return false;
        }

        /// <summary>
        /// Regenerates the code and makes it the new baseline, so checkOriginalCode compares later
        /// edits against this point rather than against the text the dialog opened with.
        /// </summary>
        private void setCode()
        {
            if (!mSetUpDone)
            {
                return;
            }
            mCode = getTagStr();
            mOriginalCode = mCode;
        }

        /// <summary>
        /// Builds a translation key, for example "repeat" becomes "foreach.repeat".
        /// </summary>
        private string getXliffId(string str)
        {
            return "foreach." + str;
        }

        /// <summary>
        /// Inserting must be set before this call, because it picks the caption. The lookups run in
        /// order, so an exception leaves the earlier texts translated and the later ones, including
        /// mOnGroupingStr and the messages, unchanged.
        /// </summary>
        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            _log.write("setTranslator start");
            try
            {
                if (Inserting)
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
                button_ok.Text = translator.GetTranslation("button_ok");
                button_cancel.Text = translator.GetTranslation("button_cancel");
                mOnGroupingStr = translator.GetTranslation(getXliffId("on_group_item"));
                tabPage1.Text = translator.GetTranslation("formfield.properties");
                mGroupInsideMessage = translator.GetTranslation("message6");
                mMes_TooLongCode = translator.GetTranslation("message3");
                checkbox_ongrouping.Text = translator.GetTranslation("insertfield.ongrouping");
            }
            catch (Exception ex)
            {
                _log.write("setTranslator: " + ex.Message);
            }
            _log.write("setTranslator end");
        }

        /// <summary>
        /// Item IDs are 0 for no break, 1 for page break and 2 for section break; the section item
        /// is added only when secFlg is true. The selection is reset to no break each time.
        /// </summary>
        private void setBreakCombo(bool secFlg)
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
        /// A field inside a table can never take a section break; otherwise the answer depends on
        /// the parent for-each check. The result is also stored in mIsSectionBreakEligible.
        /// </summary>
        private bool checkIfSectionBreakEligible()
        {
            if (mIsInATable)
            {
                mIsSectionBreakEligible = false;
                return mIsSectionBreakEligible;
            }
            if (checkIfParentForEachNotHaveSectionBreak(mCurrentFieldIndex))
            {
                mIsSectionBreakEligible = false;
            }
            else
            {
                mIsSectionBreakEligible = true;
            }
            return mIsSectionBreakEligible;
        }

        public bool checkIfParentForEachNotHaveSectionBreak(int pFieldIndex)
        {
            return false;
        }

        /// <summary>
        /// Shows mGroupInsideMessage when a nested for-each is found together with grouping: on
        /// insert whenever a group-by value is set, on edit only when grouping was switched on or
        /// off since setup.
        /// </summary>
        private void checkHasForEachInside()
        {
            bool hasForEachInside = false;
            bool isGroup = false;
            if (ComboBox_gourpby.Text.Length > 0)
            {
                isGroup = true;
            }
            if (mIsInserting)
            {
                if (isGroup && hasForEachInside)
                {
                    MessageBox.Show(mGroupInsideMessage);
                }
            }
            else if (isGroup != mOriginalIsGroup)
            {
                if (hasForEachInside)
                {
                    MessageBox.Show(mGroupInsideMessage);
                }
            }
        }

        /// <summary>
        /// Keeps the path controls in step with the on-group checkbox and enables the group box and
        /// OK from the state flags. It only ever enables these controls; disabling OK is left to
        /// ComboBox_fullpath_SelectedIndexChanged.
        /// </summary>
        internal void UpdateUI()
        {
            if (checkbox_ongrouping.Checked)
            {
                // setup already put the on-group item first; each later refresh keeps that one.
                if (!ComboBox_fullpath.Items.Contains(mOnGroupingStr))
                    ComboBox_fullpath.Items.Insert(0, mOnGroupingStr);
                ComboBox_fullpath.SelectedIndex = 0;
                ComboBox_fullpath.Enabled = false;
                checkBox_fullpath.Enabled = false;
            }
            else
            {
                try
                {
                    // Remove does nothing when the label is absent. Selecting index 0 throws on an
                    // empty list, which the empty catch absorbs.
                    ComboBox_fullpath.Items.Remove(mOnGroupingStr);
                    ComboBox_fullpath.SelectedIndex = 0;
                }
                catch
                {
                }
                ComboBox_fullpath.Enabled = true;
                checkBox_fullpath.Enabled = true;
            }
            if (!mCodeUpdated && mCanBeEnabled)
            {
                groupBox_repeat.Enabled = true;
            }
            if (mCodeUpdated)
            {
                button_ok.Enabled = true;
            }
        }

        /// <summary>
        /// Builds the start and end tags and writes them with setCell. A failure is shown in a
        /// message box and not rethrown.
        /// </summary>
        private void putForeach()
        {
            try
            {
                _log.write("putForeach start");
                MelmeVio.SELNORIAExcelObject excelObject = new MelmeVio.SELNORIAExcelObject();
                string tag = "";
                string endtag = "";
                getFortags(ref tag, ref endtag);
                excelObject.setCell("", tag, endtag);
                _log.write("putForeach end");
            }
            catch (Exception ex)
            {
                MessageBox.Show("putForeach: " + ex.Message);
            }
        }

        /// <summary>
        /// Worked examples: path "Order/Item" with no group gives select=".//Order/Item" in a
        /// for-each. Path "/Root/Row" keeps the leading slash with no prefix. Path "Order" grouped
        /// by "Customer" gives a for-each-group with select=".//Order" and group-by="./Customer".
        /// In on-group mode the select is current-group() with no prefix.
        /// </summary>
        private void getFortags(ref string tag, ref string endtag)
        {
            try
            {
                _log.write("getFortags start");
                string path = ComboBox_fullpath.Text;
                string groupBy = ComboBox_gourpby.Text;
                string prefix = ".//";
                if (checkbox_ongrouping.Checked)
                {
                    path = "current-group()";
                    prefix = "";
                }
                // An absolute path must not get the ".//" descendant prefix, so the prefix is
                // dropped.
                if (path.StartsWith("/"))
                {
                    prefix = "";
                }
                if (groupBy == "")
                {
                    tag = "<xsl:for-each select=\"" + prefix + path + "\">";
                    endtag = "</xsl:for-each>";
                }
                else
                {
                    // xsl:for-each-group and group-by are XSLT 2.0 constructs, and the end tag
                    // must match the start tag chosen here.
                    tag = "<xsl:for-each-group select=\"" + prefix + path + "\" group-by=\"./" + groupBy + "\">";
                    endtag = "</xsl:for-each-group>";
                }
                _log.write("getFortags end");
            }
            catch (Exception ex)
            {
                _log.write("getFortags: " + ex.Message);
            }
        }

        /// <summary>
        /// Colours each sort row by checkIfSortActive, passing the 1-based row number: highlighted
        /// when the row is complete, grey otherwise.
        /// </summary>
        private void UpdateSortUI()
        {
            Color color = SystemColors.GrayText;
            for (int i = 0; i < SORTNUM; i++)
            {
                if (checkIfSortActive(i + 1))
                {
                    color = SystemColors.MenuHighlight;
                }
                else
                {
                    color = SystemColors.GrayText;
                }
                mLinel_arr[i].BackColor = color;
                mSortbyl_arr[i].ForeColor = color;
            }
        }

        /// <summary>
        /// Sort changes first refresh the code baseline and then recolour the rows.
        /// </summary>
        private void sortUpdated()
        {
            setCode();
            UpdateSortUI();
        }

        /// <summary>
        /// Returns true when the code is too long, meaning longer than 393 characters, after
        /// showing mMes_TooLongCode; false means the length is acceptable.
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
        /// Dispatches on the control Name rather than the reference. putForeach reports its own
        /// errors, and mClicked_ok is set to true after it in either case. Every branch then closes
        /// the form.
        /// </summary>
        private void button_Click(object sender, EventArgs e)
        {
            if (((Button)sender).Name == "button_ok")
            {
                putForeach();
                mClicked_ok = true;
            }
            else if (((Button)sender).Name == "button_cancel")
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
        /// OK is enabled only while a non-empty path is selected; this is the one shown place that
        /// disables it again.
        /// </summary>
        private void ComboBox_fullpath_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (ComboBox_fullpath.Text.Length > 0)
            {
                button_ok.Enabled = true;
                return;
            }
            button_ok.Enabled = false;
        }

        /// <summary>
        /// Rebuilds the path list with absolute or relative paths from mTvw, then restores the
        /// previous position by index, not by text.
        /// </summary>
        private void checkBox_fullpath_CheckedChanged(object sender, EventArgs e)
        {
            int selectedIndex = ComboBox_fullpath.SelectedIndex;
            TBEditFF.Treeview2Combobox t2c = new TBEditFF.Treeview2Combobox();
            bool fullPath = true;
            if (checkBox_fullpath.Checked)
            {
                fullPath = true;
            }
            else
            {
                fullPath = false;
            }
            t2c.AddType = TBEditFF.Treeview2Combobox.AddTypes.HasChild;
            t2c.setSelectedValue(mSelectedStr);
            t2c.setCombobox(mTvw, ComboBox_fullpath, fullPath);
            ComboBox_fullpath.SelectedIndex = selectedIndex;
            ComboBox_fullpath.RefreshDropDownWith();
        }

        /// <summary>
        /// In on-group mode the path combo is locked on item 0 and never changes, so a group-by
        /// change is what enables OK here.
        /// </summary>
        private void ComboBox_gourpby_SelectedIndexChanged(object sender, EventArgs e)
        {
            setCode();
            if (!ComboBox_fullpath.Enabled && ComboBox_fullpath.SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }
        }

        private void checkBox_section_break_CheckedChanged(object sender, EventArgs e)
        {
            setCode();
            if (!ComboBox_fullpath.Enabled && ComboBox_fullpath.SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }
        }

        private void TextBox_code_TextChanged(object sender, EventArgs e)
        {
            UpdateUI();
        }

        /// <summary>
        /// Returning to the first tab refreshes the controls, regenerates the code and re-enables
        /// OK.
        /// </summary>
        private void tabControl_formfield_SelectedIndexChanged(object sender, EventArgs e)
        {
            UpdateUI();
            setCode();
            if (sender is TabControl && ((TabControl)sender).SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }
        }

        private void tabPage2_Click(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Handles the sort element boxes, whose names end in the 1-based row digit;
        /// "ComboBox_element_3" gives index 2, and only one digit is read. With schema data the
        /// sort type comes from the field type, otherwise default type and order are filled in.
        /// Errors are swallowed, and sortUpdated runs in every case.
        /// </summary>
        private void sortComboChanged(object sender, EventArgs e)
        {
            try
            {
                if (mSetUpDone)
                {
                    ComboBox combo = sender as ComboBox;
                    if (combo.Name.StartsWith("ComboBox_element_") && combo.SelectedIndex > -1)
                    {
                        int index = int.Parse(combo.Name.Substring(combo.Name.Length - 1)) - 1;
                        if (_xml2t.isbvActive)
                        {
                            setBV2Sort(index);
                        }
                        else
                        {
                            setDefaultSortItems(index);
                        }
                    }
                }
            }
            catch
            {
            }
            sortUpdated();
        }

        /// <summary>
        /// Clearing mSetUpDone stops the SelectedIndex changes below from re-running this logic
        /// through sortComboChanged; finally restores it even after an exception.
        /// </summary>
        private void setDefaultSortItems(int pInd)
        {
            if (!mSetUpDone)
            {
                return;
            }
            try
            {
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
        /// Chooses the sort type from the schema type of the chosen node: "xs:string" or "xs:date"
        /// select type 0, and any other type, such as "xs:int", selects type 1. mSetUpDone is
        /// cleared for the same re-entry reason as in setDefaultSortItems.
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
                TalmeTix.ComboItem item = (TalmeTix.ComboItem)mSortc_element_arr[pInd].SelectedItem;
                TalmeTix.TreeNodeItem node = (TalmeTix.TreeNodeItem)item.Value;
                string type = node.Type;
                bool isNumber = true;
                if (type.IndexOf("string") > 0)
                {
                    isNumber = false;
                }
                else if (type.IndexOf("date") > 0)
                {
                    isNumber = false;
                }
                if (isNumber)
                {
                    mSortc_type_arr[pInd].SelectedIndex = 1;
                }
                else
                {
                    mSortc_type_arr[pInd].SelectedIndex = 0;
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
        /// A section break (item ID 2) turns off and locks the sorted option; the other break types
        /// unlock it.
        /// </summary>
        private void ComboBox_break_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (((TalmeTix.ComboItem)ComboBox_break.SelectedItem).ID == 2)
            {
                checkBox_sorted.Enabled = false;
                checkBox_sorted.Checked = false;
            }
            else
            {
                checkBox_sorted.Enabled = true;
            }
            UpdateUI();
            if (!ComboBox_fullpath.Enabled && ComboBox_fullpath.SelectedIndex == 0)
            {
                button_ok.Enabled = true;
            }
        }

        /// <summary>
        /// Locking or unlocking the path controls is done entirely by UpdateUI.
        /// </summary>
        private void checkbox_ongrouping_CheckedChanged(object sender, EventArgs e)
        {
            UpdateUI();
        }
    }
}
