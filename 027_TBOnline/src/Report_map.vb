''' <summary>
''' Map of reports keyed by report_path, held in a list searched linearly. getIndex returns the
''' index of an existing path or appends a new entry with the next counter value, so indexes start
''' at 0 and are not reused. setvalues fills title, data path and bvfilepath only for a path already
''' added by getIndex and ignores unknown paths. getReportInfo returns the stored entry itself, or
''' Nothing for an empty or unknown path.
''' </summary>
Public Class Report_map

    Private mMapCollection As New List(Of Report_info)
    Private _cnt As Integer = 0

    Public Sub setvalues(ByVal pstr As String, ByVal pDatapath As String, ByVal pReportTitle As String, ByVal pBVpath As String)

        Dim iindex As Integer
        Dim i As Integer
        iindex = -1
        For i = 0 To mMapCollection.Count - 1
            If mMapCollection.Item(i).report_path = pstr Then
                iindex = i
                Exit For
            End If
        Next
        If iindex < 0 Then
            Exit Sub
        End If

        mMapCollection.Item(iindex).datafilepath = pDatapath
        mMapCollection.Item(iindex).reporttitle = pReportTitle
        mMapCollection.Item(iindex).bvfilepath = pBVpath
    End Sub

    Public Function getIndex(ByVal pstr As String) As Integer
        Dim st_info As Report_info
        For Each st_info In mMapCollection
            If st_info.report_path = pstr Then
                Return st_info.index
            End If
        Next


        st_info = New Report_info()
        st_info.index = _cnt
        st_info.report_path = pstr
        mMapCollection.Add(st_info)
        _cnt = _cnt + 1
        Return st_info.index
       
    End Function

    Public Function getReportInfo(ByVal pstr As String) As Report_info

        If pstr = "" Then
            Return Nothing
        End If

        Dim i As Integer

        For i = 0 To mMapCollection.Count - 1
            If mMapCollection.Item(i).report_path = pstr Then
                Return mMapCollection.Item(i)
            End If
        Next
        Return Nothing
    End Function

End Class
