''' <summary>
''' A form holding a progress bar whose click handler does nothing.
''' </summary>
Public Class Form_bar


    Private Sub ProgressBar_bar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar_bar.Click

    End Sub
End Class
