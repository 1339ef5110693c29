/*
 * Drives a panel of eight label-and-dropdown rows that edit the settings of the tree node passed
 * to setRefNode. A node with children is treated as a group and shows up to eight table settings.
 * A node without children is an item and shows only calculation and LTR direction. The fill
 * methods read current values from the PropertyItem in the node's Tag and preselect them with
 * _changing set, so the shared selection handler does not write them back. After that, each user
 * selection goes straight into that same PropertyItem, so setRefNode must come before any fill,
 * enable or selection change.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using TalmeTix;
using TelvaNia;



namespace TBTableForm {
	public class Properties {
		/// <summary>
		/// Fixed row count that every loop and the C0 to C7 combo names rely on; the table label
		/// set fills all eight rows.
		/// </summary>
		const int _num = 8;
		private PropertyRow[] _prs = new PropertyRow[_num];
		private Form_tableform _form = null;
		private Panel _panel = null;
		private TreeNode _refNode = null;
		/// <summary>
		/// Label and option texts default to English and change only through setTranslator; the
		/// label and fill methods read them when called, so translating afterwards leaves the old
		/// texts on screen until they run again.
		/// </summary>
		public string _str_style = "Style";
		public string _str_grouping = "Grouping";
		public string _str_sortby = "Sort By";
		public string _str_sortorder = "Sort Order";
		public string _str_sortdatatype = "Sort Data Type";
		public string _str_break = "Break";
		public string _str_dataalreadysorted = "Data Alreay Sorted";
		public string _str_showgroupingvalue = "Show Grouping Value";
		public string _str_calc = "Calculation";
		public string _str_forceLTR = "Force LTR direction";
		// Property Values
		public string _str_style_table = "Table";
		public string _str_style_form = "Form";
		public string _str_style_freeform = "Free Form";
		public string _str_order_Ascending = "Ascending";
		public string _str_order_Descending = "Descending";
		public string _str_type_text = "Date/Text";
		public string _str_type_number = "Number";
		public string _str_break_page = "New Page par Element";
		public string _str_break_section = "New Section par Element";
		public string _str_yes = "Yes";
		public string _str_no = "No";
		public string _str_calc_sum = "Sum";
		public string _str_calc_count = "Count";
		public string _str_calc_average = "Average";
		public string _str_calc_maximum = "Maximum";
		public string _str_calc_minimum = "Minimum";
		
		/// <summary>
		/// True while the fill methods add items and preselect values; the selection handler
		/// returns at once while it is set, so filling never writes back into the PropertyItem.
		/// </summary>
		private bool _changing = false;
		private XliffTranslator _translator = null;

		/// <summary>
		/// Rows are built and disabled immediately, so the panel shows eight empty, disabled rows
		/// until labels and combos are filled.
		/// </summary>
		public Properties(Panel p,Form_tableform f) {
			_panel = p;
			_form = f;
			setup();
		}
		/// <summary>
		/// Overwrites every public label and option string with the translator's text for its key;
		/// labels and items already shown keep their old text until refilled.
		/// </summary>
		public void setTranslator(XliffTranslator translator){
			_str_style = translator.GetTranslation("tableform.tablestyle");
			_str_grouping = translator.GetTranslation("tableform.grouping");
			_str_sortby = translator.GetTranslation("tableform.sortkey");
			_str_sortorder = translator.GetTranslation("tableform.sortorder");
			_str_sortdatatype = translator.GetTranslation("tableform.sortdatatype");
			_str_break = translator.GetTranslation("tableform.break");
			_str_dataalreadysorted = translator.GetTranslation("tableform.alreadysorted");
			_str_showgroupingvalue = translator.GetTranslation("tableform.groupfield");
			_str_calc = translator.GetTranslation("tableform.calc");
			_str_forceLTR = translator.GetTranslation("tableform.direction");
			_str_style_table = translator.GetTranslation("tableform.across");
			_str_style_form = translator.GetTranslation("tableform.down");
			_str_style_freeform = translator.GetTranslation("tableform.freeform");
			_str_order_Ascending = translator.GetTranslation("tableform.ascending");
			_str_order_Descending = translator.GetTranslation("tableform.descending");
			_str_type_text = translator.GetTranslation("tableform.type_text");
			_str_type_number = translator.GetTranslation("tableform.type_number");
			_str_break_page = translator.GetTranslation("tableform.break_page");
			_str_break_section = translator.GetTranslation("tableform.break_section");
			_str_yes = translator.GetTranslation("tableform.propertyyes");
			_str_no = translator.GetTranslation("tableform.propertyno");
			_str_calc_sum = translator.GetTranslation("calculation.sum");
			_str_calc_count = translator.GetTranslation("calculation.count");
			_str_calc_average = translator.GetTranslation("calculation.average");
			_str_calc_maximum = translator.GetTranslation("calculation.maximum");
			_str_calc_minimum = translator.GetTranslation("calculation.minimum");	
			
		}
		/// <summary>
		/// Only the reference is kept; later reads and writes go through the node's Tag, which must
		/// hold a TreeNodeItem whose ObjectItem is a PropertyItem.
		/// </summary>
		public void setRefNode(ref TreeNode rnode){
			_refNode = rnode;
		}
		private void setup() {
			for (int c = 0;c < _num;c ++) {
				_prs[c] = new PropertyRow(c);
				// Each combo is named C plus its row index, for example C5 for row 5, which is how
				// the selection handler tells the rows apart.
				_prs[c]._value.Name = "C" + c.ToString();
				_prs[c]._value.SelectedIndexChanged += new EventHandler(_value_SelectedIndexChanged);
				_panel.Controls.Add(_prs[c]._name);
				_panel.Controls.Add(_prs[c]._value);
			}
			disableAllPropertyCombo();
		}

		/// <summary>
		/// Table labels fill the rows in the same order as the combos set by setTablePropertyCombo
		/// and the cases in the selection handler.
		/// </summary>
		public void setTablePropertiesLabel() {
			string[] labels ={_str_style,_str_grouping,_str_sortby,_str_sortorder,
			                 _str_sortdatatype,_str_break,_str_dataalreadysorted,_str_showgroupingvalue};
			// Clean
			clearPropertiesLabel();
			// Add Label Value
			for (int c = 0;c < labels.Length;c++){
				_prs[c].labelText = labels[c];
			}
		}
		/// <summary>
		/// Item labels use only rows 0 and 1; clearing first blanks the six rows left over from a
		/// table view.
		/// </summary>
		public void setItemPropertiesLabel() {
			string[] labels ={_str_calc,_str_forceLTR};
			// Clean
			clearPropertiesLabel();
			// Add Label Value
			for (int c = 0;c < labels.Length;c++){
				_prs[c].labelText = labels[c];
			}
		}
		public void clearPropertiesLabel(){
			for(int c = 0;c < _num;c++){
				_prs[c].labelText = string.Empty;
			}
		}
		public void clearAllPropertyCombo() {
			for(int i = 0;_prs.Length > i;i++){
				clearPropertyCombo(i);
			}
		}
		public void disableAllPropertyCombo() {
			for(int i = 0;i < _prs.Length;i++){
				disableProperty(i);
			}
		}

		/// <summary>
		/// Items are appended, not replaced, so the combos must be cleared first, for example with
		/// clearAllPropertyCombo, or each call adds the options again. Each ComboItem carries its
		/// enum value, and setSelected picks the one equal to the stored setting.
		/// </summary>
		public void setTablePropertyCombo() {
			_changing = true;
				// TableStyle
				_prs[0]._value.Items.Add(new ComboItem(0,_str_style_table,TableStyle.TABLE));
				_prs[0]._value.Items.Add(new ComboItem(1,_str_style_form,TableStyle.FORM));
				_prs[0]._value.Items.Add(new ComboItem(2,_str_style_freeform,TableStyle.FREEFORM));
				// Preselects Table so the style row still shows a choice if the stored style
				// matches none of the three items.
				_prs[0]._value.SelectedIndex = 0;
				TableStyle ts = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Style;
				setSelected(_prs[0]._value,ts);
				// Grouping
				string g = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Grouping;
				// Rows 1 and 2 get no items here; they hold plain strings, so setting Text can
				// only select an entry that setPropertyCombo has already loaded into that row.
				_prs[1]._value.Text = g;
				// Sortby
				_prs[2]._value.Text = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Sortby;
				// SortOrder
				_prs[3]._value.Items.Add(new ComboItem(0,_str_order_Ascending,SortOrders.ASCENDING));
				_prs[3]._value.Items.Add(new ComboItem(1,_str_order_Descending,SortOrders.DESCENDING));
				SortOrders so = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Sortorder;
				setSelected(_prs[3]._value,so);
				// SortType
				_prs[4]._value.Items.Add(new ComboItem(0,_str_type_text,SortTypes.TEXT));
				_prs[4]._value.Items.Add(new ComboItem(1,_str_type_number,SortTypes.NUMBER));
				SortTypes st = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).SortDatatype;
				setSelected(_prs[4]._value,st);
				// Break
				_prs[5]._value.Items.Add(new ComboItem(0,"",Breaks.NONE));
				_prs[5]._value.Items.Add(new ComboItem(1,_str_break_page,Breaks.PAGE));
				_prs[5]._value.Items.Add(new ComboItem(2,_str_break_section,Breaks.SECTION));
				Breaks bk = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Break;
				setSelected(_prs[5]._value,bk);
				// DataAlreadySorted
				_prs[6]._value.Items.Add(new ComboItem(0,_str_yes,EnumBool.YES));
				_prs[6]._value.Items.Add(new ComboItem(1,_str_no,EnumBool.NO));
				EnumBool eb = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).DataAlreadySorted;
				setSelected(_prs[6]._value,eb);
				// ShowGroupingeValue
				_prs[7]._value.Items.Add(new ComboItem(0,_str_yes,EnumBool.YES));
				_prs[7]._value.Items.Add(new ComboItem(1,_str_no,EnumBool.NO));
				EnumBool esg = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).ShowGroupingValue;
				setSelected(_prs[7]._value,esg);
			_changing = false;
		}
		/// <summary>
		/// Follows the same rules as setTablePropertyCombo: clear the combos first, and use a leaf
		/// node so the handler routes C0 and C1 to Calc and ForceLTR.
		/// </summary>
		public void setItemPropertyCombo() {
			_changing = true;
				// Calc
				_prs[0]._value.Items.Add(new ComboItem(0,"",Calcs.NONE));
				_prs[0]._value.Items.Add(new ComboItem(1,_str_calc_sum,Calcs.SUM));
				_prs[0]._value.Items.Add(new ComboItem(2,_str_calc_count,Calcs.COUNT));
				_prs[0]._value.Items.Add(new ComboItem(3,_str_calc_average,Calcs.AVERAGE));
				_prs[0]._value.Items.Add(new ComboItem(4,_str_calc_minimum,Calcs.MINIMUM));
				_prs[0]._value.Items.Add(new ComboItem(5,_str_calc_maximum,Calcs.MAXIMUM));
				Calcs cs = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Calc;
				setSelected(_prs[0]._value,cs);
				// Force LTR
				_prs[1]._value.Items.Add(new ComboItem(0,_str_yes,EnumBool.YES));
				_prs[1]._value.Items.Add(new ComboItem(1,_str_no,EnumBool.NO));
				EnumBool eb = (((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).ForceLTR;
				setSelected(_prs[1]._value,eb);
			_changing = false;
		}
		
		/// <summary>
		/// Enables rows according to what the node allows. A leaf enables only rows 0 and 1. A
		/// group also gets sort key and break; Show Grouping Value only when Grouped, otherwise
		/// that row is emptied and unlabeled; sort order and type only when Sortby is not empty;
		/// already-sorted only when Grouping is not empty. For example, a group with Sortby "id",
		/// empty Grouping and Grouped false ends with rows 0 to 5 enabled and rows 6 and 7
		/// disabled.
		/// </summary>
		public void enableProperties() {
			// Disable All
			disableAllPropertyCombo();
			// Enable
			enableProperty(0);
			enableProperty(1);
			if(_refNode.Nodes.Count > 0){
				enableProperty(2);
				enableProperty(5);
				PropertyItem pi = (PropertyItem)((TreeNodeItem)_refNode.Tag).ObjectItem;
				if(pi.Grouped){
					enableProperty(7);
				}else{
					clearPropertyCombo(7);
					_prs[7].labelText = string.Empty;
				}
				// Not aviable if sortby is empty
				if(pi.Sortby.Length > 0){
					enableProperty(3);
					enableProperty(4);
				}
				if(pi.Grouping.Length > 0){
					enableProperty(6);
				}				
			}
		}
		private void enableProperty(int i) {
			_prs[i]._name.Enabled = true;
			_prs[i]._value.Enabled = true;
		}
		private void disableProperty(int i) {
			// Disable
			_prs[i]._name.Enabled = false;
			_prs[i]._value.Enabled = false;
			// The combo background is reset to white whenever a row is disabled.
			_prs[i]._value.BackColor = Color.White;
		}
		/// <summary>
		/// Compares each item's boxed Value with val by Equals, so val must be of the same enum
		/// type; if nothing matches, the current selection is left as it was.
		/// </summary>
		private void setSelected(ComboBox cb,object val) {
			foreach (ComboItem c in cb.Items) {
				if (((object)c.Value).Equals(val)) {
					cb.SelectedItem = c;
					break;
				}
			}
		}

		/// <summary>
		/// Replaces a row's items with plain strings; this is how rows 1 and 2 get their choices,
		/// and the handler casts SelectedItem to string for those rows.
		/// </summary>
		public void setPropertyCombo(int index,string[] items) {
			clearPropertyCombo(index);
			_prs[index]._value.Items.AddRange(items);
		}
		public void clearPropertyCombo(int index) {
			_prs[index]._value.Items.Clear();
		}

		/// <summary>
		/// Routes a user selection by combo name and by whether the node has children, then writes
		/// the chosen value into the node's PropertyItem. Rows other than 1 and 2 cast SelectedItem
		/// to ComboItem and its Value to the row's enum.
		/// </summary>
		void _value_SelectedIndexChanged(object sender, EventArgs e) {
			if(_changing)return;
			if(_refNode.Nodes.Count > 0){
				switch(((ComboBox)sender).Name){
					case "C0":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Style = (TableStyle)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
					case "C1":
						string txt = (string)((ComboBox)sender).SelectedItem;
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Grouping = txt;
						// After the new grouping field is stored, the form is asked to rebuild its
						// grouping tree from it and then to update its grouped flag.
						_form.createGroupingTree(txt);
						_form.updateGroupedflg();
						break;
					case "C2":
						string s = (string)((ComboBox)sender).SelectedItem;
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Sortby = s;
						// Keeps rows 3 and 4 in step with the rule in enableProperties: sort order
						// and type are usable only while a sort key is chosen.
						if(s.Length > 0){
							enableProperty(3);
							enableProperty(4);
						}else{
							disableProperty(3);
							disableProperty(4);
						}
						break;
					case "C3":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Sortorder = (SortOrders)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
					case "C4":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).SortDatatype = (SortTypes)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
					case "C5":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Break = (Breaks)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
					case "C6":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).DataAlreadySorted = (EnumBool)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
					case "C7":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).ShowGroupingValue = (EnumBool)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
				}
			}else{
				// Item Node
				switch(((ComboBox)sender).Name){
					case "C0":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).Calc = (Calcs)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
					case "C1":
						(((TreeNodeItem)_refNode.Tag).ObjectItem as PropertyItem).ForceLTR = (EnumBool)((ComboItem)((ComboBox)sender).SelectedItem).Value;
						break;
				}				
			
			}
		}

		/// <summary>
		/// One label and one dropdown placed side by side, at a vertical position taken from the
		/// row index.
		/// </summary>
		public class PropertyRow {
			public int _index;
			private int _labelh = 20;
			private int _comboh = 12;
			private int _labelw = 120;
			private int _combow = 200;
			public string labelText {
				get { return _name.Text; }
				set {
					_name.Text = value;
					// Updates the row's single ToolTip with the new label text.
					setTip(ref _name,value);
				}	
			}
			private int _margin;
			public Label _name = new Label();
			public ComboBox _value = new ComboBox();
			private ToolTip _tip = new ToolTip();

			public PropertyRow(int ind) {
				_index = ind;
				setup();
			}

			private void setup() {
				_name.Height = _labelh;
				_value.Height = _comboh;
				_name.Width = _labelw;
				_value.Width = _combow;
				_name.Location = new Point(0,getPosition());
				_value.Location = new Point(_labelw,getPosition());
				// DropDownList lets the user pick only from the items, never type free text.
				_value.DropDownStyle = ComboBoxStyle.DropDownList;
				_name.BackColor = Color.White;
				_name.BorderStyle = BorderStyle.Fixed3D;
			}
			private int getPosition(){
				// _margin keeps its default of 0, so rows sit 20 pixels apart; row 3, for example,
				// is at y = 60.
				return ((_index) * (_labelh + _margin));
			}
			protected void setTip(ref Label pl,string str){
				_tip.SetToolTip(pl,str);
			}
		}
	}
}
