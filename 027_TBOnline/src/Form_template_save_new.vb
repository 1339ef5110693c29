' Dialog that collects a template name and a locale code for publishing a template. setLocale
' should be called before setTranslator, because setTranslator labels the controls and fills the
' locale list, preselecting the entry that matches mLocale or the running locale. OK rejects names
' that contain forbidden characters, maps the chosen list position to a code through mLanglist,
' and hides the form. Cancel clears the name. Callers then read getTemplateName, where an empty
' result means cancelled, and read getLocale.
Imports System.Windows.Forms
Public Class Form_template_save_new
    ''' <summary>
    ''' Locale codes stored in the same order as the ComboBox_locale items, so a combo index picks
    ''' the code. The array holds indices 0 to 128.
    ''' </summary>
    Private mLanglist(128) As String
    Private mLocale As String
    Private _templatename As String = ""
    Private _mes1 As String = ""
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Button_ok.Enabled = False
    End Sub
    Public Function getTemplateName() As String
        Return _templatename
    End Function
    Public Sub setLocale(ByVal pLocale As String)
        mLocale = pLocale
    End Sub
    Public Function getLocale() As String
        getLocale = mLocale
    End Function

    Private Sub Button_cancel_Click(sender As System.Object, e As System.EventArgs) Handles Button_cancel.Click
        TextBox_template_name.Text = ""
        ' An empty name is what tells the caller the dialog was cancelled.
        _templatename = ""
        Me.Hide()
    End Sub

    Private Sub Button_ok_Click(sender As System.Object, e As System.EventArgs) Handles Button_ok.Click
        _templatename = TextBox_template_name.Text
        If checkSpecialChar(_templatename) = True Then
            MessageBox.Show(_mes1)
            ' The form stays open after a rejection, so the user can edit the name.
            _templatename = ""
            Exit Sub
        End If
        ' SelectedIndex is -1 when nothing is selected, and mLocale then keeps its earlier value.
        If ComboBox_locale.SelectedIndex >= 0 Then
            mLocale = mLanglist(ComboBox_locale.SelectedIndex)
        End If

        Me.Hide()

    End Sub
    ''' <summary>
    ''' Returns True as soon as any listed character occurs in the name, so "a/b" gives True and
    ''' "ab" gives False.
    ''' </summary>
    Private Function checkSpecialChar(ByVal str As String) As Boolean
        Dim str1 As String() = New String() {"~", "!", "#", "$", _
                  "%", "^", "&", "*", _
                  "+", "`", "|", ":", _
                  """", "\", "<", _
                  ">", "?", ",", "/"}
        Dim item As String
        For Each item In str1
            If str.Contains(item) Then
                Return True
            End If
        Next
        ' Nothing to find.
        Return False
    End Function

    Private Sub check4OK()
        If Len(TextBox_template_name.Text) > 0 Then
            Button_ok.Enabled = True
        Else
            Button_ok.Enabled = False
        End If
    End Sub

    Public Sub setTranslator(translator As TelvaNia.XliffTranslator)
        Me.Text = translator.GetTranslation("menu.publish_template_as")
        Label_template_name.Text = translator.GetTranslation("online.templatename")
        Label_locale.Text = translator.GetTranslation("online.locale")
        Button_ok.Text = translator.GetTranslation("button_ok")
        Button_cancel.Text = translator.GetTranslation("button_cancel")
        _mes1 = translator.GetTranslation("message41")

        setLocaleList()
    End Sub

    ''' <summary>
    ''' Normalises a locale to the lang_REGION form, so "en-us" becomes "en_us", then "en" plus
    ''' "_US", giving "en_US". Input without an underscore, or shorter than two characters, throws
    ''' inside Mid or Substring and is returned unchanged.
    ''' </summary>
    Private Function changeLocaleStyle(ByVal pstr As String) As String
        Try
            Dim tmpStr As String = Replace(pstr, "-", "_")
            Dim lang As String = tmpStr.Substring(0, 2)
            Dim region As String = UCase(Mid(tmpStr, InStr(tmpStr, "_")))
            changeLocaleStyle = lang + region
        Catch ex As Exception
            changeLocaleStyle = pstr
        End Try
    End Function

    Private Sub setLocaleList()
        'load list of locales from langlist.xlf
        Dim filename As String
        Dim x As Integer
        Dim docList As New Xml.XmlDocument
        Dim docNodeList As Xml.XmlNodeList
        Dim index As Integer

        Dim tbprop As New TalmeTix.TBProperty
        ' The list file name depends on the UI locale and is read from the configuration folder.
        filename = "langlist_" + tbprop.UILocale + ".xlf"

        Dim tbpath As New TalmeTix.TBPath

        TelvaNia.Logger.log("setLocaleList filename: " + filename)
        Try
            docList.Load(tbpath.getCONFIGPath() + "\" + filename)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            Exit Sub
        End Try

        ComboBox_locale.Items.Clear()

        Dim tmpStr As String = tbprop.RunLocale
        Dim locale As String
        TelvaNia.Logger.log("tmpStr: " + tmpStr)
        TelvaNia.Logger.log("mLocale: " + mLocale)
        ' A caller-set locale longer than two characters takes priority over the running locale.
        If Len(mLocale) > 2 Then
            locale = changeLocaleStyle(mLocale)
        Else
            locale = changeLocaleStyle(tmpStr)
        End If
        TelvaNia.Logger.log("locale: " + locale)
        x = 0
        docNodeList = docList.SelectNodes("//xliff/file/body/trans-unit")
        For Each itmNode As Xml.XmlNode In docNodeList
            Dim itmElement As Xml.XmlElement = CType(itmNode, Xml.XmlElement)
            Dim resname As String
            resname = itmElement.GetAttribute("id")

            ' Each id is expected to start with "language.", and the rest is the locale code.
            resname = resname.Substring("language.".Length)
            mLanglist(x) = changeLocaleStyle(resname)

            Dim itmNode1 As Xml.XmlNode = itmNode.SelectSingleNode("target")
            Dim tmpStr1 As String = itmNode1.InnerText
            ' Only the display text before the first "[" is shown. A target with no "[" makes
            ' Substring throw.
            tmpStr1 = tmpStr1.Substring(0, tmpStr1.IndexOf("["))

            ComboBox_locale.Items.Add(tmpStr1)
            ' The last matching entry wins. If nothing matches, index stays 0 and the first item
            ' is preselected.
            If locale = mLanglist(x) Then
                tmpStr = tmpStr1
                index = x
            End If
            x = x + 1
        Next

        docList = Nothing

        ComboBox_locale.SelectedIndex = index

    End Sub

    Private Sub TextBox_template_name_TextChanged(sender As System.Object, e As System.EventArgs) Handles TextBox_template_name.TextChanged
        ' A name made only of spaces still enables OK.
        If TextBox_template_name.Text.Length > 0 Then
            Button_ok.Enabled = True
        Else
            Button_ok.Enabled = False
        End If
    End Sub
End Class
