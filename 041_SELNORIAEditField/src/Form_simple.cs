/*
 * Provides a modal editor for one template field's tags. The caller fills code1 and code2, calls
 * showDlg, and gets true only if OK was pressed. OK does the write itself: it reads the fields
 * again to find the one at the active cell and updates that field's metadata row, so the caller
 * does not save the values.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace SELNORIAEditField
{
    /// <summary>
    /// Edit field (Excel): the start tag (code1) and, for a repeating group, the end tag (code2) of
    /// the template field at the selection. OK writes them back to the field's XDO_METADATA row
    /// through MelmeVio; Cancel leaves them.
    /// </summary>
    public class Form_simple : Form
    {
        private TextBox TextBox_code;
        private TextBox TextBox_code2;
        private Label label_code;
        private Button button_ok;
        private Button button_cancel;
        /// <summary>
        /// Set only by the two buttons; closing the window any other way leaves it as it was.
        /// </summary>
        private bool mClicked_ok;

        public Form_simple()
        {
            label_code = new Label { Name = "label_code", Text = "Code", Location = new Point(6, 6), AutoSize = true };
            TextBox_code = new TextBox { Name = "TextBox_code", Location = new Point(6, 24), Size = new Size(320, 120), Multiline = true, ScrollBars = ScrollBars.Both };
            TextBox_code2 = new TextBox { Name = "TextBox_code2", Location = new Point(6, 150), Size = new Size(320, 20) };
            button_ok = new Button { Name = "button_ok", Text = "OK", Location = new Point(170, 180), Size = new Size(75, 23) };
            button_cancel = new Button { Name = "button_cancel", Text = "Cancel", Location = new Point(251, 180), Size = new Size(75, 23) };
            button_ok.Click += button_ok_Click;
            button_cancel.Click += (s, e) => { mClicked_ok = false; Close(); };
            Controls.AddRange(new Control[] { label_code, TextBox_code, TextBox_code2, button_ok, button_cancel });
            ClientSize = new Size(332, 210);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            Text = "Field Properties";
        }

        public string code1
        {
            get { return TextBox_code.Text; }
            set { TextBox_code.Text = value; }
        }

        /// <summary>The end tag; its box shows only for a field that has one.</summary>
        public string code2
        {
            get { return TextBox_code2.Text; }
            // The box starts out visible, so a caller that never sets code2 shows an empty end-tag
            // box; setting null or an empty value hides it.
            set { TextBox_code2.Text = value; TextBox_code2.Visible = !string.IsNullOrEmpty(value); }
        }

        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            Text = translator.GetTranslation("caption_bip_properties");
            label_code.Text = translator.GetTranslation("formfield.code");
            button_ok.Text = translator.GetTranslation("button_ok");
            button_cancel.Text = translator.GetTranslation("button_cancel");
        }

        public bool showDlg()
        {
            // Blocks until a button or the window's own close ends the form.
            ShowDialog();
            return mClicked_ok;
        }

        private void button_ok_Click(object sender, EventArgs e)
        {
            MelmeVio.SELNORIAExcelObject excelObject = new MelmeVio.SELNORIAExcelObject();
            // Called for its effect: _activecell is read right after it, and the field list it
            // returns is dropped.
            excelObject.getSELNORIAFields();
            // With no field at the active cell nothing is written, yet the dialog still closes and
            // reports OK.
            if (excelObject._activecell != null)
                excelObject.updateSELNORIATag(excelObject._activecell.tagrow, code1, code2);
            mClicked_ok = true;
            Close();
        }
    }
}
