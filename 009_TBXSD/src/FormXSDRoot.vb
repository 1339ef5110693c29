''' <summary>
''' When OK is clicked, copies the combo box text and the selected item's ID into public fields,
''' then hides the form instead of closing it.
''' </summary>
Public Class FormXSDRoot
    Public _SelectedNodeName As String
    Public _SelectedNodeIndex As Integer

    Private Sub Button_ok_Click(sender As Object, e As EventArgs) Handles Button_ok.Click
        Me._SelectedNodeName = ComboBox_roots.Text
        Me._SelectedNodeIndex = DirectCast(ComboBox_roots.SelectedItem, TalmeTix.ComboItem).ID
        Me.Hide()
    End Sub
End Class
