''' <summary>
''' Runs an external command and then waits for a result file. run blocks until the launched program
''' exits, with no timeout. getRet checks for the file once a second and gives up after 101 failed
''' checks, about 101 s. It returns the file's first line, or "" if the file never appears. getEXRet
''' checks every 30 ms for about 3 s and only reports whether the file exists.
''' </summary>
Public Class Runner

    Public Sub run(pCommand As String)
        ' runner
        Call Shell(pCommand, AppWinStyle.NormalFocus, True, -1)

    End Sub

    Public Function getRet(pPath As String) As String
        Dim pRet As String = ""

        '存在チェック 
        Dim sleeptime As Byte = 0
        Do
            If (System.IO.File.Exists(pPath)) Then
                Exit Do
            Else
                System.Threading.Thread.Sleep(1000)
            End If
            sleeptime = sleeptime + 1
            If sleeptime > 100 Then
                Exit Do
            End If
        Loop
        If Not System.IO.File.Exists(pPath) Then
            Return ""
        End If

        Dim objReader As New System.IO.StreamReader(pPath)
        pRet = objReader.ReadLine()
        objReader.Dispose()

        Return pRet
    End Function

    Public Function getEXRet(pPath As String) As Boolean
        ' 存在チェック 
        Dim sleeptime As Byte = 0
        Do
            If System.IO.File.Exists(pPath) Then
                Exit Do
            Else
                System.Threading.Thread.Sleep(30)
            End If
            sleeptime = sleeptime + 1
            If sleeptime > 100 Then
                Exit Do
            End If
        Loop
        Return System.IO.File.Exists(pPath)
    End Function
End Class
