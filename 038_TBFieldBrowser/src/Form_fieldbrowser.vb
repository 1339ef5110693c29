''' <summary>
''' Field browser (Word): a modeless window listing the document's form fields, display text and
''' tag. Double-clicking one selects that field in the document and raises _FBlistDoubleClicked
''' (the add-in then opens the field editor); Refresh reads the document again.
''' </summary>
Public Class Form_fieldbrowser
    Inherits Form

    ''' <summary>
    ''' Raised after a double-click has selected the chosen field in the document. The window is
    ''' shown modelessly, so handlers are attached after showDlg has returned.
    ''' </summary>
    Public Event _FBlistDoubleClicked As EventHandler

    Private WithEvents listView_fields As New ListView
    Private WithEvents button_refresh As New Button
    Private WithEvents button_close As New Button
    Private _dataPath As String = ""
    Private _bvFile As String = ""

    Public Sub New()
        listView_fields.SetBounds(8, 8, 420, 300)
        listView_fields.View = View.Details
        listView_fields.FullRowSelect = True
        listView_fields.MultiSelect = False
        listView_fields.HideSelection = False
        ' Both headers start empty; setTranslator fills them with the display-text and code
        ' captions.
        listView_fields.Columns.Add("", 120)
        listView_fields.Columns.Add("", 280)
        button_refresh.SetBounds(272, 316, 75, 23)
        button_close.SetBounds(353, 316, 75, 23)
        button_refresh.Text = "Refresh"
        button_close.Text = "Close"
        Controls.AddRange(New Control() {listView_fields, button_refresh, button_close})
        ClientSize = New Size(436, 347)
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        ShowInTaskbar = False
        Text = "Field Browser"
    End Sub

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator)
        Text = translator.GetTranslation("menu2007.field_browser")
        listView_fields.Columns(0).Text = translator.GetTranslation("formfield.text_to_display")
        listView_fields.Columns(1).Text = translator.GetTranslation("formfield.code")
        button_refresh.Text = translator.GetTranslation("button_refresh")
        button_close.Text = translator.GetTranslation("button_close")
    End Sub

    Public Sub setDataPath(ByVal pPath As String)
        _dataPath = pPath
    End Sub

    Public Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub

    ''' <summary>Fills the list and shows the window without waiting (the caller hooks the event after).</summary>
    Public Sub showDlg()
        ' The list is filled before Show, so the window never appears empty. Show does not block,
        ' so the caller's code keeps running while the window is open.
        fillList()
        Show()
    End Sub

    ''' <summary>
    ''' Each call reads the fields from the document again through a fresh TBWordObjects. Each row
    ''' pairs texts(i) with tags(i), so a row's index matches the field's position in the document.
    ''' </summary>
    Private Sub fillList()
        listView_fields.Items.Clear()
        Dim reader As New TBRTFTemplate.TBWordObjects
        Dim tags As String() = reader.getFormFieldValueArr(True)
        Dim texts As String() = reader.getFormFieldTextArr()
        ' The loop stops one short of the tag array's length, so the tag array's last element gets
        ' no row. The text array must hold at least as many entries as there are rows.
        For i As Integer = 0 To tags.Length - 2
            listView_fields.Items.Add(New ListViewItem(New String() {texts(i), tags(i)}))
        Next
    End Sub

    Private Sub listView_fields_DoubleClick(sender As Object, e As EventArgs) Handles listView_fields.DoubleClick
        If listView_fields.SelectedIndices.Count < 1 Then Exit Sub
        Dim reader As New TBRTFTemplate.TBWordObjects
        ' This reader is new, so the field values are read first, with the same call fillList
        ' makes, before a field is selected by position.
        reader.getFormFieldValueArr(True)
        ' selectFF takes a 1-based position, so list row 0 selects field 1.
        reader.selectFF(listView_fields.SelectedIndices(0) + 1, True)
        RaiseEvent _FBlistDoubleClicked(Me, EventArgs.Empty)
        ' The list is read again after the event's handlers have run, so any change they made to
        ' the field shows up.
        fillList()
    End Sub

    Private Sub button_refresh_Click(sender As Object, e As EventArgs) Handles button_refresh.Click
        fillList()
    End Sub

    Private Sub button_close_Click(sender As Object, e As EventArgs) Handles button_close.Click
        Close()
    End Sub
End Class
