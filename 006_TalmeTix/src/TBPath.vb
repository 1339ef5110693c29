''' <summary>
''' Reads the install home and the per-user work directories from the registry once, in the
''' constructor, and returns paths built from them. The home comes from TB_HOME under the HKLM
''' PATH_INFO key; if that read fails, the Wow6432Node copy is tried. If both fail, every
''' install-based path starts with a single space, e.g. " \jlib". Work directories come from HKCU
''' values and fall back to LocalApplicationData, so temp becomes "&lt;work&gt;\tmp".
''' getCONFIGFILEPath prefers the user's tb.ini when that file exists. createTmpDirectory creates
''' the temp folder on demand.
''' </summary>
Public Class TBPath

    Private TBHOME As String = " "
    Private TBLIB As String = " "
    Private TBTMP As String = " "
    Private TBHTML As String = " "
    Private TBIMG As String = " "
    Private TBCONFIG As String = " "
    Private TBUSERCONFIG As String = " "
    Private ETBTMP As String = " "

    Private Const TBINIFILE As String = "tb.ini"

    Sub New()

        ' TB_HOMEの取得

        '32bitHKLM
        Dim TBSubKey As String = "Software\Oracle\XML Publisher\Template Builder for Word\PATH_INFO"

        '64bit
        Dim TBSubKey64 As String = "Software\Wow6432Node\Oracle\XML Publisher\Template Builder for Word\PATH_INFO"

        Dim rkClass As Microsoft.Win32.RegistryKey
        Dim pWork, eWork As String

        'for 32bit
        Try
            rkClass = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TBSubKey, _
                Microsoft.Win32.RegistryKeyPermissionCheck.Default, _
                System.Security.AccessControl.RegistryRights.ExecuteKey)
            TBHOME = rkClass.GetValue("TB_HOME")
            rkClass.Close()
        Catch exp As Exception
            'for 64bit
            Try
                rkClass = Microsoft.Win32.Registry.LocalMachine.OpenSubKey(TBSubKey64, _
                    Microsoft.Win32.RegistryKeyPermissionCheck.Default, _
                    System.Security.AccessControl.RegistryRights.ExecuteKey)
                TBHOME = rkClass.GetValue("TB_HOME")
                rkClass.Close()
            Catch exp64 As Exception

            End Try
        End Try

        pWork = getTBWork()
        TBLIB = TBHOME & "\jlib"
        TBTMP = pWork & "\tmp"
        TBHTML = TBHOME & "\html"
        TBIMG = TBHOME & "\images"
        TBCONFIG = TBHOME & "\config"
        TBUSERCONFIG = pWork & "\config"

        eWork = getSELNORIAWork()
        ETBTMP = eWork & "\tmp"

    End Sub

    Private Function getTBWork() As String
        getTBWork = ""

        Dim TBSubKey As String = "Software\Oracle\XML Publisher\Template Builder for Word"

        Try
            Dim rkClass As Microsoft.Win32.RegistryKey
            rkClass = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TBSubKey, _
                Microsoft.Win32.RegistryKeyPermissionCheck.Default, _
                System.Security.AccessControl.RegistryRights.ExecuteKey)
            getTBWork = rkClass.GetValue("TB_WORK_DIR", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
            rkClass.Close()
            Return getTBWork
        Catch exp As Exception
            Try
                getTBWork = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                Return getTBWork
            Catch exp2 As Exception
            End Try
        End Try
    End Function

    Private Function getSELNORIAWork() As String
        getSELNORIAWork = ""

        Dim TBSubKey As String = "Software\Oracle\XML Publisher\Template Builder for Excel"

        Try
            Dim rkClass As Microsoft.Win32.RegistryKey
            ' This uses the same fallback as getTBWork, but for the Excel key and SELNORIA_WORK_DIR.
            rkClass = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TBSubKey, _
                Microsoft.Win32.RegistryKeyPermissionCheck.Default, _
                System.Security.AccessControl.RegistryRights.ExecuteKey)
            getSELNORIAWork = rkClass.GetValue("SELNORIA_WORK_DIR", Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData))
            rkClass.Close()
            Return getSELNORIAWork
        Catch exp As Exception
            Try
                getSELNORIAWork = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
                Return getSELNORIAWork
            Catch exp2 As Exception
            End Try
        End Try
    End Function


    Public Function getTBHome() As String

        Return TBHOME

    End Function

    Public Function getLibPath() As String

        Return TBLIB

    End Function


    '
    ' ユーザーテンポラリ
    '
    Public Function getTMPPath() As String

        Return TBTMP

    End Function

    Public Function getETBTMPPath() As String

        Return ETBTMP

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
        Dim rST As String = ""
        Dim USER_TBINIFILE As String = TBUSERCONFIG & "\" & TBINIFILE
        rST = TBCONFIG & "\" & TBINIFILE
        If IO.File.Exists(USER_TBINIFILE) Then
            rST = USER_TBINIFILE
        End If
        Return rST
    End Function

    Sub createTmpDirectory()
        'create tmp
        If Not System.IO.Directory.Exists(getTMPPath) Then
            System.IO.Directory.CreateDirectory(getTMPPath)
        End If
    End Sub
    Public Function getUSERCONFIGFILEPath() As String
        Dim rST As String = TBUSERCONFIG & "\" & TBINIFILE
        Return rST
    End Function

    Public Function getUSERCONFIGPath() As String
        Dim rST As String = TBUSERCONFIG
        Return rST
    End Function
End Class
