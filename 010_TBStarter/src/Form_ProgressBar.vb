''' <summary>
''' Shows a modeless progress bar running from 0 to 100, starting at a given value. AddCount moves
''' it forward in steps of 10, and closeDlgMax fills it before closing.
''' </summary>
Public Class Form_ProgressBar
    Public Sub showDlg(Optional ByVal pStartNum As Integer = 0)
        ProgressBar1.Maximum = 100
        ProgressBar1.Minimum = 0
        ProgressBar1.Value = pStartNum
        Show()
    End Sub
    Public Sub AddCount()
        ProgressBar1.Value = ProgressBar1.Value + 10
    End Sub
    Public Sub closeDlgMax()
        ProgressBar1.Value = ProgressBar1.Maximum
        Close()
    End Sub
End Class
