using System;
using System.Drawing;
using System.Windows.Forms;
using TalmeTix;

namespace SELNORIAFieldCreator
{
    /// <summary>
    /// Insert field (Excel): shows the data XML as a tree; Insert puts the chosen element into the
    /// active cell as a template field (the cell is named XDO_?XDOFIELDn?, its label written into
    /// it and &lt;?ELEMENT?&gt; recorded in XDO_METADATA, through MelmeVio) and moves one cell right,
    /// so a row of fields is built by repeated clicks. Close ends the dialog.
    /// </summary>
    public class FieldCreatorDialog : Form
    {
        private TreeView treeView_data;
        private Button button_insert;
        private Button button_close;
        private string _dataPath = "";
        public bool isBvDefault;
        public string bvFile = "";
        public bool isDisplayReport;

        public FieldCreatorDialog()
        {
            treeView_data = new TreeView { Name = "treeView_data", Location = new Point(8, 8), Size = new Size(300, 320), HideSelection = false };
            button_insert = new Button { Name = "button_insert", Text = "Insert", Location = new Point(152, 336), Size = new Size(75, 23) };
            button_close = new Button { Name = "button_close", Text = "Close", Location = new Point(233, 336), Size = new Size(75, 23) };
            button_insert.Click += button_insert_Click;
            button_close.Click += (s, e) => Close();
            treeView_data.NodeMouseDoubleClick += (s, e) => button_insert_Click(s, e);
            Controls.AddRange(new Control[] { treeView_data, button_insert, button_close });
            ClientSize = new Size(316, 367);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            Text = "Insert Field";
        }

        public void setTranslator(TelvaNia.XliffTranslator translator)
        {
            Text = translator.GetTranslation("menu2007.insert_field");
            button_insert.Text = translator.GetTranslation("menu2007.insert");
            button_close.Text = translator.GetTranslation("button_close");
        }

        public void setDataPath(string pPath)
        {
            _dataPath = pPath;
        }

        /// <summary>Draws the data tree (labels from the bv file when it is the default).</summary>
        public void setup()
        {
            if (_dataPath.Length < 1) return;
            XML2Treeview xml2t = new XML2Treeview();
            xml2t.BVFile = bvFile;
            xml2t.setDispalyChange(isDisplayReport);
            xml2t.draw(_dataPath, treeView_data, isBvDefault);
        }

        public void showDlg()
        {
            ShowDialog();
        }

        private void button_insert_Click(object sender, EventArgs e)
        {
            TreeNode tn = treeView_data.SelectedNode;
            if (tn == null || !(tn.Tag is TreeNodeItem)) return;
            TreeNodeItem item = (TreeNodeItem)tn.Tag;
            MelmeVio.SELNORIAExcelObject excelObject = new MelmeVio.SELNORIAExcelObject();
            excelObject.setCell(tn.Text, "<?" + item.OriginalName + "?>");
            excelObject.gotoNextRow();
        }
    }
}
