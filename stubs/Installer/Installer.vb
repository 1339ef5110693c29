' STAND-IN: the product's installer step that registered the installed home.
' It writes TB_HOME (HKLM, the PATH_INFO key the code reads) pointing at this checkout's tbhome/.
' The key is taken from the code itself (TBAddUser.TBPath.TBSUBKEY), not written here again.
Imports System.Reflection

Public Class Installer

    Public Shared Function homeKey() As String
        Return GetType(TBAddUser.TBPath).GetField("TBSUBKEY", BindingFlags.NonPublic Or BindingFlags.Static).GetRawConstantValue()
    End Function

    Public Shared Sub register(ByVal tbhome As String)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(homeKey())
        key.SetValue("TB_HOME", IO.Path.GetFullPath(tbhome))
        key.Close()
    End Sub

    Public Shared Sub Main(ByVal args As String())
        Dim home As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "tbhome"))
        register(home)
        Console.WriteLine("TB_HOME = " & IO.Path.GetFullPath(home))
    End Sub

End Class
