' Connects an Excel session to a report server: it logs in, lets the user pick a report and
' template, downloads the report's sample data and bv file into a per-report work folder, and
' uploads edited workbooks back to the server as templates. Two maps hold the shared state. cTm
' links open workbook paths to a report path, template name and locale, and cRm links report paths
' to a title and to data and bv file paths. startAL, which showLogin calls, creates those maps,
' and showLoginDialog fills the login info that every server call reads, so both must run before
' the menu actions. Excel events feed back in: a before-save raises _Save_flg, and InCaseFileSaved
' later replays documentAfterSave so that a renamed workbook keeps its mapping, while
' _online_status records how far the session has got.
Imports Word = Microsoft.Office.Interop.Word
Imports Excel = Microsoft.Office.Interop.Excel
Imports System.IO
Imports TelvaNia
Imports SollaNor
Imports TBXDOReportModel
Imports TalmeTix
Imports FenvoNix
Imports TBParameterPreview
Imports TBRunner

Public Class Manager4SELNORIA

    ''' <summary>
    ''' Path of the downloaded data file for the current report; getTBLoadXML, documentChanged and
    ''' parameterPreview set it, and the preview run reads it.
    ''' </summary>
    Dim _datafile As String = ""
    ''' <summary>
    ''' Path of the bv file paired with _datafile; getTBLoadXML and documentChanged set it together
    ''' with the data path.
    ''' </summary>
    Dim _bvfile As String = ""

    ''' <summary>
    ''' Supplies the message texts for this class's dialogs and is set by the constructor or
    ''' setTranslator; it is separate from _translator, which showLoginDialog builds and hands to
    ''' the browser, runner and parameter form.
    ''' </summary>
    Private _tbtranslator As XliffTranslator
    Public Const modeDot As Boolean = False
    Public _appInfo As ApplicationInfo
    Public _translator As XliffTranslator
    Public gatewayProxy As TBXDOServiceGateway.Client

    Public mREPORTPATH As String

    Public _loginInfo As New LoginInfo

    Private Const xlExcel8 As Integer = &H38
    ''' <summary>
    ''' Passed to SaveAs so the file is written in the .xls format that the save methods require as
    ''' the extension.
    ''' </summary>
    Private Const xlWorkbookNormal As Integer = -4143 ' From enum XlFileFormat

    Dim _online_status As Byte = 0 '0: not take over or not logged in
    '1: logged in
    '2: Report Selected
    '3: Template Selected

    Public mTemplateIndex As Integer
    Public mSaveNew_Label As String
    Public mSaveNew_FileName As String

    Private mReportTrans As String
    Private mTemplateTrans As String

    ''' <summary>
    ''' Declared WithEvents so the workbook event handlers at the end of the class receive this
    ''' Excel instance's events.
    ''' </summary>
    Private WithEvents _app As Excel.Application
    ''' <summary>
    ''' Both names start with a backslash so they append directly to the folder returned by
    ''' getReportDir.
    ''' </summary>
    Public Const DFNAME As String = "\download_data.xml"
    Public Const BVFNAME As String = "\bv.xml"

    Public mWorkDir As String
    ''' <summary>
    ''' Created in startAL and set to Nothing by showLogout, so the document and menu methods rely
    ''' on a login having happened first.
    ''' </summary>
    Public cTm As ExcelTemplate_map
    Public cRm As Report_map

    ''' <summary>
    ''' Full name of the active workbook captured just before a save; documentAfterSave compares it
    ''' with the name after the save and then clears it.
    ''' </summary>
    Public mBeforeDocumentPath As String

    Private _Is2007 As Boolean
    ''' <summary>
    ''' Raised by the before-save event and lowered by InCaseFileSaved, so documentAfterSave runs
    ''' once per save, on the next activation or menu action.
    ''' </summary>
    Private _Save_flg As Boolean = False

    ''' <summary>
    ''' The parameter form whose Eclickrunview event runs the preview; parameterPreview assigns a
    ''' new instance, and because the field is WithEvents the handler moves to the new form.
    ''' </summary>
    Public WithEvents _pf As New Form_param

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

    Public Function checkLoggedIn() As Boolean
        ' Counts as logged in only when an ApplicationInfo exists and showLoginDialog stored a
        ' non-empty user name.
        If _appInfo Is Nothing Or _loginInfo.user.Length = 0 Then
            Return False
        End If
        Return True
    End Function

    Public Sub getTBLoadXML(ByVal pRPath As String, Optional ByVal pdata As String = "", Optional ByVal pbv As String = "")
        ' Acts only when the report path differs from the one loaded last, so repeat calls for the
        ' same report keep the current file pair. Given a data path, it takes both paths from the
        ' arguments; otherwise it takes them from cRm's record for the report.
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

    Public Function changeLocane4Online(ByVal pstr As String) As String
        ' Turns a locale such as en_US into en-US.
        Return pstr.Replace("_", "-")
    End Function

    Public Function getFilename() As String
        Dim fname As String
        ' Joins day of year, month, day, hour, minute and second with no padding, e.g. March 5 at
        ' 09:07:03 gives 64, 3, 5, 9, 7, 3, which is "6435973".
        fname = DatePart("y", Now) & DatePart("m", Now) & DatePart("d", Now) & DatePart("h", Now) & DatePart("n", Now) & DatePart("s", Now)
        Return fname
    End Function

    Public Function checkIsDocOpen(ByVal pPath As String) As Boolean
        Logger.log("checkIsDocOpen start", "blue")
        Dim b As Boolean = False
        ' Excel's Workbooks collection is 1-based, hence 1 To Count. A match on the full path is
        ' also activated, so a caller that gets True finds it as the active workbook.
        For ct As Integer = 1 To _app.Workbooks.Count
            If pPath = _app.Workbooks(ct).FullName Then
                CType(_app.Workbooks(ct), Excel._Workbook).Activate()
                b = True
                Exit For
            End If
        Next
        Logger.log("checkIsDocOpen end", "blue")
        Return b
    End Function

    Public Function saveAsExcel() As Boolean
        ' Only a name ending in .xls is saved in place. Any other name, including .xlsx or an
        ' unsaved book, is offered a conversion, and Cancel returns False so the caller stops.
        If Right(_app.ActiveWorkbook.FullName, 4) <> ".xls" Then
            If MessageBox.Show(_tbtranslator.GetTranslation("message38"), "", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then
                Return False
            End If

            Dim fullpath, fpath, fname As String
            Dim initdir As String = ""
            fullpath = _app.ActiveWorkbook.FullName
            ' initdir is the folder of the current file, or empty when the path has no backslash
            ' after its first character.
            If fullpath.LastIndexOf("\") > 0 Then
                initdir = fullpath.Substring(0, fullpath.LastIndexOf("\"))
            End If

            ' Keeps the name up to and including the first dot and appends xls, e.g. Sales.v2.xlsx
            ' has its first dot at position 6, so Left gives "Sales." and the result is Sales.xls;
            ' a name without a dot becomes Template.xls.
            If InStr(_app.ActiveWorkbook.Name, ".") > 0 Then
                fname = Left(_app.ActiveWorkbook.Name, InStr(_app.ActiveWorkbook.Name, ".")) & "xls"
            Else
                fname = "Template.xls"
            End If

            ' StrConv changes only the copy it returns. A ? in that proper-cased copy makes the
            ' default name be used.
            Dim tmp As String = StrConv(fname, VbStrConv.ProperCase)
            If InStr(tmp, "?") > 0 Then
                fname = "Template.xls"
            End If

            fpath = initdir & "\" & fname
            ' SaveAs raises WorkbookBeforeSave, so _Save_flg goes up and the mapping moves on the
            ' next InCaseFileSaved.
            _app.ActiveWorkbook.SaveAs(fpath, xlWorkbookNormal)
        Else
            _app.ActiveWorkbook.Save()
        End If
        Return True
    End Function

    Public Function getWorkDirectory() As String
        Return getWorkDirectoryFromReg()
    End Function

    Private Function getWorkDirectoryFromReg() As String
        ' The work directory comes from TBPath; every report folder and temporary copy in this
        ' class lives under it.
        Dim tbp As New TBPath
        Return tbp.getETBTMPPath()
    End Function

    Public Function documentChanged() As String
        Logger.log("documentChanged start", "blue")
        ' Works out the session state for the now active workbook and returns its data file path,
        ' or an empty string when the workbook is not tied to a report. When logged out it clears
        ' the caption and sets status 0.
        If Not checkLoggedIn() Then
            _app.Caption = ""
            _online_status = 0
            Return ""
        End If
        Logger.log("documentChanged 1")
        Logger.log("documentChanged _app.ActiveWorkbook.FullName: " & _app.ActiveWorkbook.FullName)

        Dim pReportPath As String
        Dim ri As Report_info
        Dim tmpl As String
        ' A workbook unknown to cTm is a plain workbook in a logged-in session, so status 1 and no
        ' caption.
        Dim tif As Template_info = cTm.getTemplateInfo(_app.ActiveWorkbook.FullName)
        If tif Is Nothing Then
            _app.Caption = ""
            _online_status = 1
            Return ""
        End If

        pReportPath = tif.report_path
        Logger.log("documentChanged REPORTPATH: " & pReportPath)
        ri = cRm.getReportInfo(pReportPath)
        ' A template mapping whose report has no record in cRm also falls back to status 1.
        If ri Is Nothing Then
            _online_status = 1
            _app.Caption = ""
            Return ""
        End If

        _online_status = 2
        If Len(pReportPath) > 0 Then
            _app.Caption = ri.reporttitle
            _datafile = ri.datafilepath
            ' Dir returns empty when the data file is gone from disk. Both files are then
            ' downloaded again into the report folder; otherwise the recorded bv path is reused.
            If Len(Dir(ri.datafilepath)) < 1 Then
                _datafile = saveData2(pReportPath)
                _bvfile = saveBVdata(pReportPath)
            Else
                _bvfile = ri.bvfilepath
            End If
            ' getTBLoadXML stores these paths only when the report differs from mREPORTPATH.
            getTBLoadXML(pReportPath, _datafile, _bvfile)
            tmpl = cTm.getTemplateName(_app.ActiveWorkbook.FullName)
            ' A mapping with a template name means the workbook is a server template (status 3); a
            ' mapping with an empty name, as showBrowser adds, stays at 2.
            If tmpl.Length > 0 Then
                _online_status = 3
            End If
        Else
            _app.Caption = ""
        End If
        Logger.log("documentChanged end", "blue")
        Return _datafile
    End Function

    Public Sub documentBeforeClose()
        If Not checkLoggedIn() Then
            Return
        End If
        ' Removes the active workbook's entry from cTm so that the path no longer resolves to a
        ' report.
        cTm.remove(_app.ActiveWorkbook.FullName)
    End Sub

    Public Sub closeDocument(ByVal pFullName As String)
        ' An empty name is ignored; otherwise only the first workbook with exactly this full name
        ' is closed.
        If pFullName = "" Then
            Return
        End If
        For ct As Integer = 1 To _app.Workbooks.Count
            If _app.Workbooks(ct).FullName = pFullName Then
                _app.Workbooks(ct).Close()
                Exit For
            End If
        Next
    End Sub

    Public Function isDocumentOpen(ByVal pFullName As String) As Boolean
        Logger.log("isDocumentOpen start", "blue")
        Dim b As Boolean = False
        ' Same search as checkIsDocOpen but without activating the match; template_Open uses it to
        ' find a free file name.
        For ct As Integer = 1 To _app.Application.Workbooks.Count
            If _app.Application.Workbooks(ct).FullName = pFullName Then
                b = True
                Exit For
            End If
        Next
        Logger.log("isDocumentOpen end", "blue")
        Return b
    End Function

    Public Sub documentBeforeSave()
        ' A Save As changes FullName, so documentAfterSave detects a rename by comparing with the
        ' name kept here.
        mBeforeDocumentPath = _app.ActiveWorkbook.FullName
    End Sub

    ''' <summary>
    ''' Handles a save after Excel has finished it. WorkbookBeforeSave only records the old path and
    ''' raises _Save_flg, and InCaseFileSaved calls this later. If a Save As changed the path and
    ''' the old file is no longer open, the mapping moves to the new path. It keeps the report path,
    ''' template name and locale but gets a new index. A workbook with no mapping has none to move.
    ''' </summary>
    Public Sub documentAfterSave()
        Logger.log("documentAfterSave start", "blue")
        ' Before startAL has created the map there is no mapping to move.
        If cTm Is Nothing Then
            Return
        End If
        Logger.log("documentAfterSave stamBeforeDocumentPath: " & mBeforeDocumentPath)
        Logger.log("documentAfterSave _app.ActiveWorkbook.FullName: " & _app.ActiveWorkbook.FullName)
        ' And evaluates all three parts. A move needs a changed name, a non-empty old name and a
        ' cTm entry for the old name, e.g. template3.xls saved as Sales.xls moves template3's
        ' record to Sales.xls.
        If Not mBeforeDocumentPath = _app.ActiveWorkbook.FullName And mBeforeDocumentPath.Length > 0 And cTm.IsFileExists(mBeforeDocumentPath) Then
            Dim localestr, pReportPath, pTemplateName As String
            Dim tif As Template_info
            ' If the old file is still open in Excel, its record still applies to it, so nothing
            ' moves.
            For ct As Integer = 1 To _app.Workbooks.Count
                If _app.Workbooks(ct).FullName = mBeforeDocumentPath Then
                    Return
                End If
            Next
            pReportPath = cTm.getReportPath(mBeforeDocumentPath)
            pTemplateName = cTm.getTemplateName(mBeforeDocumentPath)
            Logger.log("documentAfterSave REPORTPATH: " & pReportPath)
            Logger.log("documentAfterSave TEMPLATENAME: " & pTemplateName)
            tif = cTm.getTemplateInfo(mBeforeDocumentPath)
            localestr = tif.locale
            ' The old entry is removed before the new one is added, so the old path stops
            ' resolving; the new record gets a fresh index from getNewIndex.
            cTm.remove(mBeforeDocumentPath)
            cTm.add(cTm.getNewIndex, pReportPath, pTemplateName, _app.ActiveWorkbook.FullName, localestr)
        End If
        ' Cleared on every path that reaches here, so a later plain Save is not taken for a
        ' rename.
        mBeforeDocumentPath = ""
        Logger.log("documentAfterSave end", "blue")
    End Sub

    Public Function getReportObj(ByVal pReportPath As String) As Report
        ' Builds a Report bound to the login's server folder, user and password, and loads the
        ' given report. Without a login it shows a prompt and returns Nothing.
        If _appInfo Is Nothing Then
            MsgBox("Please Login", MsgBoxStyle.OkOnly)
            Return Nothing
        End If
        _appInfo.registerReportServerDynamic(_loginInfo.webdir)
        ' The gateway client is built once and reused; showLogout drops it, so the next login
        ' builds one with that login's NTLM setting.
        If gatewayProxy Is Nothing Then
            gatewayProxy = New TBXDOServiceGateway.Client()
            If _loginInfo.isNTLM Then
                gatewayProxy.setNTLM()
            End If
        End If
        Dim rObj As New Report
        rObj.setAppInfo(_appInfo)
        rObj.setGatewayProxy(gatewayProxy)
        rObj.setUsername(_loginInfo.user)
        rObj.setPassword(_loginInfo.password)
        rObj.setReportServerWebDir(_loginInfo.webdir)
        rObj.loadReport(pReportPath)
        Return rObj
    End Function

    Private Function getReportDir(ByVal pReportPath As String) As String
        ' Each report gets a numbered subfolder named after cRm's index for its path, e.g. index 4
        ' gives the work directory plus \4. Both levels are created when missing.
        Dim dirPath As String = getWorkDirectory()
        If Not Directory.Exists(dirPath) Then
            Directory.CreateDirectory(dirPath)
        End If
        dirPath = dirPath & "\" & cRm.getIndex(pReportPath).ToString()
        If Not Directory.Exists(dirPath) Then
            Directory.CreateDirectory(dirPath)
        End If
        Return dirPath
    End Function

    Public Function getDataFilePath(ByVal pReportPath As String) As String
        Return getReportDir(pReportPath) & DFNAME
    End Function

    Public Function saveBVdata(ByVal pReportPath As String) As String
        ' ret is set before the download, so the bv path is returned even if the download throws,
        ' and any failure produces no message.
        Dim ret As String = ""
        Try
            Dim bvpath As String = getBVfilePath(pReportPath)
            ret = bvpath
            ' The old file is deleted first, so a failed download leaves no file from an earlier
            ' run.
            If System.IO.File.Exists(bvpath) Then
                System.IO.File.Delete(bvpath)
            End If
            Dim webclient As New BipPublicSC
            webclient.proxy = _loginInfo.webproxy
            If _loginInfo.isNTLM Then
                webclient.setNTLM()
            End If
            webclient.UserId = _loginInfo.user
            webclient.Passwd = _loginInfo.password
            webclient.Server = _loginInfo.webdir
            webclient.saveBVfile(pReportPath, bvpath)
        Catch ex As Exception
        End Try
        Return ret
    End Function

    Public Function getBVfilePath(ByVal pReportPath As String) As String
        Return getReportDir(pReportPath) & BVFNAME
    End Function

    Public Function saveData2(ByVal pReportPath As String) As String
        Dim ret As String = ""
        ' Returns the data path only after the download succeeds. On an error it shows the message
        ' and returns an empty string, which showBrowser then treats as a missing data file.
        Try
            Dim datapath As String = getDataFilePath(pReportPath)
            If System.IO.File.Exists(datapath) Then
                System.IO.File.Delete(datapath)
            End If
            Dim webclient As New BipPublicSC
            webclient.proxy = _loginInfo.webproxy
            If _loginInfo.isNTLM Then
                webclient.setNTLM()
            End If
            webclient.UserId = _loginInfo.user
            webclient.Passwd = _loginInfo.password
            webclient.Server = _loginInfo.webdir
            webclient.getReportSampleData(pReportPath, datapath)
            ret = datapath
            ' Keeps a _bk copy of the fresh download next to it, replacing any earlier copy.
            If System.IO.File.Exists(datapath & "_bk") Then
                System.IO.File.Delete(datapath & "_bk")
            End If
            FileCopy(datapath, datapath & "_bk")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Stores the translator and the Excel application; startAL and showLogin create the maps and
    ''' login state later.
    ''' </summary>
    Public Sub New(ByRef app As Excel.Application, ByVal translator As XliffTranslator)
        _tbtranslator = translator
        _app = app
        setup()

    End Sub

    ''' <summary>
    ''' Leaves _app and _tbtranslator unset; setApp and setTranslator can supply them afterwards.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub setTranslator(ByVal translator As XliffTranslator)
        _tbtranslator = translator
    End Sub
    Public Sub setApp(ByRef app As Excel.Application)
        _app = app
    End Sub
    Public Sub updateMenu()
        setup()
    End Sub


    Private Sub setup()

    End Sub
    Public Sub showLogout()
        ' Drops all login state and returns to status 0. Captions are cleared while cTm still
        ' exists, before the map is released.
        _appInfo = Nothing
        _translator = Nothing
        _loginInfo.clean()
        gatewayProxy = Nothing
        If cTm IsNot Nothing Then
            cTm.clearDocumentCaptions()
        End If
        cTm = Nothing
        cRm = Nothing
        _online_status = 0
    End Sub

    Public Sub startAL()
        ' Lowers the pending-save flag and creates each map only when it is absent, so a repeated
        ' login keeps its mappings unless showLogout ran in between.
        _Save_flg = False

        If cTm Is Nothing Then
            cTm = New ExcelTemplate_map(_app)
        End If
        If cRm Is Nothing Then
            cRm = New Report_map()
        End If

        ' A failure in the registry reads does not stop the login, since the maps above already
        ' exist.
        Try
            Dim rt As New RegistryOnline
            If rt.getDebugStatus() Then
                Dim lf As New LoggerFactory
                lf.getLogger.setLogEnabled(True)
            End If

            _Is2007 = rt.getWord2007flg()

            setup()

        Catch ex As Exception
        End Try
    End Sub

    Public Function showLogin() As Boolean
        ' Login needs at least one sheet in Excel; otherwise it returns False before any state
        ' changes.
        If _app.Sheets.Count <= 0 Then
            Return False
        End If


        startAL()


        Dim b = showLoginDialog()

        ' A failed or cancelled dialog wipes any partial login info, so checkLoggedIn reports
        ' False.
        If b Then
            _online_status = 1

        Else
            _online_status = 0
            _loginInfo.clean()

        End If

        Return b

    End Function

    ''' <summary>
    ''' Lets the user pick a report and an optional template, downloads the data and bv files,
    ''' records them in cRm and maps a workbook in cTm. Returns the data file path, or an empty
    ''' string whenever it stops early.
    ''' </summary>
    Public Function showBrowser() As String

        Try


            Logger.log("SELNORIA showBrowser start", "blue")

            Logger.log("_app.Workbooks.Count: " & _app.Workbooks.Count.ToString)

            If _app.Workbooks.Count <= 0 Then

                Return ""
            End If

            Dim rb As New ReportBrowser
            rb.showBrowser(_loginInfo, _appInfo, _translator)
            Dim pReportPath As String = rb.getReportPath
            Dim pTemplateName, pLocale As String
            pTemplateName = rb.getTemplateName
            pLocale = rb.getTemplateLocale
            Logger.log("showBrowser template name: " & pTemplateName, "")
            Dim pReportTitle As String
            pReportTitle = rb.getReportName

            rb = Nothing

            ' An empty report path means the browser closed without a choice.
            If Len(pReportPath) < 1 Then

                Return ""
            End If
            _online_status = 2 'If report is selected then _online_status should be higher than 1(logged in)
            Dim datafile As String
            datafile = saveData2(pReportPath)
            Dim bvfile As String
            bvfile = saveBVdata(pReportPath)


            Logger.log("datafile: " & datafile)
            Logger.log("bvfile: " & bvfile)
            ' A missing file means the download failed and shows message12; an empty file shows
            ' message34. Both leave the status at 2.
            If Not System.IO.File.Exists(datafile) Then

                MessageBox.Show(_tbtranslator.GetTranslation("message12"))

                Return ""
            End If

            Dim fi As New System.IO.FileInfo(datafile)
            If fi.Length <= 0 Then
                MessageBox.Show(_tbtranslator.GetTranslation("message34"))
                Return ""
            End If


            ' cRm must hold the report before template_Open runs, because that method takes the
            ' report's folder index from it.
            cRm.setvalues(pReportPath, datafile, pReportTitle, bvfile)
            getTBLoadXML(pReportPath, datafile, bvfile)

            If pTemplateName.Length > 0 Then
                ' "<New>" maps the active workbook to the report with an empty template name and
                ' returns without setting a caption. The no-template branch below does the same
                ' mapping and also sets the caption.
                If pTemplateName = "<New>" Then
                    cTm.add(cTm.getNewIndex, pReportPath, "", _app.Application.ActiveWorkbook.FullName, pLocale)
                    Return datafile
                Else
                    ' template_Open downloads the template and opens it as its own workbook, which
                    ' is why the status becomes 3 here.
                    template_Open(pReportPath, pTemplateName, pLocale)
                    setAppCaption(pReportTitle, pTemplateName)
                    _online_status = 3
                End If
            Else
                cTm.add(cTm.getNewIndex, pReportPath, "", _app.Application.ActiveWorkbook.FullName, pLocale)
                setAppCaption(pReportTitle)

            End If

            Logger.log("SELNORIA showBrowser end", "blue")
            Return datafile
        Catch ex As Exception
            ' Any failure is logged, message12 is shown and an empty string returned, though the
            ' status may already have been set to 2.
            Logger.log(ex.Message, "red")
            MessageBox.Show(_tbtranslator.GetTranslation("message12"))
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Downloads a named template into the report's folder as templateN.xls, maps it in cTm and
    ''' opens it; a template already open is only activated.
    ''' </summary>
    Public Sub template_Open(ByVal pReportPath As String, ByVal pTemplateName As String, ByVal pLocale As String)

        Logger.log("template_Open start", "blue")
        Logger.log("pReportPath :" & pReportPath)
        Logger.log("pTemplateName :" & pTemplateName)
        'check for if the report is open and close it

        Dim isAppOpen As Boolean = False
        Dim appFullName As String = ""

        ' Name equal to FullName means the active book was never saved to disk. If it is also
        ' unmodified, it is a blank book, which is closed once the template opens.
        If _app.ActiveWorkbook.Name = _app.ActiveWorkbook.FullName And _app.ActiveWorkbook.Saved Then
            isAppOpen = True
            appFullName = _app.ActiveWorkbook.FullName
        End If
        Dim dirPath As String
        dirPath = getWorkDirectory() & "\" & cRm.getIndex(pReportPath)

        Logger.log("dirPath :" & dirPath)
        If Not Directory.Exists(dirPath) Then
            Directory.CreateDirectory(dirPath)
        End If

        Dim filepath As String = ""
        Dim ind As Integer
        ind = cTm.getIndex(pReportPath, pTemplateName)
        ' A non-zero index means cTm already knows this report and template, and if that file is
        ' open, activating it is enough.
        If ind <> 0 Then
            filepath = dirPath & "\" & getTemplateName(ind)
            If checkIsDocOpen(filepath) Then
                Return

            End If
        End If
        Dim newind As Integer
        Dim ct As Integer = 0
        ' Takes new indexes until templateN.xls is not an open workbook. After 101 tries the last
        ' candidate is kept.
        Do
            newind = cTm.getNewIndex
            filepath = dirPath & "\" & getTemplateName(newind)
            If Not isDocumentOpen(filepath) Then
                Exit Do
            End If
            ct = ct + 1
            If ct > 100 Then
                Exit Do
            End If
        Loop

        Try
            Dim tHandler As New TemplateHandler(_loginInfo)
            tHandler.download(pReportPath, pTemplateName, pLocale, filepath)
            Logger.log("Module_starter template_Open pLocale: " & pLocale)

            ' The record is added before Open, so the opened file already resolves through cTm to
            ' its report and template.
            cTm.add(newind, pReportPath, pTemplateName, filepath, pLocale)
            _app.Application.Workbooks.Open(filepath)
            ' The blank book detected earlier is closed only after the template has opened.
            If isAppOpen Then
                closeDocument(appFullName)

            End If
        Catch ex As Exception
            Logger.log("template_Open: " & ex.Message, "red")
        End Try
        Logger.log("template_Open end", "blue")
    End Sub
    Private Function getTemplateName(ByVal pIndex As Integer) As String
        ' For example index 7 gives template7.xls.
        Return "template" & pIndex & ".xls"
    End Function
    ''' <summary>
    ''' Publishes the active workbook over its existing server template. It needs a template
    ''' mapping, converts the workbook to .xls when needed, then uploads a copy.
    ''' </summary>
    Public Sub On_Menu_Template_Save()
        Try

            ' Applies any pending save first, so the lookup below uses the workbook's current
            ' name.
            InCaseFileSaved()

            Dim tmpl As String
            tmpl = cTm.getTemplateName(_app.ActiveWorkbook.FullName)

            If tmpl.Length < 1 Then
                Exit Sub
            End If
            ' The upload reads template_tmp.xls in the work folder, which each run replaces,
            ' rather than the open workbook.
            Dim tmpFilePath As String = getWorkDirectory() & "\" & "template_tmp.xls"


            If Not saveAsExcel() Then
                Exit Sub
            End If
            ' A save under a new .xls name moves the mapping to it before the lookups below.
            InCaseFileSaved()


            If System.IO.File.Exists(tmpFilePath) Then
                System.IO.File.Delete(tmpFilePath)
            End If
            System.IO.File.Copy(_app.ActiveWorkbook.FullName, tmpFilePath)

            Dim templatename As String = tmpl
            Dim tif As Template_info = cTm.getTemplateInfo(_app.ActiveWorkbook.FullName)
            Dim th As New TemplateHandler(_loginInfo)
            ' Report path, template name and locale come from the mapping, so the update goes to
            ' the template the workbook was opened from.
            Dim b As Boolean = th.update(tif.report_path, tif.template_name, tif.locale, tmpFilePath)
            If b Then
                MessageBox.Show(_tbtranslator.GetTranslation("menu.publish_template") & " " & templatename)

            Else
                MessageBox.Show(_tbtranslator.GetTranslation("message33"))
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try


    End Sub
    ''' <summary>
    ''' Uploads the active workbook as a new template of its report, under a name and locale the
    ''' user picks. It asks before reusing a name the report already has, then maps the workbook to
    ''' the new template.
    ''' </summary>
    Public Sub On_Menu_Template_Save_New()
        Try

            InCaseFileSaved()

            Dim rp As String = cTm.getReportPath(_app.ActiveWorkbook.FullName)
            ' The Report object is loaded first so its template list can be checked for the chosen
            ' name.
            Dim rObj As Report = getReportObj(rp)

            Dim tif As Template_info = cTm.getTemplateInfo(_app.ActiveWorkbook.FullName)


            Dim ri As Report_info = cRm.getReportInfo(rp)

            Dim reporttitle As String = ri.reporttitle

            ' A workbook that is not .xls must first be saved as .xls through saveTemplate, and a
            ' cancel there ends the command.
            If Right(_app.ActiveWorkbook.FullName, 4) <> ".xls" Then
                If Not saveTemplate() Then
                    Return
                End If
            End If


            Dim localestr As String = tif.locale
            Logger.log("Module_starter On_Menu_Template_Save_New tif.locale: " & tif.locale)

            ' An empty mapped locale falls back to TBProperty.RunLocale as the dialog's default.
            If localestr.Length < 1 Then
                Dim tp As New TBProperty
                localestr = tp.RunLocale


            End If

            Dim f As New Form_template_save_new
            f.setLocale(localestr)
            f.setTranslator(_tbtranslator)
            f.ShowDialog()

            mSaveNew_Label = f.getTemplateName
            Dim newLocaleStr As String = f.getLocale()
            f.Dispose()

            ' An empty name ends the command without uploading.
            If mSaveNew_Label.Length = 0 Then
                Exit Sub
            End If

            ' Still needed after saveTemplate, because for an .xls workbook it saves in place, so
            ' the copy below holds the latest edits.
            If Not saveAsExcel() Then
                Return
            End If

            Dim tCount As Integer = rObj.getReportTemplateCount()
            Dim rtName As String
            Dim b As Boolean = False
            ' Stops at the first template whose name equals the new label; a match then asks with
            ' message13 whether to go on.
            For ct As Integer = 0 To tCount - 1 Step 1
                rtName = rObj.getReportTemplateAtIndex(ct).getName()
                If rtName = mSaveNew_Label Then
                    b = True
                    Exit For

                End If

            Next ct

            If b Then
                If MsgBox(_tbtranslator.GetTranslation("message13"), MsgBoxStyle.OkCancel) <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End If


            ' The copy is named after the workbook, e.g. Sales.xls gives Sales.xls_tmp.xls in the
            ' work folder.
            Dim tmpFilePath As String = getWorkDirectory() & "\" & _app.ActiveWorkbook.Name & "_tmp.xls"
            If System.IO.File.Exists(tmpFilePath) Then
                System.IO.File.Delete(tmpFilePath)
            End If
            mSaveNew_FileName = _app.ActiveWorkbook.Name
            System.IO.File.Copy(_app.ActiveWorkbook.FullName, tmpFilePath)


            Logger.log("Module_starter On_Menu_Template_Save_New mSaveNew_Label: " & mSaveNew_Label)
            Logger.log("Module_starter On_Menu_Template_Save_New mSaveNew_FileName: " & mSaveNew_FileName)
            Logger.log("Module_starter On_Menu_Template_Save_New newLocaleStr: " & newLocaleStr)
            Logger.log("Module_starter On_Menu_Template_Save_New tmpFilePath: " & tmpFilePath)
            rObj.uploadNewReportTemplateFromFile(mSaveNew_Label, mSaveNew_FileName, "excel", "", newLocaleStr, tmpFilePath)

            Dim m As String = _tbtranslator.GetTranslation("message14")
            m = Replace(m, "%1", mSaveNew_Label)
            m = Replace(m, "%2", reporttitle)

            MessageBox.Show(m)

            ' Maps the workbook to the newly uploaded template, so the status moves to 3.
            cTm.add(cTm.getNewIndex, rp, mSaveNew_Label, _app.ActiveWorkbook.FullName, newLocaleStr)

            'change status

            _online_status = 3
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' A path with no backslash makes LastIndexOf return -1, which Substring rejects; the catch
    ''' turns that into an empty string.
    ''' </summary>
    Public Function getDirNameFromFilePath(ByVal path As String) As String
        Try
            Return path.Substring(0, path.LastIndexOf("\"))
        Catch ex As Exception
            Return ""
        End Try

    End Function

    ''' <summary>
    ''' Copies the report's downloaded data file to a place the user picks, suggesting the report
    ''' title as the file name.
    ''' </summary>
    Public Sub saveData()

        Try

            InCaseFileSaved()
            Dim datapath, pReportPath As String
            pReportPath = cTm.getReportPath(_app.ActiveWorkbook.FullName)
            Dim ri As Report_info = cRm.getReportInfo(pReportPath)
            Dim title As String = ri.reporttitle


            Dim fname, fpath As String
            Dim initdir As String = getDirNameFromFilePath(_app.ActiveWorkbook.FullName)

            fname = title & ".xml"
            Dim tmp As String
            tmp = StrConv(fname, VbStrConv.ProperCase)

            ' A ? in the proper-cased title clears the suggested name, so the dialog starts empty.
            If InStr(tmp, "?") > 0 Then
                fname = ""

            End If

            Dim dlg As New SaveFileDialog

            dlg.DefaultExt = "*.xml"
            dlg.Filter = _tbtranslator.GetTranslation("xmlfiles") & "|*.xml"

            dlg.FileName = fname
            dlg.InitialDirectory = initdir
            dlg.RestoreDirectory = True
            dlg.OverwritePrompt = True
            dlg.CheckPathExists = True

            fpath = ""
            If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                fpath = dlg.FileName
            End If

            If fpath = "" Then
                Exit Sub
            End If

            datapath = ri.datafilepath

            ' The dialog has already asked before an existing file is replaced.
            System.IO.File.Copy(datapath, fpath, True)


            MessageBox.Show(_tbtranslator.GetTranslation("message15"))

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Replays documentAfterSave once for the last pending save and lowers the flag. Callers run it
    ''' before looking up cTm by the active workbook's name.
    ''' </summary>
    Public Sub InCaseFileSaved()
        If _Save_flg Then
            documentAfterSave()

        End If

        _Save_flg = False

    End Sub
    Public Function showLoginDialog() As Boolean
        ' Builds a new ApplicationInfo and translator on each call; the translator's locale comes
        ' from TBProperty.UILocale.
        _appInfo = New ApplicationInfo()
        _appInfo.SetApplicationName("Template Builder for Excel")

        _translator = New XliffTranslator()
        Dim fileTranslationAgent As New FileTranslationAgent()

        _translator.addTranslationAgent(fileTranslationAgent)
        Dim tp As New TBProperty
        _translator.setCurrentLocale(tp.UILocale)

        Dim lScope As New SollaNor.LoginScreen()
        lScope.setAppInfo(_appInfo)
        lScope.initializeReportServerLocations()
        lScope.setTranslator(_translator)

        lScope.ConfigNTLM = tp.IsNTLM
        lScope.showDlg()

        ' Credentials, server folder, proxies and the NTLM flag are copied only when the user is
        ' validated; otherwise _loginInfo is left as it was and showLogin cleans it.
        If lScope.isUserValidated() Then
            _loginInfo.user = lScope.getUsername()
            _loginInfo.password = lScope.getPassword()
            _loginInfo.webdir = lScope.getReportServerWebDir()
            _loginInfo.webproxy = lScope.getWebProxy()
            _loginInfo.isNTLM = lScope.getIsNTLM()
            _loginInfo.gatewayproxy = lScope.getGatewayProxy

        End If

        Return lScope.isUserValidated()

    End Function

    ''' <summary>
    ''' For report Sales and template Q1 the caption is mReportTrans, ": Sales", two spaces,
    ''' mTemplateTrans and ": Q1"; without a template only the report part is shown.
    ''' </summary>
    Public Sub setAppCaption(ByVal pReportName As String, Optional ByVal pTemplateName As String = "")
        If pTemplateName.Length > 0 Then
            _app.Caption = mReportTrans & ": " & pReportName & "  " &
            mTemplateTrans & ": " & pTemplateName
        Else
            _app.Caption = mReportTrans & ": " & pReportName

        End If
    End Sub

    ''' <summary>
    ''' Returns True when the workbook ends up saved as .xls: in place when it already is one,
    ''' otherwise through a confirmation and a Save dialog. Cancel, a non-.xls choice or any
    ''' exception returns False.
    ''' </summary>
    Public Function saveTemplate() As Boolean
        Try
            If Right(_app.ActiveWorkbook.FullName, 4) = ".xls" Then
                _app.ActiveWorkbook.Save()

            Else
                Dim ret As String
                If MessageBox.Show(_tbtranslator.GetTranslation("message37").Replace("\n", vbCrLf), "",
                                   MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Cancel Then
                    Return False
                End If

                ret = ""
                Dim fname, fpath As String
                Dim initdir As String = getDirNameFromFilePath(_app.ActiveWorkbook.FullName)

                fname = ""
                ' Same name derivation as saveAsExcel, but the default is TemplateBuilder.xls.
                If InStr(_app.ActiveWorkbook.Name, ".") > 0 Then
                    fname = Left(_app.ActiveWorkbook.Name, InStr(_app.ActiveWorkbook.Name, ".")) & "xls"
                Else
                    fname = "TemplateBuilder.xls"

                End If

                Dim tmp As String
                tmp = StrConv(fname, VbStrConv.ProperCase)

                If InStr(tmp, "?") > 0 Then
                    fname = ""

                End If

                Dim dlg As New SaveFileDialog
                dlg.DefaultExt = "*.xls"
                dlg.Filter = _tbtranslator.GetTranslation("excel2003files") & "|*.xls"
                dlg.FileName = fname
                dlg.InitialDirectory = initdir
                dlg.RestoreDirectory = True
                dlg.OverwritePrompt = True
                dlg.CheckPathExists = True


                If dlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ret = dlg.FileName
                End If

                If ret = "" Then
                    Return False
                End If
                ' A chosen path that does not end in .xls is refused with message38.
                If Right(ret, 4) <> ".xls" Then
                    MessageBox.Show(_tbtranslator.GetTranslation("message38"), "", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                Logger.log("saveTemplate fileFullpath: " & ret)
                _app.ActiveWorkbook.SaveAs(ret, xlWorkbookNormal)

            End If
        Catch ex As Exception
            Logger.log("saveTemplate: " & ex.Message)
            Return False
        End Try
        Return True

    End Function

    ''' <summary>
    ''' Runs the preview of the active template against _datafile. The workbook must be .xls and its
    ''' pending save applied first, so the runner gets the current path.
    ''' </summary>
    Public Sub _pf_submittclicked(sender As Object, e As System.EventArgs) Handles _pf.Eclickrunview
        If Right(_app.ActiveWorkbook.FullName, 4) <> ".xls" Then
            If Not saveTemplate() Then
                Return
            End If
        End If
        InCaseFileSaved()

        Try

            Dim runner As New TBRunner.Runner
            runner.translator = _translator
            ' The runner returns an output path; if no file exists there, nothing is shown.
            Dim outputFilepath As Object = runner.runSELNORIAPreview(_datafile, _app.ActiveWorkbook.FullName)


            If System.IO.File.Exists(outputFilepath) Then
                Try
                    _app.Workbooks.Open(outputFilepath)
                    _app.ActiveWorkbook.Sheets(1).Select()
                Catch ex As Exception
                    ' If Workbooks.Open throws, the runner opens the output with its own viewer instead.
                    runner.openPreviewFile(outputFilepath)
                End Try
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Allows one parameter form at a time, so a visible form makes it return at once; every path
    ''' returns False.
    ''' </summary>
    Public Function parameterPreview() As Boolean
        Try

            Logger.log("parameterPreview start ")
            If _pf.Visible Then
                Return False
            End If

            Dim pReportPath As String = cTm.getReportPath(_app.ActiveWorkbook.FullName)
            Logger.log("parameterPreview 1 ")
            Logger.log("parameterPreview REPORTPATH: " & pReportPath)
            Dim webclient As New BipPublicSC
            Logger.log("parameterPreview 2 ")
            ' Proxy and NTLM here come from the gateway proxy settings, while the downloads in
            ' saveData2 and saveBVdata use _loginInfo.webproxy.
            webclient.proxy = _loginInfo.gatewayproxy.getProxy()
            Logger.log("parameterPreview 3 ")
            If _loginInfo.gatewayproxy.isNTML Then
                webclient.setNTLM()
            End If
            webclient.Server = _loginInfo.webdir
            webclient.UserId = _loginInfo.user
            webclient.Passwd = _loginInfo.password
            Logger.log("parameterPreview 4 ")
            _pf = New Form_param
            _pf.webclient = webclient
            _pf.reportpath = pReportPath
            ' The form and the preview share one path: _datafile is set to the report's data file
            ' path handed to the form.
            _pf.filepath = getDataFilePath(pReportPath)
            _datafile = _pf.filepath

            Logger.log("parameterPreview REPORTPATH: " & pReportPath)
            Dim rinfo As Report_info = cRm.getReportInfo(pReportPath)
            _pf.reporttitle = rinfo.reporttitle

            Logger.log("Report Title:  " & rinfo.reporttitle)

            ' setup returning True shows the form for parameter input, and its Eclickrunview event
            ' later runs the preview. Otherwise the data is fetched with an empty parameter list,
            ' and the preview runs at once if that succeeds.
            If _pf.setup(_translator) Then
                Logger.log("parameterPreview parameter ")

                _pf.showDlg()
            Else

                If webclient.getReportData(pReportPath, _datafile, New List(Of ParamItem)) Then
                    _pf_submittclicked(Me, EventArgs.Empty)
                End If

            End If
            Logger.log("parameterPreview end ")

        Catch ex As Exception
            Logger.log("parameterPreview: " & ex.Message)

        End Try

        Return False

    End Function


    Private Sub _app_WindowActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal Wn As Microsoft.Office.Interop.Excel.Window) Handles _app.WindowActivate

    End Sub

    ''' <summary>
    ''' Every activation applies a pending save, so a Save As moves its mapping as soon as Excel
    ''' activates a workbook.
    ''' </summary>
    Private Sub _app_WorkbookActivate(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook) Handles _app.WorkbookActivate
        Logger.log("Manager4SELNORIA _app_WorkbookActivate ", "blue")
        InCaseFileSaved()

    End Sub

    Private Sub _app_WorkbookBeforeClose(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByRef Cancel As Boolean) Handles _app.WorkbookBeforeClose
        Logger.log("Manager4SELNORIA _app_WorkbookBeforeClose ", "blue")
        ' Removes the entry by the closing workbook's own name, and only while logged in, when cTm
        ' exists.
        If checkLoggedIn() Then cTm.remove(Wb.FullName)
    End Sub

    Private Sub _app_WorkbookBeforeSave(ByVal Wb As Microsoft.Office.Interop.Excel.Workbook, ByVal SaveAsUI As Boolean, ByRef Cancel As Boolean) Handles _app.WorkbookBeforeSave
        Logger.log("Manager4SELNORIA _app_WorkbookBeforeSave ", "blue")
        ' The name after a Save As is only known once the save is done, so this records the old
        ' name and leaves the mapping move to documentAfterSave through InCaseFileSaved.
        _Save_flg = True
        documentBeforeSave()

    End Sub


End Class
