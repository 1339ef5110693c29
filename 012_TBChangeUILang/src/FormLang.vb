''' <summary>
''' Dialog that saves the interface locale chosen in its combo box: OK writes the bracketed code
''' into TBProperty and hides the form. Cancel only hides it.
''' </summary>
Public Class FormLang

    Private Sub Button_ok_Click(sender As System.Object, e As System.EventArgs) Handles Button_ok.Click

        '選択した言語をコンボボックスから取得
        Dim sText As String = ComboBox_lang.Text
        Dim iStart As Integer = sText.IndexOf("[") + 1
        ' IndexOf gives -1 when "[" is missing, so iStart becomes 0. That case, or a "]" before
        ' it, leaves without saving. For "English [en_US]", iStart is 9 and "en_US" is cut out.
        If iStart = 0 OrElse sText.IndexOf("]") < iStart Then
            Return
        End If
        '[]内部文字列切り出し
        Dim sSmallLetter As String = sText.Substring(iStart, sText.IndexOf("]") - iStart)

        'プロパティ更新
        Dim prop As New TalmeTix.TBProperty
        prop.UILocale = sSmallLetter
        prop.save()

        Me.Hide()
    End Sub

    Private Sub Button_cancel_Click(sender As System.Object, e As System.EventArgs) Handles Button_cancel.Click
        Me.Hide()
    End Sub

End Class
