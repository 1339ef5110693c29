Imports System.IO
Imports System.Reflection
Imports Xunit
Imports TBCrossTab

Public Class CrossTabDialogTests

    ''' <summary>
    ''' Depth-first, pre-order search that returns the first node whose TreeNodeItem has the given
    ''' OriginalName, or Nothing; every node's Tag must be a TreeNodeItem or the cast fails.
    ''' </summary>
    Private Shared Function find(ByVal nodes As TreeNodeCollection, ByVal name As String) As TreeNode
        For Each n As TreeNode In nodes
            If CType(n.Tag, TalmeTix.TreeNodeItem).OriginalName = name Then Return n
            Dim f As TreeNode = find(n.Nodes, name)
            If f IsNot Nothing Then Return f
        Next
        Return Nothing
    End Function

    Private Shared Sub drop(ByVal target As Object, ByVal handler As String, ByVal sender As Object, ByVal node As TreeNode)
        ' Wraps the node in a DataObject the way a real drag delivers it, then calls the private
        ' handler directly; the sender tells the handler which area received the drop.
        Dim e As New DragEventArgs(New DataObject(node), 0, 0, 0, DragDropEffects.Move, DragDropEffects.Move)
        target.GetType().GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, New Object() {sender, e})
    End Sub

    Private Shared Function ctl(ByVal dlg As CrossTabDialog4, ByVal name As String) As Object
        ' Reads one of the dialog's non-public properties, which is how its controls are reached
        ' here.
        Return GetType(CrossTabDialog4).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dlg)
    End Function

    ' Dialog rules: one row level shows the type-3 properties, two the full ones; OK stays disabled
    ' until a measure is dropped (SALES onto the preview fills the first); the layout comes back.
    <Fact>
    Public Sub DialogReturnsTheDroppedLayout()
        Installer.Installer.register(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "tbhome"))
        Dim dlg As New CrossTabDialog4()
        dlg.setTranslator(New TelvaNia.XliffTranslator())
        dlg.setDataPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sales.xml"))
        Dim propsWithOneRow As Type = Nothing
        ' The drops run in the Shown handler because showDlg blocks until the dialog closes, and
        ' they need the visible dialog.
        AddHandler dlg.Shown, Sub(s, e)
                                  Dim tv As TreeView = ctl(dlg, "TreeView_all")
                                  drop(dlg, "Panel_DragDrop", ctl(dlg, "Panel_row"), find(tv.Nodes, "REGION"))
                                  ' Captured between the two row drops, while exactly one row
                                  ' level is set.
                                  propsWithOneRow = dlg.CrossTabPropertiesObject.GetType()
                                  drop(dlg, "Panel_DragDrop", ctl(dlg, "Panel_row"), find(tv.Nodes, "PRODUCT"))
                                  drop(dlg, "Panel_DragDrop", ctl(dlg, "Panel_col"), find(tv.Nodes, "YEAR"))
                                  Assert.False(ctl(dlg, "OK_Button").Enabled)
                                  ' For the preview, the preview control is both the handler's
                                  ' owner and the sender.
                                  drop(ctl(dlg, "WB_preview"), "LB_DragDrop", ctl(dlg, "WB_preview"), find(tv.Nodes, "SALES"))
                                  ctl(dlg, "OK_Button").PerformClick()
                                  dlg.Close() ' ends the dialog even if OK stayed disabled
                              End Sub
        ' Returns only after Close in the Shown handler, so the assertions below read the state
        ' the dialog left behind.
        dlg.showDlg()

        Assert.True(dlg.getIsOKClicked())
        Assert.Equal(GetType(CrossTabPropertiesType3), propsWithOneRow)
        Assert.Equal(GetType(CrossTabProperties), dlg.CrossTabPropertiesObject.GetType())
        Assert.Equal({"REGION", "PRODUCT"}, dlg.getRowItems())
        Assert.Equal({"YEAR"}, dlg.getColItems())
        Assert.Equal({"SALES"}, dlg.getMeasures())
        Assert.Equal("ROW", dlg.getForEachNodeName())
    End Sub
End Class
