/*
 * Fills a ComboBox with ComboItems built from the nodes of a TreeView, each carrying the node's
 * TreeNodeItem as its value. setCombobox walks the tree depth-first through setRec. addItem
 * filters each node by AddType, AddRoot and path, and getPath picks the shown text from the BvFlg,
 * full-path and changeDisplay settings. When RootNodePath is set, _addstartflg stays off until the
 * walk reaches the node with that path and turns off again after its subtree, so only that branch
 * is listed. A value given to setSelectedValue beforehand is selected after the fill.
 */
using System;
using System.Windows.Forms;

using TalmeTix;

namespace TBEditFF
{
    public class Treeview2Combobox
    {
        public enum AddTypes
        {
            All,
            HasChild,
            NoChild,
            NOATTR,                 // every node except attributes (@name)
            Separator = HasChild    // the for-each picker: nodes that group (separate) repeating data
        }
        private bool mfullPath_flg = true;
        private ComboBox mCB;
        private AddTypes mAddType;
        private bool mAddRoot;
        private String mSelectedValue = "";
        private String _rootNodePath = "";
        private bool _bvFlg = false;
        private bool _addstartflg = true;
        private bool _changeDisplay = false;
        public bool changeDisplay
        {
            get
            {
                return _changeDisplay;
            }
            set
            {
                _changeDisplay = value;
            }
        }
        public bool BvFlg
        {
            get
            {
                return _bvFlg;
            }
            set
            {
                _bvFlg = value;
            }
        }
        public String RootNodePath
        {
            get
            {
                return _rootNodePath;
            }
            set
            {
                // The path is stored without leading slashes and with backslashes, e.g.
                // '/root/items' becomes 'root\items'. The comparisons turn it back into
                // 'root/items' and match it against OriginalFullPath trimmed of slashes.
                String ret = "";
                ret = value;
                ret = ret.TrimStart(new Char[] { '/' });

                _rootNodePath = ret.Replace("/", "\\");
            }
        }
        public AddTypes AddType
        {
            set
            {
                mAddType = value;
            }
        }
        public bool AddRoot
        {
            get
            {
                return mAddRoot;
            }
            set
            {
                mAddRoot = value;
            }
        }
        public void setSelectedValue(String pVal)
        {
            mSelectedValue = pVal;
        }
        public void setCombobox(TreeView pTvw, ComboBox pCombo, bool fullPath_flg, bool pAddEmptyFirst)
        {
            // The empty entry is inserted only after the fill and the selection, so the ComboItem
            // casts in the selection loop never meet it. The selected index then moves by one to
            // stay on the same item.
            setCombobox(pTvw,pCombo,fullPath_flg);
            if(pAddEmptyFirst)
            {
                pCombo.Items.Insert(0, "");
                if (pCombo.SelectedIndex > -1)
                {
                    pCombo.SelectedIndex = pCombo.SelectedIndex + 1;
                }
            }
        }
        public void setCombobox(TreeView pTvw, ComboBox pCombo, bool fullPath_flg)
        {
            mCB = pCombo;
            mCB.Items.Clear();
            mfullPath_flg = fullPath_flg;

            // Recomputed on each call so that a root path from an earlier fill does not carry
            // over.
            if(_rootNodePath.Length >0)
            {
                _addstartflg = false; 
            }
            else
            {
                _addstartflg = true;
            }

            foreach (TreeNode tn in pTvw.Nodes)
            {
                // A top-level node whose path matches the root is itself added, and setRec then
                // handles its subtree.
                if (!_addstartflg)
                {
                    String tmp = this._rootNodePath;
                    tmp = tmp.Replace("\\", "/");
                    if (tmp == ((TreeNodeItem)tn.Tag).OriginalFullPath.Trim(new Char[] { '/' }))
                    {
                        _addstartflg = true;
                    }
                }
                if (_addstartflg)
                {
                    addItem(tn);
                }
                setRec(tn);
            }
            if (mSelectedValue.Length > 0)
            {
                for (int i = 0; pCombo.Items.Count > i; i++)
                {
                    string addVal = ((ComboItem)pCombo.Items[i]).ToString();
                    // The item's text loses its leading '/' when the wanted value has none, so
                    // '/a/b' matches 'a/b'. The first match is selected and the search stops.
                    if (addVal.StartsWith("/") && !mSelectedValue.StartsWith("/"))
                        addVal = addVal.TrimStart(new Char[] { '/' });

                    if (addVal == mSelectedValue)
                    {
                        pCombo.SelectedIndex = i;
                        return;
                    }
                }
            }
        }
        private void setRec(TreeNode ptn)
        {
            // setFlg marks that this call turned adding on, so only this call turns it off again
            // and sibling branches stay excluded.
            bool setFlg = false;
            if (_rootNodePath.Length > 0)
            {
                String tmp = _rootNodePath;
                tmp = tmp.Replace("\\", "/");
                if (tmp == ((TreeNodeItem)ptn.Tag).OriginalFullPath.Trim(new Char[] {'/'}))
                {
                    _addstartflg = true;
                    setFlg = true;
                }
            }
            // The matching node itself was passed over by its parent's loop before this call, so
            // for a nested root only its descendants are added here.
            foreach (TreeNode tn in ptn.Nodes)
            {
                if (_addstartflg)
                {
                    addItem(tn);
                }
                setRec(tn);
            }
            if (_rootNodePath.Length > 0)
            {
                if (setFlg)
                {
                    _addstartflg = false;
                }
            }
        }
        private string addItem(TreeNode ptn)
        {
            TreeNodeItem tni = ((TreeNodeItem)ptn.Tag);
            string addStr = getPath(tni);
            // Nodes with empty text are never listed. Root nodes are skipped unless AddRoot is
            // set. HasChild (and Separator) keeps nodes with children, NoChild keeps leaves,
            // NOATTR drops names starting with '@', and All keeps everything.
            if (addStr.Length > 0)
            {
                if (!mAddRoot && ptn.Parent == null)
                    return addStr;
                if (mAddType == AddTypes.HasChild && ptn.Nodes.Count == 0)
                    return addStr;
                if (mAddType == AddTypes.NoChild && ptn.Nodes.Count > 0)
                    return addStr;
                if (mAddType == AddTypes.NOATTR && tni.OriginalName.StartsWith("@"))
                    return addStr;

                ComboItem ci = new ComboItem(0, addStr);
                ci.Value = tni;
                mCB.Items.Add(ci);
            }
            // The path is returned whether or not the node was added.
            return addStr;
        }

        private string getPath(TreeNodeItem pTni)
        {
            String ret = "";
            try
            {
                // With BvFlg on, the BV full path or label is preferred, and the original path or
                // name is used when that is empty.
                if (_bvFlg)
                {
                    if (mfullPath_flg)
                    {
                        ret = pTni.BvFullPath;
                    }
                    else
                    {
                        ret = pTni.Label;
                    }
                    if (ret.Length < 1)
                    {
                        if(mfullPath_flg)
                        {
                            ret = pTni.OriginalFullPath;
                        }
                        else
                        {
                            ret = getDisplayStr(pTni.OriginalName);
                        }
                    }
                }
                else if(mfullPath_flg)
                {
                    ret = pTni.OriginalFullPath;
                }
                else
                {
                    ret = getDisplayStr(pTni.OriginalName);
                }
            }
            catch { }

            // An exception while reading the node is swallowed, and whatever ret held at that
            // point is returned.
            return ret;
        }
        protected string getDisplayStr(string pstr)
        {
            System.Text.StringBuilder buf = new System.Text.StringBuilder();

            // Example: with changeDisplay on, 'ORDER_ITEM' becomes ' Order Item', with one space
            // before each part, including the first.
            if (_changeDisplay)
            {
                String[] spl = pstr.Split('_');
                foreach (String dd in spl)
                {
                    buf.Append(" " + changeCase(dd));
                }
            }
            else
            {
                buf.Append(pstr);
            }
            
            return buf.ToString();
        }

        protected string changeCase(string pstr)
        {
            // Single characters are upper-cased whole, and an empty part stays empty.
            if (pstr.Length > 1)
            {
                return pstr.Substring(0,1).ToUpper() + pstr.Substring(1).ToLower();
            }
            return pstr.ToUpper();
        }
    }
}
