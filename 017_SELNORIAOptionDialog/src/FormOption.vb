' An options dialog that loads stored settings into its controls, lets the user edit them, and
' writes them back on OK. setTranslator fills every caption and the delete-config message from an
' XliffTranslator, so it should run before the dialog is shown. showDlg calls PrepareItems to copy
' the current TBProperty values into the controls and then opens the form modally. The
' preview-language combo is built from an XLIFF file in the config folder, and mLanglist keeps
' each entry's locale code at the same index. OK writes the control values to a new TBProperty and
' calls save, while Cancel only hides the form.
Imports TalmeTix
Imports System.Xml
Imports System.IO
Imports TelvaNia

Public Class FormOption


    Const mLangFilePath As String = "\langlist.xml"
    Dim mPrevUILang As String
    Dim fontSizeList
    Public isOpen As Boolean
    Public mPrevToolbarName As String
    ''' <summary>
    ''' Holds locale codes at the same positions as the items in ComboBox_previewlang.
    ''' setPreviewLang2 fills it, and Button_ok_Click maps the selected index back through it.
    ''' </summary>
    Dim mLanglist(128) As String


    Private _translator As XliffTranslator

    ''' <summary>
    ''' Stays empty until setTranslator runs. Button_properties_Click shows it, followed by the
    ''' blocking file's path.
    ''' </summary>
    Private _mes_delete_xdocfg As String = ""

    ''' <summary>
    ''' Reloads the stored values on every call, so edits left from a canceled earlier showing are
    ''' replaced.
    ''' </summary>
    Public Sub showDlg()
        PrepareItems()
        Me.ShowDialog()
    End Sub
    Public Sub setTranslator(translator As XliffTranslator)
        _translator = translator

        Me.Button_ok.Text = translator.GetTranslation("button_ok")
        Me.Button_cancel.Text = translator.GetTranslation("button_cancel")
        Me.Button_help.Text = translator.GetTranslation("button_help")

        Me.Text = getTstr("option")
        Me.TabPage2.Text = translator.GetTranslation("menu.preview")

        Me.GroupBox_displaymode.Text = getTstr("display_mode")


        Me.RadioButton_original_xml_name.Text = getTstr("original_xml")
        Me.RadioButton_name_report.Text = getTstr("reports_xml")

        Me.Label_mastertemplate.Text = getTstr("styletemplate")

        Me.Label_locale.Text = getTstr("locale")
        Me.Label_javahome.Text = getTstr("javahome")
        Me.Label_parameter.Text = getTstr("javaparameter")

        Me.Button_javahome.Text = translator.GetTranslation("button_browse")
        Me.Button_mastertemplate.Text = translator.GetTranslation("button_browse")
        Me.OpenFileDlg.Title = translator.GetTranslation("message27")
        Me.Button_properties.Text = translator.GetTranslation("button_properties")
        _mes_delete_xdocfg = translator.GetTranslation("message36")

        ' default
        Me.TabPage1.Text = getTstr("fieldlabels")
        Me.RadioButton_bv.Text = getTstr("businessview")
        Me.RadioButton_org.Text = getTstr("xmltagname")
        Me.GroupBox_bv_default.Text = getTstr("default")

    End Sub
    ''' <summary>
    ''' Adds the "option." prefix to the key, so getTstr("locale") looks up "option.locale".
    ''' </summary>
    Private Function getTstr(key As String) As String
        Return _translator.GetTranslation("option." & key)
    End Function
    ''' <summary>
    ''' For UILocale "en", this reads "langlist_en.xlf" from the config path, and each trans-unit
    ''' adds its target text to the combo.
    ''' </summary>
    Private Sub setPreviewLang2()
        Dim tbProperty As TalmeTix.TBProperty = New TalmeTix.TBProperty
        Dim tbpath As TalmeTix.TBPath = New TalmeTix.TBPath

        Dim xmldoc As XmlDocument = New XmlDocument
        Dim xfilePath As String = "langlist_" & tbProperty.UILocale & ".xlf"
        xmldoc.Load(tbpath.getCONFIGPath & "\" & xfilePath)
        Me.ComboBox_previewlang.Items.Clear()
        Dim idx As Integer = 0
        Dim runlocaleIdx As Integer = 0
        Dim nlist As XmlNodeList = xmldoc.SelectNodes("//xliff/file/body/trans-unit")
        For Each node As XmlNode In nlist
            Dim elm As XmlElement = node
            Dim idVal = elm.GetAttribute("id")
            ' The code is the part of the id after the last dot, so "lang.fr" gives "fr". An id
            ' with no dot is kept whole, because LastIndexOf returns -1.
            mLanglist(idx) = idVal.Substring(idVal.LastIndexOf(".") + 1)

            Dim targetNode As XmlNode = node.SelectSingleNode("target")
            Dim name = targetNode.Name
            Dim value = targetNode.InnerText
            Me.ComboBox_previewlang.Items.Add(value)

            ' If no entry matches RunLocale, runlocaleIdx stays 0 and the first language is
            ' preselected.
            If tbProperty.RunLocale = mLanglist(idx) Then
                runlocaleIdx = idx
            End If

            idx = idx + 1
        Next
        xmldoc = Nothing
        Me.ComboBox_previewlang.SelectedIndex = runlocaleIdx
    End Sub
    ''' <summary>
    ''' Returns the index of the first item equal to str. It falls back to 0, so a missing value
    ''' looks the same as a match on the first item.
    ''' </summary>
    Private Function GetComboIndex(str As String, cb As ComboBox) As Integer
        For cntr As Integer = 0 To cb.Items.Count - 1
            If cb.Items(cntr) = str Then
                Return cntr
            End If
        Next
        Return 0
    End Function

  

    ''' <summary>
    ''' Each radio pair is set from one boolean, so exactly one button of each pair ends up checked.
    ''' </summary>
    Sub PrepareItems()
        Dim tbProperty As TalmeTix.TBProperty = New TalmeTix.TBProperty
        Me.TextBox_javahome.Text = tbProperty.JavaHome
        Me.TextBox_parameter.Text = tbProperty.JavaParameter

        If tbProperty.BvDefault Then
            Me.RadioButton_bv.Checked = True
        Else
            Me.RadioButton_org.Checked = True
        End If

        If tbProperty.ChangeDisplay Then
            Me.RadioButton_name_report.Checked = True
        Else
            Me.RadioButton_original_xml_name.Checked = True
        End If


        setPreviewLang2()
    End Sub


    Private Sub Button_javahome_Click(sender As System.Object, e As System.EventArgs) Handles Button_javahome.Click
        ' The text box changes only when the user confirms a folder, so canceling keeps the
        ' previous path.
        If FolderBrowserDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBox_javahome.Text = FolderBrowserDlg.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Nothing is saved here. The next showDlg reloads the stored values through PrepareItems.
    ''' </summary>
    Private Sub Button_cancel_Click(sender As System.Object, e As System.EventArgs) Handles Button_cancel.Click
        Me.Hide()
    End Sub

    Private Sub Button_color_Click(sender As System.Object, e As System.EventArgs)

    End Sub


    Private Sub Button_help_Click(sender As System.Object, e As System.EventArgs) Handles Button_help.Click
        Dim tbhelp As New TalmeTix.TBHelp(Me, "options_dialog.htm")
        tbhelp.show()
    End Sub

    Private Sub Button_mastertemplate_Click(sender As System.Object, e As System.EventArgs) Handles Button_mastertemplate.Click
        ' The filter is set on each click, so the shared OpenFileDlg offers only RTF files here.
        OpenFileDlg.Filter = "RTF file (*.rtf)|*.rtf"
        If OpenFileDlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Me.TextBox_mastertemplate.Text = OpenFileDlg.FileName
        End If
    End Sub

    Private Sub Button_ok_Click(sender As System.Object, e As System.EventArgs) Handles Button_ok.Click
        Dim tbProperty As TalmeTix.TBProperty = New TalmeTix.TBProperty
       
        tbProperty.ChangeDisplay = Me.RadioButton_name_report.Checked
      
        ' Looks up the locale code at the combo's selected index, which setPreviewLang2 kept
        ' aligned with mLanglist.
        tbProperty.RunLocale = Me.mLanglist(Me.ComboBox_previewlang.SelectedIndex)
        tbProperty.JavaHome = Me.TextBox_javahome.Text
        tbProperty.JavaParameter = Me.TextBox_parameter.Text
        tbProperty.BvDefault = Me.RadioButton_bv.Checked

        tbProperty.save()
        Me.Hide()

    End Sub


    Private Sub Button_properties_Click(sender As System.Object, e As System.EventArgs) Handles Button_properties.Click
        Try
            Dim tbPath As TBPath = New TBPath
            Dim tempFolderPath As String
            tempFolderPath = tbPath.getCONFIGPath & "\"

            ' If xdocfg or xdoconfig.xml exists in the config folder, the message and path are
            ' shown and the editor is not opened.
            If System.IO.File.Exists(tempFolderPath & "\xdocfg") Then
                MessageBox.Show(_mes_delete_xdocfg & vbNewLine & tempFolderPath & "\xdocfg")
                Return
            End If

            If System.IO.File.Exists(tempFolderPath & "\xdoconfig.xml") Then
                MessageBox.Show(_mes_delete_xdocfg & vbNewLine & tempFolderPath & "\xdoconfig.xml")
                Return
            End If


            Dim userConfigFolder As String
            userConfigFolder = tbPath.getUSERCONFIGPath & "\"

            Dim propertylists As String()
            ' The editor receives two runtime property files and a skip list from the config
            ' folder, plus xdo.cfg from the user config folder.
            propertylists = New String() {tempFolderPath & "runtime-properties.xml", tempFolderPath & "tbruntime-properties.xml"}

            Dim skipPropertyXml As String
            skipPropertyXml = tempFolderPath & "tbskip-properties.xml"

            Dim xdocfgPropertyXml As String
            xdocfgPropertyXml = userConfigFolder & "xdo.cfg"

            Dim pedit As New TBPropertyEditor.Form_properties(propertylists, skipPropertyXml, xdocfgPropertyXml)
            pedit.showDlg()
        Catch ex As Exception
            ' Errors are only logged with the handler name as a prefix, and the user sees no
            ' message.
            Logger.log("Button_properties_Click " + ex.Message)
        End Try

    End Sub
End Class
