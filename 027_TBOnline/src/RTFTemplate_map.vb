''' <summary>
''' Template map that also holds the Word application passed at construction.
''' </summary>
Public Class RTFTemplate_map
    Inherits Template_map
    Private _app As Microsoft.Office.Interop.Word.Application

    Public Sub New(ByVal app As Microsoft.Office.Interop.Word.Application)
        _app = app
    End Sub

    ''' <summary>
    ''' Activates each open document that is a file on disk and clears the window caption.
    ''' </summary>
    Public Sub clearDocumentCaptions()
        For idx = 1 To _app.Documents.Count
            If IsFileExists(_app.Documents.Item(idx).FullName) = True Then
                _app.Documents.Item(idx).Activate()
                _app.Caption = ""
            End If
        Next
    End Sub
   
End Class
