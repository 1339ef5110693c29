/*
 * Wizard step two lets the user choose which node of the file at the wizard path the table repeats
 * over. Every ShowDlg rebuilds the choices: the file is drawn into an off-screen tree view, that
 * tree is turned into comboBox_foreach entries, and then a selection is restored. ForeachNodePath
 * reads the chosen node's full path back out. The change handler keeps the remembered index and
 * the tooltip in step, and _firstTime decides whether the last node or the remembered index gets
 * selected.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace TBTableWizard
{
	public class F2 : ParentForm
	{
		public F2(string ppath, TelvaNia.XliffTranslator ptranslator, string pimage, Form pf)
		{
			InitializeComponent();
			_fnum = 2;
			_fpath = ppath;
			setTranslator(ptranslator);
			imagefilePath = pimage;
			_pf = pf;
			// Copies the flag at construction, while enableFinish is still false; a later
			// enableFinish updates buttonFinish as well.
			buttonFinish = this._finishbutton;
		}
		public bool bvflg
		{
			get { return _bvflg; }
			set { _bvflg = value; }
		}
		public string bvfile
		{
			get { return _bvfile; }
			set { _bvfile = value; }
		}
		public bool enableFinish
		{
			set { _finishbutton = value; buttonFinish = value; }
		}
		public string ForeachNodePath
		{
			get
			{
				// Assumes an item is selected and that its Value is a TreeNodeItem; otherwise the
				// cast or the member access throws.
				TalmeTix.TreeNodeItem _tmp = (TalmeTix.TreeNodeItem)
					(((TalmeTix.ComboItem)this.comboBox_foreach.SelectedItem).Value);
				return _tmp.OriginalFullPath;
			}
		}
		private ToolTip _tp = new ToolTip();
		private bool _finishbutton = false;
		private string _bvfile = "";
		private bool _firstTime = true;
		private bool _bvflg = false;
		private int _selInd;
		public void ShowDlg()
		{
			setup();
			base.ShowDlg();
		}
		private void setup()
		{
			base.setup();
			setup4start();
		}
		private void Form_Activated(object sender, EventArgs e)
		{
			ShowForm();
		}
		private void setup4start()
		{
			TreeView tView = new TreeView();
			TalmeTix.XML2Treeview xt2 = new TalmeTix.XML2Treeview();
			// bvfile has to be assigned before ShowDlg for it to shape the tree built here.
			xt2.BVFile = _bvfile;
			xt2.draw(_fpath, tView, true);
			TBEditFF.Treeview2Combobox t2c = new TBEditFF.Treeview2Combobox();
			t2c.BvFlg = true;
			t2c.AddType = TBEditFF.Treeview2Combobox.AddTypes.Separator;
			t2c.setCombobox(tView, this.comboBox_foreach, true);

			if (comboBox_foreach.Items.Count>0)
			{
				// On first show the last node is preselected; afterwards the index the user picked
				// is restored, limited to the list length, which assumes the list keeps the same order.
				if (_firstTime)
					{
					comboBox_foreach.SelectedIndex = comboBox_foreach.Items.Count - 1;
					_selInd = comboBox_foreach.SelectedIndex; 
					_tp.SetToolTip(comboBox_foreach, comboBox_foreach.SelectedItem.ToString());
					}
				else
				{
					// Example: the user picked index 5 and the list now has 3 items, so index 2 is
					// selected.
					comboBox_foreach.SelectedIndex = Math.Min(_selInd, comboBox_foreach.Items.Count - 1);
				}
			}
			// Cleared even when the list was empty, so a later show selects index 0 rather than
			// the last item, because _selInd is still 0.
			_firstTime = false;
			
		}

		public void setTranslator(TelvaNia.XliffTranslator translator)
		{
			this.setParentTranslator(translator);
			this.headerText = translator.GetTranslation("table_wizard.Label_direction1");
			this.label_foreach.Text = translator.GetTranslation("table_wizard.Label_foreach");
		}

		/// <summary>
		/// Also fires when setup4start sets SelectedIndex, so _selInd and the tooltip follow
		/// selections made in code as well.
		/// </summary>
		private void comboBox_foreach_SelectedIndexChanged(object sender, EventArgs e)
		{
			_tp.SetToolTip(comboBox_foreach, comboBox_foreach.SelectedItem.ToString());
			_selInd = comboBox_foreach.SelectedIndex;
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code
		private System.ComponentModel.IContainer components = null;
		private TalmeTix.iComboBox comboBox_foreach;
		private System.Windows.Forms.Label label_foreach;
		#endregion

		private void InitializeComponent()
		{
			this.comboBox_foreach = new TalmeTix.iComboBox();
			this.label_foreach = new System.Windows.Forms.Label();
			this.SuspendLayout();
			// 
			// comboBox_foreach
			// 
			this.comboBox_foreach.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.comboBox_foreach.FormattingEnabled = true;
			this.comboBox_foreach.Location = new System.Drawing.Point(372, 135);
			this.comboBox_foreach.Name = "comboBox_foreach";
			this.comboBox_foreach.Size = new System.Drawing.Size(165, 21);
			this.comboBox_foreach.TabIndex = 5;
			this.comboBox_foreach.SelectedIndexChanged += new System.EventHandler(this.comboBox_foreach_SelectedIndexChanged);
			// 
			// label_foreach
			// 
			this.label_foreach.AutoSize = true;
			this.label_foreach.Location = new System.Drawing.Point(244, 138);
			this.label_foreach.Name = "label_foreach";
			this.label_foreach.Size = new System.Drawing.Size(35, 13);
			this.label_foreach.TabIndex = 7;
			this.label_foreach.Text = "label1";
			// 
			// F2
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(708, 364);
			this.Controls.Add(this.label_foreach);
			this.Controls.Add(this.comboBox_foreach);
			this.Name = "F2";
			this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
			this.Activated += new System.EventHandler(this.Form_Activated);
			this.Controls.SetChildIndex(this.comboBox_foreach, 0);
			this.Controls.SetChildIndex(this.label_foreach, 0);
			this.ResumeLayout(false);
			this.PerformLayout();

		}
	}
}
