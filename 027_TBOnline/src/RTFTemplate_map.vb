''' <summary>
''' Template map that also holds the Word application passed at construction.
''' </summary>
Public Class RTFTemplate_map
    Inherits Template_map
    Private _app As Microsoft.Office.Interop.Word.Application

    Public Sub New(ByVal app As Microsoft.Office.Interop.Word.Application)
        _app = app
    End Sub
   
End Class
