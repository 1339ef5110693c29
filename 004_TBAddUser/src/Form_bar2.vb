Public Class Form_bar2

    ''' <summary>
    ''' Stays False when the dialog is cancelled.
    ''' </summary>
    Dim _ret As Boolean = False

    Public Property Ret() As Boolean
        Get
            Return _ret
        End Get
        Set(ByVal value As Boolean)
            _ret = value
        End Set
    End Property

    Private Sub Button_ok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_ok.Click
        _ret = True
        ' Hide, not Close, so the caller can still read Ret.
        Me.Hide()
    End Sub

    Private Sub Button_cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_cancel.Click
        Me.Hide()
    End Sub

    ' Mono brings this reused form (ShowDialog, Hide, Show, Hide, ShowDialog) up disabled in its
    ' last ShowDialog, so OK could not be clicked.
    Private Sub Form_bar2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Me.Enabled = True
    End Sub
End Class
