/*
 * Runs a wizard page where the user picks up to four sort levels for a table. Each level is a
 * combo box of fields plus radio buttons for order (ascending or descending) and type (date/text
 * or number). The caller sets Items and GroupItems, then calls ShowDlg. setup rebuilds the choices
 * only when either list has changed, offering fields that have no RandomValueName and are not
 * among the group items. Picking a field in one level refills every later combo, enables panels up
 * to the first empty level and presets that level's type radio. SortItems reads the result back.
 */
using TelvaNia;
using TBEditFF;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Resources;
using System.Windows.Forms;

namespace TBTableWizard
{
    public class F5 : ParentForm
    {
        /// <summary>
        /// Full field list supplied by the caller. setup filters it into _items4thisPage.
        /// </summary>
        List<WzListItem> _items;
        List<WzListItem> _gitems;
        /// <summary>
        /// Last lists assigned through the setters, kept so the next assignment can be compared
        /// against them.
        /// </summary>
        List<WzListItem> _prev_items;
        List<WzListItem> _prev_gitems;

        /// <summary>
        /// Fields offered on this page: those in _items that have no RandomValueName and whose Path
        /// matches no group item. setup rebuilds it, and every combo draws its entries from it.
        /// </summary>
        List<WzListItem> _items4thisPage = new List<WzListItem>();

        /// <summary>
        /// These six lists run in parallel: index i (0 to 3) in each refers to the same sort level.
        /// That only holds because the constructor adds the controls in level order.
        /// </summary>
        List<ComboBox> _cbs = new List<ComboBox>();
        List<RadioButton> _radio_ascendings = new List<RadioButton>();
        List<RadioButton> _radio_descendings = new List<RadioButton>();
        List<RadioButton> _radio_date_texts = new List<RadioButton>();
        List<RadioButton> _radio_numbers = new List<RadioButton>();
        List<Panel> _pnls = new List<Panel>();

        /// <summary>
        /// Stays false until the combos have been filled. Until then checkEnabled and setType
        /// return early.
        /// </summary>
        bool _setupDone = false;

        /// <summary>
        /// Set by the Items and GroupItems setters. setup reads them to decide whether to rebuild,
        /// so a page revisited with equal lists keeps the user's earlier choices.
        /// </summary>
        bool _item_updated = false;
        bool _gitem_updated = false;

        public List<WzListItem> Items
        {
            get { return _items; }
            set 
            {
                _items = value;
                // The flag comes from isListEqual comparing the previous assignment with the new
                // one. It is raised when they differ.
                if (isListEqual(_prev_items, _items))
                    _item_updated = false;
                else
                    _item_updated = true;

                _prev_items = _items;
            }
        }

        public List<WzListItem> GroupItems
        {
            get { return _gitems; }
            set 
            {
                _gitems = value;
                if (isListEqual(_prev_gitems, _gitems))
                    _gitem_updated = false;
                else
                    _gitem_updated = true;

                _prev_gitems = _gitems;
            }
        }

        public List<WzListItem> SortItems
        {
            get 
            {
                List<WzListItem> items = new List<WzListItem>();
                for (int i = 0; i < _cbs.Count; i++)
                {
                    // Only levels with a selection and an enabled panel are returned, so a value
                    // left in a locked level is ignored. Index 0 is the blank entry, which does
                    // not count as a selection.
                    if (_cbs[i].SelectedIndex > 0 && _pnls[i].Enabled)
                    {
                        WzListItem newItem = (WzListItem)_cbs[i].SelectedItem;
                        // The order and type choices are written onto the selected item itself
                        // before it is returned.
                        newItem.Sort_Ascending = _radio_ascendings[i].Checked;
                        newItem.Sort_DateText = _radio_date_texts[i].Checked;
                        items.Add(newItem);
                    }
                }
                return items; 
            }
        }

        public F5(string ppath, XliffTranslator ptranslator,string pimage,Form pf)
        {
			// The controls must exist before they are gathered into the parallel lists below.
			this.InitializeComponent();
			this._fnum = 5;
			this._fpath = ppath;

            _pnls.Add(panel1);
            _pnls.Add(panel2);
            _pnls.Add(panel3);
            _pnls.Add(panel4);
            _cbs.Add(ComboBox_sort1);
            _cbs.Add(ComboBox_sort2);
            _cbs.Add(ComboBox_sort3);
            _cbs.Add(ComboBox_sort4);
            _radio_ascendings.Add(radio_ascending1);
            _radio_ascendings.Add(radio_ascending2);
            _radio_ascendings.Add(radio_ascending3);
            _radio_ascendings.Add(radio_ascending4);
            _radio_descendings.Add(radio_descending1);
            _radio_descendings.Add(radio_descending2);
            _radio_descendings.Add(radio_descending3);
            _radio_descendings.Add(radio_descending4);
            _radio_date_texts.Add(radio_datetext1);
            _radio_date_texts.Add(radio_datetext2);
            _radio_date_texts.Add(radio_datetext3);
            _radio_date_texts.Add(radio_datetext4);
            _radio_numbers.Add(radio_number1);
            _radio_numbers.Add(radio_number2);
            _radio_numbers.Add(radio_number3);
            _radio_numbers.Add(radio_number4);

			// Called after the lists are filled, because setTranslator loops over the radio lists
			// to set their captions.
			setTranslator(ptranslator);
            this.imagefilePath = pimage;
            _pf = pf;
        }

        public void ShowDlg()
        {
            // setup must run before base.ShowDlg so the combos and panel states are ready when the
            // page appears.
            setup();
            base.ShowDlg();
        }

        private void setup()
        {
            base.setup();

            buttonNextVisible = false;

            // With both flags false, the combos, radios and selections from the last visit are
            // left untouched.
            if (_item_updated || _gitem_updated)
            {
                // Every level returns to ascending and date/text before the fields are offered
                // again.
                clearRadioButtons();
                _items4thisPage.Clear();

                foreach (WzListItem item in _items)
                {
                    // Fields with a RandomValueName are never offered for sorting.
                    if (item.RandomValueName.Length > 0)
                        continue;

                    bool foundItem = false;
                    foreach (WzListItem gitem in _gitems)
                    {
                        // A field already used for grouping (same Path) is left off this page.
                        // Example: Items A, B, C with C's Path among the group items gives A and
                        // B.
                        if (item.Path == gitem.Path)
                        {
                            foundItem = true;
                            break;
                        }
                    }
                    if (!foundItem)
                    {
                        _items4thisPage.Add(item);
                    }
                }

                // All four combos are emptied. Only the first is refilled, so levels 2 to 4 stay
                // disabled until checkEnabled sees a choice above them.
                for (int i = 0; i < _cbs.Count; i++)
                {
                    _cbs[i].Items.Clear();
                    _cbs[i].SelectedIndex = -1;
                }

                ComboBox cb = _cbs[0];
                // Index 0 is always this blank entry, which means "no sort at this level". That is
                // why the code tests SelectedIndex > 0.
                cb.Items.Add(new WzListItem("", ""));
                foreach (WzListItem item in _items4thisPage)
                {
                    cb.Items.Add(item);
                }
                _setupDone = true;

                checkEnabled();
            }
        }

        private void clearRadioButtons()
        {
            foreach(RadioButton radio in _radio_ascendings)
            {
                radio.Checked = true;
            }
            foreach(RadioButton radio in _radio_date_texts)
            {
                radio.Checked = true;
            }
        }

        public void setTranslator(XliffTranslator translator)
        {
            this.setParentTranslator(translator);

            // The three "then by" labels share one translated string. Each radio list gets one
            // caption for all four levels.
            this.headerText = translator.GetTranslation("table_wizard.Label_direction4");
            label_sort_by.Text = translator.GetTranslation("table_wizard.Label_sortby");
            label_then_by1.Text = 
                label_then_by2.Text =
                label_then_by3.Text = translator.GetTranslation("table_wizard.Label_thenby");
            for (int i = 0; i < _radio_ascendings.Count; i++)
            {
                _radio_ascendings[i].Text = translator.GetTranslation("table_wizard.ascending");
            }
            for (int i = 0; i < _radio_descendings.Count; i++)
            {
                _radio_descendings[i].Text = translator.GetTranslation("table_wizard.descending");
            }
            for (int i = 0; i < _radio_date_texts.Count; i++)
            {
                _radio_date_texts[i].Text = translator.GetTranslation("table_wizard.type_text");
            }
            for (int i = 0; i < _radio_numbers.Count; i++)
            {
                _radio_numbers[i].Text = translator.GetTranslation("table_wizard.type_number");
            }
        }

        private void checkEnabled()
        {
            if (_setupDone == false)
                return;

            // done_index ends up as the first level with no real selection, or -1 when all four
            // are chosen.
            int done_index = -1;
            for (int i = 0; i < _cbs.Count; i++)
            {
                if (_cbs[i].SelectedIndex <= 0)
                {
                    done_index = i;
                    break;
                }
            }

            for (int i = 0; i < _pnls.Count; i++)
            {
                // A combo holding only the blank entry, or nothing, has no field to offer, so its
                // panel is disabled whatever the other levels show.
                if (_cbs[i].Items.Count <= 1)
                {
                    _pnls[i].Enabled = false;
                    continue;
                }

                // Levels up to and including the first empty one are enabled. Example: level 1
                // chosen and level 2 blank gives done_index 1, so panels 0 and 1 are enabled and 2
                // and 3 are disabled.
                if (i <= done_index || done_index == -1)
                {
                    _pnls[i].Enabled = true;
                }
                else
                {
                    _pnls[i].Enabled = false;
                }
            }
        }

        private void Form_Activated(object sender, EventArgs e)
        {
            // Runs on every activation of the form, not just the first.
            ShowForm();
        }

        private void setType(int pInd)
        {
            try
            {
                if (_setupDone == false)
                    return;

                // Any exception here, for example a null SelectedItem when nothing is selected, is
                // swallowed by the catch below and leaves the radios as they were.
                WzListItem item = (WzListItem)_cbs[pInd].SelectedItem;
                string type = item.Type;
                // An empty Type, as on the blank entry, leaves the user's type choice alone.
                if (type.Length < 1)
                    return;

                bool checkNumber = true;
                // IndexOf > 0 only matches "string" or "date" after the first character. Any
                // non-empty Type without such a match selects Number.
                if (type.IndexOf("string") > 0)
                {
                    checkNumber = false;
                }
                else if (type.IndexOf("date") > 0)
                {
                    checkNumber = false;
                }

                if (checkNumber)
                {
                    _radio_numbers[pInd].Checked = true;
                }
                else
                {
                    _radio_date_texts[pInd].Checked = true;
                }
            }
            catch
            {
            }
        }

        private void sortUpdated(object sender, EventArgs e)
        {
            ComboBox cb = sender as ComboBox;
            // The index returned here addresses every parallel list for this level.
            int ind = getIndexFromName(cb.Name);
            // The order matters: later combos are refilled first, so checkEnabled sees their new
            // item counts, and then the type radio is set for this level.
            setSortItems(ind);
            checkEnabled();
            setType(ind);
        }

        private void setSortItems(int pInd)
        {
            List<WzListItem> used_items = new List<WzListItem>();

            for (int i = 0; i < _cbs.Count; i++)
            {
                // Every level after the changed one is rebuilt, which drops any choices it had.
                // Example: with fields A to D, level 1 set to A and level 2 changed to B, levels 3
                // and 4 become blank, C, D.
                if (i > pInd)
                {
                    _cbs[i].Items.Clear();
                    _cbs[i].Items.Add(new WzListItem("",""));
                    foreach (WzListItem item in _items4thisPage)
                    {
                        if (item.RandomValueName.Length > 0)
                            continue;

                        bool foundItem = false;
                        foreach (WzListItem uitem in used_items)
                        {
                            if (item == uitem)
                            {
                                foundItem = true;
                                break;
                            }
                        }
                        if (!foundItem)
                        {
                            _cbs[i].Items.Add(item);
                        }
                    }
                }
                else if (_cbs[i].SelectedIndex > 0)
                {
                    used_items.Add((WzListItem)_cbs[i].SelectedItem);
                }
            }

            _setupDone = true;
        }

        #region Windows Form Designer generated code

        private IContainer components;
        /// <summary>
        /// Each level panel (panel1 to panel4) holds its combo and two sub-panels. Putting the
        /// ascending/descending pair and the date/text/number pair in separate containers keeps the
        /// two choices mutually exclusive only within each pair.
        /// </summary>
        private Panel panel4;
        private Panel panel11;
        private RadioButton radio_number4;
        private RadioButton radio_datetext4;
        private TalmeTix.iComboBox ComboBox_sort4;
        private Panel panel12;
        private RadioButton radio_descending4;
        private RadioButton radio_ascending4;
        private Panel panel3;
        private Panel panel9;
        private RadioButton radio_number3;
        private RadioButton radio_datetext3;
        private TalmeTix.iComboBox ComboBox_sort3;
        private Panel panel10;
        private RadioButton radio_descending3;
        private RadioButton radio_ascending3;
        private Panel panel2;
        private Panel panel8;
        private RadioButton radio_descending2;
        private RadioButton radio_ascending2;
        private Panel panel7;
        private RadioButton radio_number2;
        private RadioButton radio_datetext2;
        private TalmeTix.iComboBox ComboBox_sort2;
        private Panel panel1;
        private Panel panel6;
        private RadioButton radio_number1;
        private RadioButton radio_datetext1;
        private Panel panel5;
        private RadioButton radio_descending1;
        private RadioButton radio_ascending1;
        private TalmeTix.iComboBox ComboBox_sort1;
        private Label label_line_then_by4;
        private Label label_then_by3;
        private Label label_line_then_by2;
        private Label label_then_by2;
        private Label label_line_then_by;
        private Label label_line_group_by;
        private Label label_sort_by;
        private Label label_then_by1;

        private void F5_Load(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// Disposes the designer's component container when disposing managed resources, then lets
        /// the base form release the rest.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if( disposing )
            {
                if(components != null)
                {
                    components.Dispose();
                }
            }
            base.Dispose( disposing );
        }

        /// <summary>
        /// Builds the four level panels and their labels. It wires every sort combo's
        /// SelectedIndexChanged to sortUpdated and the form's Activated event to Form_Activated.
        /// </summary>
        private void InitializeComponent()
        {
            this.panel4 = new System.Windows.Forms.Panel();
            this.panel11 = new System.Windows.Forms.Panel();
            this.radio_number4 = new System.Windows.Forms.RadioButton();
            this.radio_datetext4 = new System.Windows.Forms.RadioButton();
            this.ComboBox_sort4 = new TalmeTix.iComboBox();
            this.panel12 = new System.Windows.Forms.Panel();
            this.radio_descending4 = new System.Windows.Forms.RadioButton();
            this.radio_ascending4 = new System.Windows.Forms.RadioButton();
            this.panel3 = new System.Windows.Forms.Panel();
            this.panel9 = new System.Windows.Forms.Panel();
            this.radio_number3 = new System.Windows.Forms.RadioButton();
            this.radio_datetext3 = new System.Windows.Forms.RadioButton();
            this.ComboBox_sort3 = new TalmeTix.iComboBox();
            this.panel10 = new System.Windows.Forms.Panel();
            this.radio_descending3 = new System.Windows.Forms.RadioButton();
            this.radio_ascending3 = new System.Windows.Forms.RadioButton();
            this.panel2 = new System.Windows.Forms.Panel();
            this.panel8 = new System.Windows.Forms.Panel();
            this.radio_descending2 = new System.Windows.Forms.RadioButton();
            this.radio_ascending2 = new System.Windows.Forms.RadioButton();
            this.panel7 = new System.Windows.Forms.Panel();
            this.radio_number2 = new System.Windows.Forms.RadioButton();
            this.radio_datetext2 = new System.Windows.Forms.RadioButton();
            this.ComboBox_sort2 = new TalmeTix.iComboBox();
            this.panel1 = new System.Windows.Forms.Panel();
            this.panel6 = new System.Windows.Forms.Panel();
            this.radio_number1 = new System.Windows.Forms.RadioButton();
            this.radio_datetext1 = new System.Windows.Forms.RadioButton();
            this.panel5 = new System.Windows.Forms.Panel();
            this.radio_descending1 = new System.Windows.Forms.RadioButton();
            this.radio_ascending1 = new System.Windows.Forms.RadioButton();
            this.ComboBox_sort1 = new TalmeTix.iComboBox();
            this.label_line_then_by4 = new System.Windows.Forms.Label();
            this.label_then_by3 = new System.Windows.Forms.Label();
            this.label_line_then_by2 = new System.Windows.Forms.Label();
            this.label_then_by2 = new System.Windows.Forms.Label();
            this.label_line_then_by = new System.Windows.Forms.Label();
            this.label_line_group_by = new System.Windows.Forms.Label();
            this.label_sort_by = new System.Windows.Forms.Label();
            this.label_then_by1 = new System.Windows.Forms.Label();
            this.panel4.SuspendLayout();
            this.panel11.SuspendLayout();
            this.panel12.SuspendLayout();
            this.panel3.SuspendLayout();
            this.panel9.SuspendLayout();
            this.panel10.SuspendLayout();
            this.panel2.SuspendLayout();
            this.panel8.SuspendLayout();
            this.panel7.SuspendLayout();
            this.panel1.SuspendLayout();
            this.panel6.SuspendLayout();
            this.panel5.SuspendLayout();
            this.SuspendLayout();
            // 
            // panel4
            // 
            this.panel4.Controls.Add(this.panel11);
            this.panel4.Controls.Add(this.ComboBox_sort4);
            this.panel4.Controls.Add(this.panel12);
            this.panel4.Location = new System.Drawing.Point(162, 255);
            this.panel4.Name = "panel4";
            this.panel4.Size = new System.Drawing.Size(540, 52);
            this.panel4.TabIndex = 44;
            // 
            // panel11
            // 
            this.panel11.Controls.Add(this.radio_number4);
            this.panel11.Controls.Add(this.radio_datetext4);
            this.panel11.Location = new System.Drawing.Point(311, 3);
            this.panel11.Name = "panel11";
            this.panel11.Size = new System.Drawing.Size(152, 44);
            this.panel11.TabIndex = 48;
            // 
            // radio_number4
            // 
            this.radio_number4.AutoSize = true;
            this.radio_number4.Location = new System.Drawing.Point(6, 25);
            this.radio_number4.Name = "radio_number4";
            this.radio_number4.Size = new System.Drawing.Size(62, 17);
            this.radio_number4.TabIndex = 46;
            this.radio_number4.TabStop = true;
            this.radio_number4.Text = "Number";
            this.radio_number4.UseVisualStyleBackColor = true;
            // 
            // radio_datetext4
            // 
            this.radio_datetext4.AutoSize = true;
            this.radio_datetext4.Location = new System.Drawing.Point(6, 2);
            this.radio_datetext4.Name = "radio_datetext4";
            this.radio_datetext4.Size = new System.Drawing.Size(74, 17);
            this.radio_datetext4.TabIndex = 45;
            this.radio_datetext4.TabStop = true;
            this.radio_datetext4.Text = "Date/Text";
            this.radio_datetext4.UseVisualStyleBackColor = true;
            // 
            // ComboBox_sort4
            // 
            this.ComboBox_sort4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_sort4.FormattingEnabled = true;
            this.ComboBox_sort4.Location = new System.Drawing.Point(3, 3);
            this.ComboBox_sort4.Name = "ComboBox_sort4";
            this.ComboBox_sort4.Size = new System.Drawing.Size(143, 21);
            this.ComboBox_sort4.TabIndex = 16;
            this.ComboBox_sort4.SelectedIndexChanged += new System.EventHandler(this.sortUpdated);
            // 
            // panel12
            // 
            this.panel12.Controls.Add(this.radio_descending4);
            this.panel12.Controls.Add(this.radio_ascending4);
            this.panel12.Location = new System.Drawing.Point(149, 3);
            this.panel12.Name = "panel12";
            this.panel12.Size = new System.Drawing.Size(152, 44);
            this.panel12.TabIndex = 47;
            // 
            // radio_descending4
            // 
            this.radio_descending4.AutoSize = true;
            this.radio_descending4.Location = new System.Drawing.Point(6, 25);
            this.radio_descending4.Name = "radio_descending4";
            this.radio_descending4.Size = new System.Drawing.Size(80, 17);
            this.radio_descending4.TabIndex = 45;
            this.radio_descending4.TabStop = true;
            this.radio_descending4.Text = "descending";
            this.radio_descending4.UseVisualStyleBackColor = true;
            // 
            // radio_ascending4
            // 
            this.radio_ascending4.AutoSize = true;
            this.radio_ascending4.Location = new System.Drawing.Point(6, 2);
            this.radio_ascending4.Name = "radio_ascending4";
            this.radio_ascending4.Size = new System.Drawing.Size(74, 17);
            this.radio_ascending4.TabIndex = 0;
            this.radio_ascending4.TabStop = true;
            this.radio_ascending4.Text = "ascending";
            this.radio_ascending4.UseVisualStyleBackColor = true;
            // 
            // panel3
            // 
            this.panel3.Controls.Add(this.panel9);
            this.panel3.Controls.Add(this.ComboBox_sort3);
            this.panel3.Controls.Add(this.panel10);
            this.panel3.Location = new System.Drawing.Point(162, 187);
            this.panel3.Name = "panel3";
            this.panel3.Size = new System.Drawing.Size(540, 52);
            this.panel3.TabIndex = 43;
            // 
            // panel9
            // 
            this.panel9.Controls.Add(this.radio_number3);
            this.panel9.Controls.Add(this.radio_datetext3);
            this.panel9.Location = new System.Drawing.Point(311, 3);
            this.panel9.Name = "panel9";
            this.panel9.Size = new System.Drawing.Size(152, 44);
            this.panel9.TabIndex = 48;
            // 
            // radio_number3
            // 
            this.radio_number3.AutoSize = true;
            this.radio_number3.Location = new System.Drawing.Point(6, 25);
            this.radio_number3.Name = "radio_number3";
            this.radio_number3.Size = new System.Drawing.Size(62, 17);
            this.radio_number3.TabIndex = 46;
            this.radio_number3.TabStop = true;
            this.radio_number3.Text = "Number";
            this.radio_number3.UseVisualStyleBackColor = true;
            // 
            // radio_datetext3
            // 
            this.radio_datetext3.AutoSize = true;
            this.radio_datetext3.Location = new System.Drawing.Point(6, 2);
            this.radio_datetext3.Name = "radio_datetext3";
            this.radio_datetext3.Size = new System.Drawing.Size(74, 17);
            this.radio_datetext3.TabIndex = 45;
            this.radio_datetext3.TabStop = true;
            this.radio_datetext3.Text = "Date/Text";
            this.radio_datetext3.UseVisualStyleBackColor = true;
            // 
            // ComboBox_sort3
            // 
            this.ComboBox_sort3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_sort3.FormattingEnabled = true;
            this.ComboBox_sort3.Location = new System.Drawing.Point(3, 6);
            this.ComboBox_sort3.Name = "ComboBox_sort3";
            this.ComboBox_sort3.Size = new System.Drawing.Size(143, 21);
            this.ComboBox_sort3.TabIndex = 15;
            this.ComboBox_sort3.SelectedIndexChanged += new System.EventHandler(this.sortUpdated);
            // 
            // panel10
            // 
            this.panel10.Controls.Add(this.radio_descending3);
            this.panel10.Controls.Add(this.radio_ascending3);
            this.panel10.Location = new System.Drawing.Point(149, 3);
            this.panel10.Name = "panel10";
            this.panel10.Size = new System.Drawing.Size(152, 44);
            this.panel10.TabIndex = 47;
            // 
            // radio_descending3
            // 
            this.radio_descending3.AutoSize = true;
            this.radio_descending3.Location = new System.Drawing.Point(6, 25);
            this.radio_descending3.Name = "radio_descending3";
            this.radio_descending3.Size = new System.Drawing.Size(80, 17);
            this.radio_descending3.TabIndex = 45;
            this.radio_descending3.TabStop = true;
            this.radio_descending3.Text = "descending";
            this.radio_descending3.UseVisualStyleBackColor = true;
            // 
            // radio_ascending3
            // 
            this.radio_ascending3.AutoSize = true;
            this.radio_ascending3.Location = new System.Drawing.Point(6, 2);
            this.radio_ascending3.Name = "radio_ascending3";
            this.radio_ascending3.Size = new System.Drawing.Size(74, 17);
            this.radio_ascending3.TabIndex = 0;
            this.radio_ascending3.TabStop = true;
            this.radio_ascending3.Text = "ascending";
            this.radio_ascending3.UseVisualStyleBackColor = true;
            // 
            // panel2
            // 
            this.panel2.Controls.Add(this.panel8);
            this.panel2.Controls.Add(this.panel7);
            this.panel2.Controls.Add(this.ComboBox_sort2);
            this.panel2.Location = new System.Drawing.Point(162, 119);
            this.panel2.Name = "panel2";
            this.panel2.Size = new System.Drawing.Size(540, 52);
            this.panel2.TabIndex = 42;
            // 
            // panel8
            // 
            this.panel8.Controls.Add(this.radio_descending2);
            this.panel8.Controls.Add(this.radio_ascending2);
            this.panel8.Location = new System.Drawing.Point(149, 3);
            this.panel8.Name = "panel8";
            this.panel8.Size = new System.Drawing.Size(152, 44);
            this.panel8.TabIndex = 45;
            // 
            // radio_descending2
            // 
            this.radio_descending2.AutoSize = true;
            this.radio_descending2.Location = new System.Drawing.Point(6, 25);
            this.radio_descending2.Name = "radio_descending2";
            this.radio_descending2.Size = new System.Drawing.Size(80, 17);
            this.radio_descending2.TabIndex = 45;
            this.radio_descending2.TabStop = true;
            this.radio_descending2.Text = "descending";
            this.radio_descending2.UseVisualStyleBackColor = true;
            // 
            // radio_ascending2
            // 
            this.radio_ascending2.AutoSize = true;
            this.radio_ascending2.Location = new System.Drawing.Point(6, 2);
            this.radio_ascending2.Name = "radio_ascending2";
            this.radio_ascending2.Size = new System.Drawing.Size(74, 17);
            this.radio_ascending2.TabIndex = 0;
            this.radio_ascending2.TabStop = true;
            this.radio_ascending2.Text = "ascending";
            this.radio_ascending2.UseVisualStyleBackColor = true;
            // 
            // panel7
            // 
            this.panel7.Controls.Add(this.radio_number2);
            this.panel7.Controls.Add(this.radio_datetext2);
            this.panel7.Location = new System.Drawing.Point(311, 3);
            this.panel7.Name = "panel7";
            this.panel7.Size = new System.Drawing.Size(152, 44);
            this.panel7.TabIndex = 46;
            // 
            // radio_number2
            // 
            this.radio_number2.AutoSize = true;
            this.radio_number2.Location = new System.Drawing.Point(6, 25);
            this.radio_number2.Name = "radio_number2";
            this.radio_number2.Size = new System.Drawing.Size(62, 17);
            this.radio_number2.TabIndex = 46;
            this.radio_number2.TabStop = true;
            this.radio_number2.Text = "Number";
            this.radio_number2.UseVisualStyleBackColor = true;
            // 
            // radio_datetext2
            // 
            this.radio_datetext2.AutoSize = true;
            this.radio_datetext2.Location = new System.Drawing.Point(6, 2);
            this.radio_datetext2.Name = "radio_datetext2";
            this.radio_datetext2.Size = new System.Drawing.Size(74, 17);
            this.radio_datetext2.TabIndex = 45;
            this.radio_datetext2.TabStop = true;
            this.radio_datetext2.Text = "Date/Text";
            this.radio_datetext2.UseVisualStyleBackColor = true;
            // 
            // ComboBox_sort2
            // 
            this.ComboBox_sort2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_sort2.FormattingEnabled = true;
            this.ComboBox_sort2.Location = new System.Drawing.Point(3, 6);
            this.ComboBox_sort2.Name = "ComboBox_sort2";
            this.ComboBox_sort2.Size = new System.Drawing.Size(143, 21);
            this.ComboBox_sort2.TabIndex = 14;
            this.ComboBox_sort2.SelectedIndexChanged += new System.EventHandler(this.sortUpdated);
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.panel6);
            this.panel1.Controls.Add(this.panel5);
            this.panel1.Controls.Add(this.ComboBox_sort1);
            this.panel1.Location = new System.Drawing.Point(162, 51);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(540, 52);
            this.panel1.TabIndex = 41;
            // 
            // panel6
            // 
            this.panel6.Controls.Add(this.radio_number1);
            this.panel6.Controls.Add(this.radio_datetext1);
            this.panel6.Location = new System.Drawing.Point(308, 3);
            this.panel6.Name = "panel6";
            this.panel6.Size = new System.Drawing.Size(152, 44);
            this.panel6.TabIndex = 15;
            // 
            // radio_number1
            // 
            this.radio_number1.AutoSize = true;
            this.radio_number1.Location = new System.Drawing.Point(6, 25);
            this.radio_number1.Name = "radio_number1";
            this.radio_number1.Size = new System.Drawing.Size(62, 17);
            this.radio_number1.TabIndex = 46;
            this.radio_number1.TabStop = true;
            this.radio_number1.Text = "Number";
            this.radio_number1.UseVisualStyleBackColor = true;
            // 
            // radio_datetext1
            // 
            this.radio_datetext1.AutoSize = true;
            this.radio_datetext1.Location = new System.Drawing.Point(6, 2);
            this.radio_datetext1.Name = "radio_datetext1";
            this.radio_datetext1.Size = new System.Drawing.Size(74, 17);
            this.radio_datetext1.TabIndex = 45;
            this.radio_datetext1.TabStop = true;
            this.radio_datetext1.Text = "Date/Text";
            this.radio_datetext1.UseVisualStyleBackColor = true;
            // 
            // panel5
            // 
            this.panel5.Controls.Add(this.radio_descending1);
            this.panel5.Controls.Add(this.radio_ascending1);
            this.panel5.Location = new System.Drawing.Point(149, 3);
            this.panel5.Name = "panel5";
            this.panel5.Size = new System.Drawing.Size(152, 44);
            this.panel5.TabIndex = 14;
            // 
            // radio_descending1
            // 
            this.radio_descending1.AutoSize = true;
            this.radio_descending1.Location = new System.Drawing.Point(6, 25);
            this.radio_descending1.Name = "radio_descending1";
            this.radio_descending1.Size = new System.Drawing.Size(80, 17);
            this.radio_descending1.TabIndex = 45;
            this.radio_descending1.TabStop = true;
            this.radio_descending1.Text = "descending";
            this.radio_descending1.UseVisualStyleBackColor = true;
            // 
            // radio_ascending1
            // 
            this.radio_ascending1.AutoSize = true;
            this.radio_ascending1.Location = new System.Drawing.Point(6, 2);
            this.radio_ascending1.Name = "radio_ascending1";
            this.radio_ascending1.Size = new System.Drawing.Size(74, 17);
            this.radio_ascending1.TabIndex = 0;
            this.radio_ascending1.TabStop = true;
            this.radio_ascending1.Text = "ascending";
            this.radio_ascending1.UseVisualStyleBackColor = true;
            // 
            // ComboBox_sort1
            // 
            this.ComboBox_sort1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_sort1.FormattingEnabled = true;
            this.ComboBox_sort1.Location = new System.Drawing.Point(3, 3);
            this.ComboBox_sort1.Name = "ComboBox_sort1";
            this.ComboBox_sort1.Size = new System.Drawing.Size(143, 21);
            this.ComboBox_sort1.TabIndex = 13;
            this.ComboBox_sort1.SelectedIndexChanged += new System.EventHandler(this.sortUpdated);
            // 
            // label_line_then_by4
            // 
            this.label_line_then_by4.BackColor = System.Drawing.SystemColors.ControlDark;
            this.label_line_then_by4.Location = new System.Drawing.Point(230, 248);
            this.label_line_then_by4.Name = "label_line_then_by4";
            this.label_line_then_by4.Size = new System.Drawing.Size(450, 1);
            this.label_line_then_by4.TabIndex = 40;
            // 
            // label_then_by3
            // 
            this.label_then_by3.AutoSize = true;
            this.label_then_by3.Location = new System.Drawing.Point(138, 240);
            this.label_then_by3.Name = "label_then_by3";
            this.label_then_by3.Size = new System.Drawing.Size(46, 13);
            this.label_then_by3.TabIndex = 39;
            this.label_then_by3.Text = "Then by";
            // 
            // label_line_then_by2
            // 
            this.label_line_then_by2.BackColor = System.Drawing.SystemColors.ControlDark;
            this.label_line_then_by2.Location = new System.Drawing.Point(230, 180);
            this.label_line_then_by2.Name = "label_line_then_by2";
            this.label_line_then_by2.Size = new System.Drawing.Size(450, 1);
            this.label_line_then_by2.TabIndex = 38;
            // 
            // label_then_by2
            // 
            this.label_then_by2.AutoSize = true;
            this.label_then_by2.Location = new System.Drawing.Point(136, 172);
            this.label_then_by2.Name = "label_then_by2";
            this.label_then_by2.Size = new System.Drawing.Size(46, 13);
            this.label_then_by2.TabIndex = 37;
            this.label_then_by2.Text = "Then by";
            // 
            // label_line_then_by
            // 
            this.label_line_then_by.BackColor = System.Drawing.SystemColors.ControlDark;
            this.label_line_then_by.Location = new System.Drawing.Point(230, 112);
            this.label_line_then_by.Name = "label_line_then_by";
            this.label_line_then_by.Size = new System.Drawing.Size(450, 1);
            this.label_line_then_by.TabIndex = 36;
            // 
            // label_line_group_by
            // 
            this.label_line_group_by.BackColor = System.Drawing.SystemColors.ControlDark;
            this.label_line_group_by.Location = new System.Drawing.Point(230, 45);
            this.label_line_group_by.Name = "label_line_group_by";
            this.label_line_group_by.Size = new System.Drawing.Size(450, 1);
            this.label_line_group_by.TabIndex = 35;
            // 
            // label_sort_by
            // 
            this.label_sort_by.AutoSize = true;
            this.label_sort_by.Location = new System.Drawing.Point(136, 36);
            this.label_sort_by.Name = "label_sort_by";
            this.label_sort_by.Size = new System.Drawing.Size(43, 13);
            this.label_sort_by.TabIndex = 33;
            this.label_sort_by.Text = "Sort  by";
            // 
            // label_then_by1
            // 
            this.label_then_by1.AutoSize = true;
            this.label_then_by1.Location = new System.Drawing.Point(136, 104);
            this.label_then_by1.Name = "label_then_by1";
            this.label_then_by1.Size = new System.Drawing.Size(46, 13);
            this.label_then_by1.TabIndex = 34;
            this.label_then_by1.Text = "Then by";
            // 
            // F5
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(708, 364);
            this.Controls.Add(this.panel4);
            this.Controls.Add(this.panel3);
            this.Controls.Add(this.panel2);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.label_line_then_by4);
            this.Controls.Add(this.label_then_by3);
            this.Controls.Add(this.label_line_then_by2);
            this.Controls.Add(this.label_then_by2);
            this.Controls.Add(this.label_line_then_by);
            this.Controls.Add(this.label_line_group_by);
            this.Controls.Add(this.label_sort_by);
            this.Controls.Add(this.label_then_by1);
            this.Name = "F5";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.Load += new System.EventHandler(this.F5_Load);
            this.Activated += new System.EventHandler(this.Form_Activated);
            this.Controls.SetChildIndex(this.label_then_by1, 0);
            this.Controls.SetChildIndex(this.label_sort_by, 0);
            this.Controls.SetChildIndex(this.label_line_group_by, 0);
            this.Controls.SetChildIndex(this.label_line_then_by, 0);
            this.Controls.SetChildIndex(this.label_then_by2, 0);
            this.Controls.SetChildIndex(this.label_line_then_by2, 0);
            this.Controls.SetChildIndex(this.label_then_by3, 0);
            this.Controls.SetChildIndex(this.label_line_then_by4, 0);
            this.Controls.SetChildIndex(this.panel1, 0);
            this.Controls.SetChildIndex(this.panel2, 0);
            this.Controls.SetChildIndex(this.panel3, 0);
            this.Controls.SetChildIndex(this.panel4, 0);
            this.panel4.ResumeLayout(false);
            this.panel11.ResumeLayout(false);
            this.panel11.PerformLayout();
            this.panel12.ResumeLayout(false);
            this.panel12.PerformLayout();
            this.panel3.ResumeLayout(false);
            this.panel9.ResumeLayout(false);
            this.panel9.PerformLayout();
            this.panel10.ResumeLayout(false);
            this.panel10.PerformLayout();
            this.panel2.ResumeLayout(false);
            this.panel8.ResumeLayout(false);
            this.panel8.PerformLayout();
            this.panel7.ResumeLayout(false);
            this.panel7.PerformLayout();
            this.panel1.ResumeLayout(false);
            this.panel6.ResumeLayout(false);
            this.panel6.PerformLayout();
            this.panel5.ResumeLayout(false);
            this.panel5.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

    }
}
