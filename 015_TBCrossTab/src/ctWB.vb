' Provides the drag-and-drop parts of the cross-tab dialog. A tree view accepts dragged nodes or
' items, item controls remember their slot in a TableLayoutPanel, and a drop target turns a
' dropped node into a measure item in the dialog's four measure panels. ctWB needs setForm before
' any drop, because its drop handler works through that form.
Imports TalmeTix

Public Class ctTreeView
    Inherits TalmeTix.dTreeView

    Protected Overrides Sub TvwDragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Both plain tree nodes and ctItem controls are accepted as a move; any other data is
        ' refused.
        If e.Data.GetDataPresent(GetType(TreeNode)) Or e.Data.GetDataPresent(GetType(ctItem)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

End Class

Public Class ctItem
    Inherits TalmeTix.dItem

    Sub New(ByVal pNode As TreeNode)
        MyBase.New(pNode)
        AddHandler Me.MouseDown, AddressOf item_MouseDown
        Me.Height = 29
        Me.Width = 72
        Me.AutoSize = False
    End Sub

    ''' <summary>
    ''' The item's slot in its parent's Controls, refreshed on each mouse down; it stays -1 when no
    ''' control there is this item.
    ''' </summary>
    Public index As Integer = -1
    Protected Overrides Sub item_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim tlp As TableLayoutPanel
        Dim ll As Integer


        ' CType throws if the parent is a different container. A missing parent gives Nothing and
        ' ends the handler before the base drag logic runs.
        tlp = CType(Me.Parent, TableLayoutPanel)

        If tlp Is Nothing Then Exit Sub

        Try
            index = -1
            For ll = 0 To tlp.Controls.Count - 1
                If Me Is tlp.Controls(ll) Then
                    index = ll
                End If
            Next

        Catch ex As Exception

        End Try


        MyBase.item_MouseDown(sender, e)
    End Sub

End Class

Public Class ctWB
    Inherits TalmeTix.dWB

    Private mForm As CrossTabDialog4

    Sub New()
        MyBase.New()

    End Sub

    Public Sub setForm(ByRef pForm As CrossTabDialog4)
        mForm = pForm
    End Sub

    Protected Overrides Sub LB_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim item As dItem
        Dim node As TreeNode
        Dim tlp As TableLayoutPanel


        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            node = CType(e.Data.GetData(GetType(TreeNode)), TreeNode)
        ElseIf e.Data.GetDataPresent(GetType(dItem)) Then

            ' A dragged item is first taken out of its current panel, so the drop acts as a move.
            ' Only its node is kept, and a new item is built from that node below.
            item = CType(e.Data.GetData(GetType(dItem)), dItem)

            tlp = CType(item.Parent, TableLayoutPanel)


            tlp.Controls.RemoveAt(tlp.Controls.IndexOf(item))

            node = item.Node
        Else
            Exit Sub
        End If


        With mForm

            ' The node goes into the first empty measure panel, checked in order 1 to 4. Example:
            ' with panels 1 and 2 filled and 3 empty, it lands in panel 3. When all four are
            ' filled, the item in panel 4 is disposed and replaced.
            If .Panel_measure.Controls.Count > 0 Then
                If .Panel_measure2.Controls.Count > 0 Then
                    If .Panel_measure3.Controls.Count > 0 Then
                        If .Panel_measure4.Controls.Count > 0 Then
                            .Panel_measure4.Controls(0).Dispose()
                        End If
                        .Panel_measure4.Controls.Add(.getNewItem(node))
                    Else
                        .Panel_measure3.Controls.Add(.getNewItem(node))
                    End If
                Else
                    .Panel_measure2.Controls.Add(.getNewItem(node))
                End If
            Else
                .Panel_measure.Controls.Add(.getNewItem(node))
            End If



            ' Refreshes the dialog's controls after the measure panels have changed, before the
            ' base drop handling runs.
            .checkStatus4UI()

        End With


        MyBase.LB_DragDrop(sender, e)

    End Sub

End Class
