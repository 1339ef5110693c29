' Reads add-in settings from the registry: a per-user debug flag and a machine-wide flag that
' selects the Word 2007 path. Both reads return False on any failure, including a missing key or
' value.
Imports Microsoft.Win32

Public Class RegistryOnline

    Const TBSUBKEY As String = "Software\Oracle\XML Publisher\Template Builder for Word"

    Public Sub New()
    End Sub

    ''' <summary>
    ''' True only when the Debug value parses to 1, so "01" also gives True. A missing value gives
    ''' False, and a non-numeric one makes Int32.Parse throw, which is caught as False.
    ''' </summary>
    Function getDebugStatus() As Boolean
        Try
            Dim regkey As RegistryKey = Global.Microsoft.Win32.Registry.CurrentUser.OpenSubKey(TBSUBKEY)
            Dim st_value As String = CStr(regkey.GetValue("Debug"))
            regkey.Close()
            If st_value Is Nothing Then
                getDebugStatus = False
                Exit Function
            End If
            If Int32.Parse(st_value) = 1 Then
                getDebugStatus = True
                Exit Function
            Else
                getDebugStatus = False
                Exit Function
            End If
        Catch e As Exception
            getDebugStatus = False
            Exit Function
        End Try
    End Function


    ''' <summary>
    ''' Unlike getDebugStatus this compares strings exactly, so only "1" counts and "01" gives
    ''' False.
    ''' </summary>
    Public Function getWord2007flg() As Boolean
        Try
            Dim regkey As RegistryKey = Global.Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Oracle\XML Publisher\Template Builder for Word\INSTALLATION")
            Dim st_value As String = CStr(regkey.GetValue("Word2007"))
            regkey.Close()
            If st_value = "1" Then
                getWord2007flg = True
            Else
                getWord2007flg = False
            End If
        Catch e As Exception
            getWord2007flg = False
        End Try
    End Function
End Class
