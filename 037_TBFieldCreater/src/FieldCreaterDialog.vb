Imports TalmeTix

''' <summary>
''' Insert field (Word): shows the data XML as a tree; Insert puts the chosen element at the
''' selection as a text form field whose tag is &lt;?FIELD?&gt;, or a calculation on it (sum, average,
''' count, maximum, minimum, optionally over the current group) as Form_edit_formfield writes it,
''' with the display text typed in the dialog. The dialog stays open for further fields; Close ends it.
''' </summary>
Public Class FieldCreaterDialog
    Inherits Form

    Private WithEvents treeView_data As New TreeView
    Private label_function As New Label
    Private comboBox_function As New ComboBox
    Private checkBox_ongrouping As New CheckBox
    Private label_text As New Label
    Private textBox_text As New TextBox
    Private WithEvents button_insert As New Button
    Private WithEvents button_close As New Button
    Private _dataPath As String = ""

    Public bvFile As String = ""
    Public isDisplayReport As Boolean
    Public isBvDefault As Boolean

    ''' <summary>Inserts at the Word selection through TBWordObjects.</summary>
    Private Class FieldInserter
        Inherits TBRTFTemplate.TBWordObjects

        Public Sub insert(ByVal tag As String, ByVal text As String)
            ff = addFF(selRange, tag)
            ff.TextInput.EditType(Type:=0, Default:=text, Format:="")
            saveXSLT20Property()
            doc.Saved = False
            ' the next field goes after this one
            Dim p As Integer = ff.Range.End
            selRange.SetRange(p, p)
            selRange.Select()
        End Sub
    End Class

    Public Sub New()
        treeView_data.SetBounds(8, 8, 300, 260)
        treeView_data.HideSelection = False
        label_function.SetBounds(8, 278, 110, 20)
        comboBox_function.SetBounds(120, 276, 188, 21)
        comboBox_function.DropDownStyle = ComboBoxStyle.DropDownList
        checkBox_ongrouping.SetBounds(120, 300, 188, 20)
        label_text.SetBounds(8, 326, 110, 20)
        textBox_text.SetBounds(120, 324, 188, 20)
        button_insert.SetBounds(152, 356, 75, 23)
        button_close.SetBounds(233, 356, 75, 23)
        button_insert.Text = "Insert"
        button_close.Text = "Close"
        Controls.AddRange(New Control() {treeView_data, label_function, comboBox_function, checkBox_ongrouping, label_text, textBox_text, button_insert, button_close})
        ClientSize = New Size(316, 387)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        Text = "Field"
    End Sub

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator)
        Text = translator.GetTranslation("menu2007.insert_field")
        label_function.Text = translator.GetTranslation("formfield.function")
        checkBox_ongrouping.Text = translator.GetTranslation("insertfield.ongrouping")
        label_text.Text = translator.GetTranslation("formfield.text_to_display")
        button_insert.Text = translator.GetTranslation("menu2007.insert")
        button_close.Text = translator.GetTranslation("button_close")
        ' the function texts and ids of Form_edit_formfield (0 = the plain field)
        comboBox_function.Items.Add(New ComboItem(0, " "))
        comboBox_function.Items.Add(New ComboItem(1, translator.GetTranslation("calculation.sum")))
        comboBox_function.Items.Add(New ComboItem(3, translator.GetTranslation("calculation.average")))
        comboBox_function.Items.Add(New ComboItem(2, translator.GetTranslation("calculation.count")))
        comboBox_function.Items.Add(New ComboItem(5, translator.GetTranslation("calculation.maximum")))
        comboBox_function.Items.Add(New ComboItem(4, translator.GetTranslation("calculation.minimum")))
        comboBox_function.SelectedIndex = 0
    End Sub

    Public Sub setDataPath(ByVal pPath As String)
        _dataPath = pPath
    End Sub

    ''' <summary>Draws the data tree; labels from the bv file show when they are the default.</summary>
    Public Sub setup()
        If _dataPath.Length < 1 Then Exit Sub
        Dim xml2t As New XML2Treeview
        xml2t.BVFile = bvFile
        xml2t.setDispalyChange(isDisplayReport)
        xml2t.draw(_dataPath, treeView_data, isBvDefault)
    End Sub

    Public Sub showDlg()
        ShowDialog()
    End Sub

    ''' <summary>The tag Form_edit_formfield generates for the field and function.</summary>
    Private Function getTagStr(ByVal field As String) As String
        Dim df As String = field
        If checkBox_ongrouping.Checked Then df = "current-group()/" & field
        Dim id As Integer = 0
        If comboBox_function.SelectedItem IsNot Nothing Then id = CType(comboBox_function.SelectedItem, ComboItem).ID
        Select Case id
            Case 1 : Return "<?sum(" & df & ")?>"
            Case 2 : Return "<?count(" & df & ")?>"
            Case 3 : Return "<?sum(" & df & ") div count(" & df & ")?>"
            Case 4 : Return "<?xdoxslt:minimum(" & df & ")?>"
            Case 5 : Return "<?xdoxslt:maximum(" & df & ")?>"
        End Select
        If New TBProperty().IsXsl20 Then Return "<?(" & field & ")[1]?>"
        Return "<?" & field & "?>"
    End Function

    Private Sub treeView_data_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles treeView_data.AfterSelect
        textBox_text.Text = e.Node.Text.Trim()
    End Sub

    Private Sub button_insert_Click(sender As Object, e As EventArgs) Handles button_insert.Click, treeView_data.DoubleClick
        Dim tn As TreeNode = treeView_data.SelectedNode
        If tn Is Nothing OrElse Not TypeOf tn.Tag Is TreeNodeItem Then Exit Sub
        Dim text As String = textBox_text.Text
        If text.Length < 2 Then text &= " "
        Dim inserter As New FieldInserter
        inserter.insert(getTagStr(CType(tn.Tag, TreeNodeItem).OriginalName), text)
    End Sub

    Private Sub button_close_Click(sender As Object, e As EventArgs) Handles button_close.Click
        Close()
    End Sub
End Class
