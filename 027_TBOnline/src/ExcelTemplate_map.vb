' Clears the Excel application's window caption for each open workbook whose full path
' IsFileExists reports as present, activating that workbook first; the Application instance comes
' from the constructor.
Partial Public Class ExcelTemplate_map
    Inherits Template_map
    Private _app As Microsoft.Office.Interop.Excel.Application
    Public Sub clearDocumentCaptions()
        For idx = 1 To _app.Workbooks.Count
            If IsFileExists(_app.Workbooks.Item(idx).FullName) = True Then
                _app.Workbooks.Item(idx).Activate()
                _app.Caption = ""
            End If
        Next
    End Sub
    Public Sub New(ByVal app As Microsoft.Office.Interop.Excel.Application)
        _app = app
    End Sub
End Class
