' Shows a Windows Forms message box and reports the button pressed as a lowercase string. The show
' and showMsg overloads only fill in a fixed title or left-to-right layout and delegate to
' showMsg2. showMsg2 maps the type string to an icon, picks OK or Yes/No buttons, and converts the
' DialogResult to "ok", "yes", "no" or an empty string.
Imports Microsoft

Imports System
Imports System.Windows.Forms


Public Class XDOMsgBox

    Public Function show(ByVal message As String, _
                               ByVal messageType As String, _
                               ByVal showYesNo As Boolean) As String

        show = show(message, messageType, showYesNo, False)

    End Function

    Public Function show(ByVal message As String, _
                          ByVal messageType As String, _
                          ByVal showYesNo As Boolean, _
                          ByVal isRTL As Boolean) As String

        show = showMsg2("Oracle XML Publisher", message, messageType, showYesNo, isRTL)

    End Function

    Public Function showMsg(ByVal msgBoxTitle As String, _
                               ByVal message As String, _
                               ByVal messageType As String, _
                               ByVal showYesNo As Boolean) As String

        showMsg = showMsg2(msgBoxTitle, message, messageType, showYesNo, False)

    End Function


    Public Function showMsg2(ByVal msgBoxTitle As String, _
                              ByVal message As String, _
                              ByVal messageType As String, _
                              ByVal showYesNo As Boolean, _
                              ByVal isRTL As Boolean) As String

        On Error GoTo errHandler

        Dim msgBoxButtons As MessageBoxButtons = MessageBoxButtons.OK
        Dim msgBoxIcon As MessageBoxIcon = MessageBoxIcon.Information

        If (showYesNo) Then
            msgBoxButtons = MessageBoxButtons.YesNo
        End If

        ' In VB string comparison Nothing equals "", so both give no icon. An unrecognized type
        ' such as "warning" keeps the Information default set above.
        If (messageType = Nothing Or messageType = "") Then
            msgBoxIcon = MessageBoxIcon.None
        ElseIf (messageType = "information") Then
            msgBoxIcon = MessageBoxIcon.Information
        ElseIf (messageType = "critical") Then
            msgBoxIcon = MessageBoxIcon.Error
        ElseIf (messageType = "exclamation") Then
            msgBoxIcon = MessageBoxIcon.Exclamation
        End If

        Dim msgBoxResult As DialogResult

        ' Right-to-left reading needs the longer MessageBox.Show overload, which also requires an
        ' explicit default button and a help flag.
        If (isRTL) Then
            msgBoxResult = MessageBox.Show _
               (message, msgBoxTitle, msgBoxButtons, msgBoxIcon, _
                MessageBoxDefaultButton.Button1, _
                MessageBoxOptions.RtlReading, False)
        Else
            msgBoxResult = MessageBox.Show _
                (message, msgBoxTitle, msgBoxButtons, msgBoxIcon)
        End If


        If (msgBoxResult = DialogResult.OK) Then
            showMsg2 = "ok"
            Exit Function
        End If


        If (msgBoxResult = DialogResult.Yes) Then
            showMsg2 = "yes"
            Exit Function
        End If

        If (msgBoxResult = DialogResult.No) Then
            showMsg2 = "no"
            Exit Function
        End If

        ' Any other DialogResult yields an empty string.
        showMsg2 = ""
        Exit Function

' After an error the function returns its default, Nothing, rather than throwing.
errHandler:
        logger.log("XDOMsgBox Error: " & Err.Description)
        logger.logError(Err)
        Exit Function

    End Function

End Class
