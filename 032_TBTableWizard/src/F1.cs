/*
 * Wizard step one asks the user to pick one of three table layouts with radio buttons and reports
 * the choice as a layout keyword. The constructor loads the path, translator, image and parent
 * form into inherited state. ShowDlg applies the finish-button flag and hides the Back button
 * before handing control to the base dialog.
 */
using System;

using TalmeTix;
using System.Windows.Forms;
using System.Drawing;
using TelvaNia;

namespace TBTableWizard
{
	public class F1 : ParentForm
	{

		/// <summary>
		/// Held until setup copies it into buttonFinish, so enableFinish has to be set before
		/// ShowDlg to affect that showing.
		/// </summary>
		private bool _finishbutton = false;

		private void InitializeComponent()
		{
			this.radio_table = new System.Windows.Forms.RadioButton();
			this.radio_form = new System.Windows.Forms.RadioButton();
			this.radio_free_form = new System.Windows.Forms.RadioButton();
			this.SuspendLayout();
			// 
			// radio_table
			// 
			this.radio_table.AutoSize = true;
			this.radio_table.Checked = true;
			this.radio_table.Location = new System.Drawing.Point(354, 112);
			this.radio_table.Name = "radio_table";
			this.radio_table.Size = new System.Drawing.Size(77, 17);
			this.radio_table.TabIndex = 2;
			this.radio_table.TabStop = true;
			this.radio_table.Text = "radio_table";
			this.radio_table.UseVisualStyleBackColor = true;
			// 
			// radio_form
			// 
			this.radio_form.AutoSize = true;
			this.radio_form.Location = new System.Drawing.Point(354, 136);
			this.radio_form.Name = "radio_form";
			this.radio_form.Size = new System.Drawing.Size(74, 17);
			this.radio_form.TabIndex = 3;
			this.radio_form.Text = "radio_form";
			this.radio_form.UseVisualStyleBackColor = true;
			// 
			// radio_free_form
			// 
			this.radio_free_form.AutoSize = true;
			this.radio_free_form.Location = new System.Drawing.Point(354, 159);
			this.radio_free_form.Name = "radio_free_form";
			this.radio_free_form.Size = new System.Drawing.Size(98, 17);
			this.radio_free_form.TabIndex = 5;
			this.radio_free_form.Text = "radio_free_form";
			this.radio_free_form.UseVisualStyleBackColor = true;
			// 
			// F1
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(708, 364);
			this.Controls.Add(this.radio_free_form);
			this.Controls.Add(this.radio_form);
			this.Controls.Add(this.radio_table);
			this.Name = "F1";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.Load += new System.EventHandler(this.F1_Load);
			this.Activated += new System.EventHandler(this.Form_Activated);
			this.Controls.SetChildIndex(this.radio_table, 0);
			this.Controls.SetChildIndex(this.radio_form, 0);
			this.Controls.SetChildIndex(this.radio_free_form, 0);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#region Windows Form Designer generated code
		private System.ComponentModel.IContainer components = null;
		private System.Windows.Forms.RadioButton radio_table;
		private System.Windows.Forms.RadioButton radio_form;
		private System.Windows.Forms.RadioButton radio_free_form;
		#endregion
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		public bool enableFinish
		{
			set { _finishbutton = value; }
		}

		public string TableType
		{
			get
			{
				// The radio buttons exclude one another and radio_table starts checked, so when
				// neither other button is checked the result is "across".
				if (this.radio_form.Checked) return "down";
				else if (this.radio_free_form.Checked) return "down_free";
				else return "across";

			}
		}

		public F1(string ppath, XliffTranslator ptranslator, string pimage, Form pf)
		{
			InitializeComponent();
			_fnum = 1;
			_fpath = ppath;
			setTranslator(ptranslator);
			imagefilePath = pimage;
			_pf = pf;
		}

		public void setTranslator(XliffTranslator translator)
		{
			this.setParentTranslator(translator);
			this.headerText = translator.GetTranslation("table_wizard.Label_direction5");
			this.radio_table.Text = translator.GetTranslation("table_wizard.table");
			this.radio_form.Text = translator.GetTranslation("table_wizard.form");
			this.radio_free_form.Text = translator.GetTranslation("table_wizard.freeform");
		}

		private void F1_Load(object sender, EventArgs e)
		{

		}

		private void Form_Activated(object sender, EventArgs e)
		{
			ShowForm();
		}

		public void ShowDlg()
		{
			setup();
			base.ShowDlg();
		}
		private void setup()
		{
			base.setup();
			this.buttonFinish = this._finishbutton;
			this.buttonBackVisible = false;
		}

	}
}
