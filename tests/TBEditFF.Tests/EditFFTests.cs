/*
 * Tests the field-edit dialogs end to end, and the tag parser without any UI. A static constructor
 * finds the solution root and calls register with its tbhome folder. It also writes a two-row XML
 * data file to the temp folder and prepares one shared translator. Each dialog test sets the
 * dialog's properties, then calls Drive: a timer fires inside the modal loop of showDlg, makes the
 * picks, clicks OK, and the test checks getTagStr. Parallel runs are turned off because all tests
 * share the static data file and translator, and each one blocks on a modal dialog.
 */
using System;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using TBEditFF;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

// The field-edit dialogs as 010's starters open them: translator, data file, stored tag, then
// showDlg; the user's picks are made while the dialog is up and OK is clicked.
public class EditFFTests
{
    /// <summary>
    /// Temp XML file path with two ROW elements (Ann/A/10 and Bob/B/20), given to every dialog
    /// through setDataPath.
    /// </summary>
    static readonly string data;
    static readonly TelvaNia.XliffTranslator tr = new TelvaNia.XliffTranslator();

    static EditFFTests()
    {
        // Walks up from the output directory until a folder holds ReportTemplates.slnx. TrimEnd
        // matters: for "…\bin\", GetDirectoryName would return "…\bin" itself, so the loop would
        // never move up.
        string d = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(d, "ReportTemplates.slnx"))) d = Path.GetDirectoryName(d.TrimEnd(Path.DirectorySeparatorChar));
        Installer.Installer.register(Path.Combine(d, "tbhome"));
        // A random file name keeps repeated runs from clashing over the same file.
        data = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + ".xml");
        File.WriteAllText(data, "<ROWSET><ROW><NAME>Ann</NAME><DEPT>A</DEPT><AMT>10</AMT></ROW><ROW><NAME>Bob</NAME><DEPT>B</DEPT><AMT>20</AMT></ROW></ROWSET>");
        tr.addTranslationAgent(new TelvaNia.FileTranslationAgent());
        tr.setCurrentLocale("en_US");
    }

    /// <summary>
    /// Reads a private instance field by name through reflection. A misspelt name makes GetField
    /// return null, so the call throws, and a field of another type fails the cast.
    /// </summary>
    static T C<T>(Form f, string name) where T : Control
    {
        return (T)f.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(f);
    }

    // Runs show(); once the dialog is up, act makes the user's picks and OK is clicked.
    static bool Drive(Form dlg, Func<bool> show, Action act)
    {
        // A WinForms timer ticks on the UI thread's message loop, which the modal show() keeps
        // pumping, so the callback can touch controls while show() blocks.
        var t = new Timer { Interval = 200 };
        // Ticks before the dialog is visible are skipped, and stopping the timer first makes act
        // run once. The finally block closes a dialog that OK left open, or one whose act threw,
        // so show() always returns.
        t.Tick += (s, e) => { if (!dlg.Visible) return; t.Stop(); try { act(); C<Button>(dlg, "button_ok").PerformClick(); } finally { if (dlg.Visible) dlg.Close(); } };
        t.Start();
        return show();
    }

    static void Pick(ComboBox cb, string text)
    {
        // Selects the first item whose text matches exactly; if none matches, First throws and the
        // test fails.
        cb.SelectedIndex = Enumerable.Range(0, cb.Items.Count).First(i => cb.Items[i].ToString() == text);
    }

    [Fact]
    public void TagManagerSplitsFieldsAndRegeneratesThem()
    {
        string[] fields = {
            "<?for-each-group:ROW;./DEPT?><?sort:current-group()/NAME;'descending';data-type='text'?>",
            "<?if:number(AMT)>15?><?attribute@incontext:color;'red'?><?end if?>",
            "<?NAME?>",
            "<?end for-each-group?>",
            "<?for-each:ROW?><?sort:NAME;'descending';data-type='number'?>",
            "<?NAME?>\n<?attribute@incontext : color; 'red'?>" };
        // tm[i] is the tag list of field i, and tm[i, j] is its j-th tag.
        var tm = new TagManager(fields);
        Assert.Equal(6, tm.Count);
        Assert.Equal("for-each-group:ROW;./DEPT", tm[0, 0].InsideText);
        Assert.Equal(new[] { "TagForEach", "TagSort" }, tm[0].Select(t => t.GetType().Name));
        Assert.Equal(new[] { "TagIf", "TagAttribute", "TagEndIf" }, tm[1].Select(t => t.GetType().Name));
        Assert.Equal("TagEndForEach", tm[3, 0].GetType().Name);
        // Each tag remembers which field it came from: the end-if is tag 2 of field 1.
        Assert.Equal(1, tm[1, 2].FieldIndex);
        // Round trip: every field but the last regenerates character for character. The last is
        // left out because its spaced attribute tag is rewritten.
        for (int i = 0; i < fields.Length - 1; i++)
            Assert.Equal(fields[i], string.Concat(tm[i].Select(t => t.generate())));
        // A line break between tags is text, not a tag end; spaces in an attribute tag are ignored.
        Assert.Equal(new[] { "TagNormal", "TagAttribute" }, tm[5].Select(t => t.GetType().Name));
        Assert.Equal("<?attribute@incontext:color;'red'?>", tm[5, 1].generate());
        // Spaces around an if tag's scope are dropped; those inside a quoted value stay.
        Assert.Equal("<?if@row:NAME='New York'?>", new TagManager(new[] { "<?if @row:NAME='New York'?>" })[0, 0].generate());
    }

    [Fact]
    public void FormFieldAggregatesAndSimpleCodeIsReturnedAsTyped()
    {
        var ff = new Form_edit_formfield();
        // The stored tag "<?AMT?>" is what preselects AMT in the data-field combo.
        ff.FormatType_i = 0; ff.setTranslator(tr); ff.StringToDisplay = "AMT"; ff.FormatText = ""; ff.setDataPath(data); ff.setTagStr("<?AMT?>");
        Assert.True(Drive(ff, () => ff.showDlg(new[] { "<?AMT?>" }, 0), () =>
        {
            Assert.Equal("AMT", C<ComboBox>(ff, "ComboBox_data_field").Text);
            // Choosing Sum wraps the field, giving sum(AMT).
            Pick(C<ComboBox>(ff, "ComboBox_function"), "Sum");
        }));
        Assert.Equal("<?sum(AMT)?>", ff.getTagStr());

        var sf = new Form_simple();
        sf.setTranslator(tr); sf.StringToDisplay = "X"; sf.Code = "<?NAME?>";
        // Form_simple hands back the code box text unchanged.
        Assert.True(Drive(sf, () => sf.showDlg(), () => C<TextBox>(sf, "TextBox_code").Text = "<?DEPT?>"));
        Assert.Equal("<?DEPT?>", sf.getTagStr());
    }

    [Fact]
    public void ForEachInsertsWithSortAndKeepsAStoredGroup()
    {
        var fe = new Form_edit_foreach6();
        // Inserting with index -1 below means no stored tag is parsed; the field list is only used
        // to propose a path.
        fe.Inserting = true; fe.setTranslator(tr); fe.setDataPath(data); fe.BvFile = ""; fe.IsInATable = false;
        // Wrapping the selected fields: the common parent of their elements is proposed.
        Assert.True(Drive(fe, () => fe.showDlg(new[] { "<?NAME?>", "<?AMT?>" }, -1), () =>
        {
            Assert.Equal("ROW", C<ComboBox>(fe, "ComboBox_fullpath").Text);
            // Setting only the first sort element gives the default ascending text sort seen at
            // 104.
            Pick(C<ComboBox>(fe, "ComboBox_element_1"), "NAME");
        }));
        Assert.Equal("<?for-each:ROW?><?sort:NAME;'ascending';data-type='text'?>", fe.getTagStr());
        Assert.Equal("<?end for-each?>", fe.getEndForEachString());

        string[] fields = { "<?for-each-group:ROW;./DEPT?><?sort:current-group()/NAME;'descending';data-type='text'?>", "<?NAME?>", "<?end for-each-group?>" };
        var fe2 = new Form_edit_foreach6();
        // Not inserting: the stored group tag in fields[0] is parsed back into the controls.
        fe2.setTranslator(tr); fe2.setDataPath(data); fe2.BvFile = ""; fe2.setTagStr(fields[0]);
        // The group-by combo shows DEPT, taken from "./DEPT".
        Assert.True(Drive(fe2, () => fe2.showDlg(fields, 0), () => Assert.Equal("DEPT", C<ComboBox>(fe2, "ComboBox_gourpby").Text)));
        Assert.Equal(fields[0], fe2.getTagStr());
        Assert.Equal("<?end for-each-group?>", fe2.getEndForEachString());
        // The matching end-for-each-group is field 2 of the array passed to showDlg.
        Assert.Equal(2, fe2.getEndFieldIndex());
    }

    [Fact]
    public void ConditionalFormatAndRegionWriteIfTags()
    {
        var cf = new Form_conditional_format();
        cf.Inserting = true; cf.setTranslator(tr); cf.setDataPath(data); cf.BvFile = "";
        Assert.True(Drive(cf, () => cf.showDlg(), () =>
        {
            Pick(C<ComboBox>(cf, "ComboBox_data_field"), "AMT");
            C<ComboBox>(cf, "ComboBox_condition_value1").Text = "15";
            // For the numeric AMT field, index 3 gives number(AMT)>15 plus a red colour attribute.
            C<ComboBox>(cf, "ComboBox_condition1").SelectedIndex = 3;   // greater than
        }));
        Assert.Equal("<?if:number(AMT)>15?><?attribute@incontext:color;'red'?><?end if?>", cf.getTagStr());

        var cs = new Form_conditional_section();
        cs.Inserting = true; cs.setTranslator(tr); cs.setDataPath(data); cs.StringToDisplay = "C";
        Assert.True(Drive(cs, () => cs.showDlg(), () =>
        {
            Pick(C<ComboBox>(cs, "ComboBox_data_field"), "DEPT");
            C<ComboBox>(cs, "ComboBox_condition").SelectedIndex = 1;    // equal to
            // Type 0 (text) quotes the value as 'A', with no number() call.
            C<ComboBox>(cs, "ComboBox_type").SelectedIndex = 0;         // text
            C<ComboBox>(cs, "ComboBox_condition_value").Text = "A";
        }));
        Assert.Equal("<?if:DEPT='A'?>", cs.getTagStr());

        // An existing region opens on its parsed condition; changing the operator rewrites it.
        var cs2 = new Form_conditional_section();
        cs2.setTranslator(tr); cs2.setDataPath(data); cs2.setTagStr("<?if:number(AMT)>15?>");
        Assert.True(Drive(cs2, () => cs2.showDlg(), () =>
        {
            Assert.Equal("AMT", C<ComboBox>(cs2, "ComboBox_data_field").Text);
            Assert.Equal("15", C<ComboBox>(cs2, "ComboBox_condition_value").Text);
            // Only the operator changes; number(AMT) and 15 come from the parsed tag.
            C<ComboBox>(cs2, "ComboBox_condition").SelectedIndex = 4;   // less than
        }));
        Assert.Equal("<?if:number(AMT)<15?>", cs2.getTagStr());
    }

    [Fact]
    public void RunningTotalAddsTheChosenFormula()
    {
        var rt = new Form_running_total();
        rt.setTranslator(tr); rt.StringToDisplay = "RT"; rt.setDataPath(data); rt.FormatType_i = 0; rt.FormatText = "";
        // Code holds the existing set/get pair; the dialog reads AMT back from it.
        rt.Code = "<?xdoxslt:set_variable($_XDOCTX, 'RT1', xdoxslt:get_variable($_XDOCTX, 'RT1') + AMT)?><?xdoxslt:get_variable($_XDOCTX, 'RT1')?>";
        Assert.True(Drive(rt, () => rt.showDlg(), () =>
        {
            Assert.Equal("AMT", C<ComboBox>(rt, "ComboBox_data_field").Text);
            C<CheckBox>(rt, "checkBox_formula").Checked = true;
            C<ComboBox>(rt, "ComboBox_calc").SelectedIndex = 1;        // divide by
            C<ComboBox>(rt, "ComboBox_val").Text = "100";
            C<TabControl>(rt, "tabControl_runningtotal").SelectedIndex = 1;
        }));
        // " div 100" is appended only to the get_variable part; the set_variable part stays as it
        // was.
        Assert.Equal("<?xdoxslt:set_variable($_XDOCTX, 'RT1', xdoxslt:get_variable($_XDOCTX, 'RT1') + AMT)?><?xdoxslt:get_variable($_XDOCTX, 'RT1') div 100?>", rt.getTagStr());
    }
}
