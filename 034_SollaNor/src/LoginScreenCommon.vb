' Holds the state and logic behind the login dialog. It receives the panel's login, guest and
' cancel events, checks the entered fields, resolves the chosen report server entry to an endpoint
' through ApplicationInfo, and signs in through a BipPublicSC, closing the form on success.
' setAppInfo must run before server initialization or login, because setupProxies,
' initializeReportServerLocations and setReportServerWebDir all dereference appInfo. setTranslator
' fills the messages and sets the RTL flag that decides which panel controls are used. The outcome
' stays in fields that the owning form reads back through the getters.
Imports TelvaNia
Imports TBXDOServiceGateway
Imports FenvoNix
Imports TBXDOReportModel
Imports System.Net
Imports System.Windows.Forms

Public Class LoginScreenCommon
    Implements LoginPanelListener

    ''' <summary>
    ''' Strings start empty and locale starts as en-US; appInfo stays Nothing until setAppInfo is
    ''' called.
    ''' </summary>
    Public Sub New(ByVal anObj As LoginScreenI)
        Logger.log("new LoginScreenCommon")
        Logger.log("LoginScreenCommon new gateway proxy")
        Me.loginObj = anObj
        ' The gateway client exists from construction but only gets a web proxy once setupProxies
        ' succeeds.
        Me.gatewayProxy = New Client
        Me.appInfo = Nothing
        Me.userValidated = False
        Me.username = ""
        Me.password = ""
        Me.currentServerLocation = ""
        Me.currentServerWebDir = ""
        Me.prodName = ""
        Me.locale = "en-US"
        Me.isRTL = False

    End Sub
    Public Sub setAppInfo(ByVal anAppInfo As ApplicationInfo)
        appInfo = anAppInfo
        ' Proxies are built as soon as the application info is known, since the proxy settings are
        ' keyed by its application name.
        setupProxies()

    End Sub
    Public Function getLoginForm() As Windows.Forms.Form
        ' The cast only succeeds because the object passed to the constructor is itself a Form.
        Dim result As Windows.Forms.Form = CType(loginObj, Windows.Forms.Form)
        Return result
    End Function

    Public Function getControl(ByVal name As String) As Control
        ' The lookup is by Name among the form's direct controls; a name that is not there yields
        ' Nothing.
        Dim result As Control = getLoginForm.Controls(name)
        Return result
    End Function

    Public Sub setTranslator(ByVal translator As XliffTranslator)
        Me.locale = translator.getCurrentLocale
        userid_msg = translator.GetTranslation("username_errormsg")
        pwd_msg = translator.GetTranslation("password_errormsg")
        server_msg1 = translator.GetTranslation("servername_errormsg1")
        server_msg2 = translator.GetTranslation("servername_errormsg2")
        server_msg4 = translator.GetTranslation("servername_errormsg4")
        prodName = translator.GetTranslation("oracle_xml_publisher")
        getLoginForm.Text = prodName

        getControl("label1").Text = translator.GetTranslation("xml_publisher")
        getControl("loginLabel").Text = translator.GetTranslation("login")

        ' The direction flag decides which panel and footer receive the translator. It also drives
        ' getServerLocations and every message box shown later.
        If translator.isRTL Then
            Me.isRTL = True
            getLoginForm.RightToLeft = Windows.Forms.RightToLeft.Yes
            CType(getControl("LoginMiniPanelRTL1"), Translatable).setTranslator(translator)
            CType(getControl("CorporateFooterRTL1"), Translatable).setTranslator(translator)
        Else
            Me.isRTL = False
            getLoginForm.RightToLeft = Windows.Forms.RightToLeft.No
            CType(getControl("LoginMiniPanel1"), Translatable).setTranslator(translator)
            CType(getControl("CorporateFooter1"), Translatable).setTranslator(translator)
        End If

        server_msg5 = translator.GetTranslation("servername_errormsg5")
        server_msg6 = translator.GetTranslation("servername_errormsg6")
        server_msg7 = translator.GetTranslation("servername_errormsg7")
    End Sub
    Public Sub setupProxies()
        ' Any failure here, such as appInfo still being Nothing, is logged and swallowed, leaving
        ' the gateway and mProxy without a proxy.
        On Error GoTo ErrorHandler

        Dim proxy As ProxySettings = New ProxySettings
        proxy.setApplicationName(appInfo.GetApplicationName())

        Dim p As WebProxy = proxy.createWebProxy()
        Me.gatewayProxy.setProxy(p)
        ' The proxy is kept so that getWebProxy can return it.
        mProxy = p

        Exit Sub

ErrorHandler:
        Logger.log("LoginScreenCommon setupproxies error: " + Err.Description())
        Logger.logError(Err)

    End Sub

    ''' <summary>
    ''' Fields are checked in order: user, then password, then server, and the first blank after
    ''' Trim wins. Nothing counts as blank, so uname "  " with pwd "" returns the user id code 1.
    ''' </summary>
    Public Function validateUserInfo(ByVal uname As String, ByVal pwd As String, ByVal serverinfo As String) As Integer
        If (Len(Trim(uname)) = 0) Then
            Return ERROR_LOGIN_USER_ID
        End If
        If (Len(Trim(pwd)) = 0) Then
            Return ERROR_LOGIN_PASSWD
        End If
        If (Len(Trim(serverinfo)) = 0) Then
            Return ERROR_LOGIN_NO_RS
        End If
        Return ERROR_LOGIN_OK
    End Function

    ''' <summary>
    ''' Returns True only when the server entry resolves, the login succeeds, the user is a report
    ''' developer and, under NTLM, the NTLM check passes; the wait cursor is reset on every path.
    ''' </summary>
    Public Function validateLogin() As Boolean
        Dim result As Boolean = False
        Dim msg As XDOMsgBox

        Try
            getLoginForm.Cursor = Cursors.WaitCursor
            Logger.log("LoginScreenCommon Validate Login: " & username)
            Logger.log("LoginScreenCommon Validate Login report server web dir: " & Me.currentServerWebDir)
            Logger.log("LoginScreenCommon Validate Login server location: " & Me.currentServerLocation)
            ' The trimmed server text from the panel serves as the lookup key for the report
            ' server entry.
            If setReportServerWebDir(serverLocation) = False Then
                getLoginForm.Cursor = Cursors.Default
                Return False
            End If

            Dim bipPublicSC As BipPublicSC = New BipPublicSC

            ' Requests go through the same web proxy that setupProxies gave the gateway.
            bipPublicSC.proxy = gatewayProxy.getProxy()

            If IsConfigNTLM Then
                bipPublicSC.setNTLM()
            End If

            bipPublicSC.Server = currentServerWebDir
            bipPublicSC.UserId = username
            bipPublicSC.Passwd = password

            result = bipPublicSC.userLogin()
            If result = True Then
                result = bipPublicSC.isReportDeveloper()
                If result = True Then

                    ' At this point result is already True, so only the NTLM setting decides
                    ' whether the extra check runs.
                    If result And IsConfigNTLM Then
                        Dim msg1 As String = ""
                        result = bipPublicSC.userCheckNTLM(msg1)
                        If result = False Then
                            Dim msgbox As New XDOMsgBox
                            msgbox.showMsg2(prodName, msg1 + Environment.NewLine + server_msg7, "critical", False, isRTL)
                        End If
                    End If
                Else
                    msg = New XDOMsgBox
                    msg.showMsg2(prodName, server_msg6, "critical", False, isRTL)
                    result = False
                End If
            Else
                ' A failed login and a user who is not a report developer both show the same
                ' server_msg6 message.
                msg = New XDOMsgBox
                msg.showMsg2(prodName, server_msg6, "critical", False, isRTL)
                result = False

            End If
            getLoginForm.Cursor = Cursors.Default

        Catch ex As Exception
            ' Exceptions from the calls above, including setReportServerWebDir before its own
            ' error handler is armed, end up here and show server_msg4.
            Logger.log("LoginScreenCommon Validate Login: " & ex.Message)
            getLoginForm.Cursor = Cursors.Default
            msg = New XDOMsgBox
            msg.showMsg2(prodName, server_msg4, "critical", False, isRTL)
        End Try

        Return result
    End Function


    ''' <summary>
    ''' Fills the server box from the configured keys and makes the first key current. For keys
    ''' {"A","B"}, both are added, currentServerWebDir becomes "A", its endpoint becomes
    ''' currentServerLocation, and index 0 is selected. A Nothing key array returns True and leaves
    ''' the box untouched.
    ''' </summary>
    Public Function initializeReportServerLocations() As Boolean
        On Error GoTo ErrorHandler

        Dim a() As String
        a = appInfo.getReportServerKeys()
        Dim i As Integer = 0
        If a Is Nothing Then
            Return True
        End If

        Logger.log("rs key length is: " & a.Length)

        ' Which panel's box is used depends on isRTL, which only setTranslator sets.
        Dim serverComboBox As ComboBox = getServerLocations()

        For Each rsKey As String In a
            Logger.log("rsKey is: '" & rsKey & "'")
            serverComboBox.Items.Add(rsKey)
            If i = 0 Then
                Me.currentServerLocation = appInfo.getReportServerEndpoint(rsKey)
                Me.currentServerWebDir = rsKey

                serverComboBox.SelectedIndex = 0
            End If
            i = i + 1
        Next
        Return True

ErrorHandler:
        Logger.log("LoginScreenCommon Initialize Report Server Location Error: " + Err.Description())
        Logger.logError(Err)
        ' Nothing converts to False for the Boolean return.
        Return Nothing

    End Function
    ''' <summary>
    ''' The server box of the login panel shown for the translator's direction.
    ''' </summary>
    Private Function getServerLocations() As ComboBox
        ' lmp is typed Object, so getServerLocations is resolved late-bound on whichever panel was
        ' found.
        Dim lmp As Object
        If isRTL Then
            lmp = getControl("LoginMiniPanelRTL1")
        Else
            lmp = getControl("LoginMiniPanel1")
        End If
        Return lmp.getServerLocations()
    End Function

    Public Function getProdName() As String
        Dim result As String
        result = Me.prodName
        Return result
    End Function

    Public Function getGatewayProxy() As Object
        Dim result As Object = Me.gatewayProxy
        Return result
    End Function

    Public Function getPassword() As String
        Dim result As String = Me.password
        Return result
    End Function

    Public Function isUserValidated() As Boolean
        Dim result As Boolean = Me.userValidated
        Return result
    End Function

    ''' <summary>
    ''' The key is resolved to an endpoint. If it is unknown, it is registered dynamically under the
    ''' key that call returns and looked up again; if that still fails, the method shows an
    ''' invalid-location message and returns False.
    ''' </summary>
    Public Function setReportServerWebDir(ByVal webDir As String) As Boolean
        Dim result As Boolean = True
        Logger.log("set Report Server Web Dir called on LoginScreenCommon: " & webDir)
        currentServerWebDir = webDir
        currentServerLocation = appInfo.getReportServerEndpoint(currentServerWebDir)
        If currentServerLocation Is Nothing Then
            ' The handler is armed only on this branch and stays active for the rest of the
            ' method, including the NTLM block.
            On Error GoTo ErrorHandler

            currentServerWebDir = appInfo.registerReportServerDynamic(webDir)
            currentServerLocation = appInfo.getReportServerEndpoint(currentServerWebDir)
            If currentServerLocation Is Nothing Then
                GoTo ErrorHandler2

            End If
        Else
            ' setHTTS is called only for an entry that resolved on the first lookup.
            If currentServerLocation.StartsWith("https") = True Then
                appInfo.setHTTS()
            End If
        End If
        ' Under NTLM the typed credentials are replaced by the OS user name with an empty
        ' password, and IsNTLM records that this happened.
        If IsConfigNTLM Then
            appInfo.ValidateLoginNTLM()
            username = appInfo.OSUserName
            password = ""
            IsNTLM = True
        End If

        Return result

ErrorHandler:
        Dim msg As String = "Error while trying to access Report Server Location: " & Err.Description & vbCrLf & "Report Server Location is: " & currentServerWebDir
        Logger.log(msg)
        Logger.logError(Err)
        Dim msg2 As XDOMsgBox = New XDOMsgBox
        msg2.showMsg2(prodName, msg, "critical", False, isRTL)
        result = False
        Return result

ErrorHandler2:
        Dim msg3 As String = "Invalid Report Server Location: " & currentServerWebDir
        Logger.log(msg3)
        Dim msg4 As XDOMsgBox = New XDOMsgBox
        msg4.showMsg2(prodName, msg3, "critical", False, isRTL)
        result = False
        Return result

    End Function

    Public Function getReportServerWebDir() As String
        Logger.log("LoginScreenCommon getReportServerWebDir called, returning: " & currentServerWebDir)
        Dim result As String = currentServerWebDir
        Return result
    End Function

    Public Function getReportServerLocation() As String
        Dim result As String = currentServerLocation
        Return result
    End Function

    Public Function getUsername() As String
        Dim result As String = username
        Return result
    End Function

    ''' <summary>
    ''' The guest signs in with an empty password. The server text is read from the box only if no
    ''' earlier attempt has set serverLocation.
    ''' </summary>
    Public Sub guestLogin() Implements LoginPanelListener.guestLogin
        username = "guest"
        password = ""
        If serverLocation Is Nothing Then
            serverLocation = getServerLocations().Text.Trim
        End If
        userValidated = validateLogin()
        ' Hiding and disposing the form ends ShowDialog in the owning form.
        If userValidated = True Then
            getLoginForm.Hide()
            getLoginForm.Dispose()
        End If
        Return

    End Sub

    ''' <summary>
    ''' Closes the dialog without touching userValidated, so it keeps whatever value it already had.
    ''' </summary>
    Public Sub userCanceled() Implements LoginPanelListener.userCanceled
        getLoginForm.Hide()
        getLoginForm.Dispose()

    End Sub

    Public Sub userLogin(ByVal uname As String, ByVal passwd As String, ByVal reportServerLocations As String) Implements LoginPanelListener.userLogin
        Dim errorCode As Integer = validateUserInfo(uname, passwd, reportServerLocations)
        Dim msgReturned As Integer

        ' Under NTLM only the server field is checked, since validation replaces the credentials
        ' with the OS user.
        If IsConfigNTLM Then
            If (Len(Trim(reportServerLocations)) = 0) Then
                msgReturned = MsgBox(server_msg1 & vbCrLf & server_msg2)
                Return
            End If

        Else

            If (errorCode = ERROR_LOGIN_USER_ID) Then
                msgReturned = MsgBox(userid_msg)
                Return
            End If
            If (errorCode = ERROR_LOGIN_PASSWD) Then
                msgReturned = MsgBox(pwd_msg)
                Return
            End If
            If (errorCode = ERROR_LOGIN_NO_RS) Then
                msgReturned = MsgBox(server_msg1 & vbCrLf & server_msg2)
                Return
            End If

        End If

        Me.username = uname
        Me.password = passwd
        ' The trimmed server text becomes the key passed to setReportServerWebDir.
        serverLocation = reportServerLocations
        serverLocation = serverLocation.Trim
        userValidated = validateLogin()
        If userValidated = True Then
            getLoginForm.Hide()
            getLoginForm.Dispose()
        End If
        Return
    End Sub ' end of login function


    Private locale As String
    Private isRTL As Boolean

    Private userid_msg As String
    Private pwd_msg As String
    Private server_msg1 As String
    Private server_msg2 As String
    Private server_msg4 As String
    ''' <summary>
    ''' Holds the trimmed server text of the latest attempt; it stays Nothing until a login or guest
    ''' attempt sets it.
    ''' </summary>
    Private serverLocation As String
    Private server_msg5 As String
    Private server_msg6 As String
    Private server_msg7 As String
    ''' <summary>
    ''' Return codes of validateUserInfo; userLogin maps each nonzero code to its own message.
    ''' </summary>
    Private ReadOnly ERROR_LOGIN_OK As Integer = 0 ' global return code
    Private ReadOnly ERROR_LOGIN_USER_ID As Integer = 1
    Private ReadOnly ERROR_LOGIN_PASSWD As Integer = 2
    Private ReadOnly ERROR_LOGIN_NO_RS As Integer = 3
    Private username As String
    Private password As String
    Private userValidated As Boolean
    Private gatewayProxy As Client
    Private prodName As String
    Private loginObj As LoginScreenI
    Private appInfo As ApplicationInfo
    Private currentServerLocation As String
    Private currentServerWebDir As String
    ''' <summary>
    ''' IsNTLM is set only once NTLM credentials are actually applied, while IsConfigNTLM is the
    ''' configured switch.
    ''' </summary>
    Private IsNTLM As Boolean = False
    Private IsConfigNTLM As Boolean = False
    Private mProxy As System.Net.WebProxy

#Region "Public Properties"
    Public Property ConfigNTLM() As Boolean
        Get
            Return Me.IsConfigNTLM
        End Get
        Set(ByVal value As Boolean)
            Me.IsConfigNTLM = value
        End Set
    End Property
#End Region

#Region "NTLM"
    Public Function getIsNTLM() As Boolean
        Return Me.IsNTLM
    End Function

    ''' <summary>
    ''' Returns Nothing until setupProxies has succeeded.
    ''' </summary>
    Public Function getWebProxy() As System.Net.WebProxy
        Return Me.mProxy
    End Function


#End Region

End Class
