''' <summary>
''' Edits the for-each form field at the current Word selection through a Form_edit_foreach6 dialog
''' and writes the results back into the document. startModule reads the field list and the selected
''' field's default text, and passes them to the dialog with the table flag and the two paths. On OK
''' it replaces the selected field with a text input showing the dialog's display text and updates
''' its tag. It then applies any follow-up changes the dialog reports: it retags the matching end
''' field, and it inserts, retags or deletes a page break field after that end field. setbvFile and
''' setDataPath store the paths the dialog receives, so they should be called before startModule.
''' </summary>
Public Class EditForEach
    Inherits TBWordObjectsStart
    Private Const ERROREND As Integer = -1
    Private Const CLICKEDOK As Integer = 0
    Private Const CLICKEDCANCEL As Integer = 1
    Private Const CLICKEDORIGINAL As Integer = 2
    Private Structure FFS
        Dim tagStr As String
        Dim startR As Integer
        Dim endR As Integer
    End Structure
    Private mDataFilePath As String = ""
    Private _bvFile As String = ""
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub
    Public Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub

    Public Overrides Function startModule() As Integer
        Dim errmsg As String = ""
        Dim OriginaltagStr, FFStatusText, formatText As String
        Dim saveAllowCellEdit As Boolean
        Try
            Dim formFieldArr() As String = getFormFieldValueArr(True)
            ' A value of -1 means no usable form field was found at the selection, so the method
            ' returns before any dialog is built.
            If _selIndex = ERROREND Then
                Return ERROREND
            End If
            ' This copy is kept for the final selectFF call, which moves the selection to the
            ' field after the edited one.
            Dim selIndex As Integer = _selIndex
            ' A non-zero count means the field sits inside a table, and the dialog is told this
            ' through IsInATable.
            Dim tableCount As Integer = wordApp.Selection.FormFields(1).Range.Tables.Count
            Dim myTran As New TelvaNia.XliffTranslator
            Dim trAgent As New TelvaNia.FileTranslationAgent
            myTran.addTranslationAgent(trAgent)
            Dim xdob As New TalmeTix.TBProperty
            ' This setting is used later to choose the short "PB" text when a page break field is
            ' inserted.
            saveAllowCellEdit = xdob.Field_Abbreviated
            myTran.setCurrentLocale(xdob.UILocale)
            ' The localized message is fetched up front so the EndTagNotFoundException handler can
            ' show it.
            errmsg = myTran.GetTranslation("message10")
            '*get start field's data*
            FFStatusText = wordApp.Selection.FormFields(1).TextInput.Default

            Dim aEditFJ As New TBEditFF.Form_edit_foreach6
            aEditFJ.setTranslator(myTran)
            aEditFJ.StringToDisplay = FFStatusText
            aEditFJ.setDataPath(mDataFilePath)
            aEditFJ.setTagStr(formFieldArr(_selIndex))
            aEditFJ.BvFile = _bvFile
            'get Type value and format Text
            Dim fType As Integer = wordApp.Selection.FormFields(1).TextInput.Type
            formatText = wordApp.Selection.FormFields(1).TextInput.Format
            If tableCount > 0 Then
                aEditFJ.IsInATable = True
            Else
                aEditFJ.IsInATable = False
            End If
            '*#MAIN#* show Dialog
            If aEditFJ.showDlg(formFieldArr, _selIndex) Then
                FFStatusText = aEditFJ.StringToDisplay
                OriginaltagStr = aEditFJ.getTagStr
                ' Display text shorter than two characters is padded with a space, so "x" becomes
                ' "x ".
                If FFStatusText.Length < 2 Then FFStatusText &= " "
                ff = wordApp.Selection.FormFields(1)
                ' Adding a text-input field over the old field's range replaces it with an
                ' unformatted field that shows the new display text.
                selRange.SetRange(ff.Range.Start, ff.Range.End)
                'wdFieldFormTextInput
                ff = doc.FormFields.Add(selRange, 70)
                With ff
                    .TextInput.EditType(Type:=0, Default:=FFStatusText, Format:="")
                End With
                saveXSLT20Property()
                ' The tag is rewritten at the originally selected index with the tag string the
                ' dialog returns.
                updateFFTagOnly(_selIndex, OriginaltagStr)
                doc.Saved = False
            Else
                If aEditFJ.OriginalClicked Then
                    Return CLICKEDORIGINAL
                End If
                Return CLICKEDCANCEL
            End If
            '*update PB field
            Dim newTagStr As String
            Dim posOfFF As Integer
            ' The end field is retagged only when the dialog says its end string changed, at the
            ' index the dialog reports.
            If aEditFJ.getIfEndUpdateNeeded() Then
                newTagStr = aEditFJ.getEndForEachString()
                posOfFF = aEditFJ.getEndFieldIndex
                updateFFTagOnly(posOfFF, newTagStr)
            End If
            Dim newPBTagStr As String
            If aEditFJ.IsPageBreakUpdated Then
                newPBTagStr = aEditFJ.PageBreakFieldString
                If aEditFJ.IsPageBreakOn = True Then
                    Dim pbstartPos As Integer
                    posOfFF = aEditFJ.getEndFieldIndex
                    ' posOfFF + 1 is used as an index into Word's one-based FormFields collection,
                    ' and the new field is inserted at the start of that field as an empty range.
                    pbstartPos = aRange.FormFields(posOfFF + 1).Range.Start
                    selRange.SetRange(pbstartPos, pbstartPos)
                    'wdFieldFormTextInput
                    ff = doc.FormFields.Add(selRange, 70)
                    Dim pbText As String = "page break"
                    Dim aInsert As New InsertStartEnd
                    ' "PB" replaces "page break" when the saved setting is on or the start field
                    ' is in a table.
                    If saveAllowCellEdit Or aInsert.IsStartInATable Then
                        pbText = "PB"
                    End If
                    aInsert = Nothing
                    With ff
                        .OwnHelp = True
                        .OwnStatus = True
                        .TextInput.EditType(Type:=0, Default:=pbText, Format:="")
                        .TextInput.Width = 0
                    End With
                    ' The field list is refreshed after the insertion so the following tag update
                    ' sees the new field.
                    refreshFFArr()
                    updateFFTagOnly(posOfFF, newPBTagStr)
                Else
                    ' With page breaks off, an empty page-break string deletes the existing page
                    ' break field, and any other string retags it.
                    If newPBTagStr.Length <= 0 Then
                        aRange.FormFields.Item(aEditFJ.PageBreakFieldIndex + 1).Range.Delete()
                    Else
                        updateFFTagOnly(aEditFJ.PageBreakFieldIndex, newPBTagStr)
                    End If
                End If
            End If
            ' This is reached only after OK, and it selects the field following the one that was
            ' edited.
            selectFF(selIndex + 1, True)
            Return CLICKEDOK
        Catch ex As TBEditFF.EndTagNotFoundException
            MsgBox(errmsg, MsgBoxStyle.OkOnly, "Template Builder for Word")
            Throw New TBEditFF.EndTagNotFoundException
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function
End Class
