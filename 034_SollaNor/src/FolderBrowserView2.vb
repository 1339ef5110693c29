' Shows a dialog for choosing a destination folder and typing a new report name, then creates a
' report that references an existing one through BipPublicSC. checkStatus runs on every text
' change, tree selection and node click, and enables OK only when the name is non-empty, contains
' none of the listed characters, and a node is selected. OK builds the new path, asks the server
' for that report's definition, and keeps the dialog open if it already exists. Otherwise it
' returns DialogResult.OK, after which the caller uses createReferencedReport. Setup order matches
' FolderBrowserView, and setTranslator must run first for the messages to have text.
Imports TBXDOServiceGateway
Imports TelvaNia
Imports FenvoNix

Public Class FolderBrowserView2
    Implements Translatable
    Private appInfo As ApplicationInfo = Nothing
    Private username As String = Nothing
    Private password As String = Nothing
    Private reportServerLocation As String = Nothing
    Private reportServerWebDir As String = Nothing
    Private gatewayProxy As Client = Nothing
    Private reportServiceClass As String
    Private folderNavigationClass As String
    Private selectedFolderPath As String
    Private treeUtil As FolderTreeUtil = Nothing

    ''' <summary>
    ''' These are filled by setTranslator. Until then, MessageBox shows empty text.
    ''' </summary>
    Private _reportalreadyexist_mes As String = ""
    Private _charnotallowed_mes As String = ""
    Private _reportcreated_mes As String = ""

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' The folder is stored before the existence check, so it stays set even when the duplicate
        ' message keeps the dialog open.
        selectedFolderPath = TreeView1.SelectedNode.Tag
        Logger.log("ReportBrowserView Selected folder: " & selectedFolderPath)


        ' For example, folder "/Sales" and name "Q1" give "/Sales/Q1.xdo".
        Dim new_reportPath As String = selectedFolderPath & "/" & TextBox_reportname.Text & "." & "xdo"
        Dim xdobis As New BipPublicSC
        ' BipPublicSC gets the gateway's proxy, NTLM when the gateway reports it, the raw web
        ' directory (not the endpoint) and the credentials. createReferencedReport repeats the
        ' same setup.
        xdobis.proxy = gatewayProxy.getProxy
        If gatewayProxy.isNTML() Then
            xdobis.setNTLM()
        End If
        xdobis.Server = reportServerWebDir
        xdobis.UserId = username
        xdobis.Passwd = password

        Dim rDef = xdobis.getReportDefinition2(new_reportPath)
        Dim title As String = rDef.title
        ' A non-empty title on the returned definition means the report exists. An empty title is
        ' treated as a free name.
        If Not title = "" Then
            Logger.log("BipPublicSC createReport already exists: " & new_reportPath)
            MessageBox.Show(_reportalreadyexist_mes)
            ' Leaving DialogResult unset keeps the dialog open so the user can pick another name.
            Return
        End If


        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        ' Cleared so that a later createReferencedReport returns "".
        selectedFolderPath = ""
        Me.Close()

    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        reportServiceClass = "oracle.xdo.service.report.ReportService"
        folderNavigationClass = "oracle.xdo.service.report.FolderNavigationService"
        selectedFolderPath = ""
    End Sub
    Public Sub setImageList(ByVal il As ImageList)

        TreeView1.ImageList = il
        ' Index 2 is used for unselected nodes and index 0 for the selected node, both counted in
        ' the caller's list.
        TreeView1.ImageIndex = 2
        TreeView1.SelectedImageIndex = 0
    End Sub
    Public Sub setAppInfo(ByVal anAppInfo As ApplicationInfo)
        Me.appInfo = anAppInfo
    End Sub
    Public Function getAssemblyVersion() As String
        Dim executingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Dim executingAssemblyName As Reflection.AssemblyName = executingAssembly.GetName()
        Dim version As String = executingAssemblyName.Version.ToString()
        Return version
    End Function
    Public Function getAssemblyLocation() As String
        Dim executingAssembly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
        Return executingAssembly.Location
    End Function
    Public Sub setGatewayProxy(ByVal aProxy As Object)
        gatewayProxy = aProxy
    End Sub
    Public Sub setUsername(ByVal aUsername As String)
        Me.username = aUsername
    End Sub
    Public Sub setPassword(ByVal aPassword As String)
        Me.password = aPassword
    End Sub
    Public Sub setReportServerWebDir(ByVal webDir As String)
        Logger.log("ReportBrowserView setReportServerWebDir: " & webDir)
        reportServerWebDir = webDir
        ' Throws NullReferenceException if setAppInfo has not been called yet.
        reportServerLocation = appInfo.getReportServerEndpoint(reportServerWebDir)
        Logger.log("ReportBrowserView report server location is: " & reportServerLocation)
    End Sub
    Public Function getSelectedFolderPath() As String
        Return selectedFolderPath
    End Function
    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator
        Me.Text = translator.GetTranslation("select_report_folder")
        OK_Button.Text = translator.GetTranslation("select_folder")
        Cancel_Button.Text = translator.GetTranslation("cancel")
        Label1.Text = translator.GetTranslation("report_name")
        If translator.isRTL() Then
            TreeView1.RightToLeft = Windows.Forms.RightToLeft.Yes
            TreeView1.RightToLeftLayout = True
        Else
            TreeView1.RightToLeft = Windows.Forms.RightToLeft.No
            TreeView1.RightToLeftLayout = False
        End If

        ' Loads the duplicate, bad-character and created messages shown elsewhere in this form.
        _reportalreadyexist_mes = translator.GetTranslation("msg3")
        _charnotallowed_mes = translator.GetTranslation("msg5")
        _reportcreated_mes = translator.GetTranslation("msg6")

    End Sub
    Public Sub refreshDirectoryTree()
        On Error GoTo ERROR_HANDLER

        treeUtil = New FolderTreeUtil(Me, TreeView1, gatewayProxy, username, password, reportServerLocation, folderNavigationClass, Nothing, reportServerWebDir)

        Exit Sub
ERROR_HANDLER:
        Logger.log("FolderBrowserView Refresh directory tree error: " & Err.Description)
        Logger.logError(Err)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Uses the folder stored by OK and the current text box name. It returns the new path, or ""
    ''' when no folder is set or any exception occurs; exceptions are logged.
    ''' </summary>
    Public Function createReferencedReport(ByVal referencedReportPath As String) As String

        Try
            If selectedFolderPath = Nothing Or selectedFolderPath = "" Then
                Return ""
            End If

            Dim xdobis As New BipPublicSC
            xdobis.proxy = gatewayProxy.getProxy
            If gatewayProxy.isNTML() Then
                xdobis.setNTLM()
            End If
            xdobis.Server = reportServerWebDir
            xdobis.UserId = username
            xdobis.Passwd = password

            ' The success message appears only when the returned path is non-empty.
            Dim new_report_path As String = xdobis.createReport(TextBox_reportname.Text, selectedFolderPath, referencedReportPath, "", "")
            If new_report_path.Length > 0 Then
                MessageBox.Show(_reportcreated_mes)
            End If
            Return new_report_path
        Catch exc As Exception
            Logger.log("FolderBrowserView2 createReferencedReport: " & exc.Message)
        End Try

        Return ""

    End Function

    Private Sub checkStatus()
        ' OK is enabled first and then disabled by any failing check. The first bad character
        ' found shows the message and stops; for example, "Q1/Total" hits "/". The message repeats
        ' on each keystroke, selection or click while the bad character remains.
        If TextBox_reportname.Text.Length > 0 Then
            OK_Button.Enabled = True
            ' Chr(34) and Chr(39) are the double and single quote. "/" is excluded because the
            ' name is joined to the folder with "/".
            Dim badCharacters() As Char = {"~"c, "!"c, "@"c, "#"c, "$"c, "%"c, "^"c, "&"c, "*"c, "("c, ")"c, "+"c, "`"c, "="c, "{"c, "}"c, "["c, "]"c, "|"c, ":"c, ";"c, Chr(34), Chr(39), "\"c, "<"c, ">"c, "?"c, ","c, "/"c}
            For Each ch As Char In badCharacters
                If TextBox_reportname.Text.IndexOf(ch) > -1 Then
                    MessageBox.Show(_charnotallowed_mes)
                    OK_Button.Enabled = False
                    Return
                End If

            Next

            ' Selection is checked only after the name passes the character test.
            If TreeView1.SelectedNode Is Nothing Then
                OK_Button.Enabled = False
            End If
        Else
            OK_Button.Enabled = False
        End If

    End Sub

    Private Sub TextBox_reportname_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox_reportname.TextChanged
        checkStatus()
    End Sub

    Private Sub TreeView1_AfterSelect(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        checkStatus()
    End Sub

    ''' <summary>
    ''' Clicks rerun the same check as selection changes.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        checkStatus()
    End Sub
End Class
