' Provides a browsing panel for picking a report, a layout template or a data model from a report
' server. Tree selection calls refreshListView3 to fill listView1 with the folder's contents.
' Choosing a report loads its templates into ListView2 through syncReportModelWithPath and
' addInspectionItemsForSelectedReport. The open or create actions store the outcome in
' selectedReportPath, reportInspectionTarget and selectedTemplateLocale for the caller to read
' back, then dispose the parent form. The setters for appInfo, translator, gateway proxy,
' credentials and web dir must run before refreshDirectoryTree, because every server call is built
' from those fields.
Imports TelvaNia
Imports TBXDOReportModel
Imports FenvoNix
Imports TBXDOServiceGateway

Public Class ReportBrowserView
    Implements Translatable

    ''' <summary>
    ''' Key into itemHeaderLabels and createNewItemLabels, and a value compared with
    ''' reportInspectionTargetType to pick which template rows ListView2 lists.
    ''' </summary>
    Public Shared TEMPLATE_FILES_TARGET As String = "template files"
    Public Shared EXCEL_FILES_TARGET As String = "excel files"

    ''' <summary>
    ''' Pixel width given to each column that syncInspectionTargetHeader adds to ListView2.
    ''' </summary>
    Public Shared ITEM_COLUMN_HEADER_WIDTH As Integer = 100

    Private appInfo As ApplicationInfo
    Private username As String
    Private password As String
    Private reportServerLocation As String
    Private reportServerWebDir As String

    ''' <summary>
    ''' Supplies the web proxy and the NTLM flag to every directory service built in
    ''' refreshListView3; it is also passed on to the tree, folder-browser, connection-picker and
    ''' report-model helpers.
    ''' </summary>
    Private gatewayProxy As Client

    ''' <summary>
    ''' The service and navigation class strings start with the first workspace's values in New.
    ''' ToolStripComboBox1_SelectedIndexChanged replaces them. openSelectedReport and
    ''' listView1_SelectedIndexChanged compare reportServiceClass to pick how a report path is
    ''' built.
    ''' </summary>
    Private reportServiceClass As String
    Private folderNavigationClass As String

    Private templateGenerated As Boolean
    Private newTemplatePath As String
    Private newTemplateLocale As String
    ''' <summary>
    ''' The result handed to the caller. It is set by openSelectedReport, openSelectedTemplate, a
    ''' data-model selection and createReferencedReport2, and cancelButton_Click sets it back to
    ''' Nothing.
    ''' </summary>
    Private selectedReportPath As String
    ''' <summary>
    ''' Path of the report currently highlighted in listView1. openSelectedTemplate copies it into
    ''' selectedReportPath.
    ''' </summary>
    Private activatedReportPath As String
    Private generateReportingTemplate As Boolean
    Private reportModel As Report
    ''' <summary>
    ''' Name of the ListView2 row that was opened, which is "&lt;New&gt;" for the create-new row.
    ''' Cancel resets it to Nothing.
    ''' </summary>
    Private reportInspectionTarget As String
    Private reportInspectionTargetType As String

    ''' <summary>
    ''' Filled by setTranslator only. Both target keys point at the same header list object.
    ''' </summary>
    Private itemHeaderLabels As Dictionary(Of String, List(Of String))
    Private createNewItemLabels As Dictionary(Of String, String)

    ''' <summary>
    ''' Saved window display flags keyed by property name. RestoreWordAppState writes them back to
    ''' the hosted document's window and then empties the dictionary.
    ''' </summary>
    Private wordAppState As Dictionary(Of String, Boolean)
    Private selectedPreviewZoomFactorItem As ToolStripMenuItem

    Private ieRegistrySettings As Dictionary(Of String, Object)
    ''' <summary>
    ''' Becomes True only after refreshDirectoryTree succeeds. A workspace change reloads the tree
    ''' only while this is True.
    ''' </summary>
    Private directoryTreeInitialized As Boolean
    Private cachedTranslator As XliffTranslator
    Private connectionKey As String
    Private treeUtil As FolderTreeUtil
    Private selectedTemplateLocale As String = ""

    Public Sub New()


        Logger.log("new ReportBrowserView")
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        Me.directoryTreeInitialized = False
        ' Every connection field starts as Nothing. The caller's setters must run before any
        ' server call.
        Me.gatewayProxy = Nothing
        Me.username = Nothing
        Me.password = Nothing
        Me.reportServerLocation = Nothing
        Me.reportServerWebDir = Nothing
        Me.templateGenerated = False
        Me.newTemplatePath = Nothing
        Me.newTemplateLocale = Nothing
        Me.appInfo = Nothing
        Me.selectedReportPath = Nothing
        Me.activatedReportPath = Nothing
        Me.generateReportingTemplate = True
        Me.reportModel = Nothing
        Me.reportInspectionTarget = Nothing
        Me.connectionKey = Nothing

        Me.treeUtil = Nothing
        Me.itemHeaderLabels = New Dictionary(Of String, List(Of String))
        Me.createNewItemLabels = New Dictionary(Of String, String)
        Me.wordAppState = New Dictionary(Of String, Boolean)
        ' The page-width zoom entry is the zoom choice selected at start.
        Me.selectedPreviewZoomFactorItem = Me.PageWidthToolStripMenuItem

        ' The third split container starts with its second panel hidden.
        Me.SplitContainer3.Panel2Collapsed = True

        ' Defaults that match the first workspace entry. The same values are set again when that
        ' entry is chosen in the combo box.
        reportServiceClass = "oracle.xdo.service.report.ReportService"
        folderNavigationClass = "oracle.xdo.service.report.FolderNavigationService"

    End Sub


    Public Function getReportInspectionTarget() As String
        Dim retVal As String = Me.reportInspectionTarget
        Return retVal

    End Function

    Public Function getSelectedTemplateLocale() As String
        Return Me.selectedTemplateLocale
    End Function

    ''' <summary>
    ''' Switching the target rebuilds ListView2's columns at once. Before setTranslator has filled
    ''' the labels, the rebuild does nothing.
    ''' </summary>
    Public Sub setReportInspectionTargetType(ByVal type As String)
        Me.reportInspectionTargetType = type
        Me.syncInspectionTargetHeader()
        If (Me.reportInspectionTargetType = ReportBrowserView.EXCEL_FILES_TARGET) Then
        End If

    End Sub


    Public Sub syncInspectionTargetHeader()

        ' Nothing to show until setTranslator has stored the translated headers. This also covers
        ' calls made before a translator exists.
        If itemHeaderLabels.Count = 0 Then
            Return
        End If

        Dim htmlHeaderLabels As Dictionary(Of String, List(Of String)) = itemHeaderLabels

        ' The Dictionary indexer throws KeyNotFoundException for any type other than the two
        ' target constants. Because of that, reportInspectionTargetType must hold one of them.
        Dim headers As List(Of String) = htmlHeaderLabels(reportInspectionTargetType)
        If Not headers Is Nothing Then
            ListView2.Columns.Clear()
            For Each label As String In headers
                ' Each column's key is its label in lower case, for example "Output Formats" gives
                ' the key "output formats".
                ListView2.Columns.Add(label.ToLower(), label,
                                      ReportBrowserView.ITEM_COLUMN_HEADER_WIDTH)
            Next
        End If
    End Sub

    Public Sub SetGeneratingReportingTemplate(ByVal flag As Boolean)
        Me.generateReportingTemplate = flag
    End Sub

    Public Sub setAppInfo(ByVal anAppInfo As ApplicationInfo)
        Me.appInfo = anAppInfo
    End Sub

    Public Function getAssemblyVersion() As String
        Dim version As String = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
        Return version
    End Function

    Public Function getAssemblyLocation() As String
        Dim location As String = System.Reflection.Assembly.GetExecutingAssembly().Location
        Return location
    End Function

    ''' <summary>
    ''' Run this once and after setAppInfo. It reads appInfo, and a second call would make
    ''' Dictionary.Add reject the keys it already holds.
    ''' </summary>
    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator
        ' The translator is cached before the combo items are added. Setting SelectedIndex below
        ' fires the workspace handler, which reads cachedTranslator.
        Me.cachedTranslator = translator
        Me.workspaceLabel.Text = translator.GetTranslation("workspace")
        Me.workspaceTypeComboBox.Items.Add(translator.GetTranslation("xml_publisher"))
        Me.workspaceTypeComboBox.Items.Add(translator.GetTranslation("oracle_bi"))
        Me.workspaceTypeComboBox.Items.Add(translator.GetTranslation("discoverer"))
        ' This raises ToolStripComboBox1_SelectedIndexChanged, which sets the service classes for
        ' the first entry. The directory tree is not reloaded because directoryTreeInitialized is
        ' still False.
        Me.workspaceTypeComboBox.SelectedIndex = 0

        Me.viewAsComboBox.Text = translator.GetTranslation("view_as")
        Me.upButton.Text = translator.GetTranslation("up")
        Me.largeIconsToolStripMenuItem.Text = translator.GetTranslation("large_icons")
        Me.smallIconsToolStripMenuItem.Text = translator.GetTranslation("small_icons")
        Me.listToolStripMenuItem.Text = translator.GetTranslation("list")
        Me.detailsToolStripMenuItem.Text = translator.GetTranslation("details")
        Me.tilesToolStripMenuItem.Text = translator.GetTranslation("tiles")
        Me.previewLabel.Text = translator.GetTranslation("preview")
        Me.showPreviewButton.Text = translator.GetTranslation("show")
        Me.ToolStripDropDownButton1.Text = translator.GetTranslation("zoom")
        Me.PageWidthToolStripMenuItem.Text = translator.GetTranslation("page_width")
        Me.TextWidthToolStripMenuItem.Text = translator.GetTranslation("text_width")
        Me.WholePageToolStripMenuItem.Text = translator.GetTranslation("whole_page")
        Me.reportsLabel.Text = translator.GetTranslation("reports")
        Me.layoutTemplatesLabel.Text = translator.GetTranslation("layout_templates")
        Me.openReportButton.Text = translator.GetTranslation("open_report")
        Me.openLayoutTemplateButton.Text = translator.GetTranslation("open_layout_template")
        Me.cancelButton.Text = translator.GetTranslation("cancel")
        Me.CreateReportButton.Text = translator.GetTranslation("create_report")
        Me.previewPaneLoadingLabel.Text = translator.GetTranslation("loading")

        ' The groups "folders", "reports" and "datamodel" must exist on listView1.
        ' refreshListView3 puts items into them by these same keys, and an absent key would leave
        ' the indexer returning Nothing.
        Dim groups As ListViewGroupCollection = Me.listView1.Groups
        groups("folders").Header = translator.GetTranslation("folders")
        groups("reports").Header = translator.GetTranslation("reports")
        groups("datamodel").Header = translator.GetTranslation("datamodel")
        Dim columns As ListView.ColumnHeaderCollection = Me.listView1.Columns
        columns(0).Text = translator.GetTranslation("name")
        columns(1).Text = translator.GetTranslation("type")
        columns(2).Text = translator.GetTranslation("modified")

        ' One header list for both targets, in the order of the sub-items that
        ' addInspectionItemsForSelectedReport writes: name, type, locale, output formats.
        Dim itemHeaders As List(Of String) = New List(Of String)()
        itemHeaders.Add(translator.GetTranslation("name"))
        itemHeaders.Add(translator.GetTranslation("type"))
        itemHeaders.Add(translator.GetTranslation("locale"))
        itemHeaders.Add(translator.GetTranslation("output_formats"))

        Me.itemHeaderLabels.Add(ReportBrowserView.TEMPLATE_FILES_TARGET, itemHeaders)
        Me.itemHeaderLabels.Add(ReportBrowserView.EXCEL_FILES_TARGET, itemHeaders)

        Me.createNewItemLabels.Add(ReportBrowserView.TEMPLATE_FILES_TARGET,
                                   translator.GetTranslation("click_here_to_create_new_layout_template"))
        Me.createNewItemLabels.Add(ReportBrowserView.EXCEL_FILES_TARGET,
                                   translator.GetTranslation("click_here_to_create_new_excel_template"))

        Dim appName As String = Me.appInfo.GetApplicationName()
        ' One exact application name selects the template-file target. Any other name, or a
        ' different case, selects the excel target.
        If (appName = "Analyzer For Word") Then
            Me.setReportInspectionTargetType(ReportBrowserView.TEMPLATE_FILES_TARGET)
        Else
            Me.setReportInspectionTargetType(ReportBrowserView.EXCEL_FILES_TARGET)
        End If

        ' The translator's current locale is kept as the locale for a newly generated template.
        Me.newTemplateLocale = translator.getCurrentLocale()

        ' Right-to-left languages mirror the tree and both list views. Otherwise all three are set
        ' back to left-to-right, so a later translator can undo an earlier setting.
        If translator.isRTL() Then
            Me.treeView1.RightToLeft = RightToLeft.Yes
            Me.treeView1.RightToLeftLayout = True
            Me.listView1.RightToLeft = RightToLeft.Yes
            Me.listView1.RightToLeftLayout = True
            Me.ListView2.RightToLeft = RightToLeft.Yes
            Me.ListView2.RightToLeftLayout = True
        Else
            Me.treeView1.RightToLeft = RightToLeft.No
            Me.treeView1.RightToLeftLayout = False
            Me.listView1.RightToLeft = RightToLeft.No
            Me.listView1.RightToLeftLayout = False
            Me.ListView2.RightToLeft = RightToLeft.No
            Me.ListView2.RightToLeftLayout = False
        End If

        ' The translated word is used to build the "<...>" caption of the create-new row in
        ' ListView2.
        _newStr = translator.GetTranslation("new")
    End Sub

    Public Function isTemplateGenerated() As Boolean
        Dim generated As Boolean = Me.templateGenerated
        Return generated
    End Function

    Public Function getNewTemplatePath() As String
        Dim path As String = Me.newTemplatePath
        Return path
    End Function

    Public Sub setGatewayProxy(ByVal aProxy As Object)
        ' Any object that is not a Client makes CType throw InvalidCastException here.
        Me.gatewayProxy = CType(aProxy, Client)
    End Sub

    Public Sub setUsername(ByVal aUsername As String)
        Me.username = aUsername
    End Sub

    Public Sub setPassword(ByVal aPassword As String)
        Me.password = aPassword
    End Sub

    ''' <summary>
    ''' Needs appInfo first, because the endpoint is worked out from the web dir by appInfo.
    ''' </summary>
    Public Sub setReportServerWebDir(ByVal webDir As String)
        Logger.log("ReportBrowserView setReportServerWebDir: " + webDir)
        Me.reportServerWebDir = webDir
        Me.reportServerLocation = Me.appInfo.getReportServerEndpoint(Me.reportServerWebDir)
        Logger.log("ReportBrowserView report server location is: " + Me.reportServerLocation)
    End Sub


    Public Function getSelectedReportPath() As String
        Dim path As String = Me.selectedReportPath
        Return path
    End Function

    Public Sub removeTilesSupport()
        Me.viewAsComboBox.DropDownItems.Remove(Me.tilesToolStripMenuItem)
    End Sub


    Public Sub refreshDirectoryTree()

        On Error GoTo ErrorHandler
        ' The tree view, its parent and all connection settings go to FolderTreeUtil. The current
        ' folderNavigationClass and connectionKey decide which workspace is browsed.
        treeUtil = New FolderTreeUtil(Me.Parent, Me.treeView1,
                Me.gatewayProxy, Me.username, Me.password,
                Me.reportServerLocation,
                folderNavigationClass, connectionKey, Me.reportServerWebDir)


        Me.directoryTreeInitialized = True
        Return

' On failure the flag stays as it was, and the cursor is set back to the default.
ErrorHandler:
        Logger.log("ReportBrowserView Refresh directory tree error: " + Err.Description)
        Logger.logError(Err)
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub


    ''' <summary>
    ''' Clears listView1 first, so a Nothing path leaves the list empty. Any exception is logged and
    ''' ends the fill at the item where it happened.
    ''' </summary>
    Public Sub refreshListView3(ByVal fullPath As String)
        Try
            Logger.log("refreshListView3 start")
            Me.listView1.Items.Clear()
            If fullPath Is Nothing Then
                Return
            End If

            ' A fresh directory client per call, loaded with the current proxy, NTLM mode, web dir
            ' and credentials.
            Dim dirService As BipPublicSC = New BipPublicSC
            dirService.proxy = Me.gatewayProxy.getProxy
            If Me.gatewayProxy.isNTML Then
                dirService.setNTLM()
            End If
            dirService.Server = Me.reportServerWebDir
            dirService.UserId = Me.username
            dirService.Passwd = Me.password

            Dim fis As List(Of FolderItem) = dirService.getFolderContents2(fullPath)

            Logger.log("fis.Count: " & fis.Count.ToString())

            For Each fi As FolderItem In fis
                Dim listViewGroupKey As String = "folders"
                Dim imageListIndex As Integer = 0
                Dim type As String = fi.type.ToLower()
                Dim displayName As String = fi.displayname
                Dim itemDisplayType As String
                Dim itemPath As String
                ' The server's absolute path is used when given. Otherwise the path is built as
                ' parent plus name, for example "/Finance" and "Q1.xdo" give "/Finance/Q1.xdo".
                If (fi.absolutepath <> "") Then
                    itemPath = fi.absolutepath
                Else
                    itemPath = fullPath + "/" + fi.displayname
                End If

                If (type = "report") Then
                    itemDisplayType = cachedTranslator.GetTranslation("xmlp_report")
                    ' The ".xdo" suffix is dropped for display and for the item Name, so "Q1.xdo"
                    ' shows as "Q1". openSelectedReport and listView1_SelectedIndexChanged add
                    ' ".xdo" back when building the default-service path.
                    If displayName.EndsWith(".xdo") Then
                        displayName =
                                displayName.Substring(0,
                                                      displayName.Length - ".xdo".Length)
                    End If
                    imageListIndex = 1
                    listViewGroupKey = "reports"
                ElseIf type = "folder" Then
                    If (itemPath.EndsWith(".rtf")) Then
                        'skipping folder items with rtf extension
                        Continue For
                    End If

                    ' Folders whose names fail FolderTreeUtil.IsValidName are left out of the
                    ' list.
                    If Not FolderTreeUtil.IsValidName(displayName) Then
                        Continue For
                    End If

                    itemDisplayType = cachedTranslator.GetTranslation("folder")
                    imageListIndex = 0
                    listViewGroupKey = "folders"
                ElseIf type = "datamodel" Then
                    imageListIndex = 3
                    itemDisplayType = cachedTranslator.GetTranslation("datamodel")
                    listViewGroupKey = "datamodel"
                Else
                    ' An unrecognised type keeps image 0 and the "folders" group. Activating such
                    ' an item therefore follows the folder branch of openSelectedReport.
                    itemDisplayType = "Unknown"
                End If

                Dim listItemDetails As String() = {displayName, itemDisplayType, fi.lastmodified}
                Dim listItem As Object = New ListViewItem(listItemDetails, imageListIndex)
                listItem.Name = displayName
                ' Tag carries the full item path worked out above. Data-model selection and the
                ' discoverer branch of openSelectedReport read it.
                listItem.Tag = itemPath
                Dim listViewGroup As ListViewGroup = Me.listView1.Groups(listViewGroupKey)
                listItem.Group = listViewGroup
                Me.listView1.Items.Add(listItem)
            Next


        Catch exp As Exception
            Logger.log("ReportBrowserView2 Refresh List View Error: " & exp.Message)
        End Try

    End Sub


    ''' <summary>
    ''' A new folder disables all three action buttons and empties the template list before the
    ''' contents load. The folder path comes from the node's Tag.
    ''' </summary>
    Private Sub treeView1_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles treeView1.AfterSelect
        Me.openReportButton.Enabled = False
        Me.CreateReportButton.Enabled = False
        Me.ListView2.Items.Clear()
        Me.openLayoutTemplateButton.Enabled = False
        Dim folderPath As String = CStr(Me.treeView1.SelectedNode.Tag)

        Logger.log("ReportBrowserView Selected folder: " + folderPath)

        refreshListView3(folderPath)

    End Sub

    ''' <summary>
    ''' Shows the folder browser for a report built on the data model whose path
    ''' listView1_SelectedIndexChanged stored in selectedReportPath. A dialog result other than OK
    ''' returns "" and leaves everything as it was. On success the new report path replaces
    ''' selectedReportPath and the host form is disposed. Exceptions are logged and give back
    ''' whatever reportName held at that point.
    ''' </summary>
    Public Function createReferencedReport2() As String
        Dim reportName As String = ""
        Try

            Using fbv As FolderBrowserView2 = New FolderBrowserView2
                fbv.setAppInfo(Me.appInfo)
                fbv.setGatewayProxy(Me.gatewayProxy)
                fbv.setUsername(Me.username)
                fbv.setPassword(Me.password)
                fbv.setReportServerWebDir(Me.reportServerWebDir)
                fbv.setTranslator(Me.cachedTranslator)
                fbv.refreshDirectoryTree()
                fbv.setImageList(Me.SmallFolderImages)
                fbv.ShowDialog()
                If Not (fbv.DialogResult = System.Windows.Forms.DialogResult.OK) Then
                    Return ""
                End If
                reportName = fbv.createReferencedReport(Me.selectedReportPath)
                Me.selectedReportPath = reportName
                fbv.Dispose()
                Me.RestoreWordAppState()
                Me.ParentForm.Dispose()
            End Using

        Catch exp As Exception
            Logger.log("ReportBrowserView createReferencedReport2: " + exp.Message)
        End Try

        Return reportName

    End Function

    ''' <summary>
    ''' Shows the folder browser and returns whatever its createReferencedReport yields for the
    ''' chosen folder. The result is returned whatever the dialog result was, so callers must handle
    ''' an empty value.
    ''' </summary>
    Public Function createReferencedReport(ByVal reportName As String,
            ByVal referencedReportPath As String) As String
        Dim report As String

        Using fbv As FolderBrowserView = New FolderBrowserView
            fbv.setAppInfo(Me.appInfo)
            fbv.setGatewayProxy(Me.gatewayProxy)
            fbv.setUsername(Me.username)
            fbv.setPassword(Me.password)
            fbv.setReportServerWebDir(Me.reportServerWebDir)
            fbv.setTranslator(Me.cachedTranslator)
            fbv.refreshDirectoryTree()
            fbv.ShowDialog()

            report =
                    fbv.createReferencedReport(reportName, referencedReportPath, Me.connectionKey, Me.folderNavigationClass)
        End Using
        Return report

    End Function

    ''' <summary>
    ''' A folder item moves the tree selection, which reloads the list through
    ''' treeView1_AfterSelect. A report item works out the report path, keeps it in
    ''' selectedReportPath, restores the window state and disposes the host form.
    ''' </summary>
    Public Sub openSelectedReport()

        Logger.log("openSelectedReport start")
        On Error GoTo ErrorHandler
        If Me.listView1.SelectedItems.Count > 0 Then

            Dim item As ListViewItem = Me.listView1.SelectedItems(0)
            Dim groupName = item.Group.Name
            If groupName = "folders" Then
                Dim selectedTreeNode As TreeNode = Me.treeView1.SelectedNode
                Dim selectedItemText As String = item.Text
                selectedTreeNode.Expand()
                ' Nodes.Find matches node keys, not text. This step only works when child nodes
                ' are keyed by the same name the list item shows; with no match the method returns
                ' without any change.
                Dim nodes = selectedTreeNode.Nodes.Find(selectedItemText, False)
                Dim targetNode As TreeNode
                If nodes.Length > 0 Then
                    targetNode = nodes(0)
                Else
                    targetNode = Nothing
                    Return
                End If
                Me.treeView1.SelectedNode = targetNode
            ElseIf groupName = "reports" Then
                Dim selectedTreeNode As TreeNode = Me.treeView1.SelectedNode
                Dim selectedReportName As String = Me.listView1.SelectedItems(0).Name
                ' For the default service the path is folder plus name plus ".xdo", for example
                ' Tag "/Shared/Sales" and "Q1" give "/Shared/Sales/Q1.xdo".
                If (reportServiceClass = "oracle.xdo.service.report.ReportService") Then
                    Logger.log("openSelectedReport REPORT_SERVICE_CLASS")
                    Dim existingPath As String = CStr(selectedTreeNode.Tag)
                    activatedReportPath = existingPath + "/" + selectedReportName + ".xdo"
                Else
                    If reportInspectionTargetType = ReportBrowserView.TEMPLATE_FILES_TARGET Then
                        Logger.log("openSelectedReport TEMPLATE_FILES_TARGET")
                        Dim existingPath As String = CStr(selectedTreeNode.Tag)
                        Dim targetPath As String = existingPath + "/" + selectedReportName
                        ' For the discoverer service the item's own Tag path is used instead of
                        ' tree path plus name.
                        If (reportServiceClass = "oracle.xdo.service.report.disco.DiscoReportService") Then
                            Dim reportFolder As String = CStr(item.Tag)
                            activatedReportPath = createReferencedReport(selectedReportName, reportFolder)
                        Else
                            activatedReportPath = createReferencedReport(selectedReportName, targetPath)
                        End If

                        ' An empty result stops here, so the form stays open and
                        ' selectedReportPath is not changed.
                        If activatedReportPath = "" Then Return
                    Else
                        Dim existingPath As String = CStr(selectedTreeNode.Tag)
                        ' Other workspaces in the excel target pass the plain path through
                        ' FolderTreeUtil.appendConnectionKeyToReportPath together with the chosen
                        ' connection key.
                        activatedReportPath =
                                FolderTreeUtil.appendConnectionKeyToReportPath(existingPath + "/" + selectedReportName,
                                                                               Me.connectionKey)
                    End If
                End If

                ' Items at the root give a doubled leading slash, for example Tag "/" and "Q1"
                ' give "//Q1.xdo". This call turns that into "/Q1.xdo".
                activatedReportPath = Me.checkReportonTop(activatedReportPath)

                Me.selectedReportPath = activatedReportPath
                Logger.log("ReportBrowserView open report: " + Me.selectedReportPath)

                Me.RestoreWordAppState()
                Me.ParentForm.Dispose()
            End If
        End If
        Logger.log("openSelectedReport end")
        Return

ErrorHandler:
        Logger.log("ReportBrowserView Open Selected Report Error: " + Err.Description)
        Logger.logError(Err)
    End Sub

    Private Sub listView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles listView1.ItemActivate
        On Error GoTo ErrorHandler
        Me.openSelectedReport()

        Return

ErrorHandler:
        Logger.log("ReportBrowserView Item Activate Error: " + Err.Description)
        Logger.logError(Err)
    End Sub

    ''' <summary>
    ''' Sets listView1's view from the clicked entry's Name and unchecks the other four view
    ''' entries.
    ''' </summary>
    Private Sub viewAsComboBox_DropDownItemClicked(ByVal sender As Object,
            ByVal e As ToolStripItemClickedEventArgs) Handles viewAsComboBox.DropDownItemClicked

        Dim clickedMenuItem As ToolStripMenuItem = CType(e.ClickedItem, ToolStripMenuItem)
        If clickedMenuItem.Name = "largeIconsToolStripMenuItem" Then
            Me.listView1.View = View.LargeIcon
            Me.smallIconsToolStripMenuItem.Checked = False
            Me.listToolStripMenuItem.Checked = False
            Me.detailsToolStripMenuItem.Checked = False
            Me.tilesToolStripMenuItem.Checked = False
        ElseIf clickedMenuItem.Name = "smallIconsToolStripMenuItem" Then
            Me.listView1.View = View.SmallIcon
            Me.largeIconsToolStripMenuItem.Checked = False
            Me.listToolStripMenuItem.Checked = False
            Me.detailsToolStripMenuItem.Checked = False
            Me.tilesToolStripMenuItem.Checked = False
        ElseIf clickedMenuItem.Name = "detailsToolStripMenuItem" Then
            Me.listView1.View = View.Details
            Me.largeIconsToolStripMenuItem.Checked = False
            Me.smallIconsToolStripMenuItem.Checked = False
            Me.listToolStripMenuItem.Checked = False
            Me.tilesToolStripMenuItem.Checked = False
        ElseIf clickedMenuItem.Name = "listToolStripMenuItem" Then
            Me.listView1.View = View.List
            Me.largeIconsToolStripMenuItem.Checked = False
            Me.smallIconsToolStripMenuItem.Checked = False
            Me.detailsToolStripMenuItem.Checked = False
            Me.tilesToolStripMenuItem.Checked = False
        ElseIf clickedMenuItem.Name = "tilesToolStripMenuItem" Then
            Me.listView1.View = View.Tile
            Me.largeIconsToolStripMenuItem.Checked = False
            Me.smallIconsToolStripMenuItem.Checked = False
            Me.listToolStripMenuItem.Checked = False
            Me.detailsToolStripMenuItem.Checked = False
        End If
        Application.DoEvents()
        If clickedMenuItem.Checked Then
            clickedMenuItem.Checked = False
        End If
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Selecting the parent node fires treeView1_AfterSelect, which loads the parent folder. At a
    ''' root node or with no selection, nothing happens.
    ''' </summary>
    Private Sub upButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles upButton.Click
        Dim selectedNode As TreeNode = Me.treeView1.SelectedNode
        If Not selectedNode Is Nothing Then
            Dim parentNode As TreeNode = selectedNode.Parent
            If Not parentNode Is Nothing Then
                Me.treeView1.SelectedNode = parentNode
            End If
        End If
    End Sub


    ''' <summary>
    ''' Creates reportModel once and copies in the current connection settings. Later workspace
    ''' changes reach it only through the service-class setters in the combo handler. Each call
    ''' loads the given path and clears the template selection to -1. On an error the error is
    ''' logged and Nothing is returned.
    ''' </summary>
    Public Function syncReportModelWithPath(ByVal aReportPath As String) As Report
        On Error GoTo ErrorHandler

        If Me.reportModel Is Nothing Then
            Me.reportModel = New Report
            Me.reportModel.setReportServiceClass(Me.reportServiceClass)
            Me.reportModel.setFolderNavigationClass(Me.folderNavigationClass)
            Me.reportModel.setAppInfo(Me.appInfo)
            Me.reportModel.setGatewayProxy(Me.gatewayProxy)
            Me.reportModel.setReportServerWebDir(reportServerWebDir)
            Me.reportModel.setUsername(Me.username)
            Me.reportModel.setPassword(Me.password)
        End If
        Me.reportModel.loadReport(aReportPath)
        Me.reportModel.setSelectedTemplateIndex(-1)
        Return Me.reportModel

ErrorHandler:
        Logger.log("Sync Report Model with Path Error: " + Err.Description)
        Logger.logError(Err)
    End Function

    ''' <summary>
    ''' The model is loaded outside the Try, and syncReportModelWithPath handles its own errors. The
    ''' rows below read whatever template list the model then holds.
    ''' </summary>
    Private Sub addInspectionItemsForSelectedReport(ByVal aReportPath As String)
        Logger.log("addInspectionItemsForSelectedReport reportInspectionTargetType: " + Me.reportInspectionTargetType)
        Me.syncReportModelWithPath(aReportPath)
        Try

            If (Me.reportInspectionTargetType = ReportBrowserView.TEMPLATE_FILES_TARGET) Then
                ' The create-new row comes first and is added even when the report has no
                ' templates. Its locale sub-item is "", so opening it leaves
                ' selectedTemplateLocale empty.
                Dim newItems(5) As String
                newItems(0) = "<" + _newStr + ">"

                newItems(1) = Me.createNewItemLabels(ReportBrowserView.TEMPLATE_FILES_TARGET)
                newItems(2) = ""
                newItems(3) = ""
                newItems(4) = ""
                Dim newItem = New ListViewItem(newItems, 0)
                ' openSelectedTemplate copies this Name into reportInspectionTarget, so the caller
                ' sees "<New>" for this row.
                newItem.Name = "<New>"
                Dim listViewGroup As ListViewGroup = Me.ListView2.Groups("templates")
                newItem.Group = listViewGroup
                Me.ListView2.Items.Add(newItem)
                Dim reportTempCount As Integer = Me.reportModel.getReportTemplateCount()
                If (reportTempCount = 0) Then
                    Return
                End If

                For i As Integer = 0 To reportTempCount - 1
                    Dim reportTemplate As ReportTemplate = Me.reportModel.getReportTemplateAtIndex(i)
                    Dim outputFormatList As String = ""
                    Dim numFormats As Integer = reportTemplate.getFormatCount()
                    ' Format labels are joined with ", " and no trailing separator, for example
                    ' two formats PDF and HTML give "PDF, HTML".
                    For j As Integer = 0 To numFormats - 1
                        outputFormatList = outputFormatList + reportTemplate.getFormatLabel(j)
                        If (j <> numFormats - 1) Then outputFormatList = outputFormatList + ", "
                    Next
                    Dim templateType As String = reportTemplate.getTemplateType()
                    ' Only templates of type "rtf" are listed for this target. Other types are
                    ' skipped quietly.
                    If (templateType = "rtf") Then
                        Dim templateDetails(5) As String
                        templateDetails(0) = reportTemplate.getName()
                        templateDetails(1) = templateType
                        templateDetails(2) = reportTemplate.getLocale()
                        templateDetails(3) = outputFormatList
                        newItem = New ListViewItem(templateDetails, 0)
                        newItem.Name = reportTemplate.getName()
                        newItem.Group = listViewGroup
                        Me.ListView2.Items.Add(newItem)
                    End If
                Next i
            ElseIf Me.reportInspectionTargetType = ReportBrowserView.EXCEL_FILES_TARGET Then
                ' The excel target has no create-new row, and it lists only templates of type
                ' "excel" with an empty formats column.
                Dim listViewGroup As ListViewGroup = Me.ListView2.Groups("excelReports")
                Dim reportTempCount As Integer = Me.reportModel.getReportTemplateCount()
                If (reportTempCount = 0) Then
                    Return
                End If

                For i As Integer = 0 To reportTempCount - 1
                    Dim excelTemplate As String() = New String(5) {}
                    Dim reportTemplate As ReportTemplate = Me.reportModel.getReportTemplateAtIndex(i)
                    Dim templateType As String = reportTemplate.getTemplateType()
                    Logger.log("addInspectionItemsForSelectedReport templateType: " + templateType)
                    If (templateType = "excel") Then
                        Dim templateName As String = reportTemplate.getName()
                        Logger.log("addInspectionItemsForSelectedReport templateName: " + templateName)
                        excelTemplate(0) = templateName
                        excelTemplate(1) = templateType
                        excelTemplate(2) = reportTemplate.getLocale()
                        excelTemplate(3) = ""
                        Dim newItem As ListViewItem = New ListViewItem(excelTemplate, 0)
                        newItem.Name = templateName
                        newItem.Group = listViewGroup
                        Me.ListView2.Items.Add(newItem)
                    End If
                Next
            End If

        Catch exp As Exception
            Logger.log("addInspectionItemsForSelectedReport: " + exp.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Drops one slash when the path begins with "//". The shortened value is taken from
    ''' activatedReportPath, not from the argument, so callers pass that same field.
    ''' </summary>
    Private Function checkReportonTop(ByVal ppath As Object) As String
        Dim path As String = CStr(ppath)
        If path.StartsWith("//") Then
            path = Me.activatedReportPath.Substring(1)
        End If
        Return path

    End Function

    ''' <summary>
    ''' Any change blanks the preview, disables the template buttons and empties ListView2 before
    ''' the new selection is handled. Navigating to about:blank also clears the model's template
    ''' selection.
    ''' </summary>
    Private Sub listView1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listView1.SelectedIndexChanged
        On Error GoTo ErrorHandler
        Me.ListView2.Items.Clear()
        Me.openLayoutTemplateButton.Enabled = False
        Me.CreateReportButton.Enabled = False
        Me.BrowserNavigate("about:blank")
        If Me.listView1.SelectedItems.Count > 0 Then

            Dim item As ListViewItem = Me.listView1.SelectedItems(0)
            Dim groupName = item.Group.Name
            If groupName = "reports" Then
                Dim selectedTreeNode As TreeNode = Me.treeView1.SelectedNode
                Dim selectedReportName As String = Me.listView1.SelectedItems(0).Name
                ' Builds the highlighted report's path the same way openSelectedReport does. The
                ' path is kept in activatedReportPath, and the report's templates are listed
                ' without closing the form.
                If (reportServiceClass = "oracle.xdo.service.report.ReportService") Then
                    Dim existingPath As String = CStr(selectedTreeNode.Tag)
                    activatedReportPath = existingPath + "/" + selectedReportName + ".xdo"
                Else
                    Dim existingPath As String = CStr(selectedTreeNode.Tag)
                    activatedReportPath =
                            FolderTreeUtil.appendConnectionKeyToReportPath(existingPath + "/" + selectedReportName,
                                                                           Me.connectionKey)
                End If
                activatedReportPath = Me.checkReportonTop(activatedReportPath)
                Logger.log("ReportBrowserView activated report: " + Me.activatedReportPath)
                Me.addInspectionItemsForSelectedReport(Me.activatedReportPath)
                Me.openReportButton.Enabled = True
            Else
                Me.openReportButton.Enabled = False
                ' A data model enables Create Report and stores its full Tag path in
                ' selectedReportPath. createReferencedReport2 passes that path on as its input.
                If (groupName = "datamodel") Then
                    Me.CreateReportButton.Enabled = True
                    item = Me.listView1.SelectedItems(0)
                    Me.selectedReportPath = CStr(item.Tag)
                End If

            End If
        Else
            Me.openReportButton.Enabled = False
        End If
        Return

ErrorHandler:
        Logger.log("ReportBrowserView Item Selected Error: " + Err.Description)
        Logger.logError(Err)
    End Sub

    ''' <summary>
    ''' Takes the first selected ListView2 row. Its Name becomes reportInspectionTarget, the
    ''' highlighted report becomes selectedReportPath, and the third sub-item becomes
    ''' selectedTemplateLocale. The window state is then restored and the host form disposed.
    ''' </summary>
    Public Sub openSelectedTemplate()
        On Error GoTo ErrorHandler
        If Me.ListView2.SelectedItems.Count <= 0 Then Return
        Dim item As ListViewItem = Me.ListView2.SelectedItems(0)
        Me.reportInspectionTarget = item.Name
        Me.selectedReportPath = Me.activatedReportPath
        Dim locale As ListViewItem.ListViewSubItem = item.SubItems(2)
        Me.selectedTemplateLocale = locale.Text
        Logger.log("report inspection target is: " & Me.reportInspectionTarget)
        Me.RestoreWordAppState()
        Me.ParentForm.Dispose()
        Return

ErrorHandler:
        Logger.log("ReportBrowserView Open Template Error Error: " + Err.Description)
        Logger.logError(Err)
    End Sub

    Private Sub ListView2_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.ItemActivate
        On Error GoTo ErrorHandler
        Me.openSelectedTemplate()
        Return

ErrorHandler:
        Logger.log("ReportBrowserView ListView2 Activation Error: " + Err.Description)
        Logger.logError(Err)
    End Sub


    ''' <summary>
    ''' Window settings are restored before leaving the current document. After the load completes,
    ''' navigating to about:blank clears the model's template index and disables zoom.
    ''' </summary>
    Public Sub BrowserNavigate(ByVal url As String)
        Me.RestoreWordAppState()
        Me.WebBrowser1.Navigate(url)
        Application.DoEvents()
        ' ReadyState 4 is WebBrowserReadyState.Complete. The loop has no upper bound and returns
        ' only once the control reports complete. Each pass pumps messages, so other handlers of
        ' this control can run while a navigation is pending. A browser without an ActiveX
        ' instance (Mono) throws NotSupportedException: there is nothing to wait for.
        Try
            While Not Me.WebBrowser1.ActiveXInstance.ReadyState = 4
                Logger.log("ready state is: " & Me.WebBrowser1.ActiveXInstance.ReadyState)
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            End While
        Catch ex As NotSupportedException
        End Try

        If Not Me.reportModel Is Nothing Then
            If (url = "about:blank") Then
                Me.reportModel.setSelectedTemplateIndex(-1)
                Me.ToolStripDropDownButton1.Enabled = False
            End If
        End If
    End Sub

    Private Sub ListView2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.SelectedIndexChanged
        checkItemInspectionTargetSelection()
    End Sub

    ''' <summary>
    ''' The open-template button is enabled exactly while a ListView2 row is selected.
    ''' </summary>
    Public Sub checkItemInspectionTargetSelection()
        Logger.log("checkItemInspectionTargetSelection start ")
        Logger.log("reportInspectionTargetType :" + Me.reportInspectionTargetType)

        If Me.ListView2.SelectedItems.Count > 0 Then
            Me.openLayoutTemplateButton.Enabled = True
        Else
            Me.openLayoutTemplateButton.Enabled = False
        End If
    End Sub


    ''' <summary>
    ''' Nothing happens when there is no ActiveX browser, no saved state, no document, or an HTML
    ''' document. Otherwise the seven saved flags are written back to the hosted document's active
    ''' window and the state is cleared.
    ''' </summary>
    Public Sub RestoreWordAppState()
        On Error GoTo ErrorHandler

        If Me.WebBrowser1.ActiveXInstance Is Nothing Then Return
        ' VB's Or does not short-circuit, so TypeName runs even when Document is Nothing.
        ' TypeName(Nothing) returns "Nothing", which causes no error.
        If (Me.wordAppState.Count = 0 Or
            Me.WebBrowser1.ActiveXInstance.Document Is Nothing Or
            TypeName(WebBrowser1.ActiveXInstance.Document) = "HTMLDocumentClass") Then Return


        Logger.log("type name is: " + TypeName(WebBrowser1.ActiveXInstance.Document))
        Dim wordDoc As Object = WebBrowser1.ActiveXInstance.Document
        Dim wordApp As Object = wordDoc.Application
        Dim wordWindow As Object = wordApp.ActiveWindow
        Dim wordView As Object = wordApp.ActiveWindow.View

        ' A key absent from wordAppState throws KeyNotFoundException. The handler below then
        ' clears the state, so the restore is not tried again.
        wordWindow.ActivePane.DisplayRulers = Me.wordAppState("DisplayRulers")
        wordWindow.DisplayHorizontalScrollBar =
                Me.wordAppState("DisplayHorizontalScrollBar")
        wordWindow.DisplayVerticalScrollBar = Me.wordAppState("DisplayVerticalScrollBar")
        wordWindow.DisplayLeftScrollBar = Me.wordAppState("DisplayLeftScrollBar")

        wordWindow.DisplayVerticalRuler =
                Me.wordAppState("DisplayVerticalRuler")
        wordWindow.DisplayRightRuler =
                Me.wordAppState("DisplayRightRuler")
        wordWindow.DisplayScreenTips = Me.wordAppState("DisplayScreenTips")
        Me.wordAppState.Clear()
        Return

ErrorHandler:
        Me.wordAppState.Clear()
        Logger.log("Restore word app state error: " & Err.Description)

        Logger.logError(Err)
    End Sub

    Private Sub ToolStripDropDownButton1_DropDownItemClicked(ByVal sender As Object,
            ByVal e As ToolStripItemClickedEventArgs) Handles ToolStripDropDownButton1.DropDownItemClicked

    End Sub

    Private Sub showPreviewButton_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles showPreviewButton.CheckedChanged

    End Sub

    Public Sub restoreAppState()
        Me.RestoreWordAppState()
    End Sub

    ''' <summary>
    ''' The translated text of the selected entry picks the service and navigation classes. Only the
    ''' first workspace shows the second panel of SplitContainer2. Switching resets connectionKey,
    ''' and only the discoverer choice asks for a catalog connection.
    ''' </summary>
    Private Sub ToolStripComboBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles workspaceTypeComboBox.SelectedIndexChanged
        If Me.workspaceTypeComboBox.Text = Me.cachedTranslator.GetTranslation("xml_publisher") Then
            reportServiceClass = "oracle.xdo.service.report.ReportService"
            folderNavigationClass = "oracle.xdo.service.report.FolderNavigationService"
            Me.SplitContainer2.Panel2Collapsed = False
            connectionKey = Nothing
        ElseIf Me.workspaceTypeComboBox.Text = Me.cachedTranslator.GetTranslation("oracle_bi") Then
            reportServiceClass = "oracle.xdo.service.report.saw.SawReportService"
            folderNavigationClass = "oracle.xdo.service.report.saw.SawFolderNavigationService"
            Me.SplitContainer2.Panel2Collapsed = True
            connectionKey = Nothing
        ElseIf Me.workspaceTypeComboBox.Text = Me.cachedTranslator.GetTranslation("discoverer") Then
            reportServiceClass = "oracle.xdo.service.report.disco.DiscoReportService"
            folderNavigationClass = "oracle.xdo.service.report.disco.DiscoFolderNavigationService"
            Me.SplitContainer2.Panel2Collapsed = True
            Dim catalogConnection As String
            Dim cpform As ConnectionPickerForm = New ConnectionPickerForm
            cpform.setAppInfo(Me.appInfo)
            cpform.setGatewayProxy(gatewayProxy)
            cpform.setUsername(Me.username)
            cpform.setPassword(Me.password)
            cpform.setReportServerWebDir(reportServerWebDir)
            cpform.setFolderNavigationClass(folderNavigationClass)
            cpform.setTranslator(Me.cachedTranslator)
            cpform.loadConnections()
            cpform.ShowDialog()
            catalogConnection = cpform.getSelectedConnectionKey()
            cpform.Dispose()
            ' An empty or Nothing choice in the picker leaves connectionKey at the value it held
            ' before.
            If Not (catalogConnection = Nothing Or catalogConnection = "") Then
                connectionKey = catalogConnection
            End If
        End If
        ' An existing report model follows the new service classes. Its other settings stay as
        ' first copied.
        If Not reportModel Is Nothing Then
            reportModel.setReportServiceClass(reportServiceClass)
            reportModel.setFolderNavigationClass(folderNavigationClass)
        End If
        ' Once the tree exists it is rebuilt for the new workspace, and both lists are emptied so
        ' no items from the old workspace stay on screen.
        If directoryTreeInitialized Then
            refreshDirectoryTree()
            Me.listView1.Items.Clear()
            Me.ListView2.Items.Clear()
        End If

    End Sub

    Private Sub openLayoutTemplateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openLayoutTemplateButton.Click
        Me.openSelectedTemplate()
    End Sub

    Private Sub openReportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles openReportButton.Click
        Me.openSelectedReport()
    End Sub

    ''' <summary>
    ''' Clears both results so the caller's getters return Nothing. The window state is restored,
    ''' the browser and the parent control are disposed, and pending messages are pumped several
    ''' times.
    ''' </summary>
    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        Me.selectedReportPath = Nothing
        Me.reportInspectionTarget = Nothing
        Me.restoreAppState()
        Me.WebBrowser1.Dispose()
        Me.Parent.Dispose()
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()
        System.Windows.Forms.Application.DoEvents()

    End Sub

    Private Sub CreateReportButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CreateReportButton.Click
        Me.createReferencedReport2()
    End Sub

    ''' <summary>
    ''' Set in setTranslator and read when the create-new row is built. It is Nothing until a
    ''' translator is set.
    ''' </summary>
    Private _newStr As String
End Class
