<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportBrowserView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ListViewGroup1 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Folders", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup2 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Reports", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup3 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Datamodel", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup4 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Templates", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewGroup5 As System.Windows.Forms.ListViewGroup = New System.Windows.Forms.ListViewGroup("Excel Reports", System.Windows.Forms.HorizontalAlignment.Left)
        Dim ListViewItem1 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Template 1", 0)
        Dim ListViewItem2 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Template 2", 0)
        Dim ListViewItem3 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Template 3", 0)
        Dim ListViewItem4 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Template 4", 0)
        Dim ListViewItem5 As System.Windows.Forms.ListViewItem = New System.Windows.Forms.ListViewItem("Template 5", 0)
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportBrowserView))
        Me.splitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.treeView1 = New System.Windows.Forms.TreeView()
        Me.SmallFolderImages = New System.Windows.Forms.ImageList(Me.components)
        Me.toolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.workspaceLabel = New System.Windows.Forms.ToolStripLabel()
        Me.workspaceTypeComboBox = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer3 = New System.Windows.Forms.SplitContainer()
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.listView1 = New System.Windows.Forms.ListView()
        Me.nameCol = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.typeCol = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.modifiedCol = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LargeFolderImages = New System.Windows.Forms.ImageList(Me.components)
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.reportsLabel = New System.Windows.Forms.ToolStripLabel()
        Me.ListView2 = New System.Windows.Forms.ListView()
        Me.LargeDetailImages = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.openLayoutTemplateButton = New System.Windows.Forms.Button()
        Me.openReportButton = New System.Windows.Forms.Button()
        Me.CreateReportButton = New System.Windows.Forms.Button()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.layoutTemplatesLabel = New System.Windows.Forms.ToolStripLabel()
        Me.previewPaneLoadingLabel = New System.Windows.Forms.Label()
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.toolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.upButton = New System.Windows.Forms.ToolStripButton()
        Me.viewAsComboBox = New System.Windows.Forms.ToolStripDropDownButton()
        Me.largeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.smallIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.listToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.detailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.previewLabel = New System.Windows.Forms.ToolStripLabel()
        Me.showPreviewButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PageWidthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TextWidthToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WholePageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        CType(Me.splitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.splitContainer1.Panel1.SuspendLayout()
        Me.splitContainer1.Panel2.SuspendLayout()
        Me.splitContainer1.SuspendLayout()
        Me.toolStrip2.SuspendLayout()
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer3.Panel1.SuspendLayout()
        Me.SplitContainer3.Panel2.SuspendLayout()
        Me.SplitContainer3.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.toolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'splitContainer1
        '
        Me.splitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.splitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.splitContainer1.Name = "splitContainer1"
        '
        'splitContainer1.Panel1
        '
        Me.splitContainer1.Panel1.Controls.Add(Me.treeView1)
        Me.splitContainer1.Panel1.Controls.Add(Me.toolStrip2)
        '
        'splitContainer1.Panel2
        '
        Me.splitContainer1.Panel2.Controls.Add(Me.SplitContainer3)
        Me.splitContainer1.Panel2.Controls.Add(Me.toolStrip1)
        Me.splitContainer1.Size = New System.Drawing.Size(769, 408)
        Me.splitContainer1.SplitterDistance = 202
        Me.splitContainer1.TabIndex = 3
        '
        'treeView1
        '
        Me.treeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.treeView1.ImageIndex = 2
        Me.treeView1.ImageList = Me.SmallFolderImages
        Me.treeView1.Location = New System.Drawing.Point(0, 25)
        Me.treeView1.Name = "treeView1"
        Me.treeView1.PathSeparator = "/"
        Me.treeView1.SelectedImageIndex = 0
        Me.treeView1.Size = New System.Drawing.Size(202, 383)
        Me.treeView1.TabIndex = 1
        '
        'SmallFolderImages
        '
        ImageListFill.fill(Me.SmallFolderImages, resources, "SmallFolderImages")
        Me.SmallFolderImages.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallFolderImages.Images.SetKeyName(0, "xml_folder_small.gif")
        Me.SmallFolderImages.Images.SetKeyName(1, "smallreport.gif")
        Me.SmallFolderImages.Images.SetKeyName(2, "tree_folder2.gif")
        Me.SmallFolderImages.Images.SetKeyName(3, "datamodel_ena.png")
        '
        'toolStrip2
        '
        Me.toolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.workspaceLabel, Me.workspaceTypeComboBox, Me.ToolStripButton1})
        Me.toolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip2.Name = "toolStrip2"
        Me.toolStrip2.Size = New System.Drawing.Size(202, 25)
        Me.toolStrip2.TabIndex = 0
        Me.toolStrip2.Text = "toolStrip2"
        '
        'workspaceLabel
        '
        Me.workspaceLabel.Name = "workspaceLabel"
        Me.workspaceLabel.Size = New System.Drawing.Size(66, 22)
        Me.workspaceLabel.Text = "workspace:"
        Me.workspaceLabel.Visible = False
        '
        'workspaceTypeComboBox
        '
        Me.workspaceTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.workspaceTypeComboBox.Name = "workspaceTypeComboBox"
        Me.workspaceTypeComboBox.Size = New System.Drawing.Size(92, 25)
        Me.workspaceTypeComboBox.Visible = False
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(23, 22)
        Me.ToolStripButton1.Text = "ToolStripButton1"
        Me.ToolStripButton1.Visible = False
        '
        'SplitContainer3
        '
        Me.SplitContainer3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer3.Location = New System.Drawing.Point(0, 25)
        Me.SplitContainer3.Name = "SplitContainer3"
        '
        'SplitContainer3.Panel1
        '
        Me.SplitContainer3.Panel1.Controls.Add(Me.SplitContainer2)
        '
        'SplitContainer3.Panel2
        '
        Me.SplitContainer3.Panel2.Controls.Add(Me.previewPaneLoadingLabel)
        Me.SplitContainer3.Panel2.Controls.Add(Me.WebBrowser1)
        Me.SplitContainer3.Size = New System.Drawing.Size(563, 383)
        Me.SplitContainer3.SplitterDistance = 454
        Me.SplitContainer3.TabIndex = 3
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.listView1)
        Me.SplitContainer2.Panel1.Controls.Add(Me.ToolStrip4)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.ListView2)
        Me.SplitContainer2.Panel2.Controls.Add(Me.FlowLayoutPanel1)
        Me.SplitContainer2.Panel2.Controls.Add(Me.ToolStrip5)
        Me.SplitContainer2.Size = New System.Drawing.Size(454, 383)
        Me.SplitContainer2.SplitterDistance = 180
        Me.SplitContainer2.TabIndex = 2
        '
        'listView1
        '
        Me.listView1.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.listView1.AllowColumnReorder = True
        Me.listView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.nameCol, Me.typeCol, Me.modifiedCol})
        Me.listView1.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewGroup1.Header = "Folders"
        ListViewGroup1.Name = "folders"
        ListViewGroup2.Header = "Reports"
        ListViewGroup2.Name = "reports"
        ListViewGroup3.Header = "Datamodel"
        ListViewGroup3.Name = "datamodel"
        Me.listView1.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup1, ListViewGroup2, ListViewGroup3})
        Me.listView1.HideSelection = False
        Me.listView1.LargeImageList = Me.LargeFolderImages
        Me.listView1.Location = New System.Drawing.Point(0, 25)
        Me.listView1.MultiSelect = False
        Me.listView1.Name = "listView1"
        Me.listView1.ShowGroups = False
        Me.listView1.Size = New System.Drawing.Size(454, 155)
        Me.listView1.SmallImageList = Me.SmallFolderImages
        Me.listView1.TabIndex = 1
        Me.listView1.TileSize = New System.Drawing.Size(200, 80)
        Me.listView1.UseCompatibleStateImageBehavior = False
        Me.listView1.View = System.Windows.Forms.View.Details
        '
        'nameCol
        '
        Me.nameCol.Text = "name"
        Me.nameCol.Width = 158
        '
        'typeCol
        '
        Me.typeCol.Text = "type"
        Me.typeCol.Width = 158
        '
        'modifiedCol
        '
        Me.modifiedCol.Text = "modified"
        Me.modifiedCol.Width = 132
        '
        'LargeFolderImages
        '
        ImageListFill.fill(Me.LargeFolderImages, resources, "LargeFolderImages")
        Me.LargeFolderImages.TransparentColor = System.Drawing.Color.Transparent
        Me.LargeFolderImages.Images.SetKeyName(0, "tree_folder2.gif")
        Me.LargeFolderImages.Images.SetKeyName(1, "report.gif")
        Me.LargeFolderImages.Images.SetKeyName(2, "folder.png")
        Me.LargeFolderImages.Images.SetKeyName(3, "datamodel_lg_qualifier.png")
        '
        'ToolStrip4
        '
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.reportsLabel})
        Me.ToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(454, 25)
        Me.ToolStrip4.TabIndex = 2
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'reportsLabel
        '
        Me.reportsLabel.Name = "reportsLabel"
        Me.reportsLabel.Size = New System.Drawing.Size(44, 22)
        Me.reportsLabel.Text = "reports"
        '
        'ListView2
        '
        Me.ListView2.AllowColumnReorder = True
        Me.ListView2.Dock = System.Windows.Forms.DockStyle.Fill
        ListViewGroup4.Header = "Templates"
        ListViewGroup4.Name = "templates"
        ListViewGroup5.Header = "Excel Reports"
        ListViewGroup5.Name = "excelReports"
        Me.ListView2.Groups.AddRange(New System.Windows.Forms.ListViewGroup() {ListViewGroup4, ListViewGroup5})
        Me.ListView2.HideSelection = False
        Me.ListView2.Items.AddRange(New System.Windows.Forms.ListViewItem() {ListViewItem1, ListViewItem2, ListViewItem3, ListViewItem4, ListViewItem5})
        Me.ListView2.LargeImageList = Me.LargeDetailImages
        Me.ListView2.Location = New System.Drawing.Point(0, 25)
        Me.ListView2.MultiSelect = False
        Me.ListView2.Name = "ListView2"
        Me.ListView2.ShowGroups = False
        Me.ListView2.Size = New System.Drawing.Size(454, 143)
        Me.ListView2.TabIndex = 0
        Me.ListView2.UseCompatibleStateImageBehavior = False
        Me.ListView2.View = System.Windows.Forms.View.Details
        '
        'LargeDetailImages
        '
        ImageListFill.fill(Me.LargeDetailImages, resources, "LargeDetailImages")
        Me.LargeDetailImages.TransparentColor = System.Drawing.Color.Transparent
        Me.LargeDetailImages.Images.SetKeyName(0, "layout_template_large.gif")
        Me.LargeDetailImages.Images.SetKeyName(1, "excel_large.gif")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.cancelButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.openLayoutTemplateButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.openReportButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.CreateReportButton)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 168)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(454, 31)
        Me.FlowLayoutPanel1.TabIndex = 4
        '
        'cancelButton
        '
        Me.cancelButton.AutoSize = True
        Me.cancelButton.Location = New System.Drawing.Point(376, 3)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 27)
        Me.cancelButton.TabIndex = 3
        Me.cancelButton.Text = "cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'openLayoutTemplateButton
        '
        Me.openLayoutTemplateButton.AutoSize = True
        Me.openLayoutTemplateButton.Location = New System.Drawing.Point(220, 3)
        Me.openLayoutTemplateButton.Name = "openLayoutTemplateButton"
        Me.openLayoutTemplateButton.Size = New System.Drawing.Size(150, 27)
        Me.openLayoutTemplateButton.TabIndex = 0
        Me.openLayoutTemplateButton.Text = "open layout template"
        Me.openLayoutTemplateButton.UseVisualStyleBackColor = True
        '
        'openReportButton
        '
        Me.openReportButton.AutoSize = True
        Me.openReportButton.Location = New System.Drawing.Point(122, 3)
        Me.openReportButton.Name = "openReportButton"
        Me.openReportButton.Size = New System.Drawing.Size(92, 27)
        Me.openReportButton.TabIndex = 1
        Me.openReportButton.Text = "open report"
        Me.openReportButton.UseVisualStyleBackColor = True
        '
        'CreateReportButton
        '
        Me.CreateReportButton.Location = New System.Drawing.Point(3, 3)
        Me.CreateReportButton.Name = "CreateReportButton"
        Me.CreateReportButton.Size = New System.Drawing.Size(113, 27)
        Me.CreateReportButton.TabIndex = 4
        Me.CreateReportButton.Text = "Create Report"
        Me.CreateReportButton.UseVisualStyleBackColor = True
        '
        'ToolStrip5
        '
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.layoutTemplatesLabel})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(454, 25)
        Me.ToolStrip5.TabIndex = 1
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'layoutTemplatesLabel
        '
        Me.layoutTemplatesLabel.Name = "layoutTemplatesLabel"
        Me.layoutTemplatesLabel.Size = New System.Drawing.Size(95, 22)
        Me.layoutTemplatesLabel.Text = "layout templates"
        '
        'previewPaneLoadingLabel
        '
        Me.previewPaneLoadingLabel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.previewPaneLoadingLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.previewPaneLoadingLabel.Location = New System.Drawing.Point(0, 0)
        Me.previewPaneLoadingLabel.Name = "previewPaneLoadingLabel"
        Me.previewPaneLoadingLabel.Size = New System.Drawing.Size(105, 383)
        Me.previewPaneLoadingLabel.TabIndex = 1
        Me.previewPaneLoadingLabel.Text = "loading..."
        Me.previewPaneLoadingLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.previewPaneLoadingLabel.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Location = New System.Drawing.Point(0, 0)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.ScrollBarsEnabled = False
        Me.WebBrowser1.Size = New System.Drawing.Size(105, 383)
        Me.WebBrowser1.TabIndex = 0
        '
        'toolStrip1
        '
        Me.toolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.upButton, Me.viewAsComboBox, Me.ToolStripSeparator1, Me.previewLabel, Me.showPreviewButton, Me.ToolStripDropDownButton1})
        Me.toolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.toolStrip1.Name = "toolStrip1"
        Me.toolStrip1.Size = New System.Drawing.Size(563, 25)
        Me.toolStrip1.TabIndex = 0
        Me.toolStrip1.Text = "toolStrip1"
        '
        'upButton
        '
        Me.upButton.Image = CType(resources.GetObject("upButton.Image"), System.Drawing.Image)
        Me.upButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.upButton.Name = "upButton"
        Me.upButton.Size = New System.Drawing.Size(41, 22)
        Me.upButton.Text = "up"
        '
        'viewAsComboBox
        '
        Me.viewAsComboBox.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.viewAsComboBox.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.largeIconsToolStripMenuItem, Me.smallIconsToolStripMenuItem, Me.listToolStripMenuItem, Me.detailsToolStripMenuItem, Me.tilesToolStripMenuItem})
        Me.viewAsComboBox.Image = CType(resources.GetObject("viewAsComboBox.Image"), System.Drawing.Image)
        Me.viewAsComboBox.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.viewAsComboBox.Name = "viewAsComboBox"
        Me.viewAsComboBox.Size = New System.Drawing.Size(58, 22)
        Me.viewAsComboBox.Text = "view as"
        '
        'largeIconsToolStripMenuItem
        '
        Me.largeIconsToolStripMenuItem.CheckOnClick = True
        Me.largeIconsToolStripMenuItem.Name = "largeIconsToolStripMenuItem"
        Me.largeIconsToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.largeIconsToolStripMenuItem.Text = "large icons"
        '
        'smallIconsToolStripMenuItem
        '
        Me.smallIconsToolStripMenuItem.CheckOnClick = True
        Me.smallIconsToolStripMenuItem.Name = "smallIconsToolStripMenuItem"
        Me.smallIconsToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.smallIconsToolStripMenuItem.Text = "small icons"
        '
        'listToolStripMenuItem
        '
        Me.listToolStripMenuItem.CheckOnClick = True
        Me.listToolStripMenuItem.Name = "listToolStripMenuItem"
        Me.listToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.listToolStripMenuItem.Text = "list"
        '
        'detailsToolStripMenuItem
        '
        Me.detailsToolStripMenuItem.Checked = True
        Me.detailsToolStripMenuItem.CheckOnClick = True
        Me.detailsToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.detailsToolStripMenuItem.Name = "detailsToolStripMenuItem"
        Me.detailsToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.detailsToolStripMenuItem.Text = "details"
        '
        'tilesToolStripMenuItem
        '
        Me.tilesToolStripMenuItem.CheckOnClick = True
        Me.tilesToolStripMenuItem.Name = "tilesToolStripMenuItem"
        Me.tilesToolStripMenuItem.Size = New System.Drawing.Size(133, 22)
        Me.tilesToolStripMenuItem.Text = "tiles"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'previewLabel
        '
        Me.previewLabel.Enabled = False
        Me.previewLabel.Name = "previewLabel"
        Me.previewLabel.Size = New System.Drawing.Size(51, 22)
        Me.previewLabel.Text = "preview:"
        Me.previewLabel.Visible = False
        '
        'showPreviewButton
        '
        Me.showPreviewButton.CheckOnClick = True
        Me.showPreviewButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.showPreviewButton.Enabled = False
        Me.showPreviewButton.Image = CType(resources.GetObject("showPreviewButton.Image"), System.Drawing.Image)
        Me.showPreviewButton.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.showPreviewButton.Name = "showPreviewButton"
        Me.showPreviewButton.Size = New System.Drawing.Size(39, 22)
        Me.showPreviewButton.Text = "show"
        Me.showPreviewButton.Visible = False
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PageWidthToolStripMenuItem, Me.TextWidthToolStripMenuItem, Me.WholePageToolStripMenuItem})
        Me.ToolStripDropDownButton1.Enabled = False
        Me.ToolStripDropDownButton1.Image = CType(resources.GetObject("ToolStripDropDownButton1.Image"), System.Drawing.Image)
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(50, 22)
        Me.ToolStripDropDownButton1.Text = "zoom"
        Me.ToolStripDropDownButton1.Visible = False
        '
        'PageWidthToolStripMenuItem
        '
        Me.PageWidthToolStripMenuItem.Checked = True
        Me.PageWidthToolStripMenuItem.CheckOnClick = True
        Me.PageWidthToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.PageWidthToolStripMenuItem.Name = "PageWidthToolStripMenuItem"
        Me.PageWidthToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.PageWidthToolStripMenuItem.Text = "page width"
        '
        'TextWidthToolStripMenuItem
        '
        Me.TextWidthToolStripMenuItem.CheckOnClick = True
        Me.TextWidthToolStripMenuItem.Name = "TextWidthToolStripMenuItem"
        Me.TextWidthToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.TextWidthToolStripMenuItem.Text = "text width"
        '
        'WholePageToolStripMenuItem
        '
        Me.WholePageToolStripMenuItem.CheckOnClick = True
        Me.WholePageToolStripMenuItem.Name = "WholePageToolStripMenuItem"
        Me.WholePageToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.WholePageToolStripMenuItem.Text = "whole page"
        '
        'ReportBrowserView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.splitContainer1)
        Me.Name = "ReportBrowserView"
        Me.Size = New System.Drawing.Size(769, 408)
        Me.splitContainer1.Panel1.ResumeLayout(False)
        Me.splitContainer1.Panel1.PerformLayout()
        Me.splitContainer1.Panel2.ResumeLayout(False)
        Me.splitContainer1.Panel2.PerformLayout()
        CType(Me.splitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.splitContainer1.ResumeLayout(False)
        Me.toolStrip2.ResumeLayout(False)
        Me.toolStrip2.PerformLayout()
        Me.SplitContainer3.Panel1.ResumeLayout(False)
        Me.SplitContainer3.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer3.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.toolStrip1.ResumeLayout(False)
        Me.toolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents splitContainer1 As System.Windows.Forms.SplitContainer
    Private WithEvents treeView1 As System.Windows.Forms.TreeView
    Private WithEvents toolStrip2 As System.Windows.Forms.ToolStrip
    Private WithEvents listView1 As System.Windows.Forms.ListView
    Private WithEvents nameCol As System.Windows.Forms.ColumnHeader
    Private WithEvents typeCol As System.Windows.Forms.ColumnHeader
    Private WithEvents modifiedCol As System.Windows.Forms.ColumnHeader
    Private WithEvents toolStrip1 As System.Windows.Forms.ToolStrip
    Private WithEvents upButton As System.Windows.Forms.ToolStripButton
    Private WithEvents viewAsComboBox As System.Windows.Forms.ToolStripDropDownButton
    Private WithEvents largeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents smallIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents listToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents detailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents LargeFolderImages As System.Windows.Forms.ImageList
    Private WithEvents SmallFolderImages As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView2 As System.Windows.Forms.ListView
    Friend WithEvents LargeDetailImages As System.Windows.Forms.ImageList
    Friend WithEvents SplitContainer3 As System.Windows.Forms.SplitContainer
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents showPreviewButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents previewLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStripDropDownButton1 As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PageWidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TextWidthToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WholePageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents previewPaneLoadingLabel As System.Windows.Forms.Label
    Friend WithEvents workspaceTypeComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents workspaceLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip4 As System.Windows.Forms.ToolStrip
    Friend WithEvents reportsLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents ToolStrip5 As System.Windows.Forms.ToolStrip
    Friend WithEvents layoutTemplatesLabel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents cancelButton As System.Windows.Forms.Button
    Friend WithEvents openLayoutTemplateButton As System.Windows.Forms.Button
    Friend WithEvents openReportButton As System.Windows.Forms.Button
    Friend WithEvents CreateReportButton As System.Windows.Forms.Button
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton


End Class
