''' <summary>
''' Callbacks a login panel raises for a credential login, a cancellation, or a guest login.
''' </summary>
Public Interface LoginPanelListener

    Sub userLogin(username As String, password As String, reportServerLocation As String)

    Sub userCanceled()

    Sub guestLogin()

End Interface
