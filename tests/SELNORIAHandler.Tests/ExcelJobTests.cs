/*
 * Drives the add-in's commands end to end. Each test builds a handler on a new Excel application
 * object, calls runSELNORIA with a command id, and answers the dialogs that command opens through
 * Run. The constructor registers the home directory, puts the engine directory on PATH and writes
 * a two-row XML data file into a per-test temp directory. It then sets up the handler with an
 * en_US translator. Run polls the visible forms from a WinForms timer, while Field, Friend and
 * Dialog reach the forms' non-public controls by reflection. BuildTemplate is the shared starting
 * point for most tests: it loads data, inserts two fields and wraps them in a repeating group.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using MelmeVio;
using Microsoft.Office.Interop.Excel;
using TelvaNia;
using Xunit;

// The Excel add-in's jobs as the ribbon starts them: SELNORIAHandler.Handler.runSELNORIA(id) against
// the Excel stand-in, with the dialogs answered from a timer (or closed after a while, so nothing hangs).
public partial class ExcelJobTests : IDisposable
{
    /// <summary>
    /// Found once for the whole class and used to locate tbhome, the stubs directory and the report
    /// server files.
    /// </summary>
    static readonly string Repo = FindRepo();
    /// <summary>
    /// A random directory under the temp path; xUnit makes a new instance per test, so each test
    /// gets its own directory.
    /// </summary>
    readonly string _dir = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly ApplicationClass _excel = new ApplicationClass();
    readonly SELNORIAHandler.Handler _handler;
    readonly string _data;

    /// <summary>
    /// Walks up from the test's base directory until a directory holds ReportTemplates.slnx.
    /// TrimEnd matters: GetDirectoryName of "/a/bin/" is "/a/bin", so without it the first step
    /// would not move.
    /// </summary>
    static string FindRepo()
    {
        string d = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(d, "ReportTemplates.slnx"))) d = Path.GetDirectoryName(d.TrimEnd('/'));
        return d;
    }

    public ExcelJobTests()
    {
        // Runs first, before the handler reads its settings. The PATH step after it is guarded by
        // Contains because PATH is process-wide and every test instance runs this constructor
        // again.
        Installer.Installer.register(Path.Combine(Repo, "tbhome"));
        // The report engine is started through the javaw stand-in.
        if (!Environment.GetEnvironmentVariable("PATH").Contains("Engine"))
            Environment.SetEnvironmentVariable("PATH", Path.Combine(Repo, "stubs", "Engine") + ":" + Environment.GetEnvironmentVariable("PATH"));
        Directory.CreateDirectory(_dir);
        _data = Path.Combine(_dir, "data.xml");
        // Two ROW records under DATA, each with NAME and AMOUNT. The tests later expect Apple and
        // Pear in B7 and B8, and the group path .//DATA/ROW.
        File.WriteAllText(_data, "<DATA><ROW><NAME>Apple</NAME><AMOUNT>10</AMOUNT></ROW><ROW><NAME>Pear</NAME><AMOUNT>20</AMOUNT></ROW></DATA>");
        XliffTranslator t = new XliffTranslator();
        t.addTranslationAgent(new FileTranslationAgent());
        t.setCurrentLocale("en_US");
        // Made after the home is registered: its settings (labels in the report display mode) come from there.
        _handler = new SELNORIAHandler.Handler();
        _handler.setup(_excel, t);
    }

    /// <summary>
    /// _server is set only by StartServer in the online tests. The log-on test in this file stops
    /// its own server in a finally block.
    /// </summary>
    public void Dispose()
    {
        _excel.Quit();
        if (_server != null) _server.Stop();
    }

    /// <summary>
    /// Reads ActiveSheet on every access, so it follows whichever workbook a command leaves active.
    /// </summary>
    Worksheet Sheet { get { return (Worksheet)_excel.ActiveSheet; } }

    /// <summary>
    /// Walks the base classes because GetField with Instance does not return private fields
    /// declared on a base class. If no level has the name, it throws MissingFieldException.
    /// </summary>
    static object Field(object o, string name)
    {
        for (Type t = o.GetType(); t != null; t = t.BaseType)
        {
            FieldInfo f = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
            if (f != null) return f.GetValue(o);
        }
        throw new MissingFieldException(name);
    }

    /// <summary>A control of a VB form (a Friend WithEvents property).</summary>
    static object Friend(object o, string name)
    {
        // Looks only at the runtime type, not its bases. A missing name makes GetProperty return
        // null, so the GetValue call throws.
        return o.GetType().GetProperty(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance).GetValue(o);
    }

    static void Click(Form f, string button) { ((Button)Field(f, button)).PerformClick(); }

    /// <summary>Runs the job; each answer in turn gets the newest visible form until it returns true.
    /// Forms still open after 30 s are closed, and the test then fails on the answers left.</summary>
    static void Run(Action job, params Func<Form, bool>[] answers)
    {
        // next indexes the answer still waiting. ticks counts 250 ms ticks, so 120 ticks is the 30
        // s limit.
        int next = 0, ticks = 0;
        // Keeps a tick that fires while an answer is still running, for example while it pumps
        // messages, from starting a second answer.
        bool busy = false;
        // Carries an answer's exception out of the tick handler so it can be rethrown on the test
        // thread once the job is done.
        Exception error = null;
        // A WinForms timer ticks on this thread whenever messages are pumped, including inside a
        // modal dialog's loop, so answers can touch controls directly.
        Timer t = new Timer { Interval = 250 };
        t.Tick += (s, e) =>
        {
            List<Form> open = System.Windows.Forms.Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList();
            // Past the limit, or once an answer has failed, every visible form is closed on each
            // tick so that modal dialogs return and the job can finish.
            if (++ticks > 120 || error != null) { open.ForEach(f => f.Close()); return; }
            if (busy || next >= answers.Length || open.Count == 0) return;
            busy = true;
            // OpenForms is in opening order, so reversing it tries the newest form first. next
            // moves only when some form is accepted, which gives at most one answer per tick.
            try { if (open.AsEnumerable().Reverse().Any(f => answers[next](f))) next++; }
            catch (Exception ex) { error = ex; }
            finally { busy = false; }
        };
        t.Start();
        try
        {
            // Runs on this thread. A modal dialog it opens blocks here while the timer ticks
            // answer it.
            job();
            // A modeless form (the parameter form) is answered after the job has returned.
            while (next < answers.Length && ticks <= 120 && error == null)
            {
                // Keeps pumping so the timer still ticks once the job has returned.
                System.Windows.Forms.Application.DoEvents();
                System.Threading.Thread.Sleep(50);
            }
        }
        finally { t.Stop(); }
        if (error != null) throw error;
        // Turns an unanswered dialog into a count mismatch. For example, with two answers and only
        // the first used, the result is expected 2, actual 1.
        Assert.Equal(answers.Length, next);
    }

    /// <summary>
    /// Matches by type name, because that form's type is not referenced here. Setting DialogResult
    /// on a modal form closes it.
    /// </summary>
    static Func<Form, bool> MessageOk = f =>
    {
        if (f.GetType().Name != "MessageBoxForm") return false;
        f.DialogResult = DialogResult.OK;
        return true;
    };

    /// <summary>
    /// The file dialog form keeps the dialog object in its owner field. Filling that dialog's file
    /// name and clicking its open/save button completes the choice.
    /// </summary>
    static Func<Form, bool> FileName(string path)
    {
        return f =>
        {
            if (f.GetType().Name != "DialogForm") return false;
            object dialog = Field(f, "owner");
            ((ComboBox)Field(dialog, "fileNameComboBox")).Text = path;
            ((Button)Field(dialog, "openSaveButton")).PerformClick();
            return true;
        };
    }

    /// <summary>
    /// A form of type T always counts as answered, whatever the action does. The action must close
    /// or click through the form itself, or the timeout closes it.
    /// </summary>
    static Func<Form, bool> Dialog<T>(Action<T> answer) where T : Form
    {
        return f =>
        {
            if (!(f is T)) return false;
            answer((T)f);
            return true;
        };
    }

    void LoadData()
    {
        string path = "";
        // For this command, runSELNORIA returns the chosen data file path, which is compared with
        // the file that was answered.
        Run(() => path = _handler.runSELNORIA("tb_d_loadxml"), FileName(_data));
        Assert.Equal(_data, path);
    }

    /// <summary>
    /// Builds a new SELNORIAExcelObject on each call, so it reflects the workbook as the last
    /// command left it.
    /// </summary>
    List<SELNORIAField> Fields() { return new SELNORIAExcelObject().getSELNORIAFields(); }

    /// <summary>Insert field: NAME into B7 and AMOUNT into C7, then a group over B7:C7 repeating ROW.</summary>
    void BuildTemplate()
    {
        _excel.Workbooks.Add();
        LoadData();
        Sheet.Range("B7").Select();
        // Answers are taken in order, so a message box is expected before the field creator
        // dialog.
        Run(() => _handler.runSELNORIA("tb_i_field"), MessageOk, Dialog<SELNORIAFieldCreator.FieldCreatorDialog>(d =>
        {
            TreeView tree = (TreeView)Field(d, "treeView_data");
            foreach (string name in new[] { "NAME", "AMOUNT" })
            {
                // Finds each element two levels below the first root node by the OriginalName
                // stored in the node's Tag, not by the displayed text.
                tree.SelectedNode = tree.Nodes[0].Nodes[0].Nodes.Cast<TreeNode>().First(n => ((TalmeTix.TreeNodeItem)n.Tag).OriginalName == name);
                Click(d, "button_insert");
            }
            d.Close();
        }));
        // Selecting both cells makes the group span the two fields.
        Sheet.Range("B7:C7").Select();
        Run(() => _handler.runSELNORIA("tb_i_repeating_group"), Dialog<SELNORIAForeachCreator.SELNORIA_edit_foreach6>(d =>
        {
            ComboBox path = (ComboBox)Field(d, "ComboBox_fullpath");
            // FindIndex gives -1 if ROW is absent, and setting SelectedIndex to -1 clears the
            // choice.
            path.SelectedIndex = path.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "ROW");
            Click(d, "button_ok");
        }));
    }

    [Fact]
    public void LoadXmlDataAndInsertFieldsAndRepeatingGroup()
    {
        // The names come back as field 1, group 1, field 2. B7 shows the label " Name" rather than
        // the tag. The group holds the B7:C7 reference and an opening and a closing for-each tag.
        BuildTemplate();
        Assert.Equal(_data, _handler.datafile);
        Worksheet meta = (Worksheet)_excel.ActiveWorkbook.Worksheets["XDO_METADATA"];
        Assert.Equal(XlSheetVisibility.xlSheetHidden, meta.Visible);
        List<SELNORIAField> fields = Fields();
        Assert.Equal(new[] { "XDO_?XDOFIELD1?", "XDO_GROUP_?XDOG1?", "XDO_?XDOFIELD2?" }, fields.Select(f => f.name));
        Assert.Equal(" Name", Sheet.Range("B7").Value);
        Assert.Equal("<?AMOUNT?>", fields[2].tag);
        Assert.Equal("=Sheet1!$B$7:$C$7", fields[1].value);
        Assert.Equal("<xsl:for-each select=\".//ROW\">", fields[1].tag);
        Assert.Equal("</xsl:for-each>", fields[1].tag2);
    }

    [Fact]
    public void RepeatingGroupInsideAGroupOffersTheOnGroupItemOnce()
    {
        BuildTemplate();
        // B7 lies inside group G1, so the new group nests in it. UpdateUI is invoked by reflection
        // to rebuild the path list before the items are counted. The entry may appear as its label
        // or as its key, and must appear once. The new group's tag selects current-group().
        Sheet.Range("B7").Select();
        int count = -1;
        Run(() => _handler.runSELNORIA("tb_i_repeating_group"), Dialog<SELNORIAForeachCreator.SELNORIA_edit_foreach6>(d =>
        {
            typeof(SELNORIAForeachCreator.SELNORIA_edit_foreach6).GetMethod("UpdateUI", BindingFlags.NonPublic | BindingFlags.Instance).Invoke(d, null);
            ComboBox path = (ComboBox)Field(d, "ComboBox_fullpath");
            count = path.Items.Cast<object>().Count(i => i.ToString() == "On Group Item" || i.ToString() == "foreach.on_group_item");
            Assert.Equal(0, path.SelectedIndex);
            Click(d, "button_ok");
        }));
        Assert.Equal(1, count);
        Assert.Equal("<xsl:for-each select=\"current-group()\">", Fields().Find(f => f.name == "XDO_GROUP_?XDOG2?").tag);
    }

    [Fact]
    public void PreviewFillsTheSavedTemplateAndOpensTheResult()
    {
        BuildTemplate();
        // The preview asks for a file name, writes sales.xls and opens a second workbook. In it,
        // each NAME fills one row from B7 down.
        Run(() => _handler.runSELNORIA("tb_p_excel"), FileName(Path.Combine(_dir, "sales.xls")));
        Assert.True(File.Exists(Path.Combine(_dir, "sales.xls")));
        Assert.Equal(2, _excel.Workbooks.Count);
        Worksheet result = (Worksheet)_excel.ActiveWorkbook.Worksheets[1];
        Assert.Equal("Apple", result.Range("B7").Value);
        Assert.Equal("Pear", result.Range("B8").Value);
    }

    [Fact]
    public void FieldBrowserSavesAndDeletesFields()
    {
        BuildTemplate();
        // Item 2 is the AMOUNT field, whose code is saved as <?TOTAL?>. Item 0 is the NAME field,
        // and deleting it also empties B7, leaving the group and AMOUNT.
        Run(() => _handler.runSELNORIA("tb_t_field_browser"), Dialog<SELNORIAFieldBrowser.Form_fieldbrowser>(d =>
        {
            ListView list = (ListView)Field(d, "listView_fields");
            Assert.Equal(3, list.Items.Count);
            list.Items[2].Selected = true;
            ((TextBox)Field(d, "TextBox_code")).Text = "<?TOTAL?>";
            Click(d, "button_save");
            list.Items[0].Selected = true;
            Click(d, "button_delete");
            Assert.Equal(2, list.Items.Count);
            d.Close();
        }));
        List<SELNORIAField> fields = Fields();
        Assert.Equal(new[] { "XDO_GROUP_?XDOG1?", "XDO_?XDOFIELD2?" }, fields.Select(f => f.name));
        Assert.Equal("<?TOTAL?>", fields[1].tag);
        Assert.Null(Sheet.Range("B7").Value);
    }

    [Fact]
    public void DoubleClickOnAFieldEditsItsCode()
    {
        BuildTemplate();
        Sheet.Range("C7").Select();
        // The double-click goes through the Excel application object, not through runSELNORIA. The
        // dialog exposes the field's code as code1.
        Run(() => _excel.DoubleClick(Sheet.Range("C7")), Dialog<SELNORIAEditField.Form_simple>(d =>
        {
            Assert.Equal("<?AMOUNT?>", d.code1);
            d.code1 = "<?AMOUNT * 2?>";
            Click(d, "button_ok");
        }));
        Assert.Equal("<?AMOUNT * 2?>", Fields().Find(f => f.name == "XDO_?XDOFIELD2?").tag);
    }

    [Fact]
    public void OptionsAreSavedToTheUserProperties()
    {
        _excel.Workbooks.Add();
        // a display mode saved before stays: the dialog keeps its radios hidden
        TalmeTix.TBProperty saved = new TalmeTix.TBProperty();
        saved.ChangeDisplay = true;
        saved.save();
        Run(() => _handler.runSELNORIA("tb_op_options"), Dialog<SELNORIAOptionDialog.FormOption>(d =>
        {
            ((TextBox)Friend(d, "TextBox_parameter")).Text = "-Xmx256M";
            ((RadioButton)Friend(d, "RadioButton_org")).Checked = true;
            ((Button)Friend(d, "Button_ok")).PerformClick();
        }));
        TalmeTix.TBProperty p = new TalmeTix.TBProperty();
        Assert.Equal("-Xmx256M", p.JavaParameter);
        // After the dialog, JavaParameter holds the typed value, BvDefault is false and
        // ChangeDisplay stays true.
        Assert.False(p.BvDefault);
        Assert.True(p.ChangeDisplay);
    }

    [Fact]
    public void HelpOpensTheHelpFileInTheViewer()
    {
        _excel.Workbooks.Add();
        string seen = Path.Combine(_dir, "viewer.txt"), viewer = Path.Combine(_dir, "viewer.sh");
        // The viewer is a shell script that writes its arguments to viewer.txt. MONO_HELP_VIEWER
        // points the help command at it.
        File.WriteAllText(viewer, "#!/bin/sh\necho \"$@\" > '" + seen + "'\n");
        System.Diagnostics.Process.Start("chmod", "+x " + viewer).WaitForExit();
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer);
        // No answers are given, since no dialog is expected.
        Run(() => _handler.runSELNORIA("tb_op_help"));
        // The viewer runs as a separate process, so the test waits up to 50 × 100 ms for its
        // output file.
        for (int i = 0; i < 50 && !File.Exists(seen); i++) System.Threading.Thread.Sleep(100);
        Assert.Contains("ETemplateBuilder.chm", File.ReadAllText(seen));
    }

    [Fact]
    public void AboutShowsTheAboutBox()
    {
        _excel.Workbooks.Add();
        Run(() => _handler.runSELNORIA("tb_op_about"), Dialog<TBAbout.FormAbout>(d =>
        {
            Assert.Matches(@"^Build \d", ((Label)Field(d, "label_build")).Text);
            d.Close();
        }));
    }

    [Fact]
    public void EAConvertTurnsTheHeaderRowIntoFieldsRepeatedOverTheirParent()
    {
        Workbook wb = _excel.Workbooks.Add();
        LoadData();
        Sheet.Range("B7").Value = "NAME";
        Sheet.Range("C7").Value = "AMOUNT";
        // Before the conversion there is a header row, an auto filter, an XDO_HIDDEN sheet and two
        // code modules. Afterwards there are fields and a group over .//DATA/ROW, the filter is
        // off, the sheet is gone, and of the modules only Report remains.
        Sheet.AutoFilterMode = true;
        ((Worksheet)wb.Worksheets.Add()).Name = "XDO_HIDDEN";
        ((Worksheet)wb.Worksheets["Sheet1"]).Activate();
        wb.VBProject.VBComponents.Add(Microsoft.Vbe.Interop.vbext_ComponentType.vbext_ct_StdModule).Name = "Utilities";
        wb.VBProject.VBComponents.Add(Microsoft.Vbe.Interop.vbext_ComponentType.vbext_ct_StdModule).Name = "Report";
        Run(() => _handler.runSELNORIA("tb_t_eaconvert"), MessageOk);
        List<SELNORIAField> fields = Fields();
        Assert.Equal("<?NAME?>", fields.Find(f => f.value == "=Sheet1!$B$7").tag);
        Assert.Equal("<?AMOUNT?>", fields.Find(f => f.value == "=Sheet1!$C$7").tag);
        Assert.Equal("<xsl:for-each select=\".//DATA/ROW\">", fields.Find(f => f.value == "=Sheet1!$B$7:$C$7").tag);
        Assert.False(Sheet.AutoFilterMode);
        Assert.DoesNotContain(wb.Worksheets.Cast<Worksheet>(), s => s.Name == "XDO_HIDDEN");
        Assert.Equal(new[] { "Report" }, wb.VBProject.VBComponents.Cast<Microsoft.Vbe.Interop.VBComponent>().Select(c => c.Name));
    }

    [Fact]
    public void PaletteUpdatePutsTheWorkbooksOwnColoursIntoThePalette()
    {
        Workbook wb = _excel.Workbooks.Add();
        new SELNORIAExcelObject().createBlankTemplate();
        Sheet.Range("B2").Interior.Color = 0x123456;
        Assert.DoesNotContain(Enumerable.Range(1, 56), i => Convert.ToDouble(wb.Colors[i]) == 0x123456);
        Run(() => _handler.runSELNORIA("tb_t_palette_update"), MessageOk);
        Assert.Contains(Enumerable.Range(1, 56), i => Convert.ToDouble(wb.Colors[i]) == 0x123456);
    }

    [Fact]
    public void UnitTestProgramDumpsFieldsAndComparesDumps()
    {
        BuildTemplate();
        string tpl = Path.Combine(_dir, "t.xls"), dump = Path.Combine(_dir, "t.txt"), row = Path.Combine(_dir, "row.html");
        _excel.ActiveWorkbook.SaveAs(tpl);
        // The unit test program is run through its entry point in this process. "e" writes a dump
        // of the fields, and "c" compares two dumps and writes a result row to row.html.
        MethodInfo main = Assembly.Load("SELNORIAUnitTest").EntryPoint;
        main.Invoke(null, new object[] { new[] { "e", tpl, dump } });
        string first = File.ReadAllLines(dump)[0];
        Assert.StartsWith("XDO_?XDOFIELD1? ", first);
        // Each dump line ends with the field's range and tag followed by a space.
        Assert.EndsWith(" =Sheet1!$B$7 <?NAME?> ", first);
        main.Invoke(null, new object[] { new[] { "c", "same", dump, dump, row } });
        Assert.Contains("<TD>OK", File.ReadAllText(row));
        // A second dump with an extra line at its end differs.
        string longer = Path.Combine(_dir, "longer.txt");
        File.WriteAllLines(longer, File.ReadAllLines(dump).Concat(new[] { "XDO_?XDOFIELD9?" }));
        main.Invoke(null, new object[] { new[] { "c", "longer", dump, longer, row } });
        Assert.Contains("<TD>Failed", File.ReadAllText(row));
    }
    [Fact]
    public void LogOnToTheReportServerAndLogOff()
    {
        // The user's add-in key that TBAddUser writes when the add-in is turned on.
        new TBAddUser.SELNORIARegistry().setWorkPath(_dir);
        var l = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
        l.Start();
        int port = ((System.Net.IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        string stand = Path.Combine(Repo, "stubs", "ReportServer");
        ReportServer.Server server = new ReportServer.Server(port, "/xmlpserver", Path.Combine(stand, "catalog"), Path.Combine(stand, "users.txt"));
        server.Start();
        try
        {
            _excel.Workbooks.Add();
            // The log-on button's work runs after the timer tick, as a click would.
            Run(() => _handler.runSELNORIA("tb_o_login"), Dialog<SollaNor.LoginScreen>(d => d.BeginInvoke(new Action(() =>
                ((SollaNor.LoginScreenCommon)Field(d, "loginProxy")).userLogin("admin", "admin", "http://127.0.0.1:" + port + "/xmlpserver")))));
            Assert.Equal(1, _handler.onlineStatus);
            _handler.runSELNORIA("tb_o_logout");
            // Log-off opens no dialog, so it is called without Run.
            Assert.Equal(0, _handler.onlineStatus);
        }
        finally { server.Stop(); }
    }
}
