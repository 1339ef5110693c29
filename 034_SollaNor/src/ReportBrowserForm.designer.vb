<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReportBrowserForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReportBrowserForm))
        Me.ReportBrowserView1 = New SollaNor.ReportBrowserView
        Me.SuspendLayout()
        '
        'ReportBrowserView1
        '
        Me.ReportBrowserView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ReportBrowserView1.Location = New System.Drawing.Point(0, 0)
        Me.ReportBrowserView1.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.ReportBrowserView1.Name = "ReportBrowserView1"
        Me.ReportBrowserView1.Size = New System.Drawing.Size(1056, 450)
        Me.ReportBrowserView1.TabIndex = 0
        '
        'ReportBrowserForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1056, 450)
        Me.ControlBox = False
        Me.Controls.Add(Me.ReportBrowserView1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "ReportBrowserForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "my title"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ReportBrowserView1 As SollaNor.ReportBrowserView

End Class
