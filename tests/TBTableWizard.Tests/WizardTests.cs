/*
 * Runs the whole table wizard on sales.xml and checks the XML it writes to h.file. A new document
 * is opened through Word interop, then FormHandler.start blocks while the pages are shown one
 * after another. A 100 ms timer on the same message loop handles each newly visible page once. F2
 * through F5 are filled in, Next is clicked on each, and F5 clicks Finish; other pages just get
 * Next.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml;
using Xunit;

namespace TBTableWizard.Tests
{
    public class WizardTests
    {
        /// <summary>
        /// The optional type lets fields declared on ParentForm be found. GetField with NonPublic
        /// does not return private fields declared on a base class.
        /// </summary>
        static T Get<T>(object o, string name, Type t = null)
        {
            return (T)(t ?? o.GetType()).GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);
        }

        static void Click(ParentForm f, string button)
        {
            Get<Button>(f, button, typeof(ParentForm)).PerformClick();
        }

        /// <summary>
        /// First throws if no item matches, failing the test.
        /// </summary>
        static void Pick(ComboBox cb, Func<object, bool> which)
        {
            cb.SelectedItem = cb.Items.Cast<object>().First(which);
        }

        // Page rules (the grouping and sort pages the starter test passes by): table layout, for-each
        // ROW, all fields, grouped by REGION with a page break, sorted by SALES descending, group values
        // on the left; Finish writes them to tw.xml through Wizard2XML.
        [Fact]
        public void WizardPagesWriteTheirSettingsToTableXml()
        {
            Installer.Installer.register(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "tbhome"));
            new Microsoft.Office.Interop.Word.Application().Documents.Add();
            var h = new FormHandler();
            h.file = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".xml");
            h.Translator = new TelvaNia.XliffTranslator();
            h.HeaderColor = "FDF3E7";
            // Pages already handled, so a page still visible after Next is not filled in twice.
            var done = new HashSet<Form>();
            var timer = new Timer { Interval = 100 };
            int ticks = 0;
            timer.Tick += (s, e) =>
            {
                // a page that does not move on within 30 s is cancelled, so the run cannot hang
                if (++ticks > 300)
                    foreach (ParentForm p in Application.OpenForms.OfType<ParentForm>().Where(p => p.Visible).ToList()) Click(p, "button_cancel");
                // Returns with nothing done while no new page is visible, for example between
                // pages.
                ParentForm f = Application.OpenForms.OfType<ParentForm>().FirstOrDefault(p => p.Visible && !done.Contains(p));
                if (f == null) return;
                done.Add(f);
                if (f is F2)
                    Pick(Get<ComboBox>(f, "comboBox_foreach"), i => ((TalmeTix.TreeNodeItem)((TalmeTix.ComboItem)i).Value).OriginalName == "ROW");
                else if (f is F3)
                    Get<Button>(f, "button_to_right_all").PerformClick();
                else if (f is F4)
                {
                    // Sets only the first grouping level: REGION, break option 1, and group values
                    // on the left.
                    Pick(Get<List<ComboBox>>(f, "_cbs")[0], i => i.ToString() == "REGION");
                    Get<List<ComboBox>>(f, "_breaks")[0].SelectedIndex = 1;
                    Get<List<RadioButton>>(f, "_left")[0].Checked = true;
                }
                else if (f is F5)
                {
                    Pick(Get<ComboBox>(f, "ComboBox_sort1"), i => i.ToString() == "SALES");
                    Get<RadioButton>(f, "radio_descending1").Checked = true;
                    Get<RadioButton>(f, "radio_number1").Checked = true;
                    Click(f, "button_finish");
                    // Returning here skips the Next click, since Finish ends the wizard.
                    return;
                }
                Click(f, "button_next");
            };
            timer.Start();
            h.start(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sales.xml"));
            // start returns only once the wizard has finished or been cancelled.
            timer.Stop();

            var x = new XmlDocument();
            x.Load(h.file);
            XmlElement row = (XmlElement)x.SelectSingleNode("/group/result[@bv='on']/ROW");
            Assert.Equal("REGION|across|page", string.Join("|", new[] { "group-by", "direction", "break" }.Select(row.GetAttribute)));
            // Picks out the REGION child that carries a path attribute; its sort settings are
            // checked next.
            XmlElement region = (XmlElement)row.SelectSingleNode("REGION[@path]");
            Assert.Equal("SALES|descending|number", string.Join("|", new[] { "sort-key", "sort-order", "sort-datatype" }.Select(region.GetAttribute)));
            Assert.Equal("YEAR,PRODUCT,SALES", string.Join(",", region.ChildNodes.Cast<XmlNode>().Select(n => n.Name)));
        }
    }
}
