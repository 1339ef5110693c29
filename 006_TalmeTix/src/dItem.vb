' A label that stands for a tree node and can be dragged: it shows the node's text, keeps the node
' for later use and starts a drag carrying itself when pressed.
Imports System.Windows.Forms


Public Class dItem
    Inherits Label
    Protected onode As TreeNode
    Private tip As ToolTip
    Private _updated_sort As Byte = 9
    Public Property updatedSort() As Byte
        Get
            Return _updated_sort
        End Get
        Set
            _updated_sort = Value
        End Set
    End Property

    Public ReadOnly Property Type() As String
        Get
            Dim vText As String = ""
            Try
                ' Reads Type from a TreeNodeItem stored in the node's Tag; no node, no tag or a
                ' tag of another type gives an empty string.
                vText = DirectCast(onode.Tag, TreeNodeItem).Type
            Catch ex As Exception

            End Try
            Return vText
        End Get
    End Property

    Public Property Node() As TreeNode
        Get
            Return onode
        End Get
        Set
            onode = Value
        End Set
    End Property

    Public Sub New(pNode As TreeNode)
        If pNode.Text.Length > 0 Then
            ' Names starting with @ are shown with their parent, so node @id under ITEM reads
            ' ITEM/@id; an empty node text leaves the label text unset.
            If pNode.Text(0) = "@" Then
                Me.Text = pNode.Parent.Text + "/" + pNode.Text
            Else
                Me.Text = pNode.Text
            End If
        End If
        onode = pNode
        Me.Height = 23
        Me.Width = 76
        Me.Visible = True
        Me.AutoSize = True
        Me.AutoEllipsis = True
        tip = New ToolTip()
        tip.SetToolTip(Me, Me.Text)

        AddHandler Me.MouseDown, AddressOf item_MouseDown
    End Sub

    Protected Overridable Sub item_MouseDown(sender As Object, e As MouseEventArgs)
        sender.DoDragDrop(sender, DragDropEffects.All)
    End Sub

    Public Sub setTipActive(pValue As Boolean)
        tip.Active = pValue
    End Sub
End Class
