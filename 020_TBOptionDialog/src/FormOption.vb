' Shows a modal options dialog that loads stored settings into its controls and writes them back
' when OK is pressed. Call setTranslator first to localize every caption. showDlg then runs
' PrepareItems, which reads a fresh TBProperty and fills the controls, including the
' preview-language list built from an XLIFF file. Button_ok_Click copies every control back into a
' new TBProperty and saves it. Cancel only hides the form. The mLanglist array and the language
' combo box stay index-aligned between loading and saving.
Imports TelvaNia
Imports TalmeTix
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Xml


Public Class FormOption
    Const mLangFilePath As String = "\langlist.xml"
    Dim mPrevUILang As String
    Dim fontSizeList
    Public isOpen As Boolean
    Public mPrevToolbarName As String

    ''' <summary>
    ''' Holds locale codes for the preview combo box, where entry i belongs to combo item i. VB
    ''' sizes it 0 to 128, so it holds 129 entries.
    ''' </summary>
    Private mLanglist(128) As String
    Private _translator As XliffTranslator
    ''' <summary>
    ''' Filled in setTranslator and shown by Button_properties_Click when a blocking config file is
    ''' found.
    ''' </summary>
    Private _mes_delete_xdocfg As String = ""
    ''' <summary>
    ''' PrepareItems runs before ShowDialog so the modal form opens showing the current stored
    ''' values rather than the previous session's control state.
    ''' </summary>
    Public Sub showDlg()
        PrepareItems()

        ShowDialog()
    End Sub
    ''' <summary>
    ''' getTstr lookups add the "option." prefix, while button and message keys are passed to the
    ''' translator unchanged.
    ''' </summary>
    Public Sub setTranslator(ByVal translator As XliffTranslator)

        _translator = translator
        Me.Button_ok.Text = translator.GetTranslation("button_ok")
        Me.Button_cancel.Text = translator.GetTranslation("button_cancel")
        Me.Button_help.Text = translator.GetTranslation("button_help")


        Me.Text = Me.getTstr("option")
        Me.TabPage1.Text = Me.getTstr("page_ui")
        Me.TabPage2.Text = translator.GetTranslation("menu.preview")
        Me.TabPage3.Text = Me.getTstr("page_build")

        Me.GroupBox_displaymode.Text = Me.getTstr("display_mode")
        Me.RadioButton_original_xml_name.Text = Me.getTstr("original_xml") ' "original XML Name"
        Me.RadioButton_name_report.Text = Me.getTstr("reports_xml") ' "report XML Name"

        'preview 
        Me.Label_mastertemplate.Text = Me.getTstr("styletemplate")  ' master template"
        Me.Label_locale.Text = Me.getTstr("locale") ' "locale"
        Me.Label_javahome.Text = Me.getTstr("javahome") ' "JAVA Home"
        Me.Label_parameter.Text = Me.getTstr("javaparameter") ' "JAVA parameter"
        Me.Button_javahome.Text = translator.GetTranslation("button_browse") ' "browse"
        Me.Button_mastertemplate.Text = translator.GetTranslation("button_browse") ' "browse"

        'build
        Me.GroupBox_foreach.Text = Me.getTstr("for_each") ' "foreach"
        Me.RadioButton_descriptive.Text = Me.getTstr("descriptive")  ' "descriptive"
        Me.RadioButton_abbreviated.Text = Me.getTstr("abbreviated")  '"abbreviated"
        Me.CheckBox_hidden.Text = Me.getTstr("hidden")  '"hidden"
        Me.GroupBox_docvariable.Text = Me.getTstr("formfieldsize") ' "formfieldsize"
        Me.RadioButton_ffs_large.Text = Me.getTstr("ffs_large") ' "large"
        Me.RadioButton_ffs_bc.Text = Me.getTstr("ffs_bc")  '"backword compatible"

        Me.Label_table_header_color.Text = Me.getTstr("table_header_color") ' "table色"
        Me.Button_color.Text = translator.GetTranslation("button_select") ' "select"

        Me.OpenFileDlg.Title = translator.GetTranslation("message27") ' "Select File"

        Me.CheckBox_xsl20.Text = Me.getTstr("xslt20")  '"XSLT2.0"
        Me.Button_properties.Text = translator.GetTranslation("button_properties") ' "Properties"
        Me._mes_delete_xdocfg = translator.GetTranslation("message36")
        ' Assigns TabPage1 a second time, so its final caption comes from "option.fieldlabels",
        ' not from "option.page_ui" set above.
        Me.TabPage1.Text = Me.getTstr("fieldlabels")
        Me.RadioButton_bv.Text = Me.getTstr("businessview")
        Me.RadioButton_org.Text = Me.getTstr("xmltagname")
        Me.GroupBox_bv_default.Text = Me.getTstr("default")
    End Sub
    ''' <summary>
    ''' For example, key "locale" is looked up as "option.locale". The function needs _translator to
    ''' be set, so it only works after setTranslator.
    ''' </summary>
    Private Function getTstr(ByVal key As String) As String
        Return _translator.GetTranslation("option." & key)

    End Function
    ''' <summary>
    ''' Rebuilds the preview-language combo box from the XLIFF list for the current UI locale. For
    ''' example, UILocale "en" loads "langlist_en.xlf" from the config path.
    ''' </summary>
    Private Sub setPreviewLang2()
        Dim tbprop As New TBProperty
        Dim xmlfile As String
        Dim target As String

        Dim tbpath As New TBPath
        Dim xmldoc As New XmlDocument

        xmlfile = "langlist_" + tbprop.UILocale + ".xlf"

        xmldoc.Load(tbpath.getCONFIGPath + "\" + xmlfile)

        Me.ComboBox_previewlang.Items.Clear()
        Dim nInd As Integer = 0
        Dim nSelectedInd As Integer = 0

        Dim nodeList As XmlNodeList = xmldoc.SelectNodes("//xliff/file/body/trans-unit")

        Dim elem As XmlElement

        Dim targetname As String
        For Each tnode As XmlNode In nodeList

            elem = tnode
            Dim locid As String = elem.GetAttribute("id")
            ' Keeps the text after the last dot of the id, so "lang.ja" gives "ja". An id without
            ' a dot gives LastIndexOf -1, and the whole id is kept.
            Me.mLanglist(nInd) = locid.Substring(locid.LastIndexOf(".") + 1)

            Dim targetnode As XmlNode = tnode.SelectSingleNode("target")
            targetname = targetnode.Name
            target = targetnode.InnerText
            Me.ComboBox_previewlang.Items.Add(target)
            ' Remembers which item matches the stored run locale. If none matches, nSelectedInd
            ' stays 0 and the first language is selected.
            If tbprop.RunLocale = Me.mLanglist(nInd) Then
                nSelectedInd = nInd
            End If
            nInd = nInd + 1
        Next

        xmldoc = Nothing
        Me.ComboBox_previewlang.SelectedIndex = nSelectedInd

    End Sub


    ''' <summary>
    ''' Returns the first index whose item equals str. If the loop finds no match, the function
    ''' returns Integer's default of 0, so a miss looks the same as a match at index 0.
    ''' </summary>
    Private Function GetComboIndex(ByVal str As String, ByVal cb As ComboBox) As Integer
        Dim ind As Integer
        For ind = 0 To cb.Items.Count - 1
            If cb.Items(ind) = str Then
                Return ind
            End If
        Next
    End Function
    ''' <summary>
    ''' Each call builds a new TBProperty and copies its values into the controls. The controls keep
    ''' these values until OK saves them or the next call overwrites them.
    ''' </summary>
    Public Sub PrepareItems()
        Dim tbprop As New TBProperty

        ' display Mode
        If tbprop.ChangeDisplay = True Then
            Me.RadioButton_name_report.Checked = True
        Else
            Me.RadioButton_original_xml_name.Checked = True
        End If

        ' preview 
        Me.TextBox_javahome.Text = tbprop.JavaHome
        Me.TextBox_parameter.Text = tbprop.JavaParameter

        'build
        If tbprop.Field_Abbreviated = True Then
            Me.RadioButton_abbreviated.Checked = True
        Else
            Me.RadioButton_descriptive.Checked = True
        End If
        Me.CheckBox_hidden.Checked = tbprop.Hidden
        ' A mode other than large or backcompatible checks neither radio button, so whichever was
        ' checked before stays checked.
        If tbprop.WordVariablesMode = TBProperty.WVModes.large Then
            Me.RadioButton_ffs_large.Checked = True
        ElseIf tbprop.WordVariablesMode = TBProperty.WVModes.backcompatible Then
            Me.RadioButton_ffs_bc.Checked = True

        End If

        ' preview
        Me.setPreviewLang2()

        ' build 

        Try
            ' TableHeaderColor is six hex digits in blue, green, red order. For "E7F3FD", l1=231
            ' (blue), l2=243 (green) and l3=253 (red). RGB packs these into an OLE color, which
            ' FromOle turns back into Color R253 G243 B231.
            Dim hexstr As String = tbprop.TableHeaderColor
            Dim str1 As String, str2 As String, str3 As String, l1, l2, l3 As Integer
            str1 = hexstr.Substring(0, 2)
            str2 = hexstr.Substring(2, 2)
            str3 = hexstr.Substring(4, 2)
            l3 = Convert.ToInt32(str3, 16)
            l2 = Convert.ToInt32(str2, 16)
            l1 = Convert.ToInt32(str1, 16)

            Me.Label_headercolor_value.BackColor = ColorTranslator.FromOle(RGB(l3, l2, l1))
        Catch e As Exception

        End Try

        Me.TextBox_mastertemplate.Text = tbprop.MasterTemplate

        Me.CheckBox_xsl20.Checked = tbprop.IsXsl20

        'TabOption UI
        If tbprop.BvDefault = True Then
            Me.RadioButton_bv.Checked = True

        Else
            Me.RadioButton_org.Checked = True
        End If

    End Sub

    Private Sub Button_javahome_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_javahome.Click
        If Me.FolderBrowserDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBox_javahome.Text = Me.FolderBrowserDlg.SelectedPath
        End If

    End Sub

    Private Sub Button_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_cancel.Click
        ' Hiding the form ends ShowDialog without saving, and the controls keep any unsaved edits
        ' until PrepareItems runs again.
        Me.Hide()
    End Sub

    Private Sub Button_color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_color.Click
        ' ColorDialog reads each CustomColors entry as an OLE value with red in the low byte. This
        ' sets one preset slot before the dialog opens.
        Me.ColorDlg.SolidColorOnly = True
        Dim customcolor As Integer()
        Dim ind1 As Integer = Convert.ToInt32("FDF3E7", 16)
        Dim ind As Integer() = {ind1}
        customcolor = ind
        Me.ColorDlg.CustomColors = customcolor

        If Me.ColorDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' The chosen color is kept only on the label. It becomes a setting only when
            ' Button_ok_Click reads it back.
            Me.Label_headercolor_value.BackColor = Me.ColorDlg.Color

        End If
    End Sub

    Private Sub Button_help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_help.Click
        ' Opens the help page named for this dialog, with the form passed as the first argument.
        Dim tbhelp As New TBHelp(Me, "options_dialog.htm")
        tbhelp.show()
    End Sub

    Private Sub Button_mastertemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_mastertemplate.Click
        Me.OpenFileDlg.Filter = "RTF file (*.rtf)|*.rtf"
        If Me.OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBox_mastertemplate.Text = Me.OpenFileDlg.FileName
        End If

    End Sub

    ''' <summary>
    ''' Writes every setting from the controls into a new TBProperty and saves it in one call, then
    ''' hides the dialog.
    ''' </summary>
    Private Sub Button_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ok.Click
        Dim tbprop As New TBProperty

        ' build
        If Me.RadioButton_ffs_large.Checked = True Then
            tbprop.WordVariablesMode = TBProperty.WVModes.large
        Else
            tbprop.WordVariablesMode = TBProperty.WVModes.backcompatible
        End If

        tbprop.Hidden = Me.CheckBox_hidden.Checked

        Dim bkcolor As Color = Me.Label_headercolor_value.BackColor
        ' Formats the color as blue, green, red with two uppercase hex digits each, the order
        ' PrepareItems parses. For example, R253 G243 B231 becomes "E7F3FD".
        Dim hexstr As String = String.Format("{0:X2}{1:X2}{2:X2}", bkcolor.B, bkcolor.G, bkcolor.R)
        tbprop.TableHeaderColor = hexstr

        tbprop.ChangeDisplay = Me.RadioButton_name_report.Checked

        ' preview
        tbprop.RunLocale = Me.mLanglist(Me.ComboBox_previewlang.SelectedIndex)
        tbprop.JavaHome = Me.TextBox_javahome.Text
        tbprop.JavaParameter = Me.TextBox_parameter.Text

        ' build
        tbprop.Field_Abbreviated = Me.RadioButton_abbreviated.Checked

        ' build
        tbprop.IsXsl20 = Me.CheckBox_xsl20.Checked
        tbprop.MasterTemplate = Me.TextBox_mastertemplate.Text


        tbprop.BvDefault = Me.RadioButton_bv.Checked

        tbprop.save()

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Opens the property editor on the runtime property files. It refuses first if an xdocfg or
    ''' xdoconfig.xml file exists in the config folder.
    ''' </summary>
    Private Sub Button_properties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_properties.Click
        Dim runprop, userprop, skipprop, cfgstr As String
        Dim propfiles() As String
        Dim propedit As TBPropertyEditor.Form_properties

        Try
            Dim tbpath As New TBPath
            runprop = tbpath.getCONFIGPath & "\"

            If System.IO.File.Exists(runprop & "\xdocfg") Then
                ' Shows the translated message36 text with the blocking file's path on the next
                ' line, then returns without opening the editor.
                MessageBox.Show(Me._mes_delete_xdocfg & Chr(13) & Chr(10) & runprop & "\xdocfg")
                Exit Sub
            End If

            If System.IO.File.Exists(runprop & "\xdoconfig.xml") Then
                MessageBox.Show(Me._mes_delete_xdocfg & Chr(13) & Chr(10) & runprop & "\xdoconfig.xml")
                Exit Sub
            End If

            userprop = tbpath.getUSERCONFIGPath & "\"
            ' The two runtime property files and the skip file come from the config folder, while
            ' xdo.cfg comes from the user config folder.
            propfiles = {runprop & "runtime-properties.xml", runprop & "tbruntime-properties.xml"}
            skipprop = runprop & "tbskip-properties.xml"
            cfgstr = userprop & "xdo.cfg"
            propedit = New TBPropertyEditor.Form_properties(propfiles, skipprop, cfgstr)
            propedit.showDlg()
        Catch ex As Exception
            ' Any exception in path lookup or while opening the editor is only logged, and the
            ' editor stays closed.
            Logger.log("Button_properties_Click " + ex.Message)
        End Try

    End Sub

End Class
