' Uploads a resource file to a report path on the report server. Callers set app info before the
' web directory, since setReportServerWebDir resolves the endpoint through it, and set the gateway
' proxy, credentials and report path before uploading. Each upload deflates the bytes and wraps
' them, with the credentials, report path and file name, in an XML service request. That request
' is sent through the gateway, and the "return" value is read from the reply. Errors are logged
' and never raised, so callers get no result.
Imports System.Text

Public Class ReportResourceUploader
    Private appInfo As TelvaNia.ApplicationInfo
    Private gatewayProxy As TBXDOServiceGateway.Client

    Private username As String
    Private password As String

    Private reportServerWebDir As String
    Private reportServerLocation As String

    Private reportPath As String

    Public Sub New()
        appInfo = Nothing
        gatewayProxy = Nothing

        username = Nothing
        password = Nothing

        reportServerWebDir = Nothing
        reportServerLocation = Nothing

        reportPath = Nothing
    End Sub

    Public Sub setAppInfo(ByVal anAppInfo As TelvaNia.ApplicationInfo)
        appInfo = anAppInfo
    End Sub
    Public Sub setGatewayProxy(ByVal aProxy As Object)
        gatewayProxy = aProxy
    End Sub

    Public Sub setUsername(ByVal aUsername As String)
        username = aUsername
    End Sub
    Public Sub setPassword(ByVal aPassword As String)
        password = aPassword
    End Sub

    Public Sub setReportServerWebDir(ByVal webDir As String)
        reportServerWebDir = webDir
        reportServerLocation = appInfo.getReportServerEndpoint(reportServerWebDir)
    End Sub

    Public Sub setReportPath(ByVal aReportPath As String)
        reportPath = aReportPath
    End Sub
    Public Sub uploadNewResourceAsString(ByVal newResourceFileName As String, ByVal resourceContents As String)
        uploadNewResource(newResourceFileName, Encoding.UTF8.GetBytes(resourceContents))
    End Sub
    Public Sub uploadNewResourceFromFile(ByVal newResourceFileName As String, ByVal filePath As String)
        Dim myTmpFilePath As String
        Dim resourceContents As Byte()
        Dim tmpCopied As Boolean = False
        On Error GoTo EH
        ' Names the copy by swapping ".xls" for ".tmp", case-sensitively and at every occurrence:
        ' "book.xls" becomes "book.tmp" and "book.xlsx" becomes "book.tmpx". "data.csv", unchanged
        ' by Replace, becomes "data.csv.tmp".
        myTmpFilePath = Replace(filePath, ".xls", ".tmp")
        If myTmpFilePath = filePath Then myTmpFilePath = filePath & ".tmp"
        TelvaNia.Logger.log("tmp file path is: " & myTmpFilePath)
        ' CopyFile does not overwrite, so a leftover temp file makes this fail; tmpCopied is still
        ' False then and the handler leaves that file alone.
        My.Computer.FileSystem.CopyFile(filePath, myTmpFilePath)
        tmpCopied = True
        resourceContents = My.Computer.FileSystem.ReadAllBytes(myTmpFilePath)
        uploadNewResource(newResourceFileName, resourceContents)
        ' uploadNewResource handles its own errors, so this delete still runs after a failed
        ' upload.
        My.Computer.FileSystem.DeleteFile(myTmpFilePath)
        Return
EH:
        TelvaNia.Logger.log("Upload New Resource from file error: " & Err.Description)
        TelvaNia.Logger.logError(Err)
        If tmpCopied Then deleteTmpFile(myTmpFilePath)
    End Sub
    Private Sub deleteTmpFile(ByVal tmpFilePath As String)
        Try
            My.Computer.FileSystem.DeleteFile(tmpFilePath)
        Catch ex As Exception
            TelvaNia.Logger.log("tmp file delete error: " & ex.Message)
        End Try
    End Sub
    Public Sub uploadNewResource(ByVal newResourceFileName As String, ByVal resourceContents As Byte())
        Dim requestString As String
        Dim resultString As String
        Dim compressedResourceContents As String
        On Error GoTo EH
        compressedResourceContents = TelvaNia.XMLUtil.deflateXMLData(resourceContents)
        TelvaNia.Logger.log("compressed resource size is: " & compressedResourceContents.Length())

        Dim sb As New StringBuilder()
        sb.Append(TelvaNia.XMLUtil.XML_HEADER)
        sb.AppendLine("<xdoservice xmlns='http://xmlns.oracle.com/oxp/service'>")
        sb.AppendLine("  <method callable='oracle.xdo.service.report.saw.SawFolderNavigationService' name='uploadNewResource'>")
        sb.AppendLine("    <params>")
        ' Parameter order is positional: username, password, report path, file name and compressed
        ' contents; each value is escaped for the quoted attribute.
        sb.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(username) & "' />")
        sb.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(password) & "' />")
        sb.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(reportPath) & "' />")
        sb.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(newResourceFileName) & "' />")
        sb.AppendLine("      <param value='" & TelvaNia.XMLUtil.escapeXML(compressedResourceContents) & "' />")
        sb.AppendLine("    </params>")
        sb.AppendLine("  </method>")
        sb.AppendLine("</xdoservice>")
        requestString = sb.ToString()

        resultString = gatewayProxy.replyToXML(reportServerLocation, requestString)
        Dim result As Dictionary(Of String, String)
        result = gatewayProxy.getOutput(resultString)
        Dim rv As String
        ' A reply without a "return" key raises an exception and goes to the handler; any value
        ' other than exactly "true" is logged as an upload error.
        rv = result.Item("return")
        If (rv = "true") Then
            Return
        Else
            TelvaNia.Logger.log("Error on uploading of resource: " & rv)
        End If
        ' Leaving here keeps the success path from falling into the handler below.
        Return
EH:
        TelvaNia.Logger.log("Upload Resource Error: " & Err.Description)
        TelvaNia.Logger.logError(Err)
    End Sub

End Class
