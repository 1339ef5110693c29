' Builds the add-in's Excel ribbon and a cell right-click menu, and routes their clicks to a
' SELNORIAHandler.Handler. Office gets the ribbon XML, an embedded resource, from GetCustomUI,
' then calls TBGetEnabled, TBGetLabel and getImage to fill each control and RunSELNORIA when one
' is clicked. The constructor builds only the translator; the handler, the Excel reference and the
' right-click menu are made lazily by setup on the first ribbon click. Enabled states depend on
' _data_status and the handler's onlineStatus, so the ribbon is invalidated after each click and
' on the handler's WBChanged event to make Office re-read them.
Imports Microsoft.Office.Core
Imports Office = Microsoft.Office.Core
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports TalmeTix
Imports TelvaNia
Imports Microsoft.Office.Interop
Imports System.IO
Imports SELNORIAHandler

<ComVisible(True)> _
Partial Public Class SELNORIARibbon
    Implements Office.IRibbonExtensibility
    ''' <summary>
    ''' Stored by Ribbon_Load; RunSELNORIA and _tbhandler_Changed call Invalidate on it, so
    ''' Ribbon_Load must have run before either.
    ''' </summary>
    Private ribbon As IRibbonUI
    Private _translator As XliffTranslator
    ''' <summary>
    ''' Declared WithEvents so _tbhandler_Changed receives WBChanged; it stays Nothing until setup
    ''' succeeds, so any member access before the first ribbon click throws.
    ''' </summary>
    Private WithEvents _tbhandler As SELNORIAHandler.Handler
    ''' <summary>
    ''' Only raised, never lowered, in this class: it becomes 1 after a tb_d_loadxml click whose
    ''' returned path names an existing file.
    ''' </summary>
    Private _data_status As Byte = 0
    ' 0=no data, 1= data created in tbuilder session
    Private _excel As Excel.Application
    ''' <summary>
    ''' Set by setup once the handler is built and set up, so later ribbon clicks skip re-creating
    ''' the handler and the menu.
    ''' </summary>
    Private _started As Boolean = False

    'required structure for constructing buttons, including macro name and button label/helptext/screentip information 
    'in the "right-click" menu
    Private WithEvents MyButton As CommandBarButton
    Protected _commandbars As CommandBars
    Private _buttons As New List(Of CommandBarButton)

    ''' <summary>
    ''' Only translation is prepared here. The handler is created on the first RunSELNORIA click, so
    ''' until then _tbhandler is Nothing.
    ''' </summary>
    Sub New()
        Try
            ' A failure here is only logged, which can leave _translator Nothing or without a
            ' locale; later GetTranslation calls then fail inside their own Try blocks.
            setTranslation()
        Catch ex As Exception
            Logger.Write("SELNORIARibbon New: " & ex.Message)
        End Try
    End Sub

    Private Sub setup()
        ' Called at the start of every RunSELNORIA, so the first ribbon click of any kind builds
        ' the handler.
        If _started Then Exit Sub
        ' need to generate SELNORIA_Handler   and pass excel handle to it
        Try
            _excel = Globals.ThisAddIn.Application
            _tbhandler = New SELNORIAHandler.Handler
            _tbhandler.setup(_excel, _translator)
            ' Set only after the handler's setup returns, so an exception in the two lines above
            ' leaves it False and the next click tries again.
            _started = True
            ' Read after _started is set, so if this throws the right-click menu is not built and
            ' is not retried on later clicks.
            _commandbars = _excel.CommandBars
            createRightClickMenu()
        Catch ex As Exception
            Logger.Write("SELNORIARibbon setup: " & ex.Message)
        End Try
    End Sub

    Private Sub createRightClickMenu()
        Try
            ' "Cell" is Excel's worksheet cell context menu; the translated caption is also the
            ' key PopupAdd4right uses to find an existing popup.
            Dim parentmenu As CommandBarPopup = _
                PopupAdd4right(_commandbars.Item("Cell"), _translator.GetTranslation("menu.rightproperty.bipublisher"), "selnoria_r1")
            ' The tag ends in a digit that button_clicked removes, giving the id "tb_r_edit_ff";
            ' OnAction is empty, so the click reaches the add-in only through the Click handler.
            ButtonAdd(parentmenu, _translator.GetTranslation("menu.rightproperty.editforeach"), "", "tb_r_edit_ff1", 0)
        Catch ex As Exception
            Logger.Write("SELNORIARibbon createRightClickMenu: " & ex.Message)
        End Try
    End Sub

    Private Overloads Function PopupAdd4right(ByVal pcb As CommandBar, ByVal pCap As String, ByVal pTag As String) As CommandBarPopup
        Dim popupItem As CommandBarPopup
        Try
            ' Indexing Controls by caption raises a COM error when no control has that caption,
            ' which sends control to the Catch; an existing match is reused instead of adding a
            ' second popup.
            popupItem = pcb.Controls(pCap)
        Catch ex As Exception
            ' Before:=1 puts the popup at the top of the cell menu; Temporary:=True means Excel
            ' does not keep it after the application closes.
            popupItem = pcb.Controls.Add(Type:=MsoControlType.msoControlPopup, Before:=1, Temporary:=True)
        End Try

        ' Caption, visibility and tag are set on both paths, so a reused popup is also updated to
        ' the current values.
        popupItem.Caption = pCap
        popupItem.Visible = True
        popupItem.Tag = pTag
        Return popupItem
    End Function

    ''' <summary>
    ''' Adds a button (caption, tag, macro name as OnAction, face) to the popup and routes its
    ''' Click to button_clicked; the list keeps the button objects, and with them the handlers, alive.
    ''' </summary>
    Private Sub ButtonAdd(ByVal pp As CommandBarPopup, ByVal pCap As String, ByVal pFunc As String, ByVal pTag As String, ByVal pFaceId As Integer)
        Dim btn As CommandBarButton = pp.Controls.Add(Type:=MsoControlType.msoControlButton, Temporary:=True)
        btn.Caption = pCap
        btn.Tag = pTag
        btn.OnAction = pFunc
        btn.FaceId = pFaceId
        AddHandler btn.Click, AddressOf button_clicked
        _buttons.Add(btn)
    End Sub

    Private Sub button_clicked(ByVal Ctrl As CommandBarButton, ByRef CancelDefault As Boolean)
        ' Drops the tag's last character to get the action id, e.g. "tb_r_edit_ff1" becomes
        ' "tb_r_edit_ff"; an empty tag would throw here. The handler exists because these buttons
        ' are created only by setup.
        Dim bname As String = Ctrl.Tag.Substring(0, Ctrl.Tag.Length - 1)
        Logger.Write("button_clicked: " & bname)
        _tbhandler.runSELNORIA(bname)
    End Sub


    ''' <summary>
    ''' The ribbonID is not checked, so every ribbon asks for the same XML; if the resource is not
    ''' found, Nothing is returned.
    ''' </summary>
    Public Function GetCustomUI(ByVal ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
        Return GetResourceText("SELNORIAAddIn.SELNORIARibbon.xml")
    End Function

    Public Sub Ribbon_Load(ByVal ribbonUI As IRibbonUI)
        ' Keeps the IRibbonUI so later code can call Invalidate and make Office re-query the
        ' callbacks.
        ribbon = ribbonUI
    End Sub

    ''' <summary>
    ''' Entry point for ribbon button clicks; control.Id selects the case, and most cases pass that
    ''' id straight to the handler's runSELNORIA.
    ''' </summary>
    Public Sub RunSELNORIA(ByVal control As Office.IRibbonControl)
        Try
            Logger.Write("SELNORIARibbon RunSELNORIA: " & control.Id)
            setup()
            Dim Action As String = ""

            Select Case control.Id
                Case "tb_o_login"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_o_logout"
                    _tbhandler.runSELNORIA(control.Id)

                    'data 
                Case "tb_d_loadxml"
                    Dim filename As String = _tbhandler.runSELNORIA(control.Id)
                    ' The handler returns the loaded file's path; File.Exists is False for a
                    ' missing, empty or Nothing path, so a cancelled load leaves _data_status
                    ' unchanged.
                    If System.IO.File.Exists(filename) Then
                        _data_status = 1
                    End If

                Case "tb_d_loadxsd"
                    Action = "OpenXSDFile" 'start 2nd lvl dialog
                Case "tb_i_field"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_i_twizart"
                    Action = "OpenTW" 'start 2nd lvl dialog
                Case "tb_i_insert_table"
                    Action = "StartRegrouping_dd"
                Case "tb_i_chart"
                    Action = "OpenChart" 'start 2nd lvl dialog
                Case "tb_i_crosstab"
                    Action = "OpenCT"

                Case "tb_i_repeating_group"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_i_conditional_format"
                    Action = "OpenConditionalFormat"
                Case "tb_i_conditional_region"
                    Action = "OpenConditionalRegion"

                Case "tb_i_insert_all_fields"
                    Action = "StartDefaultTemplate"
                Case "tb_p_pdf"
                    Action = "runRTFtoPDF"
                Case "tb_p_html"
                    Action = "runRTFtoHTML"
                Case "tb_p_excel"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_p_excel2000"
                    Action = "runRTFtoEXCEL"
                Case "tb_p_rtf"
                    Action = "runRTFtoRTF"
                Case "tb_p_ppt"
                    Action = "runRTFtoPPT2007"
                Case "tb_o_savedata"
                    Action = "saveData"
                Case "tb_o_browser" 'show templatelibrarydialog
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_o_publish_template"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_o_publish_template_as"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_o_preview"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_t_field_browser"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_t_eaconvert"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_t_palette_update"
                    _tbhandler.runSELNORIA(control.Id)
                Case "tb_t_validate"
                    Action = "RunRTFValidation"
                Case "tb_t_extract_text"
                    Action = "StartExtractXLIFF"
                Case "tb_t_preview_translation"
                    Action = "StartPreviewXliff"
                Case "tb_t_localize_template"
                    Action = "StartTranslation"
                Case "tb_e_xsl_fo_stylesheet"
                    Action = "runRTFtoXSL"
                Case "tb_e_fo_formatted_xml"
                    Action = "runRTFtoFO"
                Case "tb_e_export_pdf"
                    Action = "runRTFtoPDFwithoutData"

                Case "tb_op_help", "tb_op_about", "tb_op_options"
                    _tbhandler.runSELNORIA(control.Id)
                Case Else

            End Select
            ' Forces Office to call TBGetEnabled and TBGetLabel again, so changes from this click
            ' (for example login or a data load) show in the ribbon.
            ribbon.Invalidate()
        Catch ex As Exception
            ' Exceptions, including those from setup or the handler, are logged, and Invalidate is
            ' skipped for that click.
            Logger.Write("RunSELNORIA: " & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Returns True for most ids. Data-dependent ids need a loaded file or onlineStatus of at least
    ''' 2, the login/logout pair depends on whether onlineStatus is 0, and the online items need
    ''' levels from 1 up to 3. Anything unlisted or throwing returns False.
    ''' </summary>
    Public Function TBGetEnabled(ByVal control As Office.IRibbonControl) As Boolean
        Try
            Select Case control.Id
                Case "tb_d"
                    Return True
                Case "tb_d_loadxml"
                    Return True
                Case "tb_d_loadxsd"
                    Return True
                Case "tb_i"
                    ' VB's Or evaluates both sides, so onlineStatus is read even when data is
                    ' loaded; while _tbhandler is Nothing that read throws, and the empty Catch
                    ' makes the result False.
                    If _data_status > 0 Or _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_i_field"
                    If _data_status > 0 Or _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_i_twizart"
                    Return True
                Case "tb_i_insert_table"
                    Return True
                Case "tb_i_chart"
                    Return True
                Case "tb_i_crosstab"
                    Return True
                Case "tb_i_repeating_group"
                    If _data_status > 0 Or _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_i_conditional_format"
                    Return True
                Case "tb_i_conditional_region"
                    Return True
                Case "tb_i_insert_all_fields"
                    Return True

                Case "tb_p"
                    Return True
                Case "tb_p_pdf"
                    Return True
                Case "tb_p_html"
                    Return True
                Case "tb_p_excel"
                    If _data_status > 0 Or _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_p_excel2000"
                    Return True
                Case "tb_p_rtf"
                    Return True
                Case "tb_p_ppt"
                    Return True
                Case "tb_o"
                    Return True
                Case "tb_o_login"
                    ' The only case that tests for Nothing, so before the first click login is
                    ' enabled while every other handler-dependent control falls through to False.
                    If _tbhandler Is Nothing Then
                        Return True
                    Else
                        If _tbhandler.onlineStatus = 0 Then
                            Return True
                        Else
                            Return False
                        End If
                    End If
                Case "tb_o_logout"
                    ' Logout is enabled for any non-zero status, the opposite of login, so exactly
                    ' one of the two is enabled once the handler exists.
                    If _tbhandler.onlineStatus <> 0 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_o_savedata"
                    If _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_o_browser"
                    If _tbhandler.onlineStatus >= 1 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_o_publish_template"
                    ' Publish needs status 3 or more, one level above publish-as, save data and
                    ' preview, which need 2; the template browser needs only 1.
                    If _tbhandler.onlineStatus >= 3 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_o_publish_template_as"
                    If _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_o_preview"
                    If _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If

                'tools
                Case "tb_t_field_browser"
                    Return True
                Case "tb_t_validate"
                    Return True
                Case "tb_tr" 'translation
                    Return True
                Case "tb_t_extract_text" 'translation
                    Return True
                Case "tb_t_preview_translation" 'translation
                    Return True
                Case "tb_t_localize_template" 'translation
                    Return True
                Case "tb_e" 'export
                    Return True
                Case "tb_e_xsl_fo_stylesheet" 'export
                    Return True
                Case "tb_e_fo_formatted_xml" 'export
                    Return True
                Case "tb_e_export_pdf" 'export
                    Return True
                Case "tb_t_eaconvert"
                    If _data_status > 0 Or _tbhandler.onlineStatus >= 2 Then
                        Return True
                    Else
                        Return False
                    End If
                Case "tb_op"
                    Return True
                Case "tb_op_options"
                    Return True
                Case "tb_op_help"
                    Return True
                Case "tb_op_about" 'about
                    Return True
                Case Else
            End Select
        Catch ex As Exception

        End Try
        ' Reached by Case Else, by ids with no case, and after any swallowed exception.
        Return False
    End Function

    ''' <summary>
    ''' Gives translated labels for the listed ids; other ids, or a translator failure, get an empty
    ''' string.
    ''' </summary>
    Public Function TBGetLabel(ByVal control As Office.IRibbonControl) As String
        Try
            Select Case control.Id
                Case "tb_d"
                    Return _translator.GetTranslation("menu2007.data")
                Case "tb_d_loadxml"
                    Return _translator.GetTranslation("menu2007.load_xml_data")
                Case "tb_i_field"
                    Return _translator.GetTranslation("menu2007.insert_field")
                Case "tb_i"
                    Return _translator.GetTranslation("menu2007.insert")
                Case "tb_i_repeating_group"
                    Return _translator.GetTranslation("menu2007.repeating_group")
                Case "tb_p"
                    Return _translator.GetTranslation("menu2007.preview")
                Case "tb_p_excel"
                    Return _translator.GetTranslation("menu2007.preview_excel")
                Case "tb_o"
                    Return _translator.GetTranslation("menu2007.online")
                Case "tb_o_login"
                    Return _translator.GetTranslation("menu2007.logon")
                Case "tb_o_logout"
                    Return _translator.GetTranslation("menu2007.logoff")
                Case "tb_o_browser"
                    Return _translator.GetTranslation("menu2007.open_template")
                Case "tb_o_publish_template"
                    Return _translator.GetTranslation("menu2007.publish_template")
                Case "tb_o_publish_template_as"
                    Return _translator.GetTranslation("menu2007.publish_template_as")
                Case "tb_o_savedata"
                    Return _translator.GetTranslation("menu2007.save_xml_data")
                Case "tb_o_preview"
                    Return _translator.GetTranslation("menu2007.parampreview")
                Case "tb_t"
                    Return _translator.GetTranslation("menu2007.tools")
                Case "tb_t_field_browser"
                    Return _translator.GetTranslation("menu2007.field_browser")
                Case "tb_t_eaconvert"
                    Return _translator.GetTranslation("menu2007.import")
                Case "tb_t_palette_update"
                    Return _translator.GetTranslation("menu2007.updatepalette")
                Case "tb_op"
                    Return _translator.GetTranslation("menu2007.options")
                Case "tb_op_options"
                    Return _translator.GetTranslation("menu2007.options")
                Case "tb_op_help"
                    Return _translator.GetTranslation("menu2007.help")
                Case "tb_op_about"
                    Return _translator.GetTranslation("menu2007.about")
                Case Else
            End Select
        Catch ex As Exception

        End Try
        ' Returned for unlisted ids and when GetTranslation throws, since the Catch is empty.
        Return ""
    End Function
    ''' <summary>
    ''' Builds the XliffTranslator with a file-based translation agent and sets the UI locale from
    ''' TBProperty.UILocale; any exception is swallowed silently.
    ''' </summary>
    Private Sub setTranslation()
        Try
            Dim tbp As TalmeTix.TBProperty
            Dim ta As FileTranslationAgent
            tbp = New TBProperty
            _translator = New XliffTranslator
            ta = New FileTranslationAgent
            _translator.addTranslationAgent(ta)
            ' Runs after the agent is added, so the locale is set on a translator that already has
            ' a translation source.
            _translator.setCurrentLocale(tbp.UILocale)
        Catch ex As Exception
        End Try
    End Sub

    Public Function getImage(ByVal imageName As String) As stdole.IPictureDisp
        ' Turns the bitmap chosen by getIcon into the IPictureDisp form Office ribbon image
        ' callbacks take.
        Return PictureConverter.ImageToPictureDisp(getIcon(imageName))
    End Function

    Private Function getIcon(ByVal imageName As String) As Image
        Try
            Select Case imageName
                Case "tb_o_login"
                    Return My.Resources._07login
                Case "tb_o_logout"
                    Return My.Resources._07logout
                Case "tb_op_about"
                    Return My.Resources._07about
                Case "tb_o_browser"
                    Return My.Resources.loaddoc
                Case "tb_o_preview"
                    Return My.Resources.viewreport_ena
                Case "tb_o_publish_template_as"
                    Return My.Resources.uploadtemplate
                Case "tb_i_field"
                    Return My.Resources.field
                Case "tb_t_eaconvert"
                    Return My.Resources.import
                Case "tb_i_repeating_group"
                    Return My.Resources.repeatinggroup
                Case Else
            End Select
        Catch ex As Exception
            Logger.Write("getIcon: " & ex.Message)
        End Try
        ' Fallback for names with no case and after a logged exception, so getImage never passes
        ' Nothing to the converter.
        Return My.Resources._07about
    End Function

    Private Sub _tbhandler_Changed(ByRef sender As Object, ByRef e As System.EventArgs) Handles _tbhandler.WBChanged
        ' Lets changes the handler reports through WBChanged refresh the enabled states and labels
        ' without a ribbon click.
        ribbon.Invalidate()
    End Sub

    Private Shared Function GetResourceText(ByVal resourceName As String) As String
        Dim asm As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim resourceNames() As String = asm.GetManifestResourceNames()
        For i As Integer = 0 To resourceNames.Length - 1
            ' Matches case-insensitively against every manifest resource name and returns the
            ' first match's full text.
            If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                Using resourceReader As IO.StreamReader = New IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                    If resourceReader IsNot Nothing Then
                        Return resourceReader.ReadToEnd()
                    End If
                End Using
            End If
        Next
        ' Reached when no resource name matches.
        Return Nothing
    End Function

    ''' <summary>
    ''' Subclasses AxHost only to reach its protected shared converters between System.Drawing
    ''' images and COM picture objects.
    ''' </summary>
    Friend Class PictureConverter
        Inherits System.Windows.Forms.AxHost
        ''' <summary>
        ''' Private, so the class is never instantiated and only its shared functions are used.
        ''' </summary>
        Private Sub New()
            MyBase.New(String.Empty)
        End Sub

        Public Shared Function ImageToPictureDisp(ByVal image As Image) As stdole.IPictureDisp
            ' GetIPictureDispFromPicture returns Object, so the result is cast to
            ' stdole.IPictureDisp for the ribbon callbacks.
            Return DirectCast(GetIPictureDispFromPicture(image), stdole.IPictureDisp)
        End Function

        Public Shared Function IconToPictureDisp(ByVal icon As Icon) As stdole.IPictureDisp
            ' Converts the icon to a bitmap first, so icons and images share the same conversion
            ' path.
            Return ImageToPictureDisp(icon.ToBitmap())
        End Function

        Public Shared Function PictureDispToImage(ByVal picture As stdole.IPictureDisp) As Image
            ' The reverse conversion, from a COM picture back to a System.Drawing Image, using
            ' AxHost's protected helper.
            Return GetPictureFromIPicture(picture)
        End Function
    End Class

End Class
