' Draws a ComboBox's items itself, which WinForms does only in an owner-draw DrawMode. When the
' image list is empty each item is drawn as text; otherwise the image at the item's own index
' replaces the text, and any drawing error falls back to text.
Imports System
Imports System.Drawing
Imports System.Windows.Forms



Public Class iComboBox
    Inherits ComboBox
    Private ListaImg1 As New ImageList
    Public Property ImageList() As ImageList
        Get
            Return ListaImg1
        End Get
        Set(ByVal Value As ImageList)
            ListaImg1 = Value
        End Set
    End Property
    Protected Overrides Sub OnDrawItem(ByVal e As DrawItemEventArgs)
        e.DrawBackground()
        e.DrawFocusRectangle()
        Dim BoundsForItem As New Rectangle
        BoundsForItem = e.Bounds
        ' Index -1 has no item behind it, so an empty string is drawn.
        Dim Stringa As String = If(e.Index >= 0, CStr(Me.Items.Item(e.Index)), String.Empty)
        Try
            If ListaImg1.Images.Count = 0 Then
                Using TextBrush As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(Stringa, e.Font, TextBrush, BoundsForItem.Left, BoundsForItem.Top)
                End Using
            Else
                ' Item n uses image n, so items and images must line up; an item past the image
                ' count throws and is drawn as text instead.
                ListaImg1.Draw(e.Graphics, BoundsForItem.Left, BoundsForItem.Top, e.Index)
            End If
        Catch ex As Exception
            Using TextBrush As New SolidBrush(e.ForeColor)
                e.Graphics.DrawString(Stringa, e.Font, TextBrush, BoundsForItem.Left, BoundsForItem.Top)
            End Using
        End Try
        MyBase.OnDrawItem((e))
    End Sub
    ''' <summary>
    ''' Widens the drop-down to the widest item text (callers name it so after assigning long labels).
    ''' </summary>
    Public Sub RefreshDropDownWith()
        Dim w As Integer = Me.Width
        Using g As Graphics = Me.CreateGraphics()
            For Each it As Object In Me.Items
                ' Example: control width 100, widest text 140 px and scroll bar 17 px give a
                ' drop-down 157 px wide; it never gets narrower than the control.
                w = Math.Max(w, CInt(g.MeasureString(Me.GetItemText(it), Me.Font).Width) + SystemInformation.VerticalScrollBarWidth)
            Next
        End Using
        Me.DropDownWidth = w
    End Sub
End Class
