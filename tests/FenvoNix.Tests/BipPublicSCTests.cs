/*
 * Checks how BipPublicSC reads folder listings, report definitions and parameters by pointing it
 * at a SOAP endpoint served from this class. The constructor finds a free loopback port, starts an
 * HttpListener on it and runs Serve on a background thread, and each test builds clients aimed at
 * _url. Serve answers each request from Catalog inside a response element in the request's
 * namespace. When the key is missing it sends a SOAP fault with status 500 instead. Dispose closes
 * the listener, which ends Serve.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Text;
using System.Threading;
using System.Xml.Linq;
using FenvoNix;
using Xunit;

// The rules BipPublicSC applies to the server's answers (listing, definition, parameters), against
// a loopback SOAP endpoint started here that answers from a small catalog of reply bodies.
public class BipPublicSCTests : IDisposable
{
    /// <summary>
    /// Used both to find the Body of each request and to declare the soapenv prefix of every reply.
    /// </summary>
    static readonly XNamespace Soap = "http://schemas.xmlsoap.org/soap/envelope/";

    // operation + path argument -> content of <opReturn> (answered in the request's namespace)
    static readonly Dictionary<string, string> Catalog = new Dictionary<string, string>
    {
        ["getFolderContents:/F"] =
            "<catalogContents>" +
            "<item><absolutePath>/F/Sub</absolutePath><displayName>Sub</displayName><lastModified>2020-01-02T03:04:05Z</lastModified><type>Folder</type></item>" +
            "<item><absolutePath>/F/R.xdo</absolutePath><displayName>R</displayName><lastModified>2020-01-02T03:04:05Z</lastModified><type>Report</type></item>" +
            "<item><absolutePath>/F/A.xma</absolutePath><displayName>A</displayName><lastModified>2020-01-02T03:04:05Z</lastModified><type>Analysis</type></item>" +
            "</catalogContents>",
        ["getReportDefinition:/F/R.xdo"] =
            "<defaultTemplateId>T1</defaultTemplateId><listOfTemplateFormatsLabelValues><item>" +
            "<listOfTemplateFormatLabelValue><item><templateFormatLabel>PDF</templateFormatLabel><templateFormatValue>pdf</templateFormatValue></item></listOfTemplateFormatLabelValue>" +
            "<templateAvailableLocales><item>en-US</item><item>T1_fr_FR.xlf</item></templateAvailableLocales>" +
            "<templateID>T1</templateID><templateType>rtf</templateType><templateURL>T1.rtf</templateURL></item></listOfTemplateFormatsLabelValues>" +
            "<reportDefnTitle>R</reportDefnTitle><reportParameterNameValues>" +
            "<item><UIType>Menu</UIType><lovLabels><item>East</item><item>West</item></lovLabels><name>P1</name><templateParam>false</templateParam><values><item>e</item><item>w</item></values></item>" +
            "<item><UIType>Hidden</UIType><name>P2</name><templateParam>false</templateParam></item>" +
            "<item><UIType>Hidden</UIType><name>P3</name><templateParam>true</templateParam></item>" +
            "</reportParameterNameValues>",
        ["getReportDefinition:/F/NoFormats.xdo"] =
            "<listOfTemplateFormatsLabelValues><item><templateAvailableLocales><item>en-US</item></templateAvailableLocales>" +
            "<templateID>T1</templateID></item></listOfTemplateFormatsLabelValues><reportDefnTitle>NoFormats</reportDefnTitle>",
    };

    /// <summary>
    /// Shared with the Serve thread. Closing it in Dispose makes the blocked GetContext call throw,
    /// and that is how Serve stops.
    /// </summary>
    readonly HttpListener _listener = new HttpListener();
    readonly string _url;

    public BipPublicSCTests()
    {
        // Port 0 lets the operating system pick a free port. The TcpListener is stopped straight
        // away so HttpListener can bind the same number.
        var l = new TcpListener(IPAddress.Loopback, 0);
        l.Start();
        int port = ((IPEndPoint)l.LocalEndpoint).Port;
        l.Stop();
        _url = "http://127.0.0.1:" + port + "/xmlpserver";
        // The prefix is the port's root, so the /xmlpserver path in _url, and any other path on
        // the port, reaches Serve.
        _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        _listener.Start();
        // As a background thread it does not keep the test process alive while it waits in
        // GetContext.
        new Thread(Serve) { IsBackground = true }.Start();
    }

    void Serve()
    {
        while (_listener.IsListening)
        {
            HttpListenerContext ctx;
            // Any failure to get a context, such as after Dispose, ends the thread quietly.
            try { ctx = _listener.GetContext(); } catch { return; }
            XElement op = XDocument.Load(ctx.Request.InputStream).Root.Element(Soap + "Body").Elements().First();
            // Only the first parameter's text counts, so other arguments never change the reply.
            // For example, a folder call with /F gives the key getFolderContents:/F.
            string key = op.Name.LocalName + ":" + op.Elements().First().Value;
            // For that key the body is getFolderContentsResponse around getFolderContentsReturn
            // around the catalog text.
            string body = Catalog.TryGetValue(key, out string ret)
                ? "<" + op.Name.LocalName + "Response xmlns='" + op.Name.NamespaceName + "'><" + op.Name.LocalName + "Return>" + ret + "</" + op.Name.LocalName + "Return></" + op.Name.LocalName + "Response>"
                : "<soapenv:Fault><faultcode>soapenv:Server</faultcode><faultstring>not found: " + key + "</faultstring></soapenv:Fault>";
            byte[] bytes = Encoding.UTF8.GetBytes("<soapenv:Envelope xmlns:soapenv='" + Soap.NamespaceName + "'><soapenv:Body>" + body + "</soapenv:Body></soapenv:Envelope>");
            // ret stays null when TryGetValue misses, so the status follows the same choice as the
            // body.
            ctx.Response.StatusCode = ret != null ? 200 : 500;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }
    }

    public void Dispose()
    {
        _listener.Close();
    }

    BipPublicSC Client()
    {
        return new BipPublicSC { Server = _url, UserId = "u", Passwd = "p" };
    }

    /// <summary>
    /// Of the three listed items only the Folder and Report entries come back, in catalog order,
    /// with a modification time. A path missing from Catalog draws a fault, and the client returns
    /// an empty list.
    /// </summary>
    [Fact]
    public void ListingLeavesOutXmaEntriesAndFailsEmpty()
    {
        List<FolderItem> items = Client().getFolderContents2("/F");
        Assert.Equal(new[] { "/F/Sub:Folder", "/F/R.xdo:Report" }, items.Select(i => i.absolutepath + ":" + i.type));
        Assert.NotEqual("", items[0].lastmodified);
        Assert.Empty(Client().getFolderContents2("/Missing"));
    }

    /// <summary>
    /// Of the template's two locales, the .xlf file name is dropped and en-US is kept. Its one
    /// output format carries the value pdf.
    /// </summary>
    [Fact]
    public void DefinitionDropsXliffLocalesAndNeedsFormatLists()
    {
        BipPublicSC.ReportItem r = Client().getReportDefinition2("/F/R.xdo");
        Assert.Equal("R", r.title);
        BipPublicSC.TemplateItem t = Assert.Single(r.templateitems);
        Assert.Equal(new[] { "en-US" }, t.locales);
        Assert.Equal("pdf", Assert.Single(t.outputformats).value);
        // A template without output formats makes the whole definition unreadable.
        Assert.Equal("", Client().getReportDefinition2("/F/NoFormats.xdo").title);
    }

    /// <summary>
    /// P2 is Hidden and not a template parameter, so it is dropped. P3 is Hidden but is a template
    /// parameter, so it stays. Menu labels and values pair by position, giving East:e and West:w.
    /// An unknown report yields an empty list.
    /// </summary>
    [Fact]
    public void ParametersDropHiddenOnesUnlessTemplateParameters()
    {
        List<ParamItem> ps = Client().getParameters("/F/R.xdo");
        Assert.Equal(new[] { "P1", "P3" }, ps.Select(p => p.name));
        Assert.Equal(new[] { "East:e", "West:w" }, ps[0].lovl.Select(v => v.label + ":" + v.value));
        Assert.Empty(Client().getParameters("/F/Missing.xdo"));
    }
}
