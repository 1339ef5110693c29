/*
 * Edits the running-total setting of one WzListItem by reading and writing its Xsl and
 * RandomValueName. A caller sets Item and Items, then calls setTranslator, which fills the
 * operator combo that setItem and getCalcStr depend on, then calls ShowDlg. setup loads the
 * controls from the existing Xsl and only then sets _setupDone, so events fired while loading are
 * ignored. OK rebuilds the Xsl and closes; Cancel closes without touching the item.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using TelvaNia;

namespace TBTableWizard
{
    public partial class FRT2 : Form
    {
        private List<WzListItem> _items;
        private List<WzListItem> _gitems;
        private bool _setupDone;
        /// <summary>
        /// The item being edited; setXSL writes the new Xsl and RandomValueName onto it.
        /// </summary>
        private WzListItem _item;

        private enum RT_CALC {MULTIPLY,DIVIDE };
        private List<WzListItem> _items4thisPage = new List<WzListItem>();
        private List<Panel> _pnls = new List<Panel>();

		/// <summary>
		/// ToString returns the translated text so ComboBox_calc displays it, while index tells
		/// getCalcStr which operator was chosen.
		/// </summary>
		private class RtItem {
			public RT_CALC index;
			public string text = "";
			public RtItem(RT_CALC pind, string ptext) {
				index = pind;
				text = ptext;
			}
			public override string ToString() {
				return text;
			}
		}

        /// <summary>
        /// Empty unless the formula box is checked and a value is typed; e.g. DIVIDE with value
        /// "qty" gives " div qty", MULTIPLY gives " * qty".
        /// </summary>
        public string getCalcStr(){
            string ret = "";
            if(!checkBox_formula.Checked){
                return ret;
            }

            string vs = ComboBox_val.Text;

            if(vs == ""){
                return ret;
            }

            if (((RtItem)ComboBox_calc.SelectedItem).index == RT_CALC.DIVIDE){
                ret = " div " + vs;
            }
            else{
                ret = " * " + vs;
            }

            return ret;
        }
        public WzListItem Item
        {
            get { return _item; }
            set { _item = value; }
        }
        public List<WzListItem> Items
        {
            get { return _items; }
            set { _items = value; }
        }
        public List<WzListItem> GroupItems
        {
            get { return _gitems; }
            set { _gitems = value; }
        }

        public FRT2()
        {
            InitializeComponent();
        }

        /// <summary>
        /// Unchecked clears both fields, which setup later reads as "off"; otherwise the first
        /// instruction adds the item's Text to variable "rt"+random and the second outputs it with
        /// the optional getCalcStr suffix.
        /// </summary>
        private void setXSL()
        {
            if (!checkBox_runningtotal.Checked)
            {
                _item.Xsl = "";
                _item.RandomValueName = "";
                return;
            }
            string rs = "rt" + getRundomStr();

            _item.Xsl = "<?xdoxslt:set_variable($_XDOCTX, '"+rs+"', xdoxslt:get_variable($_XDOCTX, '" + rs + "') + " + _item.Text + ")?>"
                + "<?xdoxslt:get_variable($_XDOCTX, '" + rs + "')" +
                getCalcStr() +  "?>";
            _item.RandomValueName = rs;
        }

        public void ShowDlg()
        {
            setup();
            Show();
        }
        /// <summary>
        /// Parses Xsl back into the formula controls; tail inside set_variable is followed by " +
        /// ", so only the output call matches. E.g. "...'rt457') * price?&gt;": ri lands on the
        /// space before "price", r2 is 6, vs is "price". With no operator found, the formula
        /// controls stay as they are.
        /// </summary>
        private void setItem()
        {
            string str = _item.Xsl;

            if (str.Length <= 0)
            {
                return;
            }
            string tail = "'" + _item.RandomValueName + "')";
            int ri = str.IndexOf(tail + " * ");
            if(ri > 0){
                ri = ri + (tail + " *").Length;
                // Indexes 0 and 1 rely on setTranslator adding MULTIPLY before DIVIDE.
                ComboBox_calc.SelectedIndex = 0;
                checkBox_formula.Checked = true;
            }
            else{
                ri = str.IndexOf(tail + " div ");
                if (ri > 0)
                {
                    ri = ri + (tail + " div").Length;
                    ComboBox_calc.SelectedIndex = 1;
                    checkBox_formula.Checked = true;
                }
                else
                {
                    return;
                }
            }

            str = str.Substring(ri);
            int r2 = str.IndexOf("?");
            string vs = str.Substring(1, r2 - 1);
            if (vs.Length > 0)
            {
                ComboBox_val.Text = vs;
            }
        }

        private void setup()
        {
            label_field.Text = _item.ToString();
            ComboBox_val.Items.Clear();

            ComboBox_val.SelectedIndex = -1;
            ComboBox_val.Text = "";

            // Blank first entry lets the user pick no operand.
            ComboBox_val.Items.Add(new WzListItem("",""));
            foreach (WzListItem it in _items)
            {
                ComboBox_val.Items.Add(it);
            }

            // A non-empty RandomValueName marks an existing running total, matching how setXSL
            // sets or clears it.
            if (_item.RandomValueName.Length > 0)
            {
                checkBox_runningtotal.Checked = true;
            }
            else
            {
                checkBox_runningtotal.Checked = false;
            }
            setItem();
			checkEnabled();
            _setupDone = true;
        }

        public void setTranslator(XliffTranslator translator)
        {
            string mul = translator.GetTranslation("table_wizard.multiply_by");
            string div = translator.GetTranslation("table_wizard.divide_by");
            translator.GetTranslation("calculation.sum");

            this.Text = translator.GetTranslation("table_wizard.running_total");
            label_field_label.Text = translator.GetTranslation("table_wizard.field");
            checkBox_runningtotal.Text = translator.GetTranslation("table_wizard.running_total");
			ComboBox_calc.Items.Add(new RtItem(RT_CALC.MULTIPLY,mul));
			ComboBox_calc.Items.Add(new RtItem(RT_CALC.DIVIDE, div));

            ComboBox_calc.SelectedIndex = 0;

            checkBox_formula.Text = translator.GetTranslation("table_wizard.formula");
            button_cancel.Text = translator.GetTranslation("button_cancel");
            button_ok.Text = translator.GetTranslation("button_ok");
        }


        /// <summary>
        /// Joins millisecond and second with no separator: 45 ms and 7 s give "457", so the
        /// variable is "rt457".
        /// </summary>
        private string getRundomStr()
        {
            DateTime dt = DateTime.Now;

            int milisec = dt.Millisecond;
            int second = dt.Second;

            return "" + milisec + second;
        }

        /// <summary>
        /// Disables all, then enables stepwise: formula box only with running total on, operator
        /// and value combos only with formula on; OK is disabled only when formula is on and the
        /// value is empty.
        /// </summary>
        private void checkEnabled()
        {
            button_ok.Enabled = true;
            ComboBox_calc.Enabled = false;
            ComboBox_val.Enabled = false;
            checkBox_formula.Enabled = false;
            if (checkBox_runningtotal.Checked)
            {
                checkBox_formula.Enabled = true;
            }
            else
            {
                return;
            }
            if (checkBox_formula.Checked)
            {
                ComboBox_calc.Enabled = true;
                ComboBox_val.Enabled = true;
                if (ComboBox_val.Text.Length <= 0)
                {
                    button_ok.Enabled = false;
                }
            }
        }
        private void button_ok_Click(object sender, EventArgs e)
        {
            setXSL();
            this.Close();
        }

        private void button_cancel_Click(object sender, EventArgs e)
        {
            this.Close();
        }

        private void ComboSelectedIndexChanged(object sender, EventArgs e)
        {
            if (!_setupDone)
            {
                return;
            }
			checkEnabled();
        }

        /// <summary>
        /// Sets OK from the value text alone, without checking the checkboxes as checkEnabled does.
        /// </summary>
        private void combo_value_changed(object sender, EventArgs e)
        {

            if (!_setupDone)
            {
                return;
            }
            if (ComboBox_val.Text.Length > 0)
            {
                button_ok.Enabled = true;
            }
            else
            {
                button_ok.Enabled = false;
            }

        }
    }
}
