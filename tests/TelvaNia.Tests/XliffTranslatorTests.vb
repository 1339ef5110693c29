Imports System.IO
Imports Xunit

' XliffTranslator reads <TB_HOME>\config\dn_<locale>.xlf; each test points TB_HOME at its own folder.
Public Class XliffTranslatorTests

    ''' <summary>
    ''' Arguments come in pairs of file name and target text, so the count must be even. Each file
    ''' holds one button_ok unit, and every call registers a fresh home so tests share no files.
    ''' </summary>
    Private Shared Function newTranslator(ByVal ParamArray files As String()) As XliffTranslator
        Dim home As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(home, "config"))
        For i As Integer = 0 To files.Length - 1 Step 2
            File.WriteAllText(Path.Combine(home, "config", files(i)),
                "<xliff><file><body><trans-unit id=""button_ok""><source>OK</source><target>" & files(i + 1) & "</target></trans-unit></body></file></xliff>")
        Next
        Installer.Installer.register(home)
        Dim t As New XliffTranslator()
        t.addTranslationAgent(New FileTranslationAgent())
        Return t
    End Function

    <Fact>
    Public Sub FindsKeyInLocaleFileBeforeLanguageFile()
        ' Both files exist; fr_FR picks the full-locale file.
        Dim t As XliffTranslator = newTranslator("dn_fr_FR.xlf", "D'accord", "dn_fr.xlf", "Oui")
        t.setCurrentLocale("fr_FR")
        Assert.Equal("D'accord", t.GetTranslation("button_ok"))
    End Sub

    <Fact>
    Public Sub FallsBackToTwoLetterFileAndReturnsMissingKeys()
        Dim t As XliffTranslator = newTranslator("dn_fr.xlf", "Oui")
        ' No dn_fr_CA.xlf exists, so the two-letter dn_fr.xlf is used. An unknown key comes back
        ' unchanged.
        t.setCurrentLocale("fr_CA")
        Assert.Equal("Oui", t.GetTranslation("button_ok"))
        Assert.Equal("no.such.key", t.GetTranslation("no.such.key"))
    End Sub

    <Fact>
    Public Sub MissingFileRaisesToTheCaller()
        Dim t As XliffTranslator = newTranslator()
        ' With no file at all, the failure comes from setCurrentLocale itself, not from a later
        ' lookup.
        Assert.ThrowsAny(Of Exception)(Sub() t.setCurrentLocale("de_DE"))
    End Sub

End Class
