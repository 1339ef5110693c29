' Wraps a WebBrowser in a panel that swaps between the browser and a message label in the same
' spot, with only one of them inside the inner panel mPN at a time. Dragging a tree node or dItem
' over the panel brings up the label as a drop target, and a drop on it or leaving it brings the
' browser back. Navigate and setDocumentText both bring the browser forward so new content is
' seen, while setMessage only changes the label text.
Imports System.Drawing
Imports System.Windows.Forms


Public Class dWB : Inherits Panel
    Public mWB As New WebBrowser()
    Public mLB As New Label
    Public mPN As New Panel
    Private mEnterFlg As Boolean = False

    Public Sub setMessage(pStr As String)
        mLB.Text = pStr
    End Sub

    Private mSIZE_HEIGHT As Object = 160
    Private mSIZE_WIDTH As Object = 180
    Private Const SIZE_PADDING As Integer = 10

    Public Sub setHeight(pH As Integer)
        mSIZE_HEIGHT = pH
        setSizes()
    End Sub
    Public Sub setWidth(pW As Integer)
        mSIZE_WIDTH = pW
        setSizes()
    End Sub

    Private Sub setSizes()
        mPN.Height = mSIZE_HEIGHT
        mPN.Width = mSIZE_WIDTH
        ' Inner controls are 20 px smaller than mPN and placed at (10,10), leaving a 10 px border;
        ' the default 160 by 180 gives a 140 by 160 browser.
        mWB.Height = mSIZE_HEIGHT - 20
        mWB.Width = mSIZE_WIDTH - 20
        mLB.Height = mSIZE_HEIGHT - 20
        mLB.Width = mSIZE_WIDTH - 20
    End Sub

    Private Sub setup()

        setSizes()
        mPN.BorderStyle = BorderStyle.None
        mPN.AutoSize = True
        mPN.AllowDrop = True
        mLB.AllowDrop = True
        mWB.AllowWebBrowserDrop = False
        mPN.BackColor = Color.Purple
        mWB.BackColor = Color.Blue
        mLB.BackColor = Color.Red
        mPN.Visible = True
        mWB.Visible = True
        mLB.Visible = True
        mPN.Enabled = True
        mLB.Enabled = True
        mPN.BringToFront()
        mWB.BringToFront()
        mLB.BringToFront()
        AddHandler mPN.DragEnter, AddressOf PN_DragEnter
        AddHandler mLB.DragEnter, AddressOf LB_DragEnter
        AddHandler mLB.DragDrop, AddressOf LB_DragDrop
        AddHandler mLB.DragLeave, AddressOf LB_DragLeave

        mPN.Margin = New Padding(0)
        mPN.Padding = New Padding(0, 0, 0, 0)
        ' The label is shown first, and setDefaultColor then replaces the colors set above with
        ' white backgrounds and gray label text.
        add_LB()
        setDefaultColor()

    End Sub

    Private Sub setDefaultColor()
        mPN.BackColor = Color.White
        mLB.BackColor = Color.White
        mWB.BackColor = Color.White
        mLB.ForeColor = Color.Gray
    End Sub

    Protected Sub add_LB()
        ' Removing the other control before adding keeps only one of label and browser inside mPN.
        If mPN.Controls.Contains(mWB) Then
            mPN.Controls.Remove(mWB)
        End If
        mPN.Controls.Add(mLB)
        mLB.Location = New Point(SIZE_PADDING, SIZE_PADDING)
    End Sub
    Protected Sub add_WB()
        If mPN.Controls.Contains(mLB) Then
            mPN.Controls.Remove(mLB)
        End If
        mPN.Controls.Add(mWB)
        mWB.Location = New Point(SIZE_PADDING, SIZE_PADDING)
    End Sub


    Protected Sub PN_MouseMove(sender As Object, e As MouseEventArgs)
        If mEnterFlg Then
            mEnterFlg = False
            Return
        End If
        add_LB()
        mEnterFlg = True
    End Sub
    Protected Sub PN_DragEnter(sender As Object, e As DragEventArgs)
        ' mEnterFlg makes every other panel drag-enter do nothing: a set flag is cleared and the
        ' event returns without setting an effect, so the label appears on the next entry instead.
        ' LB_DragLeave sets the flag and LB_DragDrop clears it.
        If mEnterFlg Then
            mEnterFlg = False
            Return
        End If

        e.Effect = DragDropEffects.Move
        add_LB()
        mEnterFlg = True
    End Sub
    Protected Sub PN_DragLeave(sender As Object, e As EventArgs)
    End Sub

    Protected Sub LB_DragEnter(sender As Object, e As DragEventArgs)
        If ((e.Data.GetDataPresent(GetType(TreeNode))) _
                    Or (e.Data.GetDataPresent(GetType(dItem)))) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If

    End Sub

    Protected Overridable Sub LB_DragDrop(sender As Object, e As DragEventArgs)
        If ((e.Data.GetDataPresent(GetType(TreeNode))) _
                    Or (e.Data.GetDataPresent(GetType(dItem)))) Then
            add_WB()
            mEnterFlg = False
        End If
    End Sub
    ''' <summary>
    ''' Leaving the label without a drop restores the browser and sets the flag, so the next panel
    ''' drag-enter is skipped.
    ''' </summary>
    Protected Sub LB_DragLeave(sender As Object, e As EventArgs)
        add_WB()
        mEnterFlg = True
    End Sub

    '------------------------------------------------------------------------------
    Public Sub New()
        Me.AllowDrop = True
        Me.Controls.Add(mPN)
        setup()
    End Sub

    Private Sub WB_DragEnter(sender As Object, e As DragEventArgs) Handles MyBase.DragEnter
        e.Effect = DragDropEffects.Move
    End Sub

    Public Sub Navigate(pUri As Uri)
        mWB.Navigate(pUri)
        add_WB()
    End Sub
    Public Sub Navigate(pUri As String)
        mWB.Navigate(pUri)
        add_WB()
    End Sub

    Public Sub setDocumentText(pStr As String)
        mWB.DocumentText = pStr
        add_WB()
    End Sub

End Class
