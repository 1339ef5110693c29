using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Xml.Linq;
using FenvoNix;
using Xunit;

// The online calls of FenvoNix.BipPublicSC against the report server stand-in, started here on a
// free loopback port with its own copy of the sample catalog.
public class OnlineTests : IDisposable
{
    static readonly string Repo = FindRepo();
    readonly string _catalog = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName());
    readonly ReportServer.Server _server;
    readonly string _url;

    static string FindRepo()
    {
        string d = AppDomain.CurrentDomain.BaseDirectory;
        while (!File.Exists(Path.Combine(d, "ReportTemplates.slnx"))) d = Path.GetDirectoryName(d.TrimEnd('/', '\\'));
        return d;
    }

    public OnlineTests()
    {
        string src = Path.Combine(Repo, "stubs", "ReportServer", "catalog");
        foreach (string f in Directory.GetFiles(src, "*", SearchOption.AllDirectories))
        {
            string to = _catalog + f.Substring(src.Length);
            Directory.CreateDirectory(Path.GetDirectoryName(to));
            File.Copy(f, to);
        }
        Installer.Installer.register(Path.Combine(Repo, "tbhome"));
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        _server = new ReportServer.Server(port, "/xmlpserver", _catalog, Path.Combine(Repo, "stubs", "ReportServer", "users.txt"));
        _server.Start();
        _url = "http://127.0.0.1:" + port + "/xmlpserver";
    }

    public void Dispose()
    {
        _server.Stop();
        Directory.Delete(_catalog, true);
    }

    BipPublicSC Client(string user = "admin", string password = "admin")
    {
        return new BipPublicSC { Server = _url, UserId = user, Passwd = password };
    }

    static string Temp(string name) => Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() + name);

    [Fact]
    public void LoginChecksPasswordAndDeveloperRole()
    {
        // The login screen registers the server from its properties page; the proxy settings key
        // of the application (made by the add-in's installation) must exist.
        Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TelvaNia.RegUtil.XMLP_KEY_PREFIX.TrimStart('\\') + "\\Analyzer For Word").Close();
        var info = new TelvaNia.ApplicationInfo();
        info.SetApplicationName("Analyzer For Word");
        Assert.Equal(_url, info.registerReportServerDynamic(_url));
        Assert.Equal(_url + "/services/XMLService", info.getReportServerEndpoint(_url));
        BipPublicSC ok = Client();
        Assert.True(ok.userLogin());
        Assert.NotEqual("", ok.xdotoken);
        Assert.True(ok.isReportDeveloper());
        Assert.False(Client("admin", "wrong").userLogin());
        BipPublicSC viewer = Client("viewer", "viewer");
        Assert.True(viewer.userLogin());
        Assert.False(viewer.isReportDeveloper());
    }

    [Fact]
    public void FolderListingGivesFoldersReportsAndDataModels()
    {
        Assert.Equal(new[] { "/Samples:Folder" }, Client().getFolderContents2("").Select(f => f.absolutepath + ":" + f.type));
        Assert.Equal(new[] { "Invoice:Report", "Orders:DataModel", "Sales:Report" },
            Client().getFolderContents2("/Samples").Select(f => f.displayname + ":" + f.type));
        Assert.Empty(Client("admin", "wrong").getFolderContents2("/Samples"));
    }

    [Fact]
    public void DefinitionParametersSampleDataAndSchema()
    {
        BipPublicSC c = Client();
        BipPublicSC.ReportItem r = c.getReportDefinition2("/Samples/Invoice.xdo");
        Assert.Equal("Invoice", r.title);
        BipPublicSC.TemplateItem t = Assert.Single(r.templateitems);
        Assert.Equal(new object[] { "Invoice", "rtf", "en-US" }, new object[] { t.id, t.type, t.locales.Single() });
        Assert.Contains(t.outputformats, f => f.value == "pdf");
        Assert.Equal("", c.getReportDefinition2("/Samples/None.xdo").title);

        ParamItem region = c.getParameters("/Samples/Invoice.xdo").First(p => p.name == "REGION");
        Assert.Equal(new[] { "East", "West" }, region.lovl.Select(v => v.value));

        string data = Temp(".xml"), bv = Temp(".xml");
        c.getReportSampleData("/Samples/Invoice.xdo", data);
        Assert.Equal(5, XDocument.Load(data).Root.Elements("ROW").Count());
        c.saveBVfile("/Samples/Invoice.xdo", bv);
        Assert.Equal(new[] { "REGION", "CUSTOMER", "ITEM", "QTY", "PRICE" }, XDocument.Load(bv).Root.Element("ROW").Elements().Select(e => e.Name.LocalName));
    }

    [Fact]
    public void TemplateDownloadGivesTheStoredFile()
    {
        string to = Temp(".rtf");
        Assert.True(Client().downloadTemplate("/Samples/Invoice.xdo", "Invoice", to, "en-US"));
        Assert.Equal(File.ReadAllBytes(Path.Combine(_catalog, "Samples", "Invoice.xdo", "Invoice_en-US.rtf")), File.ReadAllBytes(to));
        Assert.False(Client().downloadTemplate("/Samples/Invoice.xdo", "NoSuch", Temp(".rtf"), "en-US"));
    }

    [Fact]
    public void UpdateAndUploadTemplatesAreStoredInTheCatalog()
    {
        BipPublicSC c = Client();
        string changed = Temp(".rtf"), back = Temp(".rtf");
        File.WriteAllText(changed, "{\\rtf1 changed}");
        Assert.True(c.updateTemplate("/Samples/Invoice.xdo", "Invoice", "en-US", changed));
        c.downloadTemplate("/Samples/Invoice.xdo", "Invoice", back, "en-US");
        Assert.Equal("{\\rtf1 changed}", File.ReadAllText(back));
        Assert.False(c.updateTemplate("/Samples/Invoice.xdo", "NoSuch", "en-US", changed));

        Assert.True(c.uploadNewTemplate("/Samples/Invoice.xdo", "Letter", "Letter.rtf", "fr_FR", "rtf", File.ReadAllBytes(changed)));
        BipPublicSC.TemplateItem t = c.getReportDefinition2("/Samples/Invoice.xdo").templateitems.Single(x => x.id == "Letter");
        Assert.Equal(new[] { "fr-FR" }, t.locales);
        Assert.True(c.downloadTemplate("/Samples/Invoice.xdo", "Letter", back, "fr-FR"));
        Assert.Equal("{\\rtf1 changed}", File.ReadAllText(back));
    }

    [Fact]
    public void CreateReportWithDataModelOnce()
    {
        BipPublicSC c = Client();
        Assert.Equal("/Samples/Orders2.xdo", c.createReport("Orders2", "/Samples", "/Samples/Orders.xdm", "", ""));
        Assert.Equal("Orders2", c.getReportDefinition2("/Samples/Orders2.xdo").title);
        Assert.Contains(c.getFolderContents2("/Samples"), f => f.absolutepath == "/Samples/Orders2.xdo" && f.type == "Report");
        Assert.Equal("", c.createReport("Orders2", "/Samples", "/Samples/Orders.xdm", "", ""));
        Assert.Equal("", c.createReport("Orders3", "/Samples", "/Samples/NoSuch.xdm", "", ""));
    }

    [Fact]
    public void RunDataModelFiltersByParameters()
    {
        BipPublicSC c = Client();
        var pick = new List<ParamItem> { new ParamItem { name = "REGION", lovl = new List<ParamLovItem> { new ParamLovItem { value = "West" } } } };
        string data = Temp(".xml");
        Assert.True(c.getReportData("/Samples/Invoice.xdo", data, pick));
        Assert.Equal(new[] { "Cobalt", "Delta" }, XDocument.Load(data).Root.Elements("ROW").Select(r => (string)r.Element("CUSTOMER")));
        Assert.True(c.getReportData("/Samples/Invoice.xdo", data, new List<ParamItem>()));
        Assert.Equal(5, XDocument.Load(data).Root.Elements("ROW").Count());

        ParamItem customer = c.refreshParameters("/Samples/Invoice.xdo", pick).First(p => p.name == "CUSTOMER");
        Assert.Equal(new[] { "Cobalt", "Delta" }, customer.lovl.Select(v => v.value));
    }
}
