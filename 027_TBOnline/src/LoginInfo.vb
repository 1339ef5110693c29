' Holds one session's login state (user, password, web directory, proxies, NTLM flag), and clean
' resets all of it.
Imports System.Net

Public Class LoginInfo
    Public user As String = ""
    Public password As String
    Public webdir As String
    Public webproxy As WebProxy
    Public isNTLM As Boolean
    Public gatewayproxy As Object

    Sub clean()
        user = ""
        password = ""
        webdir = ""
        webproxy = Nothing
        isNTLM = Nothing
        gatewayproxy = Nothing
    End Sub

End Class
