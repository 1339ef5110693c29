// Stand-in for the report server: a small SOAP 1.1 server on 127.0.0.1 that answers the calls the
// online client (033 FenvoNix proxies) makes, working on a catalog kept as a folder tree of files.
// Catalog: a folder is a directory; a report is "<name>.xdo/report.xml" plus its template files;
// a data model is "<name>.xdm/datamodel.xml" plus its data file. Users: lines "user password role".
using System;
using System.Collections.Generic;
using System.Configuration;
using System.IO;
using System.Linq;
using System.Net;
using System.Text;
using System.Threading;
using System.Xml;
using System.Xml.Linq;

namespace ReportServer
{
    public class Server
    {
        const string NsSoap = "http://schemas.xmlsoap.org/soap/envelope/";

        readonly HttpListener _listener = new HttpListener();
        readonly string _webdir, _catalog, _usersFile;
        readonly Dictionary<string, string> _sessions = new Dictionary<string, string>();
        public int Port { get; }

        public Server(int port, string webdir, string catalog, string usersFile)
        {
            Port = port; _webdir = "/" + webdir.Trim('/'); _catalog = Path.GetFullPath(catalog); _usersFile = usersFile;
            _listener.Prefixes.Add("http://127.0.0.1:" + port + "/");
        }

        public static void Main(string[] args)
        {
            // Settings come from ReportServer.exe.config (appSettings) and can be overridden by
            // arguments: port, webdir, catalog folder, users file.
            string dir = AppDomain.CurrentDomain.BaseDirectory;
            string Arg(int i, string key, string def) => args.Length > i ? args[i] : (ConfigurationManager.AppSettings[key] ?? def);
            var s = new Server(int.Parse(Arg(0, "port", "9704")), Arg(1, "webdir", "/xmlpserver"),
                Arg(2, "catalog", Path.Combine(dir, "ReportServer", "catalog")), Arg(3, "users", Path.Combine(dir, "ReportServer", "users.txt")));
            s.Start();
            Console.WriteLine("Report server stand-in at http://127.0.0.1:" + s.Port + s._webdir + " (catalog " + s._catalog + ")");
            Thread.Sleep(Timeout.Infinite);
        }

        public void Start()
        {
            _listener.Start();
            new Thread(() =>
            {
                while (_listener.IsListening)
                {
                    HttpListenerContext ctx;
                    try { ctx = _listener.GetContext(); } catch { return; }
                    ThreadPool.QueueUserWorkItem(_ => Handle(ctx));
                }
            }) { IsBackground = true }.Start();
        }

        public void Stop() { _listener.Close(); }

        void Handle(HttpListenerContext ctx)
        {
            int status = 200; string body;
            try
            {
                string path = ctx.Request.Url.AbsolutePath;
                if (ctx.Request.HttpMethod == "GET")
                {
                    // A GET serves only the server-properties query on this one path; any other
                    // page or resource is answered as a SOAP fault with status 500.
                    if (path != _webdir + "/services/x/ReportTemplateService.xls" || ctx.Request.QueryString["getServerProperties"] != "true")
                        throw new Fault("No resource at " + path);
                    body = "<service-properties><endpoint>" + _webdir + "/services/XMLService</endpoint><web-dir>" + _webdir
                        + "</web-dir><xmlp-web-dir>" + _webdir + "</xmlp-web-dir></service-properties>";
                }
                else
                {
                    XDocument req;
                    using (var r = new StreamReader(ctx.Request.InputStream, Encoding.UTF8)) req = XDocument.Parse(r.ReadToEnd());
                    XElement op = req.Root.Element(XName.Get("Body", NsSoap)).Elements().First();
                    string service = path.StartsWith(_webdir + "/") ? path.Substring(_webdir.Length) : path;
                    object result = Dispatch(service, op.Name.LocalName, op);
                    var resp = new XElement(XName.Get(op.Name.LocalName + "Response", op.Name.NamespaceName),
                        new XElement(XName.Get(op.Name.LocalName + "Return", op.Name.NamespaceName), Content(result, op.Name.Namespace)));
                    body = Envelope(resp);
                }
            }
            catch (Exception e)
            {
                status = 500;
                string msg = e is Fault ? e.Message : e.ToString();
                body = Envelope(new XElement(XName.Get("Fault", NsSoap), new XElement("faultcode", "soapenv:Server"), new XElement("faultstring", msg)));
            }
            byte[] bytes = Encoding.UTF8.GetBytes(body);
            ctx.Response.StatusCode = status;
            ctx.Response.ContentType = "text/xml; charset=utf-8";
            ctx.Response.ContentLength64 = bytes.Length;
            ctx.Response.OutputStream.Write(bytes, 0, bytes.Length);
            ctx.Response.Close();
        }

        static string Envelope(XElement content) =>
            new XElement(XName.Get("Envelope", NsSoap), new XAttribute(XNamespace.Xmlns + "soapenv", NsSoap),
                new XElement(XName.Get("Body", NsSoap), content)).ToString(SaveOptions.DisableFormatting);

        // Turns a result into element content: bool, string, byte[] (base64) or a tree of nodes
        // built as (name, value) pairs, arrays as <item> children, all in the call's namespace.
        static object Content(object v, XNamespace ns)
        {
            switch (v)
            {
                case null: return null;
                case bool b: return b ? "true" : "false";
                case byte[] bytes: return Convert.ToBase64String(bytes);
                case DateTime d: return XmlConvert.ToString(d, XmlDateTimeSerializationMode.Utc);
                case Node n: return n.Fields.Where(f => f.Value != null).Select(f => new XElement(ns + f.Key, Content(f.Value, ns)));
                case System.Collections.IEnumerable list when !(v is string):
                    return list.Cast<object>().Select(x => new XElement(ns + "item", Content(x, ns)));
                default: return v.ToString();
            }
        }

        class Node { public readonly List<KeyValuePair<string, object>> Fields = new List<KeyValuePair<string, object>>();
            public Node Add(string k, object v) { Fields.Add(new KeyValuePair<string, object>(k, v)); return this; } }

        class Fault : Exception { public Fault(string m) : base(m) { } }

        static string Arg(XElement op, string name) => op.Elements().FirstOrDefault(e => e.Name.LocalName == name)?.Value ?? "";
        // The path argument of getFolderContents/getReportDefinition: the first one, whatever its name.
        static string PathArg(XElement op) => op.Elements().FirstOrDefault(e => e.Name.LocalName != "userID" && e.Name.LocalName != "password")?.Value ?? "";
        static XElement Child(XElement e, string name) => e?.Elements().FirstOrDefault(x => x.Name.LocalName == name);

        object Dispatch(string service, string op, XElement a)
        {
            // Logout needs no user name or password here and returns whether the token was known.
            // Every other call is checked against the users file, and a token from login is only
            // recorded, never accepted in place of the password.
            if (service + ":" + op == "/services/PublicReportService:logout") { lock (_sessions) return _sessions.Remove(Arg(a, "bipSessionToken")); }
            string user = CheckUser(a);
            switch (service + ":" + op)
            {
                case "/services/PublicReportService:login":
                    string token = Guid.NewGuid().ToString("N");
                    lock (_sessions) _sessions[token] = user;
                    return token;
                case "/services/v2/SecurityService:isReportDeveloper": return UserRole(user) == "developer";
                case "/services/PublicReportService:getFolderContents": return FolderContents(PathArg(a));
                case "/services/PublicReportService:getReportDefinition":
                case "/services/v2/ReportService:getReportDefinition": return Definition(PathArg(a));
                case "/services/PublicReportService:getReportParameters":
                    XElement rr = Child(a, "reportRequest");
                    return new Node().Add("listOfParamNameValues", Parameters(Report(Arg(rr, "reportAbsolutePath")), RequestParams(rr)));
                case "/services/PublicReportService:getReportSampleData":
                    return DataModel(ReportDataModel(Report(Arg(a, "reportAbsolutePath")))).Data(null);
                case "/services/PublicReportService:getXDOSchema":
                    return Schema(DataModel(ReportDataModel(Report(Arg(a, "reportAbsolutePath")))).Data(null));
                case "/services/PublicReportService:getTemplate":
                    return File.ReadAllBytes(TemplateFile(Arg(a, "reportAbsolutePath"), Arg(a, "templateID"), Arg(a, "locale")));
                case "/services/PublicReportService:updateTemplateForReport":
                    File.WriteAllBytes(TemplateFile(Arg(a, "reportAbsolutePath"), Arg(a, "templateName"), Arg(a, "locale")), Convert.FromBase64String(Arg(a, "templateData")));
                    return true;
                case "/services/PublicReportService:uploadTemplateForReport":
                    return UploadTemplate(Arg(a, "reportAbsolutePath"), Arg(a, "templateName"), Arg(a, "templateType"), Arg(a, "locale"), Convert.FromBase64String(Arg(a, "templateData")));
                case "/services/PublicReportService:createReportWithDataModel":
                    return CreateReport(Arg(a, "reportName"), Arg(a, "folderAbsolutePathURL"), Arg(a, "dataModelURL"), Arg(a, "templateFileName"),
                        Convert.FromBase64String(Arg(a, "templateData")), Arg(a, "updateFlag") == "true");
                case "/services/v2/ReportService:runDataModel":
                    XElement req = Child(a, "reportRequest");
                    byte[] data = DataModel(Arg(req, "reportAbsolutePath")).Data(RequestParams(req));
                    return new Node().Add("reportBytes", data).Add("reportContentType", "text/xml");
            }
            // Only the service and operation pairs above are served; any other pair, including
            // those of services not listed, gets a fault naming the operation and its path.
            throw new Fault("Operation " + op + " is not served at " + _webdir + service);
        }

        // ---- users ----
        string[] UserLine(string user) => File.ReadAllLines(_usersFile).Select(l => l.Split((char[])null, StringSplitOptions.RemoveEmptyEntries))
            .FirstOrDefault(p => p.Length >= 2 && !p[0].StartsWith("#") && p[0] == user);
        string UserRole(string user) { var p = UserLine(user); return p != null && p.Length > 2 ? p[2] : ""; }
        string CheckUser(XElement a)
        {
            string user = Arg(a, "userID"), pwd = Arg(a, "password");
            var p = UserLine(user);
            if (p == null || p[1] != pwd) throw new Fault("Invalid username or password: " + user);
            return user;
        }

        // ---- catalog ----
        string Disk(string absPath)
        {
            var parts = absPath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries);
            if (parts.Contains("..")) throw new Fault("Bad path " + absPath);
            return Path.Combine(new[] { _catalog }.Concat(parts).ToArray());
        }
        static string Norm(string absPath) => "/" + string.Join("/", absPath.Split(new[] { '/' }, StringSplitOptions.RemoveEmptyEntries));

        Node FolderContents(string folder)
        {
            string dir = Disk(folder);
            if (!Directory.Exists(dir) || dir.EndsWith(".xdo") || dir.EndsWith(".xdm")) throw new Fault("Folder not found: " + folder);
            var items = new List<Node>();
            foreach (string d in Directory.GetDirectories(dir).OrderBy(x => x))
            {
                string name = Path.GetFileName(d);
                string type = name.EndsWith(".xdo") ? "Report" : name.EndsWith(".xdm") ? "DataModel" : "Folder";
                items.Add(new Node().Add("absolutePath", Norm(folder + "/" + name))
                    .Add("displayName", type == "Folder" ? name : Path.GetFileNameWithoutExtension(name))
                    .Add("lastModified", Directory.GetLastWriteTimeUtc(d)).Add("parentAbsolutePath", Norm(folder)).Add("type", type));
            }
            return new Node().Add("catalogContents", items);
        }

        XElement Report(string path)
        {
            string file = Path.Combine(Disk(path), "report.xml");
            if (!path.EndsWith(".xdo") || !File.Exists(file)) throw new Fault("Report not found: " + path);
            return XElement.Load(file);
        }
        static string ReportDataModel(XElement report) => (string)report.Attribute("dataModel") ?? "";

        Node Definition(string path)
        {
            XElement r = Report(path);
            var templates = r.Elements("template").Select(t => new Node()
                .Add("listOfTemplateFormatLabelValue", Formats((string)t.Attribute("type")).Select(f => new Node().Add("templateFormatLabel", f.ToUpper()).Add("templateFormatValue", f)).ToList())
                .Add("templateAvailableLocales", t.Elements("locale").Select(l => (string)l.Attribute("name")).ToList())
                .Add("templateID", (string)t.Attribute("id")).Add("templateType", (string)t.Attribute("type"))
                .Add("templateURL", (string)t.Elements("locale").Select(l => l.Attribute("file")).FirstOrDefault())).ToList();
            return new Node().Add("dataModelURL", ReportDataModel(r)).Add("defaultOutputFormat", (string)r.Attribute("defaultOutputFormat"))
                .Add("defaultTemplateId", (string)r.Attribute("defaultTemplate")).Add("listOfTemplateFormatsLabelValues", templates)
                .Add("reportDefnTitle", (string)r.Attribute("title")).Add("reportDescription", (string)r.Attribute("description"))
                .Add("reportParameterNameValues", Parameters(r, null));
        }

        static string[] Formats(string templateType) => templateType == "excel" ? new[] { "excel" } : new[] { "pdf", "html", "rtf", "excel" };

        // The parameters of the report's data model. A list parameter's values are the distinct
        // values of its data element, after the data is filtered by the other parameters' values.
        List<Node> Parameters(XElement report, Dictionary<string, string[]> given)
        {
            DataModelFiles dm = DataModel(ReportDataModel(report));
            var list = new List<Node>();
            foreach (XElement p in dm.Def.Elements("parameter"))
            {
                string name = (string)p.Attribute("name");
                var n = new Node().Add("UIType", (string)p.Attribute("uiType") ?? "Text").Add("dataType", (string)p.Attribute("dataType") ?? "String")
                    .Add("defaultValue", given != null && given.ContainsKey(name) && given[name].Length > 0 ? given[name][0] : (string)p.Attribute("default"))
                    .Add("label", (string)p.Attribute("label") ?? name)
                    .Add("multiValuesAllowed", (bool?)p.Attribute("multiple") ?? false).Add("name", name);
                if ((string)p.Attribute("uiType") == "Menu")
                {
                    var others = given?.Where(g => g.Key != name).ToDictionary(g => g.Key, g => g.Value);
                    // The list of values is not taken from a query: it is the sorted distinct text
                    // of the leaf elements named like the parameter in the data file, after the
                    // file is filtered by the other parameters' given values.
                    var values = XDocument.Load(new MemoryStream(dm.Data(others))).Descendants().Where(e => e.Name.LocalName == name && !e.HasElements)
                        .Select(e => e.Value).Distinct().OrderBy(v => v).ToList();
                    n.Add("lovLabels", values).Add("values", values);
                }
                list.Add(n);
            }
            return list;
        }

        static Dictionary<string, string[]> RequestParams(XElement request)
        {
            var d = new Dictionary<string, string[]>();
            foreach (XElement p in Child(request, "parameterNameValues")?.Descendants().Where(e => Child(e, "name") != null) ?? Enumerable.Empty<XElement>())
                d[Child(p, "name").Value] = Child(p, "values")?.Elements().Select(v => v.Value).ToArray() ?? new string[0];
            return d;
        }

        class DataModelFiles
        {
            public XElement Def; public string DataFile;
            // The data model's data; with parameter values, every element holding a parameter's
            // element with a value outside the given ones is dropped.
            public byte[] Data(Dictionary<string, string[]> param)
            {
                XDocument doc = XDocument.Load(DataFile);
                foreach (var p in param ?? new Dictionary<string, string[]>())
                {
                    if (p.Value.Length == 0) continue;
                    doc.Descendants().Where(e => e.Elements().Any(c => c.Name.LocalName == p.Key && !c.HasElements && !p.Value.Contains(c.Value))).ToList().ForEach(e => e.Remove());
                }
                var ms = new MemoryStream();
                using (var w = XmlWriter.Create(ms, new XmlWriterSettings { Encoding = new UTF8Encoding(false), Indent = true })) doc.Save(w);
                return ms.ToArray();
            }
        }

        DataModelFiles DataModel(string path)
        {
            string dir = Disk(path), file = Path.Combine(dir, "datamodel.xml");
            if (!path.EndsWith(".xdm") || !File.Exists(file)) throw new Fault("Data model not found: " + path);
            XElement def = XElement.Load(file);
            // Data is never fetched from a data source: each data model reads one fixed XML file
            // named by its data attribute, and parameter values only drop elements from that file
            // (see Data) instead of being passed to a query.
            return new DataModelFiles { Def = def, DataFile = Path.Combine(dir, (string)def.Attribute("data")) };
        }

        // The schema of data: <output><group name=..><element name=.. label=.. dataType=../></group></output>.
        static byte[] Schema(byte[] data)
        {
            // Data types are guessed from the sample values alone: each element becomes xsd:double
            // when its first occurrence parses as an invariant-culture number, else xsd:string;
            // for example, an element with the value 12.5 is typed xsd:double, and one with the
            // value abc is typed xsd:string.
            XElement Walk(XElement e) => e.HasElements
                ? new XElement("group", new XAttribute("name", e.Name.LocalName), new XAttribute("label", e.Name.LocalName),
                    e.Elements().GroupBy(c => c.Name).Select(g => Walk(g.First())))
                : new XElement("element", new XAttribute("name", e.Name.LocalName), new XAttribute("label", e.Name.LocalName),
                    new XAttribute("dataType", double.TryParse(e.Value, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, out _) ? "xsd:double" : "xsd:string"));
            return Encoding.UTF8.GetBytes(new XElement("output", Walk(XDocument.Load(new MemoryStream(data)).Root)).ToString());
        }

        static string Locale(string l) => l.Replace('_', '-');

        // The file of a template in a locale ("" = its first locale); missing ones are faults.
        string TemplateFile(string path, string id, string locale)
        {
            XElement t = Report(path).Elements("template").FirstOrDefault(x => (string)x.Attribute("id") == id)
                ?? throw new Fault("Template not found: " + id + " in " + path);
            XElement l = t.Elements("locale").FirstOrDefault(x => locale == "" || (string)x.Attribute("name") == Locale(locale))
                ?? throw new Fault("Template " + id + " has no locale " + locale);
            return Path.Combine(Disk(path), (string)l.Attribute("file"));
        }

        bool UploadTemplate(string path, string id, string type, string locale, byte[] data)
        {
            XElement r = Report(path);
            if (type != "rtf" && type != "excel") throw new Fault("Unknown template type " + type);
            XElement t = r.Elements("template").FirstOrDefault(x => (string)x.Attribute("id") == id);
            if (t == null) r.Add(t = new XElement("template", new XAttribute("id", id), new XAttribute("type", type)));
            locale = Locale(locale == "" ? "en-US" : locale);
            string file = id + "_" + locale + (type == "rtf" ? ".rtf" : ".xls");
            t.Elements("locale").Where(x => (string)x.Attribute("name") == locale).Remove();
            t.Add(new XElement("locale", new XAttribute("name", locale), new XAttribute("file", file)));
            if (r.Attribute("defaultTemplate") == null) r.SetAttributeValue("defaultTemplate", id);
            File.WriteAllBytes(Path.Combine(Disk(path), file), data);
            r.Save(Path.Combine(Disk(path), "report.xml"));
            return true;
        }

        string CreateReport(string name, string folder, string dataModel, string templateFile, byte[] templateData, bool update)
        {
            string path = Norm(folder + "/" + name + ".xdo"), dir = Disk(path);
            if (name == "" || !Directory.Exists(Disk(folder)) || folder.EndsWith(".xdo") || folder.EndsWith(".xdm")) throw new Fault("Folder not found: " + folder);
            DataModel(dataModel);
            if (Directory.Exists(dir) && !update) throw new Fault("Report already exists: " + path);
            Directory.CreateDirectory(dir);
            new XElement("report", new XAttribute("title", name), new XAttribute("description", ""), new XAttribute("dataModel", Norm(dataModel)),
                new XAttribute("defaultOutputFormat", "pdf")).Save(Path.Combine(dir, "report.xml"));
            if (templateData.Length > 0)
                UploadTemplate(path, Path.GetFileNameWithoutExtension(templateFile), templateFile.EndsWith(".rtf") ? "rtf" : "excel", "en-US", templateData);
            return path;
        }
    }
}
