<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginScreenRTL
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginScreenRTL))
        Me.label1 = New System.Windows.Forms.Label
        Me.pictureBox2 = New System.Windows.Forms.PictureBox
        Me.pictureBox1 = New System.Windows.Forms.PictureBox
        Me.loginLabel = New System.Windows.Forms.Label
        Me.CorporateFooterRTL1 = New SollaNor.CorporateFooterRTL
        Me.LoginMiniPanelRTL1 = New SollaNor.LoginMiniPanelRTL
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.BackColor = System.Drawing.Color.Transparent
        Me.label1.Font = New System.Drawing.Font("Arial", 12.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(247, Byte), Integer), CType(CType(244, Byte), Integer), CType(CType(239, Byte), Integer))
        Me.label1.Location = New System.Drawing.Point(165, 26)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(46, 19)
        Me.label1.TabIndex = 27
        Me.label1.Text = "xmlp"
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = Global.SollaNor.My.Resources.Resources.login_left_banner_rtl
        Me.pictureBox2.Location = New System.Drawing.Point(387, 178)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(352, 313)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox2.TabIndex = 22
        Me.pictureBox2.TabStop = False
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = Global.SollaNor.My.Resources.Resources.login_top_banner_rtl
        Me.pictureBox1.Location = New System.Drawing.Point(-3, 128)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(938, 50)
        Me.pictureBox1.TabIndex = 21
        Me.pictureBox1.TabStop = False
        '
        'loginLabel
        '
        Me.loginLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loginLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(167, Byte), Integer))
        Me.loginLabel.Location = New System.Drawing.Point(483, 81)
        Me.loginLabel.Name = "loginLabel"
        Me.loginLabel.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.loginLabel.Size = New System.Drawing.Size(243, 16)
        Me.loginLabel.TabIndex = 20
        Me.loginLabel.Text = "Login"
        '
        'CorporateFooterRTL1
        '
        Me.CorporateFooterRTL1.BackgroundImage = CType(resources.GetObject("CorporateFooterRTL1.BackgroundImage"), System.Drawing.Image)
        Me.CorporateFooterRTL1.Location = New System.Drawing.Point(0, 491)
        Me.CorporateFooterRTL1.Name = "CorporateFooterRTL1"
        Me.CorporateFooterRTL1.Size = New System.Drawing.Size(738, 39)
        Me.CorporateFooterRTL1.TabIndex = 28
        '
        'LoginMiniPanelRTL1
        '
        Me.LoginMiniPanelRTL1.BackgroundImage = CType(resources.GetObject("LoginMiniPanelRTL1.BackgroundImage"), System.Drawing.Image)
        Me.LoginMiniPanelRTL1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LoginMiniPanelRTL1.Location = New System.Drawing.Point(0, 178)
        Me.LoginMiniPanelRTL1.Name = "LoginMiniPanelRTL1"
        Me.LoginMiniPanelRTL1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.LoginMiniPanelRTL1.Size = New System.Drawing.Size(386, 313)
        Me.LoginMiniPanelRTL1.TabIndex = 29
        '
        'LoginScreenRTL
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = Global.SollaNor.My.Resources.Resources.swan_logo_compressed
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(738, 530)
        Me.Controls.Add(Me.LoginMiniPanelRTL1)
        Me.Controls.Add(Me.CorporateFooterRTL1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.pictureBox2)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.loginLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "LoginScreenRTL"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "my title"
        CType(Me.pictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents label1 As System.Windows.Forms.Label
    Private WithEvents pictureBox2 As System.Windows.Forms.PictureBox
    Private WithEvents pictureBox1 As System.Windows.Forms.PictureBox
    Private WithEvents loginLabel As System.Windows.Forms.Label
    Friend WithEvents CorporateFooterRTL1 As SollaNor.CorporateFooterRTL
    Friend WithEvents LoginMiniPanelRTL1 As SollaNor.LoginMiniPanelRTL
End Class
