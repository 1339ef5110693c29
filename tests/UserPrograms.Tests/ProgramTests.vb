Imports System.Diagnostics
Imports System.IO
Imports Xunit

' TBAddUser and TBChangeUILang run as a user runs them, each in a child process with
' its own HOME and MONO_REGISTRY_PATH (a registry store of its own); Driver answers the dialogs.
' One class: its tests run one after the other (TBChangeUILang's refusal test runs a WINWORD process).
Public Class ProgramTests

    Private Shared Function run(ByVal store As String, ByVal ParamArray args As String()) As String
        Dim exe As String = New Uri(GetType(Driver).Assembly.CodeBase).LocalPath
        Dim root As String = Path.GetDirectoryName(exe)
        While Not Directory.Exists(Path.Combine(root, "tbhome"))
            root = Path.GetDirectoryName(root)
        End While
        Dim psi As New ProcessStartInfo("mono", """" & exe & """ " & args(0) & " """ & Path.Combine(root, "tbhome") & """ " & String.Join(" ", args.Skip(1)))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("HOME") = Path.Combine(store, "home")
        psi.EnvironmentVariables("MONO_REGISTRY_PATH") = Path.Combine(store, "registry")
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim output = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then
                p.Kill()
                Throw New TimeoutException("the program did not finish: " & args(0))
            End If
            Return output.Result
        End Using
    End Function

    Private Shared Function newStore() As String
        Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    End Function

    <Fact>
    Public Sub EnableThenDisableWritesAndRemovesTheUserKeys()
        Dim store As String = newStore()
        Dim enabled As String = run(store, "adduser")
        Assert.Contains("|The template add-ins will be enabled for this user.|Cancel|OK", enabled)
        Assert.Contains("REG|ui_lang|en_US", enabled)
        Assert.Matches("REG\|TB_WORK_DIR\|\S+", enabled)
        Assert.Matches("REG\|SELNORIA_WORK_DIR\|\S+", enabled)

        Dim disabled As String = run(store, "adduser")
        Assert.Contains("will be disabled for this user.", disabled)
        Assert.Contains("REG|TB_WORK_DIR|<no key>", disabled)
        Assert.Contains("REG|SELNORIA_WORK_DIR|<no key>", disabled)
        Assert.Contains("REG|ui_lang|<no key>", disabled)
    End Sub

    <Fact>
    Public Sub SavesTheChosenLocaleUnlessWordRuns()
        Dim store As String = newStore()
        Dim chosen As String = run(store, "uilang", "1")
        Assert.Contains("FORM|UI Language|", chosen)
        Assert.Contains("REG|ui_lang|ja_JP", chosen)

        ' With a process named WINWORD running it shows its message instead of the dialog, saving nothing.
        Dim word As String = Path.Combine(store, "WINWORD")
        File.Copy("/bin/sleep", word)
        Using w As Process = Process.Start(word, "60")
            Try
                Dim refused As String = run(store, "uilang", "0")
                Assert.DoesNotContain("FORM|UI Language|", refused)
                Assert.Contains("REG|ui_lang|ja_JP", refused)
            Finally
                w.Kill()
            End Try
        End Using
    End Sub

End Class
