' Writes and removes the tool's per-user registry state under two current-user subkeys, named by
' TBSUBKEY and TBSUBKEY2. Values are seeded from the matching machine-wide keys where possible,
' and CREATION_STATUS marks a setup in progress. Every method catches and logs its own exceptions,
' so a caller running several in a row continues past a failed step. getWorkPath doubles as the
' test for whether the user is already set up.
Imports Microsoft.Win32
Imports System


Public Class TBRegistry
    Const TBSUBKEY As String = "Software\Oracle\XML Publisher\Analyzer for Word"
    Const TBSUBKEY2 As String = "Software\Oracle\XML Publisher\Template Builder for Word"


    Sub copyInstallDir()
        Try
            Dim TBHOME As String
            ' Opens the machine key with read access only. If the key is absent the handle is
            ' Nothing, GetValue throws, and nothing is written to the user hive.
            Dim tbregkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TBSUBKEY, Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey)
            TBHOME = tbregkey.GetValue("INSTALL_DIR")
            tbregkey.Close()

            Dim tbregkey2 As Microsoft.Win32.RegistryKey
            tbregkey2 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY)
            tbregkey2.SetValue("INSTALL_DIR", TBHOME)
            tbregkey2.Close()
            Logger.Write("Registry updated: " + TBSUBKEY + "INSTALL_DIR")

        Catch ex As Exception
            Logger.Write("copyInstallDir: " + ex.Message)
        End Try
    End Sub
    Sub setWorkPath(ByVal pPath As String)
        Try
            Dim tbregkey As Microsoft.Win32.RegistryKey
            ' CreateSubKey opens the key for writing, creating it and any missing parents first.
            tbregkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY2)
            tbregkey.SetValue("TB_WORK_DIR", pPath)
            tbregkey.Close()
            Logger.Write("Registry updated: " + TBSUBKEY2 + "TB_WORK_DIR")
        Catch ex As Exception
            Logger.Write("setWorkPath: " + ex.Message)
        End Try
    End Sub
    Sub createSettings()
        Try
            Dim tbregkey As Microsoft.Win32.RegistryKey
            tbregkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY)
            ' Both values are stored as strings, not numbers.
            tbregkey.SetValue("Debug", "0")
            tbregkey.SetValue("ONLINE_STATUS", "0")
            tbregkey.Close()
            Logger.Write("Registry updated: " + TBSUBKEY)
        Catch ex As Exception
            Logger.Write("createSettings: " + ex.Message)
        End Try
    End Sub
    Sub createProperties()
        ' Shadows the class constant, so inside this method TBSUBKEY means the Properties subkey
        ' under the Word key.
        Const TBSUBKEY As String = "Software\Oracle\XML Publisher\Template Builder for Word\Properties"
        Try
            Dim userregkey As Microsoft.Win32.RegistryKey
            userregkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY)
            Dim lmkey As RegistryKey
            Dim props() As String
            Dim prop As String
            Dim val As String
            ' passed stays True only if no machine value was copied: the key is absent, empty, or
            ' fails before its first value. Only then are the defaults below written. If the loop
            ' fails after copying two values, the user keeps just those two.
            Dim passed As Boolean = True
            Try
                ' OpenSubKey opens HKLM read-only. If the key is absent or cannot be read, the
                ' exception is logged and the defaults below are used.
                lmkey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TBSUBKEY)
                props = lmkey.GetValueNames
                For Each prop In props
                    ' Values are converted to String on assignment, so a numeric machine value is
                    ' stored per user as text.
                    val = lmkey.GetValue(prop)
                    userregkey.SetValue(prop, val)
                    passed = False
                Next
                lmkey.Close()
            Catch ex As Exception
                Logger.Write("createProperties 1: " + ex.Message)
            End Try
            If passed Then
                userregkey.SetValue("abbreviated", "no")
                userregkey.SetValue("build_table_header_color", "FDF3E7")
                userregkey.SetValue("build_word_variables", "always")
                userregkey.SetValue("build_xsl_version", "1.0")
                userregkey.SetValue("display_mode", "reports")
                userregkey.SetValue("for_each_hidden", "no")
                userregkey.SetValue("java_home", "")
                userregkey.SetValue("java_parameter", "-Xmx256M")
                userregkey.SetValue("ntlm", "")
                userregkey.SetValue("run_lang", "en-us")
                userregkey.SetValue("run_master_template", "")
                userregkey.SetValue("ui_lang", "en_US")
                userregkey.SetValue("bvdefault", "yes")
            End If
            userregkey.Close()
        Catch ex As Exception
            Logger.Write("createProperties: " + ex.Message)
        End Try
    End Sub

    Sub setStatus(ByVal pVal As String)
        Try
            Dim tbregkey As Microsoft.Win32.RegistryKey
            tbregkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY2)
            tbregkey.SetValue("CREATION_STATUS", pVal)
            tbregkey.Close()
            Logger.Write("Registry updated: " + TBSUBKEY2 + "CREATION_STATUS")
        Catch ex As Exception
            Logger.Write("setStatus: " + ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' No return type is declared, so the result is an Object holding a String or Nothing.
    ''' CreateSubKey also leaves an empty key behind when the user has none.
    ''' </summary>
    Function getWorkPath()
        Dim ret As String = ""
        Try
            Dim tbregkey As Microsoft.Win32.RegistryKey
            tbregkey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY2)
            ret = tbregkey.GetValue("TB_WORK_DIR")
            tbregkey.Close()
        Catch ex As Exception
            ret = ""
        End Try
        Return ret
    End Function


    Sub deleteUserRegistries()
        Try
            ' The Word key goes first, taking Properties, TB_WORK_DIR and CREATION_STATUS with it.
            ' If the Word key is absent it is skipped, and the Analyzer key is still removed.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(TBSUBKEY2, False)
            Logger.Write("Registry deleted: " + TBSUBKEY2)
            ' This call throws when the key is missing, and the exception goes to the log.
            Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree(TBSUBKEY)
            Logger.Write("Registry deleted: " + TBSUBKEY)

        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
    End Sub


End Class
