/*
 * Serializes the tree view into an XML file that describes a report layout. generate creates a
 * group root with one result child, walks the tree depth first from the first root node adding one
 * element per node under its parent's element, and saves the result to the given path. Nodes with
 * children get layout, grouping, sort and break attributes from their PropertyItem. Leaf nodes get
 * a calculation expression and a direction.
 */
using System;
using System.Windows.Forms;
using System.Xml;
using TalmeTix;


namespace TBTableForm {
	class Tvw2XML {
		private XmlDocument _doc;
		private TreeView _tv;
		private string _file;
		private bool _isOng;
		public Tvw2XML(TreeView tv,string filepath) {
			_doc = new XmlDocument();
			_tv = tv;
			_file = filepath;
		}
		/// <summary>
		/// Each call appends another root element to the same document, which an XmlDocument
		/// accepts only once, so one instance serves a single generate call.
		/// </summary>
		public void generate() {
			// Any failure here is passed on to the caller.
			XmlElement doc = _doc.CreateElement("group");
			_doc.AppendChild(doc);
			XmlElement docp = _doc.CreateElement("result");
			addAttribute(docp,"bv","on");
			addAttribute(docp,"bv","off");
			doc.AppendChild(docp);
			xmlcreate(_tv.Nodes[0],docp);
			_doc.Save(_file);
		}
		private void addAttribute(XmlElement pel,string pat,string pval) {
			XmlAttribute attr = _doc.CreateAttribute(pat);
			attr.Value = pval;
			pel.Attributes.Append(attr);
		}
		private void xmlcreate(TreeNode tn,XmlElement xlm) {
			try{	
					// @ is not allowed in an XML element name, so it is swapped for a fixed token
					// before the node's name becomes the element name.
					string u = (((TreeNodeItem)tn.Tag).OriginalName.Replace("@","AATTMMAARRKK"));
					// Saved here and restored after the children are written, so a group-by on
					// this node reaches only its own subtree and never its siblings.
					bool wasOng = _isOng;
					XmlElement curInfo = _doc.CreateElement(u);
					// Data
					if (tn.Nodes.Count > 0) {
						// _isOng is true while a group-by is written on one of this node's
						// ancestors.
						if( (int)((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).ShowGroupingValue == (int)EnumBool.YES && _isOng){
							string atr = ((TreeNodeItem)tn.Tag).OriginalName;
							XmlElement nodename = _doc.CreateElement(atr);
							xlm.AppendChild(nodename);
						}
						addAttribute(curInfo,"path",((TreeNodeItem)tn.Tag).OriginalFullPath);
						// Style becomes a direction attribute; only the table style also turns
						// headers on.
						switch(((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).Style){
						case TableStyle.TABLE:
							addAttribute(curInfo,"direction","across");
							addAttribute(curInfo,"header","on");
							break;
						case TableStyle.FORM:
							addAttribute(curInfo,"direction","down");
							break;
						case TableStyle.FREEFORM:
							addAttribute(curInfo,"direction","down_free");
							break;
						}
						string gr = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).Grouping;
						if(gr.Length > 0){
							addAttribute(curInfo,"group-by",gr);
							// Also changes how getCalcXSL builds paths for the descendants of
							// this node.
							_isOng = true;
						}
						string sortByy = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).Sortby;
						if(sortByy.Length > 0){
							addAttribute(curInfo,"sort-key",sortByy);
						}
						SortOrders so = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).Sortorder;
						// Sort order and data type are written for every group node, even without
						// a sort key, because each enum value has a case.
						switch(so){
							case SortOrders.ASCENDING	: addAttribute(curInfo,"sort-order","ascending"); break;
							case SortOrders.DESCENDING	: addAttribute(curInfo,"sort-order","descending"); break;							
						}						
						SortTypes sd = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).SortDatatype;
						switch(sd){
							case SortTypes.NUMBER	: addAttribute(curInfo,"sort-datatype","number"); break;
							case SortTypes.TEXT		: addAttribute(curInfo,"sort-datatype","text"); break;							
						}
						Breaks bt = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).Break;
						switch(bt){
							// Breaks.NONE has no case, so no break attribute is written for it.
							case Breaks.PAGE	: addAttribute(curInfo,"break","page"); break;
							case Breaks.SECTION	: addAttribute(curInfo,"break","section"); break;							
						}
						EnumBool eb0 = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).DataAlreadySorted;
						if(eb0 == EnumBool.YES)addAttribute(curInfo,"already-sorted","on");
						EnumBool eb1 = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).DataAlreadySorted;
						if(eb1 == EnumBool.YES)addAttribute(curInfo,"already-sorted","on");
					// Element
					}else{
						Calcs cs = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).Calc;
						string cxsl = getCalcXSL(u,cs);
						if(cxsl.Length > 0) {
							addAttribute(curInfo,"xslstr",cxsl);
						}
						EnumBool fl = ((PropertyItem)((TreeNodeItem)tn.Tag).ObjectItem).ForceLTR;
						if(fl == EnumBool.YES) {
							// A YES in Force LTR is written as direction="ltr".
							addAttribute(curInfo,"direction","ltr");
						}
					}
					xlm.AppendChild(curInfo);
					foreach(TreeNode cn in tn.Nodes) {
						xmlcreate(cn,curInfo);
					}
					_isOng = wasOng;
			}catch{}
		}
		/// <summary>
		/// Builds the aggregate expression for a leaf. For element price, SUM under a grouping
		/// ancestor gives sum (current-group()/price), AVERAGE with no grouping gives sum (price)
		/// div count(price), and NONE gives an empty string, so the caller adds no xslstr
		/// attribute.
		/// </summary>
		public string getCalcXSL(string elename,Calcs id) {
			string curpath;
			if(_isOng){
				curpath = "current-group()/" + elename;
			}else{
				curpath = elename;
			}
			string xstr = "";
			switch(id) {
			case Calcs.SUM:
				xstr = "sum ("+ curpath +")";
				break;
			case Calcs.AVERAGE:
				xstr = "sum ("+ curpath +") div count("+ curpath +")";
				break;
			case Calcs.COUNT:
				xstr = "count("+ curpath +")";
				break;
			case Calcs.MINIMUM:
				xstr = "xdoxslt:minimum("+ curpath +")";
				break;
			case Calcs.MAXIMUM:
				xstr = "xdoxslt:maximum("+ curpath +")";
				break;
			case Calcs.NONE:
				break;
			}
			return xstr;
		}
	}
}
