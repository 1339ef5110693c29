/*
 * A modal dialog that edits the background color, font color and font weight held in an
 * IfAttributeSet, with a live preview label. The weight choices are added only by setTranslator,
 * so it must run before showDlg. showDlg loads the set into the controls through setup, and each
 * checkbox or weight change then refreshes the preview through enablePreview. Only the OK button
 * copies the control state back into the set, through setValues. showDlg then returns whether OK
 * was pressed.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using TalmeTix;
using TelvaNia;

namespace TBEditFF {
    public partial class Form_conditional_format_format : Form
    {
        /// <summary>
        /// The set passed to showDlg; setup reads from it and setValues writes the edited values
        /// into it.
        /// </summary>
        private IfAttributeSet mIfs;
        /// <summary>
        /// Becomes true only in the OK handler and is what showDlg returns; Cancel or closing the
        /// window leaves it false.
        /// </summary>
        private bool mClicked_ok;
        /// <summary>
        /// Stays false while setup assigns checkbox and combo values, so the change events those
        /// assignments raise do not touch the preview or the OK button before every control is
        /// loaded.
        /// </summary>
        private bool mSetUpDone;
        /// <summary>
        /// Colors are kept as ColorTranslator.ToHtml strings such as "#FF0000", and these strings
        /// are what setValues stores.
        /// </summary>
        private string mBgColor = "";
        private string mFrColor = "";

        public Form_conditional_format_format()
        {
            InitializeComponent();
        }

        //////////////
        // Event Handlers
        //////////////
        private void button_ok_Click(object sender, EventArgs e)
        {
            setValues();
            mClicked_ok = true;
            this.Close();
        }

        private void button_cancel_Click(object sender, EventArgs e)
        {
            mClicked_ok = false;
            this.Close();
        }

        private void button_select_b_color_Click(object sender, EventArgs e)
        {
            // The swatch is recolored before the checkbox is ticked because ticking an unchecked
            // box raises CheckedChanged, and enablePreview then copies the swatch color into the
            // preview. If the dialog is cancelled, nothing changes.
            if (colorDialog1.ShowDialog() == DialogResult.OK) {
                Label_bg_color.BackColor = colorDialog1.Color;
                Label_preview_preview.BackColor = colorDialog1.Color;
                CheckBox_bg.Checked = true;
                mBgColor = ColorTranslator.ToHtml(colorDialog1.Color);
            }
        }

        private void button_select_f_color_Click(System.Object sender, System.EventArgs e)
        {
            if (colorDialog1.ShowDialog() == DialogResult.OK) {
                Label_fc_color.BackColor = colorDialog1.Color;
                Label_preview_preview.ForeColor = colorDialog1.Color;
                CheckBox_fc.Checked = true;
                mFrColor = ColorTranslator.ToHtml(colorDialog1.Color);
            }
        }

        private void ComboBox_weight_SelectedIndexChanged(object sender, EventArgs e)
        {
            // This handler also fires when setup selects index 0, which is why the preview update
            // below waits for mSetUpDone.
            FontWeight lfw = (FontWeight)((ComboItem)ComboBox_weight.Items[ComboBox_weight.SelectedIndex]).ID;
            if (mSetUpDone) {
                Label_preview_preview.Font = Fonts.getFont(lfw);
                // If the box was unchecked, this raises enablePreview, which applies the same
                // weight again and re-enables OK.
                CheckBox_fontstyle.Checked = true;
            }
        }

        ////////////
        // Private functions
        ////////////
        private void enablePreview()
        {
            if (!mSetUpDone) {
                return;
            }
            // Records whether at least one of the three attributes is switched on; this decides
            // whether OK is enabled.
            bool lModified = false;
            if (CheckBox_bg.Checked) {
                Label_preview_preview.BackColor = Label_bg_color.BackColor;
                lModified = true;
            } else {
                // An unchecked background shows as transparent, and an unchecked font color shows
                // as black text.
                Label_preview_preview.BackColor = System.Drawing.Color.Transparent;
            }

            if (CheckBox_fc.Checked) {
                Label_preview_preview.ForeColor = Label_fc_color.BackColor;
                lModified = true;
            } else {
                Label_preview_preview.ForeColor = System.Drawing.Color.Black;
            }

            if (CheckBox_fontstyle.Checked) {
                FontWeight lfw = (FontWeight)((ComboItem)ComboBox_weight.Items[ComboBox_weight.SelectedIndex]).ID;
                Label_preview_preview.Font = Fonts.getFont(lfw);
                lModified = true;
            } else {
                Label_preview_preview.Font = Fonts.getFont(FontWeight.REGULAR);
            }

            if (lModified) {
                Label_preview.ForeColor = System.Drawing.Color.Black;
                button_ok.Enabled = lModified;
            } else {
                // With nothing switched on, the preview text turns gray, overriding the black set
                // above, and OK is disabled so an empty format cannot be confirmed.
                Label_preview.ForeColor = System.Drawing.Color.Gray;
                Label_preview_preview.ForeColor = System.Drawing.Color.Gray;
                button_ok.Enabled = lModified;
            }
        }

        /// <summary>
        /// Blocks until the dialog closes and returns true only when the user closed it with OK.
        /// </summary>
        internal bool showDlg(ref IfAttributeSet pIfs)
        {
            mIfs = pIfs;
            setup();
            this.ShowDialog();
            return mClicked_ok;
        }


        // for translation
        public void setTranslator(XliffTranslator translator)
        {
            this.Text = translator.GetTranslation("conditionalformat.format");
            GroupBox_format.Text = translator.GetTranslation("conditionalformat.format");
            CheckBox_bg.Text = translator.GetTranslation("conditionalformat.background_color");
            CheckBox_fc.Text = translator.GetTranslation("conditionalformat.font_color");
            CheckBox_fontstyle.Text = translator.GetTranslation("conditionalformat.font_style");
            button_select_b_color.Text = translator.GetTranslation("button_select");
            button_select_f_color.Text = translator.GetTranslation("button_select");
            // Items are added in the order regular, bold, italic, bold-italic, so index 0, which
            // setup selects by default, is the regular weight.
            ComboBox_weight.Items.Add(new ComboItem((int)FontWeight.REGULAR, translator.GetTranslation("conditionalformat.font_regular")));
            ComboBox_weight.Items.Add(new ComboItem((int)FontWeight.BOLD, translator.GetTranslation("conditionalformat.font_bold")));
            ComboBox_weight.Items.Add(new ComboItem((int)FontWeight.ITALIC, translator.GetTranslation("conditionalformat.font_italic")));
            ComboBox_weight.Items.Add(new ComboItem((int)FontWeight.BOLD_ITALIC, translator.GetTranslation("conditionalformat.font_bold_italic")));
            Label_preview.Text = translator.GetTranslation("conditionalformat.preview");
            Label_preview_preview.Text = translator.GetTranslation("conditionalformat.previewtext");
            button_ok.Text = translator.GetTranslation("button_ok");
            button_cancel.Text = translator.GetTranslation("button_cancel");
        }


        private void setup()
        {
            // While mSetUpDone is false, the CheckedChanged events raised here do nothing.
            CheckBox_bg.Checked = mIfs.BgColorOn;
            CheckBox_fc.Checked = mIfs.FrColorOn;
            CheckBox_fontstyle.Checked = mIfs.FontOn;
            // A stored color is loaded only when its attribute is on; otherwise the designer's
            // default swatch color stays.
            if (mIfs.BgColorOn) {
                mBgColor = mIfs.BgColor;
                Label_bg_color.BackColor = Colors.getColor(mIfs.BgColor);
                Label_preview_preview.BackColor = Label_bg_color.BackColor;
            }
            if (mIfs.FrColorOn) {
                mFrColor = mIfs.FrColor;
                Label_fc_color.BackColor = Colors.getColor(mIfs.FrColor);
                Label_preview_preview.ForeColor = Label_fc_color.BackColor;
            }
            // first set the choices, then select one (otherwise the events occur)
            ComboBox_weight.SelectedIndex = 0;
            if (mIfs.FontOn) {
                Label_preview_preview.Font = Fonts.getFont(mIfs.FtWeigt);
                setCondtionCombo(mIfs.FtWeigt);
            }

            // When an attribute is off, its string is filled from the current swatch, so ticking
            // the checkbox later without picking a color saves that swatch color rather than an
            // empty string.
            if (mBgColor.Length <1) {
                mBgColor = ColorTranslator.ToHtml(Label_bg_color.BackColor);
            }
            if (mFrColor.Length < 1) {
                mFrColor = ColorTranslator.ToHtml(Label_fc_color.BackColor);
            }
            // Set last, so only user actions from here on refresh the preview.
            mSetUpDone = true;
        }

        /// <summary>
        /// Selects the first item whose ID equals the weight; if none matches, the index 0 chosen
        /// by setup is kept.
        /// </summary>
        private void setCondtionCombo(FontWeight pfw)
        {
            for (int n = 0; n < ComboBox_weight.Items.Count; n++) {
                if ((int)pfw == ((ComboItem)ComboBox_weight.Items[n]).ID) {
                    ComboBox_weight.SelectedIndex = n;
                    return;
                }
            }
        }

        /// <summary>
        /// The on/off flags are always written, but a color or weight is written only when its flag
        /// is on, so a switched-off attribute keeps its earlier value in the set.
        /// </summary>
        void setValues()
        {
            mIfs.BgColorOn = CheckBox_bg.Checked;
            mIfs.FrColorOn = CheckBox_fc.Checked;
            mIfs.FontOn = CheckBox_fontstyle.Checked;

            if (mIfs.BgColorOn) {
                mIfs.BgColor = mBgColor;
            }
            if (mIfs.FrColorOn) {
                mIfs.FrColor = mFrColor;
            }
            if (mIfs.FontOn) {
                mIfs.FtWeigt =(FontWeight) ((ComboItem)ComboBox_weight.Items[ComboBox_weight.SelectedIndex]).ID;
            }
        }

        /// <summary>
        /// All three checkbox handlers rebuild the whole preview, because OK's enabled state
        /// depends on all three boxes together.
        /// </summary>
        private void CheckBox_bg_CheckedChanged(object sender, EventArgs e)
        {
            enablePreview();
        }

        private void CheckBox_fc_CheckedChanged(object sender, EventArgs e)
        {
            enablePreview();
        }

        private void CheckBox_fontstyle_CheckedChanged(object sender, EventArgs e)
        {
            enablePreview();
        }
    }
}
