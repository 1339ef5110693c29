' Records a creation status string as CREATION_STATUS in the user's HKCU settings key, creating
' the key if needed.
Imports Microsoft.Win32.Registry

Public Class TBReg

    Private Const TBSUBKEY          As String = "Software\Oracle\XML Publisher\Analyzer for Word"
    Private Const TBSUBKEY2         As String = "Software\Oracle\XML Publisher\Template Builder for Word"

    Public Sub setStatus(ByVal pVal As String)
        Dim regKey2 As Microsoft.Win32.RegistryKey
        regKey2 = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(TBSUBKEY2)
        ' There is no error handling here, so a registry failure reaches the caller.
        regKey2.SetValue("CREATION_STATUS", pVal)
        regKey2.Close()
    End Sub
End Class
