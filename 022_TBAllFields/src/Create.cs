/*
 * Turns a tree into a new XML document and saves it: the constructor passes the input path and a
 * TreeView to _xml2t.draw, and generate walks that TreeView, writing a group/result root and one
 * element per node below the top level, named from the node's tag. Before each second-level
 * subtree is written, its depth of parent nodes is measured into shared counters, so addItem marks
 * the deepest parent level with direction across and header on, and shallower parents with
 * down_free.
 */
using System;
using System.Xml;
using System.Windows.Forms;

namespace TBAllFields
{
	public class Create
	{
		
		private string _DataXMLPath;
		private TalmeTix.XML2Treeview _xml2t = new TalmeTix.XML2Treeview();
		private System.Windows.Forms.TreeView _tv = new TreeView();
		private System.Xml.XmlDocument _doc = new XmlDocument();
		private string _file = "";
		/// <summary>
		/// _depth holds the deepest parent level under the current second-level node, _c_depth the
		/// level being written, and _depth_tmp the running level while measuring.
		/// </summary>
		private int _depth;
		private int _c_depth;
		private int _depth_tmp;
		
		public Create(string path, string outpath)
		{
			_DataXMLPath = path;
			_file = outpath;
			setup();

		}
		
		private void setup()
		{
			_xml2t.draw(_DataXMLPath, _tv, true);
		}
		
		public void generate(){
			try{
				
				XmlElement xe = _doc.CreateElement("group");
				_doc.AppendChild(xe);

				XmlElement xe1 = _doc.CreateElement("result");
				xe.AppendChild(xe1);
				
				foreach(TreeNode tn in _tv.Nodes)
				{
					setRecStart(tn, xe1);
				}
				
			}catch(Exception e){
				
				Console.WriteLine(e.Message);
				
			}
			
			// Runs even after a caught error, so a partly built document may be saved, while
			// errors from Save itself are not caught here.
			_doc.Save(_file);
		}
		
		private void setRecStart(TreeNode ptn, XmlElement xe){
			
			if( ptn.GetNodeCount(false) > 0 ) {
				_c_depth++;
		        foreach(TreeNode tn in ptn.Nodes){
		        		// The counters reset per subtree, so each second-level node is written at
		        		// level 0; for tn→a→b (leaf), _depth is 1, so tn gets down_free and a gets
		        		// across.
		        		_depth_tmp = _depth = _c_depth = 0;
		        		setDepth(tn);
		        		XmlElement xe1 = addItem(tn, xe);
		        		setRec(tn, xe1);
		        	
		        }
		        _c_depth--;
			}
		}
		
		private void setRec(TreeNode ptn, XmlElement xe){
			
			if( ptn.GetNodeCount(false) > 0 ) {
				_c_depth++;
		        foreach(TreeNode tn in ptn.Nodes){

		        		XmlElement xe1 = addItem(tn, xe);
		        		setRec(tn, xe1);
		        	
		        }
		        _c_depth--;
			}
			
		}
		
		private void setDepth(TreeNode ptn){

		        foreach(TreeNode tn in ptn.Nodes){
		        		setDepthRec(tn);
		        	
		        }
						
		}
		
		private void setDepthRec(TreeNode ptn){
			
			if( ptn.GetNodeCount(false) > 0 ) {
				_depth_tmp++;
		        foreach(TreeNode tn in ptn.Nodes){
		        		setDepthRec(tn);
		        	
		        		
		        }
		        if(_depth_tmp > _depth){
		        	_depth = _depth_tmp ;
		        	
		        }
		        _depth_tmp--;
			}
			
		}
		
		private XmlElement addItem(TreeNode tn, XmlElement xe){
			TalmeTix.TreeNodeItem tni = (TalmeTix.TreeNodeItem)tn.Tag;
			string path = getPath(tni);
				
				// An @ is not allowed in XML element names, so it is swapped for a marker text.
				path = path.Replace("@", "AATTMMAARRKK");
				
				XmlElement xe1 = _doc.CreateElement(path);
				if( tn.GetNodeCount(false) > 0 ) {

					if(_c_depth == _depth){
						addAttribute(xe1, "direction", "across");
						addAttribute(xe1, "header", "on");

					}else{
						addAttribute(xe1, "direction", "down_free");
					}
				}
				xe.AppendChild(xe1);
				return xe1;
		}
		
		private String getPath(TalmeTix.TreeNodeItem pTni){
			var path = "";
			try{
				path = pTni.OriginalName;
			}catch(Exception){}
				return path;
		}
		
		private void addAttribute(XmlElement pel, string pat, string pval){
			XmlAttribute att = _doc.CreateAttribute(pat);
			att.Value = pval;
			pel.Attributes.Append(att);
		}
		
	}
}
