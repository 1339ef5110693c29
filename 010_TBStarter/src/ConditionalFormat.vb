''' <summary>
''' Conditional format: inserts a new field at the selection, or edits the selected one, through
''' TBEditFF.Form_conditional_format. Returns 0 on OK, 1 on cancel, 2 when Original was clicked.
''' </summary>
Public Class ConditionalFormat
    Inherits TBWordObjectsStart
    ''' <summary>
    ''' Return codes of startModule: CLICKEDOK (0) after a field was written, CLICKEDCANCEL (1) and
    ''' CLICKEDORIGINAL (2) when the dialog was left without OK.
    ''' </summary>
    Const CLICKEDOK = 0
    Const CLICKEDCANCEL = 1
    Const CLICKEDORIGINAL = 2
    Private mDataFilePath As String = ""
    Private _bvFile As String = ""

    Public Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub

    Public Overrides Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub

    Public Overrides Function startModule() As Integer
        Try
            ' With no form field in the selection a new field is inserted; otherwise selectOne
            ' runs first and the selected field is edited.
            Dim lNewFF As Boolean = wordApp.Selection.FormFields.Count = 0
            If Not lNewFF Then selectOne()
            Dim lFFValue As String() = getFormFieldValueArr(True)

            Dim l10n As New TelvaNia.XliffTranslator
            l10n.addTranslationAgent(New TelvaNia.FileTranslationAgent)
            l10n.setCurrentLocale(New TalmeTix.TBProperty().UILocale)

            Dim lForm As New TBEditFF.Form_conditional_format
            lForm.setTranslator(l10n)
            lForm.setDataPath(mDataFilePath)
            lForm.BvFile = _bvFile
            lForm.Inserting = lNewFF
            If Not lNewFF Then
                lForm.StringToDisplay = wordApp.Selection.FormFields.Item(1).TextInput.Default
                ' A _selIndex of -1 leaves the dialog's tag unset; otherwise that entry of the
                ' field value array becomes the starting tag.
                If _selIndex > -1 Then lForm.setTagStr(lFFValue(_selIndex))
            End If
            If Not lForm.showDlg() Then
                If lForm.OriginalClicked Then Return CLICKEDORIGINAL
                Return CLICKEDCANCEL
            End If

            Dim lText As String = lForm.StringToDisplay
            ' Text shorter than two characters gets a space appended, so "A" becomes "A " and an
            ' empty string becomes " ".
            If lText.Length < 2 Then lText &= " "
            If lNewFF Then
                ff = addFF(selRange, lForm.getTagStr)
            Else
                ff = wordApp.Selection.FormFields.Item(1)
                updateFFTagOnly(_selIndex, lForm.getTagStr)
            End If
            ' Both branches above set ff, so the display text goes to the new field or to the
            ' edited one.
            ff.TextInput.EditType(Type:=0, Default:=lText, Format:="")
            saveXSLT20Property()
            doc.Saved = False
            Return CLICKEDOK
        Catch ex As Exception
        End Try
    End Function
End Class
