/*
 * A modal dialog for editing a multiline code text and a one-line display text. The caller sets
 * Code and StringToDisplay, can relabel the controls with setTranslator, then calls showDlg, which
 * blocks until the dialog closes and returns whether OK was accepted. A false result can mean
 * either cancel or the Properties button, and OriginalClicked tells the two apart. After the
 * dialog closes, the getters still read the edited text straight from the text boxes.
 */
using System;
using System.Text;
using System.Drawing;
using System.Windows.Forms;

namespace TBEditFF
{
    public class Form_simple : Form
    {
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.TextBox TextBox_code;
        private System.Windows.Forms.Label label_code;
        private System.Windows.Forms.TextBox TextBox_text;
        private System.Windows.Forms.Label label_text;
        private System.Windows.Forms.Button button_original;
        private System.Windows.Forms.Button button_ok;
        private System.Windows.Forms.Button button_cancel;

        /// <summary>
        /// Both flags start false and are set only by the button handlers, so closing with the
        /// title-bar X leaves both false.
        /// </summary>
        bool mClicked_original = false;
        bool mClicked_ok = false;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(Form_simple));
            this.TextBox_code = new System.Windows.Forms.TextBox();
            this.label_code = new System.Windows.Forms.Label();
            this.TextBox_text = new System.Windows.Forms.TextBox();
            this.label_text = new System.Windows.Forms.Label();
            this.button_original = new System.Windows.Forms.Button();
            this.button_ok = new System.Windows.Forms.Button();
            this.button_cancel = new System.Windows.Forms.Button();
            this.SuspendLayout();
            // 
            // TextBox_code
            // 
            this.TextBox_code.Location = new System.Drawing.Point(5, 19);
            this.TextBox_code.MaxLength = 15000;
            this.TextBox_code.Multiline = true;
            this.TextBox_code.Name = "TextBox_code";
            this.TextBox_code.ScrollBars = System.Windows.Forms.ScrollBars.Both;
            this.TextBox_code.Size = new System.Drawing.Size(320, 234);
            this.TextBox_code.TabIndex = 1;
            this.TextBox_code.Text = resources.GetString("TextBox_code.Text");
            // 
            // label_code
            // 
            this.label_code.AutoSize = true;
            this.label_code.Location = new System.Drawing.Point(6, 3);
            this.label_code.Name = "label_code";
            this.label_code.Size = new System.Drawing.Size(32, 13);
            this.label_code.TabIndex = 18;
            this.label_code.Text = "Code";
            // 
            // TextBox_text
            // 
            this.TextBox_text.Location = new System.Drawing.Point(104, 259);
            this.TextBox_text.Name = "TextBox_text";
            this.TextBox_text.Size = new System.Drawing.Size(221, 20);
            this.TextBox_text.TabIndex = 2;
            this.TextBox_text.Text = "Type";
            // 
            // label_text
            // 
            this.label_text.AutoSize = true;
            this.label_text.ForeColor = System.Drawing.SystemColors.ControlText;
            this.label_text.Location = new System.Drawing.Point(9, 262);
            this.label_text.Name = "label_text";
            this.label_text.Size = new System.Drawing.Size(75, 13);
            this.label_text.TabIndex = 20;
            this.label_text.Text = "Text to display";
            // 
            // button_original
            // 
            this.button_original.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_original.Location = new System.Drawing.Point(5, 284);
            this.button_original.Name = "button_original";
            this.button_original.Size = new System.Drawing.Size(111, 23);
            this.button_original.TabIndex = 5;
            this.button_original.Text = "Properties";
            this.button_original.UseVisualStyleBackColor = true;
            this.button_original.Click += new System.EventHandler(this.button_original_Click);
            // 
            // button_ok
            // 
            this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_ok.Location = new System.Drawing.Point(169, 284);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.TabIndex = 3;
            this.button_ok.Text = "OK";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
            // 
            // button_cancel
            // 
            this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_cancel.Location = new System.Drawing.Point(250, 284);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new System.Drawing.Size(75, 23);
            this.button_cancel.TabIndex = 4;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
            // 
            // Form_simple
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(330, 313);
            this.Controls.Add(this.button_ok);
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.button_original);
            this.Controls.Add(this.TextBox_code);
            this.Controls.Add(this.label_code);
            this.Controls.Add(this.TextBox_text);
            this.Controls.Add(this.label_text);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form_simple";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.Text = "Form_simple";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        public bool OriginalClicked
        {
            get { return mClicked_original; }
        }

        /// <summary>
        /// The getter re-reads the text box each time, so the backing field only caches the last
        /// value read or written.
        /// </summary>
        private string mStringToDisplay = "";
        public string StringToDisplay
        {
            get
            {
                mStringToDisplay = TextBox_text.Text;
                return mStringToDisplay;
            }
            set
            {
                mStringToDisplay = value;
                TextBox_text.Text = mStringToDisplay;
            }
        }

        private string mCode = "";
        public string Code
        {
            get
            {
                mCode = TextBox_code.Text;
                return mCode;
            }
            set
            {
                mCode = value;
                TextBox_code.Text = mCode;
            }
        }

        public Form_simple()
        {
            InitializeComponent();
        } // constructor

        public string getTagStr()
        {
            return TextBox_code.Text;
        }

        /// <summary>
        /// The result is true only when the OK handler passed its length check; Cancel, Properties
        /// or X all give false.
        /// </summary>
        public bool showDlg()
        {
            ShowDialog();
            return mClicked_ok;  // mClicked is false if cancel or X is clicked
        }//showDlg

        /// <summary>
        /// Must run after the constructor, because InitializeComponent writes the default English
        /// captions that these calls replace.
        /// </summary>
        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            button_original.Text = translator.GetTranslation("button_word_properties");
            button_ok.Text = translator.GetTranslation("button_ok");
            button_cancel.Text = translator.GetTranslation("button_cancel");

            label_code.Text = translator.GetTranslation("formfield.code");
            label_text.Text = translator.GetTranslation("formfield.text_to_display");
            this.Text = translator.GetTranslation("caption_bip_properties");
   
        }//setTranslator

        // ******************
        private void button_ok_Click(object sender, EventArgs e)
        {
            TalmeTix.TBProperty prop = new TalmeTix.TBProperty();
            // The length check applies only in the variable-reference mode. When the check reports
            // the text too long, the handler returns early, so the dialog stays open and
            // mClicked_ok stays false.
            if (prop.WordVariablesMode == TalmeTix.TBProperty.WVModes.FF_VARIABLE_REFERENCE)
            {
                if (CommonUtil.checkFFTextTooLong(this.getTagStr()))
                    return;
            }
            mClicked_ok = true;
            Close();
        }

        // ******************
        private void button_cancel_Click(object sender, EventArgs e)
        {
            mClicked_ok = false;
            Close();
        }

        // ******************
        private void button_original_Click(object sender, EventArgs e)
        {
            // The Properties button closes the dialog without setting mClicked_ok, so showDlg
            // returns false and callers must consult OriginalClicked.
            mClicked_original = true;
            Close();
        }


    }// Form_simple

}
