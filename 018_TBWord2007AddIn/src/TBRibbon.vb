' Builds the Word ribbon and the right-click menus for the template tools, and sends every click
' to one shared TBHandler.Handler. The constructor attaches to the running Word instance and
' builds the XliffTranslator. It hands both to the handler and then adds the context-menu popups,
' so the translator must exist before the handler setup and the menu building. Office loads the
' embedded ribbon XML through GetCustomUI, stores the ribbon in Ribbon_Load, and calls
' TBGetEnabled, TBGetLabel and getImage for each control. Ribbon clicks and context-menu clicks
' both end in Handler.runTB with a control id. After a run or a DocChanged event the ribbon is
' invalidated, so enabled states are recomputed from the handler's online status and loaded data.
Imports System
Imports System.Collections.Generic
Imports Office = Microsoft.Office.Core
Imports TBHandler
Imports TalmeTix
Imports TelvaNia
Imports Microsoft.Win32
Imports Microsoft.Office.Interop

<System.Runtime.InteropServices.ComVisible(True)> _
Partial Public Class TBRibbon
	Implements Office.IRibbonExtensibility

#Region "Constants and Variables"
	''' <summary>
	''' Set by Ribbon_Load and used only for Invalidate in RunTB and _tbhandler_Changed. Both wrap
	''' that call in a Try, so an Invalidate before the ribbon has loaded is only logged.
	''' </summary>
	Private ribbon As Office.IRibbonUI
	Private addInInstance As Object
       ''' <summary>
       ''' Cached copy of the handler's onlineStatus, refreshed at the top of TBGetEnabled and on
       ''' DocChanged. Zero keeps only Logon enabled in the Online group, and higher values unlock
       ''' more Online controls, as TBGetEnabled shows.
       ''' </summary>
       Private _loginstatus As Byte = 0
       Private debuglfg As Boolean = False
       Private _translator As XliffTranslator
       ''' <summary>
       ''' Subkey under HKEY_CURRENT_USER that getOnlineStatus opens to read the ONLINE_STATUS
       ''' value.
       ''' </summary>
       Private Const TBSUBKEY2 As String = "Software\Oracle\XML Publisher\Template Builder for Word"
       Private WithEvents _wordapp As Word.Application
       ''' <summary>
       ''' Declared WithEvents so _tbhandler_Changed can handle the handler's DocChanged event.
       ''' </summary>
       Private WithEvents _tbhandler As TBHandler.Handler
       Private WithEvents MyButton As Office.CommandBarButton
       ''' <summary>
       ''' The attached Word instance's command bars; createRightClickMenu looks up the context
       ''' menus here by bar name.
       ''' </summary>
       Protected _commandbars As Office.CommandBars
       ''' <summary>
       ''' Filled only by ButtonAdd and never cleared in this class.
       ''' </summary>
       Private _buttons As New List(Of Office.CommandBarButton)
#End Region

       ''' <summary>
       ''' Order matters: setTranslation must run before setup and createRightClickMenu, because
       ''' both use _translator. One Try wraps every step, so a failure such as GetObject finding no
       ''' running Word is logged and skips everything after it, leaving the later fields Nothing.
       ''' </summary>
       Public Sub New()
           Try
               ' GetObject with an empty path and a class name attaches to a Word instance that is
               ' already running instead of starting a new one.
               _wordapp = CType(GetObject(, "Word.Application"), Word.Application)
               _tbhandler = New TBHandler.Handler()
               setTranslation()
               _tbhandler.setup(_wordapp, _translator, True)
               _commandbars = _wordapp.CommandBars
               createRightClickMenu()
           Catch ex As System.Exception
               Logger.Write("TBRibbon New: " & ex.Message)
           End Try
       End Sub

	#Region "Ribbon XML"
	''' <summary>
	''' The ribbonID argument is ignored, so every ribbon gets the same embedded XML, which names
	''' the callbacks below. If the resource is not found, GetResourceText returns Nothing and that
	''' is what Office receives.
	''' </summary>
	Public Function GetCustomUI(ribbonID As String) As String Implements Office.IRibbonExtensibility.GetCustomUI
		Return GetResourceText("TBWord2007AddIn.TBRibbon.xml")
       End Function
#End Region

	#Region "Ribbon Callbacks"
	''' <summary>callback for ribbon xml onLoad event</summary>
	''' <param name="ribbonUI"></param>
	Public Sub Ribbon_Load(ribbonUI As Office.IRibbonUI)
		' Kept so RunTB and _tbhandler_Changed can call Invalidate, which makes Office call
		' getEnabled and getLabel again for the ribbon's controls.
		Me.ribbon = ribbonUI
	End Sub

       ''' <summary>
       ''' Shared onAction callback. The control's Id goes unchanged to runTB, and the ribbon is
       ''' then invalidated so enabled states catch up with whatever the run changed, such as loaded
       ''' data or login state.
       ''' </summary>
       Public Sub RunTB(ByVal control As Office.IRibbonControl)
           Try
               _tbhandler.runTB(control.Id)
               ribbon.Invalidate()
           Catch ex As System.Exception
               Logger.Write("Ribbon RunTB: " & ex.Message)
           End Try
       End Sub

       ''' <summary>
       ''' getEnabled callback with three groups of ids: always enabled, enabled once data is loaded
       ''' (isDataLoaded), and enabled from a login-status threshold. Ids not listed, such as tb_t
       ''' or tb_t_accessibilitychecker, and any exception reach the final Return False and leave
       ''' the control disabled.
       ''' </summary>
       Public Function TBGetEnabled(ByVal control As Office.IRibbonControl) As Boolean
           Try
               ' Re-read on every call so the thresholds below test the handler's current status
               ' rather than a stale cached one.
               _loginstatus = _tbhandler.onlineStatus
               Select Case control.Id
                   Case "tb_d"
                       Return True
                   Case "tb_d_loadxml"
                       Return True
                   Case "tb_d_loadxsd"
                       Return True
                   Case "tb_i"
                       Return isDataLoaded()
                   Case "tb_i_field"
                       Return isDataLoaded()
                   Case "tb_i_twizard"
                       Return isDataLoaded()
                   Case "tb_i_insert_table"
                       Return isDataLoaded()
                   Case "tb_i_chart"
                       Return isDataLoaded()
                   Case "tb_i_crosstab"
                       Return isDataLoaded()
                   Case "tb_i_repeating_group"
                       Return isDataLoaded()
                   Case "tb_i_conditional_format"
                       Return isDataLoaded()
                   Case "tb_i_conditional_region"
                       Return isDataLoaded()
                   Case "tb_i_insert_all_fields"
                       Return isDataLoaded()
                   Case "tb_p"
                       Return isDataLoaded()
                   Case "tb_p_pdf"
                       Return isDataLoaded()
                   Case "tb_p_html"
                       Return isDataLoaded()
                   Case "tb_p_excel"
                       Return isDataLoaded()
                   Case "tb_p_excel2000"
                       Return isDataLoaded()
                   Case "tb_p_rtf"
                       Return isDataLoaded()
                   Case "tb_p_ppt2007"
                       Return isDataLoaded()
                   Case "tb_p_docx"
                       Return isDataLoaded()
                   Case "tb_o"
                       Return True
                   Case "tb_o_login"
                       ' Worked example: with status 2, Logon is off; Logoff, Open Template, Save
                       ' XML Data, Publish As and Preview are on; Publish Template stays off
                       ' because it needs 3.
                       If _loginstatus = 0 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_o_logout"
                       If _loginstatus <> 0 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_o_savedata"
                       If _loginstatus >= 2 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_o_browser"
                       If _loginstatus >= 1 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_o_publish_template"
                       If _loginstatus >= 3 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_o_publish_template_as"
                       If _loginstatus >= 2 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_o_preview"
                       ' Reads the handler property directly instead of the cached _loginstatus.
                       ' That field was copied from the same property at the top of this call.
                       If _tbhandler.onlineStatus >= 2 Then
                           Return True
                       Else
                           Return False
                       End If
                   Case "tb_t_field_browser"
                       Return True
                   Case "tb_t_validate"
                       Return True
                   Case "tb_tr"
                       Return True
                   Case "tb_t_extract_text"
                       Return True
                   Case "tb_t_preview_translation"
                       Return True
                   Case "tb_t_localize_template"
                       Return True
                   Case "tb_e"
                       Return True
                   Case "tb_e_xsl_fo_stylesheet"
                       Return True
                   Case "tb_e_fo_formatted_xml"
                       Return True
                   Case "tb_e_export_pdf"
                       Return True
                   Case "tb_op"
                       Return True
                   Case "tb_op_options"
                       Return True
                   Case "tb_op_help"
                       Return True
                   Case "tb_op_about"
                       Return True
               End Select
           Catch ex As System.Exception
               Logger.Write("TBGetEnabled" & ex.Message)
           End Try
           Return False
       End Function

       ''' <summary>
       ''' getLabel callback that maps control ids to menu2007 keys, translated into the
       ''' translator's current locale. Unknown ids return an empty string. An exception shows its
       ''' message in a message box and also returns an empty string.
       ''' </summary>
       Public Function TBGetLabel(ByVal control As Office.IRibbonControl) As String
           Try
               Select Case control.Id
                   Case "tb_d"
                       Return _translator.GetTranslation("menu2007.data")
                   Case "tb_d_loadxml"
                       Return _translator.GetTranslation("menu2007.load_xml_data")
                   Case "tb_d_loadxsd"
                       Return _translator.GetTranslation("menu2007.load_xml_schema")
                   Case "tb_i_field"
                       Return _translator.GetTranslation("menu2007.insert_field")
                   Case "tb_i_twizard"
                       Return _translator.GetTranslation("menu2007.table_wizard")
                   Case "tb_i_insert_table"
                       Return _translator.GetTranslation("menu2007.insert_table")
                   Case "tb_i_chart"
                       Return _translator.GetTranslation("menu2007.insert_chart")
                   Case "tb_i_crosstab"
                       Return _translator.GetTranslation("menu2007.insert_crosstab")
                   Case "tb_i"
                       Return _translator.GetTranslation("menu2007.insert")
                   Case "tb_i_repeating_group"
                       Return _translator.GetTranslation("menu2007.repeating_group")
                   Case "tb_i_conditional_format"
                       Return _translator.GetTranslation("menu2007.conditional_format")
                   Case "tb_i_conditional_region"
                       Return _translator.GetTranslation("menu2007.conditional_region")
                   Case "tb_i_insert_all_fields"
                       Return _translator.GetTranslation("menu2007.insert_all_fields")
                   Case "tb_p"
                       Return _translator.GetTranslation("menu2007.preview")
                   Case "tb_p_pdf"
                       Return _translator.GetTranslation("menu2007.preview_pdf")
                   Case "tb_p_html"
                       Return _translator.GetTranslation("menu2007.preview_html")
                   Case "tb_p_excel"
                       Return _translator.GetTranslation("menu2007.preview_excel")
                   Case "tb_p_excel2000"
                       Return _translator.GetTranslation("menu2007.preview_excel2000")
                   Case "tb_p_rtf"
                       Return _translator.GetTranslation("menu2007.preview_rtf")
                   Case "tb_p_ppt2007"
                       Return _translator.GetTranslation("menu2007.preview_ppt")
                   Case "tb_p_docx"
                       ' The DOCX label is a fixed string rather than a translation key, so it
                       ' reads the same in every locale.
                       Return "DOCX"
                   Case "tb_o"
                       Return _translator.GetTranslation("menu2007.online")
                   Case "tb_o_login"
                       Return _translator.GetTranslation("menu2007.logon")
                   Case "tb_o_logout"
                       Return _translator.GetTranslation("menu2007.logoff")
                   Case "tb_o_savedata"
                       Return _translator.GetTranslation("menu2007.save_xml_data")
                   Case "tb_o_browser"
                       Return _translator.GetTranslation("menu2007.open_template")
                   Case "tb_o_publish_template"
                       Return _translator.GetTranslation("menu2007.publish_template")
                   Case "tb_o_publish_template_as"
                       Return _translator.GetTranslation("menu2007.publish_template_as")
                   Case "tb_o_preview"
                       Return _translator.GetTranslation("menu2007.parampreview")
                   Case "tb_t"
                       Return _translator.GetTranslation("menu2007.tools")
                   Case "tb_t_field_browser"
                       Return _translator.GetTranslation("menu2007.field_browser")
                   Case "tb_t_validate"
                       Return _translator.GetTranslation("menu2007.validate")
                   Case "tb_t_accessibilitychecker"
                       Return _translator.GetTranslation("menu2007.rtfaccessibilitychecker")
                   Case "tb_tr"
                       Return _translator.GetTranslation("menu2007.translation")
                   Case "tb_t_extract_text"
                       Return _translator.GetTranslation("menu2007.extract_text")
                   Case "tb_t_preview_translation"
                       Return _translator.GetTranslation("menu2007.preview_translation")
                   Case "tb_t_localize_template"
                       Return _translator.GetTranslation("menu2007.localize_template")
                   Case "tb_e"
                       Return _translator.GetTranslation("menu2007.export")
                   Case "tb_e_xsl_fo_stylesheet"
                       Return _translator.GetTranslation("menu2007.xsl_fo_stylesheet")
                   Case "tb_e_fo_formatted_xml"
                       Return _translator.GetTranslation("menu2007.fo_formatted_xml")
                   Case "tb_e_export_pdf"
                       Return _translator.GetTranslation("menu2007.export_pdf")
                   Case "tb_op"
                       Return _translator.GetTranslation("menu2007.options")
                   Case "tb_op_options"
                       Return _translator.GetTranslation("menu2007.options")
                   Case "tb_op_help"
                       Return _translator.GetTranslation("menu2007.help")
                   Case "tb_op_about"
                       Return _translator.GetTranslation("menu2007.about")
               End Select
           Catch ex As System.Exception
               System.Windows.Forms.MessageBox.Show(ex.Message)
               Return ""
           End Try
           Return ""
       End Function

       ''' <summary>
       ''' getImage callback. Every request is logged, and a failure in lookup or conversion returns
       ''' Nothing to the ribbon instead of throwing.
       ''' </summary>
       Public Function getImage(ByVal imageName As String) As stdole.IPictureDisp
           Logger.Write("getImage: " + imageName)
           Try
               Return PictureConverter.ImageToPictureDisp(getIcon(imageName))
           Catch ex As System.Exception
               Logger.Write("getImage: " + ex.Message)
               Return Nothing
           End Try
       End Function

	#End Region

#Region "Helpers"

       ''' <summary>
       ''' Builds the translator with a single file-based agent and the UI locale from TBProperty.
       ''' Any error is only logged, and the constructor carries on with whatever state _translator
       ''' was left in.
       ''' </summary>
       Private Sub setTranslation()
           Try
               Logger.Write("setTranslation Start")
               Dim lcprop As TBProperty
               Dim loadFileTranslationAgent As FileTranslationAgent
               Dim strLocale As String

               '   Set up our translation engine

               ' Now, add a translation agent
               ' You get deeper layers by adding translation agents
               '   with the basest agent first, so that more
               '   specific agents can override.  Different
               '   types of agents are possible.  Right now
               '   we support file-based translation via
               '   standard XLIFF files.
               lcprop = New TalmeTix.TBProperty
               _translator = New XliffTranslator
               loadFileTranslationAgent = New FileTranslationAgent
               _translator.addTranslationAgent(loadFileTranslationAgent)

               ' The locale is read after the agent is registered. setCurrentLocale then decides
               ' which language GetTranslation returns for every later label and menu caption.
               strLocale = lcprop.UILocale

               _translator.setCurrentLocale(strLocale)

               Logger.Write("setTranslation End")
           Catch e As System.Exception
               Logger.Write("setTranslation: " + e.Message)
           End Try
       End Sub

       ''' <summary>
       ''' Returns the ONLINE_STATUS registry value as a string. A missing subkey makes regKey
       ''' Nothing, so GetValue throws; that case and any other failure are logged and the function
       ''' returns "0".
       ''' </summary>
       Private Function getOnlineStatus() As String
           Try
               Dim strStatus As String
               Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(TBSUBKEY2)
               strStatus = CStr(regKey.GetValue("ONLINE_STATUS"))
               regKey.Close()
               Return strStatus
           Catch ex As System.Exception
               Logger.Write("getOnlineStatus: " + ex.Message)
               Return "0"
           End Try
       End Function

       ''' <summary>
       ''' True when either the handler's datafile or loaded_datafile has any characters; this gates
       ''' the Insert and Preview controls in TBGetEnabled.
       ''' </summary>
       Private Function isDataLoaded() As Boolean
           If _tbhandler.datafile.Length > 0 Then
               Return True
           End If
           If _tbhandler.loaded_datafile.Length > 0 Then
               Return True
           End If
           Return False
       End Function

       ''' <summary>
       ''' Maps an image name to an embedded resource image. Unknown names and any lookup error both
       ''' fall back to the _07login image, so this function never returns Nothing.
       ''' </summary>
       Private Function getIcon(ByVal imageName As String) As System.Drawing.Image
           Try
               Select Case imageName
                   Case "login"
                       Return My.Resources._07login
                   Case "logout"
                       Return My.Resources._07logout
                   Case "about"
                       Return My.Resources._07about
                   Case "pdf"
                       Return My.Resources.preview_pdf
                   Case "reportbrowser"
                       Return My.Resources.loaddoc
                   Case "tb_o_publish_template_as"
                       Return My.Resources.uploadtemplate
                   Case "tb_o_savedata"
                       Return My.Resources.savexmldata
                   Case "tb_i_repeating_group"
                       Return My.Resources.repeatinggroup
                   Case "tb_i_conditional_format"
                       Return My.Resources.conditionalformat
                   Case "tb_i_conditional_region"
                       Return My.Resources.region
                   Case "tb_i_insert_all_fields"
                       Return My.Resources.allfields
                   Case "tb_t_validate"
                       Return My.Resources.validatetemplate
                   Case "tb_o_preview"
                       Return My.Resources.viewreport_ena
                   Case "tb_t_accessibilitychecker"
                       Return My.Resources.check_accessibility
                   Case "tb_e"
                       Return My.Resources.export
                   Case "tb_tr"
                       Return My.Resources.translatioincopy
                   Case "tb_i_field"
                       Return My.Resources.field
                   Case Else
                       Return My.Resources._07login
               End Select
           Catch ex As System.Exception
               Logger.Write("getIcon: " + ex.Message)
               Return My.Resources._07login
           End Try
       End Function

       ''' <summary>
       ''' Adds a translated popup with three or four buttons to each of four Word context menus.
       ''' Button tags reuse ribbon ids plus a one-digit suffix per menu: 3 for Form Fields, 4 for
       ''' Table Cells, 5 for Tables, 6 for Whole Table. button_clicked strips that digit. A single
       ''' Try means a failure on one bar skips every bar after it.
       ''' </summary>
       Private Sub createRightClickMenu()
           Try
               Logger.Write("createRightClickMenu Start")
               Dim pp As Office.CommandBarPopup = PopupAdd4right(_commandbars("Form Fields"), _translator.GetTranslation("menu.rightproperty.bipublisher"), "tb_r1")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.editforeach"), "editFF3", "tb_r_edit_ff3")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.creategroup"), "InsertFE", "tb_i_repeating_group3")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_region"), "OpenConditionalRegion", "tb_i_conditional_region3")
               ' The popup was inserted at position 1, so Controls(2) is the first item that
               ' follows it. Setting BeginGroup on that item draws a separator between the popup
               ' and the rest of the menu.
               Dim ctl As Office.CommandBarControl = _commandbars("Form Fields").Controls(2)
               ctl.BeginGroup = True

               pp = PopupAdd4right(_commandbars("Table Cells"), _translator.GetTranslation("menu.rightproperty.bipublisher"), "tb_r2")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.editforeach"), "editFF3", "tb_r_edit_ff4")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.creategroup"), "InsertFE", "tb_i_repeating_group4")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_format"), "OpenConditionalFormat", "tb_i_conditional_format4")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_region"), "OpenConditionalRegion", "tb_i_conditional_region4")
               ctl = _commandbars("Table Cells").Controls(2)
               ctl.BeginGroup = True

               pp = PopupAdd4right(_commandbars("Tables"), _translator.GetTranslation("menu.rightproperty.bipublisher"), "tb_r3")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.editforeach"), "editFF3", "tb_r_edit_ff5")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.creategroup"), "InsertFE", "tb_i_repeating_group5")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_format"), "OpenConditionalFormat", "tb_i_conditional_format5")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_region"), "OpenConditionalRegion", "tb_i_conditional_region5")
               ctl = _commandbars("Tables").Controls(2)
               ctl.BeginGroup = True

               pp = PopupAdd4right(_commandbars("Whole Table"), _translator.GetTranslation("menu.rightproperty.bipublisher"), "tb_r4")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.editforeach"), "editFF3", "tb_r_edit_ff6")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.creategroup"), "InsertFE", "tb_i_repeating_group6")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_format"), "OpenConditionalFormat", "tb_i_conditional_format6")
               ButtonAdd(pp, _translator.GetTranslation("menu.rightproperty.create_conditional_region"), "OpenConditionalRegion", "tb_i_conditional_region6")
               ctl = _commandbars("Whole Table").Controls(2)
               ctl.BeginGroup = True
               Logger.Write("createRightClickMenu End")
           Catch ex As System.Exception
               Logger.Write("createRightClickMenu: " + ex.Message)
           End Try
       End Sub

       ''' <summary>
       ''' Convenience overload that adds the button with FaceId 0.
       ''' </summary>
       Private Sub ButtonAdd(ByVal pp As Office.CommandBarPopup, ByVal pCap As String, ByVal pFunc As String, ByVal pTag As String)
           ButtonAdd(pp, pCap, pFunc, pTag, 0)
       End Sub

       ''' <summary>
       ''' Adds a button (caption, tag, macro name as OnAction, face) to the popup and routes its
       ''' Click to button_clicked; the list keeps the button objects, and with them the handlers, alive.
       ''' </summary>
       Private Sub ButtonAdd(ByVal pp As Office.CommandBarPopup, ByVal pCap As String, ByVal pFunc As String, ByVal pTag As String, ByVal pFaceId As Integer)
           ' Temporary:=True means Office discards the button when the application closes, so the
           ' menus are rebuilt by this constructor in each session instead of being saved.
           Dim btn As Office.CommandBarButton = pp.Controls.Add(Type:=Office.MsoControlType.msoControlButton, Temporary:=True)
           btn.Caption = pCap
           btn.Tag = pTag
           btn.OnAction = pFunc
           btn.FaceId = pFaceId
           AddHandler btn.Click, AddressOf button_clicked
           _buttons.Add(btn)
       End Sub

       ''' <summary>
       ''' The Tag minus its last character is the id passed to runTB. For example,
       ''' "tb_i_repeating_group4" becomes "tb_i_repeating_group" and "tb_r_edit_ff3" becomes
       ''' "tb_r_edit_ff", so all four menus trigger the same handler action. The ribbon is not
       ''' invalidated here; _tbhandler_Changed does that when the handler raises DocChanged.
       ''' </summary>
       Private Sub button_clicked(ByVal Ctrl As Office.CommandBarButton, ByRef CancelDefault As Boolean)
           Dim strParent As String
           strParent = Ctrl.Tag.Substring(0, Ctrl.Tag.Length - 1)
           _tbhandler.runTB(strParent)
       End Sub

       ''' <summary>
       ''' Returns the popup on the bar whose caption equals pCap. Indexing Controls by a caption
       ''' that is not present throws, and the Catch then adds a new popup. In both cases the
       ''' caption, visibility and tag are set before returning.
       ''' </summary>
       Private Function PopupAdd4right(ByVal pcb As Office.CommandBar, ByVal pCap As String, ByVal pTag As String) As Office.CommandBarPopup
           Dim pp As Office.CommandBarPopup
           Try
               Dim ctl As Office.CommandBarControl = pcb.Controls(pCap)
               pp = CType(ctl, Office.CommandBarPopup)
           Catch ex As System.Exception
               ' Positional arguments: popup type, no Id or Parameter, Before 1 to put it at the
               ' top of the menu, and Temporary True.
               pp = CType(pcb.Controls.Add(Office.MsoControlType.msoControlPopup, , , 1, True), Office.CommandBarPopup)
           End Try
           pp.Caption = pCap
           pp.Visible = True
           pp.Tag = pTag
           Return pp
       End Function

       ''' <summary>
       ''' Runs on the handler's DocChanged event. It refreshes the cached status and invalidates
       ''' the ribbon so Office re-queries enabled states and labels. A failing Invalidate, for
       ''' example before Ribbon_Load has run, is only logged.
       ''' </summary>
       Private Sub _tbhandler_Changed(ByRef sender As Object, ByRef e As System.EventArgs) Handles _tbhandler.DocChanged
           Logger.Write("_tbhandler_Changed start")
           _loginstatus = _tbhandler.onlineStatus
           Logger.Write("_tbhandler_Changed login status: " & _loginstatus.ToString())
           Try
               ribbon.Invalidate()
           Catch ex As System.Exception
               Logger.Write(ex.Message)
           End Try
           Logger.Write("_tbhandler_Changed end")
       End Sub

       ''' <summary>
       ''' Scans the executing assembly's manifest resource names with a case-insensitive ordinal
       ''' comparison and reads the first match as text. When nothing matches, the loop ends and the
       ''' function returns Nothing.
       ''' </summary>
       Private Shared Function GetResourceText(ByVal resourceName As String) As String
           Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
           Dim resourceNames() As String = asm.GetManifestResourceNames()
           For i As Integer = 0 To resourceNames.Length - 1
               If String.Compare(resourceName, resourceNames(i), StringComparison.OrdinalIgnoreCase) = 0 Then
                   Using resourceReader As System.IO.StreamReader = New System.IO.StreamReader(asm.GetManifestResourceStream(resourceNames(i)))
                       If resourceReader IsNot Nothing Then
                           Return resourceReader.ReadToEnd()
                       End If
                   End Using
               End If
           Next
           Return Nothing
       End Function

#End Region

#Region "PictureConverter Class"
       ''' <summary>Helper class to convert .net images to IPictureDisp for use with the ribbon</summary>
       Friend Class PictureConverter
           Inherits System.Windows.Forms.AxHost

           ''' <summary>
           ''' Private constructor: the class is used only through its shared functions and is never
           ''' instantiated here.
           ''' </summary>
           Private Sub New()
               MyBase.New(String.Empty)
           End Sub

           ''' <summary>
           ''' GetIPictureDispFromPicture and GetPictureFromIPicture are protected shared members of
           ''' AxHost, reachable only from a derived class. That is the reason this helper inherits
           ''' AxHost.
           ''' </summary>
           Public Shared Function ImageToPictureDisp(image As System.Drawing.Image) As stdole.IPictureDisp
               Return DirectCast(GetIPictureDispFromPicture(image), stdole.IPictureDisp)
           End Function

           Public Shared Function IconToPictureDisp(icon As System.Drawing.Icon) As stdole.IPictureDisp
               ' Icons are first converted to a bitmap and then take the same path as any other
               ' image.
               Return ImageToPictureDisp(icon.ToBitmap())
           End Function

           Public Shared Function PictureDispToImage(picture As stdole.IPictureDisp) As System.Drawing.Image
               Return GetPictureFromIPicture(picture)
           End Function
       End Class
#End Region

   End Class
