Imports System.IO
Imports Xunit
Imports Word = Microsoft.Office.Interop.Word

' The Word manager keeps its template map in step with the documents (Word stand-in host).
Public Class DocumentBookkeepingTests

    <Fact>
    Public Sub SaveAsMovesTheTemplateMappingToTheNewFile()
        ' Climbs to the checkout root, the folder containing ReportTemplates.slnx, to find tbhome.
        Dim repo As String = AppDomain.CurrentDomain.BaseDirectory
        While Not File.Exists(Path.Combine(repo, "ReportTemplates.slnx"))
            repo = Path.GetDirectoryName(repo.TrimEnd("/"c, "\"c))
        End While
        Installer.Installer.register(Path.Combine(repo, "tbhome"))
        Dim translator As New TelvaNia.XliffTranslator()
        translator.addTranslationAgent(New TelvaNia.FileTranslationAgent())
        translator.setCurrentLocale("en_US")
        Dim dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(dir)
        Dim first As String = Path.Combine(dir, "template1.rtf"), second As String = Path.Combine(dir, "mine.rtf")

        Dim app As New Word.Application()
        Dim manager As New TBOnline.Manager(app, translator)
        manager.cTm = New TBOnline.RTFTemplate_map(app)
        Dim doc As Word.Document = app.Documents.Add()
        ' Format 6 is Word's RTF save format.
        doc.SaveAs(FileName:=first, FileFormat:=6)
        ' Called after each SaveAs, so the manager picks up the document's current file name.
        manager.InCaseFileSaved()
        ' The mapping is added under the first path, so the second save has to move it.
        manager.cTm.add(manager.cTm.getNewIndex(), "/Samples/Invoice.xdo", "Invoice", first, "en-US")
        Assert.True(manager.checkIsDocOpen(first))

        doc.SaveAs(FileName:=second, FileFormat:=6)
        manager.InCaseFileSaved()
        ' After the rename, the old path maps to "" and the report path and locale answer under
        ' the new name.
        Assert.Equal("", manager.cTm.getReportPath(first))
        Assert.Equal("/Samples/Invoice.xdo", manager.cTm.getReportPath(second))
        Assert.Equal("en-US", manager.cTm.getTemplateInfo(second).locale)

        ' Closing by the new path removes the document from the manager's open documents.
        manager.closeDocument(second)
        Assert.False(manager.isDocumentOpen(second))
    End Sub
End Class
