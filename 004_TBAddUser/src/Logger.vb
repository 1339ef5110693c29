''' <summary>
''' The log file shares History's folder; startup must run before Write.
''' </summary>
Module Logger

    Const FILENAME As String = "\TBHLog.txt"
    Private _TBFilePath As String = ""

    Public Function startup()
        Dim lResult As Boolean = True
        Dim lPath As String = History.getAllUserTBPath()

        'creates virtualstore folders
        Try
            System.IO.Directory.CreateDirectory(lPath)

            ' Set before the first Write, which exits while the path is empty.
            _TBFilePath = History.getAllUserTBPath() & FILENAME

            ' Marks each startup with a date and time line.
            Write("[" & DateString & " " & TimeString & "]")

            lResult = True

        Catch ex As Exception
            lResult = False
        End Try

        Return lResult
    End Function

    Public Sub Write(ByVal pStr As String)
        ' Avoids NRE on logger when Logger dont startup ( read permission required)
        If _TBFilePath = "" Then Exit Sub


        Dim sw As System.IO.StreamWriter

        ' Open file and append to the text file
        sw = New System.IO.StreamWriter(_TBFilePath, True)

        ' Write message line to the content
        sw.WriteLine(pStr)

        ' Close the file
        sw.Close()
    End Sub

End Module
