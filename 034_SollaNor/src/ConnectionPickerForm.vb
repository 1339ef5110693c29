' Dialog that asks a report server for its list of named connections and lets the user pick one,
' handing back that connection's key. The caller must call setAppInfo before
' setReportServerWebDir, which uses it to work out the endpoint, and must also supply the gateway
' proxy, username and password before loadConnections. loadConnections builds an XML service
' request, posts it through the gateway client, takes the "return" output, inflates it and fills
' the list box with names. A parallel list keeps the keys. Open or Cancel then disposes the form,
' and getSelectedConnectionKey gives the result.
Imports TelvaNia
Imports TBXDOServiceGateway

Public Class ConnectionPickerForm
    Implements Translatable
    Dim appInfo As ApplicationInfo = Nothing
    Dim username As String = Nothing
    Dim password As String = Nothing
    Dim reportServerLocation As String = Nothing          'endpoint to post 
    Dim reportServerWebDir As String = Nothing
    Dim gatewayProxy As Client = Nothing
    ''' <summary>
    ''' Default callable class named in the request; setFolderNavigationClass replaces it.
    ''' </summary>
    Dim folderNavigationClass As String = "oracle.xdo.service.report.FolderNavigationService"
    Dim selectedConnectionKey As String = Nothing
    ''' <summary>
    ''' Kept in the same order as connectionsListBox items, so item i's key is connectionKeys(i).
    ''' </summary>
    Dim connectionKeys As New List(Of String)
    Public Sub New()

        ' This call is required by the designer.
        ' Add any initialization after the InitializeComponent() call.
        InitializeComponent()
    End Sub
    Public Sub setAppInfo(ByVal anAppInfo As ApplicationInfo)
        appInfo = anAppInfo
    End Sub
    Public Function getAssemblyVersion() As String
        Dim aVersion As String = System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
        Return aVersion
    End Function
    Public Function getAssemblyLocation() As String
        Dim location As String = System.Reflection.Assembly.GetExecutingAssembly.Location
        Return location
    End Function

    Public Sub setGatewayProxy(ByVal aProxy As Object)
        gatewayProxy = CType(aProxy, Client)
    End Sub
    Public Sub setUsername(ByVal aUsername As String)
        username = aUsername
    End Sub
    Public Sub setPassword(ByVal aPassword As String)
        password = aPassword
    End Sub
    Public Sub setReportServerWebDir(ByVal webDir As String)
        Logger.log("ReportBrowserView setReportServerWebDir: " & webDir)
        reportServerWebDir = webDir
        ' Throws if setAppInfo has not been called first, because appInfo is still Nothing.
        reportServerLocation = appInfo.getReportServerEndpoint(reportServerWebDir)
        Logger.log("ReportBrowserView report server location is: " & reportServerLocation)
    End Sub
    Public Sub setFolderNavigationClass(ByVal aClass As String)
        folderNavigationClass = aClass
    End Sub
    Public Function getSelectedConnectionKey() As String
        Return selectedConnectionKey
    End Function
    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator
        Me.Text = translator.GetTranslation("select_disco_connection")
        Me.openButton.Text = translator.GetTranslation("select_connection")
        Me.cancelButton.Text = translator.GetTranslation("cancel")
    End Sub
    Public Sub loadConnections()
        ' Any failure below jumps to errorHandler, so the list may be left partly filled.
        On Error GoTo errorHandler
        Cursor = Cursors.WaitCursor
        Logger.log("ConnectionPicker load connections")
        ' Both lists are cleared together so their indices stay aligned across reloads.
        connectionsListBox.Items.Clear()
        connectionKeys.Clear()

        Dim sb As New System.Text.StringBuilder(XMLUtil.XML_HEADER)
        sb.AppendLine("<xdoservice xmlns='http://xmlns.oracle.com/oxp/service'>")
        sb.AppendLine("  <method callable='" & folderNavigationClass & "' name='getConnectionsList'>")
        sb.AppendLine("    <params>")
        'username password
        sb.AppendLine("      <param value='" & XMLUtil.escapeXML(username) & "' />")
        sb.AppendLine("      <param value='" & XMLUtil.escapeXML(password) & "' />")
        sb.AppendLine("      <param value='" & "true" & "' />")
        sb.AppendLine("    </params>")
        sb.AppendLine("  </method>")
        sb.AppendLine("</xdoservice>")

        Dim xdoResponse As String = gatewayProxy.replyToXML(reportServerLocation, sb.ToString)

        Dim respDict As Dictionary(Of String, String) = gatewayProxy.getOutput(xdoResponse)
        ' The method's result sits under the "return" output; if it is absent, the lookup throws
        ' and control goes to the handler.
        xdoResponse = respDict.Item("return")
        xdoResponse = XMLUtil.inflateXML(xdoResponse)

        Logger.log("ConnectionPicker reply: " & xdoResponse)

        Dim xdoReader As New System.IO.StringReader(xdoResponse)
        Dim xmlDoc As New System.Xml.XPath.XPathDocument(xdoReader)
        Dim xmlNav As System.Xml.XPath.XPathNavigator = xmlDoc.CreateNavigator
        Dim nodeIter As System.Xml.XPath.XPathNodeIterator
        ' Each connection element needs name and key children; if one is missing, SelectSingleNode
        ' gives Nothing and .Value throws.
        nodeIter = xmlNav.Select("/connections/connection")
        While (nodeIter.MoveNext)
            Dim connName As String = nodeIter.Current.SelectSingleNode("./name").Value
            Dim connKey As String = nodeIter.Current.SelectSingleNode("./key").Value
            connectionsListBox.Items.Add(connName)
            connectionKeys.Add(connKey)
        End While
        ' Preselecting the first entry lets Open work without a click. An empty reply leaves
        ' SelectedIndex at -1.
        If connectionsListBox.Items.Count > 0 Then
            connectionsListBox.SelectedIndex = 0
        End If
        Cursor = Cursors.Default
        Exit Sub
errorHandler:
        Logger.log("ConnectionPickerForm Load connections error: " & Err.Description)
        Logger.logError(Err)
        Cursor = Cursors.Default
    End Sub
    Private Sub openButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openButton.Click
        ' SelectedIndex is -1 when nothing is chosen, for example after an empty or failed load.
        If connectionsListBox.SelectedIndex <> -1 Then
            selectedConnectionKey = connectionKeys(connectionsListBox.SelectedIndex)
        Else
            selectedConnectionKey = Nothing
        End If
        ' Closes the dialog; the caller reads the chosen key afterwards through
        ' getSelectedConnectionKey.
        Dispose()
    End Sub
    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        ' Cancel always yields Nothing, even if an item was selected.
        selectedConnectionKey = Nothing
        Dispose()
    End Sub
End Class
