''' <summary>
''' Edits the selected text form field through a Form_edit_formfield dialog and applies the result
''' to the document. startModule selects one field, reads its type, default text and format, and
''' passes them to the dialog with the field list and the selected index. On OK it re-adds a text
''' input over selRange using the dialog's type, default and format. It then updates the field's tag
''' and marks the document unsaved. setDataPath stores the path that is handed to the dialog.
''' </summary>
Public Class EditFormField
    Inherits TBWordObjectsStart
    ''' <summary>
    ''' Return codes: -1 when no form field is selected or the edit fails, 0 for OK, 1 for Cancel, 2 when the
    ''' dialog's Original button was used.
    ''' </summary>
    Private Const ERROREND As Integer = -1
    Private Const CLICKEDOK As Integer = 0
    Private Const CLICKEDCANCEL As Integer = 1
    Private Const CLICKEDORIGINAL As Integer = 2
    Private mDataFilePath As String = ""
    Private Structure FFS
        Dim tagStr As String
        Dim startR As Integer
        Dim endR As Integer
    End Structure
    Public Sub New()
        MyBase.New()
    End Sub
    Public Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub
    Public Overrides Function startModule() As Integer
        Dim FFStatusText, tagStr, FormatStr As String

        Try
            ' selectOne runs before the field array and _selIndex are read.
            selectOne()
            Dim formFieldArr() As String = getFormFieldValueArr(True)
            If _selIndex = ERROREND Then
                startModule = ERROREND
                Exit Function
            End If
            Dim myTran As New TelvaNia.XliffTranslator
            Dim trAgent As New TelvaNia.FileTranslationAgent
            myTran.addTranslationAgent(trAgent)
            Dim xdob As New TalmeTix.TBProperty
            myTran.setCurrentLocale(xdob.UILocale)
            'get Type value and format Text
            Dim fType As Integer = wordApp.Selection.FormFields(1).TextInput.Type
            Dim fdefault As String = wordApp.Selection.FormFields(1).TextInput.Default
            Dim fFormatStr As String = wordApp.Selection.FormFields(1).TextInput.Format

            Dim aEditFF As New TBEditFF.Form_edit_formfield
            aEditFF.FormatType_i = fType
            aEditFF.setTranslator(myTran)

            aEditFF.StringToDisplay = fdefault
            aEditFF.FormatText = fFormatStr
            aEditFF.setDataPath(mDataFilePath)
            aEditFF.setTagStr(formFieldArr(_selIndex))
            '*#MAIN#* show Dialog
            If aEditFF.showDlg(formFieldArr, _selIndex) Then
                FFStatusText = aEditFF.StringToDisplay
                FormatStr = aEditFF.FormatText
                fType = aEditFF.FormatType_i

                tagStr = aEditFF.getTagStr
                '**EDIT EditFormField
                Dim editFormat As String = aEditFF.FormatText

                Dim fv_FormatDT As Object = Nothing
                ' An empty format or default is passed to EditType as Nothing instead of an empty
                ' string.
                If editFormat.Length > 0 Then
                    fv_FormatDT = editFormat
                End If
                Dim defaultDT As Object = Nothing
                If FFStatusText.Length > 0 Then
                    defaultDT = FFStatusText
                End If

                If FFStatusText.Length < 2 Then FFStatusText &= " "
                'wdFieldFormTextInput
                ff = doc.FormFields.Add(selRange, 70)
                With ff
                    .OwnHelp = True
                    .OwnStatus = True
                    .EntryMacro = ""
                    .ExitMacro = ""
                    .Enabled = False
                    .TextInput.EditType(Type:=fType, Default:=defaultDT, Format:=fv_FormatDT)
                    .TextInput.Width = 0
                End With
                ' The tag at the selected index is rewritten with the dialog's tag string before
                ' the document is marked unsaved.
                updateFFTagOnly(_selIndex, tagStr)
                saveXSLT20Property()
                doc.Saved = False

            Else
                If aEditFF.OriginalClicked Then
                    Return CLICKEDORIGINAL
                End If
                Return CLICKEDCANCEL
            End If
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function
End Class
