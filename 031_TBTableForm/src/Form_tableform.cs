/*
 * Lets the user build a table template by copying nodes from a data-source tree on the left into a
 * template tree on the right, then set properties for each template node in a side panel.
 * XML2Treeview draws the left tree from the data path. Every node's Tag is a TreeNodeItem whose
 * ObjectItem holds a PropertyItem. Copies are made with fresh PropertyItems, by drag-drop or
 * Ctrl+C/Ctrl+V. setTranslator must run before setup, since setup selects combo index 0 and passes
 * _translator to Properties. OK writes the template tree as XML to xmlpath; preview writes that
 * XML, generates tables from it and renders them in the embedded preview.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;
using System.Xml;

using TalmeTix;
using TBEditFF;
using TBRTFTemplate;

using TelvaNia;

namespace TBTableForm {
	public class Form_tableform : System.Windows.Forms.Form {
		/// <summary>
		/// Scratch tree that parents clones while createCloneTreeNoRef builds them; drop_nodes
		/// clears it after every copy.
		/// </summary>
		private System.Windows.Forms.TreeView _dummytv = new TreeView();
		#region Windows Form Designer generated code

		private System.ComponentModel.IContainer components;
		private TalmeTix.dTreeView TreeView_all;
		private TalmeTix.dTreeView TreeView_selected;
		private iComboBox ComboBox_addmethod;
		private Panel panel_properties;
		private Button button_ok;
		private Label label_treeview_all;
		private Label label_treeview_selected;
		private Label label_nodename;
		private Button button_cancel;
		private Button button_preview;
		private dWB dWBpreview;
		/// <summary>
		/// Created in setup; the selection, click and drop handlers all call into it, so they
		/// depend on setup having run.
		/// </summary>
		private Properties _properties;
		  /// <summary>
		  /// Target file for Tvw2XML; createTables later loads it back, so it must be written
		  /// first.
		  /// </summary>
		  private string _xmlpath = "";
		 
		/// <summary>
		/// Data path given to the left-tree drawing and to the preview runner; set through
		/// setDataPath before setup.
		/// </summary>
		private string _dpath;
		private bool _clickedOK = false;
		private CheckBox checkbox_bv;
		private string _bvFile = "";
		private TalmeTix.XML2Treeview _x2t = new TalmeTix.XML2Treeview();
		private ContextMenuStrip _drop_cm = new ContextMenuStrip();
		private TelvaNia.XliffTranslator _translator= null;
		/// <summary>
		/// Source node of a pending copy or drag. It is kept across the drop context menu, whose
		/// click handler reads it later.
		/// </summary>
		private TreeNode _orgNode = null;
		/// <summary>
		/// Target node of the pending copy or drag, read by addNode through drop_nodes.
		/// </summary>
		private TreeNode _dNode = null;

		protected override void Dispose(bool disposing) {
			if ( disposing ) {
				if (components != null) {
					components.Dispose();
				}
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
			this.panel_properties = new System.Windows.Forms.Panel();
			this.button_ok = new System.Windows.Forms.Button();
			this.label_treeview_all = new System.Windows.Forms.Label();
			this.label_treeview_selected = new System.Windows.Forms.Label();
			this.label_nodename = new System.Windows.Forms.Label();
			this.button_cancel = new System.Windows.Forms.Button();
			this.button_preview = new System.Windows.Forms.Button();
			this.checkbox_bv = new System.Windows.Forms.CheckBox();
			this.TreeView_all = new TalmeTix.dTreeView();
			this.dWBpreview = new TalmeTix.dWB();
			this.ComboBox_addmethod = new TalmeTix.iComboBox();
			this.TreeView_selected = new TalmeTix.dTreeView();
			this.SuspendLayout();
			// 
			// panel_properties
			// 
			this.panel_properties.Location = new System.Drawing.Point(630, 30);
			this.panel_properties.Name = "panel_properties";
			this.panel_properties.Size = new System.Drawing.Size(351, 226);
			this.panel_properties.TabIndex = 3;
			// 
			// button_ok
			// 
			this.button_ok.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_ok.Location = new System.Drawing.Point(822, 498);
			this.button_ok.Name = "button_ok";
			this.button_ok.Size = new System.Drawing.Size(80, 22);
			this.button_ok.TabIndex = 4;
			this.button_ok.Text = "OK";
			this.button_ok.UseVisualStyleBackColor = true;
			this.button_ok.Click += new System.EventHandler(this.button_ok_Click);
			// 
			// label_treeview_all
			// 
			this.label_treeview_all.AutoSize = true;
			this.label_treeview_all.Location = new System.Drawing.Point(13, 9);
			this.label_treeview_all.Name = "label_treeview_all";
			this.label_treeview_all.Size = new System.Drawing.Size(67, 13);
			this.label_treeview_all.TabIndex = 5;
			this.label_treeview_all.Text = "Data Source";
			// 
			// label_treeview_selected
			// 
			this.label_treeview_selected.AutoSize = true;
			this.label_treeview_selected.Location = new System.Drawing.Point(316, 9);
			this.label_treeview_selected.Name = "label_treeview_selected";
			this.label_treeview_selected.Size = new System.Drawing.Size(51, 13);
			this.label_treeview_selected.TabIndex = 6;
			this.label_treeview_selected.Text = "Template";
			// 
			// label_nodename
			// 
			this.label_nodename.AutoSize = true;
			this.label_nodename.Location = new System.Drawing.Point(627, 9);
			this.label_nodename.Name = "label_nodename";
			this.label_nodename.Size = new System.Drawing.Size(0, 13);
			this.label_nodename.TabIndex = 7;
			// 
			// button_cancel
			// 
			this.button_cancel.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_cancel.Location = new System.Drawing.Point(701, 498);
			this.button_cancel.Name = "button_cancel";
			this.button_cancel.Size = new System.Drawing.Size(80, 22);
			this.button_cancel.TabIndex = 8;
			this.button_cancel.Text = "Cancel";
			this.button_cancel.UseVisualStyleBackColor = true;
			this.button_cancel.Click += new System.EventHandler(this.button_cancel_Click);
			// 
			// button_preview
			// 
			this.button_preview.Font = new System.Drawing.Font("Tahoma", 8.25F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, ((byte)(0)));
			this.button_preview.Location = new System.Drawing.Point(900, 262);
			this.button_preview.Name = "button_preview";
			this.button_preview.Size = new System.Drawing.Size(80, 22);
			this.button_preview.TabIndex = 9;
			this.button_preview.Text = "preview";
			this.button_preview.UseVisualStyleBackColor = true;
			this.button_preview.Click += new System.EventHandler(this.button_preview_Click);
			// 
			// checkbox_bv
			// 
			this.checkbox_bv.AutoSize = true;
			this.checkbox_bv.Checked = true;
			this.checkbox_bv.CheckState = System.Windows.Forms.CheckState.Checked;
			this.checkbox_bv.Location = new System.Drawing.Point(16, 455);
			this.checkbox_bv.Name = "checkbox_bv";
			this.checkbox_bv.Size = new System.Drawing.Size(80, 17);
			this.checkbox_bv.TabIndex = 13;
			this.checkbox_bv.Text = "checkBox1";
			this.checkbox_bv.UseVisualStyleBackColor = true;
			this.checkbox_bv.CheckedChanged += new System.EventHandler(this.checkbox_bv_CheckedChanged);
			// 
			// TreeView_all
			// 
			this.TreeView_all.AllowDrop = true;
			this.TreeView_all.Location = new System.Drawing.Point(13, 26);
			this.TreeView_all.Name = "TreeView_all";
			this.TreeView_all.PathSeparator = "/";
			this.TreeView_all.Size = new System.Drawing.Size(298, 423);
			this.TreeView_all.TabIndex = 0;
			this.TreeView_all.Click += new System.EventHandler(this.TreeView_all_Click);
			this.TreeView_all.KeyDown += new System.Windows.Forms.KeyEventHandler(this.keyDowntoCopyPaste);
			// 
			// dWBpreview
			// 
			this.dWBpreview.AllowDrop = true;
			this.dWBpreview.Location = new System.Drawing.Point(630, 290);
			this.dWBpreview.Name = "dWBpreview";
			this.dWBpreview.Size = new System.Drawing.Size(350, 192);
			this.dWBpreview.TabIndex = 10;
			// 
			// ComboBox_addmethod
			// 
			this.ComboBox_addmethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList;
			this.ComboBox_addmethod.FormattingEnabled = true;
			this.ComboBox_addmethod.Location = new System.Drawing.Point(489, 500);
			this.ComboBox_addmethod.Name = "ComboBox_addmethod";
			this.ComboBox_addmethod.Size = new System.Drawing.Size(129, 21);
			this.ComboBox_addmethod.TabIndex = 2;
			// 
			// TreeView_selected
			// 
			this.TreeView_selected.AllowDrop = true;
			this.TreeView_selected.Location = new System.Drawing.Point(318, 26);
			this.TreeView_selected.Name = "TreeView_selected";
			this.TreeView_selected.PathSeparator = "/";
			this.TreeView_selected.Size = new System.Drawing.Size(299, 456);
			this.TreeView_selected.TabIndex = 1;
			this.TreeView_selected.BeforeSelect += new System.Windows.Forms.TreeViewCancelEventHandler(this.TreeView_selected_BeforeSelect);
			this.TreeView_selected.AfterSelect += new System.Windows.Forms.TreeViewEventHandler(this.TreeView_selected_AfterSelect);
			this.TreeView_selected.KeyDown += new System.Windows.Forms.KeyEventHandler(this.keyDowntoCopyPaste);

			// 
			// Form_tableform
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(96F, 96F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi;
			this.ClientSize = new System.Drawing.Size(985, 534);
			this.ControlBox = false;
			this.Controls.Add(this.TreeView_all);
			this.Controls.Add(this.checkbox_bv);
			this.Controls.Add(this.dWBpreview);
			this.Controls.Add(this.button_preview);
			this.Controls.Add(this.button_cancel);
			this.Controls.Add(this.label_nodename);
			this.Controls.Add(this.label_treeview_selected);
			this.Controls.Add(this.label_treeview_all);
			this.Controls.Add(this.button_ok);
			this.Controls.Add(this.panel_properties);
			this.Controls.Add(this.ComboBox_addmethod);
			this.Controls.Add(this.TreeView_selected);
			this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.Name = "Form_tableform";
			this.ShowIcon = false;
			this.Text = "Form_TableForm";
			this.ResumeLayout(false);
			this.PerformLayout();

		}
		#endregion

		#endregion
		/// <summary>
		/// Set true only by the OK button after the XML was written. The form hides rather than
		/// closes, so callers read this afterwards.
		/// </summary>
		public bool clickedOK {
			get {return _clickedOK;}			
			set {_clickedOK = value;}
		}
		public string xmlpath {
			get {return _xmlpath;}			
			set {_xmlpath = value;}
		}
		public string bvFile {
			get {return _bvFile;}			
			set {_bvFile = value;}
		}

		public Form_tableform() {
			//
			// Required for Windows Form Designer support
			//
			InitializeComponent();

		}
		
		public void setDataPath(string dpath) {
			_dpath = dpath;
		}
		
		/// <summary>
		/// Builds the left tree and wires handlers. It throws if no combo items were added first,
		/// because it sets SelectedIndex to 0.
		/// </summary>
		public void setup() {

			TalmeTix.TBProperty tbprop = new TalmeTix.TBProperty();
			// With no file name, the left tree is stretched to the right tree's height.
			if (_bvFile.Length >  0) {        
				_x2t.BVFile = _bvFile;
			} else
				TreeView_all.Height = TreeView_selected.Height;
				
			_x2t.setDispalyChange(tbprop.ChangeDisplay);
			_x2t.draw(_dpath,TreeView_all, true);
			
			_x2t.setImages();

			// Both trees share one drop handler, which tells the cases apart by the sender's name.
			TreeView_all.DragDrop +=new DragEventHandler(tvall_DragDrop); 
			TreeView_selected.DragDrop +=new DragEventHandler(tvall_DragDrop); 
			// Runs after draw so that every node just drawn gets its own PropertyItem.
			setDefaultPItems();
			
			this.ComboBox_addmethod.SelectedIndex = 0;
			this.ComboBox_addmethod.DropDownStyle = ComboBoxStyle.DropDownList;
			
			_properties = new Properties(panel_properties, this);
			_properties.setTranslator(_translator);
			TreeView_selected.Click +=new EventHandler(this.TreeView_selected_Click);
			TreeView_selected.NodeMouseClick +=new TreeNodeMouseClickEventHandler(this.TreeView_selected_NodeMouseClick);  
			
			dWBpreview.setHeight(dWBpreview.Height);
			dWBpreview.setWidth(dWBpreview.Width);
			_drop_cm.ItemClicked += new ToolStripItemClickedEventHandler(this.drop_cm_Click);
			this.KeyPreview = true;
		}
		public void setTranslator(TelvaNia.XliffTranslator translator) {
			button_ok.Text = translator.GetTranslation("button_ok");
			button_cancel.Text = translator.GetTranslation("button_cancel");
			// Index 0 adds as child and index 1 as sibling; addNode and the drop handler test
			// SelectedIndex against these.
			ComboBox_addmethod.Items.Add(new ComboItem(0,translator.GetTranslation("tableform.child")));
			ComboBox_addmethod.Items.Add(new ComboItem(1,translator.GetTranslation("tableform.samelevel")));
			this.Text = translator.GetTranslation("tableform.caption");
			ToolStripItem tsi1 = new ToolStripMenuItem(translator.GetTranslation("tableform.drop_single"));
			ToolStripItem tsi2 = new ToolStripMenuItem(translator.GetTranslation("tableform.drop_all"));
			ToolStripItem tsi3 = new ToolStripMenuItem(translator.GetTranslation("popup.cancel"));
			// drop_cm_Click reads these tags: 0 copies the node alone, 1 copies its whole subtree,
			// 2 copies nothing.
			tsi1.Tag = 0;
			tsi2.Tag = 1;
			tsi3.Tag = 2;
			_drop_cm.Items.Add(tsi1);
			_drop_cm.Items.Add(tsi2);
			_drop_cm.Items.Add(tsi3);
			label_treeview_all.Text = translator.GetTranslation("tableform.Label_left_treeview");
			label_treeview_selected.Text = translator.GetTranslation("tableform.Label_right_treeview");
			button_preview.Text = translator.GetTranslation("tableform.Frame_preview");
			_translator = translator;

		}
		private void setDefaultPItems() {	
			List<TreeNode> ccnl = getAllNode(TreeView_all.Nodes);
			foreach (TreeNode c in ccnl) {
				((TreeNodeItem)c.Tag).ObjectItem = new PropertyItem();
			}
		}
		 /// <summary>
		 /// Flattens the tree depth-first in pre-order. Example: A with children B (which has child
		 /// C) and D gives A, B, C, D.
		 /// </summary>
		 public List<TreeNode> getAllNode(TreeNodeCollection pnodes) {
			List<TreeNode> cl = new List<TreeNode>();
			foreach (TreeNode c in pnodes) {
				cl.Add(c);
				if (c.GetNodeCount(false) > 0) {
					cl.AddRange(getAllNode(c.Nodes));
				}
			}
			return cl;
		}
		
		internal class StringNode {
			public string str;
			public TreeNode tnode;
			public StringNode(string s, TreeNode tn) {
				str = s;
				tnode = tn;
			}
		}
		
		/// <summary>
		/// Pairs each node with a slash-joined path of OriginalName values, not display text,
		/// relative to pnodes. Example: under "order", child "item" with leaf "price" gives "item"
		/// and "item/price".
		/// </summary>
		private List<StringNode> getNodePathwithEName(string ppath, TreeNodeCollection pnodes) {
			List<StringNode> cl = new List<StringNode>();

			foreach (TreeNode c in pnodes) {
				string pr = "";
				if (ppath != "") {
					pr = ppath + "/";
				}
				string rpath = pr + ((TreeNodeItem)c.Tag).OriginalName;
				StringNode sn = new StringNode(rpath, c);
				cl.Add(sn);
				if (c.GetNodeCount(false) > 0) {
					cl.AddRange(getNodePathwithEName(rpath, c.Nodes));
				}
			}
			return cl;
		}
		/// <summary>
		/// Builds the choice list for property combos 1 and 2 from all descendants of the table
		/// node, with a blank first entry. Example: descendants "a" and "a/b" give ["", "a",
		/// "a/b"].
		/// </summary>
		private void setPropertyTableCombos(TreeNode tn) {
			List<StringNode> cl = getNodePathwithEName("", tn.Nodes);
			List<string> comboItems = new List<string>();
			
			foreach (StringNode cs in cl) {
				comboItems.Add(cs.str);
			}
			string [] cmb = new string[comboItems.Count +1];
			cmb[0] = "";
			comboItems.CopyTo(cmb, 1);
			_properties.setPropertyCombo(1, cmb);
			_properties.setPropertyCombo(2, cmb);
			_properties.setTablePropertyCombo();
		}
		
		/// <summary>
		/// A node with children is treated as a table and gets table properties; a leaf gets item
		/// properties.
		/// </summary>
		private void selectedNodeChanged(ref TreeNode tn) {
			_properties.setRefNode(ref tn);
			_properties.clearAllPropertyCombo();
			if (tn.Nodes.Count > 0) {
				_properties.setTablePropertiesLabel();
				setPropertyTableCombos(tn);
			} else {
				_properties.setItemPropertiesLabel();
				_properties.setItemPropertyCombo();
			}
			_properties.enableProperties();
			label_nodename.Text = tn.Text;
		}
		private void TreeView_selected_NodeMouseClick(object sender, TreeNodeMouseClickEventArgs e) {

		}

		private void TreeView_selected_Click(object sender, EventArgs e) {

		}
		
		public void showDlg() {
			setup();
			ShowDialog();
		}
		/// <summary>
		/// For each table node with a Grouping value G at path P, the table node at path P/G is
		/// marked Grouped and dropped from the list. Example: "order" grouping "customer" marks
		/// "order/customer". Every node left, leaves included, gets Grouped false and
		/// ShowGroupingValue NO. The break after Remove stops enumerating the list it just changed.
		/// </summary>
		public void updateGroupedflg() {
			List<string> groupingPathList = new List<string>();
			List<StringNode> cl = getNodePathwithEName("", TreeView_selected.Nodes);
			string grouping;
			foreach (StringNode cs in cl) {
				if (cs.tnode.Nodes.Count > 0) {
					grouping = ((PropertyItem)((TreeNodeItem)cs.tnode.Tag).ObjectItem).Grouping;
					if (grouping.Length > 0) {
						groupingPathList.Add(cs.str + "/" + grouping);
					}
				}
			}
			foreach (string gpath in groupingPathList) {
				foreach (StringNode cs in cl) {
					if (cs.tnode.Nodes.Count > 0 && gpath == cs.str) {
						((PropertyItem)((TreeNodeItem)cs.tnode.Tag).ObjectItem).Grouped = true;
						cl.Remove(cs);
						break;
					}
				}
			}
			//グループ化でないオブジェクトはGroupedをfalseに
			foreach (StringNode cs in cl) {
				((PropertyItem)((TreeNodeItem)cs.tnode.Tag).ObjectItem).Grouped = false;
				((PropertyItem)((TreeNodeItem)cs.tnode.Tag).ObjectItem).ShowGroupingValue = EnumBool.NO;
			}
		}
		/// <summary>
		/// toNodePath is looked up only among descendants of the selected node. Each direct child
		/// of the selected node that is neither an ancestor nor a descendant of the target is moved
		/// under the target as a clone, and the target shows its grouping value. Any exception is
		/// swallowed, so the tree stays as far as the moves got.
		/// </summary>
		public void createGroupingTree(string toNodePath) {
			if (TreeView_selected.SelectedNode == null ||  toNodePath.Length ==0) {
				return;
			}
			try {
				TreeNode toNode = null;
				List<StringNode> cl = getNodePathwithEName("", TreeView_selected.SelectedNode.Nodes);
				//tonode
				foreach (StringNode cs in cl) {
					if (toNodePath == cs.str) {
						toNode =cs.tnode;
						break;
					}
				}
				//移動
				string orgNodePath="";
				string dNodePath="";
				List<StringNode> allNodes = getNodePathwithEName("", TreeView_selected.Nodes);
				foreach (StringNode cs in allNodes) {
					if (toNode == cs.tnode) {
						orgNodePath = cs.str;
					}
					if (TreeView_selected.SelectedNode == cs.tnode) {
						dNodePath = cs.str;;
					}
					if(orgNodePath != "" && dNodePath != "")  {
						break;
					}
				}
				((PropertyItem)((TreeNodeItem)toNode.Tag).ObjectItem).ShowGroupingValue= EnumBool.YES;	
				foreach (StringNode cs in allNodes) {	
					if (cs.tnode.Parent == TreeView_selected.SelectedNode) {
					     bool b = true;
					    // Trailing slashes keep prefix tests whole-segment, so "item" does not
					    // match "items".
					    string  cpath = cs.str + "/";
						string opath = orgNodePath + "/";
						//contains
						if (cpath.StartsWith(opath)) { 
							b = false;
						} else if(opath.StartsWith(cpath)) {
							b = false;
						}
						if (b) {
							toNode.Nodes.Add((TreeNode)cs.tnode.Clone());
							toNode.Expand();
							cs.tnode.Remove();
		
							cl.Remove(cs);
						}
					}
				}		
			} catch (Exception) {
			}
		}
		
		/// <summary>
		/// Copies the descriptive fields but gives the copy a new PropertyItem, so a copy starts
		/// with default properties instead of sharing the source's.
		/// </summary>
		private TreeNodeItem copyNodeItem(TreeNode otn) {
			TreeNodeItem tni = new TreeNodeItem();
			tni.BvFullPath = ((TreeNodeItem)otn.Tag).BvFullPath;
			tni.Label = ((TreeNodeItem)otn.Tag).Label;
			tni.ObjectItem = new PropertyItem();
			tni.OriginalFullPath = ((TreeNodeItem)otn.Tag).OriginalFullPath;
			tni.OriginalName = ((TreeNodeItem)otn.Tag).OriginalName;
			tni.Type = ((TreeNodeItem)otn.Tag).Type;
			tni.Value = ((TreeNodeItem)otn.Tag).Value;
			return tni;
		}
			
		/// <summary>
		/// With isAll false only the node itself is copied. The returned clone belongs to no tree
		/// view, so it can be added to the template tree.
		/// </summary>
		private TreeNode createCloneTreeNoRef(TreeNode otn, bool isAll) {
			TreeNode ntn = _dummytv.Nodes.Add(otn.Text);
			ntn.Tag = copyNodeItem(otn);//ソートなどのオブジェクトのクローン
			if(isAll) {
				 foreach (TreeNode cn in  otn.Nodes) {
					createCloneTree_rec(cn, ntn);
				}
			}
			
			return (TreeNode)ntn.Clone();
		}

		private  void createCloneTree_rec(TreeNode otn, TreeNode ntn) {		
			TreeNode cn = ntn.Nodes.Add(otn.Text);
			cn.Tag =copyNodeItem(otn);//ソートなどのオブジェクトのクローン
		
			foreach (TreeNode c in  otn.Nodes) {
				createCloneTree_rec(c, cn);
			}
		}
		/// <summary>
		/// Only shows which tree has focus by the right tree's border; returning false leaves key
		/// handling unchanged.
		/// </summary>
		protected override bool ProcessCmdKey(ref  Message msg, Keys keyData) {
			if (TreeView_all.Focused) {
				TreeView_selected.BorderStyle = BorderStyle.FixedSingle;
			} else {
				TreeView_selected.BorderStyle = BorderStyle.Fixed3D;
			}
			return false;
		}
		/// <summary>
		/// Ctrl+C remembers the focused tree's selected node. Ctrl+V within the left tree is
		/// ignored. Ctrl+V from a left node with children asks single-or-all through the menu; a
		/// left leaf copies directly. Ctrl+V from a right node copies its subtree without removing
		/// it. Delete removes a selected node only in the right tree.
		/// </summary>
		private void keyDowntoCopyPaste(object sender, KeyEventArgs e) {
			try {
				TreeView tv = TreeView_all;
				if (!TreeView_all.Focused && TreeView_selected.Focused) {
					tv = TreeView_selected;
				}
				if (e.Control && e.KeyCode == System.Windows.Forms.Keys.C) {
					_orgNode = tv.SelectedNode;
				} else if (e.Control && e.KeyCode == System.Windows.Forms.Keys.V) {
					// _orgNode is not cleared after a paste here, so the same node can be pasted
					// repeatedly.
					if (_orgNode == null) {
						return;
					}
					_dNode = tv.SelectedNode;
					if (_dNode != null && _orgNode.TreeView.Name == "TreeView_all" && _dNode.TreeView.Name == "TreeView_all") {
						return;
					}
					if (_orgNode.TreeView.Name == "TreeView_all") {
						if (_orgNode.Nodes.Count > 0) {
							_drop_cm.Show(TreeView_selected, 20, 20);
						}else {
							drop_nodes( false);	
						}
					} else {
						drop_nodes( true);
					}
				} else if (e.KeyCode == Keys.Delete && ((TreeView)sender).Name== "TreeView_selected" && TreeView_selected.SelectedNode != null) {
					TreeView_selected.SelectedNode.Remove();
				} 

			} catch (Exception ex) {
				MessageBox.Show(ex.Message);
			}
		}
		/// <summary>
		/// Also reached for the cancel entry (tag 2), which copies nothing but still clears the
		/// panel and the pending nodes.
		/// </summary>
		private  void drop_cm_Click(object sender,  ToolStripItemClickedEventArgs e) {			
			int index = (int)e.ClickedItem.Tag;
			if (index==0) {
				drop_nodes( false);
			} else if (index==1) {
				drop_nodes(  true);
			} 
			_properties.clearAllPropertyCombo();
			_properties.clearPropertiesLabel();	
			_orgNode = null;
			_dNode = null;			
		}
		/// <summary>
		/// An empty template takes the clone as its first root whatever the target; otherwise
		/// addNode places it by the add mode. Errors are shown in a message box, and the scratch
		/// tree is cleared either way.
		/// </summary>
		private void drop_nodes(bool isAll) {
			try {
				TreeNode ntn = createCloneTreeNoRef(_orgNode, isAll);
				if (TreeView_selected.Nodes.Count == 0) {
					TreeView_selected.Nodes.Add(ntn);
					if (ntn.Nodes.Count > 0) {
						ntn.Expand();
					}
				} else {
					addNode(_dNode, ntn);
				}
			}catch (Exception ex) {
				MessageBox.Show(ex.Message);
			}
			_dummytv.Nodes.Clear();
		}
		/// <summary>
		/// A drop within the left tree is ignored. A drop from the right tree onto the left removes
		/// the node. A drop from left to right copies, as with paste. A drop within the right tree
		/// moves the node: it copies the subtree and removes the original, so moved nodes lose
		/// their properties.
		/// </summary>
		private void tvall_DragDrop(object sender, DragEventArgs e) {		
				TreeNode otn = (TreeNode)e.Data.GetData("System.Windows.Forms.TreeNode");
				Point targetPoint = ((TreeView)sender).PointToClient(new Point(e.X, e.Y));
				TreeNode dNode  =((TreeView)sender).GetNodeAt(targetPoint);
				_orgNode = otn;
				_dNode = dNode;
				if ((TreeView)sender == otn.TreeView && otn.TreeView.Name == "TreeView_all") {
					return;
				}
				if (((TreeView)sender).Name == "TreeView_selected") {
					if( e.Data.GetDataPresent("System.Windows.Forms.TreeNode",false) ) 	{
						if (otn.TreeView.Name == "TreeView_all") {
							if (otn.Nodes.Count > 0) {
								 _drop_cm.Show(Cursor.Position);
							}else {
								drop_nodes(false);	
								_orgNode = null;
								_dNode = null;
							}
						}else {
							// A move needs a target, and sibling mode also needs the target to
							// have a parent. The loop refuses a target that is the dragged node or
							// lies inside it.
							bool canMove = _dNode != null && (ComboBox_addmethod.SelectedIndex == 0 || _dNode.Parent != null);
							for (TreeNode p = _dNode; canMove && p != null; p = p.Parent) {
								if (p == _orgNode) {
									canMove = false;
								}
							}
							if (canMove) {
								drop_nodes( true);		
								_orgNode.Remove();	
							}
							_orgNode = null;
							_dNode = null;
						}
					}
				} else {
					otn.Remove();	
					label_nodename.Text = "";
				}
				_properties.clearAllPropertyCombo();
				_properties.clearPropertiesLabel();
			}
 
		/// <summary>
		/// Sibling mode inserts right after the target: a target at index 2 puts the new node at
		/// index 3 of the same parent.
		/// </summary>
		private void addNode(TreeNode toNode, TreeNode newNode) {
			//parentはselecedtノードに
			if (ComboBox_addmethod.SelectedIndex == 0) {
				//子
				toNode.Nodes.Add(newNode);
				toNode.Expand();
				newNode.Expand();
			} else {
				//同じレベル
				toNode.Parent.Nodes.Insert(toNode.Index+1, newNode);
				if (newNode.Nodes.Count > 0) {
					newNode.Expand();
				}
			}
		}
		
		private void createTableXML() {
			Tvw2XML t2x = new Tvw2XML (TreeView_selected, _xmlpath);
			t2x.generate();
		}
		
		/// <summary>
		/// Uses a new translator whose locale comes from TBProperty. It loads the XML that
		/// createTableXML wrote, so that must run first. Failures during table creation and preview
		/// are swallowed.
		/// </summary>
		private void createTables(string rfile) {
			TelvaNia.XliffTranslator translator = new TelvaNia.XliffTranslator();
			TalmeTix.TBProperty tbpro = new TalmeTix.TBProperty();
			translator = new TelvaNia.XliffTranslator();
			TelvaNia.FileTranslationAgent fileTranslateAgent = new TelvaNia.FileTranslationAgent();
			translator.addTranslationAgent(fileTranslateAgent); //Only file translation agent can be added.

			// Language of UI for sample
			string uiLocale = tbpro.UILocale;
			translator.setCurrentLocale(uiLocale);

			bool abb = tbpro.Field_Abbreviated;
			XmlDocument xmlSample = new XmlDocument();
			xmlSample.Load(_xmlpath);

			TableGenerator  tablegen;
			tablegen =new TableGenerator(rfile);
			tablegen.Abbreviated = tbpro.Field_Abbreviated;
			
			// Set translator for table properties not headers
			tablegen.setTranslator(translator);
			//ヘッダー色
			tablegen.TableHeaderColor = tbpro.TableHeaderColor;
			//covered text
			tablegen.FontHidden = tbpro.Hidden;
			//Execute 
			tablegen.setDomDoc(xmlSample);
			try {
				tablegen.saveXSLT20Property();
				tablegen.CreateTables();
				// COMの解放
				tablegen.ColoseObjects();
				PreviewRunner ppv = new PreviewRunner();
				ppv.setLocale("en-US");
				ppv.setData(_dpath);
				ppv.setRoot("tableform");
				ppv.setWB(dWBpreview);
				ppv.setErrorMessage("");
				ppv.process();
			} catch  {
			}
		}

		private void TreeView_all_Click(object sender, EventArgs e) {
			_properties.clearAllPropertyCombo();
			_properties.clearPropertiesLabel();
			_properties.disableAllPropertyCombo();
			label_nodename.Text = "";
		}
		
		private void TreeView_selected_AfterSelect(object sender, TreeViewEventArgs e) {
			TreeNode tn = TreeView_selected.SelectedNode;
			if (tn == null) {
				return;
			}
			selectedNodeChanged( ref tn);
		}
		
		private void TreeView_selected_BeforeSelect(object sender, TreeViewCancelEventArgs e) {
	
		}

		private void button_ok_Click(object sender, EventArgs e) {
			// A failed save, such as an empty template, is reported and the dialog stays open.
			try {
				createTableXML();
			} catch (Exception ex) {
				MessageBox.Show(ex.Message);
				return;
			}
			_clickedOK = true;
			this.Hide();
		}

		private void button_cancel_Click(object sender, EventArgs e) {
			this.Hide();
		}

		/// <summary>
		/// The status is set to "1" while the preview runs and reset to "0" in finally, even when a
		/// step fails. The template XML is written before the tables are generated from it.
		/// </summary>
		private void button_preview_Click(object sender, EventArgs e) {
			TBReg tbreg = new TBReg();
			try {
				tbreg.setStatus("1");
				//for single rtf output generation
				TBRTFTemplate.TableFormPreview tfp = new TBRTFTemplate.TableFormPreview();
				tfp.process();
				
				// XML出力
				createTableXML();
				string rfile = tfp.getFilePath();
				tfp =null;
				// テーブル出力
				createTables(rfile);
			} catch  {
	
			}finally {
				tbreg.setStatus("0");
			}
			
		}

		/// <summary>
		/// Redraws the left tree according to the check box state.
		/// </summary>
		private void checkbox_bv_CheckedChanged(object sender, EventArgs e) {
			_x2t.redrawTree(checkbox_bv.Checked);
		}
	}
    /// <summary>
    /// Per-node table or item settings held in TreeNodeItem.ObjectItem. New instances start with NO
    /// flags and empty Grouping and Sortby.
    /// </summary>
    internal class PropertyItem{
        public TableStyle Style;
        public SortOrders Sortorder;
        public SortTypes SortDatatype;
		public EnumBool DataAlreadySorted = EnumBool.NO;
        public Breaks Break;
        public EnumBool ShowGroupingValue = EnumBool.NO;
        public EnumBool ForceLTR = EnumBool.NO;
        public string Grouping = "";
        /// <summary>
        /// Recomputed by updateGroupedflg from the Grouping values of the table nodes.
        /// </summary>
        public bool Grouped;
        public Calcs Calc;
        public string Sortby ="";
        public PropertyItem() {

        }
    }
}
