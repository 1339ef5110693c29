' Opens the field creation dialog in the user's UI locale. It configures the dialog from the
' setDataPath and setbvFile values and from TBProperty settings, then calls setup and then
' showDlg. Errors are shown in a message box instead of being passed to the caller.
Imports TBCIDLib
Imports TalmeTix
Imports System.Windows.Forms
Imports TBEditFF
Imports TBFieldCreater
Imports Word = Microsoft.Office.Interop.Word

Public Class FieldCreater
    Inherits TBWordObjectsStart
    Dim mDataFilePath As String = ""
    Dim _bvFile As String = ""
    Dim _bvDebug As String = "C:\out.xml"
    Public Overrides Sub setbvFile(pPath As String)
        _bvFile = pPath
    End Sub

    Public Overloads Overrides Sub setDataPath(pPath As String)
        mDataFilePath = pPath
    End Sub

    ''' <summary>
    ''' Returns 0 on every path, including when an exception is caught and shown.
    ''' </summary>
    Public Overloads Overrides Function startModule() As Integer
        Try
            Dim tbpro As New TBProperty
            Dim l10n As New TelvaNia.XliffTranslator
            Dim transAgent As New TelvaNia.FileTranslationAgent
            l10n.addTranslationAgent(transAgent)
            l10n.setCurrentLocale(tbpro.UILocale)
            Dim creater As New FieldCreaterDialog
            creater.setTranslator(l10n)
            creater.setDataPath(mDataFilePath)
            ' When the debug file exists it replaces the bv file given through setbvFile, after a
            ' message box names it. Otherwise _bvFile is passed on unchanged.
            If System.IO.File.Exists(_bvDebug) Then
                MessageBox.Show(_bvDebug & "for BV debug")
                _bvFile = _bvDebug
            End If
            creater.bvFile = _bvFile
            creater.isDisplayReport = tbpro.ChangeDisplay
            If Len(tbpro.JavaHome) > 1 Then
            End If
            creater.isBvDefault = tbpro.BvDefault
            ' setup runs only after bvFile, isDisplayReport and isBvDefault are assigned, so it
            ' sees the values set above.
            creater.setup()
            creater.showDlg()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Function


End Class
