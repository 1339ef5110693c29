Imports Microsoft.Win32

Public Class RegUtil

    Public Const XMLP_KEY_PREFIX As String = "\Software\Oracle\XML Publisher"
    Public Const IE_KEY_PREFIX As String = "\Software\Microsoft\Windows\CurrentVersion\Internet Settings"

    Public Shared Function getXMLPublisherKey(ByVal writeAccess As Boolean) As RegistryKey

        Dim tmp As RegistryKey = RegUtil.getSubKey(Registry.CurrentUser, XMLP_KEY_PREFIX, writeAccess)
        getXMLPublisherKey = tmp
        Exit Function

    End Function


    Public Shared Function getReportServersKey(ByVal writeAccess As Boolean) As RegistryKey

        Dim tmp As RegistryKey = RegUtil.getSubKey(Registry.CurrentUser, "\Software\Oracle\XML Publisher\ReportServers", writeAccess)
        getReportServersKey = tmp
        Exit Function

    End Function


    Public Shared Function getExcelAnalyzerKey(ByVal writeAccess As Boolean) As RegistryKey

        Dim tmp As RegistryKey = RegUtil.getSubKey(Registry.CurrentUser, "\Software\Oracle\XML Publisher\Analyzer for Excel", writeAccess)
        getExcelAnalyzerKey = tmp
        Exit Function

    End Function


    Public Shared Function getIEKeyUser() As RegistryKey

        Dim tmp As RegistryKey = RegUtil.getSubKey(Registry.CurrentUser, RegUtil.IE_KEY_PREFIX, False)
        getIEKeyUser = tmp
        Exit Function

    End Function


    Public Shared Function getIEKeyLocalMachine() As RegistryKey

        Dim tmp As RegistryKey = RegUtil.getSubKey(Registry.LocalMachine, RegUtil.IE_KEY_PREFIX, False)
        getIEKeyLocalMachine = tmp
        Exit Function

    End Function

    ''' <summary>
    ''' Declared without a return type, so the result is Object, either a RegistryKey or Nothing.
    ''' Each key along the path is closed once its child is open. Only the final key is returned
    ''' open, and the caller must Close it.
    ''' </summary>
    Public Shared Function getSubKey(ByVal baseKey As RegistryKey, ByVal fullPath As String, ByVal writeAccess As Boolean)

        On Error GoTo errHandler

        ' note: could rewrite this to work without using split by opening each
        ' key individually.
        Dim keyPath As String() = fullPath.Split("\".ToCharArray())
        Dim temListKey As RegistryKey = baseKey

        For Each keyPart As String In keyPath
            Dim tempParent As RegistryKey = temListKey
            temListKey = temListKey.OpenSubKey(keyPart, writeAccess)
            tempParent.Close()

            ' A missing path segment returns Nothing rather than raising.
            If (temListKey Is Nothing) Then
                Return Nothing
            End If

        Next

        Return temListKey

errHandler:
        Logger.log("RegUtil getSubKey Error for path '" & fullPath & "': " & Err.Description)
        Logger.logError(Err)
        If temListKey IsNot Nothing Then
            temListKey.Close()
        End If
        Exit Function

    End Function


    ''' <summary>
    ''' This code addresses a known issue with IE 17 doctypes where the embedded
    ''' word doc creates the hidden "waiting for objects to load" dialog boxes.
    ''' The code here updates the registry values which addresses this issue.
    ''' This bug was filed with Microsoft and the keys are taken from the Microsoft workaround:
    ''' http://support.microsoft.com/?scid=kb%3Ben-us%3B930858&x=11&y=4
    ''' </summary>
    ''' <remarks>
    ''' </remarks>
    Public Shared Function fixIERegistrySettings() As Dictionary(Of String, Object)

        ' The returned dictionary holds the original values. Pass it to restoreIERegistrySettings
        ' to undo the changes.
        Dim settings As New Dictionary(Of String, Object)

        Try
            'Use the Registry class to obtain the copy of HKEY_CLASSES_ROOT
            Dim wordDocKey As RegistryKey = getSubKey(Registry.ClassesRoot, "\Word.Document.8", True)

            'get value and delete it
            If Array.IndexOf(wordDocKey.GetValueNames(), "BrowserFlags") <> -1 Then
                ' The value is recorded before it is deleted, so a later failure still leaves it
                ' in settings for restoring.
                Dim browserFlagsValue As Object = wordDocKey.GetValue("BrowserFlags")
                settings.Add("BrowserFlags", browserFlagsValue)
                wordDocKey.DeleteValue("BrowserFlags")
            End If

            'move edit flags to settings so we can revert later (if it is there).
            If Array.IndexOf(wordDocKey.GetValueNames(), "EditFlags") <> -1 Then
                Dim EditFlagsValue As Object = wordDocKey.GetValue("EditFlags")
                settings.Add("EditFlags", EditFlagsValue)
            End If

            'Set the value of EditFlags to 0x10000 as this is the fix
            wordDocKey.SetValue("EditFlags", 65536, RegistryValueKind.DWord)

            'close the wordDocKey
            wordDocKey.Close()

        Catch ex As Exception
            'if there's an exception just swallow it...nothing we can do here
        End Try

        ' If the key cannot be opened, the exception is swallowed and an empty dictionary is
        ' returned with nothing changed.
        fixIERegistrySettings = settings

    End Function

    Public Shared Sub restoreIERegistrySettings(ByVal settings As Dictionary(Of String, Object))

        Try
            'Use the Registry class to obtain the copy of HKEY_CLASSES_ROOT
            Dim wordDocKey As RegistryKey = getSubKey(Registry.ClassesRoot, "\Word.Document.8", True)

            'restore previous editflags
            If settings.ContainsKey("EditFlags") Then
                ' EditFlags is written back only if it existed originally. Otherwise the value set
                ' by fixIERegistrySettings stays.
                Dim editFlagsValue As Object = settings.Item("EditFlags")
                ' SetValue without a kind infers it from the stored object's type.
                wordDocKey.SetValue("EditFlags", editFlagsValue)
            End If

            'restore previous browserflags
            If settings.ContainsKey("BrowserFlags") Then
                Dim browserFlagsValue As Object = settings.Item("BrowserFlags")
                wordDocKey.SetValue("BrowserFlags", browserFlagsValue)
            End If
            'close the wordDocKey
            wordDocKey.Close()

        Catch ex As Exception
            'if there's an exception just swallow it...nothing we can do here
        End Try

    End Sub


End Class
