''' <summary>
''' Keeps history lines in TBH.txt; startup must succeed first, otherwise Write and RemovePathinFile
''' do nothing.
''' </summary>
Module History
    Const FILENAME As String = "\TBH.txt"
    Private _TBFilePath As String = ""

    Public Function startup()
        '  Creates TB directory for History file info

        Dim lResult As Boolean = True
        ' An empty path here makes CreateDirectory throw, so startup returns False.
        Dim lPath As String = getAllUserTBPath()

        Try

            System.IO.Directory.CreateDirectory(lPath)
            ' Set only after the folder exists.
            _TBFilePath = lPath & FILENAME
            lResult = True

        Catch ex As Exception
            Logger.Write(ex.Message)
            lResult = False
        End Try

        Return lResult


    End Function

    Public Sub Write(ByVal pStr As String)

        ' Avoids NRE on logger when Logger dont startup ( read permission required)
        If _TBFilePath = "" Then Exit Sub

        Dim sw As System.IO.StreamWriter
        Try
            ' Open file and append to the text file
            sw = New System.IO.StreamWriter(_TBFilePath, True)
            ' Write message line to the content
            sw.WriteLine(pStr)
            sw.Close()
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try

    End Sub
    Public Sub RemovePathinFile(ByVal pFilePath As String)
        ' Avoids NRE on logger when Logger dont startup ( read permission required)
        If _TBFilePath = "" Then Exit Sub

        ' Define a list of strings.
        Dim Lst As New List(Of String)
        ' The whole file is read first because the same file is then overwritten.
        Dim sr As System.IO.StreamReader = Nothing

        ' Nothing to remove when no history line was ever written
        If Not System.IO.File.Exists(_TBFilePath) Then Exit Sub

        ' Read contents
        Try
            sr = New System.IO.StreamReader(_TBFilePath)

            Do Until sr.EndOfStream
                Lst.Add(sr.ReadLine())
            Loop
        Catch ex As Exception
            Logger.Write(ex.Message)
            Exit Sub
        Finally
            If sr IsNot Nothing Then sr.Close()
        End Try

        Try
            ' Open file to rewrite (ignore pFilePath)
            Dim sw = New System.IO.StreamWriter(_TBFilePath, False)

            For Each s As String In Lst
                ' Drops every line exactly equal to pFilePath; other lines keep their order.
                If pFilePath <> s Then
                    ' Write message line to the content
                    sw.WriteLine(s)
                End If
            Next

            sw.Close()

        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try

    End Sub
    Public Function getAllUserTBPath() As String
        Dim lResult As String = ""
        Try
            Dim tempPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            lResult = tempPath & "\TemplateBuilderforWord"
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
        Return lResult
    End Function

End Module
