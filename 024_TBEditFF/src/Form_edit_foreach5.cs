/*
 * Runs a modal dialog that edits one for-each tag: the node to repeat over, an optional group-by
 * node, up to four sort keys and a break kind, with the tag text rebuilt through
 * ForEachTagEditor2. showDlg builds a TagManager from the field strings, runs setup to fill the
 * combos from the data file's tree, then shows the form. Each control change calls setCode, which
 * regenerates the tag into the code box and resets mOriginalCode, so generated text never counts
 * as a hand edit. Once the user types their own code, the visual controls are disabled and
 * getTagStr returns the typed text instead. mSetUpDone keeps handlers that fire while combos are
 * filled from overwriting the code.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TalmeTix;
using TelvaNia;

namespace TBEditFF {
    public partial class Form_edit_foreach5 : Form {
        /// <summary>
        /// Number of sort rows on the Sort tab; each array built in setArrays holds one control per
        /// row.
        /// </summary>
        const int SORTNUM = 4;

        /// <summary>
        /// Set by the caller through Inserting; a new tag takes its node from the fields' common
        /// parent and skips the end and page-break lookups.
        /// </summary>
        bool mIsInserting;
        /// <summary>
        /// False until setup has filled every control, and cleared briefly by setBV2Sort; setCode
        /// does nothing while it is false.
        /// </summary>
        bool mSetUpDone;
        /// <summary>
        /// True while the code box differs from the last generated code, meaning the user edited
        /// the tag by hand.
        /// </summary>
        bool mCodeUpdated;
        bool mClicked_ok;
        ForEachTagEditor2 mFETagEditor;
        bool mClicked_original;
        /// <summary>
        /// Whether a group-by node was set when the dialog opened; compared later to detect
        /// grouping being switched on or off.
        /// </summary>
        bool mOriginalIsGroup;
        /// <summary>
        /// Field and in-field positions of the matching end tag, found by setEndForEachInfo(true)
        /// when editing.
        /// </summary>
        int mEndFieldIndex;
        int mEndFieldInsideIndex;
        /// <summary>
        /// True when editing a tag whose block already held a page break; IsPageBreakUpdated
        /// compares the current choice against it.
        /// </summary>
        bool mOrigianlPageBreak;
        string mMes_TooLongCode = "";
        string mGroupInsideMessage = "";
        /// <summary>
        /// False when the tag can only be edited as raw code; UpdateUI then keeps the group box and
        /// sort rows disabled.
        /// </summary>
        bool mCanBeEnabled = true;
        string mStringToDisplay = "";
        string mCode = "";
        string mDataPath = "";
        /// <summary>
        /// Tree built from the data file in setup and reused to refill the for-each combo when the
        /// absolute-path box changes.
        /// </summary>
        TreeView mTvw = new TreeView();
        string mSelectedStr = "";
        string mTagStr = "";
        string mGroupByStr = "";
        string mEndFieldString = "";
        /// <summary>
        /// Position of an existing page-break tag inside the block; -1 means none was found.
        /// </summary>
        int mPageBreakFieldIndex = -1;
        int mPageBreakFieldInsideIndex = -1;

        TagManager mTm;
        TagInfo mTi;

        /// <summary>
        /// Translated text shown as the only for-each choice when the tag sits inside a grouping.
        /// </summary>
        string mOnGroupingStr = "";
        bool mflg_OnGrouping;
        string mOriginalCode = "";
        int mCurrentFieldIndex;

        string mNoBreakStr = "";
        string mPageBreakStr = "";
        string mSectionBreakStr = "";

        string mPageBreakFieldStr = "";

        /// <summary>
        /// Parallel arrays indexed by sort row 0 to 3, filled in setArrays so loops can treat the
        /// four rows alike.
        /// </summary>
        ComboBox[] mSortc_element_arr;
        ComboBox[] mSortc_order_arr;
        ComboBox[] mSortc_type_arr;
        Label[] mSortbyl_arr;
        Label[] mLinel_arr;

        /// <summary>
        /// Whether the break combo offers a third entry for section break.
        /// </summary>
        bool mIsSectionBreakEligible = true;
        private string _bvFile = "";
        bool mIsInATable;
        XML2Treeview _xml2t = new XML2Treeview();

        public string BvFile {
            get{return _bvFile;}
            set{_bvFile = value;}
        }
        public bool IsInATable {
            get{ return mIsInATable; }
            set{ mIsInATable = value; }
        }

        public int PageBreakFieldIndex {
            get { return mPageBreakFieldIndex; }
        }

        /// <summary>
        /// Example: the block opened with a page break (mOrigianlPageBreak true) and the user picks
        /// "no break" (index 0), so flg is false, the two differ and this returns true.
        /// </summary>
        public bool IsPageBreakUpdated {
            get {
                bool flg = false;
                if (ComboBox_break.SelectedIndex == 1) {
                    flg = true;
                }
                if (mOrigianlPageBreak == flg) {
                    return false;
                }
                return true;
            }
        }
        /// <summary>
        /// Index 1 is the page-break entry; setBreakCombo adds entries with IDs 0, 1 and 2 in
        /// order, so index and ID match.
        /// </summary>
        public bool IsPageBreakOn {
            get {
                if (ComboBox_break.SelectedIndex == 1) {
                    return true;
                }
                return false;
            }
        }

        public string PageBreakFieldString {
            get { return mPageBreakFieldStr; }
            set { mPageBreakFieldStr = value; }
        }
        public bool Inserting {
            set { mIsInserting = value; }
            get { return mIsInserting; }
        }

        public string Code {
            get { return mCode; }
            set { mCode = value; }
        }
        /// <summary>
        /// The getter reads the text box each time, so it reflects the user's latest edit rather
        /// than the value first set.
        /// </summary>
        public string StringToDisplay {
            get {
                mStringToDisplay = TextBox_text.Text;
                return mStringToDisplay;
            }
            set { 
                mStringToDisplay = value;
                TextBox_text.Text = mStringToDisplay;
            }
        }

        public bool OriginalClicked {
            get { return mClicked_original; }
        }

        /// <summary>
        /// setArrays must follow InitializeComponent, because it stores references to controls that
        /// only exist afterwards.
        /// </summary>
        public Form_edit_foreach5() {
            InitializeComponent();

            setArrays();
        }

        public int getEndFieldIndex() {
            return mEndFieldIndex;
        }

        public void setTagStr(string pStr) {
            mTagStr = pStr;
        }
        public void setDataPath(string pPath) {
            mDataPath = pPath;
        }

        /// <summary>
        /// Hand-edited code and tags that cannot be enabled are returned as typed; otherwise the
        /// editor is updated from the controls and asked for fresh tag text. A disabled for-each
        /// combo means the tag sits inside a grouping, so IsOnGroup is set instead of a node name.
        /// Break index 2 is the section-break entry.
        /// </summary>
        public string getTagStr() {
            if (mCodeUpdated) {
                return TextBox_code.Text;
            }
            if (!mCanBeEnabled) {
                return TextBox_code.Text;
            }
            if (!ComboBox_fullpath.Enabled) {
                mFETagEditor.IsOnGroup = true;
            }
            else {
                mFETagEditor.ForEachNode = ComboBox_fullpath.Text;
            }
            mFETagEditor.GroupByNode = ComboBox_gourpby.Text;
            if (ComboBox_break.SelectedIndex == 2) {
                mFETagEditor.SectionBreak = true;
            }
            else {
                mFETagEditor.SectionBreak = false;
            }
            setSorts2Editor();

            return mFETagEditor.getTagStr();
        }
        /// <summary>
        /// pIndex is 1-based. A row counts only when it has an element name, an order and a type
        /// chosen, and its element combo is enabled, so while sorting is disabled for hand-edited
        /// code no row is active.
        /// </summary>
        private bool checkIfSortActive(int pIndex) {
            bool flg = false;
            int index = pIndex - 1;
            if ((mSortc_element_arr[index].Text.Length > 0) &&
                 (mSortc_order_arr[index].SelectedIndex >= 0) &&
                 (mSortc_type_arr[index].SelectedIndex >= 0) &&
                 (mSortc_element_arr[index].Enabled)) {
                flg = true;
            }
            return flg;
        }
        /// <summary>
        /// Clears the editor's sorts and passes each active row to setSort in row order, skipping
        /// inactive rows; if rows 1 and 3 are filled and row 2 is empty, two sorts are set, and row
        /// 3's comes second. The ComboItem IDs 0 and 1 added in setTranslator are cast to SortOrder
        /// and SortType.
        /// </summary>
        private void setSorts2Editor() {
            mFETagEditor.clearSorts();
            for (int i = 0; i < SORTNUM; i++) {
                if (checkIfSortActive(i + 1)) {
                    TagSort ts = new TagSort("");
                    ts.ElementName = mSortc_element_arr[i].Text;
                    ts.Order = (SortOrder)((ComboItem)mSortc_order_arr[i].Items[mSortc_order_arr[i].SelectedIndex]).ID;
                    ts.Type = (SortType)((ComboItem)mSortc_type_arr[i].Items[mSortc_type_arr[i].SelectedIndex]).ID;
                    mFETagEditor.setSort(ts);
                }
            }
        }
        private void enableSortUI(bool pflg) {
            for (int i = 0; i < SORTNUM; i++) {
                mSortc_element_arr[i].Enabled = pflg;
                mSortc_order_arr[i].Enabled = pflg;
                mSortc_type_arr[i].Enabled = pflg;
            }
        }

        /// <summary>
        /// Used when inserting. It draws the data file into a throwaway tree, looks up a node for
        /// each tag's inside text across every field, and narrows parentNode to the common parent
        /// of all nodes found. Any tag whose lookup or cast throws is skipped by the empty catch.
        /// </summary>
        private string getParentTagStr() {
            TreeView xmlTvw = new TreeView();
            string parentNode = "";
            if (mDataPath.Length > 0) {
                XML2Treeview xml2 = new XML2Treeview();
                xml2.draw(mDataPath, xmlTvw,true);
                for(int i=0; i<mTm.Count;i++){
                    for (int k = 0; mTm[i].Count > k; k++) {
                        Tag tag = mTm[i, k];
                        try {
                            TreeNode tn = xml2.selectSingleNodeByName(tag.InsideText, null);
                            if (tn.Text.Length < 1) {
                                continue;
                            }
                            if (parentNode.Length < 1) {
                                parentNode = ((TreeNodeItem)tn.Tag).OriginalFullPath;
                            }
                            tn = xml2.getCommonParentNode(parentNode, ((TreeNodeItem)tn.Tag).OriginalFullPath);
                            parentNode = ((TreeNodeItem)tn.Tag).OriginalFullPath;
                        }
                        catch {
                        }
                    }
                }
            }
            // Only the last path segment is returned; for example "root/items/item" becomes
            // "item". With no data path or no match the result stays empty.
            if (parentNode.IndexOf("/") >= 0) {
                parentNode = parentNode.Substring(parentNode.LastIndexOf("/") + 1);
            }
            return parentNode;
        }
        private void setArrays() {
            mSortc_element_arr = new ComboBox[SORTNUM];
            mSortc_element_arr[0] = ComboBox_element_1;
            mSortc_element_arr[1] = ComboBox_element_2;
            mSortc_element_arr[2] = ComboBox_element_3;
            mSortc_element_arr[3] = ComboBox_element_4;
            mSortc_order_arr = new ComboBox[SORTNUM];
            mSortc_order_arr[0] = ComboBox_order_1;
            mSortc_order_arr[1] = ComboBox_order_2;
            mSortc_order_arr[2] = ComboBox_order_3;
            mSortc_order_arr[3] = ComboBox_order_4;
            mSortc_type_arr = new ComboBox[SORTNUM];
            mSortc_type_arr[0] = ComboBox_type_1;
            mSortc_type_arr[1] = ComboBox_type_2;
            mSortc_type_arr[2] = ComboBox_type_3;
            mSortc_type_arr[3] = ComboBox_type_4;
            mSortbyl_arr = new Label[SORTNUM];
            mSortbyl_arr[0] = label_sort_by1;
            mSortbyl_arr[1] = label_sort_by2;
            mSortbyl_arr[2] = label_sort_by3;
            mSortbyl_arr[3] = label_sort_by4;
            mLinel_arr = new Label[SORTNUM];
            mLinel_arr[0] = label_line_1;
            mLinel_arr[1] = label_line_2;
            mLinel_arr[2] = label_line_3;
            mLinel_arr[3] = label_line_4;
        }

        /// <summary>
        /// Expects setTranslator to have run already, because the break labels and the order and
        /// type combo items come from it; without them setComboSelect finds nothing to select.
        /// </summary>
        public void setup() {

            // Baseline for TextChanged: code equal to this is not treated as a hand edit.
            mOriginalCode = mCode;

            ForEachTagEditor2 ft = new ForEachTagEditor2(mTagStr);
            mSelectedStr = ft.ForEachNode;

            // When inserting, the node comes from the fields' common parent instead of the parsed
            // tag, and the Word properties button is hidden.
            if (mIsInserting) {
                mSelectedStr = getParentTagStr();
                button_original.Visible = false;
            }
            else {
                button_original.Visible = true;
            }

            bool flg_forstart = false;
            bool flg_forGroup = false;
            if (mDataPath.Length > 0) {
                _xml2t.BVFile = _bvFile;
                _xml2t.draw(mDataPath, mTvw,true);
                Treeview2Combobox t2c = new Treeview2Combobox();
                bool flg_fullpath = false;
                // A "/" in the node name means it was stored as a path, so the list is built with
                // absolute paths. Changing Checked here can fire checkBox_fullpath_CheckedChanged,
                // which refills the for-each combo.
                if ((mSelectedStr.IndexOf("/") >= 0) && !mIsInserting) {
                    flg_fullpath = true;
                    checkBox_fullpath.Checked = true;
                }
                else {
                    checkBox_fullpath.Checked = false;
                }

                mGroupByStr = ft.GroupByNode;
                // Group-by nodes are stored relative to the for-each node ("./name"), but the
                // combo lists bare names, so the prefix is removed before matching.
                if (mGroupByStr.StartsWith("./")) {
                    mGroupByStr = mGroupByStr.Substring(2);
                }
                t2c.AddType = Treeview2Combobox.AddTypes.NoChild;
                t2c.setSelectedValue(mGroupByStr);
                t2c.setCombobox(mTvw, ComboBox_gourpby,false);
                // The blank entry at position 0 stands for "no grouping". When a node was matched,
                // the selection is moved one up so it points at the same node after the insert.
                ComboBox_gourpby.Items.Insert(0,"");
                if (ComboBox_gourpby.SelectedIndex > -1) {
                    ComboBox_gourpby.SelectedIndex = ComboBox_gourpby.SelectedIndex + 1;
                }
                else if(!mIsInserting && (mGroupByStr.Length > 0)){
                    tabControl_formfield.SelectedIndex = 2;
                }
                if (ComboBox_gourpby.Text == "") {
                    mOriginalIsGroup = false;
                }
                else {
                    mOriginalIsGroup = true;
                }
                checkBox_section_break.Checked = ft.SectionBreak;
                flg_forGroup = ft.IsOnGroup;
                mFETagEditor = ft;

                TagInfo ti = new TagInfo(ref mTm);
                // A for-each inside a grouping has no node of its own: the node combo and
                // absolute-path box are locked, and the combo later shows only mOnGroupingStr.
                if (ti.IsOnGouping(mCurrentFieldIndex)) {
                    flg_forstart = true;
                    ComboBox_fullpath.Enabled = false;
                    checkBox_fullpath.Enabled = false;
                    button_ok.Enabled = true;
                }
                else {
                    t2c.AddType = Treeview2Combobox.AddTypes.HasChild;
                    t2c.setSelectedValue(mSelectedStr);
                    t2c.setCombobox(mTvw, (ComboBox)ComboBox_fullpath, flg_fullpath);
                    // A node name missing from the list is still shown as typed, so it is not lost
                    // when the tag is rebuilt.
                    if (ComboBox_fullpath.SelectedIndex < 0) {
                        ComboBox_fullpath.Text = mSelectedStr;
                    }
                    ComboBox_fullpath.Enabled = true;
                    checkBox_fullpath.Enabled = true;
                    // Only the outermost for-each may switch between absolute and relative paths.
                    if (!ti.isTopForEach(mCurrentFieldIndex)) {
                        checkBox_fullpath.Enabled = false;
                    }
                }
                mTi = ti;

                t2c.AddType = Treeview2Combobox.AddTypes.NoChild;
                t2c.setSelectedValue("");
                // The sort element combos list leaf nodes with nothing preselected; setSorts2UI
                // then fills them from the parsed tag.
                foreach (ComboBox cb in mSortc_element_arr) {
                    t2c.setCombobox(mTvw, cb, false, true);
                }
                setSorts2UI();
            }
            TextBox_code.Text = mCode;
            mflg_OnGrouping = flg_forstart;
            // Raw-code-only tags open on the Advanced tab with OK enabled, because the visual
            // controls stay disabled for them.
            mCanBeEnabled = checkIfCanBeEnabled();
            if (!mCanBeEnabled) {
                button_ok.Enabled = true;
                tabControl_formfield.SelectedIndex = 2;
            }
            if (flg_forstart) {
                ComboBox_fullpath.Items.Insert(0, mOnGroupingStr);
                ComboBox_fullpath.SelectedIndex = 0;
            }
            // When the tag's own on-group flag disagrees with where the tag sits, it opens on the
            // Advanced tab with OK disabled until the code is corrected.
            if (flg_forGroup != flg_forstart) {
                tabControl_formfield.SelectedIndex = 2;
                button_ok.Enabled = false;
            }

            // Must be set before setCode, which returns early while mSetUpDone is false.
            mSetUpDone = true;
            if (mIsInserting && (mCode.Length == 0)) {
                setCode(); 
            }
            setBreakCombo(checkIfSectionBreakEligible());
            if (mIsInserting) { 
                setComboSelect(ComboBox_break,0);
            }
            else if (ft.SectionBreak) {
                setComboSelect(ComboBox_break, 2);
            }
            else {
                // Editing a tag without a section break: the end tag and any page break in the
                // block are located, and an existing page break preselects entry 1.
                setEndForEachInfo(true);
                if (mPageBreakFieldIndex >= 0) {
                    setComboSelect(ComboBox_break, 1);
                    mOrigianlPageBreak = true;
                }
                else {
                    setComboSelect(ComboBox_break,0);
                }
            }
            UpdateUI();
        }
        /// <summary>
        /// Fills rows from sort 0 upward and stops at the first unset sort, so loaded sorts always
        /// fill the top rows without gaps.
        /// </summary>
        private void setSorts2UI() {
            for (int i = 0; i < SORTNUM; i++) {
                TagSort ts = mFETagEditor.getSort(i);
                if (ts.IsSet) {
                    mSortc_element_arr[i].Text = ts.ElementName;
                    setComboSelect(mSortc_order_arr[i], (int)ts.Order);
                    setComboSelect(mSortc_type_arr[i], (int)ts.Type);
                }
                else {
                    break;
                }
            }
        }
        /// <summary>
        /// Selects the item whose ComboItem ID equals id, not the item at that position. If no ID
        /// matches, or an item is not a ComboItem, the selection is left as it was.
        /// </summary>
        private void setComboSelect(ComboBox pCombo, int id) {
            try {
                for (int i = 0; i < pCombo.Items.Count; i++) {
                    if ((((ComboItem)pCombo.Items[i]).ID == id)) {
                        pCombo.SelectedIndex = i;
                        break;
                    }
                }
            }
            catch { 
            }
        }

        /// <summary>
        /// Decides whether the visual controls may drive the tag. A new tag always can. Tags
        /// defined on a table column or cell can only be edited as code. A grouping tag, a node
        /// found in the list, or a plain for-each that sits inside a grouping can also be edited.
        /// </summary>
        private bool checkIfCanBeEnabled() {
            if (mIsInserting) {
                return true;
            }
            if (mFETagEditor.AtDefinition == ForEachATDef.COLUMN) {
                return false;
            }
            if (mFETagEditor.AtDefinition == ForEachATDef.CELL) {
                return false;
            }
            if (mFETagEditor.IsOnGroup) {
                return true;
            }
            if (ComboBox_fullpath.SelectedIndex >= 0) {
                return true;
            }
            if (!mFETagEditor.IsOnGroup && mflg_OnGrouping) {
                return true;
            }
            return false;
        }
        /// <summary>
        /// selIndex is the field of the tag being edited. The result is true only when OK closed
        /// the dialog after passing the length check.
        /// </summary>
        public bool showDlg(string[] pStrArr, int selIndex) {
            mTm = new TagManager(pStrArr);
            mCurrentFieldIndex = selIndex;
            mCode = mTagStr;
            setup();
            this.ShowDialog();

            return mClicked_ok;
        }

        public string getEndForEachString() {
            return mEndFieldString;
        }
        /// <summary>
        /// With setupFlg true, used once in setup when editing, it finds the end tag and then any
        /// page break between this field and that end. With false, used on OK, it builds the
        /// end-tag text, whose group flag follows the group-by combo, and the page-break tag text.
        /// </summary>
        protected void setEndForEachInfo(bool setupFlg) {
            if (setupFlg) {
                if (mIsInserting) {
                    return;
                }
                ForEachEndTagEditor2 eftEdit = new ForEachEndTagEditor2(ref mTm, mCurrentFieldIndex);
                eftEdit.setup();
                mEndFieldIndex = eftEdit.EndFieldIndex;
                mEndFieldInsideIndex = eftEdit.EndFieldInsideIndex;

                PageBreakTagEditor ptEdit = new PageBreakTagEditor(ref mTm, mCurrentFieldIndex, 0, mEndFieldIndex, mEndFieldInsideIndex);
                ptEdit.setup();
                mPageBreakFieldIndex = ptEdit.FieldIndex;
                mPageBreakFieldInsideIndex = ptEdit.FieldInsideIndex;
            }
            else {
                bool flg = false;
                if (ComboBox_gourpby.Text == "") {
                    flg = false;
                }
                else {
                    flg = true;
                }
                if (mIsInserting) {
                    TagEndForEach ett = new TagEndForEach("");
                    ett.IsGroup = flg;
                    mEndFieldString = ett.generate();
                    TagPageBreak ptb = new TagPageBreak("");
                    mPageBreakFieldStr = ptb.generate();
                }
                else {
                    ForEachEndTagEditor2 eftEdit = new ForEachEndTagEditor2(ref mTm, mCurrentFieldIndex);
                    eftEdit.IsGroup = flg;
                    eftEdit.EndFieldIndex = mEndFieldIndex;
                    eftEdit.EndFieldInsideIndex = mEndFieldInsideIndex;
                    mEndFieldString = eftEdit.getTagString();
                    if (!mOrigianlPageBreak) {
                        TagPageBreak ittb = new TagPageBreak("");
                        mPageBreakFieldStr = ittb.generate();
                    }
                    else {
                        // When the page break shares a field with the end tag, the end-tag edit is
                        // applied to mTm before the page-break editor is built over that same
                        // field.
                        if (mPageBreakFieldIndex == mEndFieldIndex) {
                            eftEdit.updateTagManager();
                        }
                        PageBreakTagEditor ptEdit = new PageBreakTagEditor(ref mTm, mCurrentFieldIndex, 0, mEndFieldIndex, mEndFieldInsideIndex);
                        ptEdit.FieldIndex = mPageBreakFieldIndex;
                        ptEdit.FieldInsideIndex = mPageBreakFieldInsideIndex;
                        if (ComboBox_break.SelectedIndex == 1) {
                            ptEdit.IsPageBreakOn = true;
                        }
                        else {
                            ptEdit.IsPageBreakOn = false;
                        }
                        mPageBreakFieldStr = ptEdit.getTagString();
                    }
                }
            }
        }

        /// <summary>
        /// True only when grouping was switched on or off; for example the tag opened with no
        /// group-by and now has "item" selected.
        /// </summary>
        public bool getIfEndUpdateNeeded() {
            bool flg = false;
            if (ComboBox_gourpby.Text == "") {
                flg = false;
            }
            else {
                flg = true;
            }
            if (mOriginalIsGroup == flg) {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Resetting mOriginalCode before the text is set means the TextChanged that follows sees
        /// equal text and leaves mCodeUpdated false.
        /// </summary>
        private void setCode() {
            if (!mSetUpDone) {
                return;
            }
            mCode = getTagStr(); 
            mOriginalCode = mCode;
            TextBox_code.Text = mCode;
        }

        string getXliffId(string str) {
            return "foreach." + str;
        }

        /// <summary>
        /// Appends the order and type items to each sort row's combos on every call, so calling it
        /// twice would list each choice twice. The IDs 0 and 1 are the values cast to SortOrder and
        /// SortType.
        /// </summary>
        public void setTranslator(XliffTranslator translator) {
            label_code.Text = translator.GetTranslation("formfield.code");
            label_text.Text = translator.GetTranslation("formfield.text_to_display");
            this.Text = translator.GetTranslation("caption_bip_properties");
            groupBox_repeat.Text = translator.GetTranslation(getXliffId("repeat"));
            label_foreach.Text = translator.GetTranslation(getXliffId("foreach"));
            label_groupby.Text = translator.GetTranslation(getXliffId("group_by"));
            checkBox_fullpath.Text = translator.GetTranslation(getXliffId("absolute_path"));
            button_original.Text = translator.GetTranslation("button_word_properties");
            button_ok.Text = translator.GetTranslation("button_ok");
            button_cancel.Text = translator.GetTranslation("button_cancel");
            mOnGroupingStr = translator.GetTranslation(getXliffId("on_group_item"));

            label_sort_by1.Text = translator.GetTranslation("sort.sort_by");
            for (int i = 1; i < SORTNUM; i++) {
                mSortbyl_arr[i].Text = translator.GetTranslation("sort.then_by");
            }
            for (int i = 0; i < SORTNUM; i++) {
                mSortc_order_arr[i].Items.Add(new ComboItem(0, translator.GetTranslation("sort.ascending")));
                mSortc_order_arr[i].Items.Add(new ComboItem(1, translator.GetTranslation("sort.descending")));
                mSortc_type_arr[i].Items.Add(new ComboItem(0, translator.GetTranslation("sort.type_date_text")));
                mSortc_type_arr[i].Items.Add(new ComboItem(1, translator.GetTranslation("sort.number")));
            }
            tabPage1.Text = translator.GetTranslation("formfield.properties");
            tabPage2.Text = translator.GetTranslation("sort.sort");
            tabPage3.Text = translator.GetTranslation("formfield.advanced");

            mGroupInsideMessage = translator.GetTranslation("message6");
            mMes_TooLongCode = translator.GetTranslation("message3");
            label_break.Text = translator.GetTranslation(getXliffId("break"));
            mNoBreakStr = translator.GetTranslation(getXliffId("nobreak"));
            mPageBreakStr = translator.GetTranslation(getXliffId("page"));
            mSectionBreakStr = translator.GetTranslation(getXliffId("section"));
        }

        /// <summary>
        /// Items are added with IDs equal to their positions, which lets code elsewhere test
        /// SelectedIndex 1 for page break and 2 for section break. The selection is reset to "no
        /// break".
        /// </summary>
        void setBreakCombo(bool secFlg) {
            ComboBox_break.Items.Clear();
            ComboBox_break.Items.Add(new ComboItem(0,mNoBreakStr));
            ComboBox_break.Items.Add(new ComboItem(1, mPageBreakStr));
            if (secFlg) {
                ComboBox_break.Items.Add(new ComboItem(2, mSectionBreakStr));
            }
            ComboBox_break.SelectedIndex = 0;
        }
        /// <summary>
        /// A section break is not offered inside a table, nor when the enclosing for-each has none.
        /// </summary>
        bool checkIfSectionBreakEligible() {
            if (mIsInATable) {
                mIsSectionBreakEligible = false;
                return mIsSectionBreakEligible;
            }
            if (checkIfParentForEachNotHaveSectionBreak(mCurrentFieldIndex)) {
                mIsSectionBreakEligible = false;
            }
            else {
                mIsSectionBreakEligible = true;
            }
            return mIsSectionBreakEligible;
        }
        /// <summary>
        /// Walks the tags in field order, pushing each for-each and popping at each end tag. At the
        /// first tag of field pFieldIndex the stack top is the innermost open for-each; the result
        /// is true only when that exists and lacks a section break. Any exception, such as a pop on
        /// an empty stack, gives false.
        /// </summary>
        public bool checkIfParentForEachNotHaveSectionBreak(int pFieldIndex) {
            try {
                Stack<TagForEach> stk = new Stack<TagForEach>();
                for (int i = 0; i < mTm.Count; i++) {
                    for (int k = 0; mTm[i].Count > k; k++) {
                        if (i == pFieldIndex) {
                            if (stk.Count == 0) {
                                return false;
                            }
                            TagForEach tfe = stk.Pop();
                            if (tfe.SectionBreak) {
                                return false;
                            }
                            return true;
                        }
                        Tag tag = mTm[i, k];
                        if (tag is TagForEach) {
                            stk.Push((TagForEach)tag);
                        }
                        else if (tag is TagEndForEach) {
                            stk.Pop();
                        }
                    }
                }
                return false;
            }
            catch {
                return false;
            }
        }
        void checkHasForEachInside() {

            // When editing, the search starts at the next field so the tag's own field is not
            // counted.
            int conparedIndex = mCurrentFieldIndex;
            if (!mIsInserting) {
                conparedIndex += 1;
            }
            bool flg = false;
            if (mFETagEditor.hasForEachInsideField()) {
                flg = true;
            }
            else  if (mTi.hasForEachInside(conparedIndex)) {
                flg = true;
            }

            bool flgIn = false;
            if (ComboBox_gourpby.Text.Length > 0) {
                flgIn = true;
            }
            // Warns when grouping is turned on for a new tag, or toggled for an existing one,
            // while a for-each is nested inside it. The message only informs; button_Click carries
            // on afterwards.
            if (mIsInserting) {
                if (flgIn) {
                    if (flg) {
                        MessageBox.Show(mGroupInsideMessage);
                        return;
                    }
                }
            }
            else if (flgIn != mOriginalIsGroup) {
                if (flg) {
                    MessageBox.Show(mGroupInsideMessage);
                    return;
                }
            }
        }

        /// <summary>
        /// Hand-edited code disables the group box and sort rows and enables OK, since the controls
        /// no longer describe the tag.
        /// </summary>
        internal void UpdateUI() {
            if (!mCodeUpdated && mCanBeEnabled) {
                groupBox_repeat.Enabled = true;
                enableSortUI(true);
            }
            else {
                groupBox_repeat.Enabled = false;
                enableSortUI(false);
            }
            if (mCodeUpdated) {
                button_ok.Enabled = true;
            }
            UpdateSortUI();
        }
        /// <summary>
        /// Active sort rows get the highlight colour on their label and line; inactive rows are
        /// greyed.
        /// </summary>
        void UpdateSortUI() {
            Color clr= SystemColors.GrayText;
            for (int i = 0; i < SORTNUM; i++) {
                if (checkIfSortActive(i+1)) {
                    clr = SystemColors.MenuHighlight;
                }
                else {
                    clr = SystemColors.GrayText;
                }
                mLinel_arr[i].BackColor = clr;
                mSortbyl_arr[i].ForeColor = clr;
            }
        }
        void sortUpdated() {
            setCode();
            UpdateSortUI();
        }

        /// <summary>
        /// Returns true when the generated tag is too long, using the same 393 limit as the code
        /// box's MaxLength; OK then stays open.
        /// </summary>
        bool checkCodeLength() {
            if (getTagStr().Length > 393) {
                MessageBox.Show(mMes_TooLongCode);
                return true; 
            }
            return false;
        }

        /// <summary>
        /// Buttons are told apart by Name. Only OK sets mClicked_ok, and only after the length
        /// check passes; the other buttons close the form with it left false.
        /// </summary>
        void button_Click(Object sender, EventArgs e) {
            if (((Button)sender).Name == button_ok.Name) {
                if (checkCodeLength()) {
                    return;
                }
                checkHasForEachInside();
                setEndForEachInfo(false);
                mClicked_ok = true;
            }
            else if (((Button)sender).Name == "button_cansel") {
                mClicked_ok = false;
            }
            else if (((Button)sender).Name == button_original.Name) {
                mClicked_original = true;
            }
            Close();
        }
        /// <summary>
        /// OK is enabled only while a for-each node is chosen or typed.
        /// </summary>
        void ComboBox_fullpath_SelectedIndexChanged(Object sender, EventArgs e) {
            setCode();
            if (ComboBox_fullpath.Text.Length > 0) {
                button_ok.Enabled = true;
            }
            else {
                button_ok.Enabled = false;
            }
        }

        /// <summary>
        /// Rebuilds the for-each list with absolute or relative names and restores the previous
        /// index.
        /// </summary>
        void checkBox_fullpath_CheckedChanged(Object sender, EventArgs e) {
            int index = ComboBox_fullpath.SelectedIndex;
            Treeview2Combobox t2c = new Treeview2Combobox();
            bool flg = true;
            if (checkBox_fullpath.Checked) {
                flg = true;
            }
            else {
                flg = false;
            }
            t2c.AddType = Treeview2Combobox.AddTypes.HasChild;
            t2c.setSelectedValue(mSelectedStr);
            t2c.setCombobox(mTvw, (ComboBox)ComboBox_fullpath, flg);
            ComboBox_fullpath.SelectedIndex = index;
            ComboBox_fullpath.RefreshDropDownWith();
        }

        void ComboBox_gourpby_SelectedIndexChanged(Object sender, EventArgs e) {
            setCode();
        }
        void checkBox_section_break_CheckedChanged(Object sender, EventArgs e) {
            setCode();
        }

        /// <summary>
        /// Typing that brings the text back to the last generated code clears the hand-edit state
        /// and re-enables the controls.
        /// </summary>
        void TextBox_code_TextChanged(Object sender, EventArgs e) {
            if (TextBox_code.Text == mOriginalCode) {
                mCodeUpdated = false;
            }
            else {
                mCodeUpdated = true;
            }
            UpdateUI();
        }

        /// <summary>
        /// Regenerates the code on every tab switch; hand-edited code comes back unchanged from
        /// getTagStr. Returning to Properties enables OK.
        /// </summary>
        void tabControl_formfield_SelectedIndexChanged(Object sender, EventArgs e) {
            UpdateUI();
            setCode();
            if (sender is TabControl) {
                if ((((TabControl)sender).SelectedIndex == 0)) {
                    button_ok.Enabled = true;
                }
            }
        }

        void tabPage2_Click(Object sender, EventArgs e) {

        }

        /// <summary>
        /// Once setup is done and the bv data is active, picking an element in a sort row sets that
        /// row's type from the node's schema type. The row comes from the last character of the
        /// combo's name, for example "ComboBox_element_3" gives row index 2. The code is rebuilt
        /// whatever happens.
        /// </summary>
        void sortComboChanged(Object sender, EventArgs e) {
            try {
                if (mSetUpDone) {
                    if (_xml2t.isbvActive) {
                        ComboBox cb = sender as ComboBox;
                        if (cb.Name.StartsWith("ComboBox_element_")) {
                            if (cb.SelectedIndex > -1) {
                                setBV2Sort(Int32.Parse(cb.Name.Substring(cb.Name.Length - 1)) - 1);
                            }
                        }
                    }
                }
            }
            catch {
            }
            sortUpdated();
        }
        /// <summary>
        /// mSetUpDone is cleared while the type combo changes, so the SelectedIndexChanged it fires
        /// neither re-enters this method nor rebuilds the code midway; finally restores it. A type
        /// string containing "string" or "date" after its first character, such as "xs:string",
        /// selects index 0 (date or text); anything else, such as "xs:int", selects index 1
        /// (number).
        /// </summary>
        private void setBV2Sort(int pInd) {
            if (!mSetUpDone) {
                return;
            }
            try {
                mSetUpDone = false;
                ComboItem ci = ((ComboItem)mSortc_element_arr[pInd].SelectedItem);
                TreeNodeItem ni = ((TreeNodeItem)ci.Value);
                string str = ni.Type;
                bool flg = true;
                if (str.IndexOf("string") > 0) {
                    flg = false;
                }
                else if (str.IndexOf("date") > 0) {
                    flg = false;
                }
                if (flg) {
                    mSortc_type_arr[pInd].SelectedIndex = 1;
                }
                else {
                    mSortc_type_arr[pInd].SelectedIndex = 0;
                }
            }
            catch {
            }
            finally {
                mSetUpDone = true;
            }
        }
    }
}
