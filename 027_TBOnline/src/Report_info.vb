''' <summary>
''' Record for one report: path, title, data file and bvfilepath.
''' </summary>
Public Class Report_info
    Public index As Integer = 0
    Public report_path As String = ""
    Public reporttitle As String = ""
    Public datafilepath As String = ""
    Public bvfilepath As String = ""
End Class
