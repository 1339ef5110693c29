' Connects a Word application to a set of template tools: runTB maps toolbar tags to starter
' dialogs, preview and validation runs, and online actions. setup must run first, because it
' stores the Word application, the translator and the Word 2007 flag, and it builds the online
' manager. The handlers share three paths: the current data file, the last locally loaded data
' file and the bv file. File dialogs, online browsing and document switches overwrite these paths,
' and each starter dialog reads them. Word's document-change, document-open and double-click
' events keep the paths in step with the active document and open edit dialogs directly.
Imports System.Windows.Forms
Imports TalmeTix
Imports TBOnline
Imports TBWord = Microsoft.Office.Interop.Word
Public Class Handler

    ''' <summary>
    ''' Supplies message texts by key for message boxes and is passed on to each dialog and runner
    ''' that shows text.
    ''' </summary>
    Private _translator As TelvaNia.XliffTranslator
    ''' <summary>
    ''' WithEvents lets the Handles clauses below receive Word events, and it stays Nothing until
    ''' setup, so none of those handlers fire before setup.
    ''' </summary>
    Private WithEvents _wordapp As TBWord.Application
    Private _online As TBOnline.Manager
    Private _word2007flg As Boolean = False
    ''' <summary>
    ''' Data path passed to every starter; while it is empty, runTB refuses tb_i and tb_p tags and
    ''' double-clicking text does not open the edit dialog.
    ''' </summary>
    Private _datafile As String = ""
    ''' <summary>
    ''' Locally chosen data path, restored into _datafile whenever a document change gets no data
    ''' file from the online manager.
    ''' </summary>
    Private _loaded_datafile As String = ""
    Private _bvfile As String = ""

    ''' <summary>
    ''' Raised after each Word document change while at least one document is open, once the paths
    ''' and status have been refreshed.
    ''' </summary>
    Public Event DocChanged(ByRef sender As Object, ByRef e As System.EventArgs)

    ''' <summary>
    ''' Set to 1 right after a successful login and to 0 on logout, and otherwise copied from the
    ''' online manager's own status.
    ''' </summary>
    Private _online_status As Byte = 0
    Public Property onlineStatus() As Byte
        Get
            Return _online_status
        End Get
        Set(ByVal value As Byte)
            _online_status = value
        End Set
    End Property

    Public Property word2007flg() As Boolean
        Get
            Return _word2007flg
        End Get
        Set(ByVal value As Boolean)
            _word2007flg = value
        End Set
    End Property

    Public Property loaded_datafile() As String
        Get
            Return _loaded_datafile
        End Get
        Set(ByVal value As String)
            _loaded_datafile = value
        End Set
    End Property

    Public Property datafile() As String
        Get
            Return _datafile
        End Get
        Set(ByVal value As String)
            _datafile = value
        End Set
    End Property
    Public Property bvfile() As String
        Get
            Return _bvfile
        End Get
        Set(ByVal value As String)
            _bvfile = value
        End Set
    End Property

    Public Sub setup(ByVal wordapp As TBWord.Application, ByVal translator As TelvaNia.XliffTranslator, ByVal word2007flg As Boolean)
        _wordapp = wordapp
        _translator = translator
        _word2007flg = word2007flg
        ' The online manager is created only here, so an online tag sent to runTB before setup
        ' throws, and runTB shows that exception in a message box.
        _online = New TBOnline.Manager(_wordapp, _translator)
    End Sub

    ''' <summary>
    ''' Shows a LoadXML open dialog of the given type and returns the chosen path, or "" on cancel
    ''' or error. For XML or XSD, a chosen path replaces both _datafile and _loaded_datafile. Only
    ''' XML shows message39 here, because the XSD caller shows it after its conversion.
    ''' </summary>
    Private Function openFileDialog(ByVal ftype As TBLoadXML.LoadXML.opensaveFileType, Optional ByVal flg_mes As Boolean = False) As String
        Dim ret As String = ""
        Try
            Dim LoadXML As TBLoadXML.LoadXML = New TBLoadXML.LoadXML()
            LoadXML.ftype = ftype
            LoadXML.translator = _translator
            ret = LoadXML.openDialog()

            If ftype = TBLoadXML.LoadXML.opensaveFileType.XML Or ftype = TBLoadXML.LoadXML.opensaveFileType.XSD Then
                If ret.Length > 0 Then
                    _datafile = ret
                    _loaded_datafile = ret
                    If ftype = TBLoadXML.LoadXML.opensaveFileType.XML Then
                        MessageBox.Show(_translator.GetTranslation("message39"))
                    End If

                End If
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Gives a starter the current data and bv paths, then runs its module and ignores the return
    ''' code. Any exception from the starter is shown instead of propagating.
    ''' </summary>
    Private Sub openDialog(ByRef runobj As TBStarter.TBWordObjectsStart)
        Try

            runobj.setDataPath(_datafile)

            runobj.setbvFile(_bvfile)
            Dim retcode As Integer = runobj.startModule()
            runobj = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Shows a LoadXML save dialog and returns the chosen path, or "" on cancel or error. For
    ''' RTFFILE it proposes a default name from the active document, e.g. "Report.v2.docx" becomes
    ''' "Report.v2.rtf", and a name without a dot becomes "TemplateBuilder.rtf".
    ''' </summary>
    Private Function saveFileDialog(ByVal ftype As TBLoadXML.LoadXML.opensaveFileType) As String
        Dim ret As String = ""
        Dim filename As String = ""

        Try
            Dim LoadXML As TBLoadXML.LoadXML = New TBLoadXML.LoadXML()
            LoadXML.ftype = ftype
            LoadXML.translator = _translator
            If ftype = TBLoadXML.LoadXML.opensaveFileType.RTFFILE Then
                'build file name
                filename = _wordapp.ActiveDocument.Name
                ' LastIndexOf strips only the final extension, so earlier dots in the name
                ' survive.
                Dim indx As Integer = filename.LastIndexOf(".")
                If indx >= 0 Then
                    filename = filename.Substring(0, indx)
                Else
                    filename = "TemplateBuilder"
                End If
                filename &= ".rtf"
                LoadXML.defaultfilename = filename
            End If
            ret = LoadXML.openSaveDialog()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Runs the action for one toolbar tag, then returns focus to Word's active window. Cancelling
    ''' the localize prompt or the RTF save, or failing the tb_i/tb_p or login checks, exits before
    ''' the focus call.
    ''' </summary>
    Public Sub runTB(ByVal tag As String)
        Try
            ' Tags starting with tb_i or tb_p need a data file, and other prefixes, including tb_e
            ' and tb_t, pass without this check.
            If tag.StartsWith("tb_i") And _datafile = "" Then
                MessageBox.Show(_translator.GetTranslation("message23"))
                Exit Sub
            End If

            If tag.StartsWith("tb_p") And _datafile = "" Then
                MessageBox.Show(_translator.GetTranslation("message23"))
                Exit Sub
            End If

            Select Case tag
                Case "tb_d_loadxml"
                    openFileDialog(TBLoadXML.LoadXML.opensaveFileType.XML, True)
                Case "tb_d_loadxsd"
                    ' openFileDialog has already set both data paths to the chosen .xsd file. When
                    ' the name ends in lowercase ".xsd", the XsdStarter result then replaces them.
                    ' With any other ending the paths keep the schema path.
                    Dim xsdfile As String = openFileDialog(TBLoadXML.LoadXML.opensaveFileType.XSD)
                    If xsdfile.EndsWith(".xsd") Then
                        Dim xsdStarter As TBStarter.XsdStarter = New TBStarter.XsdStarter
                        _datafile = xsdStarter.startModule(xsdfile)
                        _loaded_datafile = _datafile
                        MessageBox.Show(_translator.GetTranslation("message39"))
                    End If
                Case "tb_i_field"
                    openDialog(New TBStarter.FieldCreater)
                Case "tb_i_insert_table"
                    openDialog(New TBStarter.TableForm)

                Case "tb_i_twizard"
                    openDialog(New TBStarter.TableWizard)

                Case "tb_i_chart"
                    Dim chart As TBStarter.Chart = New TBStarter.Chart
                    chart.word2007flg = _word2007flg
                    openDialog(chart)

                Case "tb_i_crosstab"
                    Dim crosstab As TBStarter.CrossTab = New TBStarter.CrossTab
                    crosstab.word2007flg = _word2007flg
                    openDialog(crosstab)

                Case "tb_i_repeating_group"
                    openDialog(New TBStarter.InsertForEach)

                Case "tb_i_conditional_format"
                    openDialog(New TBStarter.ConditionalFormat)

                Case "tb_i_conditional_region"
                    openDialog(New TBStarter.InsertConditionalSection)

                Case "tb_i_insert_all_fields"
                    openDialog(New TBStarter.AllFields)

                Case "tb_p_pdf", "tb_p_html", "tb_p_excel", "tb_p_mhtml", "tb_p_excel2000", "tb_p_rtf", "tb_p_ppt", "tb_p_ppt2007", "tb_e_xsl_fo_stylesheet", "tb_e_fo_formatted_xml", "export_pdf", "tb_t_export_pdf", "tb_t_extract_text", "tb_t_preview_translation", "tb_e_export_pdf", "tb_p_docx"
                    runPreview(tag)
                Case "tb_t_localize_template"
                    ' Only OK goes on to choose an XLIFF file and run the translation module, and
                    ' Cancel leaves before the focus call.
                    If MessageBox.Show(_translator.GetTranslation("message40"), "", MessageBoxButtons.OKCancel) = System.Windows.Forms.DialogResult.OK Then
                        Dim loadlocalizationfile As String = openFileDialog(TBLoadXML.LoadXML.opensaveFileType.Xliff, False)
                        If loadlocalizationfile.Length > 0 Then
                            Dim transobj As TBStarter.Translation = New TBStarter.Translation
                            transobj.setXliffPath(loadlocalizationfile)
                            transobj.startModule()

                        End If
                    Else
                        Exit Sub
                    End If
                Case "tb_t_field_browser"
                    Dim fb As TBStarter.FieldBrowser = New TBStarter.FieldBrowser
                    fb.startModule()
                    Try
                        ' Double-clicking the field browser's list then opens the edit dialog. A
                        ' failed subscription is ignored so the browser stays usable, and each run
                        ' subscribes a new browser instance.
                        AddHandler fb._FBObject._FBlistDoubleClicked, New EventHandler(AddressOf _FBlistDoubleClicked)
                    Catch ex2 As Exception
                    End Try
                Case "tb_t_validate"
                    ' Validation and the accessibility check work on the saved RTF, so a cancelled
                    ' or failed save stops them. After a SaveAs, FullName is already the new RTF
                    ' path.
                    If saveRTFDialog().Length <= 0 Then
                        Exit Sub
                    End If
                    Dim tbruner As TBRunner.Runner = New TBRunner.Runner()
                    tbruner.translator = _translator
                    tbruner.runTBValidation(_wordapp.ActiveDocument.FullName)
                Case "tb_t_accessibilitychecker"
                    If saveRTFDialog().Length <= 0 Then
                        Exit Sub
                    End If
                    Dim tbruner As TBRunner.Runner = New TBRunner.Runner()
                    tbruner.translator = _translator
                    tbruner.runRTFAccessibilityChecker(_wordapp.ActiveDocument.FullName)

                Case "tb_op_options"
                    openDialog(New TBStarter.OptionDialog())

                Case "tb_o_login"
                    ' A failed login leaves every path and the status untouched. After a
                    ' successful login the browser may supply a new data file and bv file, and an
                    ' empty result keeps the old value.
                    If _online.showLogin() Then
                        _online_status = CByte(1)
                    Else
                        Exit Sub
                    End If

                    Dim s As String = _online.showBrowser()
                    If s.Length > 0 Then
                        _datafile = s
                    End If
                    ' This overwrites the 1 set above with whatever status the online manager
                    ' reports.
                    _online_status = _online.onlineStatus()
                    Dim bvfile As String = _online.bvfilepath()
                    If bvfile.Length > 0 Then
                        _bvfile = bvfile
                    End If

                Case "tb_o_logout"
                    ' Logout resets only the status, and the data and bv paths stay as they were.
                    _online.showLogout()
                    _online_status = CByte(0)

                Case "tb_o_browser"
                    ' Same browse and refresh steps as after login, without the login prompt.
                    Dim s As String = _online.showBrowser()
                    If s.Length > 0 Then
                        _datafile = s
                    End If

                    Dim bvfile As String = _online.bvfilepath()
                    If bvfile.Length > 0 Then
                        _bvfile = bvfile
                    End If
                    _online_status = _online.onlineStatus()

                Case "tb_o_publish_template"
                    _online.On_Menu_Template_Save()

                Case "tb_o_publish_template_as"
                    _online.On_Menu_Template_Save_New()
                    _online_status = _online.onlineStatus

                Case "tb_o_savedata"
                    _online.saveData()

                Case "tb_o_preview"
                    _online.parameterPreview()

                Case "tb_r_edit_ff"
                    openDialog(New TBStarter.EditStarter)

                Case "tb_op_help"
                    Dim hlp As TalmeTix.TBHelp = New TalmeTix.TBHelp(Nothing, "basics.htm")
                    hlp.show()
                Case "tb_op_about"
                    Dim about As TBAbout.FormAbout = New TBAbout.FormAbout()
                    about.setTranslator(_translator)
                    about.showDlg()
            End Select
            ' Any exception from the whole dispatch is reported here, including this call when
            ' no window is active.
            _wordapp.ActiveWindow.SetFocus()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Target of the field browser's double-click. VB's relaxed delegate conversion lets this
    ''' parameterless sub serve as an EventHandler.
    ''' </summary>
    Private Sub _FBlistDoubleClicked()
        editstarter()
    End Sub
    ''' <summary>
    ''' Makes sure the active document is an RTF file on disk and returns its path, or "" on cancel
    ''' or error. A name not ending in lowercase ".rtf" prompts for a path and is saved in RTF
    ''' format there. Callers only test the result for length and read FullName themselves.
    ''' </summary>
    Private Function saveRTFDialog() As String


        Try
            Dim tbfilename As String = _wordapp.ActiveDocument.Name
            If Not _wordapp.ActiveDocument.Name.EndsWith(".rtf") Then
                Dim newfilename As String = saveFileDialog(TBLoadXML.LoadXML.opensaveFileType.RTFFILE)
                If newfilename.Length > 0 Then
                    Try
                        ' The WdSaveFormat value goes to SaveAs as its integer file-format
                        ' argument.
                        Dim chg As Integer = TBWord.WdSaveFormat.wdFormatRTF
                        _wordapp.ActiveDocument.SaveAs(newfilename, chg)

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        Return ""
                    End Try
                    tbfilename = newfilename
                Else
                    Return ""
                End If
            End If
            ' This runs for already-RTF documents and after a SaveAs, so the runner always reads
            ' the current contents from disk.
            _wordapp.ActiveDocument.Save()

            Return tbfilename
        Catch ex1 As Exception
            MessageBox.Show(ex1.Message)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Saves the template as RTF, maps the tag to a runner format name, then runs the preview with
    ''' the data file, document path, format and an optional XLIFF path. Only the two translation
    ''' tags fill in the XLIFF path, and the other tags pass "".
    ''' </summary>
    Private Sub runPreview(ByVal tag As String)
        Try
            If Me.saveRTFDialog().Length <= 0 Then
                Exit Sub
            End If

            Dim xliffpath As String = ""
            Dim format As String = ""
            Select Case tag
                Case "tb_p_pdf", "tb_e_export_pdf"
                    format = "PDF"
                Case "tb_p_html"
                    format = "HTML"
                Case "tb_p_mhtml"
                    format = "MHTML"
                Case "tb_p_excel2000"
                    format = "Excel"
                Case "tb_p_excel"
                    format = "Excel2007"
                Case "tb_p_rtf"
                    format = "RTF"
                Case "tb_p_ppt"
                    format = "PPT"
                Case "tb_p_ppt2007"
                    format = "PPT2007"
                Case "tb_p_docx"
                    format = "DOCX"
                Case "tb_e_xsl_fo_stylesheet"
                    format = "XSL"
                Case "tb_e_fo_formatted_xml"
                    format = "FO"
                Case "tb_t_extract_text"
                    format = "XLIFF"
                    ' Text extraction needs a target XLIFF file, so cancelling this save dialog
                    ' aborts the preview.
                    Dim newfilename As String = saveFileDialog(TBLoadXML.LoadXML.opensaveFileType.XLIFF)
                    If newfilename.Length > 0 Then
                        xliffpath = newfilename
                    Else
                        Exit Sub
                    End If
                Case "tb_t_preview_translation"
                    format = "PDFWITHXLIFF"
                    'Open Load Dialog for the xliffpath
                    Dim loadedfilename As String = openFileDialog(TBLoadXML.LoadXML.opensaveFileType.Xliff)
                    If loadedfilename.Length > 0 Then
                        xliffpath = loadedfilename
                    Else
                        Exit Sub
                    End If


            End Select

            Dim tbruner As TBRunner.Runner = New TBRunner.Runner
            tbruner.translator = _translator
            Dim flg As Boolean = tbruner.runTBPreview(_datafile, _wordapp.ActiveDocument.FullName, format, xliffpath)
            ' Only a successful RTF run opens its output in Word, and other formats are left for
            ' the runner to handle.
            If flg And format = "RTF" Then
                Dim newfilename As String = tbruner.outfile
                ' Opening the output fires this class's DocumentOpen and DocumentChange handlers
                ' for the new document.
                _wordapp.Documents.Open(newfilename)
            End If

        Catch ex1 As Exception
            MessageBox.Show(ex1.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the starter's module code. The double-click handler treats 2 as a request to let
    ''' Word handle the click.
    ''' </summary>
    Public Function editstarter() As Integer
        Dim edtstr As TBStarter.EditStarter = New TBStarter.EditStarter()
        edtstr.setDataPath(_datafile)
        edtstr.setbvFile(_bvfile)
        Return edtstr.startModule()
    End Function

    Public Sub editchart()
        Dim chart As TBStarter.Chart = New TBStarter.Chart
        chart.word2007flg = _word2007flg
        openDialog(chart)
    End Sub

    ''' <summary>
    ''' On each document switch, the data file comes from the online manager when it returns one and
    ''' otherwise falls back to the locally loaded file. For example, switching from an online
    ''' template to a local document gets "" and restores _loaded_datafile. The bv file changes only
    ''' when the manager returns a non-empty path. Errors are ignored, and DocChanged is still
    ''' raised.
    ''' </summary>
    Private Sub _wordapp_DocumentChange() Handles _wordapp.DocumentChange
        TelvaNia.Logger.log("_wordapp_DocumentChange start", "blue")
        ' Nothing runs once the last document closes and the collection is empty.
        If _wordapp.Documents.Count > 0 Then
            Try
                Dim newdatafile As String = _online.documentChanged()
                If newdatafile.Length > 0 Then
                    _datafile = newdatafile
                Else
                    _datafile = _loaded_datafile
                End If
                Dim bvfile As String = _online.bvfilepath()
                If bvfile.Length > 0 Then
                    _bvfile = bvfile
                End If
                _online_status = _online.onlineStatus()
                TelvaNia.Logger.log("_wordapp_DocumentChange online_status: " & _online_status.ToString())

            Catch ex As Exception

            End Try
            RaiseEvent DocChanged(Me, New EventArgs)

            TelvaNia.Logger.log("_wordapp_DocumentChange end", "blue")
        End If
    End Sub

    Private Sub _wordapp_DocumentOpen(ByVal Doc As TBWord.Document) Handles _wordapp.DocumentOpen
        Try
            ' Tests the active document rather than the Doc argument, and only names ending in
            ' lowercase ".rtf" go on.
            If Not _wordapp.ActiveDocument.Name.EndsWith(".rtf") Then
                Exit Sub
            End If

            Dim tbwobj As TBRTFTemplate.TBWordObjects = New TBRTFTemplate.TBWordObjects()
            tbwobj.removeUnusedWV()
            ' Saving right after removeUnusedWV keeps its changes in the file on disk.
            _wordapp.ActiveDocument.Save()

            ' When the check reports a mismatch, the message depends on the IsXsl20 property:
            ' message18 when it is set, message19 when it is not.
            If tbwobj.IsTemplateXSLT20Inconsistent() Then
                Dim tbprop As TalmeTix.TBProperty = New TalmeTix.TBProperty
                If tbprop.IsXsl20 Then
                    MessageBox.Show(_translator.GetTranslation("message18"))
                Else
                    MessageBox.Show(_translator.GetTranslation("message19"))
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Double-clicking plain text while a data file is set cancels Word's default action and opens
    ''' the edit dialog, and a return code of 2 restores the default. Double-clicking an inline
    ''' shape whose alternative text holds one of the three markers opens the chart dialog instead.
    ''' Errors are ignored, and focus returns to the Word window in every case.
    ''' </summary>
    Private Sub _wordapp_WindowBeforeDoubleClick(ByVal Sel As TBWord.Selection, ByRef Cancel As Boolean) Handles _wordapp.WindowBeforeDoubleClick
        Try


            If _wordapp.Selection.Type = TBWord.WdSelectionType.wdSelectionNormal Then
                If _datafile.Length > 0 Then
                    Cancel = True
                    Dim retc As Integer = editstarter()
                    If retc = 2 Then
                        Cancel = False
                    End If
                End If
            ElseIf _wordapp.Selection.Type = TBWord.WdSelectionType.wdSelectionInlineShape Then
                ' Item(1) is the first inline shape in the selection, as Word collections start at
                ' 1.
                Dim alttext As String = _wordapp.Selection.InlineShapes.Item(1).AlternativeText
                ' The marker search is case-sensitive, so other alternative texts leave the
                ' double-click to Word.
                If alttext.IndexOf("<Graph") >= 0 Or alttext.IndexOf("<Gauge") >= 0 Or alttext.IndexOf("ref:xdo") >= 0 Then
                    Cancel = True
                    editchart()
                End If
            End If
        Catch ex As Exception

        End Try
        _wordapp.ActiveWindow.SetFocus()
    End Sub
End Class
