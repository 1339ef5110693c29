''' <summary>
''' Contract for a translatable login dialog that reports whether the user was validated, the
''' entered credentials, the report server location, web directory and gateway proxy, and accepts
''' application info.
''' </summary>
Public Interface LoginScreenI
    Inherits TelvaNia.Translatable

    Sub showDlg()

    Function isUserValidated() As Boolean

    Function getUsername() As String

    Function getPassword() As String

    Function getReportServerLocation() As String

    Function getReportServerWebDir() As String

    Function getGatewayProxy() As Object

    Function initializeReportServerLocations() As Boolean

    Sub setAppInfo(anAppInfo As TelvaNia.ApplicationInfo)


End Interface
