' STAND-IN: the product's installer step that registered the installed home.
' It writes TB_HOME (HKLM, the PATH_INFO key the code reads) pointing at this checkout's tbhome/,
' the machine-wide default settings under the Properties key beside it, and the product key with
' the install folder and this installer's version (INSTALL_DIR, CURRENT_VERSION).
' The keys are taken from the code itself (TBAddUser.TBPath.TBSUBKEY, TBAddUser.TBRegistry.TBSUBKEY),
' not written here again.
Imports System.Reflection

<Assembly: AssemblyVersion("1.0.0.0")>

Public Class Installer

    Public Shared Function homeKey() As String
        Return GetType(TBAddUser.TBPath).GetField("TBSUBKEY", BindingFlags.NonPublic Or BindingFlags.Static).GetRawConstantValue()
    End Function

    Private Shared Function productKey() As String
        Return GetType(TBAddUser.TBRegistry).GetField("TBSUBKEY", BindingFlags.NonPublic Or BindingFlags.Static).GetRawConstantValue()
    End Function

    ' The same values TBAddUser's TBRegistry.createProperties writes when the machine has none.
    Private Shared ReadOnly DEFAULTS As String() = {"abbreviated", "no", "build_table_header_color", "FDF3E7",
        "build_word_variables", "always", "build_xsl_version", "1.0", "display_mode", "reports", "for_each_hidden", "no",
        "java_home", "", "java_parameter", "-Xmx256M", "ntlm", "", "run_lang", "en-us", "run_master_template", "",
        "ui_lang", "en_US", "bvdefault", "yes"}

    Public Shared Sub register(ByVal tbhome As String)
        Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(homeKey())
        key.SetValue("TB_HOME", IO.Path.GetFullPath(tbhome))
        key.Close()
        ' The machine-wide settings beside PATH_INFO: TBProperty reads them while a user has none
        ' (so the first start finds ui_lang), and TBAddUser copies them to the user on enable.
        Dim props As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(homeKey().Replace("PATH_INFO", "Properties"))
        For i As Integer = 0 To DEFAULTS.Length - 1 Step 2
            props.SetValue(DEFAULTS(i), DEFAULTS(i + 1))
        Next
        props.Close()
        ' The add-in installed is the ribbon one (Word 2007 and later): the online menus follow it.
        Dim inst As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(homeKey().Replace("PATH_INFO", "INSTALLATION"))
        inst.SetValue("Word2007", "1")
        inst.Close()
        ' The product key: where it is installed (TBAddUser copies it to the user) and which version (About shows it).
        Dim product As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.LocalMachine.CreateSubKey(productKey())
        product.SetValue("INSTALL_DIR", IO.Path.GetFullPath(tbhome))
        product.SetValue("CURRENT_VERSION", GetType(Installer).Assembly.GetName().Version.ToString())
        product.Close()
    End Sub

    Public Shared Sub Main(ByVal args As String())
        Dim home As String = If(args.Length > 0, args(0), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "tbhome"))
        register(home)
        Console.WriteLine("TB_HOME = " & IO.Path.GetFullPath(home))
    End Sub

End Class
