' Keeps a list of report servers in the registry and reads it back. The constructor opens the
' ReportServers key once and holds it in reportServersKey; every lookup goes through that handle,
' and Close releases it. registerReportServerDynamic fetches a server's properties XML over HTTP
' or HTTPS and passes the parsed parts to registerReportServer. registerReportServer stores each
' server as a subkey named by its base URL. The getters read values back from those subkeys, and
' the single-server getters always use the last subkey name. The class also records the current
' Windows user name and probes a URL for an NTLM challenge.
Imports System.IO
Imports System.Net
Imports System.Net.Security
Imports System.Security
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Security.Principal
Imports System.Xml.XPath

Public Class ApplicationInfo

	''' <summary>
	''' Service class name strings for callers, in plain, saw and disco variants for the report
	''' service and the folder navigation service.
	''' </summary>
	Public Const REPORT_SERVICE_CLASS As String = "oracle.xdo.service.report.ReportService"
	Public Const SAW_REPORT_SERVICE_CLASS As String = "oracle.xdo.service.report.saw.SawReportService"
	Public Const DISCO_REPORT_SERVICE_CLASS As String = "oracle.xdo.service.report.disco.DiscoReportService"
	Public Const FOLDER_NAVIGATION_SERVICE_CLASS As String = "oracle.xdo.service.report.FolderNavigationService"
	Public Const SAW_FOLDER_NAVIGATION_SERVICE_CLASS As String = "oracle.xdo.service.report.saw.SawFolderNavigationService"
	Public Const DISCO_FOLDER_NAVIGATION_SERVICE_CLASS As String = "oracle.xdo.service.report.disco.DiscoFolderNavigationService"

    ''' <summary>
    ''' Lookup methods return Nothing while this is Nothing. registerReportServer creates it on
    ''' demand and keeps it here, so later calls on the same object can see it.
    ''' </summary>
    Private reportServersKey As Microsoft.Win32.RegistryKey
    Private _OsUsername As String = ""
    Private _aname As String = ""

    ''' <summary>
    ''' Filled in by ValidateLoginNTLM. It stays empty until that method runs.
    ''' </summary>
    Public Property OSUserName() As String
        Get
            Return Me._OsUsername
        End Get
        Set(ByVal value As String)
            Me._OsUsername = value
        End Set
    End Property

    ''' <summary>
    ''' Logs which assembly build is running, then opens the registry handle that is held until
    ''' Close.
    ''' </summary>
    Sub New()
        Logger.log("New ApplicationInfo[" & getAssemblyVersion() & "][" & getAssemblyLocation() & "]")
        Me.reportServersKey = RegUtil.getReportServersKey(True)
    End Sub

    Public Function GetApplicationName() As String
        Return Me._aname
    End Function

    Public Sub SetApplicationName(ByVal appName As String)
        Me._aname = appName
    End Sub

    ''' <summary>
    ''' Releases only the handle held in reportServersKey. Every subkey opened by another method is
    ''' closed inside that method.
    ''' </summary>
    Public Sub Close()
        If Me.reportServersKey IsNot Nothing Then
            Me.reportServersKey.Close()
        End If
    End Sub

    Public Function getReportServerEndpoint(ByVal reportServerKey As String) As String
        Dim reportServerInfo As Dictionary(Of String, String)
        Dim reportServerProtocol As String
        Dim reportServerHost As String
        Dim reportServerPort As String
        Dim reportServerEndpoint As String

        reportServerInfo = Me.getReportServerInfo(reportServerKey)
        If reportServerInfo Is Nothing Then
            Return Nothing
        End If

        reportServerHost = reportServerInfo("Host")
        reportServerProtocol = reportServerInfo("Protocol")
        reportServerPort = reportServerInfo("Port")
        reportServerEndpoint = reportServerInfo("Endpoint")

        Return reportServerProtocol + "://" + reportServerHost + ":" + _
            reportServerPort + reportServerEndpoint
    End Function

    ''' <summary>
    ''' Copies every value under the named subkey into a dictionary keyed by value name, converting
    ''' each value with CStr. Any error is logged, any open subkey is closed, and the method returns
    ''' Nothing. A missing parent key or subkey also gives Nothing.
    ''' </summary>
    Public Function getReportServerInfo(ByVal reportServerKey As String) _
        As Dictionary(Of String, String)

        Dim propertyName, propertyValue As String
        Dim reportServerInfoSubkey As Microsoft.Win32.RegistryKey
        Dim Info As New Dictionary(Of String, String)

        On Error GoTo ErrorHandle
        If reportServersKey Is Nothing Then
            Return Nothing
        End If

        ' Opened read-only. This method only reads values.
        reportServerInfoSubkey = reportServersKey.OpenSubKey(reportServerKey, False)
        If reportServerInfoSubkey Is Nothing Then
            Return Nothing
        End If

        Dim subKeys As String() = reportServerInfoSubkey.GetValueNames

        For Each propertyName In subKeys
            Info.Add(propertyName, CStr(reportServerInfoSubkey.GetValue(propertyName)))
        Next
        reportServerInfoSubkey.Close()
        Return Info

ErrorHandle:
        Logger.log("ApplicationInfo getReportServerInfo Error: " & Err.Description)
        Logger.logError(Err)
        ' This branch is reached only if the failure happened after the subkey was opened. Closing
        ' it here avoids leaving a registry handle open.
        If reportServerInfoSubkey IsNot Nothing Then
            reportServerInfoSubkey.Close()
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Reads one named value from one server's subkey. GetValue gives Nothing for an absent value
    ''' name, so a missing property comes back as Nothing, the same as a missing server.
    ''' </summary>
    Public Function getReportServerProperty(ByVal reportServerKey As String, ByVal serverProperty As String) As String
        Dim reportServerInfoSubkey As Microsoft.Win32.RegistryKey
        On Error GoTo ErrorHandle
        If reportServersKey Is Nothing Then
            Return Nothing
        End If

        reportServerInfoSubkey = reportServersKey.OpenSubKey(reportServerKey, False)
        If reportServerInfoSubkey Is Nothing Then
            Return Nothing
        End If

        Dim subKeys As String() = reportServerInfoSubkey.GetValueNames
        Dim result As String

        result = CType(reportServerInfoSubkey.GetValue(serverProperty), String)
        reportServerInfoSubkey.Close()
        Return result

ErrorHandle:
        Logger.log("ApplicationInfo getReportServerInfoProperty Error: " & Err.Description)
        Logger.logError(Err)
        If reportServerInfoSubkey IsNot Nothing Then
            reportServerInfoSubkey.Close()
        End If
        Return Nothing
    End Function

    Public Function getReportServerKeys() As String()
        On Error GoTo ErrorHandle
        If reportServersKey Is Nothing Then
            Return Nothing
        End If
        Logger.log("report server key return sub key names")
        Return reportServersKey.GetSubKeyNames

ErrorHandle:
        Logger.log("ApplicationInfo getReportServerKeys Error: " & Err.Description)
        Logger.logError(Err)
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets a callback on the ServicePointManager class itself. It therefore applies to every later
    ''' HTTPS request in the process that goes through ServicePointManager, not just the requests
    ''' made by this object.
    ''' </summary>
    Public Sub setHTTS()
        ServicePointManager.ServerCertificateValidationCallback = AddressOf Me.CertificateValidation
    End Sub

    Public Function registerReportServerDynamic(ByVal reportServerKey As String) As String
        Dim reportServerProxy As String
        Dim uriStr As String = reportServerKey & "/services/x/ReportTemplateService.xls?getServerProperties=true"
        Dim xmlpServerSoapClient As System.Net.WebClient = New System.Net.WebClient
        Dim proxy As ProxySettings = New ProxySettings
        proxy.setApplicationName(Me.GetApplicationName)
        Dim res As Byte()

        xmlpServerSoapClient.Proxy = proxy.createWebProxy
        Logger.log("ApplicationInfo RegisterReportServerDynamic using: " & uriStr)
        ' Installed only for https URLs. Because the setting is shared by the whole process, it
        ' stays in effect after this call returns.
        If uriStr.StartsWith("https") Then
            ServicePointManager.ServerCertificateValidationCallback = AddressOf Me.CertificateValidation
        End If

        Try
            res = xmlpServerSoapClient.DownloadData(uriStr)
        Catch ex As Net.WebException
            uriStr = reportServerKey & "/ReportTemplateService.xls?getServerProperties=true"
            res = xmlpServerSoapClient.DownloadData(uriStr)
        End Try

        Dim uriFile As Uri = New Uri(uriStr)
        Dim str As MemoryStream = New MemoryStream(res)
        Dim serverDoc As XPathDocument = New XPathDocument(str)
        Dim serverNavi As XPathNavigator = serverDoc.CreateNavigator
        Dim reportServerProtocol As String = uriFile.Scheme
        Dim reportServerHost As String = uriFile.Host
        Dim reportServerPort As String = CStr(uriFile.Port)

        ' If an element is missing, SelectSingleNode returns Nothing and .Value throws
        ' NullReferenceException. That exception reaches the caller, and nothing is registered.
        Dim reportServerEndpoint As String = serverNavi.SelectSingleNode("/service-properties/endpoint").Value
        Dim reportServerWebdir As String = serverNavi.SelectSingleNode("/service-properties/web-dir").Value
        Dim reportServerXMLPserverWebdir As String = serverNavi.SelectSingleNode("/service-properties/xmlp-web-dir").Value

        'save the serverList to registry
        reportServerProxy = registerReportServer(reportServerProtocol, _
                                                 reportServerHost, _
                                                 reportServerPort, _
                                                 reportServerEndpoint, _
                                                 reportServerWebdir, _
                                                 reportServerXMLPserverWebdir)

        str.Close()
        xmlpServerSoapClient.Dispose()

        Return reportServerProxy

    End Function

    Public Function registerReportServer(ByVal protocol As String, _
                                         ByVal host As String, _
                                         ByVal port As String, _
                                         ByVal endpoint As String, _
                                         ByVal webDir As String, _
                                         ByVal xmlpServerWebDir As String _
                                         ) As String


        Dim proxy As String
        Dim proxyBase As String
        Dim regKey As Microsoft.Win32.RegistryKey
        Dim regXMLPKey As Microsoft.Win32.RegistryKey

        Logger.log("ApplicationInfo registerReportServer: " & protocol & ", " & host & ", " & port _
            & ", " & endpoint & ", " & webDir & ", " & xmlpServerWebDir)


        On Error GoTo ErrorHandle

        ' Ensure reportServersKey is writable
        regXMLPKey = Nothing

        proxyBase = protocol + "://" + host + ":" + port + xmlpServerWebDir

        ' When no ReportServers key exists yet, it is created writable under the key from
        ' RegUtil.getXMLPublisherKey. The new handle is kept as reportServersKey, and the parent
        ' key is flushed and closed.
        If Me.reportServersKey Is Nothing Then
            regXMLPKey = RegUtil.getXMLPublisherKey(True)
            Logger.log("ApplicationInfo create sub key ReportServers")
            reportServersKey = regXMLPKey.CreateSubKey("ReportServers", Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            regXMLPKey.Flush()
            regXMLPKey.Close()

        End If

        ' Create registry key for this report server proxy settings
        regKey = Me.reportServersKey.OpenSubKey(proxyBase, False)
        ' The key above was opened read-only, and Nothing means this base URL is new. In that case
        ' a writable subkey is created, and all six values are written and flushed before
        ' returning.
        If regKey Is Nothing Then
            Logger.log("ApplicationInfo create sub key ReportServers/" + proxyBase)
            regKey = Me.reportServersKey.CreateSubKey(proxyBase, Microsoft.Win32.RegistryKeyPermissionCheck.ReadWriteSubTree)
            regKey.SetValue("Protocol", protocol)
            regKey.SetValue("Host", host)
            regKey.SetValue("Port", port)
            regKey.SetValue("Endpoint", endpoint)
            regKey.SetValue("Webdir", webDir)
            regKey.SetValue("XMLPServerWebdir", xmlpServerWebDir)
            regKey.Flush()
            regKey.Close()
            Return proxyBase
        Else

            ' Server already registered, so return it's proxy
            regKey.Close()
            ' An existing registration is left untouched, even if endpoint or webDir now differ.
            ' Only its name is returned.
            Return proxyBase

        End If

ErrorHandle:
        Logger.log("ApplicationInfo registerReportServer Error: " & Err.Description)
        Logger.logError(Err)

        If regXMLPKey IsNot Nothing Then
            regXMLPKey.Close()
        End If

        If regKey IsNot Nothing Then
            regKey.Close()
        End If

        Return proxyBase

    End Function


    ''' <summary>
    ''' Picks the last name returned by getReportServerKeys and reads its Protocol value.
    ''' </summary>
    Public Function getReportServerProtocol() As String
        Dim reportserver As String
        Dim reportserverProtocol As String
        Dim serverInfo As Dictionary(Of String, String)
        Dim serverKeys() As String = getReportServerKeys()

        If serverKeys IsNot Nothing AndAlso serverKeys.Length > 0 Then
            ' An empty key array or an unreadable entry gives an empty string.
            reportserver = serverKeys(serverKeys.Length - 1) 'Only use the last registered report server
            serverInfo = Me.getReportServerInfo(reportserver)
            ' A subkey that exists but has no Protocol value throws KeyNotFoundException here.
            ' This method does not catch it.
            If serverInfo IsNot Nothing Then reportserverProtocol = serverInfo("Protocol") Else reportserverProtocol = ""
        Else
            reportserverProtocol = ""
        End If
        Return reportserverProtocol
    End Function


    ''' <summary>
    ''' Same selection as getReportServerProtocol, but returns the Host value. An empty string
    ''' stands for no servers or an unreadable subkey.
    ''' </summary>
    Public Function getReportServerName() As String
        Dim reportserver As String
        Dim reportserverName As String
        Dim serverInfo As Dictionary(Of String, String)

        Dim serverKeys() As String = getReportServerKeys()
        If serverKeys IsNot Nothing AndAlso serverKeys.Length > 0 Then
            reportserver = serverKeys(serverKeys.Length - 1) 'Only use the last registered report server
            serverInfo = Me.getReportServerInfo(reportserver)
            If serverInfo IsNot Nothing Then reportserverName = serverInfo("Host") Else reportserverName = ""
        Else
            reportserverName = ""
        End If
        Return reportserverName
    End Function

    ''' <summary>
    ''' Same selection again, returning the Port value as the string stored by registerReportServer,
    ''' for example 443.
    ''' </summary>
    Public Function getReportServerPort() As String
        Dim reportserver As String
        Dim reportserverPort As String
        Dim serverInfo As Dictionary(Of String, String)
        Dim serverKeys() As String = getReportServerKeys()

        If serverKeys IsNot Nothing AndAlso serverKeys.Length > 0 Then
            reportserver = serverKeys(serverKeys.Length - 1) 'Only use the last registered report server
            serverInfo = Me.getReportServerInfo(reportserver)
            If serverInfo IsNot Nothing Then reportserverPort = serverInfo("Port") Else reportserverPort = ""
        Else
            reportserverPort = ""
        End If
        Return reportserverPort
    End Function

    ''' <summary>
    ''' Used by the constructor's log line to record which build is running.
    ''' </summary>
    Public Function getAssemblyVersion() As String
        getAssemblyVersion = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Function

    Public Function getAssemblyLocation() As String
        getAssemblyLocation = System.Reflection.Assembly.GetExecutingAssembly().Location
    End Function

    ''' <summary>
    ''' Accepts a server certificate only when SslPolicyErrors is None, so any chain, name or
    ''' availability error rejects it. A rejected certificate makes the request fail with a
    ''' WebException of status TrustFailure, which pingServer4NTLM checks for.
    ''' </summary>
    Public Function CertificateValidation(ByVal sender As Object, _
                                    ByVal cert As X509Certificate, _
                                    ByVal chain As X509Chain, _
                                    ByVal errors As SslPolicyErrors) As Boolean

        'Handle validation
        Dim Validate As Boolean = (errors = SslPolicyErrors.None)
        ' Determine what to store in Validation
        Return Validate
    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object. The result is True on every path. The
    ''' observable effect is that OSUserName is set from the current Windows identity and logged.
    ''' </summary>
    Public Function ValidateLoginNTLM()
        'Security - NTLM.  Harvest OS User.   Post login returns true/false which 
        'translates to Allow/Disallow interface to down level interfaces
        'Based on information at:
        'http://www.codeproject.com/KB/aspnet/NTLMAuthenticationPart1.aspx
        Dim user As WindowsPrincipal = New WindowsPrincipal(WindowsIdentity.GetCurrent())
        'Returns DOMAIN\User
        Dim strName As String = user.Identity.Name
        Dim osUser As String = String.Empty
        If strName.Contains("\") Then
            'split
            Dim creds() As String = strName.Split("\"c)
            osUser = creds(1)
            Me.OSUserName = osUser
        Else
            ' A name without a backslash, such as a local account, is kept whole.
            osUser = strName
            Me.OSUserName = osUser
            Try

            Catch ex As Exception

            End Try

        End If
        Logger.log("OS User: " & Me.OSUserName)
        'If NTLM credentials are cached via OS sign-in then this should yield true
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when the server refuses the request with a protocol error whose
    ''' WWW-Authenticate header contains NTLM or ntlm. A normal response, a connection failure or a
    ''' trust failure all return False. A malformed URL throws from New Uri before the Try block and
    ''' reaches the caller.
    ''' </summary>
    Public Function pingServer4NTLM(ByVal reportServerKey As String) As Boolean
        Logger.log("pingServer4NTLM Start")
        Dim ntlmEnabled As Boolean = False
        Dim serverURL As Uri = New Uri(reportServerKey)
        Dim success As Boolean = True
        Dim ntlmRealmFound As Boolean = False
        Dim res As System.Net.WebResponse = Nothing
        Dim wrq As System.Net.WebRequest = Nothing
        Dim rs As System.Net.WebResponse = Nothing
        Try
            wrq = WebRequest.Create(serverURL)
            rs = wrq.GetResponse()
            res = rs

        Catch ex As WebException
            success = False
            If ex.Status.Equals(System.Net.WebExceptionStatus.ConnectFailure) Then
                Logger.log("Caught WebException ConnectFailure")
                Logger.log(ex.Status.ToString)
                Logger.log(ex.Message)
            End If

            If ex.Status.Equals(System.Net.WebExceptionStatus.TrustFailure) Then
                'Handled by SSL validation
                Logger.log(ex.Message)
                success = True
            End If

            ' For example, a 401 response with WWW-Authenticate set to Negotiate, NTLM matches.
            ' The header text is copied before the response is closed, so closing it does not
            ' affect the check. Only all-uppercase and all-lowercase spellings are matched.
            If ex.Status.Equals(System.Net.WebExceptionStatus.ProtocolError) Then

                Dim authenticateHeader As String
                Dim msgPass As String
                'Check WWW-Authenticate for NTLM
                authenticateHeader = ex.Response.Headers.Get("WWW-Authenticate")
                ex.Response.Close()
                If authenticateHeader = "" OrElse authenticateHeader.Equals(String.Empty) Then
                    success = False
                End If
                If authenticateHeader IsNot Nothing AndAlso (authenticateHeader.Contains("NTLM") Or authenticateHeader.Contains("ntlm")) Then
                    ntlmRealmFound = True
                    success = True
                    ntlmEnabled = True
                    Logger.log(ex.Message)
                    msgPass = "Found NTLM enabled connection for " & reportServerKey
                    Logger.log(msgPass)
                End If
            End If

        End Try
        ' Runs whatever the outcome, releasing the request and any response that succeeded.
        If wrq IsNot Nothing Then
            wrq.Abort()
        End If
        If rs IsNot Nothing Then
            rs.Close()
        End If
        Logger.log("pingServer4NTLM End")
        Return ntlmEnabled
    End Function

End Class
