using System.Collections.Generic;
using System.Windows.Forms;
using TalmeTix;

namespace TBCommon2
{
    /// <summary>
    /// The element of a data XML that holds a set of named fields: the EA converter repeats its
    /// header row over it. Works through TalmeTix's XML tree (selectSingleNodeByName and
    /// getCommonParentNode), as the Word dialogs do.
    /// </summary>
    public class XMLCommon2
    {
        private readonly List<string> _names;
        private readonly XML2Treeview _xml2t = new XML2Treeview();

        public XMLCommon2(string xmlPath, List<string> names)
        {
            _names = names;
            _xml2t.draw(xmlPath, new TreeView(), false);
        }

        /// <summary>
        /// The common parent of the named elements without the leading "/", e.g. "DATA/ROW" for
        /// /DATA/ROW/NAME and /DATA/ROW/AMOUNT (one field gives its parent). Names not in the data
        /// are skipped; "" when none is found.
        /// </summary>
        public string getCommonParentPath()
        {
            string path = "";
            foreach (string name in _names)
            {
                TreeNode tn = _xml2t.selectSingleNodeByName(name);
                if (tn.Text.Length < 1) continue;
                string full = ((TreeNodeItem)tn.Tag).OriginalFullPath;
                if (path.Length < 1)
                {
                    path = full.Substring(0, full.LastIndexOf('/'));
                    continue;
                }
                tn = _xml2t.getCommonParentNode(path, full);
                if (tn != null && tn.Text.Length > 0) path = ((TreeNodeItem)tn.Tag).OriginalFullPath;
            }
            return path.TrimStart('/');
        }
    }
}
