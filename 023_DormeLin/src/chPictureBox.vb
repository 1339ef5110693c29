''' <summary>
''' Shows either a picture or a gray message label, and accepts drag-and-drop of TreeNode or
''' TalmeTix.dItem data. Each dropped node goes into the first empty measure panel on the
''' ChartDialog4 host, and the host's checkStatus4UI runs afterwards. Call setForm before any drop
''' can arrive. Call setup before use: it parents and sizes the label and wires it to the same drag
''' handlers as the box. setMessage shows the label and clears Image, while loadImage hides the
''' label and paints the file onto the control surface.
''' </summary>
Public Class chPictureBox

    Const SIZE_PADDING = 0
    Private mLB As New Label
    ''' <summary>
    ''' Host dialog whose measure panels receive dropped nodes; it stays Nothing until setForm is
    ''' called.
    ''' </summary>
    Private mForm As ChartDialog4

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()

        'Required for Windows.Forms Class Composition Designer support
        Container.Add(Me)

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub
    ''' <summary>
    ''' The argument is assigned to a ChartDialog4 field, so it must actually be a ChartDialog4 or
    ''' the conversion fails at run time.
    ''' </summary>
    Public Sub setForm(ByRef pForm As Windows.Forms.Form)
        mForm = pForm
    End Sub

    Public Sub setMessage(ByVal pStr As String)
        mLB.Text = pStr
        mLB.Visible = True
        Call clearImage()
    End Sub
    ''' <summary>
    ''' Places the label over the whole box from the origin and gives it the same drag handlers, so
    ''' a drop on the label acts like a drop on the box.
    ''' </summary>
    Public Sub setup()
        Me.AllowDrop = True
        Me.SizeMode = PictureBoxSizeMode.CenterImage
        mLB.BackColor = Color.White
        mLB.ForeColor = Color.Gray
        mLB.Location = New System.Drawing.Point(0, 0)
        mLB.Parent = Me
        mLB.AutoSize = True
        mLB.AllowDrop = True
        mLB.Height = Me.Height
        mLB.Width = Me.Width
        AddHandler mLB.DragEnter, AddressOf node_DragEnter
        AddHandler mLB.DragDrop, AddressOf node_DragDrop
        Me.BackColor = Color.White
    End Sub

    Private Sub node_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        Dim TN As TreeNode
        '--> if draw from treeview
        If e.Data.GetDataPresent(GetType(TreeNode)) Then
            TN = e.Data.GetData(GetType(TreeNode))
        ElseIf e.Data.GetDataPresent(GetType(TalmeTix.dItem)) Then
            Dim ditem1 As TalmeTix.dItem = e.Data.GetData(GetType(TalmeTix.dItem))
            Dim pn2 As Panel = ditem1.Parent
            pn2.Controls.RemoveAt(pn2.Controls.IndexOf(ditem1))
            TN = ditem1.Node
        Else
            Exit Sub
        End If

        ' Fills panels in order 1 to 5. For example, if panels 1 and 2 hold controls and panel 3
        ' is empty, the item goes to Panel_measure3. When all five are occupied, the first control
        ' in Panel_measure5 is removed before the new one is added.
        With mForm
            If .Panel_measure.Controls.Count > 0 Then
                If .Panel_measure2.Controls.Count > 0 Then
                    If .Panel_measure3.Controls.Count > 0 Then
                        If .Panel_measure4.Controls.Count > 0 Then
                            If .Panel_measure5.Controls.Count > 0 Then
                                .Panel_measure5.Controls.RemoveAt(0)
                            End If
                            .Panel_measure5.Controls.Add(.getNewItem(TN))
                        Else
                            .Panel_measure4.Controls.Add(.getNewItem(TN))
                        End If
                    Else
                        .Panel_measure3.Controls.Add(.getNewItem(TN))
                    End If
                Else
                    .Panel_measure2.Controls.Add(.getNewItem(TN))
                End If
            Else
                .Panel_measure.Controls.Add(.getNewItem(TN))
            End If
            mForm.checkStatus4UI()
        End With
    End Sub
    Private Sub node_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        ' Only the two accepted data types get a Move effect, matching the types node_DragDrop
        ' handles.
        If e.Data.GetDataPresent(GetType(TreeNode)) Or e.Data.GetDataPresent(GetType(TalmeTix.dItem)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub
    Private Sub chPictureBox_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Me.DragDrop
        node_DragDrop(sender, e)
    End Sub
    Private Sub chPictureBox_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles Me.DragEnter
        node_DragEnter(sender, e)
    End Sub
    ''' <summary>
    ''' A missing file is ignored silently. The image is decoded from an in-memory copy of the bytes
    ''' and drawn at the top-left corner, while Image is left unchanged, so SizeMode centering does
    ''' not apply to it.
    ''' </summary>
    Public Sub loadImage(ByVal pFile As String)
        If IO.File.Exists(pFile) = False Then
        Else
            mLB.Text = ""
            mLB.Visible = False
            Application.DoEvents()
            Dim lm As Image
            Dim GG As Graphics
            lm = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(pFile)))
            GG = Me.CreateGraphics()
            GG.DrawImage(lm, 0, 0)
            Application.DoEvents()
            ' Disposing releases the image; the file itself is not held open.
            lm.Dispose()
            GG.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Disposes the current Image before dropping the reference, which releases its resources
    ''' immediately.
    ''' </summary>
    Public Sub clearImage()
        If Me.Image Is Nothing Then
        Else
            Me.Image.Dispose()
        End If
        Me.Image = Nothing
        Application.DoEvents()
    End Sub
End Class
