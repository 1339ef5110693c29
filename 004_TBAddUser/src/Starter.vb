' Toggles per-user setup for the current Windows user. It refuses to run while a WINWORD process
' is open. It then removes the per-user registry keys through TBRegistry when a work directory is
' recorded, or creates them when none is. Both paths confirm through Form_bar2 as a modal dialog,
' reuse the same form modelessly as a progress window driven by barCountup, then show it again as
' a result dialog. Most step errors are logged through Logger rather than shown.
Imports System

Public Class Starter
    ''' <summary>
    ''' These are defaults, replaced by setTraslations when translation loads; _mes6 labels the form
    ''' while the work runs.
    ''' </summary>
    Dim _mes1 As String = "Please close all MS Word applications."
    Dim _mes2 As String = "Template Bulder for Word will be enabled for this user."
    Dim _mes3 As String = "Template Bulder for Word was enabled for this user."
    Dim _mes4 As String = "Template Bulder for Word will be disabled for this user."
    Dim _mes5 As String = "Template Bulder for Word was disabled for this user."
    Dim _mes6 As String = ""

    ''' <summary>
    ''' Windows Forms dialogs need a single-threaded apartment on the entry thread.
    ''' </summary>
    <STAThread()>
    Public Shared Sub Main()
        Try
            Dim obj As New Starter
            obj.start_main()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    Private Sub start_main()
        ' Runs first so every message below, including the one about open processes, is already
        ' translated.
        setTraslations()
        Try
            If (checkWordExec()) Then
                MessageBox.Show(_mes1)
                Return
            End If
        Catch ex As Exception
            MessageBox.Show("Enable/Disable User : " + ex.Message)
        End Try

        Try
            barInitialize()

            Dim reg As New TBRegistry()
            ' A recorded work directory marks the user as set up, so this run disables. A missing
            ' value comes back as Nothing, which compares equal to "", so the run enables.
            If reg.getWorkPath() <> "" Then
                'Software\Oracle\XML Publisher\Template Builder for Word
                Uninstaller()
            Else
                installer()
            End If
        Catch ex As Exception
            MessageBox.Show("Run Enable/Disable User : " + ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' The exception is swallowed, so a failure midway leaves the remaining texts at their defaults
    ''' while earlier ones stay translated.
    ''' </summary>
    Private Sub setTraslations()
        Try
            Dim tbprop As New TalmeTix.TBProperty
            Dim xlt As New TelvaNia.XliffTranslator
            Dim agent As New TelvaNia.FileTranslationAgent
            xlt.addTranslationAgent(agent)
            xlt.setCurrentLocale(tbprop.UILocale)
            _mes1 = xlt.GetTranslation("adduser.msg1")
            _mes2 = xlt.GetTranslation("adduser.msg2")
            _mes3 = xlt.GetTranslation("adduser.msg3")
            _mes4 = xlt.GetTranslation("adduser.msg4")
            _mes5 = xlt.GetTranslation("adduser.msg5")
            _mes6 = xlt.GetTranslation("adduser.msg6")
            Form_bar2.Button_cancel.Text = xlt.GetTranslation("button_cancel")
            Form_bar2.Button_ok.Text = xlt.GetTranslation("button_ok")
        Catch ex As Exception
        End Try
    End Sub
    Private Sub barInitialize()
        Form_bar2.Text = "Template Builder for Word"
        Form_bar2.ProgressBar_bar.Minimum = 0
        Form_bar2.ProgressBar_bar.Maximum = 10
        Form_bar2.ProgressBar_bar.Value = 0
        Form_bar2.ProgressBar_bar.Visible = False
    End Sub
    ''' <summary>
    ''' The steps run on the UI thread, so Update and DoEvents let the bar repaint between them;
    ''' steps past 10 are ignored.
    ''' </summary>
    Private Sub barCountup()
        If Form_bar2.ProgressBar_bar.Value = 0 Then
            Form_bar2.ProgressBar_bar.Visible = True
        End If
        If Form_bar2.ProgressBar_bar.Value < 10 Then
            Form_bar2.ProgressBar_bar.Increment(1)
        End If
        Form_bar2.ProgressBar_bar.Update()
        Application.DoEvents()
        System.Threading.Thread.Sleep(100)
    End Sub
    Private Sub barHide()
        ' Fills the bar whatever value was reached: installer takes five steps and Uninstaller
        ' four before this.
        Form_bar2.ProgressBar_bar.Value = 10
        System.Threading.Thread.Sleep(100)
        Form_bar2.ProgressBar_bar.Visible = False
    End Sub

    ''' <summary>
    ''' TB_WORK_DIR is written first, so TBPath, built later in patch4VISTA, places its tmp folder
    ''' under the new work directory.
    ''' </summary>
    Private Sub installer()
        Try

            Form_bar2.Label_bar.Text = _mes2
            Form_bar2.ShowDialog()
            If Not Form_bar2.Ret Then
                Return
            End If
            Form_bar2.Label_bar.Text = _mes6
            Form_bar2.Button_cancel.Enabled = False
            Form_bar2.Button_ok.Enabled = False
            ' Shown modeless with both buttons disabled, so the steps below run while the form
            ' stays on screen.
            Form_bar2.Show()

            barCountup()

            Logger.startup()

            Dim reg As New TBRegistry()
            reg.setWorkPath(getUserTBWorkPath)

            reg.copyInstallDir()

            barCountup()
            reg.createSettings()
            reg.createProperties()

            ' CREATION_STATUS holds "1" while keys are written and returns to "0" at the end, or
            ' in the handler if a step throws.
            reg.setStatus("1")

            barCountup()

            Dim reg2 As New SELNORIARegistry()
            reg2.setWorkPath(getUserSELNORIAWorkPath)

            barCountup()

            'Patch for Windows Vista
            patch4VISTA()
            barCountup()

            reg.setStatus("0")

            barHide()
            Form_bar2.Hide()

            Form_bar2.Label_bar.Text = _mes3
            Form_bar2.Button_cancel.Enabled = False
            Form_bar2.Button_ok.Enabled = True
            Form_bar2.ShowDialog()
        Catch ex As Exception
            ' TBRegistry methods log their own errors, so this handler mainly catches failures
            ' from the form, TBPath or the MSInstaller calls, and still resets the status.
            Dim reg As New TBRegistry()
            reg.setStatus("0")
            Form_bar2.Hide()
            Logger.Write("installer: " + ex.Message)
        End Try
    End Sub
    Private Sub Uninstaller()
        Try

            Form_bar2.Label_bar.Text = _mes4
            Form_bar2.ShowDialog()
            If Not Form_bar2.Ret Then
                Return
            End If
            Form_bar2.Label_bar.Text = _mes6
            Form_bar2.Button_cancel.Enabled = False
            Form_bar2.Button_ok.Enabled = False
            Form_bar2.Show()
            barCountup()

            Dim reg As New TBRegistry()
            ' Marked before the keys are removed; no matching reset to "0" follows on this path.
            reg.setStatus("1")
            Logger.startup()

            barCountup()

            barCountup()
            reg.deleteUserRegistries()
            barCountup()

            Dim reg2 As New SELNORIARegistry()
            reg2.deleteUserRegistries()

            barHide()
            Form_bar2.Hide()

            Form_bar2.Label_bar.Text = _mes5
            Form_bar2.Button_cancel.Enabled = False
            Form_bar2.Button_ok.Enabled = True
            Form_bar2.ShowDialog()

        Catch ex As Exception
            Logger.Write(ex.Message)
            barHide()
        End Try
    End Sub

    Private Sub sleeper()
        System.Threading.Thread.Sleep(1000)
        barCountup()
        System.Threading.Thread.Sleep(1000)
        barCountup()
        System.Threading.Thread.Sleep(1000)
        barCountup()
    End Sub


    Private Sub createDir(ByVal pDir As String)
        Try
            System.IO.Directory.CreateDirectory(pDir)
            Logger.Write("Dir: " + pDir)

        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the copy completed; the target is removed first and then overwritten.
    ''' </summary>
    Private Function copyFile(ByVal pFrom As String, ByVal pTo As String)
        Dim ret As Boolean = False
        Try

            deleteFile(pTo)
            System.IO.File.Copy(pFrom, pTo, True)
            Logger.Write("From: " + pFrom)
            Logger.Write("To: " + pTo)
            ret = True
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try

        Return ret
    End Function

    Private Sub deleteFile(ByVal pPath As String)
        Try
            ' File.Delete does not throw for a missing file, so only an existing one is logged,
            ' while the delete is attempted either way.
            If System.IO.File.Exists(pPath) Then
                Logger.Write("Delete: " + pPath)
            End If
            System.IO.File.Delete(pPath)
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
    End Sub

    Private Function checkWordExec() As Boolean
        Dim res1 As Boolean = False
        Try
            Dim myProcesses() As Process = Process.GetProcessesByName("WINWORD")
            If myProcesses.Length > 0 Then
                res1 = True
                Return res1
            End If
        Catch ex As Exception
            ' On an error listing processes, the message is shown and False comes back, so the run
            ' goes on as if none were open.
            MessageBox.Show(ex.Message)
        End Try
        Return res1
    End Function
    Function getUserTBWorkPath() As String
        Dim ret As String = ""
        Try
            Dim strPath As String
            ' On failure "" is returned, and installer stores that as TB_WORK_DIR, so the next run
            ' again treats the user as not set up.
            strPath = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            ret = strPath + "\Oracle\BIPublisher\TemplateBuilderforWord"
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
        Return ret
    End Function
    Function getUserSELNORIAWorkPath() As String
        Dim ret As String = ""
        Try
            Dim strPath As String
            strPath = System.Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
            ret = strPath + "\Oracle\BIPublisher\TemplateBuilderforExcel"
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
        Return ret
    End Function

    Sub patch4VISTA()
        Dim ret As Boolean = False
        Dim osInfo As OperatingSystem
        osInfo = Environment.OSVersion
        ' Only Win32NT version 6.0 goes on; any other system returns with nothing copied or run.
        If osInfo.Platform = PlatformID.Win32NT _
          AndAlso osInfo.Version.Major = 6 AndAlso osInfo.Version.Minor = 0 _
        Then
            ret = True
        End If
        If Not ret Then
            Return
        End If
        Dim file1 As String
        Dim file2 As String
        Dim file1To As String
        Dim file2To As String
        Dim dirFrom As String
        Dim dirTo As String
        Dim TBHome As String

        ' Built outside the try, so a missing machine path key throws here and ends installer
        ' through its handler.
        Dim objtbp As New TBPath
        TBHome = objtbp.getTBHome
        dirTo = objtbp.getTMPPath
        objtbp.createTmpDirectory()

        ' Both packages are copied from a folder beside the home directory into the user's tmp
        ' folder, run there, then deleted.
        dirFrom = TBHome + "\..\DotNetInstallFiles\KB908002"
        file1 = dirFrom + "\extensibilityMSM.msi"
        file2 = dirFrom + "\lockbackRegKey.msi"
        file1To = dirTo + "\extensibilityMSM.msi"
        file2To = dirTo + "\lockbackRegKey.msi"
        Try
            copyFile(file1, file1To)
            copyFile(file2, file2To)
            MSInstaller.runMSWinInstaller2(file1To)
            MSInstaller.runMSWinInstaller2(file2To)
            deleteFile(file1To)
            deleteFile(file2To)
        Catch ex As Exception
            Logger.Write(ex.Message)
        End Try
    End Sub
End Class
