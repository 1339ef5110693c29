''' <summary>
''' Record for one template: report path, name, file path and locale.
''' </summary>
Public Class Template_info
    Public index As Integer = 0
    Public report_path As String = ""
    Public template_name As String = ""
    Public filepath As String = ""
    Public locale As String = ""
End Class
