' Edits the text form field at the current Word selection through the Form_simple dialog. It first
' reads the field's type, status text, help text and text-input settings, and chooses an initial
' code for the dialog. On OK it adds a field at selRange with the original type and input format
' and the edited display text. It then stores the dialog's tag and marks the document unsaved. It
' returns 2 when the dialog's original choice was clicked, 1 on cancel and -1 on any exception.
Imports System.Diagnostics.TraceSwitch
Imports System.Drawing.Design
Imports System.Runtime.ConstrainedExecution
Imports System.Runtime.InteropServices.Marshal
Imports System.Windows.Forms.Design
Imports TalmeTix
Imports TBEditFF
Imports TelvaNia
Imports TBXSD


Public Class SimpleForm
    Inherits TBWordObjectsStart
    Private Const ERROREND As Integer = -1
    Private Const CLICKEDOK As Integer = 0
    Private Const CLICKEDCANCEL As Integer = 1
    Private Const CLICKEDORIGINAL As Integer = 2

    Overrides Function startModule() As Integer

        Try

            selectOne()

            'Get field code of this FormField by the value in the data file 
            ' if the value is available. 
            'When the field is not a newly added field by this dialog, the stored code is used 
            'as the default code. 

            Dim type As Object = wordApp.Selection.FormFields.Item(1).Type
            ' These values are read before the dialog opens because the new field added after OK
            ' takes its type, input type and format from them.
            Dim stt As String = wordApp.Selection.FormFields.Item(1).StatusText
            Dim ht As String = wordApp.Selection.FormFields.Item(1).HelpText

            Dim fvs() As String = getFormFieldValueArr(True)

            Dim trans As New XliffTranslator()
            Dim agt As New FileTranslationAgent()
            trans.addTranslationAgent(agt)
            Dim mProp As New TBProperty()
            trans.setCurrentLocale(mProp.UILocale)

            Dim s As String = wordApp.Selection.FormFields.Item(1).TextInput.Default()
            Dim type2 As Integer = wordApp.Selection.FormFields.Item(1).TextInput.Type()
            Dim f As String = wordApp.Selection.FormFields.Item(1).TextInput.Format()

            Dim fd As New Form_simple

            fd.setTranslator(trans)
            fd.StringToDisplay = s

            Dim inicode As String = ""
            ' A non-negative _selIndex picks the stored value for this field from fvs. If that
            ' value is empty, or there is no index, the status text and help text joined together
            ' become the default. For example, "A" and "B" give "AB".
            If _selIndex > -1 Then
                inicode = fvs(_selIndex)
            End If
            If inicode.Length < 1 Then
                inicode = stt + ht
            End If

            fd.Code = inicode

            ' showDlg returning False covers both cancel and the original choice; OriginalClicked
            ' tells them apart below.
            If fd.showDlg() Then
                Dim disp As String = fd.StringToDisplay()
                Dim tag As String = fd.getTagStr()

                If (type = 70) Then
                    ff = doc.FormFields.Add(selRange, 70)
                Else
                    ff = doc.FormFields.Add(selRange, type)
                End If

                With ff
                    .OwnHelp = True
                    .OwnStatus = True
                    .EntryMacro = ""
                    .ExitMacro = ""
                    .Enabled = False
                    .TextInput.EditType(Type:=type2, [Default]:=disp, Format:=f)

                    .TextInput.Width = 0
                End With


                ' The tag is stored under the same _selIndex used to pick the initial code, so the
                ' stored value stays tied to this field.
                updateFFTagOnly(_selIndex, tag)
                saveXSLT20Property()
                ' Setting Saved to False makes Word treat the document as changed, so these edits
                ' prompt for saving.
                doc.Saved = False

            Else
                If fd.OriginalClicked Then
                    Return CLICKEDORIGINAL
                Else
                    Return CLICKEDCANCEL
                End If
            End If
        Catch ex As Exception
            Return ERROREND
        End Try
    End Function

End Class
