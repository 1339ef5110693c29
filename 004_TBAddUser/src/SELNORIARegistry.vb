' Keeps per-user settings under one registry key in HKEY_CURRENT_USER.
Imports Microsoft.Win32
Imports System.IO

Public Class SELNORIARegistry

    Const TBSUBKEY2 = "Software\Oracle\XML Publisher\Template Builder for Excel"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Has no Try, so registry errors reach the caller.
    ''' </summary>
    Sub setWorkPath(ByVal pPath As String)

        Dim regKey As Microsoft.Win32.RegistryKey

        ' Set work path in system registry
        regKey = Registry.CurrentUser.CreateSubKey(TBSUBKEY2)
        ' CreateSubKey opens the key when it exists, so calling again overwrites the value.
        regKey.SetValue("SELNORIA_WORK_DIR", pPath)
        regKey.Close()
        Logger.Write("Registry updated: Software\Oracle\XML Publisher\Template Builder for ExcelSELNORIA_WORK_DIR")

    End Sub

    Sub deleteUserRegistries()
        Try
            ' Removes the key with all subkeys; an absent key throws, and the exception is only
            ' logged.
            Registry.CurrentUser.DeleteSubKeyTree(TBSUBKEY2)
            Logger.Write("Registry deleted: Software\Oracle\XML Publisher\Template Builder for Excel")

        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try


    End Sub

End Class
