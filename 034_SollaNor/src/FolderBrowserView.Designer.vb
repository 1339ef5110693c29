<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FolderBrowserView
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FolderBrowserView))
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.SmallFolderImages = New System.Windows.Forms.ImageList(Me.components)
        Me.FlowLayoutPanel1 = New System.Windows.Forms.FlowLayoutPanel()
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.openButton = New System.Windows.Forms.Button()
        Me.FlowLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.ImageIndex = 2
        Me.TreeView1.ImageList = Me.SmallFolderImages
        Me.TreeView1.Location = New System.Drawing.Point(0, 0)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.PathSeparator = "/"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(396, 373)
        Me.TreeView1.TabIndex = 2
        '
        'SmallFolderImages
        '
        ImageListFill.fill(Me.SmallFolderImages, resources, "SmallFolderImages")
        Me.SmallFolderImages.TransparentColor = System.Drawing.Color.Transparent
        Me.SmallFolderImages.Images.SetKeyName(0, "xml_folder_small.gif")
        Me.SmallFolderImages.Images.SetKeyName(1, "smallreport.gif")
        Me.SmallFolderImages.Images.SetKeyName(2, "tree_folder2.gif")
        '
        'FlowLayoutPanel1
        '
        Me.FlowLayoutPanel1.Controls.Add(Me.cancelButton)
        Me.FlowLayoutPanel1.Controls.Add(Me.openButton)
        Me.FlowLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.FlowLayoutPanel1.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlowLayoutPanel1.Location = New System.Drawing.Point(0, 373)
        Me.FlowLayoutPanel1.Name = "FlowLayoutPanel1"
        Me.FlowLayoutPanel1.Size = New System.Drawing.Size(396, 29)
        Me.FlowLayoutPanel1.TabIndex = 3
        '
        'cancelButton
        '
        Me.cancelButton.AutoSize = True
        Me.cancelButton.Location = New System.Drawing.Point(318, 3)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(75, 23)
        Me.cancelButton.TabIndex = 0
        Me.cancelButton.Text = "cancel"
        Me.cancelButton.UseVisualStyleBackColor = True
        '
        'openButton
        '
        Me.openButton.AutoSize = True
        Me.openButton.Location = New System.Drawing.Point(237, 3)
        Me.openButton.Name = "openButton"
        Me.openButton.Size = New System.Drawing.Size(75, 23)
        Me.openButton.TabIndex = 1
        Me.openButton.Text = "select folder"
        Me.openButton.UseVisualStyleBackColor = True
        '
        'FolderBrowserView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(396, 402)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.FlowLayoutPanel1)
        Me.Name = "FolderBrowserView"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "select folder"
        Me.FlowLayoutPanel1.ResumeLayout(False)
        Me.FlowLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents FlowLayoutPanel1 As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents openButton As System.Windows.Forms.Button
    Friend WithEvents cancelButton As System.Windows.Forms.Button
    Private WithEvents SmallFolderImages As System.Windows.Forms.ImageList
End Class
