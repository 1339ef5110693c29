<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LoginMiniPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl1 esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.guestButton = New System.Windows.Forms.Button()
        Me.cancelButton = New System.Windows.Forms.Button()
        Me.loginButton = New System.Windows.Forms.Button()
        Me.examplePasswordLabel = New System.Windows.Forms.Label()
        Me.exampleUsernameLabel = New System.Windows.Forms.Label()
        Me.passwordField = New System.Windows.Forms.TextBox()
        Me.passwordLabel = New System.Windows.Forms.Label()
        Me.usernameLabel = New System.Windows.Forms.Label()
        Me.usernameField = New System.Windows.Forms.TextBox()
        Me.reportServerLabel = New System.Windows.Forms.Label()
        Me.reportServerLocations = New System.Windows.Forms.ComboBox()
        Me.Label_saver_sample = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'guestButton
        '
        Me.guestButton.AutoSize = True
        Me.guestButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.guestButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.guestButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.guestButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.guestButton.Location = New System.Drawing.Point(77, 304)
        Me.guestButton.Margin = New System.Windows.Forms.Padding(4)
        Me.guestButton.Name = "guestButton"
        Me.guestButton.Size = New System.Drawing.Size(107, 34)
        Me.guestButton.TabIndex = 24
        Me.guestButton.Text = "guest"
        Me.guestButton.UseVisualStyleBackColor = False
        Me.guestButton.Visible = False
        '
        'cancelButton
        '
        Me.cancelButton.AutoSize = True
        Me.cancelButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.cancelButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.cancelButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cancelButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.cancelButton.Location = New System.Drawing.Point(373, 304)
        Me.cancelButton.Margin = New System.Windows.Forms.Padding(4)
        Me.cancelButton.Name = "cancelButton"
        Me.cancelButton.Size = New System.Drawing.Size(107, 34)
        Me.cancelButton.TabIndex = 23
        Me.cancelButton.Text = "cancel"
        Me.cancelButton.UseVisualStyleBackColor = False
        '
        'loginButton
        '
        Me.loginButton.AutoSize = True
        Me.loginButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(211, Byte), Integer), CType(CType(233, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.loginButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.loginButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.loginButton.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(117, Byte), Integer), CType(CType(138, Byte), Integer))
        Me.loginButton.Location = New System.Drawing.Point(213, 304)
        Me.loginButton.Margin = New System.Windows.Forms.Padding(4)
        Me.loginButton.Name = "loginButton"
        Me.loginButton.Size = New System.Drawing.Size(107, 34)
        Me.loginButton.TabIndex = 22
        Me.loginButton.Text = "login"
        Me.loginButton.UseVisualStyleBackColor = False
        '
        'examplePasswordLabel
        '
        Me.examplePasswordLabel.BackColor = System.Drawing.Color.Transparent
        Me.examplePasswordLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.examplePasswordLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.examplePasswordLabel.Location = New System.Drawing.Point(173, 142)
        Me.examplePasswordLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.examplePasswordLabel.Name = "examplePasswordLabel"
        Me.examplePasswordLabel.Size = New System.Drawing.Size(333, 32)
        Me.examplePasswordLabel.TabIndex = 21
        Me.examplePasswordLabel.Text = "example2"
        Me.examplePasswordLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'exampleUsernameLabel
        '
        Me.exampleUsernameLabel.BackColor = System.Drawing.Color.Transparent
        Me.exampleUsernameLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.exampleUsernameLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.exampleUsernameLabel.Location = New System.Drawing.Point(173, 73)
        Me.exampleUsernameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.exampleUsernameLabel.Name = "exampleUsernameLabel"
        Me.exampleUsernameLabel.Size = New System.Drawing.Size(333, 34)
        Me.exampleUsernameLabel.TabIndex = 20
        Me.exampleUsernameLabel.Text = "example1"
        Me.exampleUsernameLabel.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'passwordField
        '
        Me.passwordField.BackColor = System.Drawing.Color.White
        Me.passwordField.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.passwordField.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.passwordField.Location = New System.Drawing.Point(173, 111)
        Me.passwordField.Margin = New System.Windows.Forms.Padding(4)
        Me.passwordField.Name = "passwordField"
        Me.passwordField.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.passwordField.Size = New System.Drawing.Size(295, 26)
        Me.passwordField.TabIndex = 19
        Me.passwordField.UseSystemPasswordChar = True
        '
        'passwordLabel
        '
        Me.passwordLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.passwordLabel.BackColor = System.Drawing.Color.Transparent
        Me.passwordLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.passwordLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.passwordLabel.Location = New System.Drawing.Point(5, 110)
        Me.passwordLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.passwordLabel.Name = "passwordLabel"
        Me.passwordLabel.Size = New System.Drawing.Size(161, 37)
        Me.passwordLabel.TabIndex = 18
        Me.passwordLabel.Text = "password"
        Me.passwordLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'usernameLabel
        '
        Me.usernameLabel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.usernameLabel.BackColor = System.Drawing.Color.Transparent
        Me.usernameLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usernameLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.usernameLabel.Location = New System.Drawing.Point(5, 42)
        Me.usernameLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.usernameLabel.Name = "usernameLabel"
        Me.usernameLabel.Size = New System.Drawing.Size(161, 36)
        Me.usernameLabel.TabIndex = 17
        Me.usernameLabel.Text = "username"
        Me.usernameLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'usernameField
        '
        Me.usernameField.BackColor = System.Drawing.Color.White
        Me.usernameField.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.usernameField.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.usernameField.Location = New System.Drawing.Point(173, 42)
        Me.usernameField.Margin = New System.Windows.Forms.Padding(4)
        Me.usernameField.Name = "usernameField"
        Me.usernameField.Size = New System.Drawing.Size(295, 26)
        Me.usernameField.TabIndex = 16
        '
        'reportServerLabel
        '
        Me.reportServerLabel.BackColor = System.Drawing.Color.Transparent
        Me.reportServerLabel.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.reportServerLabel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.reportServerLabel.Location = New System.Drawing.Point(4, 207)
        Me.reportServerLabel.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.reportServerLabel.Name = "reportServerLabel"
        Me.reportServerLabel.Size = New System.Drawing.Size(162, 79)
        Me.reportServerLabel.TabIndex = 26
        Me.reportServerLabel.Text = "Server dei rapporti:"
        Me.reportServerLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'reportServerLocations
        '
        Me.reportServerLocations.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.Suggest
        Me.reportServerLocations.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.reportServerLocations.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.reportServerLocations.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.reportServerLocations.FormattingEnabled = True
        Me.reportServerLocations.Location = New System.Drawing.Point(175, 204)
        Me.reportServerLocations.Margin = New System.Windows.Forms.Padding(4)
        Me.reportServerLocations.Name = "reportServerLocations"
        Me.reportServerLocations.Size = New System.Drawing.Size(293, 24)
        Me.reportServerLocations.TabIndex = 20
        '
        'Label_saver_sample
        '
        Me.Label_saver_sample.BackColor = System.Drawing.Color.Transparent
        Me.Label_saver_sample.Font = New System.Drawing.Font("Tahoma", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label_saver_sample.ForeColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.Label_saver_sample.Location = New System.Drawing.Point(173, 234)
        Me.Label_saver_sample.Name = "Label_saver_sample"
        Me.Label_saver_sample.Size = New System.Drawing.Size(322, 66)
        Me.Label_saver_sample.TabIndex = 27
        Me.Label_saver_sample.Text = "Must be the URL to BI Publisher Server" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "e.g. http://<host>:<port>/xmlpserver"
        '
        'LoginMiniPanel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.login_back
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Controls.Add(Me.Label_saver_sample)
        Me.Controls.Add(Me.reportServerLabel)
        Me.Controls.Add(Me.reportServerLocations)
        Me.Controls.Add(Me.guestButton)
        Me.Controls.Add(Me.cancelButton)
        Me.Controls.Add(Me.loginButton)
        Me.Controls.Add(Me.examplePasswordLabel)
        Me.Controls.Add(Me.exampleUsernameLabel)
        Me.Controls.Add(Me.passwordField)
        Me.Controls.Add(Me.passwordLabel)
        Me.Controls.Add(Me.usernameLabel)
        Me.Controls.Add(Me.usernameField)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "LoginMiniPanel"
        Me.Size = New System.Drawing.Size(515, 385)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents guestButton As System.Windows.Forms.Button
    Private WithEvents cancelButton As System.Windows.Forms.Button
    Private WithEvents loginButton As System.Windows.Forms.Button
    Private WithEvents examplePasswordLabel As System.Windows.Forms.Label
    Private WithEvents exampleUsernameLabel As System.Windows.Forms.Label
    Private WithEvents passwordField As System.Windows.Forms.TextBox
    Private WithEvents passwordLabel As System.Windows.Forms.Label
    Private WithEvents usernameLabel As System.Windows.Forms.Label
    Private WithEvents usernameField As System.Windows.Forms.TextBox
    Private WithEvents reportServerLabel As System.Windows.Forms.Label
    Private WithEvents reportServerLocations As System.Windows.Forms.ComboBox
    Friend WithEvents Label_saver_sample As System.Windows.Forms.Label

End Class
