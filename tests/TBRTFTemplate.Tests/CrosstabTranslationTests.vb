Imports System.IO
Imports Xunit

Public Class CrosstabTranslationTests
    Implements IClassFixture(Of WordFixture)

    Private ReadOnly W As WordFixture

    Public Sub New(ByVal f As WordFixture)
        W = f
    End Sub

    ' Outline layout: one row per column level and row level plus the total row; one column per row
    ' level, per measure and the total. The crosstab field carries rows, columns with their sort
    ' option, measure and aggregation.
    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub Crosstab3BuildsOutlineTable(ByVal rowSubTotal As Boolean)
        Dim doc As Object = W.NewDoc()
        Dim c As New TBRTFTemplate.Crosstab3()
        c.setColItems(New String() {"YEAR"})
        c.setRowItems(New String() {"REGION", "PRODUCT"})
        c.setMeasureItems(New String() {"SALES"})
        c.setForeachNode("ROW")
        c.setCalc(TBRTFTemplate.CROSSTAB_CALC_INDEX.COUNT)
        c.ColTotal = True
        c.RowTotal = True
        c.RowSubTotal = rowSubTotal
        c.RowStyle = TBRTFTemplate.CROSSTAB_ROW_STYLE.OUTLINE
        c.SortCol1 = TBRTFTemplate.CROSSTAB_SORT_OPTION_INDEX.DESCENDING_NUMBER
        c.create(False)
        Assert.Equal(1, doc.Tables.Count)
        Assert.Equal(4, doc.Tables(1).Rows.Count)
        Assert.Equal(4, doc.Tables(1).Columns.Count)
        Dim t As String() = WordFixture.Tags()
        Assert.Matches("^<\?crosstab:c\d+;""//ROW"";""REGION,PRODUCT"";""YEAR\{,o=d,t=n\}"";""SALES"";""count""\?>$", t(0))
        Assert.Equal("<?horizontal-break-table:2?>", t(1))
        Assert.Contains("<?for-each:.//R2?>", t)
        ' the total figure stands in the subtotal row, the total row and the total column: there
        ' on both row levels with row subtotals, on the inner one without
        Assert.Equal(If(rowSubTotal, 4, 3), t.Count(Function(x) x = "<?./T1?>"))
    End Sub

    ' Body text, the header and the footer are translated from the XLIFF; the form field stays, and
    ' the typed placeholder is text again afterwards.
    <Fact>
    Public Sub TranslationKeepsFields()
        Dim doc As Object = W.NewDoc()
        doc.Range().Text = "Hello world" & vbCr & "Total: TOTAL items" & vbCr & "Hello again <?NAME?>"
        Dim r As Object = doc.Range()
        r.Find.Execute(FindText:="TOTAL ")
        r.End = r.End - 1
        Dim ff As Object = doc.FormFields.Add(r, 70)
        ff.TextInput.EditType(Type:=0, Default:="TOTAL")
        ff.StatusText = "<?TOTAL?>"
        ' The header's text ends where the body's field stands: positions of two stories.
        doc.Sections(1).Headers(1).Range.Text = "Page header for all orders"
        doc.Sections(1).Footers(1).Range.Text = "Confidential"
        Dim xlf As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName() & ".xlf")
        File.WriteAllText(xlf, "<xliff><file target-language=""fr-FR""><body>" &
            "<trans-unit id=""1""><source>Hello world</source><target>Bonjour le monde</target><note>Text located: body</note></trans-unit>" &
            "<trans-unit id=""5""><source>Hello again</source><note>Text located: body</note></trans-unit>" &
            "<trans-unit id=""2""><source>Total: [&amp;1] items</source><target>Total : [&amp;1] articles</target><note>Text located: body; token &amp;1: TOTAL</note></trans-unit>" &
            "<trans-unit id=""3""><source>Page header for all orders</source><target>En-tete</target><note>Text located: header</note></trans-unit>" &
            "<trans-unit id=""4""><source>Confidential</source><target>Confidentiel</target><note>Text located: footer</note></trans-unit>" &
            "</body></file></xliff>")
        Dim tr As New TBRTFTemplate.Translation()
        Assert.True(tr.ReadXLIFF(xlf))
        tr.changeText()
        Dim body As String = doc.Range().Text
        Assert.StartsWith("Bonjour le monde" & vbCr, body)
        ' the paragraph holding the field is found too (the code trims the text pieces around it)
        Assert.Matches("\rTotal :\s*TOTAL\s*articles\r", body)
        ' the typed placeholder, made a field while translating, is text again; a unit with no target
        ' leaves its text as it is
        Assert.Contains(vbCr & "Hello again <?NAME?>", body)
        Assert.Equal(1, doc.FormFields.Count)
        Assert.Equal("<?TOTAL?>", doc.FormFields(1).StatusText)
        Assert.StartsWith("En-tete", doc.Sections(1).Headers(1).Range.Text)
        Assert.StartsWith("Confidentiel", doc.Sections(1).Footers(1).Range.Text)
    End Sub
End Class
