''' <summary>
''' Keeps one shared log window, a form holding a text box, that any code can write to through the
''' shared log and logError methods, which forward to the instance methods. Text is written only
''' after setLogEnabled(True), which also shows the window. Each message is appended, and for styled
''' output the just-appended range is selected, made bold and coloured, and the selection and font
''' are then reset. Closing the window by the user only hides it.
''' </summary>
Public Class Logger

    ''' <summary>
    ''' Created when the class is first used, so the shared calls below normally find an instance.
    ''' </summary>
    Private Shared sharedLogger As New Logger

    Public Shared Function getSharedLogger() As Logger
        getSharedLogger = Logger.sharedLogger
    End Function

    Public Shared Sub log(ByVal message As String)
        If Logger.sharedLogger Is Nothing Then
            Return
        End If
        Logger.sharedLogger.logMsg(message)
    End Sub

    Public Shared Sub log(ByVal message As String, ByVal colors As String)
        If Logger.sharedLogger Is Nothing Then
            Return
        End If
        Logger.sharedLogger.logMsg(message, colors)
    End Sub

    Public Shared Sub logError(ByVal anError As ErrObject)
        If Logger.sharedLogger Is Nothing Then
            Return
        End If
        Logger.sharedLogger.logErrorMsg(anError)
    End Sub

    ''' <summary>
    ''' False by default, so messages are dropped until logging is enabled.
    ''' </summary>
    Dim logEnabled As Boolean = False

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Function isLogEnabled() As Boolean
        isLogEnabled = logEnabled
    End Function

    Public Sub setLogEnabled(ByVal flag As Boolean)
        logEnabled = flag
        If logEnabled Then
            Me.Show()
        Else
            Me.Hide()
        End If
    End Sub

    Public Sub logMsg(ByVal message As String, Optional ByVal colors As String = "")
        If logEnabled Then
            ' The length before appending marks where the new text starts. For example, at 100
            ' characters, appending "hi" plus CRLF selects 4 characters from 100.
            Dim textLength As Integer = TextBox1.TextLength
            TextBox1.AppendText(message + vbCrLf)
            ' Any non-empty value makes the text bold, but only "red" and "blue" change its
            ' colour.
            If colors.Length > 0 Then
                Dim textFont As Font = TextBox1.Font
                TextBox1.Select(textLength, TextBox1.TextLength - textLength)
                TextBox1.SelectionFont = New Font(textFont.FontFamily, textFont.Size, FontStyle.Bold)
                If colors = "red" Then
                    TextBox1.SelectionColor = Color.Red
                ElseIf colors = "blue" Then
                    TextBox1.SelectionColor = Color.Blue
                End If
                ' Collapsing the selection to the end and restoring the font keeps the bold style
                ' out of the next message.
                TextBox1.Select(TextBox1.TextLength, 0)
                TextBox1.SelectionFont = textFont
            End If
        End If
    End Sub

    Public Sub logErrorMsg(ByVal anError As ErrObject)
        If logEnabled Then
            Dim textLength As Integer = TextBox1.TextLength
            TextBox1.AppendText("Error Encountered:" + vbCrLf)
            TextBox1.AppendText("Description: " + anError.Description + vbCrLf)
            TextBox1.AppendText("Source: " + anError.Source + vbCrLf)
            ' The stack trace comes from the exception behind the ErrObject.
            TextBox1.AppendText("Stack Trace: " + anError.GetException().StackTrace + vbCrLf)
            Dim textFont As Font = TextBox1.Font
            TextBox1.Select(textLength, TextBox1.TextLength - textLength)
            TextBox1.SelectionFont = New Font(textFont.FontFamily, textFont.Size, FontStyle.Bold)
            TextBox1.SelectionColor = Color.Red
            TextBox1.Select(TextBox1.TextLength, 0)
            TextBox1.SelectionFont = textFont
        End If
    End Sub

    Private Sub ClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClearToolStripMenuItem.Click
        TextBox1.Clear()
    End Sub

    Private Sub HideToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HideToolStripMenuItem.Click
        Me.Hide()
    End Sub

    Private Sub SetTopmostToolStripMenuItem_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetTopmostToolStripMenuItem.CheckStateChanged
        Me.TopMost = SetTopmostToolStripMenuItem.Checked
    End Sub

    Private Sub Logger_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        ' The close button only hides the window, so the shared instance stays usable.
        If e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
End Class
