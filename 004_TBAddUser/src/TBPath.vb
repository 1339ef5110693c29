' Builds the folder paths the tool uses. Install folders come from TB_HOME under the machine-wide
' PATH_INFO key, and per-user folders come from TB_WORK_DIR in the current user's hive. The
' constructor derives all of them once, so the getters only return stored strings.
' createTmpDirectory makes the per-user tmp folder on demand.
Imports Microsoft.Win32
Imports System.IO

Public Class TBPath

    Dim TBHOME As String = " "
    Dim TBLIB As String = " "
    Dim TBTMP As String = " "
    Dim TBHTML As String = " "
    Dim TBIMG As String = " "
    Dim TBCONFIG As String = " "
    Dim TBUSERCONFIG As String = " "


    Const TBINIFILE = "tb.ini"
    Const TBSUBKEY = "Software\Oracle\XML Publisher\Template Builder for Word\PATH_INFO"

    Public Sub New()
        ' OpenSubKey returns Nothing when the key is absent, so the following GetValue throws and
        ' the constructor fails; there is no fallback for the home folder.
        Dim tbregkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TBSUBKEY, Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey)
        TBHOME = tbregkey.GetValue("TB_HOME")
        tbregkey.Close()
        ' Read after TB_HOME. For example, a work directory W gives tmp W\tmp and the config file
        ' W\config\tb.ini.
        Dim TBWORK As String = getTBWork()

        TBLIB = TBHOME & "\jlib"
        TBTMP = TBWORK & "\tmp"
        TBHTML = TBHOME & "\html"
        TBIMG = TBHOME & "\images"
        TBCONFIG = TBHOME & "\config"
        TBUSERCONFIG = TBWORK & "\config"
    End Sub
    Private Function getTBWork() As String
        Dim ret As String = ""
        Try
            Const SUBKEY2 As String = "Software\Oracle\XML Publisher\Template Builder for Word"
            Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SUBKEY2, Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey)
            ret = regkey.GetValue("TB_WORK_DIR")
            regkey.Close()
        Catch ex As Exception
            Try
                ret = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Catch ex2 As Exception
            End Try
        End Try
        Return ret
    End Function
    Private Function getSELNORIAWork() As String
        Dim ret As String = ""
        Try
            Const SUBKEY2 As String = "Software\Oracle\XML Publisher\Template Builder for Excel"
            Dim regkey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(SUBKEY2, Microsoft.Win32.RegistryKeyPermissionCheck.Default, System.Security.AccessControl.RegistryRights.ExecuteKey)
            ret = regkey.GetValue("SELNORIA_WORK_DIR")
            regkey.Close()
        Catch ex As Exception
            Try
                ret = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            Catch ex2 As Exception
            End Try
        End Try
        Return ret
    End Function
    Public Function getTBHome() As String
        Return TBHOME
    End Function
    Public Function getLibPath() As String
        Return TBLIB
    End Function

    Public Function getTMPPath() As String
        Return TBTMP
    End Function

    Public Function getHTMLPath() As String
        Return TBHTML
    End Function
    Public Function getIMGPath() As String
        Return TBIMG
    End Function
    Public Function getCONFIGPath() As String
        Return TBCONFIG
    End Function
    Public Function getCONFIGFILEPath() As String
        Return TBUSERCONFIG & "\" & TBINIFILE
    End Function

    Public Sub createTmpDirectory()
        ' Created only when missing; any missing parent folders are created too.
        If Not System.IO.Directory.Exists(getTMPPath) Then
            Dim di As DirectoryInfo
            di = System.IO.Directory.CreateDirectory(getTMPPath)
        End If
    End Sub

End Class
