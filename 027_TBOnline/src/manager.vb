' Connects a running Word application to a report server session and keeps Word documents linked
' to server reports and their RTF templates. showLogin runs startAL, which creates the template
' and report maps and the menu updater, and then the login dialog that fills the shared login info
' and translator. showBrowser downloads a report's sample data and bv file into a per-report work
' folder, registers the report, and then opens, creates or maps a template document. The save and
' preview actions later read those maps by the active document's full name. Word's save and window
' events set and consume a flag so post-save handling runs after Word has finished saving.
Imports Microsoft.Office.Interop.Word
Imports Word = Microsoft.Office.Interop.Word
Imports System.IO
Imports TBXDOReportModel
Imports TelvaNia

Partial Public Class Manager

    ''' <summary>
    ''' Paths of the bv and data XML files for the report held in mREPORTPATH; getTBLoadXML sets
    ''' them, parameterPreview overwrites _datafile, and the preview runner reads it.
    ''' </summary>
    Private _bvfile As String
    Private _datafile As String
    ''' <summary>
    ''' Translator passed in at construction and used for message texts and menu labels; it is
    ''' separate from _translator, which showLoginDialog builds anew at each login.
    ''' </summary>
    Private _tbtranslator As TelvaNia.XliffTranslator
    Public Const modeDot As Boolean = False
    Public _appInfo As TelvaNia.ApplicationInfo
    Public _translator As TelvaNia.XliffTranslator
    Public _logininfo As New LoginInfo
    Public gatewayProxy As TBXDOServiceGateway.Client
    Public mREPORTPATH As String
    ''' <summary>
    ''' Word's RTF save format code, passed as FileFormat to SaveAs.
    ''' </summary>
    Private Const wdFormatRTF = 6

    Private _mu As MenuUpdate
    ''' <summary>
    ''' Progress level: 0 logged out or nothing loaded, 1 logged in, 2 report loaded, 3 template
    ''' loaded, as set by showLogin, showBrowser and documentChanged.
    ''' </summary>
    Private _online_status As Byte = 0

    Public mTemplateIndex As Integer

    Public mSaveNew_Label As String
    Public mSaveNew_FileName As String
    Private mReportTrans As String
    Private mTemplateTrans As String

#Region "Constants"
    ''' <summary>
    ''' Both names start with a backslash so they can be appended directly to a folder path from
    ''' getReportDir.
    ''' </summary>
    Public Const DFNAME As String = "\download_data.xml"
    Public Const BVFNAME As String = "\bv.xml"
#End Region

#Region "public vars"
    Public mWorkDir As String
    Public cTm As RTFTemplate_map
    Public cRm As Report_map
    Public mBeforeDocumentPath As String
#End Region

    Public Property bvfilepath() As String
        Get
            Return _bvfile
        End Get

        Set(ByVal value As String)
            _bvfile = value
        End Set
    End Property

    Public Property onlineStatus() As Byte
        Get
            Return _online_status
        End Get
        Set(ByVal value As Byte)
            _online_status = value
        End Set
    End Property

#Region "private vars"
    ''' <summary>
    ''' Read from the registry in startAL and passed to MenuUpdate by setup, so only a setup call
    ''' made after startAL uses the real value; the constructor's setup sees False.
    ''' </summary>
    Private _Is2007 As Boolean     'True when MS word version is 2007
    ''' <summary>
    ''' Set by the DocumentBeforeSave handler and consumed and cleared by InCaseFileSaved.
    ''' </summary>
    Dim _Save_flg As Boolean = False  'When document is saved, this flag is "ON"
    ''' <summary>
    ''' WithEvents binds the handlers below to whatever instance is assigned here, so setApp changes
    ''' which application's events are handled.
    ''' </summary>
    Private WithEvents _app As Word.Application
#End Region

    ''' <summary>
    ''' Logged in means an ApplicationInfo exists and the user name is non-empty; Or evaluates both
    ''' sides, so _logininfo.user is read even when _appInfo is Nothing.
    ''' </summary>
    Public Function checkLoggedIn() As Boolean
        If _appInfo Is Nothing Or _logininfo.user.Length = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Runs only when pRPath differs from the cached mREPORTPATH, so repeated calls for the current
    ''' report change nothing even if new files are passed. A non-empty pdata takes precedence and
    ''' pbv is taken with it, even when empty; otherwise both paths come from the report map.
    ''' </summary>
    Public Sub getTBLoadXML(ByVal pRPath As String, Optional ByVal pdata As String = "", Optional ByVal pbv As String = "")
        If pRPath <> mREPORTPATH Then
            If pdata.Length > 0 Then
                _bvfile = pbv
                _datafile = pdata
            Else
                Dim ri As Report_info = cRm.getReportInfo(pRPath)
                _bvfile = ri.bvfilepath
                _datafile = ri.datafilepath
            End If
            mREPORTPATH = pRPath
        End If
    End Sub

    ''' <summary>
    ''' Turns a locale like "en_US" into "en-US".
    ''' </summary>
    Public Function changeLocane4Online(ByVal pstr As String) As String
        Return pstr.Replace("_", "-")
    End Function

    Public Function getFilename() As String
        Dim realname As String
        ' Day of year, month, day, hour, minute and second are joined with no padding and no year;
        ' for example day 45, Feb 14, 9:05:03 gives "45" "2" "14" "9" "5" "3" = "45214953".
        realname = DatePart("y", Now) & DatePart("m", Now) & DatePart("d", Now) & DatePart("h", Now) & DatePart("n", Now) & DatePart("s", Now)
        Return realname
    End Function

    ''' <summary>
    ''' Returns False only when the user cancels; a document already ending in ".rtf" is saved in
    ''' place, and any other is saved as RTF in its own folder.
    ''' </summary>
    Public Function saveAsRTF() As Boolean
        Dim location As String
        Dim dirname As String
        Dim pathWord As String

        If Right(_app.ActiveDocument.FullName, 4) <> ".rtf" Then

            If MessageBox.Show("This Document will be saved as RTF", "", MessageBoxButtons.OKCancel) = DialogResult.Cancel Then
                Return False
            End If

            pathWord = ""

            'create a RTF file
            location = _app.ActiveDocument.FullName
            ' LastIndexOf returns -1 when there is no backslash, and a backslash at index 0 is
            ' also ignored; in both cases pathWord stays empty.
            If location.LastIndexOf("\") > 0 Then
                pathWord = location.Substring(0, location.LastIndexOf("\"))
            End If
            Dim prename As String
            If InStr(_app.ActiveDocument.Name, ".") > 0 Then
                ' Keeps the name up to and including the first dot, then adds "rtf"; for example
                ' "Report.v2.docx" becomes "Report.rtf".
                prename = Left(_app.ActiveDocument.Name, InStr(_app.ActiveDocument.Name, ".")) & "rtf"
            Else
                prename = "Template.rtf"
            End If
            Dim str As String = StrConv(prename, VbStrConv.ProperCase)
            ' When the proper-cased name contains "?", the fixed name "Template.rtf" is used
            ' instead.
            If InStr(str, "?") > 0 Then
                prename = "Template.rtf"
            End If
            dirname = pathWord & "\" & prename
            _app.ActiveDocument.SaveAs(FileName:=dirname, FileFormat:=wdFormatRTF)
        Else
            _app.ActiveDocument.Save()
        End If
        Return True
    End Function
    Public Function getWorkDirectory() As String
        Return getWorkDirectoryFromReg()
    End Function
    ''' <summary>
    ''' Returns TBPath's temporary path as the root work folder; getReportDir creates it when it is
    ''' missing.
    ''' </summary>
    Private Function getWorkDirectoryFromReg() As String
        Dim tbp As New TalmeTix.TBPath
        Dim root As String
        root = tbp.getTMPPath
        getWorkDirectoryFromReg = root
    End Function

    ''' <summary>
    ''' Called when the active document changes; it rebuilds the menus and status for it and returns
    ''' the report's data file path, or "" when the user is logged out or the document is not a
    ''' mapped template with a known report. If the cached data file is missing, the data and bv
    ''' files are downloaded again. The status rises to 2 for a report and to 3 when the document
    ''' also has a template name.
    ''' </summary>
    Public Function documentChanged() As String
        Dim ri As Report_info
        Dim strTemplateName As String
        Dim filepath As String = ""

        If Not checkLoggedIn() Then
            _mu.initializeMenu()
            _app.Caption = ""
            _online_status = 0  'Neither login or NOT opened a template
            Return ""
        End If

        _mu.initializeMenuReport()
        _mu.initializeMenuTemplate()
        _online_status = 1
        Dim strReportPath As String
        Dim bvfilepath As String

        ' Templates are looked up by the active document's full path, so a document saved under a
        ' new path is not found until the map is updated.
        Dim ti As Template_info = cTm.getTemplateInfo(_app.ActiveDocument.FullName)

        If ti Is Nothing Then
            _app.Caption = ""
            Return ""
        End If

        strReportPath = ti.report_path
        ri = cRm.getReportInfo(strReportPath)

        If ri Is Nothing Then
            _app.Caption = ""
            Return ""
        End If

        filepath = ""
        If Len(strReportPath) > 0 Then
            _mu.ReportLoaded(ri.reporttitle, True)
            _online_status = 2
            Dim strReportTitle As String
            strReportTitle = ri.reporttitle
            filepath = ri.datafilepath
            bvfilepath = ""
            ' Dir returns an empty string when no file matches, so a length below 1 means the data
            ' file is missing.
            If Len(Dir(ri.datafilepath)) < 1 Then 'Data file not found
                filepath = saveData2(strReportPath)
                bvfilepath = saveBVdata(strReportPath)
            Else
                bvfilepath = ri.bvfilepath
            End If
            ' Because getTBLoadXML skips a report that is already current, fresh paths only take
            ' effect when another report was loaded last.
            getTBLoadXML(strReportPath, filepath, bvfilepath)
            strTemplateName = cTm.getTemplateName(_app.ActiveDocument.FullName)
            If strTemplateName.Length > 0 Then
                _mu.TemplateLoaded(strReportTitle, strTemplateName)
                _online_status = 3
            End If
        Else
            _app.Caption = ""
            _mu.afterLoginMenu()
        End If

        Return filepath

    End Function

    ''' <summary>
    ''' Drops the active document's template mapping; the DocumentBeforeClose handler does the same
    ''' for the document being closed.
    ''' </summary>
    Public Sub documentBeforeClose()
        If Not checkLoggedIn() Then
            Exit Sub
        End If
        Dim tn As String = _app.ActiveDocument.FullName
        cTm.remove(tn)
    End Sub

    Public Sub documentBeforeSave()
        mBeforeDocumentPath = _app.ActiveDocument.FullName
    End Sub

    ''' <summary>
    ''' Returns Nothing after a prompt when not logged in. The report server directory is registered
    ''' on every call. The gateway client is created once per login (showLogout clears it), and NTLM
    ''' is set only at that creation. The returned Report is already loaded for pReportPath.
    ''' </summary>
    Public Function getReportObj(ByVal pReportPath As String) As Report
        If Me._appInfo Is Nothing Then
            MsgBox("Please Login")

            Return Nothing
        End If
        Me._appInfo.registerReportServerDynamic(Me._logininfo.webdir)
        If Me.gatewayProxy Is Nothing Then
            Me.gatewayProxy = New TBXDOServiceGateway.Client
            If _logininfo.isNTLM Then
                Me.gatewayProxy.setNTLM()
            End If
        End If
        Dim r As New TBXDOReportModel.Report
        With r
            .setAppInfo(Me._appInfo)
            .setGatewayProxy(Me.gatewayProxy)
            .setUsername(Me._logininfo.user)
            .setPassword(Me._logininfo.password)
            .setReportServerWebDir(Me._logininfo.webdir)
            .loadReport(pReportPath)
        End With
        Return r
    End Function
    'Return original report dir
    Private Function getReportDir(ByVal pReportPath As String) As String
        Dim dir = getWorkDirectory()
        If Not IO.Directory.Exists(dir) Then
            IO.Directory.CreateDirectory(dir)
        End If
        dir = dir & "\" & cRm.getIndex(pReportPath).ToString
        If Not IO.Directory.Exists(dir) Then
            IO.Directory.CreateDirectory(dir)
        End If
        Return dir
    End Function
    'Return data file path
    Public Function getDataFilePath(ByVal pReportPath As String) As String
        Return getReportDir(pReportPath) & Manager.DFNAME
    End Function

    ''' <summary>
    ''' Any existing bv file is deleted before the download. Exceptions are swallowed and the path
    ''' is still returned, so the file may not exist; callers such as showBrowser check only the
    ''' data file.
    ''' </summary>
    Public Function saveBVdata(ByVal pReportPath As String) As String
        Dim bvfilepath As String = ""
        Try
            bvfilepath = getBVfilePath(pReportPath)

            If File.Exists(bvfilepath) Then
                File.Delete(bvfilepath)
            End If

            Dim c = New FenvoNix.BipPublicSC
            c.proxy = _logininfo.webproxy
            If _logininfo.isNTLM Then
                c.setNTLM()
            End If
            c.UserId = _logininfo.user
            c.Passwd = _logininfo.password
            c.Server = _logininfo.webdir
            c.saveBVfile(pReportPath, bvfilepath)
        Catch ex As Exception

        End Try
        Return bvfilepath
    End Function

    Public Function getBVfilePath(ByVal pReportPath As String) As String
        Return getReportDir(pReportPath) & Manager.BVFNAME
    End Function

    ''' <summary>
    ''' Returns the data file path, or "" after showing the error when the download fails. The old
    ''' file is deleted first, so a failed download leaves no stale data; showBrowser then finds no
    ''' file and shows message12.
    ''' </summary>
    Public Function saveData2(ByVal pReportPath As String) As String
        Dim filepath As String = ""
        Try
            Dim datapath As String = getDataFilePath(pReportPath)
            If File.Exists(datapath) Then
                File.Delete(datapath)
            End If
            Dim c = New FenvoNix.BipPublicSC
            c.proxy = _logininfo.webproxy
            If _logininfo.isNTLM Then
                c.setNTLM()
            End If
            c.UserId = _logininfo.user
            c.Passwd = _logininfo.password
            c.Server = _logininfo.webdir
            c.getReportSampleData(pReportPath, datapath)
            filepath = datapath
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return filepath
    End Function

    ''' <summary>
    ''' setup reads translations at once, so translator must not be Nothing here.
    ''' </summary>
    Public Sub New(ByRef app As Word.Application, ByVal translator As TelvaNia.XliffTranslator)
        _tbtranslator = translator
        _app = app
        Me.setup()
    End Sub
    ''' <summary>
    ''' Leaves the application and translator unset; setApp and setTranslator must be called before
    ''' startAL, showLogin or updateMenu.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator)
        _tbtranslator = translator
    End Sub

    Public Sub setApp(ByRef app As Word.Application)
        _app = app
    End Sub

    Public Sub updateMenu()
        Me.setup()
    End Sub

    ''' <summary>
    ''' Each call replaces the menu updater, built with the same translated label twice and the
    ''' current Word 2007 flag.
    ''' </summary>
    Private Sub setup()
        TelvaNia.Logger.log("Manager setup start")
        _mu = New MenuUpdate(_app, _tbtranslator.GetTranslation("online.report"), _tbtranslator.GetTranslation("online.report"), _Is2007)
        TelvaNia.Logger.log("Manager setup end")
    End Sub

    ''' <summary>
    ''' Nulls both maps and the gateway client, so any feature that uses cTm or cRm needs startAL
    ''' again; showLogin does this. _mu must already exist.
    ''' </summary>
    Public Sub showLogout()
        _logininfo.clean()
        gatewayProxy = Nothing
        If cTm IsNot Nothing Then
            cTm.clearDocumentCaptions()
        End If
        cTm = Nothing
        cRm = Nothing
        _mu.initializeMenu()
        _online_status = 0
    End Sub

    ''' <summary>
    ''' Existing maps are kept, so mappings survive a repeated login in the same session. A failure
    ''' while reading the registry is swallowed before setup runs, leaving the previous menu
    ''' updater, or none, in place.
    ''' </summary>
    Public Sub startAL()
        _Save_flg = False
        If cTm Is Nothing Then
            cTm = New RTFTemplate_map(_app)
        End If
        If cRm Is Nothing Then
            cRm = New Report_map
        End If
        Try
            Dim registory As New RegistryOnline()

            If registory.getDebugStatus Then
                Dim lf As New TelvaNia.LoggerFactory()
                lf.getLogger.setLogEnabled(True)
            End If
            TelvaNia.Logger.log("Logger set")
            'Word2007 check
            _Is2007 = registory.getWord2007flg

            Me.setup()

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Requires at least one open document. On success the status becomes 1; on failure the login
    ''' info is cleared.
    ''' </summary>
    Public Function showLogin() As Boolean
        If _app.Documents.Count <= 0 Then
            Return False
        End If
        'Put initialization inside this class.
        Me.startAL()

        TelvaNia.Logger.log("showLogin initializeMenu")
        _mu.initializeMenu()
        TelvaNia.Logger.log("showLogin showLoginDialog")
        Dim logedin As Boolean = showLoginDialog()

        If logedin Then
            _mu.afterLoginMenu()
            _online_status = 1
        Else
            _logininfo.clean()
        End If
        Return logedin
    End Function

    ''' <summary>
    ''' Returns the downloaded data file path, or "" on cancel, failure or an empty file. The status
    ''' is set to 2 before the download and stays there if the download fails. Three template cases
    ''' follow: "&lt;New&gt;" opens a blank document mapped with no template name, an empty name
    ''' maps the current document, and any other name is downloaded and opened by template_Open.
    ''' </summary>
    Public Function showBrowser() As String
        Try
            If _app.Documents.Count <= 0 Then
                Return ""
            End If
            Dim browser As New ReportBrowser
            browser.showBrowser(_logininfo, _appInfo, _translator)
            Dim filepath = browser.getReportPath
            Dim templatename As String = browser.getTemplateName
            Dim templatelocale As String = browser.getTemplateLocale
            Dim ReportName As String = browser.getReportName
            browser = Nothing

            If Len(filepath) < 1 Then
                Return ""
            End If
            _online_status = 2
            Dim datafile As String
            Dim bvfilepath As String
            datafile = saveData2(filepath)
            bvfilepath = saveBVdata(filepath)
            Logger.log("datafile: " & datafile)
            Logger.log("bvfile: " & bvfilepath)
            If Not File.Exists(datafile) Then
                MessageBox.Show(_tbtranslator.GetTranslation("message12"))
                Return ""
            End If
            Dim datafileInfo As New FileInfo(datafile)
            ' A zero-length file means the server returned no sample data.
            If datafileInfo.Length <= 0 Then
                MessageBox.Show(_tbtranslator.GetTranslation("message34"))
                Return ""
            End If

            ' Registering the report first lets later lookups by path, such as getIndex in
            ' template_Open and getReportInfo in documentChanged, find it.
            cRm.setvalues(filepath, datafile, ReportName, bvfilepath)
            getTBLoadXML(filepath, datafile, bvfilepath)
            _mu.setTemplate()
            _mu.initializeMenuTemplate()
            If templatename.Length > 0 Then
                _mu.ReportLoaded(ReportName, False)
                If templatename = "<New>" Then
                    _app.Documents.Add(Template:="Normal", NewTemplate:=False, DocumentType:=0)
                    ' The new blank document is mapped with an empty template name, so
                    ' template-save actions that need a name return without doing anything.
                    cTm.add(cTm.getNewIndex, filepath, "", _app.Application.ActiveDocument.FullName, templatelocale)
                    _mu.setAppCaption(ReportName, "")
                    _mu.ReportLoaded(ReportName, False)
                    Return datafile
                End If
                template_Open(filepath, templatename, templatelocale)
                _mu.TemplateLoaded(ReportName, templatename)
                _online_status = 3
            Else
                _mu.ReportLoaded(ReportName, False)
                cTm.add(cTm.getNewIndex, filepath, "", _app.Application.ActiveDocument.FullName, templatelocale)
                _mu.setAppCaption(ReportName, "")
            End If
            Logger.log("showBrowser end")
            Return datafile
        Catch ex As Exception
            MessageBox.Show(_tbtranslator.GetTranslation("message12"))
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Downloads the named template into the report's folder under a fresh "templateN.rtf" name,
    ''' maps it, and opens it. It returns early if that template is already mapped and its file is
    ''' open. A never-saved, unmodified active document (its Name equals its FullName) is closed
    ''' afterwards, so the template takes its place.
    ''' </summary>
    Public Sub template_Open(ByVal pReportPath As String, ByVal pTemplateName As String, ByVal pLocale As String)
        Logger.log("template_Open start")
        Logger.log("pReportPath :" & pReportPath)
        Dim flag As Boolean
        Dim templatepath As String = ""
        Dim opentemplatepath As String = ""

        If _app.ActiveDocument.Name = _app.ActiveDocument.FullName And _app.ActiveDocument.Saved Then
            flag = True
            opentemplatepath = _app.ActiveDocument.FullName
        Else
            flag = False
        End If
        Dim indexNum As Integer
        Dim dirPath As String = getWorkDirectory() & "\" & cRm.getIndex(pReportPath)
        Logger.log("dirPath :" & dirPath)
        If Not IO.Directory.Exists(dirPath) Then
            IO.Directory.CreateDirectory(dirPath)
        End If
        Dim indexTemplate As Integer = cTm.getIndex(pReportPath, pTemplateName)
        ' An index of 0 is treated as no existing mapping.
        If indexTemplate <> 0 Then
            templatepath = dirPath & "\" & getTemplateName(indexTemplate)
            If checkIsDocOpen(templatepath) Then
                Exit Sub
            End If
        End If
        Dim c As Integer = 0
        Do
            indexNum = cTm.getNewIndex()
            templatepath = dirPath & "\" & getTemplateName(indexNum)
            If Not isDocumentOpen(templatepath) Then
                Exit Do
            End If
            c += 1
            ' The search stops after 101 tries, and the last candidate path is used even if it is
            ' open.
            If c > 100 Then Exit Do
        Loop
        'download template
        Dim t As TemplateHandler = New TemplateHandler(_logininfo)
        t.download(pReportPath, pTemplateName, pLocale, templatepath)

        Logger.log("Module_starter template_Open pLocale: " & pLocale)
        cTm.add(indexNum, pReportPath, pTemplateName, templatepath, pLocale)

        ' Revert:=True makes Word reload the file from disk when a document with that path is
        ' already open.
        _app.Application.Documents.Open(templatepath, Revert:=True)
        If flag Then
            closeDocument(opentemplatepath)
        End If
        Logger.log("template_Open end")
    End Sub

    Private Function getTemplateName(ByVal pIndex As Integer) As String
        ' For example index 5 gives "template5.rtf".
        Return "template" & pIndex & ".rtf"
    End Function

    ''' <summary>
    ''' Uploads the active mapped template back to the server. Pending post-save handling runs
    ''' first, so a rename from a prior Save As is reflected. Documents without a template name are
    ''' ignored. The saved RTF is copied to a fixed temp file, which is passed to
    ''' TemplateHandler.update with the mapped report path, template name and locale.
    ''' </summary>
    Public Sub On_Menu_Template_Save()
        Dim templatepath As String
        Try
            InCaseFileSaved()
            Dim templatename = cTm.getTemplateName(_app.ActiveDocument.FullName)
            If Len(templatename) < 1 Then
                Exit Sub
            End If
            ' One fixed temp name is reused and deleted before each copy.
            templatepath = getWorkDirectory() & "\template_tmp.rtf"
            If Not saveAsRTF() Then
                Exit Sub
            End If
            ' A save under a new .rtf name moves the mapping to it before the lookup below.
            InCaseFileSaved()
            If IO.File.Exists(templatepath) Then
                IO.File.Delete(templatepath)
            End If
            IO.File.Copy(_app.ActiveDocument.FullName, templatepath)

            ' The name found before saving is kept for the success message.
            Dim ot As String = templatename
            Dim tif As Template_info = cTm.getTemplateInfo(_app.ActiveDocument.FullName)
            Dim t As TemplateHandler = New TemplateHandler(_logininfo)
            Dim result As Boolean = t.update(tif.report_path, tif.template_name, tif.locale, templatepath)
            If result Then
                MessageBox.Show(_tbtranslator.GetTranslation("menu.publish_template") & " " & ot)
            Else
                MessageBox.Show(_tbtranslator.GetTranslation("message33"))
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    ''' <summary>
    ''' Uploads the active document as a new template of its report. A document that is not RTF is
    ''' first saved through saveTemplate. The name and locale come from a dialog, where an empty
    ''' name cancels. The name is checked against the report's existing templates and message13 asks
    ''' before a duplicate. After the upload the document is mapped as a new entry under the new
    ''' name.
    ''' </summary>
    Public Sub On_Menu_Template_Save_New()
        Try
            InCaseFileSaved()

            'cr: current report
            'ct: current template
            Dim crpath As String = cTm.getReportPath(_app.ActiveDocument.FullName)
            Dim cr = Me.getReportObj(crpath)
            Dim ct = cTm.getTemplateInfo(_app.ActiveDocument.FullName)

            Dim ri As Report_info = cRm.getReportInfo(crpath)
            Dim reportname As String = ri.reporttitle
            'if the user don't save this template, save it, otherwise do not save
            If Right(_app.ActiveDocument.FullName, 4) <> ".rtf" Then
                If Not saveTemplate() Then
                    Exit Sub
                End If
            End If

            Dim strLocale As String

            Logger.log("Module_starter On_Menu_Template_Save_New tif.locale: " & ct.locale)
            strLocale = ct.locale
            ' With no stored locale, the locale falls back to TBProperty.RunLocale.
            If strLocale.Length < 1 Then
                Dim tBProperty As New TalmeTix.TBProperty
                strLocale = tBProperty.RunLocale
            End If
            'Show a screen to accept template name
            Dim frmName As New Form_template_save_new
            frmName.setLocale(strLocale)
            frmName.setTranslator(_tbtranslator)
            frmName.ShowDialog()
            mSaveNew_Label = frmName.getTemplateName
            Dim NewLocaleStr As String = frmName.getLocale()
            frmName.Dispose()
            If mSaveNew_Label.Length = 0 Then Exit Sub

            'Save the word document as .rtf
            If Not saveAsRTF() Then Exit Sub

            Dim count As Integer = cr.getReportTemplateCount()
            Dim boo As Boolean = False

            For a As Integer = 0 To count - 1
                Dim name As String = cr.getReportTemplateAtIndex(a).getName()
                If name = mSaveNew_Label Then
                    boo = True
                    Exit For
                End If
            Next
            If boo Then

                Dim ansvr As Integer
                ansvr = MsgBox(_tbtranslator.GetTranslation("message13"), MsgBoxStyle.OkCancel)
                If ansvr <> MsgBoxResult.Ok Then Exit Sub

            End If
            Dim tmppath As String
            ' The temp name adds "_tmp.rtf" to the full document name; for example "Sales.rtf"
            ' becomes "Sales.rtf_tmp.rtf".
            tmppath = getWorkDirectory() & "\" & _app.ActiveDocument.Name & "_tmp.rtf"
            If IO.File.Exists(tmppath) Then
                IO.File.Delete(tmppath)
            End If
            Me.mSaveNew_FileName = _app.ActiveDocument.Name
            IO.File.Copy(_app.ActiveDocument.FullName, tmppath)
            Logger.log("Module_starter On_Menu_Template_Save_New mSaveNew_Label: " & mSaveNew_Label)
            Logger.log("Module_starter On_Menu_Template_Save_New mSaveNew_FileName: " & mSaveNew_FileName)
            Logger.log("Module_starter On_Menu_Template_Save_New newLocaleStr: " & NewLocaleStr)
            Logger.log("Module_starter On_Menu_Template_Save_New tmpFilePath: " & tmppath)

            cr.uploadNewReportTemplateFromFile(mSaveNew_Label, mSaveNew_FileName, "rtf", "", NewLocaleStr, tmppath)

            Dim strMessage As String
            strMessage = _tbtranslator.GetTranslation("message14")
            ' message14 carries "%1" for the new template name and "%2" for the report title.
            strMessage = Replace(strMessage, "%1", mSaveNew_Label)
            strMessage = Replace(strMessage, "%2", reportname)
            MessageBox.Show(strMessage)
            cTm.add(cTm.getNewIndex, crpath, mSaveNew_Label, _app.ActiveDocument.FullName, NewLocaleStr)
            _mu.TemplateLoaded(ri.reporttitle, mSaveNew_Label)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the text before the last backslash; "C:\a\b.rtf" gives "C:\a". With no backslash,
    ''' Substring gets -1, throws, and "" is returned.
    ''' </summary>
    Public Function getDirNameFromFilePath(ByVal path As String) As String
        Dim dirname As String
        Try
            dirname = path.Substring(0, path.LastIndexOf("\"))
        Catch ex As Exception
            dirname = ""
        End Try
        Return dirname
    End Function
    ''' <summary>
    ''' Copies the report's cached sample data file to a place the user picks. The default name is
    ''' the report title plus ".xml", blank if the proper-cased name contains "?". The dialog starts
    ''' in the active document's folder.
    ''' </summary>
    Public Sub saveData()
        Dim sourcefile As String
        Dim savedpath As String

        Try
            Logger.log("saveData start")
            InCaseFileSaved()
            Dim crpath As String = Me.cTm.getReportPath(Me._app.ActiveDocument.FullName)
            Dim ri As Report_info = cRm.getReportInfo(crpath)
            Dim reportname As String = ri.reporttitle
            Dim dirname As String = getDirNameFromFilePath(Me._app.ActiveDocument.FullName)

            Dim dlg As New SaveFileDialog
            Dim strFileName As String = reportname & ".xml"
            Dim str As String = StrConv(strFileName, VbStrConv.ProperCase)
            If InStr(str, "?") > 0 Then
                strFileName = ""
            End If

            dlg.DefaultExt = "*.xml"
            dlg.Filter = _tbtranslator.GetTranslation("xmlfiles") & "|*.xml"
            dlg.FileName = strFileName
            dlg.InitialDirectory = dirname
            dlg.RestoreDirectory = True
            dlg.OverwritePrompt = True
            dlg.CheckPathExists = True

            savedpath = ""
            If DialogResult.OK = dlg.ShowDialog Then
                savedpath = dlg.FileName
                Logger.log("saveData OK clicked")
            End If
            If savedpath = "" Then Exit Sub

            sourcefile = ri.datafilepath
            ' The dialog already asked before overwriting, so the copy overwrites an existing
            ' file.
            File.Copy(sourcefile, savedpath, True)
            Logger.log("saveData file copied")
            MessageBox.Show(_tbtranslator.GetTranslation("message15"))
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    'If this document is closed, let CTM_Remove do the task
    Private Sub _app_DocumentBeforeClose(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef Cancel As Boolean) Handles _app.DocumentBeforeClose
        Logger.log("Manager _app_DocumentBeforeClose ", "blue")
        ' Runs only when logged in, since checkLoggedIn requires the ApplicationInfo that login
        ' creates.
        If checkLoggedIn() Then cTm.remove(Doc.FullName)
    End Sub

    'If this document is saved
    Private Sub _app_DocumentBeforeSave(ByVal Doc As Microsoft.Office.Interop.Word.Document, ByRef SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles _app.DocumentBeforeSave
        Logger.log("Manager _app_DocumentBeforeSave ", "blue")
        ' Before the save the document's new path is not yet available, so only a flag is set;
        ' InCaseFileSaved does the work on the next window activation or menu action.
        _Save_flg = True
        documentBeforeSave()
    End Sub

    Private Sub _app_DocumentChange() Handles _app.DocumentChange

    End Sub
    'If _Save_flg ON, update menu.
    Public Sub InCaseFileSaved()
        If _Save_flg Then
            Me.documentAfterSave()
        End If
        _Save_flg = False
    End Sub
    ''' <summary>
    ''' Each call builds a new ApplicationInfo and translator, with the locale taken from
    ''' TBProperty.UILocale. Credentials, web directory, proxies and the NTLM flag are copied only
    ''' when the login screen validated the user; the return value is that validation result.
    ''' </summary>
    Public Function showLoginDialog() As Boolean
        Me._appInfo = New TelvaNia.ApplicationInfo()
        _appInfo.SetApplicationName("Analyzer For Word")
        _translator = New TelvaNia.XliffTranslator()
        Dim fileTranslationAgent As New TelvaNia.FileTranslationAgent()
        _translator.addTranslationAgent(fileTranslationAgent)

        Dim lclTbproperty = New TalmeTix.TBProperty

        _translator.setCurrentLocale(lclTbproperty.UILocale)

        Dim ls As SollaNor.LoginScreen
        ls = New SollaNor.LoginScreen()
        ls = New SollaNor.LoginScreen()
        ls.setAppInfo(_appInfo)
        ls.initializeReportServerLocations()
        ls.setTranslator(_translator)
        ls.ConfigNTLM = lclTbproperty.IsNTLM
        ls.showDlg()
        If ls.isUserValidated Then

            _logininfo.user = ls.getUsername
            _logininfo.password = ls.getPassword
            _logininfo.webdir = ls.getReportServerWebDir
            Me._logininfo.webproxy = ls.getWebProxy

            Me._logininfo.isNTLM = ls.getIsNTLM

            _logininfo.gatewayproxy = ls.getGatewayProxy()
        End If

        Return ls.isUserValidated
    End Function
    ''' <summary>
    ''' Returns True after saving as RTF, or after saving in place when the document is already
    ''' ".rtf". Returns False when the user cancels the prompt or dialog, or picks a name not ending
    ''' in ".rtf" (message17). The default name is built as in saveAsRTF, with "TemplateBuilder.rtf"
    ''' as fallback and a blank name when "?" appears.
    ''' </summary>
    Public Function saveTemplate() As Boolean

        If Right(_app.ActiveDocument.FullName, 4) = ".rtf" Then
            _app.ActiveDocument.Save()
        Else
            If MessageBox.Show(_tbtranslator.GetTranslation("message16").Replace("\n", vbNewLine), "", MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = DialogResult.Cancel Then
                Return False
            End If

            Dim location As String = ""
            Dim dirname As String = getDirNameFromFilePath(_app.ActiveDocument.FullName)
            Dim prename As String = ""
            If InStr(_app.ActiveDocument.Name, ".") > 0 Then
                prename = Left(_app.ActiveDocument.Name, InStr(_app.ActiveDocument.Name, ".")) & "rtf"
            Else
                prename = "TemplateBuilder.rtf"
            End If
            Dim str As String = StrConv(prename, VbStrConv.ProperCase)
            If InStr(str, "?") > 0 Then
                prename = ""
            End If
            Dim dlg As New SaveFileDialog

            dlg.DefaultExt = "*.rtf"
            dlg.Filter = _tbtranslator.GetTranslation("rtffiles") & "|*.rtf"
            dlg.FileName = prename
            dlg.InitialDirectory = dirname
            dlg.RestoreDirectory = True
            dlg.OverwritePrompt = True
            dlg.CheckPathExists = True

            If DialogResult.OK = dlg.ShowDialog Then
                location = dlg.FileName
            End If
            If location = "" Then
                Return False
            End If

            If Right(location, 4) <> ".rtf" Then
                MessageBox.Show(_tbtranslator.GetTranslation("message17"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
            _app.ActiveDocument.SaveAs(FileName:=location, FileFormat:=wdFormatRTF)
        End If
        Return True
    End Function

#Region "Parameter Form"
    ''' <summary>
    ''' parameterPreview replaces this form, and WithEvents moves the click handler to the new
    ''' instance.
    ''' </summary>
    Public WithEvents _pf As New TBParameterPreview.Form_param
    'Execute preview
    Public Sub _pf_submittclicked(sender As Object, e As System.EventArgs) Handles _pf.Eclickrunview
        If Not Me.saveTemplate Then
            Exit Sub
        End If

        Try

            Dim runner As New TBRunner.Runner
            runner.translator = _translator
            Dim tr = runner.runTBPreview(_datafile, Me._app.ActiveDocument.FullName, "PDF", "")

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' Always returns False. Does nothing while the form is visible. Otherwise it builds a web
    ''' client from the gateway proxy and credentials and a new parameter form, and points _datafile
    ''' at the report's data file. When the form's setup returns True the dialog is shown and its
    ''' run event starts the preview; otherwise data is fetched with an empty parameter list and the
    ''' preview runs directly if that succeeds.
    ''' </summary>
    Public Function parameterPreview() As Boolean
        Try
            Logger.log("parameterPreview start ")
            If _pf.Visible Then
                Return False
            End If
            Dim reportpath As String = cTm.getReportPath(_app.ActiveDocument.FullName)
            Logger.log("parameterPreview 1 ")
            Dim c As New FenvoNix.BipPublicSC
            Logger.log("parameterPreview 2 ")
            c.proxy = _logininfo.gatewayproxy.getProxy()
            Logger.log("parameterPreview 3 ")
            If _logininfo.gatewayproxy.isNTML Then
                c.setNTLM()
            End If
            c.Server = _logininfo.webdir
            c.UserId = _logininfo.user
            c.Passwd = _logininfo.password
            Logger.log("parameterPreview 4 ")
            _pf = New TBParameterPreview.Form_param
            _pf.webclient = c
            _pf.reportpath = reportpath
            _pf.filepath = getDataFilePath(reportpath)
            _datafile = _pf.filepath
            If Me._pf.setup(_translator) Then
                _pf.showDlg()
            Else
                If c.getReportData(reportpath, _datafile, New System.Collections.Generic.List(Of FenvoNix.ParamItem)) Then
                    _pf_submittclicked(Me, EventArgs.Empty)
                End If
            End If
            Logger.log("parameterPreview end ")
        Catch ex As Exception
            Logger.log("parameterPreview: " & ex.Message)
        End Try
        Return False
    End Function


#End Region
    ''' <summary>
    ''' Activating a window processes a pending save, which lets the DocumentBeforeSave handler
    ''' defer its work to this point.
    ''' </summary>
    Private Sub _app_WindowActivate(ByVal Doc As Document, ByVal Wn As Window) Handles _app.WindowActivate
        Logger.log("Manager _app_WindowActivate ", "blue")
        InCaseFileSaved()

    End Sub
End Class
