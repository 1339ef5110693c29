using TalmeTix;
using System.ComponentModel;

namespace TBEditFF {
    public partial class Form_conditional_format_format
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Windows Form Designer generated code

        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.button_cancel = new System.Windows.Forms.Button();
            this.button_ok = new System.Windows.Forms.Button();
            this.GroupBox_format = new System.Windows.Forms.GroupBox();
            this.ComboBox_weight = new TalmeTix.iComboBox();
            this.Label_preview = new System.Windows.Forms.Label();
            this.Label_fc_color = new System.Windows.Forms.Label();
            this.Label_bg_color = new System.Windows.Forms.Label();
            this.CheckBox_fontstyle = new System.Windows.Forms.CheckBox();
            this.button_select_f_color = new System.Windows.Forms.Button();
            this.Label_preview_preview = new System.Windows.Forms.Label();
            this.button_select_b_color = new System.Windows.Forms.Button();
            this.CheckBox_bg = new System.Windows.Forms.CheckBox();
            this.CheckBox_fc = new System.Windows.Forms.CheckBox();
            this.colorDialog1 = new System.Windows.Forms.ColorDialog();
            this.GroupBox_format.SuspendLayout();
            this.SuspendLayout();
            // 
            // button_cancel
            // 
            this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_cancel.Location = new System.Drawing.Point(273, 118);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new System.Drawing.Size(75, 23);
            this.button_cancel.TabIndex = 8;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
            // 
            // button_ok
            // 
            this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_ok.Location = new System.Drawing.Point(189, 118);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.TabIndex = 7;
            this.button_ok.Text = "OK";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
            // 
            // GroupBox_format
            // 
            this.GroupBox_format.Controls.Add(this.ComboBox_weight);
            this.GroupBox_format.Controls.Add(this.Label_preview);
            this.GroupBox_format.Controls.Add(this.Label_fc_color);
            this.GroupBox_format.Controls.Add(this.Label_bg_color);
            this.GroupBox_format.Controls.Add(this.CheckBox_fontstyle);
            this.GroupBox_format.Controls.Add(this.button_select_f_color);
            this.GroupBox_format.Controls.Add(this.Label_preview_preview);
            this.GroupBox_format.Controls.Add(this.button_select_b_color);
            this.GroupBox_format.Controls.Add(this.CheckBox_bg);
            this.GroupBox_format.Controls.Add(this.CheckBox_fc);
            this.GroupBox_format.ForeColor = System.Drawing.SystemColors.MenuHighlight;
            this.GroupBox_format.Location = new System.Drawing.Point(4, 6);
            this.GroupBox_format.Name = "GroupBox_format";
            this.GroupBox_format.Size = new System.Drawing.Size(343, 106);
            this.GroupBox_format.TabIndex = 30;
            this.GroupBox_format.TabStop = false;
            this.GroupBox_format.Text = "Format";
            // 
            // ComboBox_weight
            // 
            this.ComboBox_weight.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
            this.ComboBox_weight.FormattingEnabled = true;
            this.ComboBox_weight.Location = new System.Drawing.Point(140, 73);
            this.ComboBox_weight.Name = "ComboBox_weight";
            this.ComboBox_weight.Size = new System.Drawing.Size(80, 21);
            this.ComboBox_weight.TabIndex = 6;
            this.ComboBox_weight.SelectedIndexChanged += new System.EventHandler(this.ComboBox_weight_SelectedIndexChanged);
            // 
            // Label_preview
            // 
            this.Label_preview.AutoSize = true;
            this.Label_preview.ForeColor = System.Drawing.SystemColors.ControlText;
            this.Label_preview.Location = new System.Drawing.Point(237, 21);
            this.Label_preview.Name = "Label_preview";
            this.Label_preview.Size = new System.Drawing.Size(45, 13);
            this.Label_preview.TabIndex = 25;
            this.Label_preview.Text = "Preview";
            // 
            // Label_fc_color
            // 
            this.Label_fc_color.BackColor = System.Drawing.Color.Black;
            this.Label_fc_color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Label_fc_color.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label_fc_color.ForeColor = System.Drawing.Color.White;
            this.Label_fc_color.Location = new System.Drawing.Point(140, 45);
            this.Label_fc_color.Name = "Label_fc_color";
            this.Label_fc_color.Size = new System.Drawing.Size(18, 19);
            this.Label_fc_color.TabIndex = 24;
            this.Label_fc_color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // Label_bg_color
            // 
            this.Label_bg_color.BackColor = System.Drawing.Color.White;
            this.Label_bg_color.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Label_bg_color.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label_bg_color.ForeColor = System.Drawing.Color.White;
            this.Label_bg_color.Location = new System.Drawing.Point(140, 19);
            this.Label_bg_color.Name = "Label_bg_color";
            this.Label_bg_color.Size = new System.Drawing.Size(18, 19);
            this.Label_bg_color.TabIndex = 20;
            this.Label_bg_color.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // CheckBox_fontstyle
            // 
            this.CheckBox_fontstyle.AutoSize = true;
            this.CheckBox_fontstyle.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CheckBox_fontstyle.Location = new System.Drawing.Point(12, 75);
            this.CheckBox_fontstyle.Name = "CheckBox_fontstyle";
            this.CheckBox_fontstyle.Size = new System.Drawing.Size(73, 17);
            this.CheckBox_fontstyle.TabIndex = 5;
            this.CheckBox_fontstyle.Text = "Font Style";
            this.CheckBox_fontstyle.UseVisualStyleBackColor = true;
            this.CheckBox_fontstyle.CheckedChanged += new System.EventHandler(this.CheckBox_fontstyle_CheckedChanged);
            // 
            // button_select_f_color
            // 
            this.button_select_f_color.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_select_f_color.ForeColor = System.Drawing.SystemColors.ControlText;
            this.button_select_f_color.Location = new System.Drawing.Point(166, 44);
            this.button_select_f_color.Name = "button_select_f_color";
            this.button_select_f_color.Size = new System.Drawing.Size(54, 23);
            this.button_select_f_color.TabIndex = 4;
            this.button_select_f_color.Text = "Select...";
            this.button_select_f_color.UseVisualStyleBackColor = true;
            this.button_select_f_color.Click += new System.EventHandler(this.button_select_f_color_Click);
            // 
            // Label_preview_preview
            // 
            this.Label_preview_preview.BackColor = System.Drawing.Color.White;
            this.Label_preview_preview.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle;
            this.Label_preview_preview.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.Label_preview_preview.ForeColor = System.Drawing.Color.Black;
            this.Label_preview_preview.Location = new System.Drawing.Point(241, 44);
            this.Label_preview_preview.Name = "Label_preview_preview";
            this.Label_preview_preview.Size = new System.Drawing.Size(89, 46);
            this.Label_preview_preview.TabIndex = 19;
            this.Label_preview_preview.Text = "Text Text";
            this.Label_preview_preview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // button_select_b_color
            // 
            this.button_select_b_color.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_select_b_color.ForeColor = System.Drawing.SystemColors.ControlText;
            this.button_select_b_color.Location = new System.Drawing.Point(166, 17);
            this.button_select_b_color.Name = "button_select_b_color";
            this.button_select_b_color.Size = new System.Drawing.Size(54, 23);
            this.button_select_b_color.TabIndex = 2;
            this.button_select_b_color.Text = "Select...";
            this.button_select_b_color.UseVisualStyleBackColor = true;
            this.button_select_b_color.Click += new System.EventHandler(this.button_select_b_color_Click);
            // 
            // CheckBox_bg
            // 
            this.CheckBox_bg.AutoSize = true;
            this.CheckBox_bg.Checked = true;
            this.CheckBox_bg.CheckState = System.Windows.Forms.CheckState.Checked;
            this.CheckBox_bg.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CheckBox_bg.Location = new System.Drawing.Point(11, 21);
            this.CheckBox_bg.Name = "CheckBox_bg";
            this.CheckBox_bg.Size = new System.Drawing.Size(111, 17);
            this.CheckBox_bg.TabIndex = 1;
            this.CheckBox_bg.Text = "Background Color";
            this.CheckBox_bg.UseVisualStyleBackColor = true;
            this.CheckBox_bg.CheckedChanged += new System.EventHandler(this.CheckBox_bg_CheckedChanged);
            // 
            // CheckBox_fc
            // 
            this.CheckBox_fc.AutoSize = true;
            this.CheckBox_fc.ForeColor = System.Drawing.SystemColors.ControlText;
            this.CheckBox_fc.Location = new System.Drawing.Point(11, 47);
            this.CheckBox_fc.Name = "CheckBox_fc";
            this.CheckBox_fc.Size = new System.Drawing.Size(74, 17);
            this.CheckBox_fc.TabIndex = 3;
            this.CheckBox_fc.Text = "Font Color";
            this.CheckBox_fc.UseVisualStyleBackColor = true;
            this.CheckBox_fc.CheckedChanged += new System.EventHandler(this.CheckBox_fc_CheckedChanged);
            // 
            // Form_conditional_format_format
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(352, 147);
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.button_ok);
            this.Controls.Add(this.GroupBox_format);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "Form_conditional_format_format";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "Form_conditional_format_format";
            this.GroupBox_format.ResumeLayout(false);
            this.GroupBox_format.PerformLayout();
            this.ResumeLayout(false);

        }

        #endregion

        private System.Windows.Forms.Button button_cancel;
        private System.Windows.Forms.Button button_ok;
        private System.Windows.Forms.GroupBox GroupBox_format;
        private System.Windows.Forms.Label Label_preview;
        private System.Windows.Forms.Label Label_fc_color;
        private System.Windows.Forms.Label Label_bg_color;
        private System.Windows.Forms.CheckBox CheckBox_fontstyle;
        private System.Windows.Forms.Button button_select_f_color;
        private System.Windows.Forms.Label Label_preview_preview;
        private System.Windows.Forms.Button button_select_b_color;
        private System.Windows.Forms.CheckBox CheckBox_bg;
        private System.Windows.Forms.CheckBox CheckBox_fc;
        private System.Windows.Forms.ColorDialog colorDialog1;
        private iComboBox ComboBox_weight;
    }
}
