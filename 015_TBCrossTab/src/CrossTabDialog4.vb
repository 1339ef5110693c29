Imports System.ComponentModel

''' <summary>
''' The crosstab dialog. Fields are dragged from the data tree into the row, column and measure
''' panels (or onto the preview, which fills the next measure panel); the property grid holds the
''' CrossTabProperties. On OK the caller reads the items and properties and builds the table with
''' Crosstab3. Laid out like the chart dialog (DormeLin ChartDialog4).
''' </summary>
Public Class CrossTabDialog4
    Inherits Form

    ''' <summary>
    ''' These limits apply only to fields dragged in from the tree; an item moved from another panel
    ''' is accepted even into a full panel.
    ''' </summary>
    Private Const MAX_ROWS As Integer = 5
    Private Const MAX_COLS As Integer = 4

    ''' <summary>
    ''' Read by showDlg, which builds the tree from this file, so setDataPath must be called before
    ''' showDlg.
    ''' </summary>
    Private mDataXMLPath As String = ""
    Private mLocale As String = ""
    ''' <summary>
    ''' Passed on to _xml2t in showDlg before the tree is drawn.
    ''' </summary>
    Private mChangeDisplay As Boolean = False
    ''' <summary>
    ''' Set only by the OK button, so Cancel, Esc or closing the window leaves it False for
    ''' getIsOKClicked.
    ''' </summary>
    Private mClicked_ok As Boolean = False
    ''' <summary>
    ''' Stays False until showDlg has drawn the tree, so CheckBox_bv changes made earlier do not
    ''' redraw it.
    ''' </summary>
    Private mSetUpDone As Boolean = False
    Private _bvFile As String = ""
    Private _xml2t As New TalmeTix.XML2Treeview
    ''' <summary>
    ''' checkStatus4UI can replace this with a CrossTabPropertiesType2 or Type3 instance, so callers
    ''' must read CrossTabPropertiesObject after the dialog closes rather than keep an earlier
    ''' reference.
    ''' </summary>
    Private mProp As CrossTabProperties = New CrossTabProperties
    ''' <summary>
    ''' mMes1 is the preview's initial message and mMes2 the preview error text; both stay empty
    ''' unless setTranslator runs.
    ''' </summary>
    Public mMes1 As String = ""
    Public mMes2 As String = ""

    ''' <summary>
    ''' The controls are created here and positioned by the constructor; WithEvents lets the Handles
    ''' clauses below attach to them.
    ''' </summary>
    Friend WithEvents TreeView_all As New ctTreeView
    Friend WithEvents CheckBox_bv As New CheckBox
    Friend WithEvents Panel_row As New TableLayoutPanel
    Friend WithEvents Panel_col As New TableLayoutPanel
    Friend WithEvents Panel_measure As New TableLayoutPanel
    Friend WithEvents Panel_measure2 As New TableLayoutPanel
    Friend WithEvents Panel_measure3 As New TableLayoutPanel
    Friend WithEvents Panel_measure4 As New TableLayoutPanel
    Friend WithEvents WB_preview As New ctWB
    Friend WithEvents Button_preview As New Button
    Friend WithEvents PropertyGrid_crosstab As New PropertyGrid
    Friend WithEvents OK_Button As New Button
    Friend WithEvents Cancel_Button As New Button
    Private Label_data As New Label
    Private Label_row As New Label
    Private Label_col As New Label
    Private Label_measure As New Label

    Public Property bvFile() As String
        Get
            Return _bvFile
        End Get
        Set(ByVal value As String)
            _bvFile = value
        End Set
    End Property

    Public ReadOnly Property CrossTabPropertiesObject() As CrossTabProperties
        Get
            Return mProp
        End Get
    End Property

    Public Sub New()
        Me.ClientSize = New Size(1010, 520)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        ' Arguments are x, y, width and height in client pixels: the tree on the left, the row
        ' panel beside it, the column panel, measures and preview in the middle, and the property
        ' grid on the right.
        place(Label_data, 10, 8, 220, 18)
        place(TreeView_all, 10, 28, 220, 440)
        place(CheckBox_bv, 10, 474, 220, 20)
        place(Label_row, 240, 70, 120, 18)
        place(Panel_row, 240, 90, 120, 200)
        place(Label_col, 370, 8, 400, 18)
        place(Panel_col, 370, 28, 400, 36)
        place(Label_measure, 370, 68, 400, 18)
        Dim i As Integer = 0
        ' The four measure panels sit side by side at x = 370, 470, 570 and 670, each 96 wide,
        ' which leaves a 4-pixel gap.
        For Each p As TableLayoutPanel In measurePanels()
            place(p, 370 + i * 100, 88, 96, 34)
            i += 1
        Next
        place(WB_preview, 370, 130, 400, 300)
        WB_preview.setWidth(400)
        WB_preview.setHeight(300)
        place(Button_preview, 690, 440, 80, 23)
        place(PropertyGrid_crosstab, 780, 28, 220, 440)
        place(Cancel_Button, 830, 486, 80, 23)
        place(OK_Button, 920, 486, 80, 23)
        ' The row panel is one column that grows downward, and the column panel is one row that
        ' grows to the right, one cell per dropped item.
        Panel_row.ColumnCount = 1
        Panel_row.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Panel_col.RowCount = 1
        Panel_col.GrowStyle = TableLayoutPanelGrowStyle.AddColumns
        ' All six panels accept drops and share the DragEnter and DragDrop handlers below.
        For Each p As TableLayoutPanel In allPanels()
            p.AllowDrop = True
            p.BorderStyle = BorderStyle.FixedSingle
            p.BackColor = Color.White
        Next
        ' The tree accepts drops so that an item can be dragged back onto it and removed.
        TreeView_all.AllowDrop = True
        ' English defaults, which setTranslator overwrites.
        Button_preview.Text = "Preview"
        OK_Button.Text = "OK"
        Cancel_Button.Text = "Cancel"
        ' Enter and Esc act as the OK and Cancel buttons.
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
    End Sub

    Private Sub place(ByVal c As Control, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer, ByVal h As Integer)
        c.Location = New Point(x, y)
        c.Size = New Size(w, h)
        Me.Controls.Add(c)
    End Sub

    ''' <summary>
    ''' The order of this array sets the order of getMeasures, Panel_measure first.
    ''' </summary>
    Private Function measurePanels() As TableLayoutPanel()
        Return New TableLayoutPanel() {Panel_measure, Panel_measure2, Panel_measure3, Panel_measure4}
    End Function

    Private Function allPanels() As TableLayoutPanel()
        ' Row, column, then measure panels; getForEachNodeName visits the items in this order.
        Return New TableLayoutPanel() {Panel_row, Panel_col, Panel_measure, Panel_measure2, Panel_measure3, Panel_measure4}
    End Function

    Public Sub setDispalyChange(ByVal pFlg As Boolean)
        mChangeDisplay = pFlg
    End Sub
    Public Function getIsOKClicked() As Boolean
        Return mClicked_ok
    End Function
    Public Sub setLocale(ByVal pLocale As String)
        mLocale = pLocale
    End Sub
    Public Sub setDataPath(ByVal pPath As String)
        mDataXMLPath = pPath
    End Sub

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator)
        ' Called before showDlg, which hands mMes1 to the preview.
        Me.Text = translator.GetTranslation("crosstab.caption")
        Label_data.Text = translator.GetTranslation("crosstab.data")
        Label_row.Text = translator.GetTranslation("crosstab.rows")
        Label_col.Text = translator.GetTranslation("crosstab.columns")
        Label_measure.Text = translator.GetTranslation("crosstab.measures")
        Button_preview.Text = translator.GetTranslation("crosstab.preview")
        CheckBox_bv.Text = translator.GetTranslation("treeview.businessview")
        OK_Button.Text = translator.GetTranslation("button_ok")
        Cancel_Button.Text = translator.GetTranslation("button_cancel")
        mMes1 = translator.GetTranslation("crosstab.mes1")
        mMes2 = translator.GetTranslation("crosstab.mes2")
    End Sub

    ''' <summary>
    ''' setTranslator and setDataPath come first; the tree is drawn from the data file here.
    ''' </summary>
    Public Sub showDlg()
        ' The tree must be drawn before isbvActive is read, so the business view checkbox shows
        ' only when _xml2t reports it active.
        _xml2t.setDispalyChange(mChangeDisplay)
        _xml2t.BVFile = _bvFile
        _xml2t.draw(mDataXMLPath, CType(TreeView_all, TreeView), True)
        _xml2t.setImages()
        CheckBox_bv.Visible = _xml2t.isbvActive
        WB_preview.setForm(Me)
        WB_preview.setMessage(mMes1)
        PropertyGrid_crosstab.SelectedObject = mProp
        ' Run once before the dialog opens, so OK and preview start disabled while the panels are
        ' empty.
        checkStatus4UI()
        mSetUpDone = True
        ' Modal: this returns only after OK or Cancel closes the form, and the caller then reads
        ' getIsOKClicked and the item lists.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' A fresh item is built for every drop, including moves between panels.
    ''' </summary>
    Public Function getNewItem(ByVal pNode As TreeNode) As ctItem
        Return New ctItem(pNode)
    End Function

    Private Function getNames(ByVal ps() As TableLayoutPanel) As String()
        Dim l As New List(Of String)
        For Each p As TableLayoutPanel In ps
            For Each c As Control In p.Controls
                ' Each panel child is cast to TalmeTix.dItem and its node's tag to TreeNodeItem;
                ' names come out in panel order, then in control order within a panel.
                l.Add(CType(CType(c, TalmeTix.dItem).Node.Tag, TalmeTix.TreeNodeItem).OriginalName)
            Next
        Next
        Return l.ToArray()
    End Function

    Public Function getRowItems() As String()
        Return getNames(New TableLayoutPanel() {Panel_row})
    End Function
    Public Function getColItems() As String()
        Return getNames(New TableLayoutPanel() {Panel_col})
    End Function
    Public Function getMeasures() As String()
        Return getNames(measurePanels())
    End Function

    ''' <summary>
    ''' The common parent of every dropped field; a single field gives its own parent.
    ''' </summary>
    Public Function getForEachNodeName() As String
        Dim tv As New TalmeTix.TreeViewCommon
        Dim ti As TalmeTix.dItem = Nothing
        Dim tn As TreeNode = Nothing
        Dim m As String = ""
        tv.setTreeView(CType(TreeView_all, TreeView))
        For Each p As TableLayoutPanel In allPanels()
            For Each c As Control In p.Controls
                ti = CType(c, TalmeTix.dItem)
                ' The first item seeds m with its full path; each later item narrows m to the
                ' common parent of m and that item's path. For example, items at a/b/c and a/b/d
                ' give a/b.
                If m.Length <= 0 Then
                    m = CType(ti.Node.Tag, TalmeTix.TreeNodeItem).OriginalFullPath
                Else
                    tn = tv.getCommonParentNode(m, CType(ti.Node.Tag, TalmeTix.TreeNodeItem).OriginalFullPath)
                    m = CType(tn.Tag, TalmeTix.TreeNodeItem).OriginalFullPath
                End If
            Next
        Next
        ' With exactly one item tn is never set, so the item's own parent is used: a single item
        ' at a/b/c gives a/b.
        If tn Is Nothing AndAlso ti IsNot Nothing Then
            m = CType(ti.Node.Parent.Tag, TalmeTix.TreeNodeItem).OriginalFullPath
        End If
        ' The resolved path is looked up in the tree again and that node's OriginalName is
        ' returned.
        Return CType(tv.checkIsInTree(m).Tag, TalmeTix.TreeNodeItem).OriginalName
    End Function

    ''' <summary>
    ''' OK and preview need a row, a column and a measure. Subtotals are offered only where there
    ''' are levels to subtotal: one row level hides the row subtotal, one row and one column level
    ''' hide both.
    ''' </summary>
    Public Sub checkStatus4UI()
        ' Only the first measure panel is required; the second to fourth are optional.
        Dim ok As Boolean = Panel_row.Controls.Count > 0 And Panel_col.Controls.Count > 0 And Panel_measure.Controls.Count > 0
        OK_Button.Enabled = ok
        Button_preview.Enabled = ok
        Dim np As CrossTabProperties
        ' For example, 1 row and 1 column (or empty panels) give Type3, 1 row and 3 columns give
        ' Type2, and 2 or more rows give the base CrossTabProperties.
        If Panel_row.Controls.Count <= 1 And Panel_col.Controls.Count <= 1 Then
            np = New CrossTabPropertiesType3
        ElseIf Panel_row.Controls.Count <= 1 Then
            np = New CrossTabPropertiesType2
        Else
            np = New CrossTabProperties
        End If
        ' Only a change of runtime type swaps the object; every browsable, writable property value
        ' is copied from the old object by descriptor so the user's settings carry over.
        If np.GetType() IsNot mProp.GetType() Then
            For Each pd As PropertyDescriptor In TypeDescriptor.GetProperties(np, New Attribute() {BrowsableAttribute.Yes})
                If Not pd.IsReadOnly Then pd.SetValue(np, pd.GetValue(mProp))
            Next
            mProp = np
            ' The grid is rebound so it edits the object that CrossTabPropertiesObject returns.
            PropertyGrid_crosstab.SelectedObject = mProp
        End If
    End Sub

    Private Sub Panel_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles Panel_row.DragEnter, Panel_col.DragEnter, _
        Panel_measure.DragEnter, Panel_measure2.DragEnter, Panel_measure3.DragEnter, Panel_measure4.DragEnter
        ' Tree nodes from the tree and ctItem objects from another panel both show the move
        ' cursor; anything else is refused.
        If e.Data.GetDataPresent(GetType(TreeNode)) Or e.Data.GetDataPresent(GetType(ctItem)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A field from the tree adds an item; an item from another panel moves. A measure panel holds
    ''' one item, which is replaced; rows take up to 5 and columns up to 4 (the sort slots).
    ''' </summary>
    Private Sub Panel_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles Panel_row.DragDrop, Panel_col.DragDrop, _
        Panel_measure.DragDrop, Panel_measure2.DragDrop, Panel_measure3.DragDrop, Panel_measure4.DragDrop
        Dim p As TableLayoutPanel = CType(sender, TableLayoutPanel)
        Dim tn As TreeNode
        Dim ti As ctItem = Nothing
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            tn = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        ElseIf e.Data.GetDataPresent(GetType(ctItem)) Then
            ti = CType(e.Data.GetData(GetType(ctItem)), ctItem)
            tn = ti.Node
        Else
            Return
        End If
        ' For example, a sixth field dragged from the tree onto the rows is ignored, and so is a
        ' fifth one onto the columns.
        If p Is Panel_row And p.Controls.Count >= MAX_ROWS And ti Is Nothing Then Return
        If p Is Panel_col And p.Controls.Count >= MAX_COLS And ti Is Nothing Then Return
        ' The dragged item leaves its old panel first, so an item dropped on its own panel is
        ' re-added at the end.
        If ti IsNot Nothing Then ti.Parent.Controls.Remove(ti)
        ' Measure panels are emptied first, so each holds one item and a drop replaces the current
        ' one.
        If Array.IndexOf(measurePanels(), p) >= 0 Then p.Controls.Clear()
        p.Controls.Add(getNewItem(tn))
        ' Rechecked after every drop, which can enable OK and switch the property type.
        checkStatus4UI()
    End Sub

    ''' <summary>
    ''' An item dragged back onto the tree is removed.
    ''' </summary>
    Private Sub TreeView_all_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles TreeView_all.DragDrop
        ' Only panel items are removed this way; a tree node dropped back on the tree is ignored.
        If e.Data.GetDataPresent(GetType(ctItem)) Then
            Dim ti As ctItem = CType(e.Data.GetData(GetType(ctItem)), ctItem)
            ti.Parent.Controls.Remove(ti)
            checkStatus4UI()
        End If
    End Sub

    ''' <summary>
    ''' Builds TMP\crosstab_tmp.rtf with CrossTabPreviewTemplate and shows the engine's HTML; any
    ''' failure shows mMes2 instead.
    ''' </summary>
    Private Sub Button_preview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button_preview.Click
        Try
            ' The template receives the dialog itself and builds TMP\crosstab_tmp.rtf from the
            ' current items and properties.
            Dim pt As New CrossTabPreviewTemplate(Me)
            pt.process()
            Dim pr As New TalmeTix.PreviewRunner
            pr.setLocale(mLocale)
            pr.setData(mDataXMLPath)
            ' The root name "crosstab" selects the crosstab preview; TableFormPreview uses
            ' "tableform" the same way.
            pr.setRoot("crosstab")
            pr.setWB(WB_preview)
            pr.setErrorMessage(mMes2)
            pr.process()
        Catch ex As Exception
            ' Any exception while building or running the preview replaces the preview with mMes2
            ' wrapped in HTML.
            WB_preview.setDocumentText(New TalmeTix.TBhtml().createHTML(mMes2))
        End Try
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        mClicked_ok = True
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.Close()
    End Sub

    Private Sub CheckBox_bv_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CheckBox_bv.CheckedChanged
        ' Redraws the tree with or without the business view; ignored until showDlg has finished
        ' setup.
        If mSetUpDone Then _xml2t.redrawTree(CheckBox_bv.Checked)
    End Sub

End Class

''' <summary>
''' Index of the yes/no texts in BooleanExList.
''' </summary>
Public Enum BooleanEx
    ''' <summary>
    ''' BooleanExList sizes its array to two slots and indexes it directly by these values, so they
    ''' must stay 0 and 1.
    ''' </summary>
    FalseEx = 0
    TrueEx = 1
End Enum
