Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Windows.Forms
Imports System.Xml.Linq
Imports Microsoft.Office.Core
Imports TBWord2007AddIn
Imports Xunit
Imports Word = Microsoft.Office.Interop.Word

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The Word add-in as the host loads it (base of the test classes): ThisAddIn gets the Word stand-in, the ribbon's callbacks are
' called by id, the right-click menus it builds are used; dialogs are answered from a timer.
Public MustInherit Class AddInTestBase
    Implements IDisposable, IRibbonUI

    ''' <summary>
    ''' Shared, so the repository root is looked up once per process, not once per test.
    ''' </summary>
    Protected Shared ReadOnly repo As String = findRepo()
    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own Word application, temp
    ''' folder and ribbon, and Dispose quits that Word application afterwards.
    ''' </summary>
    Protected ReadOnly app As New Word.Application()
    Protected ReadOnly dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Protected ReadOnly data As String = Path.Combine(dir, "data.xml")
    Protected ReadOnly ribbon As TBRibbon
    ''' <summary>
    ''' Counts the calls to Invalidate; the ribbon receives this object as its IRibbonUI in
    ''' Ribbon_Load.
    ''' </summary>
    Protected _invalidated As Integer

    Private Shared Function findRepo() As String
        Dim d As String = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(d, "ReportTemplates.slnx"))
            ' Trims a trailing "/" so that GetDirectoryName returns the parent folder instead of
            ' the same one; "/" is the separator used on this platform.
            d = Path.GetDirectoryName(d.TrimEnd("/"c))
        Loop
        Return d
    End Function

    ''' <summary>
    ''' Minimal IRibbonControl: the callbacks receive only an Id; Context is Nothing and Tag is "".
    ''' </summary>
    Protected Class Ctl
        Implements IRibbonControl
        Private ReadOnly _id As String
        Public Sub New(ByVal id As String)
            _id = id
        End Sub
        Public ReadOnly Property Id As String Implements IRibbonControl.Id
            Get
                Return _id
            End Get
        End Property
        Public ReadOnly Property Context As Object Implements IRibbonControl.Context
            Get
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property Tag As String Implements IRibbonControl.Tag
            Get
                Return ""
            End Get
        End Property
    End Class

    Public Sub New()
        Installer.Installer.register(Path.Combine(repo, "tbhome"))
        ' The stubs/Engine folder is put first on PATH, with ":" as the separator, so programs
        ' looked up by name are found there before anywhere else.
        Environment.SetEnvironmentVariable("PATH", Path.Combine(repo, "stubs", "Engine") & ":" & Environment.GetEnvironmentVariable("PATH"))
        Directory.CreateDirectory(dir)
        File.WriteAllText(data, "<DATA><ROW><NAME>Apple</NAME><AMOUNT>10</AMOUNT></ROW></DATA>")
        ' A document is added before Startup, so the add-in starts with an active document.
        app.Documents.Add()
        Dim addIn As New ThisAddIn()
        addIn.Startup(app)
        ribbon = addIn.CreateRibbonExtensibilityObject()
        ' Passing Me as the ribbon UI sends the add-in's Invalidate calls to this class, where
        ' _invalidated counts them.
        ribbon.Ribbon_Load(Me)
    End Sub

    ''' <summary>
    ''' Overridable, so OnlineTests can stop its server before Word is quit.
    ''' </summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        app.Quit()
    End Sub

    Public Sub Invalidate() Implements IRibbonUI.Invalidate
        _invalidated += 1
    End Sub

    ''' <summary>
    ''' Left empty: only whole-ribbon invalidations are counted.
    ''' </summary>
    Public Sub InvalidateControl(ByVal ControlID As String) Implements IRibbonUI.InvalidateControl
    End Sub

    ''' <summary>A field or property (also non-public, also of a base class).</summary>
    Protected Shared Function fld(ByVal o As Object, ByVal name As String) As Object
        ' At each level of the type chain, a property is tried before a field, then the walk moves
        ' to the base type. If the name is found nowhere, MissingFieldException is thrown instead
        ' of a null reference.
        Dim fl As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
        Dim t As Type = o.GetType()
        Do Until t Is Nothing
            Dim p As PropertyInfo = t.GetProperty(name, fl)
            If p IsNot Nothing Then Return p.GetValue(o, Nothing)
            Dim f As FieldInfo = t.GetField(name, fl)
            If f IsNot Nothing Then Return f.GetValue(o)
            t = t.BaseType
        Loop
        Throw New MissingFieldException(name)
    End Function

    Protected ReadOnly Property handler As TBHandler.Handler
        Get
            ' The ribbon's private _tbhandler, read so the tests can check and set the handler's
            ' state directly.
            Return fld(ribbon, "_tbhandler")
        End Get
    End Property

    ''' <summary>Clicks later, from the message loop, so that a dialog the click opens can be answered too.</summary>
    Protected Shared Sub click(ByVal f As Form, ByVal b As Object)
        ' BeginInvoke posts the click to the form's message queue, so the answer returns first and
        ' clears run's busy flag; a dialog that the click then opens can be answered on a later
        ' tick.
        f.BeginInvoke(New Action(Sub() CType(b, Button).PerformClick()))
    End Sub

    ''' <summary>Runs the job; each answer in turn gets the newest visible form until it returns True.
    ''' Waits up to 30 s for the answers (modeless forms too), then closes what is left open.</summary>
    Protected Shared Sub run(ByVal job As Action, ByVal ParamArray answers As Func(Of Form, Boolean)())
        Dim nextAnswer As Integer = 0, ticks As Integer = 0
        Dim busy As Boolean = False
        ' Ticks every 200 ms; 150 ticks give the 30 s limit named above.
        Dim t As New Timer With {.Interval = 200}
        AddHandler t.Tick, Sub()
                               Dim open As List(Of Form) = Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible).ToList()
                               ticks += 1
                               ' Past the limit, every visible form is closed so that a blocked
                               ' job can return; the final assertion then fails on the missing
                               ' answers.
                               If ticks > 150 Then open.ForEach(Sub(x) x.Close()) : Return
                               ' busy blocks re-entry: an answer that opens a modal dialog pumps
                               ' messages, and ticks fired during that nested loop must not run
                               ' further answers.
                               If busy Or nextAnswer >= answers.Length Or open.Count = 0 Then Return
                               busy = True
                               Try
                                   ' OpenForms lists forms in the order they were opened, so after
                                   ' the reverse the newest form is tried first; Any stops at the
                                   ' first form the current answer accepts.
                                   open.Reverse()
                                   If open.Any(Function(x) answers(nextAnswer)(x)) Then nextAnswer += 1
                               Finally
                                   busy = False
                               End Try
                           End Sub
        t.Start()
        Try
            job()
            ' The job may return while modeless forms still wait for answers, so messages keep
            ' being pumped every 20 ms until all answers are used or the time runs out.
            Do While nextAnswer < answers.Length And ticks <= 150
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
        Finally
            t.Stop()
        End Try
        ' Fails when an expected form never turned up or was never accepted.
        Assert.Equal(answers.Length, nextAnswer)
    End Sub

    ''' <summary>A message box; seen gets its text.</summary>
    Protected Shared Function message(Optional ByVal seen As List(Of String) = Nothing) As Func(Of Form, Boolean)
        Return Function(f)
                   ' Matched on the type name MessageBoxForm; the text is read from its
                   ' msgbox_text member, and setting DialogResult closes the box as OK.
                   If f.GetType().Name <> "MessageBoxForm" Then Return False
                   If seen IsNot Nothing Then seen.Add(CStr(fld(f, "msgbox_text")))
                   f.DialogResult = DialogResult.OK
                   Return True
               End Function
    End Function

    ''' <summary>The open/save file dialog, given the file name.</summary>
    Protected Shared Function fileName(ByVal p As String) As Func(Of Form, Boolean)
        Return Function(f)
                   If f.GetType().Name <> "DialogForm" Then Return False
                   ' The form found is the file dialog's window; its owner member holds the file
                   ' name box and the Open/Save button, so the same answer works for both open and
                   ' save dialogs.
                   Dim dialog As Object = fld(f, "owner")
                   CType(fld(dialog, "fileNameComboBox"), ComboBox).Text = p
                   CType(fld(dialog, "openSaveButton"), Button).PerformClick()
                   Return True
               End Function
    End Function

    Protected Shared Function dialog(Of T As Form)(ByVal answer As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   ' Matches on type alone; the answer must close the form or click a button,
                   ' because the form counts as answered either way.
                   If Not TypeOf f Is T Then Return False
                   answer(CType(f, T))
                   Return True
               End Function
    End Function

    Protected Function enabled(ByVal id As String) As Boolean
        ' Asks the ribbon's enabled callback with the same Id that Word would pass.
        Return ribbon.TBGetEnabled(New Ctl(id))
    End Function

    Protected Sub loadData()
        Dim seen As New List(Of String)
        ' The load command first asks for a file, answered with data.xml, then reports success in
        ' a message box whose exact text is checked.
        run(Sub() ribbon.RunTB(New Ctl("tb_d_loadxml")), fileName(data), message(seen))
        Assert.Equal({"The XML data was loaded."}, seen)
    End Sub
End Class

' The ribbon, right-click menus and Word events through TBRibbon and the handler.
Public Class RibbonTests
    Inherits AddInTestBase

    <Fact>
    Public Sub RibbonLabelsAndEnabledStateFollowDataAndLogOnLevel()
        Dim ui As XElement = XElement.Parse(ribbon.GetCustomUI("Microsoft.Word.Document"))
        ' Every element with a getLabel attribute is one whose label comes from the add-in; there
        ' must be 45 of them, each with a non-empty label that does not start with menu2007.
        Dim ids As List(Of String) = ui.Descendants().Where(Function(e) e.Attribute("getLabel") IsNot Nothing).Select(Function(e) e.Attribute("id").Value).ToList()
        Assert.Equal(45, ids.Count)
        Assert.DoesNotContain(ids, Function(id) ribbon.TBGetLabel(New Ctl(id)) = "" OrElse ribbon.TBGetLabel(New Ctl(id)).StartsWith("menu2007"))
        Assert.Equal("Field", ribbon.TBGetLabel(New Ctl("tb_i_field")))
        Assert.True(enabled("tb_d_loadxml"))
        ' Without loaded data, inserting fields and the PDF preview are disabled.
        Assert.False(enabled("tb_i_field"))
        Assert.False(enabled("tb_p_pdf"))

        Assert.True(enabled("tb_o_login"))
        Assert.False(enabled("tb_o_browser"))
        ' onlineStatus is set directly here; at 2 the browser, data save, preview and publish-as
        ' are on, while publish is enabled only at 3.
        handler.onlineStatus = 2
        Assert.False(enabled("tb_o_login"))
        Assert.True(enabled("tb_o_browser") And enabled("tb_o_savedata") And enabled("tb_o_preview") And enabled("tb_o_publish_template_as"))
        Assert.False(enabled("tb_o_publish_template"))
        handler.onlineStatus = 3
        Assert.True(enabled("tb_o_publish_template"))
    End Sub

    <Fact>
    Public Sub LoadXmlDataEnablesInsertAndPreviewAndEachDocumentKeepsItsData()
        Dim first As Word.Document = app.ActiveDocument
        loadData()
        Assert.True(enabled("tb_i_field") And enabled("tb_i_insert_table") And enabled("tb_p_pdf"))
        Assert.Equal(data, handler.datafile)

        ' Another document comes up with the data loaded last; the ribbon is refreshed on the switch.
        Dim before As Integer = _invalidated
        app.Documents.Add()
        ' Adding a document invalidates the ribbon exactly once, and the new document shows the
        ' data file loaded last.
        Assert.Equal(before + 1, _invalidated)
        Assert.Equal(data, handler.datafile)
        first.Activate()
        Assert.Equal(data, handler.datafile)
    End Sub

    <Fact>
    Public Sub RightClickMenusReachTheRibbonCommands()
        ' The four context menus the add-in extends; the first control of each must be the
        ' add-in's popup, tagged tb_r1 to tb_r4 in that order.
        Dim bars As String() = {"Form Fields", "Table Cells", "Tables", "Whole Table"}
        For i As Integer = 0 To 3
            Dim popup As CommandBarPopup = app.CommandBars(bars(i)).Controls(1)
            Assert.Equal("tb_r" & (i + 1), popup.Tag)
            ' The second control starts a new group, so a separator follows the add-in's popup.
            Assert.True(app.CommandBars(bars(i)).Controls(2).BeginGroup)
            Assert.Equal("Edit Field...", popup.Controls(1).Caption)
        Next
        ' Without data the command stops at the same message as from the ribbon.
        Dim seen As New List(Of String)
        ' The second entry of the Tables popup, run without data, must stop at the same message as
        ' the ribbon's repeating group command.
        run(Sub() CType(app.CommandBars("Tables").Controls(1), CommandBarPopup).Controls(2).Execute(), message(seen))
        run(Sub() ribbon.RunTB(New Ctl("tb_i_repeating_group")), message(seen))
        Assert.Equal({"Please load XML data first.", "Please load XML data first."}, seen)

        ' With data, "Create group" opens the repeating group dialog.
        loadData()
        ' After loading data, the second entry of the Form Fields popup opens the repeating group
        ' dialog, which is closed without OK.
        run(Sub() CType(app.CommandBars("Form Fields").Controls(1), CommandBarPopup).Controls(2).Execute(), dialog(Of TBEditFF.Form_edit_foreach6)(Sub(d) d.Close()))
    End Sub

    <Fact>
    Public Sub DoubleClickOnAFieldOpensItsEditorOnlyWithData()
        Dim doc As Word.Document = app.ActiveDocument
        Dim f As Word.FormField = doc.FormFields.Add(doc.Range(0, 0), 70)
        f.StatusText = "<?NAME?>"
        f.Select()
        ' Without data the double-click returns False, so it is not cancelled and Word handles it.
        Assert.False(app.DoubleClick())
        loadData()
        f.Select()
        Dim cancel As Boolean
        run(Sub() cancel = app.DoubleClick(), dialog(Of TBEditFF.Form_edit_formfield)(Sub(d) d.Close()))
        ' With data, the field's editor opens and the double-click returns True, cancelling Word's
        ' own handling.
        Assert.True(cancel)
    End Sub

    <Fact>
    Public Sub OpeningAnRtfTemplateDropsUnusedVariablesAndChecksXslt20()
        Dim doc As Word.Document = app.ActiveDocument
        Dim f As Word.FormField = doc.FormFields.Add(doc.Range(0, 0), 70)
        f.StatusText = "<?NAME?>"
        ' A document variable that no field refers to; after saving and reopening, the count of 0
        ' shows the add-in removed it.
        doc.Variables.Add("xdo0001", "<?unused?>")
        ' Marked XSLT 1.0 compatible while the XSLT 2.0 option is off.
        doc.CustomDocumentProperties.Add("xdo-xslt1.0-compatibility", False, 4, "false")
        Dim rtf As String = Path.Combine(dir, "t.rtf")
        doc.SaveAs(rtf, Word.WdSaveFormat.wdFormatRTF)
        doc.Close()
        Dim seen As New List(Of String)
        ' Opening the RTF runs the add-in's open handling, which shows the XSLT 2.0 message
        ' answered here.
        run(Sub() app.Documents.Open(rtf), message(seen))
        Assert.Equal(0, app.ActiveDocument.Variables.Count)
        Assert.Equal({"The template uses XSLT 2.0 features, but the XSLT 2.0 option is off."}, seen)
    End Sub

    <Fact>
    Public Sub HelpHandsTheHelpFileToTheViewer()
        Dim seen As String = Path.Combine(dir, "viewer.txt"), viewer As String = Path.Combine(dir, "viewer.sh")
        ' A shell script that writes the arguments it gets into viewer.txt; it is made executable
        ' and named in MONO_HELP_VIEWER, so the help command starts it.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & seen & "'" & vbLf)
        Diagnostics.Process.Start("chmod", "+x " & viewer).WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        run(Sub() ribbon.RunTB(New Ctl("tb_op_help")))
        ' The viewer is started outside the answered dialogs, so the loop waits up to about five
        ' seconds, 51 tries of 100 ms, for its output.
        For i As Integer = 0 To 50
            If File.Exists(seen) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Backslashes are turned into slashes, so the check does not depend on the separator in
        ' the path that was passed.
        Assert.Contains("help/TemplateBuilder_en_US.chm::/basics.htm", File.ReadAllText(seen).Replace("\", "/"))
    End Sub

    <Fact>
    Public Sub AboutShowsTheAboutBox()
        run(Sub() ribbon.RunTB(New Ctl("tb_op_about")), dialog(Of TBAbout.FormAbout)(
            Sub(d)
                Assert.Matches("^Build \d", CType(fld(d, "label_build"), Label).Text)
                d.Close()
            End Sub))
    End Sub
End Class

' The online commands against the report server stand-in, started here on a free loopback
' port with its own copy of the sample catalog.
Public Class OnlineTests
    Inherits AddInTestBase

    ''' <summary>
    ''' A per-test copy of the catalog, so uploads and new reports never change the files under
    ''' stubs.
    ''' </summary>
    Private ReadOnly _catalog As String = Path.Combine(dir, "catalog")
    Private ReadOnly _server As ReportServer.Server
    Private ReadOnly _url As String

    Public Sub New()
        ' The user's add-in key that TBAddUser writes when the add-in is turned on.
        Call New TBAddUser.TBRegistry().createSettings()
        Dim source As String = Path.Combine(repo, "stubs", "ReportServer", "catalog")
        For Each f As String In Directory.GetFiles(source, "*", SearchOption.AllDirectories)
            ' The target keeps the path relative to source: source/Samples/Invoice.xdo/a.rtf
            ' becomes catalog/Samples/Invoice.xdo/a.rtf, and its folders are created first.
            Dim target As String = _catalog & f.Substring(source.Length)
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            File.Copy(f, target)
        Next
        ' Port 0 lets the system choose a free loopback port; the listener is stopped again so the
        ' server can bind that port.
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        _server = New ReportServer.Server(port, "/xmlpserver", _catalog, Path.Combine(repo, "stubs", "ReportServer", "users.txt"))
        _server.Start()
        _url = "http://127.0.0.1:" & port & "/xmlpserver"
    End Sub

    Public Overrides Sub Dispose()
        ' The server stops before the base class quits Word.
        _server.Stop()
        MyBase.Dispose()
    End Sub

    Private Function login(ByVal password As String) As Func(Of Form, Boolean)
        ' Fills in the server URL, user admin and the given password, then clicks Log in through
        ' BeginInvoke, so the next answer can take the browser or the error message that follows.
        Return dialog(Of SollaNor.LoginScreen)(Sub(d)
                                                   Dim p As Object = fld(d, "LoginMiniPanel1")
                                                   CType(fld(p, "reportServerLocations"), ComboBox).Text = _url
                                                   CType(fld(p, "usernameField"), TextBox).Text = "admin"
                                                   CType(fld(p, "passwordField"), TextBox).Text = password
                                                   click(d, fld(p, "loginButton"))
                                               End Sub)
    End Function

    ''' <summary>The report browser: picks the item in the Samples folder; the template too when given.</summary>
    Private Shared Function browse(ByVal item As String, ByVal template As String, ByVal button As String) As Func(Of Form, Boolean)
        Return dialog(Of SollaNor.ReportBrowserForm)(Sub(d)
                                                         Dim view As Object = d.getReportBrowserView()
                                                         Dim tree As TreeView = fld(view, "treeView1")
                                                         ' Selects the first tree node, then the item with
                                                         ' the given text in the first list; First throws if
                                                         ' no item has that text.
                                                         tree.SelectedNode = tree.Nodes(0)
                                                         CType(fld(view, "listView1"), ListView).Items.Cast(Of ListViewItem)().First(Function(i) i.Text = item).Selected = True
                                                         If template IsNot Nothing Then
                                                             Dim templates As ListView = fld(view, "ListView2")
                                                             Dim until As Date = Now.AddSeconds(5)
                                                             ' The template list may fill only after the item is
                                                             ' selected, so messages are pumped for up to five
                                                             ' seconds until it has entries.
                                                             Do While templates.Items.Count = 0 And Now < until
                                                                 Application.DoEvents()
                                                             Loop
                                                             templates.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = template).Selected = True
                                                         End If
                                                         click(d, fld(view, button))
                                                     End Sub)
    End Function

    Private Sub openTemplate()
        ' Logs in, then opens the Invoice template of the Invoice report from the browser.
        run(Sub() ribbon.RunTB(New Ctl("tb_o_login")), login("admin"), browse("Invoice", "Invoice", "openLayoutTemplateButton"))
    End Sub

    <Fact>
    Public Sub WrongPasswordShowsTheLoginErrorAndStaysLoggedOff()
        Dim seen As New List(Of String)
        ' The wrong password brings an error message and then the login screen again, which is
        ' cancelled.
        run(Sub() ribbon.RunTB(New Ctl("tb_o_login")), login("wrong"), message(seen),
            dialog(Of SollaNor.LoginScreen)(Sub(d) click(d, fld(fld(d, "LoginMiniPanel1"), "cancelButton"))))
        ' Single fails unless exactly one message was shown.
        Assert.NotEqual("", seen.Single())
        Assert.Equal(0, handler.onlineStatus)
        Assert.True(enabled("tb_o_login"))
        Assert.False(enabled("tb_o_browser"))
    End Sub

    <Fact>
    Public Sub LogOnEnablesTheOnlineCommandsAndLogOffDisablesThem()
        Dim footer As String = ""
        run(Sub() ribbon.RunTB(New Ctl("tb_o_login")),
            Function(f)
                ' The footer label is read before the usual login answer fills in and submits the
                ' form.
                If TypeOf f Is SollaNor.LoginScreen Then footer = CType(fld(fld(f, "CorporateFooter1"), "label1"), Label).Text
                Return login("admin")(f)
            End Function, dialog(Of SollaNor.ReportBrowserForm)(Sub(d) d.Close()))
        ' the translated footer shows the copyright notice
        Assert.NotEqual("", footer)
        ' After login with no template opened, the status is 1, and data save is still disabled.
        Assert.Equal(1, handler.onlineStatus)
        Assert.True(enabled("tb_o_logout") And enabled("tb_o_browser"))
        Assert.False(enabled("tb_o_login") Or enabled("tb_o_savedata"))
        ' Log off is run directly, because no dialog is expected from it.
        ribbon.RunTB(New Ctl("tb_o_logout"))
        Assert.True(enabled("tb_o_login"))
        Assert.False(enabled("tb_o_logout") Or enabled("tb_o_browser"))
    End Sub

    <Fact>
    Public Sub OpenTemplateMakesItsSampleDataTheDataFile()
        openTemplate()
        Assert.EndsWith(".rtf", app.ActiveDocument.FullName)
        ' The opened template's sample data becomes the data file; it has five ROW elements, and
        ' the status becomes 3.
        Assert.Equal(5, XDocument.Load(handler.datafile).Root.Elements("ROW").Count())
        Assert.Equal(3, handler.onlineStatus)
        Assert.True(enabled("tb_o_publish_template") And enabled("tb_i_field"))
    End Sub

    <Fact>
    Public Sub PublishUploadsTheChangedTemplate()
        ' a document with text stays open beside the template, then closes behind it
        app.Selection.TypeText("Notes")
        openTemplate()
        app.Documents(1).Close()
        app.Selection.TypeText("Published text")
        ' The first publish is answered with a single message.
        run(Sub() ribbon.RunTB(New Ctl("tb_o_publish_template")), message())
        ' saved in another format: Publish asks, and saves it as RTF again before the upload
        app.ActiveDocument.SaveAs(FileName:=Path.ChangeExtension(app.ActiveDocument.FullName, ".docx"))
        app.Selection.TypeText(" again")
        Dim seen As New List(Of String)
        ' After the save in another format, publishing shows two messages; the second names the
        ' Invoice report.
        run(Sub() ribbon.RunTB(New Ctl("tb_o_publish_template")), message(), message(seen))
        Assert.Contains("Invoice", seen.Single())
        ' The uploaded template in the catalog holds the text typed last.
        Assert.Contains("Published text again", File.ReadAllText(Path.Combine(_catalog, "Samples", "Invoice.xdo", "Invoice_en-US.rtf")))
    End Sub

    <Fact>
    Public Sub PublishAsAddsTheTemplateToTheReport()
        openTemplate()
        Dim seen As New List(Of String)
        run(Sub() ribbon.RunTB(New Ctl("tb_o_publish_template_as")),
            dialog(Of TBOnline.Form_template_save_new)(Sub(d)
                                                           CType(fld(d, "TextBox_template_name"), TextBox).Text = "Letter"
                                                           click(d, fld(d, "Button_ok"))
                                                       End Sub), message(seen))
        Assert.Contains("Letter", seen.Single())
        ' Exactly one file named Letter*.rtf must now sit in the Invoice report folder.
        Assert.Single(Directory.GetFiles(Path.Combine(_catalog, "Samples", "Invoice.xdo"), "Letter*.rtf"))
    End Sub

    <Fact>
    Public Sub SaveDataWritesTheSampleData()
        openTemplate()
        Dim saved As String = Path.Combine(dir, "saved.xml")
        run(Sub() ribbon.RunTB(New Ctl("tb_o_savedata")), fileName(saved), message())
        ' The saved file must match the current data file character for character.
        Assert.Equal(File.ReadAllText(handler.datafile), File.ReadAllText(saved))
    End Sub

    <Fact>
    Public Sub PreviewWithParametersRunsTheReportToPdf()
        openTemplate()
        ' Marks the start, so the PDF written by this preview can be told apart from older ones;
        ' the one-second margin allows for coarse file times.
        Dim since As Date = Now
        ' The PDF is then handed to the viewer; with none here, Mono's Process.Start refuses and the
        ' caller's catch shows that.
        Dim msgs As New List(Of String)
        run(Sub() ribbon.RunTB(New Ctl("tb_o_preview")), dialog(Of TBParameterPreview.Form_param)(Sub(d) click(d, fld(d, "button_submit"))), message(msgs))
        Assert.Equal({"Access denied"}, msgs)
        ' Single fails when no recent PDF, or more than one, is found under the local application
        ' data folder.
        Dim pdf As String = Directory.GetFiles(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "*.pdf", SearchOption.AllDirectories).Single(Function(f) File.GetLastWriteTime(f) >= since.AddSeconds(-1))
        Assert.StartsWith("%PDF", File.ReadAllText(pdf))
    End Sub

    <Fact>
    Public Sub CreateReportFromADataModel()
        ' Without a template, the browser's Create Report button leads to a folder dialog; the
        ' root folder is picked and the new report named Orders2.
        run(Sub() ribbon.RunTB(New Ctl("tb_o_login")), login("admin"), browse("Orders", Nothing, "CreateReportButton"),
            dialog(Of SollaNor.FolderBrowserView2)(Sub(d)
                                                       Dim tree As TreeView = fld(d, "TreeView1")
                                                       tree.SelectedNode = tree.Nodes(0)
                                                       CType(fld(d, "TextBox_reportname"), TextBox).Text = "Orders2"
                                                       click(d, fld(d, "OK_Button"))
                                                   End Sub), message())
        Assert.True(Directory.Exists(Path.Combine(_catalog, "Samples", "Orders2.xdo")))
        ' After creating the report, the status is 2.
        Assert.Equal(2, handler.onlineStatus)
    End Sub
End Class

' A template as the add-in writes it (fields kept in document variables, a
' header text, a sentence with a field, Insert All Fields' table over the ORDER rows) run by the
' ribbon's preview, extract text and validate commands through the engine stand-in.
Public Class TemplateRunTests
    Inherits AddInTestBase

    Private ReadOnly rtf As String = Path.Combine(dir, "orders.rtf")

    Public Sub New()
        ' Replaces the base class's data with one CUSTOMER and three ORDER rows before loading it.
        File.WriteAllText(data, "<ORDERS><CUSTOMER>Acme</CUSTOMER><ORDER><NO>1001</NO><AMOUNT>12.50</AMOUNT></ORDER>" &
                                "<ORDER><NO>1002</NO><AMOUNT>7.25</AMOUNT></ORDER><ORDER><NO>1003</NO><AMOUNT>30.00</AMOUNT></ORDER></ORDERS>")
        loadData()
        ' Headers(1) of the first section gets the header text that extraction reports as located
        ' in the header.
        app.ActiveDocument.Sections(1).Headers(1).Range.Text = "Order list"
        app.Selection.TypeText("Orders for ")
        run(Sub() ribbon.RunTB(New Ctl("tb_i_field")), dialog(Of TBFieldCreater.FieldCreaterDialog)(
            Sub(d)
                Dim tv As TreeView = fld(d, "treeView_data")
                ' CUSTOMER is looked up among the children of the first root node, matched on
                ' OriginalName.
                tv.SelectedNode = tv.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) CType(n.Tag, TalmeTix.TreeNodeItem).OriginalName = "CUSTOMER")
                CType(fld(d, "button_insert"), Button).PerformClick()
                CType(fld(d, "button_close"), Button).PerformClick()
            End Sub))
        app.Selection.TypeText("." & vbCr)
        ' Insert All Fields runs without a dialog and builds the table over the ORDER rows.
        run(Sub() ribbon.RunTB(New Ctl("tb_i_insert_all_fields")))
    End Sub

    <Fact>
    Public Sub PreviewShowsTheFieldAndOneRowPerOrder()
        ' The RTF preview asks for a file name and leaves its output as the active document.
        run(Sub() ribbon.RunTB(New Ctl("tb_p_rtf")), fileName(rtf))
        Dim text As String = app.ActiveDocument.Content.Text
        Assert.Contains("Orders for Acme.", text)
        ' One line per ORDER, NO and AMOUNT separated by a tab, in data order.
        Assert.Contains("1001" & vbTab & "12.50" & vbCr & "1002" & vbTab & "7.25" & vbCr & "1003" & vbTab & "30.00" & vbCr, text)
    End Sub

    <Fact>
    Public Sub ExtractedTextLocalizesTheTemplate()
        Dim xlf As String = Path.Combine(dir, "orders.xlf")
        ' Extraction asks first for the template RTF, then for the XLIFF file to write.
        run(Sub() ribbon.RunTB(New Ctl("tb_t_extract_text")), fileName(rtf), fileName(xlf))
        Dim units As List(Of XElement) = XDocument.Load(xlf).Descendants("trans-unit").ToList()
        ' Four units in order: the header, the sentence with its field as token &1 shown as
        ' Customer, and the two column headings.
        Assert.Equal({"Order list|Text located: header", "Orders for [&1].|Text located: body, token &1: Customer", "No|Text located: body", "Amount|Text located: body"},
                     units.Select(Function(u) u.Element("source").Value & "|" & u.Element("note").Value))
        For Each u As XElement In units
            ' Targets are made by replacing text in the source; "No" stays unchanged.
            u.Element("target").Value = u.Element("source").Value.Replace("Order list", "Liste").Replace("Orders for", "Commandes de").Replace("Amount", "Montant")
        Next
        ' units(0).Document is the XDocument that owns all the units, saved back to the same file.
        units(0).Document.Save(xlf)
        ' Localizing first shows a message, then asks for the XLIFF file.
        run(Sub() ribbon.RunTB(New Ctl("tb_t_localize_template")), message(), fileName(xlf))
        Dim doc As Word.Document = app.ActiveDocument
        Assert.Equal("Liste", doc.Sections(1).Headers(1).Range.Text.Trim())
        Assert.Matches("^Commandes de[^\r]*\.\r", doc.Content.Text)
        ' The headings read No and Montant in adjacent cells, with ChrW(7) between them in the
        ' content text.
        Assert.Contains("No" & ChrW(7) & "Montant", doc.Content.Text)
        ' Localizing changes only text: the field tags stay the same, with empty entries filtered
        ' out.
        Assert.Equal({"<?CUSTOMER?>", "<?for-each:ORDER?>", "<?NO?>", "<?AMOUNT?>", "<?end for-each?>"}, New TBRTFTemplate.TBWordObjects().getFormFieldValueArr(True).Where(Function(t) t <> ""))
    End Sub

    <Fact>
    Public Sub ValidateReportsTheBadCode()
        ' Adds a field with a malformed expression at the selection, after the template built in
        ' the constructor.
        Call New TBRTFTemplate.TBWordObjects().addFF(app.Selection.Range, "<?ITEM[[?>")
        Dim seen As New List(Of String)
        run(Sub() ribbon.RunTB(New Ctl("tb_t_validate")), fileName(rtf), message(seen))
        ' The exact message: the count of problems found, then the offending tag.
        Assert.Equal({"Template validation: 1 problem(s) found." & vbLf & "Bad expression in <?ITEM[[?>"}, seen)
    End Sub
End Class
