' Opens the field browser dialog in the user's UI locale and passes it the data path and bv file.
' setDataPath and setbvFile must be called before startModule, because their values are read only
' while the dialog is being set up.
Imports TBCIDLib
Imports TalmeTix
Imports System.Windows.Forms
Imports TBEditFF
Imports TBFieldCreater
Imports Word = Microsoft.Office.Interop.Word

Public Class FieldBrowser
    Inherits TBWordObjectsStart
    Dim mDataFilePath As String = ""
    Dim _bvFile As String = ""
    Public _FBObject As TBFieldBrowser.Form_fieldbrowser
    Public Overrides Sub setbvFile(pPath As String)
        _bvFile = pPath
    End Sub

    Public Overloads Overrides Sub setDataPath(pPath As String)
        mDataFilePath = pPath
    End Sub

    Public Overloads Overrides Function startModule() As Integer
        ' Any exception is shown in a message box, and since nothing is returned explicitly the function always
        ' yields 0.
        Try
            Dim tbpro As New TBProperty
            Dim l10n As New TelvaNia.XliffTranslator
            Dim transAgent As New TelvaNia.FileTranslationAgent
            l10n.addTranslationAgent(transAgent)
            l10n.setCurrentLocale(tbpro.UILocale)
            Dim fbObject As New TBFieldBrowser.Form_fieldbrowser
            fbObject.setTranslator(l10n)
            fbObject.setDataPath(mDataFilePath)
            fbObject.setbvFile(_bvFile)
            If tbpro.ChangeDisplay Then
            End If
            If Len(tbpro.JavaHome) > 1 Then
            End If
            fbObject.showDlg()
            ' _FBObject is set only after showDlg returns. If any earlier step throws, it keeps
            ' its previous value and the message box shows the error.
            _FBObject = fbObject
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function


End Class
