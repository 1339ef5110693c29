' A TreeView that accepts drags of tree nodes or dItem labels and starts a move drag of the node
' the user drags.
Imports System.Windows.Forms


Public Class dTreeView
    Inherits TreeView


    Public Sub New()
        AllowDrop = True
        ' A slash makes FullPath read like ITEM/@id, the same form dItem shows for @ nodes.
        PathSeparator = "/"
        AddHandler DragEnter, AddressOf TvwDragEnter
        AddHandler ItemDrag, AddressOf TvwItemDrag

    End Sub

    Protected Overridable Sub TvwDragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs)
        If ((e.Data.GetDataPresent(GetType(TreeNode))) _
                    Or (e.Data.GetDataPresent(GetType(dItem)))) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Protected Sub TvwItemDrag(sender As Object, e As ItemDragEventArgs)
        With DirectCast(sender, TreeView)
            ' Selecting and focusing first makes the dragged node the tree's current node while
            ' the drag runs.
            .SelectedNode = DirectCast(e.Item, TreeNode)
            .Focus()
        End With
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub
End Class
