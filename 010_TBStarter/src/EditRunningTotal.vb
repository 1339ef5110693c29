' Edits a running-total form field in the active Word document. startModule finds the selected
' field through the base class. It then opens the running-total dialog, filled in with the field's
' text-input default, type, format and stored code. On OK it adds a new text-input field at
' selRange from the dialog's values and writes the dialog's tag string back under the same index.
' EditStarter returns the integer result unchanged when it dispatches here.
Imports TBCIDLib
Imports TalmeTix
Imports System.Windows.Forms
Imports TBEditFF
Imports TBFieldCreater
Imports Word = Microsoft.Office.Interop.Word


'Running Totals New Class

Public Class EditRunningTotal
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
            Dim fieldtName As String
            Dim selectionStr As String
            Dim formatText As String
            selectOne()
            Dim aryFormField As String() = getFormFieldValueArr(True)
            ' _selIndex is tested only after selectOne and getFormFieldValueArr have both run, and
            ' ERROREND there ends the module before any translator or dialog is built.
            If _selIndex = ERROREND Then Return ERROREND

            Dim l10n As New TelvaNia.XliffTranslator
            Dim transAgent As New TelvaNia.FileTranslationAgent
            l10n.addTranslationAgent(transAgent)
            Dim tbpro = New TBProperty
            l10n.setCurrentLocale(tbpro.UILocale)
            ' Only the first form field of the current selection supplies the default text, type
            ' and format shown in the dialog.
            fieldtName = wordApp.Selection.FormFields.Item(1).TextInput.Default
            Dim fldIntParameter As Integer = wordApp.Selection.FormFields.Item(1).TextInput.Type
            selectionStr = wordApp.Selection.FormFields.Item(1).TextInput.Format
            Dim runddlg As New TBEditFF.Form_running_total
            runddlg.setTranslator(l10n)
            runddlg.StringToDisplay = fieldtName
            runddlg.Code = aryFormField(_selIndex)
            runddlg.setDataPath(mDataFilePath)
            runddlg.FormatType_i = fldIntParameter
            runddlg.FormatText = selectionStr
            If runddlg.showDlg Then
                formatText = runddlg.StringToDisplay
                Dim str As String
                str = runddlg.getTagStr
                Dim retStr As String
                retStr = str
                Dim typeText As String
                typeText = ""
                Dim typeInt As Integer
                typeInt = runddlg.FormatType_i
                Dim formatS As String
                formatS = runddlg.FormatText
                ' The new field's type, default text and format come from the dialog's values, not
                ' from the field read above, so edits made in the dialog take effect here.
                ff = doc.FormFields.Add(selRange, wdFieldFormTextInput)
                With ff
                    .OwnHelp = True
                    .OwnStatus = True
                    .EntryMacro = ""
                    .ExitMacro = ""
                    .Enabled = False
                    .TextInput.EditType(Type:=typeInt, Default:=formatText, Format:=formatS)
                    .TextInput.Width = 0
                End With
                ' Only the tag at _selIndex is rewritten, with the dialog's getTagStr value.
                ' Setting doc.Saved to False afterwards makes Word treat the document as changed.
                updateFFTagOnly(_selIndex, str)
                saveXSLT20Property()
                doc.Saved = False
            Else
                ' Returns 2 when Original was clicked and 1 on a plain cancel. Success returns 0
                ' and an exception returns -1.
                If runddlg.OriginalClicked Then Return CLICKEDORIGINAL
                Return CLICKEDCANCEL
            End If
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function

End Class
