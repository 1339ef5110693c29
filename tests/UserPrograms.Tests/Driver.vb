Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Microsoft.Win32

' Runs one program as its user would, in a child process of the test: registers the installed
' home, starts the program's own Main and answers its dialogs (picks combo item <pick>, clicks
' OK once the form lets it), then prints the registry values the program wrote.
' Usage: Driver adduser|uilang <tbhome> [pick]
Public Class Driver

    Public Shared Function keyOf(ByVal t As Type, Optional ByVal name As String = "TBSUBKEY2") As String
        Return t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Static).GetRawConstantValue()
    End Function

    Private Shared Sub answer(ByVal pick As Integer)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Visible OrElse Not f.Enabled Then Continue For
            For Each c As Control In f.Controls
                If TypeOf c Is ComboBox AndAlso pick >= 0 Then CType(c, ComboBox).SelectedIndex = pick
            Next
            For Each c As Control In f.Controls
                If TypeOf c Is Button AndAlso c.Enabled AndAlso c.Text = "OK" Then
                    Console.WriteLine("FORM|" & f.Text & "|" & String.Join("|", f.Controls.Cast(Of Control)().Select(Function(x) x.Text)))
                    CType(c, Button).PerformClick()
                    Exit For
                End If
            Next
        Next
    End Sub

    Private Shared Sub show(ByVal key As String, ByVal value As String)
        Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey(key)
        Console.WriteLine("REG|" & value & "|" & If(k Is Nothing, "<no key>", CStr(k.GetValue(value))))
    End Sub

    <STAThread()>
    Public Shared Sub Main(ByVal args As String())
        Installer.Installer.register(args(1))
        Dim pick As Integer = If(args.Length > 2, CInt(args(2)), -1)
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub() answer(pick)
        timer.Start()
        Dim word As String = keyOf(GetType(TBAddUser.TBRegistry))
        If args(0) = "adduser" Then
            TBAddUser.Starter.Main()
            show(word, "TB_WORK_DIR")
            show(keyOf(GetType(TBAddUser.SELNORIARegistry)), "SELNORIA_WORK_DIR")
        Else
            TBChangeUILang.starter.Main()
        End If
        show(word & "\Properties", "ui_lang")
    End Sub

End Class
