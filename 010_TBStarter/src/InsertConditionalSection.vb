' Inserts a new conditional section into the active Word document. The conditional-section dialog
' opens in inserting mode with the display text C. On OK, putStartEndFF receives the dialog's tag
' string, the display text and a fixed <?end if?> closing tag. saveXSLT20Property then runs and
' the document is marked as changed.
Imports TBCIDLib
Imports TalmeTix
Imports System.Windows.Forms
Imports TBEditFF
Imports TBFieldCreater
Imports Word = Microsoft.Office.Interop.Word

Public Class InsertConditionalSection
    Inherits TBWordObjectsStart
    Const ERROREND = -1
    Const CLICKEDOK = 0
    Const CLICKEDCANCEL = 1
    Const CLICKEDORIGINAL = 2
    Dim mDataFilePath As String = ""
    Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub

    Overrides Function startModule() As Integer
        Try
            Dim l10n As New TelvaNia.XliffTranslator
            Dim transAgent As New TelvaNia.FileTranslationAgent
            l10n.addTranslationAgent(transAgent)
            Dim tbpro = New TBProperty
            l10n.setCurrentLocale(tbpro.UILocale)
            Dim condSectionObj As New TBEditFF.Form_conditional_section
            condSectionObj.Inserting = True
            condSectionObj.setTranslator(l10n)
            condSectionObj.setDataPath(mDataFilePath)
            condSectionObj.StringToDisplay = "C"
            If condSectionObj.showDlg Then

                Dim str As String
                str = condSectionObj.StringToDisplay
                ' Display text shorter than two characters gets one trailing space. C becomes C
                ' followed by a space, an empty string becomes a single space, and AB is left
                ' unchanged. A Nothing value throws here, and the Catch returns ERROREND.
                If str.Length < 2 Then
                    str += " "
                End If
                Dim tagStr As String
                tagStr = condSectionObj.getTagStr
                Dim endStr As String
                endStr = "<?end if?>"
                Dim insertObj As New InsertStartEnd

                insertObj.putStartEndFF(tagStr, str, endStr, "EC") 'the ff already inserted
                saveXSLT20Property()
                doc.Saved = False
            Else
                ' Cancel returns 1. Success returns 0 and exceptions return -1.
                Return CLICKEDCANCEL
            End If

        Catch ex As Exception
            Return ERROREND
        End Try
    End Function

End Class
