' Shows a Windows Forms dialog where the user picks a report folder from a tree, and can then ask
' the report server, through the gateway client, to create a report in that folder that references
' an existing report. The caller must call setAppInfo before setReportServerWebDir, because the
' endpoint is derived from appInfo. Proxy, credentials and web directory must be set before
' refreshDirectoryTree hands them to FolderTreeUtil. The open button stores the chosen node's Tag
' in selectedFolderPath and the cancel button clears it. createReferencedReport returns "" while
' that field is empty.
Imports TBXDOServiceGateway

Public Class FolderBrowserView
    Implements TelvaNia.Translatable

    Private appInfo As TelvaNia.ApplicationInfo = Nothing
    Private username As String = Nothing
    Private password As String = Nothing
    Private reportServerLocation As String = Nothing
    Private reportServerWebDir As String = Nothing
    ''' <summary>
    ''' The setter takes Object and relies on implicit conversion, so passing something that is not
    ''' a Client fails at run time in setGatewayProxy.
    ''' </summary>
    Private gatewayProxy As Client = Nothing
    Private reportServiceClass As String
    ''' <summary>
    ''' Passed to FolderTreeUtil as the service class used for folder navigation.
    ''' </summary>
    Private folderNavigationClass As String
    ''' <summary>
    ''' An empty value means no folder was chosen. It is set by the open button, cleared by cancel,
    ''' and checked first by createReferencedReport.
    ''' </summary>
    Private selectedFolderPath As String
    Private treeUtil As FolderTreeUtil = Nothing
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        reportServiceClass = "oracle.xdo.service.report.ReportService"
        folderNavigationClass = "oracle.xdo.service.report.FolderNavigationService"
        selectedFolderPath = ""
    End Sub
    Public Sub setAppInfo(ByVal anAppInfo As TelvaNia.ApplicationInfo)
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
        '   Do we want to set the exact web directory here?
        '   This would prevent us from storing other parameters after the /xmlpserver
        '   directory location like /report_post.xdo, right?
        TelvaNia.Logger.log("ReportBrowserView setReportServerWebDir: " & webDir)
        ' The raw web directory is kept for FolderTreeUtil, while the endpoint derived from it is
        ' what XML requests are posted to.
        reportServerWebDir = webDir
        ' Throws NullReferenceException if setAppInfo has not been called yet.
        reportServerLocation = appInfo.getReportServerEndpoint(reportServerWebDir)
        TelvaNia.Logger.log("ReportBrowserView report server location is: " & reportServerLocation)
    End Sub
    Public Function getSelectedFolderPath() As String
        Return selectedFolderPath
    End Function

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator) Implements TelvaNia.Translatable.setTranslator
        Me.Text = translator.GetTranslation("select_report_folder")
        openButton.Text = translator.GetTranslation("select_folder")
        cancelButton.Text = translator.GetTranslation("cancel")
        ' Both properties are set in each branch, so a later left-to-right translator undoes an
        ' earlier right-to-left layout.
        If translator.isRTL() Then
            TreeView1.RightToLeft = Windows.Forms.RightToLeft.Yes
            TreeView1.RightToLeftLayout = True
        Else
            TreeView1.RightToLeft = Windows.Forms.RightToLeft.No
            TreeView1.RightToLeftLayout = False
        End If

    End Sub
    Public Sub refreshDirectoryTree()
        ' Any failure while building the tree is logged and the default cursor is restored instead
        ' of the error propagating. treeUtil keeps its previous value if construction throws.
        On Error GoTo ERROR_HANDLER

        ' Nothing else is called on treeUtil in this class, so the tree work happens in this
        ' constructor call.
        treeUtil = New FolderTreeUtil(Me, TreeView1, gatewayProxy, username, password, reportServerLocation, folderNavigationClass, Nothing, reportServerWebDir)

        Exit Sub

ERROR_HANDLER:
        TelvaNia.Logger.log("FolderBrowserView Refresh directory tree error: " & Err.Description)
        TelvaNia.Logger.logError(Err)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub openButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openButton.Click
        ' The node's Tag holds its folder path. The field stays readable through
        ' getSelectedFolderPath after the form is disposed.
        selectedFolderPath = TreeView1.SelectedNode.Tag
        TelvaNia.Logger.log("ReportBrowserView Selected folder: " & selectedFolderPath)
        Me.Dispose()
    End Sub

    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        selectedFolderPath = ""
        Me.Dispose()
    End Sub

    Public Function createReferencedReport(ByVal reportName As String, ByVal referencedReportPath As String, ByVal connectionKey As String, ByVal fNavigationClass As String) As String
        ' VB treats a Nothing string as "" in =, so both tests match the same cases.
        If selectedFolderPath = Nothing Or selectedFolderPath = "" Then
            Return ""
        End If

        ' Builds a createNewReport call whose params are, in order: username, password, referenced
        ' path with connection key appended, and target folder. Each value is escaped because it
        ' sits in a single-quoted attribute.
        Dim requestXML As New Text.StringBuilder(TelvaNia.XMLUtil.XML_HEADER)
        requestXML.AppendLine("<xdoservice xmlns='http://xmlns.oracle.com/oxp/service'>")

        requestXML.AppendLine("  <method callable='" & TelvaNia.XMLUtil.escapeXML(fNavigationClass) & "' name='createNewReport'>")
        requestXML.AppendLine("    <params>")
        requestXML.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(username) & "' />")
        requestXML.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(password) & "' />")
        requestXML.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(FolderTreeUtil.appendConnectionKeyToReportPath(referencedReportPath, connectionKey)) & "' />")
        requestXML.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(selectedFolderPath) & "' />")
        requestXML.AppendLine("    </params>")
        requestXML.AppendLine("  </method>")
        requestXML.AppendLine("</xdoservice>")

        Dim replyXML As String = gatewayProxy.replyToXML(reportServerLocation, requestXML.ToString)

        ' The reply is parsed into a dictionary, and its "return" entry is the new report path. If
        ' that key is absent, the Dictionary indexer throws KeyNotFoundException.
        Dim reply As Generic.Dictionary(Of String, String) = gatewayProxy.getOutput(replyXML)
        Dim reportPath As String = reply("return")

        Return reportPath
    End Function
End Class
