''' <summary>
''' Prepares the empty RTF file the table/form preview builds its tables in: the running Word saves
''' a new document as TMP\tableform_tmp.rtf, which PreviewRunner (root "tableform") hands to the
''' report engine. The same steps as CrossTabPreviewTemplate uses for crosstabs.
''' </summary>
Public Class TableFormPreview
    Private _file As String = ""

    Public Sub New()
    End Sub

    Public Sub process()
        Dim tmpPath As New TalmeTix.TBPath
        tmpPath.createTmpDirectory()
        _file = tmpPath.getTMPPath & "\tableform_tmp.rtf"
        If System.IO.File.Exists(_file) Then
            System.IO.File.Delete(_file)
        End If

        Dim wordApp As Object = GetObject(, "Word.Application")
        Dim wordDoc As Object = wordApp.Documents.Add
        wordDoc.SaveAs(FileName:=_file, FileFormat:=6)
        ' Closed so that TableGenerator can open the same file next.
        wordDoc.Close()
    End Sub

    Public Function getFilePath() As String
        Return _file
    End Function
End Class
