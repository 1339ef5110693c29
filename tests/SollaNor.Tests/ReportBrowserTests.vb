Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports Xunit

' The report browser against the report server stand-in, started here on a free loopback port with
' its own copy of the sample catalog.
Public Class ReportBrowserTests

    ''' <summary>
    ''' Reads a property of any visibility by reflection, which is how the test reaches the view's
    ''' controls by their names; members that exist only as fields are not found here.
    ''' </summary>
    Private Shared Function member(ByVal o As Object, ByVal name As String) As Object
        Return o.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(o, Nothing)
    End Function

    <Fact>
    Public Sub SelectingAReportListsItsTemplates()
        ' Walks up from the test binaries' folder to the checkout root, the folder holding
        ' ReportTemplates.slnx; trimming the trailing separator first makes GetDirectoryName
        ' return the parent instead of the same folder.
        Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(repo, "ReportTemplates.slnx"))
            repo = Path.GetDirectoryName(repo.TrimEnd("/"c, "\"c))
        End While
        Dim source As String = Path.Combine(repo, "stubs", "ReportServer", "catalog")
        ' The server gets a fresh temporary copy of the catalog, so the checkout's catalog files
        ' stay untouched.
        Dim catalog As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        For Each f As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' The substring keeps the relative part with its leading separator, so
            ' source\Samples\a.xdo becomes catalog\Samples\a.xdo.
            Dim target As String = catalog & f.Substring(source.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        Installer.Installer.register(Path.Combine(repo, "tbhome"))
        ' Binding to port 0 lets the OS choose a free loopback port; the listener is stopped again
        ' so the server can bind that same port.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim server As New ReportServer.Server(port, "/xmlpserver", catalog, Path.Combine(repo, "stubs", "ReportServer", "users.txt"))
        server.Start()
        Dim form As New SollaNor.ReportBrowserForm()
        Try
            Dim translator As New TelvaNia.XliffTranslator()
            translator.addTranslationAgent(New TelvaNia.FileTranslationAgent())
            translator.setCurrentLocale("en_US")
            Dim appInfo As New TelvaNia.ApplicationInfo()
            appInfo.SetApplicationName("Analyzer For Word")
            form.setAppInfo(appInfo)
            form.setGatewayProxy(New TBXDOServiceGateway.Client())
            form.setUsername("admin")
            form.setPassword("admin")
            ' The URL must repeat both the chosen port and the "/xmlpserver" path given to the
            ' server.
            form.setReportServerWebDir("http://127.0.0.1:" & port & "/xmlpserver")
            form.setTranslator(translator)
            ' The tree is loaded before the form is shown, so Nodes(0) exists when it is selected
            ' below.
            form.refreshDirectoryTree()
            form.Show()
            Dim view As Object = form.getReportBrowserView()
            Dim tree As TreeView = member(view, "treeView1")
            tree.SelectedNode = tree.Nodes(0)
            Dim reports As ListView = member(view, "listView1")
            reports.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "Invoice").Selected = True
            Dim templates As ListView = member(view, "ListView2")
            ' Polls for up to five seconds, pumping messages with DoEvents so the form's handlers
            ' run; if nothing arrives in time, the assertion below sees an empty list.
            Dim until As Date = Now.AddSeconds(5)
            While templates.Items.Count = 0 And Now < until
                Application.DoEvents()
            End While

            ' The template list fills although the preview browser has no ActiveX instance here.
            Assert.Equal({"<New>", "Invoice"}, templates.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
            ' The second row is the Invoice template, and its third column holds the locale.
            Assert.Equal("en-US", templates.Items(1).SubItems(2).Text)
            Assert.True(CType(member(view, "openReportButton"), Control).Enabled)
        Finally
            ' Tears down even after a failed assertion: the form first, then the server, then the
            ' temporary catalog copy.
            form.Close()
            server.Stop()
            Directory.Delete(catalog, True)
        End Try
    End Sub
End Class
