Imports System.IO
Imports System.Reflection
Imports Xunit
Imports TBCrossTab

Public Class CrossTabDialogTests

    Private Shared Function find(ByVal nodes As TreeNodeCollection, ByVal name As String) As TreeNode
        For Each n As TreeNode In nodes
            If CType(n.Tag, TalmeTix.TreeNodeItem).OriginalName = name Then Return n
            Dim f As TreeNode = find(n.Nodes, name)
            If f IsNot Nothing Then Return f
        Next
        Return Nothing
    End Function

    Private Shared Sub drop(ByVal target As Object, ByVal handler As String, ByVal sender As Object, ByVal node As TreeNode)
        Dim e As New DragEventArgs(New DataObject(node), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {sender, e})
    End Sub

    Private Shared Function ctl(ByVal dlg As CrossTabDialog4, ByVal name As String) As Object
        Return GetType(CrossTabDialog4).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
    End Function

    ' W9: REGION and PRODUCT dragged to rows, YEAR to columns, SALES onto the preview (which fills the
    ' first measure); column sort set in the grid; OK. The caller's steps (010 CrossTab) then build
    ' the crosstab with Crosstab3.
    <Fact>
    Public Sub DialogReturnsLayoutAndCrosstabIsBuilt()
        Installer.Installer.register(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "tbhome"))
        Dim word As Object = New Microsoft.Office.Interop.Word.Application()
        Dim doc As Object = word.Documents.Add()
        Dim dlg As New CrossTabDialog4()
        dlg.setTranslator(New TelvaNia.XliffTranslator())
        dlg.setDataPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sales.xml"))
        Dim propsWithOneRow As Type = Nothing
        AddHandler dlg.Shown, Sub(s, e)
                                  Dim tv As TreeView = ctl(dlg, "TreeView_all")
                                  drop(dlg, "Panel_DragDrop", ctl(dlg, "Panel_row"), find(tv.Nodes, "REGION"))
                                  propsWithOneRow = dlg.CrossTabPropertiesObject.GetType()
                                  drop(dlg, "Panel_DragDrop", ctl(dlg, "Panel_row"), find(tv.Nodes, "PRODUCT"))
                                  drop(dlg, "Panel_DragDrop", ctl(dlg, "Panel_col"), find(tv.Nodes, "YEAR"))
                                  Assert.False(ctl(dlg, "OK_Button").Enabled)
                                  drop(ctl(dlg, "WB_preview"), "LB_DragDrop", ctl(dlg, "WB_preview"), find(tv.Nodes, "SALES"))
                                  dlg.CrossTabPropertiesObject.SortCol1 = New CrosstabSortOptionList().getText(TBRTFTemplate.CROSSTAB_SORT_OPTION_INDEX.DESCENDING_NUMBER)
                                  dlg.CrossTabPropertiesObject.Row_Total = New BooleanExList().getText(BooleanEx.FalseEx)
                                  ctl(dlg, "OK_Button").PerformClick()
                                  dlg.Close() ' ends the dialog even if OK stayed disabled
                              End Sub
        dlg.showDlg()

        Assert.True(dlg.getIsOKClicked())
        Assert.Equal(GetType(CrossTabPropertiesType3), propsWithOneRow)
        Assert.Equal(GetType(CrossTabProperties), dlg.CrossTabPropertiesObject.GetType())
        Assert.Equal({"REGION", "PRODUCT"}, dlg.getRowItems())
        Assert.Equal({"YEAR"}, dlg.getColItems())
        Assert.Equal({"SALES"}, dlg.getMeasures())
        Assert.Equal("ROW", dlg.getForEachNodeName())

        Dim p As CrossTabProperties = dlg.CrossTabPropertiesObject
        Dim c As New TBRTFTemplate.Crosstab3()
        c.setColItems(dlg.getColItems())
        c.setRowItems(dlg.getRowItems())
        c.setMeasureItems(dlg.getMeasures())
        c.setForeachNode(dlg.getForEachNodeName())
        c.setCalc(New CrosstabAggregationList().getID(p.Aggregation))
        c.ColTotal = p.Column_TotalEx
        c.RowTotal = p.Row_TotalEx
        c.ColSubTotal = p.Column_SubTotalEx
        c.RowSubTotal = p.Row_SubTotalEx
        c.FormatString = p.Format
        Dim so As New CrosstabSortOptionList()
        c.SortCol1 = so.getID(p.SortCol1)
        c.SortRow1 = so.getID(p.SortRow1)
        c.RowStyle = New CrosstabRowLayoutList().getID(p.RowStyle)
        c.create(False)

        Assert.Equal(1, doc.Tables.Count)
        ' No row total: 3 columns (2 row levels and the measure)
        Assert.Equal(3, doc.Tables(1).Columns.Count)
        Dim tag As String = New TBRTFTemplate.TBWordObjects().getFormFieldValueArr(True)(0)
        Assert.Matches("^<\?crosstab:c\d+;""//ROW"";""REGION\{,o=a,t=t\},PRODUCT"";""YEAR\{,o=d,t=n\}"";""SALES"";""sum""\?>$", tag)
    End Sub
End Class
