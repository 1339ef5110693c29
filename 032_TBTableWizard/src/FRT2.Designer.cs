namespace TBTableWizard
{
    partial class FRT2
    {
        private System.ComponentModel.IContainer components = null;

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
            this.button_ok = new System.Windows.Forms.Button();
            this.button_cancel = new System.Windows.Forms.Button();
            this.label_field = new System.Windows.Forms.Label();
            this.label_field_label = new System.Windows.Forms.Label();
            this.checkBox_runningtotal = new System.Windows.Forms.CheckBox();
            this.checkBox_formula = new System.Windows.Forms.CheckBox();
            this.ComboBox_val = new TalmeTix.iComboBox();
            this.ComboBox_calc = new TalmeTix.iComboBox();
            this.SuspendLayout();
            // 
            // button_ok
            // 
            this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_ok.Location = new System.Drawing.Point(156, 133);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.TabIndex = 0;
            this.button_ok.Text = "OK";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
            // 
            // button_cancel
            // 
            this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.button_cancel.Location = new System.Drawing.Point(262, 133);
            this.button_cancel.Name = "button_cancel";
            this.button_cancel.Size = new System.Drawing.Size(75, 23);
            this.button_cancel.TabIndex = 1;
            this.button_cancel.Text = "Cancel";
            this.button_cancel.UseVisualStyleBackColor = true;
            this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
            // 
            // label_field
            // 
            this.label_field.AutoSize = true;
            this.label_field.Location = new System.Drawing.Point(153, 19);
            this.label_field.Name = "label_field";
            this.label_field.Size = new System.Drawing.Size(35, 13);
            this.label_field.TabIndex = 2;
            this.label_field.Text = "label1";
            // 
            // label_field_label
            // 
            this.label_field_label.AutoSize = true;
            this.label_field_label.Location = new System.Drawing.Point(13, 19);
            this.label_field_label.Name = "label_field_label";
            this.label_field_label.Size = new System.Drawing.Size(57, 13);
            this.label_field_label.TabIndex = 3;
            this.label_field_label.Text = "label_label";
            // 
            // checkBox_runningtotal
            // 
            this.checkBox_runningtotal.AutoSize = true;
            this.checkBox_runningtotal.Location = new System.Drawing.Point(16, 49);
            this.checkBox_runningtotal.Name = "checkBox_runningtotal";
            this.checkBox_runningtotal.Size = new System.Drawing.Size(135, 17);
            this.checkBox_runningtotal.TabIndex = 4;
            this.checkBox_runningtotal.Text = "checkBox_runningtotal";
            this.checkBox_runningtotal.UseVisualStyleBackColor = true;
            this.checkBox_runningtotal.CheckedChanged += new System.EventHandler(this.ComboSelectedIndexChanged);
            // 
            // checkBox_formula
            // 
            this.checkBox_formula.AutoSize = true;
            this.checkBox_formula.Location = new System.Drawing.Point(37, 72);
            this.checkBox_formula.Name = "checkBox_formula";
            this.checkBox_formula.Size = new System.Drawing.Size(114, 17);
            this.checkBox_formula.TabIndex = 5;
            this.checkBox_formula.Text = "checkBox_formula";
            this.checkBox_formula.UseVisualStyleBackColor = true;
            this.checkBox_formula.CheckedChanged += new System.EventHandler(this.ComboSelectedIndexChanged);
            // 
            // ComboBox_val
            // 
            this.ComboBox_val.FormattingEnabled = true;
            this.ComboBox_val.Location = new System.Drawing.Point(204, 95);
            this.ComboBox_val.Name = "ComboBox_val";
            this.ComboBox_val.Size = new System.Drawing.Size(154, 21);
            this.ComboBox_val.TabIndex = 7;
            this.ComboBox_val.SelectedIndexChanged += new System.EventHandler(this.ComboSelectedIndexChanged);
            this.ComboBox_val.TextChanged += new System.EventHandler(this.combo_value_changed);
            // 
            // ComboBox_calc
            // 
            this.ComboBox_calc.FormattingEnabled = true;
            this.ComboBox_calc.Location = new System.Drawing.Point(58, 95);
            this.ComboBox_calc.Name = "ComboBox_calc";
            this.ComboBox_calc.Size = new System.Drawing.Size(140, 21);
            this.ComboBox_calc.TabIndex = 6;
            // 
            // FRT2
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
            this.ClientSize = new System.Drawing.Size(365, 162);
            this.ControlBox = false;
            this.Controls.Add(this.ComboBox_val);
            this.Controls.Add(this.ComboBox_calc);
            this.Controls.Add(this.checkBox_formula);
            this.Controls.Add(this.checkBox_runningtotal);
            this.Controls.Add(this.label_field_label);
            this.Controls.Add(this.label_field);
            this.Controls.Add(this.button_cancel);
            this.Controls.Add(this.button_ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FRT2";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "FRT2";
            this.ResumeLayout(false);
            this.PerformLayout();
        }

        private System.Windows.Forms.Button button_ok;
        private System.Windows.Forms.Button button_cancel;
        private System.Windows.Forms.Label label_field;
        private System.Windows.Forms.Label label_field_label;
        private System.Windows.Forms.CheckBox checkBox_runningtotal;
        private System.Windows.Forms.CheckBox checkBox_formula;
        private TalmeTix.iComboBox ComboBox_calc;
        private TalmeTix.iComboBox ComboBox_val;
    }
}
