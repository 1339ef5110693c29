''' <summary>
''' Supplies the fixed names and locations of the preview HTML files and builds small HTML pages.
''' Each path method creates a new TBPath, so the registry is read again on every call. out.html
''' lives in the user temp folder; the loading and blank pages live in the install html folder.
''' getLoadingHTML returns a full-page table centring "&lt;images path&gt;/loading.gif".
''' </summary>
Public Class TBhtml

    Private Const OUTFILE As String = "out.html"
    Private Const LOADINGFILE As String = "loading.html"
    Private Const BLANKFILE As String = "blank.html"

    Public Function getOutFileName() As String
        Return OUTFILE
    End Function

    Public Function getOutFilePath() As String
        Dim mPath As New TBPath
        Return mPath.getTMPPath & "\" & OUTFILE
    End Function

    Public Function getLoadingFilePath() As String
        Dim mPath As New TBPath
        Return mPath.getHTMLPath & "\" & LOADINGFILE
    End Function

    Public Function getBlankFilePath() As String
        ' blank.htmlは必要
        Dim mPath As New TBPath
        Return mPath.getHTMLPath & "\" & BLANKFILE
    End Function

    Public Function createHTML(pStr As String) As String
        Return "<HTML><BODY>" & pStr & "</BODY></HTML>"
    End Function

    Public Function getLoadingHTML() As String
        Dim pHeader As String = "<TABLE width=100% height=100% border=0><TR><TD align=center><img src=" & """"
        Dim pFooter As String = "/loading.gif" & """" & "></TD></TR></TABLE>"
        Dim tmpStr As String
        Dim mPath As New TBPath

        tmpStr = pHeader & mPath.getIMGPath & pFooter

        Return createHTML(tmpStr)
    End Function

End Class
