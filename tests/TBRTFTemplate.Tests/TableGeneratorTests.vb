Imports System.Xml
Imports Xunit

Public Class TableGeneratorTests
    Implements IClassFixture(Of WordFixture)

    Private ReadOnly W As WordFixture

    Public Sub New(ByVal f As WordFixture)
        W = f
    End Sub

    Private Function build(ByVal result As String) As Object
        Dim doc As Object = W.NewDoc()
        Dim d As New XmlDocument
        d.LoadXml("<group>" & result & "</group>")
        Dim tg As New TBRTFTemplate.TableGenerator()
        tg.setTranslator(New TelvaNia.XliffTranslator())
        tg.TableHeaderColor = "FDF3E7"
        tg.setDomDoc(d)
        tg.CreateTables()
        Return doc
    End Function

    ' across: header row + one data row; down: one row per field, label and value; down_free: paragraphs.
    <Theory>
    <InlineData("across", 1, 2, 2)>
    <InlineData("down", 1, 2, 2)>
    <InlineData("down_free", 0, 0, 0)>
    Public Sub LaysOutOneLoopOfValues(ByVal direction As String, ByVal tables As Integer, ByVal rows As Integer, ByVal cols As Integer)
        Dim doc As Object = build("<result><ROW direction=""" & direction & """ header=""on""><REGION/><SALES/></ROW></result>")
        Assert.Equal({"<?for-each:ROW?>", "<?REGION?>", "<?SALES?>", "<?end for-each?>"}, WordFixture.Tags())
        Assert.Equal(tables, doc.Tables.Count)
        If tables > 0 Then
            Assert.Equal(rows, doc.Tables(1).Rows.Count)
            Assert.Equal(cols, doc.Tables(1).Columns.Count)
        End If
        Assert.Contains("Region", doc.Range().Text)
    End Sub

    ' A group level (the wizard's and the table/form dialog's shape) with its sort keys, a nested
    ' loop over the group, a page break and a running-total variable.
    <Fact>
    Public Sub GroupsSortsAndBreaks()
        build("<result bv=""on""><ROW direction=""across"" header=""on"" group-by=""REGION"" sort-key=""REGION"" sort-order=""descending"" rtv=""rt1"">" &
              "<REGION/><REGION direction=""across"" header=""on"" break=""page"" sort-key=""SALES"" sort-order=""ascending"" sort-datatype=""number"" sort-key3=""YEAR"">" &
              "<YEAR datatype=""date""/><SALES/></REGION></ROW></result>")
        Dim t As String() = WordFixture.Tags()
        Assert.Equal("<?xdoxslt:set_variable($_XDOCTX, 'rt1',0)?>", t(0))
        Assert.Contains("<?for-each-group:ROW;./REGION?><?sort:current-group()/REGION;'descending';data-type='text'?>", t)
        ' sort-key3 without sort-key2 is ignored
        Assert.Contains("<?for-each:current-group()?><?sort:SALES;'ascending';data-type='number'?>", t)
        Assert.Contains("<?split-by-page-break:?>", t)
        Assert.Contains("<?variable@incontext:g1pos;position()?><?variable@incontext:g1;current-group()?>", t)
        ' bv="on" on the result gives typed fields
        Dim f As Object = W.App.ActiveDocument.FormFields(Array.IndexOf(t, "<?YEAR?>") + 1)
        Assert.Equal(2, f.TextInput.Type)
    End Sub

    ' Already-sorted groups adjacent rows; a section break goes on the loop itself.
    <Fact>
    Public Sub AlreadySortedAndSectionBreak()
        build("<result><ROW direction=""down_free"" group-by=""REGION"" already-sorted=""on""><REGION/>" &
              "<ROW direction=""down"" table=""off"" break=""section""><SALES/></ROW></ROW></result>")
        Dim t As String() = WordFixture.Tags()
        Assert.Equal("<xsl:for-each-group select="".//ROW"" group-adjacent=""REGION"">", t(0))
        Assert.Contains("<?for-each@section:current-group()?>", t)
        Assert.Equal("</xsl:for-each-group>", t(t.Length - 1))
    End Sub
End Class
