/*
 * A wizard page that turns the field list handed over in Items into up to three grouping levels.
 * The controls for each level are kept in parallel lists, with index i standing for level i. setup
 * rebuilds the level lists only when Items received a different list. Choosing a field fires
 * groupUpdated, and setLevels then refills the levels below without the fields already used.
 * GroupItems reads the levels top-down, stops at the first empty or disabled one, and writes each
 * level's break, sorted and above settings into the shared item objects.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TelvaNia;

namespace TBTableWizard
{
    /// <summary>
    /// Group-by page: up to three grouping levels chosen from the fields of F3. Each level carries
    /// its break, whether the data is already sorted, and whether the group value stands above the
    /// rows or to their left. GroupItems returns F3's own item objects, in level order.
    /// </summary>
    public class F4 : ParentForm
    {
        private const int LEVELS = 3;
        private List<WzListItem> _items = new List<WzListItem>();
        /// <summary>
        /// Holds the same list reference as _items. Because of that, changes made to that list in
        /// place compare equal and cause no rebuild; only a list whose items or order differ sets
        /// _item_updated.
        /// </summary>
        private List<WzListItem> _prev_items;
        private bool _item_updated = false;
        private string _tabletype = "across";
        /// <summary>
        /// Kept false while the lists are rebuilt. Clearing a list or setting SelectedIndex raises
        /// SelectedIndexChanged, and groupUpdated must ignore those events.
        /// </summary>
        private bool _setupDone = false;

        private List<ComboBox> _cbs = new List<ComboBox>();
        private List<ComboBox> _breaks = new List<ComboBox>();
        private List<CheckBox> _sorted = new List<CheckBox>();
        private List<RadioButton> _above = new List<RadioButton>();
        private List<RadioButton> _left = new List<RadioButton>();
        private List<Label> _labels = new List<Label>();
        private List<Panel> _pnls = new List<Panel>();

        public F4(string ppath, XliffTranslator ptranslator, string pimage, Form pf)
        {
            for (int i = 0; i < LEVELS; i++)
            {
                // Each level's panel sits 80 pixels below the one above it: y 66, 146 and 226.
                Panel p = new Panel { Location = new Point(211, 66 + i * 80), Size = new Size(480, 74) };
                Label l = new Label { Location = new Point(0, 4), AutoSize = true };
                // The trailing number in Name is how groupUpdated finds the level:
                // "ComboBox_group2" gives index 1.
                ComboBox cb = new ComboBox { Name = "ComboBox_group" + (i + 1), Location = new Point(90, 0), Size = new Size(165, 21), DropDownStyle = ComboBoxStyle.DropDownList };
                ComboBox br = new ComboBox { Location = new Point(270, 0), Size = new Size(120, 21), DropDownStyle = ComboBoxStyle.DropDownList };
                CheckBox so = new CheckBox { Location = new Point(90, 26), AutoSize = true };
                // Putting the two radio buttons in their own panel makes above and left exclusive
                // within one level only, not across the three levels.
                Panel rp = new Panel { Location = new Point(90, 48), Size = new Size(380, 24) };
                RadioButton ab = new RadioButton { Location = new Point(0, 2), AutoSize = true, Checked = true };
                RadioButton le = new RadioButton { Location = new Point(180, 2), AutoSize = true };
                rp.Controls.Add(ab);
                rp.Controls.Add(le);
                p.Controls.AddRange(new Control[] { l, cb, br, so, rp });
                cb.SelectedIndexChanged += groupUpdated;
                _pnls.Add(p); _labels.Add(l); _cbs.Add(cb); _breaks.Add(br); _sorted.Add(so); _above.Add(ab); _left.Add(le);
                Controls.Add(p);
                // Index 0 puts the panel at the front of the z-order, over the base form's
                // controls.
                Controls.SetChildIndex(p, 0);
            }
            _fnum = 4;
            _fpath = ppath;
            // Calling it here adds NONE, PAGE and SECTION at indexes 0 to 2 of every break list,
            // so GroupItems always finds a selected break.
            setTranslator(ptranslator);
            imagefilePath = pimage;
            _pf = pf;
            Activated += (s, e) => ShowForm();
        }

        public List<WzListItem> Items
        {
            set
            {
                _items = value;
                // The first assignment compares against null, so only an empty list counts as
                // unchanged.
                _item_updated = !isListEqual(_prev_items, _items);
                _prev_items = _items;
            }
        }

        /// <summary>"across", "down" or "down_free" from F1. Only a table can put groups on the left.</summary>
        public string TableType
        {
            set { _tabletype = value; }
        }

        public List<WzListItem> GroupItems
        {
            get
            {
                List<WzListItem> items = new List<WzListItem>();
                for (int i = 0; i < _cbs.Count; i++)
                {
                    // With level 1 set, level 2 blank and anything at level 3, the loop stops at
                    // level 2 and returns one item.
                    if (_cbs[i].SelectedIndex <= 0 || !_pnls[i].Enabled)
                        break;
                    WzListItem item = (WzListItem)_cbs[i].SelectedItem;
                    // This overwrites the properties of the item object the previous page passed
                    // in, not of a copy.
                    item.Break = ((WzBreak)_breaks[i].SelectedItem).Break;
                    item.AlreadySorted = _sorted[i].Checked;
                    item.IsGroupAbove = _above[i].Checked;
                    items.Add(item);
                }
                return items;
            }
        }

        /// <summary>
        /// Break items are appended on each call; the constructor calls it once.
        /// </summary>
        public void setTranslator(XliffTranslator translator)
        {
            setParentTranslator(translator);
            headerText = translator.GetTranslation("table_wizard.Label_direction3");
            for (int i = 0; i < LEVELS; i++)
            {
                _labels[i].Text = translator.GetTranslation(i == 0 ? "table_wizard.Label_groupby" : "table_wizard.Label_thenby");
                _sorted[i].Text = translator.GetTranslation("table_wizard.already_sorted");
                _above[i].Text = translator.GetTranslation("table_wizard.group_above");
                _left[i].Text = translator.GetTranslation("table_wizard.group_left");
                _breaks[i].Items.Add(new WzBreak(Breaks.NONE, translator.GetTranslation("table_wizard.break_none")));
                _breaks[i].Items.Add(new WzBreak(Breaks.PAGE, translator.GetTranslation("table_wizard.break_page")));
                _breaks[i].Items.Add(new WzBreak(Breaks.SECTION, translator.GetTranslation("table_wizard.break_section")));
                _breaks[i].SelectedIndex = 0;
            }
        }

        /// <summary>
        /// Declared with new, so setup runs only when the call goes through an F4 reference.
        /// </summary>
        public new void ShowDlg()
        {
            setup();
            base.ShowDlg();
        }

        /// <summary>
        /// The level lists are rebuilt only when F3's field list changed, so earlier choices
        /// survive Back and Next. Running totals cannot be grouped on.
        /// </summary>
        private new void setup()
        {
            base.setup();
            for (int i = 0; i < LEVELS; i++)
            {
                // For any table type other than "across", the left option is disabled and above is
                // forced.
                _left[i].Enabled = _tabletype == "across";
                if (!_left[i].Enabled) _above[i].Checked = true;
            }
            // Returning here keeps the fields, breaks and sorted flags chosen on an earlier
            // showing.
            if (!_item_updated) return;
            _setupDone = false;
            for (int i = 0; i < LEVELS; i++)
            {
                _cbs[i].Items.Clear();
                _cbs[i].Items.Add(new WzListItem("", ""));
                _breaks[i].SelectedIndex = 0;
                _sorted[i].Checked = false;
            }
            // Only items with an empty RandomValueName reach level 0; the lower levels take their
            // lists from level 0 in setLevels.
            foreach (WzListItem item in _items)
                if (item.RandomValueName.Length == 0)
                    _cbs[0].Items.Add(item);
            // Set while _setupDone is false so that groupUpdated ignores it; setLevels(0) then
            // fills levels 1 and 2.
            _cbs[0].SelectedIndex = 0;
            _setupDone = true;
            setLevels(0);
        }

        private void groupUpdated(object sender, EventArgs e)
        {
            if (!_setupDone) return;
            setLevels(getIndexFromName(((Control)sender).Name));
        }

        /// <summary>
        /// Refills the levels below pInd without the fields chosen above them, and enables each
        /// level only while every level above it has a field.
        /// </summary>
        private void setLevels(int pInd)
        {
            _setupDone = false;
            List<object> used = new List<object>();
            for (int i = 0; i < _cbs.Count; i++)
            {
                if (i > pInd)
                {
                    _cbs[i].Items.Clear();
                    _cbs[i].Items.Add(new WzListItem("", ""));
                    // Level 0's list is the source for every lower level; index 0 is skipped so
                    // the blank entry is not added twice.
                    foreach (object item in _cbs[0].Items)
                        if (_cbs[0].Items.IndexOf(item) > 0 && !used.Contains(item))
                            _cbs[i].Items.Add(item);
                    _cbs[i].SelectedIndex = 0;
                }
                if (_cbs[i].SelectedIndex > 0) used.Add(_cbs[i].SelectedItem);
                // A level is also disabled when only its blank entry is left. With just A and B,
                // choosing both leaves level 2 disabled.
                _pnls[i].Enabled = i == 0 || (_cbs[i - 1].SelectedIndex > 0 && _pnls[i - 1].Enabled && _cbs[i].Items.Count > 1);
            }
            _setupDone = true;
        }
    }
}
