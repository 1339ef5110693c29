Public Class UIUtil

    ''' <summary>
    ''' Buttons are late-bound and each must expose Width and Left. An empty list changes nothing.
    ''' </summary>
    Public Shared Sub spaceButtonsEvenly(ByVal buttons As List(Of Object), ByVal parentX As Integer, ByVal parentWidth As Integer)

        logger.log("parentx is: " & parentX)
        logger.log("parentwidth is: " & parentWidth)

        System.Windows.Forms.Application.DoEvents()

        'calculate total width of the buttons, and
        'total number of buttons.
        '
        Dim totalButtonWidths As Integer = 0
        Dim totalButtonCount As Integer = 0
        For Each nextButton As Object In buttons
            totalButtonWidths = totalButtonWidths + nextButton.Width
            totalButtonCount += 1
        Next
        logger.log("total button width is: " & totalButtonWidths)

        'calculate spacings
        '
        Dim buttonSpacingD As Double = (parentWidth - totalButtonWidths) / (totalButtonCount + 1)
        logger.log("buttonSpacingD is: " & buttonSpacingD)
        ' Rounding can shift the last button by up to half a pixel per button. Buttons wider than
        ' the parent give a negative gap and overlap.
        Dim buttonSpacingI As Integer = CInt(Math.Round(buttonSpacingD))
        logger.log("buttonSpacingI is: " & buttonSpacingI)

        Dim buttonX As Integer = 0
        Dim lastButton = Nothing

        'assign X locations to buttons
        '
        ' left align at position x to the proper amount
        buttonX = parentX
        For Each nextButton As Object In buttons
            buttonX = buttonX + buttonSpacingI

            'advance x by width of last button
            If Not (lastButton Is Nothing) Then
                buttonX = buttonX + lastButton.Width
            End If

            nextButton.Left = buttonX
            lastButton = nextButton
        Next

    End Sub

End Class
