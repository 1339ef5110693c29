/*
 * Lets the user attach a running-total calculation to one report item and stores the result on
 * that item as an XSL fragment. setTranslator must run first: it fills the calculation combo with
 * the four RT_CALC choices in enum order and selects the first, which later code casts and relies
 * on. ShowDlg then reads Item and Items, lists the items as possible operands, restores the
 * earlier choice by parsing the item's existing Xsl, and shows the form. Once setup has finished,
 * each change in either combo re-runs checkEnabled, and OK writes the new Xsl and variable name
 * back to Item before closing.
 */
#region

using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using TBEditFF;
using TelvaNia;

#endregion

namespace TBTableWizard
{
    public class FRT : Form
    {
        private readonly List<WzListItem> _items4thisPage = new List<WzListItem>();
        private readonly List<Panel> _pnls = new List<Panel>();
        private List<WzListItem> _gitems;
        private List<WzListItem> _items;
        private WzListItem _item;
        private bool _setupDone;
        private bool _item_updated;
        private bool _gitem_updated;

        private System.ComponentModel.IContainer components;
        private Label label_rt1;
        private TalmeTix.iComboBox ComboBox_val1;
        private TalmeTix.iComboBox ComboBox_calc1;
        private Button button_ok;
        private Button button_cancel;

        public FRT()
        {
            InitializeComponent();
        }

        /**
         *  return a calcurating string
         */


        public string getCalcStr()
        {
            // Builds the suffix that follows the running variable. It is empty for NONE, for SUM,
            // or when no operand is entered; it is " div v" for DIVIDE and " * v" otherwise. For
            // example, MULTIPLY with operand 1.1 gives " * 1.1".
            string str = "";
            if (((RtItem)ComboBox_calc1.SelectedItem).index == 0)
            {
                return str;
            }
            if (((RtItem)ComboBox_calc1.SelectedItem).index == RT_CALC.SUM)
            {
                return str;
            }
            var vstr = ComboBox_val1.Text;
            if (vstr == "")
            {
                return str;
            }
            if (((RtItem)ComboBox_calc1.SelectedItem).index == RT_CALC.DIVIDE)
            {
                str = " div " + vstr;
            }
            else
            {
                str = " * " + vstr;
            }
            return str;
        }

        private void setXSL()
        {
            // For NONE, both Xsl and the variable name are cleared, so the item carries no running
            // total.
            if (((RtItem)ComboBox_calc1.SelectedItem).index == 0)
            {
                _item.Xsl = "";
                _item.RandomValueName = "";
                return;
            }

            // Names the variable from the current time; for example, millisecond 45 and second 7
            // give rt457.
            var ranStr = "rt" + getRundomStr();
            // The first instruction adds the item's Text to the variable, and the second prints
            // the total followed by the getCalcStr suffix.
            _item.Xsl = "<?xdoxslt:set_variable($_XDOCTX, '" + ranStr + "', xdoxslt:get_variable($_XDOCTX, '" + ranStr +
                        "') + " + _item.Text + ")?><?xdoxslt:get_variable($_XDOCTX, '" + ranStr + "')" + getCalcStr() +
                        "?>";
            _item.RandomValueName = ranStr;
        }

        public void ShowDlg()
        {
            // Item and Items must be set, and setTranslator called, before this, since setup reads
            // all of them.
            setup();
            Show();
        }

        public WzListItem Item { get { return _item; } set { _item = value; } }

        public List<WzListItem> Items { get { return _items; } set { _items = value; } }

        public List<WzListItem> GroupItems { get { return _gitems; } set { _gitems = value; } }

        /// <summary>
        /// Restores the combos from an Xsl that setXSL wrote; an empty Xsl leaves the selection
        /// chosen by setTranslator.
        /// </summary>
        private void setItem()
        {
            var tStr = _item.Xsl;
            if (tStr.Length <= 0)
            {
                return;
            }
            // Only a position past 0 counts as a match, so a hit at the very start is treated as
            // none.
            var xx = tStr.IndexOf("*");
            if (xx > 0)
            {
                // These indices equal RT_CALC values because setTranslator adds the items in enum
                // order.
                ComboBox_calc1.SelectedIndex = 2;
                xx = xx + "*".Length;
            }
            else
            {
                xx = tStr.IndexOf("') div ");
                if (xx > 0)
                {
                    ComboBox_calc1.SelectedIndex = 3;
                    xx = xx + "') div".Length;
                }
                else
                {
                    // A non-empty Xsl with neither operator was written for SUM, which has no
                    // operand.
                    ComboBox_calc1.SelectedIndex = 1;
                    return;
                }
            }
            tStr = tStr.Substring(xx);
            // Skips the space after the operator and reads up to the ?> that ends the instruction.
            // For "') * 1.1?>" the rest is " 1.1?>", the ? sits at 4, so the operand is the three
            // characters 1.1.
            var operand = tStr.Substring(1, tStr.IndexOf("?") - 1);
            if (operand.Length > 0)
            {
                ComboBox_val1.Text = operand;
            }
        }

        private void setup()
        {
            label_rt1.Text = _item.ToString();
            ComboBox_val1.Items.Clear();
            ComboBox_val1.SelectedIndex = -1;
            ComboBox_val1.Text = "";

            // fill vallist
            ComboBox_val1.Items.Add(new WzListItem("", ""));

            foreach (var item in _items)
            {
                ComboBox_val1.Items.Add(item);
            }
            setItem();
            checkEnabled();
            // Set last, so that combo events raised while clearing, filling and restoring the
            // selection skip checkEnabled.
            _setupDone = true;
        }

        public void setTranslator(XliffTranslator translator)
        {
            string multiply_by = translator.GetTranslation("table_wizard.multiply_by");
            string divide_by = translator.GetTranslation("table_wizard.divide_by");
            string sum = translator.GetTranslation("calculation.sum");
            this.Text = translator.GetTranslation("table_wizard.running_total");
            ComboBox_calc1.Items.Add(new RtItem(RT_CALC.NONE, ""));
            ComboBox_calc1.Items.Add(new RtItem(RT_CALC.SUM, sum));
            ComboBox_calc1.Items.Add(new RtItem(RT_CALC.MULTIPLY, multiply_by));
            ComboBox_calc1.Items.Add(new RtItem(RT_CALC.DIVIDE, divide_by));
            ComboBox_calc1.SelectedIndex = 0;
        }

        private string getRundomStr()
        {
            var dt = DateTime.Now;
            var ms = dt.Millisecond;
            var s = dt.Second;
            // Joins millisecond (0–999) and second (0–59) as unpadded digits.
            return ms.ToString() + s.ToString();
        }

        private void Form_Activated(object sender, EventArgs e)
        {
        }

        /// <summary>
        /// NONE and SUM need no operand, so the value combo is disabled and OK is always allowed.
        /// MULTIPLY and DIVIDE enable the value combo and allow OK only once operand text exists.
        /// </summary>
        private void checkEnabled()
        {
            if ((((RtItem)ComboBox_calc1.SelectedItem).index == 0) ||
                (((RtItem)ComboBox_calc1.SelectedItem).index == RT_CALC.SUM))
            {
                ComboBox_val1.Enabled = false;
                button_ok.Enabled = true;
            }
            else if ((((RtItem)ComboBox_calc1.SelectedItem).index == RT_CALC.DIVIDE) ||
                     (((RtItem)ComboBox_calc1.SelectedItem).index == RT_CALC.MULTIPLY))
            {
                ComboBox_val1.Enabled = true;
                button_ok.Enabled = false;
                if (ComboBox_val1.Text.Length > 0)
                {
                    button_ok.Enabled = true;
                }
            }
        }

        private void button_ok_Click(object sender, EventArgs e)
        {
            // setXSL reads the combos, so it runs before Close.
            setXSL();
            Close();
        }

        private void button_cancel_Click(object sender, EventArgs e)
        {
            Close();
        }


        /// <summary>
        /// Pairs a calculation kind with its translated label; ToString returns the label, so the
        /// combo displays it.
        /// </summary>
        private class RtItem
        {
            public string text = "";

            public RT_CALC index;

            public RtItem(RT_CALC pind, string ptext)
            {
                this.index = pind;
                this.text = ptext;
            }

            public override string ToString()
            {
                return this.text;
            }
        }

        /// <summary>
        /// The values double as positions in ComboBox_calc1, which setItem relies on when it sets
        /// SelectedIndex.
        /// </summary>
        private enum RT_CALC
        {
            NONE = 0,
            SUM = 1,
            MULTIPLY = 2,
            DIVIDE = 3,
        }

        /// <summary>
        /// Wired to the calc combo's selection and to the value combo's selection and text changes,
        /// so OK tracks typing as well as picking.
        /// </summary>
        private void ComboSelectedIndexChanged(object sender, EventArgs e)
        {
            if (_setupDone == false)
            {
                return;
            }
            this.checkEnabled();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.label_rt1 = new Label();
            this.ComboBox_val1 = new TalmeTix.iComboBox();
            this.ComboBox_calc1 = new TalmeTix.iComboBox();
            this.button_ok = new Button();
            this.button_cancel = new Button();
            this.SuspendLayout();
            // 
            // label_rt1
            // 
            this.label_rt1.Location = new Point(13, 15);
            this.label_rt1.Name = "label_rt1";
            this.label_rt1.Size = new Size(90, 54);
            this.label_rt1.TabIndex = 14;
            this.label_rt1.Text = "label1";
            // 
            // ComboBox_val1
            // 
            this.ComboBox_val1.FormattingEnabled = true;
            this.ComboBox_val1.Location = new Point(246, 12);
            this.ComboBox_val1.Name = "ComboBox_val1";
            this.ComboBox_val1.Size = new Size(121, 21);
            this.ComboBox_val1.TabIndex = 13;
            this.ComboBox_val1.SelectedIndexChanged += new EventHandler(this.ComboSelectedIndexChanged);
            this.ComboBox_val1.TextChanged += new EventHandler(this.ComboSelectedIndexChanged);
            // 
            // ComboBox_calc1
            // 
            this.ComboBox_calc1.DropDownStyle = ComboBoxStyle.DropDownList;
            this.ComboBox_calc1.FormattingEnabled = true;
            this.ComboBox_calc1.Location = new Point(109, 12);
            this.ComboBox_calc1.Name = "ComboBox_calc1";
            this.ComboBox_calc1.Size = new Size(121, 21);
            this.ComboBox_calc1.TabIndex = 12;
            this.ComboBox_calc1.SelectedIndexChanged += new EventHandler(this.ComboSelectedIndexChanged);
            // 
            // button_ok
            // 
            this.button_ok.Location = new Point(176, 47);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new Size(75, 23);
            this.button_ok.TabIndex = 15;
            this.button_ok.Text = "OK";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new EventHandler(this.button_ok_Click);
            // 
            // button_cancel
            // 
            this.button_cancel.Location = new Point(278, 47);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new Size(75, 23);
            this.button_cancel.TabIndex = 16;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new EventHandler(this.button_cancel_Click);
            // 
            // FRT
            // 
            this.AutoScaleDimensions = new SizeF(96F, 96F);
            this.AutoScaleMode = AutoScaleMode.Dpi;
            this.ClientSize = new Size(378, 78);
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.button_ok);
            this.Controls.Add(this.label_rt1);
            this.Controls.Add(this.ComboBox_val1);
            this.Controls.Add(this.ComboBox_calc1);
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FRT";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = SizeGripStyle.Hide;
            this.StartPosition = FormStartPosition.CenterScreen;
            this.Text = "FRT";
            this.ResumeLayout(false);
        }
    }
}
