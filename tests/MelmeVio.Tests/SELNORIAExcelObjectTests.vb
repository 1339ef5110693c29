Imports Microsoft.Office.Interop.Excel
Imports Xunit

' SELNORIAExcelObject attaches to the running Excel (the stand-in): each test starts one with a new
' workbook, and builds each SELNORIAExcelObject afresh as the add-in's callers do.
Public Class SELNORIAExcelObjectTests
    Implements IDisposable

    ''' <summary>
    ''' A new Excel instance and workbook are created for each test, so names and the metadata sheet
    ''' never carry over between tests.
    ''' </summary>
    Private ReadOnly _excel As New ApplicationClass()
    Private ReadOnly _sheet As Worksheet

    Public Sub New()
        _sheet = _excel.Workbooks.Add().ActiveSheet
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Quits Excel so that no instance stays running after the test.
        _excel.Quit()
    End Sub

    ' A blank template with the field NAME in B7 and a repeating group over B7:D9.
    Private Function newTemplate() As SELNORIAExcelObject
        ' setCell works on the current selection, so the cell is selected before each call.
        _sheet.Range("B7").Select()
        Dim eo As New SELNORIAExcelObject()
        ' A blank workbook has no metadata sheet until createBlankTemplate is called.
        Assert.Null(eo._metadatasheet)
        eo.createBlankTemplate()
        eo.setCell("NAME", "<?NAME?>")
        _sheet.Range("B7:D9").Select()
        ' With the block B7:D9 selected, an empty label and two tags make a repeating group with
        ' opening and closing XSL tags.
        eo.setCell("", "<xsl:for-each select="".//ROW"">", "</xsl:for-each>")
        Return eo
    End Function

    <Fact>
    Public Sub TemplateFieldAndGroupBecomeNamesAndMetadataRows()
        Dim meta As Worksheet = newTemplate()._metadatasheet
        Assert.Equal("XDO_METADATA", meta.Name)
        Assert.Equal(XlSheetVisibility.xlSheetHidden, meta.Visible)
        Assert.Equal("Sheet1", _excel.ActiveSheet.Name)
        ' "Data Constraints:" sits in row 10, and one row per name follows it: the field in row
        ' 11, then the group in row 12.
        Assert.Equal("Data Constraints:", meta.Cells(10, 1).Value)

        ' A fresh object reads its fields back from the workbook's names and metadata rows, not
        ' from the object that created them.
        Dim eo As New SELNORIAExcelObject()
        Dim fields As List(Of SELNORIAField) = eo.getSELNORIAFields()
        Assert.Equal(2, fields.Count)
        Dim f As SELNORIAField = fields.Find(Function(x) x.name = "XDO_?XDOFIELD1?")
        Assert.Equal("=Sheet1!$B$7", f.value)
        Assert.Equal("NAME", f.valueText)
        Assert.Equal("<?NAME?>", f.tag)
        Assert.Equal(11, f.tagrow)
        Assert.False(f.isActive)
        Dim g As SELNORIAField = fields.Find(Function(x) x.name = "XDO_GROUP_?XDOG1?")
        Assert.Equal("=Sheet1!$B$7:$D$9", g.value)
        Assert.Equal("<xsl:for-each select="".//ROW"">", g.tag)
        Assert.Equal("</xsl:for-each>", g.tag2)
        Assert.Equal(12, g.tagrow)
        ' The active field is the group, the range selected last.
        Assert.Same(g, eo._activecell)
        Assert.Equal("XDO_GROUP_?XDOG1?", meta.Cells(12, 1).Value)
    End Sub

    <Fact>
    Public Sub CellIsInsideAGroupOnlyWithinItsRowsColumnsAndSheet()
        Dim eo As SELNORIAExcelObject = newTemplate()
        _sheet.Range("D9").Select()
        ' D9 is the bottom-right corner of B7:D9, so it counts as inside the group. E8 is one
        ' column to the right, so it does not.
        Assert.True(New SELNORIAExcelObject().isCellInside())
        _sheet.Range("E8").Select()
        Assert.False(New SELNORIAExcelObject().isCellInside())
        ' Matching rows and columns on a different sheet do not count as inside.
        Assert.False(eo.checkCellInside("=Sheet1!$B$7:$D$9", "=Sheet2!$C$8"))
    End Sub

    <Fact>
    Public Sub NextRowMovesOneColumnRightSoFieldsFillARow()
        newTemplate()
        _sheet.Range("B8").Select()
        ' Fields A and B become FIELD2 and FIELD3, after NAME's FIELD1. A is placed at B8, B at
        ' C8, and the cursor finishes at D8.
        For Each label As String In {"A", "B"}
            Dim eo As New SELNORIAExcelObject()
            eo.setCell(label, "<?" & label & "?>")
            eo.gotoNextRow()
        Next
        Assert.Equal("$D$8", _excel.ActiveCell.Address())
        Dim fields As List(Of SELNORIAField) = New SELNORIAExcelObject().getSELNORIAFields()
        Assert.Equal("=Sheet1!$C$8", fields.Find(Function(x) x.name = "XDO_?XDOFIELD3?").value)
        Assert.Equal("<?B?>", fields.Find(Function(x) x.name = "XDO_?XDOFIELD3?").tag)
    End Sub

    <Fact>
    Public Sub DeletingAFieldDropsItsNameTextAndMetadataRow()
        Dim eo As SELNORIAExcelObject = newTemplate()
        ' Deleting a field removes its metadata row, so the group moves up from row 12 to row 11.
        eo.deleteSELNORIAFields(eo.getSELNORIAFields().Find(Function(x) x.name = "XDO_?XDOFIELD1?"))
        Assert.Null(_sheet.Range("B7").Value)
        Dim fields As List(Of SELNORIAField) = New SELNORIAExcelObject().getSELNORIAFields()
        Assert.Equal("XDO_GROUP_?XDOG1?", Assert.Single(fields).name)
        Assert.Equal(11, fields(0).tagrow)
    End Sub
End Class
