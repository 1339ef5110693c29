''' <summary>
''' Edits the condition of a conditional section stored as a Word text form field, or inserts a new
''' field when none is selected. startModule reads the default text of the first selected form
''' field, or uses "C" if there is none, and shows Form_conditional_section with that text and the
''' field's tag. On OK it writes the new text and tag back through the base-class helpers. The OK
''' branch has no Return, so the function yields Integer's default 0, which equals CLICKEDOK.
''' </summary>
Public Class EditConditionalSection
    Inherits TBWordObjectsStart

    Const ERROREND = -1
    Const CLICKEDOK = 0
    Const CLICKEDCANCEL = 1
    Const CLICKEDORIGINAL = 2
    Private mDataFilePath As String = ""
    Public Overrides Sub setDataPath(ByVal pPath As String)
        mDataFilePath = pPath
    End Sub
    Public Overrides Function startModule() As Integer
        Try
            Dim lNewFF As Boolean = False

            Dim lOldConditionString As String = ""
            If Me.wordApp.Selection.FormFields.Count > 0 Then
                ' selectOne runs before Item(1) is read. An empty default text falls back to "C"
                ' below.
                Me.selectOne()
                lOldConditionString = Me.wordApp.Selection.FormFields.Item(1).TextInput.Default

            ElseIf Me.wordApp.Selection.FormFields.Count = 0 Then
                lNewFF = True
            End If
            If lOldConditionString.Length < 1 Then
                lOldConditionString = "C"
            End If
            Dim lFFValue As String()
            lFFValue = Me.getFormFieldValueArr(True)

            Dim lTranslator As TelvaNia.XliffTranslator
            lTranslator = New TelvaNia.XliffTranslator

            Dim lFTAgent As TelvaNia.FileTranslationAgent = New TelvaNia.FileTranslationAgent
            lTranslator.addTranslationAgent(lFTAgent)

            Dim lTPProp As TalmeTix.TBProperty = New TalmeTix.TBProperty
            lTranslator.setCurrentLocale(lTPProp.UILocale)


            Dim lForm As TBEditFF.Form_conditional_section = New TBEditFF.Form_conditional_section
            lForm.setTranslator(lTranslator)
            lForm.setDataPath(mDataFilePath)
            lForm.StringToDisplay = lOldConditionString
            Dim lTagStr As String
            lTagStr = ""
            ' With _selIndex at -1 the dialog receives an empty tag string.
            If (_selIndex > -1) Then
                lTagStr = lFFValue(_selIndex)
            End If
            Dim lTagString As String

            lForm.setTagStr(lTagStr)
            lForm.Inserting = lNewFF
            If lForm.showDlg Then
                Dim lNewConditionString As String
                lNewConditionString = lForm.StringToDisplay
                lTagString = lForm.getTagStr

                Dim lCheckForInsertingString As String
                lCheckForInsertingString = lTagString

                ' A condition of zero or one character is padded with a space, so "" becomes " "
                ' and "C" becomes "C ". The stored default text therefore always has at least two
                ' characters.
                If lNewConditionString.Length < 2 Then
                    lNewConditionString = lNewConditionString & " "

                End If

                If lNewFF Then
                    ' 70 is passed as the form field type for the new field at the selection
                    ' range. In either branch, Me.ff then holds the field whose default text is
                    ' replaced.
                    Me.ff = Me.doc.FormFields.Add(Me.selRange, 70)
                Else
                    Me.ff = Me.wordApp.Selection.FormFields.Item(1)
                End If
                Me.ff.TextInput.EditType(Type:=0, Default:=lNewConditionString, Format:="")

                ' The array is refreshed before updateFFTagOnly, so a newly added field is
                ' included when its tag is stored at _selIndex. The document is then marked
                ' unsaved.
                Me.refreshFFArr()
                Me.updateFFTagOnly(_selIndex, lTagString)
                Me.saveXSLT20Property()
                Me.doc.Saved = False
                Me.ff.Select()
            ElseIf lForm.OriginalClicked Then
                Return CLICKEDORIGINAL
            Else
                Return CLICKEDCANCEL

            End If
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function
End Class
