/*
 * Runs the table-form dialog against sales.xml and checks the XML file it writes to xmlpath. The
 * user's steps all run in a Shown handler, which fires inside the modal showDlg. These steps are a
 * copy, a paste and property picks, made by reflection on private fields and methods. The asserts
 * then read the saved file once showDlg has returned.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Xunit;

namespace TBTableForm.Tests
{
    public class TableFormTests
    {
        /// <summary>
        /// Throws when the private field is missing, because GetField returns null.
        /// </summary>
        static object Get(object o, string name)
        {
            return o.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        /// <summary>
        /// Depth-first search in pre-order that returns the first node whose TreeNodeItem has the
        /// given OriginalName, or null. Every node's Tag must be a TreeNodeItem, or the cast
        /// throws.
        /// </summary>
        static TreeNode Find(TreeNodeCollection nodes, string text)
        {
            foreach (TreeNode n in nodes)
            {
                if (((TalmeTix.TreeNodeItem)n.Tag).OriginalName == text) return n;
                TreeNode f = Find(n.Nodes, text);
                if (f != null) return f;
            }
            return null;
        }

        // Dialog rules: the user pastes ROW with its fields into the template, groups it by REGION,
        // sorts it descending, forces PRODUCT left-to-right and clicks OK; tw.xml holds those settings.
        [Fact]
        public void OkWritesTheGroupingSortAndDirectionToTableXml()
        {
            // The tbhome path is a fixed four levels above the output directory, not searched for.
            Installer.Installer.register(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "tbhome"));
            string tw = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".xml");
            var f = new Form_tableform();
            f.setDataPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sales.xml"));
            // The dialog saves its settings to this temp file.
            f.xmlpath = tw;
            f.setTranslator(new TelvaNia.XliffTranslator());
            f.Shown += (s, e) =>
            {
                var all = (TreeView)Get(f, "TreeView_all");
                var sel = (TreeView)Get(f, "TreeView_selected");
                var props = (Panel)Get(f, "panel_properties");
                // combo(i) is the direct child of the properties panel named "C" + i; if there is
                // none, [0] throws.
                Func<int, ComboBox> combo = i => (ComboBox)props.Controls.Find("C" + i, false)[0];
                // Ctrl+C on ROW in the data tree, Ctrl+V into the template, "with all children"
                all.SelectedNode = Find(all.Nodes, "ROW");
                all.Focus();
                f.GetType().GetMethod("keyDowntoCopyPaste", BindingFlags.NonPublic | BindingFlags.Instance)
                    .Invoke(f, new object[] { all, new KeyEventArgs(Keys.Control | Keys.C) });
                f.GetType().GetMethod("drop_nodes", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(f, new object[] { true });
                // The property combos act on the template node that is selected. That is why ROW
                // is selected before its picks, and PRODUCT before its own.
                sel.SelectedNode = sel.Nodes[0];
                combo(2).SelectedItem = "REGION";
                combo(3).SelectedIndex = 1;
                combo(1).SelectedItem = "REGION";
                sel.SelectedNode = Find(sel.Nodes, "PRODUCT");
                combo(1).SelectedIndex = 0;
                ((Button)Get(f, "button_ok")).PerformClick();
                f.Hide(); // ends the dialog even if OK did not
            };
            f.showDlg();

            Assert.True(f.clickedOK);
            var x = new XmlDocument();
            x.Load(tw);
            // ROW sits directly under /group/result; that element's bv attribute is checked next.
            XmlElement row = (XmlElement)x.SelectSingleNode("/group/result/ROW");
            Assert.Equal("off", ((XmlElement)row.ParentNode).GetAttribute("bv"));
            Assert.Equal("across|REGION|REGION|descending", string.Join("|", new[] { "direction", "group-by", "sort-key", "sort-order" }.Select(row.GetAttribute)));
            Assert.Equal("REGION,REGION", string.Join(",", row.ChildNodes.Cast<XmlNode>().Select(n => n.Name)));
            // The second REGION child holds the data fields that remain under the grouping.
            Assert.Equal("YEAR,PRODUCT,SALES", string.Join(",", row.ChildNodes[1].ChildNodes.Cast<XmlNode>().Select(n => n.Name)));
            // SelectSingleNode takes the first PRODUCT under any REGION child, in document order.
            Assert.Equal("ltr", ((XmlElement)row.SelectSingleNode("REGION/PRODUCT")).GetAttribute("direction"));
        }
    }
}
