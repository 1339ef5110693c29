' Opens a compiled HTML help file chosen by the user's UI locale and jumps to the topic given at
' construction.
Imports System.Windows.Forms

Public Class TBHelp

    Private Const HELPFILE = "\help\TemplateBuilder_"
    Dim _file As String = ""
    Dim _ct As Control

    Sub New(ct As Control, html As String)
        _file = html
        _ct = ct
    End Sub

    Public Sub show()
        Try
            Dim pPath As New TBPath
            Dim mProp As New TBProperty
            Dim pLocale As String = mProp.UILocale
            Dim helpfilename As String = pPath.getTBHome & HELPFILE & pLocale & ".chm"
            ' For UI locale "ja-JP" the file is the home directory plus HELPFILE plus "ja-JP.chm".
            ' Any failure is shown to the user in a message box instead of being thrown.
            Help.ShowHelp(_ct, helpfilename, _file)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
