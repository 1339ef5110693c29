/*
 * Adds the online-command tests to ExcelJobTests. StartServer copies the sample catalog into the
 * test directory, starts a report server on a free loopback port and keeps its URL in _url for
 * Login to type in. OpenTemplate logs on and opens the Sales template through the report browser.
 * The tests then publish, publish under a new name, preview with parameters or try a wrong
 * password. Later and Message are answers for Run, and the shared Dispose stops _server.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using System.Xml.Linq;
using Microsoft.Office.Interop.Excel;
using Xunit;

// The online commands against the report server stand-in, started here on a free loopback port
// with its own copy of the sample catalog.
public partial class ExcelJobTests
{
    /// <summary>
    /// Null until StartServer runs. Dispose checks it before stopping.
    /// </summary>
    ReportServer.Server _server;
    string _url, _catalog;

    /// <summary>A field or property (also non-public, also of a base class).</summary>
    static object Member(object o, string name)
    {
        for (Type t = o.GetType(); t != null; t = t.BaseType)
        {
            PropertyInfo p = t.GetProperty(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
            if (p != null) return p.GetValue(o);
            FieldInfo f = t.GetField(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance);
            if (f != null) return f.GetValue(o);
        }
        throw new MissingFieldException(name);
    }

    /// <summary>Clicks later, from the message loop, so that a dialog the click opens can be answered too.</summary>
    static void Later(Form f, object button) { f.BeginInvoke(new Action(() => ((Button)button).PerformClick())); }

    /// <summary>
    /// Copying the catalog lets publish tests write into it without touching the repository's copy.
    /// The ".../Sales.xdo/report.xml" part of each source path is kept under _catalog.
    /// </summary>
    void StartServer()
    {
        // The user's add-in key that TBAddUser writes when the add-in is turned on.
        new TBAddUser.SELNORIARegistry().setWorkPath(_dir);
        string source = Path.Combine(Repo, "stubs", "ReportServer", "catalog");
        _catalog = Path.Combine(_dir, "catalog");
        foreach (string f in Directory.GetFiles(source, "*", SearchOption.AllDirectories))
        {
            string target = _catalog + f.Substring(source.Length);
            Directory.CreateDirectory(Path.GetDirectoryName(target));
            File.Copy(f, target);
        }
        // Port 0 yields a free port, and the listener is stopped at once so the server can take
        // the number.
        var l = new System.Net.Sockets.TcpListener(System.Net.IPAddress.Loopback, 0);
        l.Start();
        int port = ((System.Net.IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        _server = new ReportServer.Server(port, "/xmlpserver", _catalog, Path.Combine(Repo, "stubs", "ReportServer", "users.txt"));
        _server.Start();
        _url = "http://127.0.0.1:" + port + "/xmlpserver";
        _excel.Workbooks.Add();
    }

    /// <summary>
    /// The click goes through Later so this answer returns and its tick ends. A direct PerformClick
    /// would stay inside the tick with busy set, and a message box the log-on opens could not be
    /// answered.
    /// </summary>
    Func<Form, bool> Login(string password)
    {
        return Dialog<SollaNor.LoginScreen>(d =>
        {
            object p = Member(d, "LoginMiniPanel1");
            ((ComboBox)Member(p, "reportServerLocations")).Text = _url;
            ((TextBox)Member(p, "usernameField")).Text = "admin";
            ((TextBox)Member(p, "passwordField")).Text = password;
            Later(d, Member(p, "loginButton"));
        });
    }

    static Func<Form, bool> Message(List<string> seen)
    {
        return f =>
        {
            if (f.GetType().Name != "MessageBoxForm") return false;
            // Records the box's text so tests can check what the command reported.
            seen.Add((string)Member(f, "msgbox_text"));
            f.DialogResult = DialogResult.OK;
            return true;
        };
    }

    /// <summary>Logs on, then picks the Sales report and its Sales template in the report browser.</summary>
    void OpenTemplate()
    {
        StartServer();
        Run(() => _handler.runSELNORIA("tb_o_login"), Login("admin"));
        Run(() => _handler.runSELNORIA("tb_o_browser"), Dialog<SollaNor.ReportBrowserForm>(d =>
        {
            // Selects the root folder and the Sales report, then pumps messages for up to 5 s
            // until the template list has items before choosing the Sales template.
            object view = d.getReportBrowserView();
            TreeView tree = (TreeView)Member(view, "treeView1");
            tree.SelectedNode = tree.Nodes[0];
            ((ListView)Member(view, "listView1")).Items.Cast<ListViewItem>().First(i => i.Text == "Sales").Selected = true;
            ListView templates = (ListView)Member(view, "ListView2");
            for (DateTime until = DateTime.Now.AddSeconds(5); templates.Items.Count == 0 && DateTime.Now < until; )
                System.Windows.Forms.Application.DoEvents();
            templates.Items.Cast<ListViewItem>().First(i => i.Text == "Sales").Selected = true;
            Later(d, Member(view, "openLayoutTemplateButton"));
        }));
    }

    [Fact]
    public void WrongPasswordShowsTheLoginErrorAndStaysLoggedOff()
    {
        StartServer();
        List<string> seen = new List<string>();
        // The wrong password brings one message box. Afterwards the login screen is visible again
        // and is cancelled through its panel's cancel button.
        Run(() => _handler.runSELNORIA("tb_o_login"), Login("wrong"), Message(seen),
            Dialog<SollaNor.LoginScreen>(d => Later(d, Member(Member(d, "LoginMiniPanel1"), "cancelButton"))));
        Assert.NotEqual("", seen.Single());
        Assert.Equal(0, _handler.onlineStatus);
    }

    [Fact]
    public void OpenTemplateFromTheServerMakesItsSampleDataTheDataFile()
    {
        OpenTemplate();
        Assert.Equal(1, _excel.Workbooks.Count);
        Assert.EndsWith(".xls", _excel.ActiveWorkbook.FullName);
        Assert.Equal("CUSTOMER", Sheet.Range("A2").Value);
        // The opened template's sample data becomes the handler's data file, with five ROW
        // elements, and onlineStatus becomes 3.
        Assert.Equal(5, XDocument.Load(_handler.datafile).Root.Elements("ROW").Count());
        Assert.Equal(3, _handler.onlineStatus);
    }

    [Fact]
    public void PublishUploadsTheChangedWorkbook()
    {
        OpenTemplate();
        Workbook template = _excel.ActiveWorkbook;
        // a workbook with no template saved under a new name, then the template active again
        _excel.Workbooks.Add().SaveAs(Path.Combine(_dir, "Other.xlsx"));
        template.Activate();
        Sheet.Range("A1").Value = "Client";
        List<string> seen = new List<string>();
        Run(() => _handler.runSELNORIA("tb_o_publish_template"), Message(seen));
        Assert.Contains("Sales", seen.Single());
        // saved in another format: Publish asks, and saves it as .xls again before the upload
        template.SaveAs(Path.ChangeExtension(template.FullName, ".xlsx"));
        // After the save as .xlsx, Publish shows two message boxes, and the last one names Sales.
        // The uploaded file in the catalog then contains the new A1 text.
        Run(() => _handler.runSELNORIA("tb_o_publish_template"), Message(seen), Message(seen));
        Assert.Contains("Sales", seen.Last());
        Assert.Contains(">Client<", File.ReadAllText(Path.Combine(_catalog, "Samples", "Sales.xdo", "Sales_en-US.xls")));
    }

    [Fact]
    public void PublishAsAddsTheTemplateInItsLocaleToTheReport()
    {
        OpenTemplate();
        List<string> seen = new List<string>();
        Run(() => _handler.runSELNORIA("tb_o_publish_template_as"), Dialog<TBOnline.Form_template_save_new>(d =>
        {
            ((TextBox)Member(d, "TextBox_template_name")).Text = "Summary";
            ComboBox locale = (ComboBox)Member(d, "ComboBox_locale");
            // Chooses the first locale whose text starts with "French (France)". The new template
            // is stored as Summary_fr-FR.xls and named in report.xml.
            locale.SelectedIndex = locale.Items.Cast<object>().ToList().FindIndex(i => i.ToString().StartsWith("French (France)"));
            Later(d, Member(d, "Button_ok"));
        }), Message(seen));
        Assert.Contains("Summary", seen.Single());
        Assert.True(File.Exists(Path.Combine(_catalog, "Samples", "Sales.xdo", "Summary_fr-FR.xls")));
        Assert.Contains("Summary", File.ReadAllText(Path.Combine(_catalog, "Samples", "Sales.xdo", "report.xml")));
    }

    [Fact]
    public void PreviewWithParametersRunsTheDataModelAndOpensTheResult()
    {
        OpenTemplate();
        Run(() => _handler.runSELNORIA("tb_o_preview"), Dialog<TBParameterPreview.Form_param>(d =>
        {
            Control panel = (Control)Member(d, "panel_param");
            // with the region left blank, a customer unticked stays so when the lists are rebuilt
            CheckedListBox customers = panel.Controls.OfType<CheckedListBox>().Single(c => c.Name == "CUSTOMER");
            int acme = customers.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "Acme");
            // Acme is unticked and then selected. The check that follows confirms that selecting
            // it did not tick it again before the region changes.
            customers.SetItemChecked(acme, false);
            customers.SelectedIndex = acme;
            Assert.False(panel.Controls.OfType<CheckedListBox>().Single(c => c.Name == "CUSTOMER").GetItemChecked(acme));
            ComboBox region = panel.Controls.OfType<ComboBox>().Single(c => c.Name == "REGION");
            region.SelectedIndex = region.Items.Cast<object>().ToList().FindIndex(i => i.ToString() == "West");
            ((Button)Member(d, "button_submit")).PerformClick();
            d.Close();
        }));
        Assert.Equal(2, _excel.Workbooks.Count);
        Worksheet result = (Worksheet)_excel.ActiveWorkbook.Worksheets[1];
        // With West chosen and Acme unticked, the result lists Cobalt and Delta and nothing in A4.
        Assert.Equal(new object[] { "Cobalt", "Delta", null }, new[] { "A2", "A3", "A4" }.Select(c => result.Range(c).Value));
    }
}
