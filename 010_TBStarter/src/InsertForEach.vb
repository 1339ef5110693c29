' Lets the user insert a for-each start and end field pair through a dialog, optionally with a
' page-break field as well. startModule collects the form field values and sets up a translator
' and the dialog, passing it the paths given earlier through the two setters. It chooses full or
' short labels, writes the fields on OK and marks the document as changed.
Imports TalmeTix

Public Class InsertForEach
    Inherits TBWordObjectsStart
    ''' <summary>
    ''' Return codes of startModule. Any exception is caught and reported as -1.
    ''' </summary>
    Private Const ERROREND As Integer = -1
    Private Const CLICKEDOK As Integer = 0
    Private Const CLICKEDCANCEL As Integer = 1
    Private Const CLICKEDORIGINAL As Integer = 2
    Private mDataFilePath As String = ""
    Private _bvFile As String = ""

    ''' <summary>
    ''' Stored for startModule, which passes it to the dialog, so it must be set before that call.
    ''' </summary>
    Public Overrides Sub setbvFile(ByVal pPath As String)
        _bvFile = pPath
    End Sub

    Public Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub

    Private Structure FFS
        Dim tagStr As String
        Dim startR As Integer
        Dim endR As Integer
    End Structure

    Public Overrides Function startModule() As Integer
        Dim endTag As String
        Dim strFieldText As String
        Dim oldChoiceTag As String
        Try
            Dim valueArr As String() = getFormFieldValueArr(True)
            Dim translator As New TelvaNia.XliffTranslator
            Dim translationAgent1 As New TelvaNia.FileTranslationAgent
            translator.addTranslationAgent(translationAgent1)

            Dim tbp As New TBProperty

            translator.setCurrentLocale(tbp.UILocale)
            Dim abbShow As Boolean = tbp.Field_Abbreviated

            Dim fef As New TBEditFF.Form_edit_foreach6
            fef.Inserting = True
            fef.setTranslator(translator)
            fef.setDataPath(mDataFilePath)
            fef.BvFile = _bvFile
            Dim wot As New TBStarter.InsertStartEnd

            fef.IsInATable = wot.IsStartInATable
            Dim strToDisplay As String

            strToDisplay = "for-each"
            endTag = "end"

            oldChoiceTag = "page break"
            ' Short labels apply when the abbreviated property is on or the start is in a table.
            ' For example, "for-each"/"end"/"page break" become "F "/" E"/"PB".
            If abbShow = True Or wot.IsStartInATable = True Then
                strToDisplay = "F "
                endTag = " E"

                oldChoiceTag = "PB"
            End If
            wot = Nothing

            fef.StringToDisplay = strToDisplay
            If fef.showDlg(valueArr, _selIndex) = True Then
                strFieldText = fef.StringToDisplay
                ' A one-character label such as "F" becomes "F ". An empty label gains only one
                ' space.
                If strFieldText.Length < 2 Then
                    strFieldText &= " "

                End If
                Dim tagStr As String
                Dim strEndTag As String
                tagStr = fef.getTagStr
                strEndTag = fef.getEndForEachString
                Dim insertFFcls As New TBStarter.InsertStartEnd
                insertFFcls.putStartEndFF(tagStr, strFieldText, strEndTag, endTag)
                If fef.IsPageBreakOn Then
                    ' The position is read before the helper is released. The page-break field is
                    ' then added as a collapsed range at that point.
                    Dim temp As Integer = insertFFcls.EndFieldStart
                    insertFFcls = Nothing
                    Dim pbText As String = fef.PageBreakFieldString
                    selRange.SetRange(temp, temp)
                    selRange.Collapse(0)
                    ff = Nothing
                    ' The form-field list is refreshed after the start and end fields were
                    ' written, before a new field is added.
                    refreshFFArr()
                    ff = addFF(selRange, pbText)
                    With ff
                        ' A zero-width text input whose default is the full or short page-break
                        ' label chosen above.
                        .TextInput.EditType(Type:=0, Default:=oldChoiceTag, Format:="")
                        .TextInput.Width = 0
                    End With

                End If

                saveXSLT20Property()
                ' Clearing Saved makes Word treat the inserted fields as unsaved changes.
                doc.Saved = False

                Return CLICKEDOK
            End If

            Return CLICKEDCANCEL

        Catch ex As Exception
            Return ERROREND
        End Try
    End Function

End Class
