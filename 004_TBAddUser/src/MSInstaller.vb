' Runs a Windows Installer package by path in one of two ways, each logging its start, path and
' end through Logger, which writes only after Logger.startup has set its file. runMSWinInstaller2
' builds an msiexec command line and waits for it to finish. runMSWinInstaller calls msi.dll
' directly to open the package database and then close its handle.
Imports System.Runtime.InteropServices
Module MSInstaller

    'Allows open an installer and run a repairment
    'From: http://stackoverflow.com/questions/8477617/how-to-repair-a-msi-using-a-vb-script
    'From: http://www.activevb6.com/MSI_runtime/MSIRuntime.htm
    '#define ERROR_SUCCESS                    0L
    '#define ERROR_INVALID_PARAMETER          87L    // dderror

    Private Declare Auto Function MsiOpenDatabase Lib "msi.dll" _
    (ByVal szDatabasePath As String, ByVal szPersist As IntPtr, ByRef phDatabase As IntPtr) As Integer

    Private Declare Auto Function MsiCloseHandle Lib "msi.dll" _
    (ByVal hAny As Integer) As Integer

    Sub runMSWinInstaller2(pPath As String)
        Logger.Write("runMSWinInstaller2 Start")
        Logger.Write("Path: " + pPath)
        Try
            ' A quote inside the path would end the quoted package argument early and let the rest
            ' become more msiexec options.
            If InStr(pPath, """") > 0 Then Throw New ArgumentException("Invalid package path")
            Dim msiexec As String = "msiexec.exe /quiet /package """ + pPath + """"
            Logger.Write("cmd: " + msiexec)
            ' Shell waits for msiexec to finish, so the caller may delete the package afterwards;
            ' /quiet shows no installer UI.
            Shell(msiexec, AppWinStyle.MinimizedFocus, True)
        Catch ex As Exception
            ' The rejected path lands here too, so it is logged and the end line is still written.
            Logger.Write(ex.Message)
        End Try

        Logger.Write("runMSWinInstaller2 end")


    End Sub
    Sub runMSWinInstaller(pPath As String)
        Logger.Write("runMSWinInstaller Start")
        Logger.Write("Path: " + pPath)

        Dim Handle As System.IntPtr
        Dim lretVal As Integer

        Dim intPtr As New System.IntPtr(1)

        lretVal = MsiOpenDatabase(pPath, intPtr, Handle)
        ' Zero is ERROR_SUCCESS, as the module comments define.
        If lretVal = 0 Then
            Logger.Write("The call to MsiOpenDatabase succeeded")
        Else
            Logger.Write("The call to MsiOpenDatabase failed")
        End If

        ' The handle is closed whether or not the open succeeded.
        lretVal = MsiCloseHandle(Handle.ToInt32)
        If lretVal = 0 Then
            Logger.Write("The call to MsiCloseHandle succeeded")
        Else
            Logger.Write("The call to MsiCloseHandle failed")
        End If

        Logger.Write("runMSWinInstaller End")
    End Sub

End Module
