namespace TBAbout
{
    partial class FormAbout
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
            this.label_version = new System.Windows.Forms.Label();
            this.label_work = new System.Windows.Forms.Label();
            this.label_work_value = new System.Windows.Forms.Label();
            this.label_installed = new System.Windows.Forms.Label();
            this.label_installed_value = new System.Windows.Forms.Label();
            this.label_copy = new System.Windows.Forms.Label();
            this.label_build = new System.Windows.Forms.Label();
            this.SuspendLayout();
            // 
            // button_ok
            // 
            this.button_ok.Location = new System.Drawing.Point(293, 260);
            this.button_ok.Name = "button_ok";
            this.button_ok.Size = new System.Drawing.Size(75, 23);
            this.button_ok.TabIndex = 0;
            this.button_ok.Text = "button1";
            this.button_ok.UseVisualStyleBackColor = true;
            this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
            // 
            // label_version
            // 
            this.label_version.Font = new System.Drawing.Font("Microsoft Sans Serif", 8.25F, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
            this.label_version.Location = new System.Drawing.Point(5, 13);
            this.label_version.Name = "label_version";
            this.label_version.Size = new System.Drawing.Size(267, 34);
            this.label_version.TabIndex = 1;
            this.label_version.Text = "Examplesoft BI Publisher Desktop 12.2.1.4.0";
            this.label_version.Click += new System.EventHandler(this.label_version_Click);
            // 
            // label_work
            // 
            this.label_work.Location = new System.Drawing.Point(13, 47);
            this.label_work.Name = "label_work";
            this.label_work.Size = new System.Drawing.Size(244, 23);
            this.label_work.TabIndex = 2;
            this.label_work.Text = "label1";
            // 
            // label_work_value
            // 
            this.label_work_value.Location = new System.Drawing.Point(33, 79);
            this.label_work_value.Name = "label_work_value";
            this.label_work_value.Size = new System.Drawing.Size(335, 72);
            this.label_work_value.TabIndex = 3;
            this.label_work_value.Text = "label1";
            // 
            // label_installed
            // 
            this.label_installed.Location = new System.Drawing.Point(13, 173);
            this.label_installed.Name = "label_installed";
            this.label_installed.Size = new System.Drawing.Size(355, 23);
            this.label_installed.TabIndex = 4;
            this.label_installed.Text = "label1";
            // 
            // label_installed_value
            // 
            this.label_installed_value.Location = new System.Drawing.Point(36, 200);
            this.label_installed_value.Name = "label_installed_value";
            this.label_installed_value.Size = new System.Drawing.Size(332, 39);
            this.label_installed_value.TabIndex = 5;
            this.label_installed_value.Text = "label1";
            // 
            // label_copy
            // 
            this.label_copy.Location = new System.Drawing.Point(2, 282);
            this.label_copy.Name = "label_copy";
            this.label_copy.Size = new System.Drawing.Size(379, 23);
            this.label_copy.TabIndex = 6;
            this.label_copy.Text = "Copyright (C) 2003, 2018, Examplesoft.  All rights reserved.";
            this.label_copy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
            // 
            // label_build
            // 
            this.label_build.Location = new System.Drawing.Point(270, 13);
            this.label_build.Name = "label_build";
            this.label_build.Size = new System.Drawing.Size(98, 42);
            this.label_build.TabIndex = 7;
            this.label_build.Text = "label1";
            // 
            // FormAbout
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.AutoSize = true;
            this.BackColor = System.Drawing.SystemColors.Window;
            this.ClientSize = new System.Drawing.Size(380, 307);
            this.Controls.Add(this.label_build);
            this.Controls.Add(this.label_copy);
            this.Controls.Add(this.label_installed_value);
            this.Controls.Add(this.label_installed);
            this.Controls.Add(this.label_work_value);
            this.Controls.Add(this.label_work);
            this.Controls.Add(this.label_version);
            this.Controls.Add(this.button_ok);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FormAbout";
            this.ShowIcon = false;
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            this.Text = "About";
            this.ResumeLayout(false);
        }

        private System.Windows.Forms.Button button_ok;
        private System.Windows.Forms.Label label_version;
        private System.Windows.Forms.Label label_work;
        private System.Windows.Forms.Label label_work_value;
        private System.Windows.Forms.Label label_installed;
        private System.Windows.Forms.Label label_installed_value;
        private System.Windows.Forms.Label label_copy;
        private System.Windows.Forms.Label label_build;
    }
}
