<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginScreen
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LoginScreen))
        Me.label1 = New System.Windows.Forms.Label()
        Me.pictureBox2 = New System.Windows.Forms.PictureBox()
        Me.pictureBox1 = New System.Windows.Forms.PictureBox()
        Me.loginLabel = New System.Windows.Forms.Label()
        Me.LoginMiniPanel1 = New SollaNor.LoginMiniPanel()
        Me.CorporateFooter1 = New SollaNor.CorporateFooter()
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
        Me.label1.TabIndex = 21
        Me.label1.Text = "xmlp"
        '
        'pictureBox2
        '
        Me.pictureBox2.Image = My.Resources.Resources.login_left_banner
        Me.pictureBox2.Location = New System.Drawing.Point(0, 178)
        Me.pictureBox2.Name = "pictureBox2"
        Me.pictureBox2.Size = New System.Drawing.Size(352, 313)
        Me.pictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.pictureBox2.TabIndex = 16
        Me.pictureBox2.TabStop = False
        '
        'pictureBox1
        '
        Me.pictureBox1.Image = My.Resources.Resources.login_top_banner
        Me.pictureBox1.Location = New System.Drawing.Point(-168, 128)
        Me.pictureBox1.Name = "pictureBox1"
        Me.pictureBox1.Size = New System.Drawing.Size(938, 50)
        Me.pictureBox1.TabIndex = 15
        Me.pictureBox1.TabStop = False
        '
        'loginLabel
        '
        Me.loginLabel.AutoSize = True
        Me.loginLabel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loginLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(66, Byte), Integer), CType(CType(108, Byte), Integer), CType(CType(167, Byte), Integer))
        Me.loginLabel.Location = New System.Drawing.Point(12, 79)
        Me.loginLabel.Name = "loginLabel"
        Me.loginLabel.Size = New System.Drawing.Size(34, 15)
        Me.loginLabel.TabIndex = 14
        Me.loginLabel.Text = "login"
        '
        'LoginMiniPanel1
        '
        Me.LoginMiniPanel1.BackgroundImage = CType(resources.GetObject("LoginMiniPanel1.BackgroundImage"), System.Drawing.Image)
        Me.LoginMiniPanel1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.LoginMiniPanel1.Location = New System.Drawing.Point(352, 178)
        Me.LoginMiniPanel1.Name = "LoginMiniPanel1"
        Me.LoginMiniPanel1.Size = New System.Drawing.Size(386, 313)
        Me.LoginMiniPanel1.TabIndex = 23
        '
        'CorporateFooter1
        '
        Me.CorporateFooter1.BackgroundImage = CType(resources.GetObject("CorporateFooter1.BackgroundImage"), System.Drawing.Image)
        Me.CorporateFooter1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CorporateFooter1.Location = New System.Drawing.Point(0, 491)
        Me.CorporateFooter1.Name = "CorporateFooter1"
        Me.CorporateFooter1.Size = New System.Drawing.Size(738, 39)
        Me.CorporateFooter1.TabIndex = 22
        '
        'LoginScreen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.swan_logo_compressed
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(738, 530)
        Me.Controls.Add(Me.LoginMiniPanel1)
        Me.Controls.Add(Me.CorporateFooter1)
        Me.Controls.Add(Me.label1)
        Me.Controls.Add(Me.pictureBox2)
        Me.Controls.Add(Me.pictureBox1)
        Me.Controls.Add(Me.loginLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "LoginScreen"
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
    Friend WithEvents CorporateFooter1 As CorporateFooter
    Friend WithEvents LoginMiniPanel1 As LoginMiniPanel
End Class
