' Builds a System.Net.WebProxy from proxy settings kept in the registry. The constructor opens the
' per-application key and caches its Proxy_ values in a string dictionary. The cache also holds
' the current user's Windows Internet Settings proxy, or the machine's when the user level has it
' off. When Proxy_UseIE is "False", the instance createWebProxy uses the stored host, port,
' credentials and bypass list. Otherwise, if the system proxy is enabled, it parses the system
' server string through the two-argument overload. Both paths end in the five-argument shared
' overload, and failures yield Nothing.
Imports Microsoft.Win32

Public Class ProxySettings

    Dim regKey As RegistryKey
    Dim settings As Dictionary(Of String, String)

    'Create a “Regex for Proxy Bypass” with the following code:
    Public Shared Function toRegex(ByVal serverStr As String) As String

        Logger.log("ProxySettings Before Regex: " & serverStr)
        ' Dots are escaped before stars are expanded, so "*.example.com" becomes
        ' ".*\.example\.com". In the other order the dot in ".*" would be escaped too.
        serverStr = Replace(serverStr, ".", "\.")
        serverStr = Replace(serverStr, "*", ".*")
        Logger.log("ProxySettings After Regex: " & serverStr)

        toRegex = serverStr

    End Function


    Public Shared Function createWebProxy(ByVal proxyHost As String, _
                                   ByVal proxyPort As String, _
                                   ByVal proxyUser As String, _
                                   ByVal proxyPassword As String, _
                                   ByVal proxyNonHosts As String) As System.Net.WebProxy

        ' Put in try block to catch any errors
        On Error GoTo errHandler

        Logger.log("ProxySettings set proxy called - host: " & proxyHost & ", port: " & _
                    proxyPort & ", proxyUser: " & proxyUser & _
                    ", proxyPasswordLength: " & proxyPassword.Length & _
                    ", proxyNonHosts: " & proxyNonHosts)

        Dim bypassTab As New Generic.List(Of String)
        Dim proxyServerStr As String = Nothing
        Dim bypassLocal As Boolean = False

        bypassTab = New Generic.List(Of String)

        'If the host is specified
        If ((proxyHost IsNot Nothing) And (proxyHost <> "")) Then

            'If the port is specified as null or blank set 80 port
            If ((proxyPort Is Nothing) Or (proxyPort = "")) Then
                proxyPort = "80"
            End If

            proxyServerStr = "http://" + proxyHost + ":" + proxyPort + "/"
        End If

        'If the non hosts list is not blank then parse it
        If ((proxyNonHosts IsNot Nothing) And (proxyNonHosts <> "")) Then

            'Seperate the noHost list with ";" delimiter

            Dim delemiterStr As String = ";"
            Dim delemiter As Char() = delemiterStr.ToCharArray()
            ' A trailing or doubled ";" would yield an empty entry; such entries are dropped
            ' by the split.
            Dim tmp As String() = proxyNonHosts.Split(delemiter, StringSplitOptions.RemoveEmptyEntries)

            Dim nonhostStr As String
            For Each nonhostStr In tmp

                'If the noHost string is token "<local>" then there is no need
                'to a a actual bypass address in the bypass list
                If nonhostStr = "<local>" Then
                    ' The "<local>" token sets the local-bypass flag instead of adding a pattern.
                    ' So "<local>;*.corp" gives bypassLocal True and the one pattern ".*\.corp".
                    bypassLocal = True
                Else
                    'Otherwise create a regex for bypass address and add it to bypass list
                    bypassTab.Add(toRegex(nonhostStr))
                End If
            Next

        End If

        'Handle username and password if defined
        Dim credCache As System.Net.NetworkCredential = Nothing

        ' Credentials are attached only when both user name and password are non-empty; a user
        ' with no password gets a proxy without credentials.
        If ((proxyUser IsNot Nothing And proxyUser <> "") And _
            (proxyPassword IsNot Nothing) And proxyPassword <> "") Then
            credCache = New System.Net.NetworkCredential(proxyUser, proxyPassword)
        End If

        Dim bypassList As String() = bypassTab.ToArray()

        If credCache Is Nothing Then

            Logger.log("ServiceGateway new web proxy with no credentials")
            Logger.log("proxyServerStr: '" & proxyServerStr & "'")
            Logger.log("bypassLocal: '" & bypassLocal & "'")
            Logger.log("bypassList: '" & bypassList.ToString & "'")

            createWebProxy = New System.Net.WebProxy(proxyServerStr, bypassLocal, bypassList)
            Exit Function
        Else

            Logger.log("ServiceGateway new web proxy with credentials")
            Logger.log("credentials: '" & credCache.ToString & "'")
            Logger.log("proxyServerStr: '" & proxyServerStr & "'")
            Logger.log("bypassLocal: '" & bypassLocal & "'")
            Logger.log("bypassList: '" & bypassList.ToString() & "'")

            createWebProxy = New System.Net.WebProxy(proxyServerStr, bypassLocal, bypassList, credCache)
            Exit Function
        End If

        'catch
        Exit Function
errHandler:
        Logger.log("ServiceGateway Error while trying to set proxy: " & Err.Description)
        Logger.logError(Err)
        ' Any error in building the proxy returns Nothing, so callers must handle having no proxy.
        createWebProxy = Nothing
        Exit Function

    End Function



    Public Shared Function createWebProxy(ByVal serverStr As String, _
                                            ByVal proxyOverride As String) As System.Net.WebProxy

        'put in try block to catch any errors
        On Error GoTo errHandler

        Logger.log("ProxySettings setupProxy called")
        Logger.log("serverStr: '" & serverStr & "'")
        Logger.log("proxyOverride: '" & proxyOverride & "'")

        'If server string contains multiple proxy servers then use the one for http
        Dim http As Integer = serverStr.IndexOf("http=")
        ' Without an "http=" entry, -5 makes each http + 5 offset zero, so the whole string is
        ' read from its start. With "ftp=a:21;http=b:8080" the offset lands just after "http=" and
        ' reading stops at the next semicolon, giving "b:8080".
        If http = -1 Then
            http = -5
        End If

        Dim proto As String = Nothing
        Dim proxyServer As String = Nothing
        Dim proxyPort As String = Nothing

        Dim currentServer As String = Nothing
        Dim end1 As Integer = serverStr.IndexOf(";", http + 5)

        If end1 = -1 Then
            currentServer = serverStr.Substring(http + 5).Trim()
        Else
            currentServer = serverStr.Substring(http + 5, end1 - (http + 5)).Trim()
        End If

        ' A server with no colon leaves proxyPort Nothing, which the five-argument overload turns
        ' into port 80; "b:8080" splits into "b" and "8080".
        Dim index As Integer = currentServer.IndexOf(":")
        If index = -1 Then
            proxyServer = currentServer
        Else
            proxyServer = currentServer.Substring(0, index)
            proxyPort = currentServer.Substring(index + 1).Trim()
        End If

        ' The semicolon-separated system override list becomes the bypass list, and no credentials
        ' are supplied.
        createWebProxy = createWebProxy(proxyServer, proxyPort, "", "", proxyOverride)

        Exit Function
errHandler:
        Logger.log("ServiceGateway Error while trying to setup proxy: " & Err.Description)
        Logger.logError(Err)
        createWebProxy = Nothing
        Exit Function

    End Function


    Public Sub New()
        Logger.log("new ProxySettings")
        settings = New Dictionary(Of String, String)
        ' The key is opened writable so setSetting can store values. If it does not exist, regKey
        ' stays Nothing and the cache stays empty until setApplicationName.
        regKey = RegUtil.getExcelAnalyzerKey(True)

        If (Not regKey Is Nothing) Then
            updateSettings()
        End If

    End Sub

    Sub setApplicationName(ByVal appName As String)
        Logger.log("proxysetting setup name" & appName)
        If (regKey IsNot Nothing) Then
            regKey.Close()
        End If

        ' Switches the cache to the named application's key under the same parent and reloads it.
        ' If that key does not exist, regKey is Nothing and reading its Name on the next line
        ' raises an error out of this method.
        regKey = RegUtil.getSubKey(Registry.CurrentUser, "\Software\Oracle\XML Publisher\" & appName, True)
        Logger.log("proxysetting regKey name" & regKey.Name)

        updateSettings()

    End Sub


    Public Function getSetting(ByVal key As String) As String

        ' Reading a key that updateSettings never stored raises KeyNotFoundException.
        getSetting = settings(key)

    End Function


    Public Sub setSetting(ByVal key As String, _
                             ByVal value As String)

        ' An empty value deletes the registry value instead of storing an empty string. The cache
        ' then holds "" for that key, the same as updateSettings reads for a missing value.
        If (value = "") Then
            If (Array.IndexOf(regKey.GetValueNames(), key) <> -1) Then
                regKey.DeleteValue(key)
            End If
        Else
            regKey.SetValue(key, value)
        End If

        ' Flush writes the change to the registry at once rather than when the key is closed.
        regKey.Flush()

        settings(key) = value

    End Sub


    'Need to called when reg global Value runtime update
    Private Sub updateSettings()

        On Error GoTo errHandler

        'Get Proxy settings from Registry
        settings("Proxy_UseIE") = regKey.GetValue("Proxy_UseIE", "")
        ' Each missing value reads as an empty string, so after these lines run every Proxy_ key
        ' is present in the cache.
        settings("Proxy_Host") = regKey.GetValue("Proxy_Host", "")
        settings("Proxy_Port") = regKey.GetValue("Proxy_Port", "")
        settings("Proxy_User") = regKey.GetValue("Proxy_User", "")
        settings("Proxy_Password") = regKey.GetValue("Proxy_Password", "")
        settings("Proxy_Nonhosts") = regKey.GetValue("Proxy_Nonhosts", "")

        'Get IE proxy settings for user level
        Dim ieRegKey As RegistryKey = RegUtil.getIEKeyUser()

        ' ProxyEnable is 1 when the system proxy is turned on; a missing value counts as 0.
        Dim ieProxyEnabled As Long = ieRegKey.GetValue("ProxyEnable", 0)
        Dim ieProxyServer As String
        Dim ieProxyOverride As String

        ieProxyServer = ieRegKey.GetValue("ProxyServer", "")
        ieProxyOverride = ieRegKey.GetValue("ProxyOverride", "")
        ieRegKey.Close()


        'If not present at user level, check local machine
        If (ieProxyEnabled = 0) Then
            ' The machine-wide server and override strings replace the user's only when the user
            ' level has the proxy off, and the enabled flag is then taken from the machine key.
            ieRegKey = RegUtil.getIEKeyLocalMachine()
            ieProxyEnabled = ieRegKey.GetValue("ProxyEnable", 0)
            ieProxyServer = ieRegKey.GetValue("ProxyServer", "")
            ieProxyOverride = ieRegKey.GetValue("ProxyOverride", "")
            ieRegKey.Close()
        End If

        ' Only the value 1 counts as enabled; any other number stores "False".
        If (ieProxyEnabled = 1) Then
            settings("Proxy_IE_Enabled") = "True"
        Else
            settings("Proxy_IE_Enabled") = "False"
        End If

        settings("Proxy_IE_Server") = ieProxyServer
        settings("Proxy_IE_Override") = ieProxyOverride

        Exit Sub
' An error part way keeps whatever keys were already stored and leaves the rest absent.
errHandler:
        Logger.log("ProxySettings updateSettings error: " & Err.Description)
        Logger.logError(Err)
        Exit Sub

    End Sub


    Public Function createWebProxy() As System.Net.WebProxy

        '' put in try block to catch any errors
        On Error GoTo errHandler

        Dim proxy As System.Net.WebProxy = Nothing

        ' Any Proxy_UseIE other than exactly "False", including the empty default, selects the
        ' system proxy branch.
        If (settings("Proxy_UseIE") = "False") Then

            Dim proxyHost As String = settings("Proxy_Host")
            Dim proxyPort As String = settings("Proxy_Port")
            Dim proxyUser As String = settings("Proxy_User")
            Dim proxyPassword As String = settings("Proxy_Password")
            Dim proxyNonHosts As String = settings("Proxy_Nonhosts")

            proxy = createWebProxy(proxyHost, _
                                    proxyPort, _
                                    proxyUser, _
                                    proxyPassword, _
                                    proxyNonHosts)
        Else

            Dim ieEnabled As String = settings("Proxy_IE_Enabled")
            Dim serverStr As String = settings("Proxy_IE_Server")
            Dim proxyOverride As String = settings("Proxy_IE_Override")

            ' When the system proxy is disabled, proxy stays Nothing and no proxy is returned.
            If (ieEnabled = "True") Then
                proxy = createWebProxy(serverStr, _
                                        proxyOverride)
            End If
        End If

        'get out of the Function
        createWebProxy = proxy
        Exit Function
errHandler:
        Logger.log("ProxySettings createWebProxy error: " & Err.Description)
        Logger.logError(Err)
        createWebProxy = Nothing
        Exit Function

    End Function


End Class
