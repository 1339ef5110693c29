' A login panel that gathers a username, password and report server address from its fields and
' hands them to every registered listener when a button is clicked. The listener list is created
' in the constructor, so addListener works only after construction. The login, cancel and guest
' buttons each walk that list in registration order and call the matching listener method.
' setTranslator relabels the controls and sets right-to-left layout from the translator.
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports TelvaNia

Public Class LoginMiniPanel
    Implements TelvaNia.Translatable

    ''' <summary>
    ''' Starts empty in the constructor. A listener added twice is called twice per click.
    ''' </summary>
    Private loginListeners As List(Of LoginPanelListener)

    ''' <summary>
    ''' Disables and greys out only the two credential fields, leaving the server box and buttons
    ''' usable. Nothing here turns them back on.
    ''' </summary>
    Public Sub disableUserImput4NTLM()
        Me.usernameField.Enabled = False
        Me.passwordField.Enabled = False
        Me.usernameField.BackColor = System.Drawing.SystemColors.Control
        Me.passwordField.BackColor = System.Drawing.SystemColors.Control
    End Sub
    Public Function getServerLocations() As ComboBox
        Return reportServerLocations
    End Function
  
    Public Sub New()

        Logger.log("new LoginMiniPanel")

        InitializeComponent()
        Me.loginListeners = New System.Collections.Generic.List(Of LoginPanelListener)
    End Sub

    Public Sub addListener(ByVal aListener As LoginPanelListener)
        Me.loginListeners.Add(aListener)
    End Sub

    Public Sub showFocus()

        Me.usernameField.Focus()

    End Sub

    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator

        usernameLabel.Text = translator.GetTranslation("username")
        passwordLabel.Text = translator.GetTranslation("password")
        exampleUsernameLabel.Text = translator.GetTranslation("example_username")
        examplePasswordLabel.Text = translator.GetTranslation("example_password")
        loginButton.Text = translator.GetTranslation("login")
        cancelButton.Text = translator.GetTranslation("cancel")
        guestButton.Text = translator.GetTranslation("guest")
        Me.reportServerLabel.Text = translator.GetTranslation("report_server")
        ' The translated sample holds literal backslash-n sequences, which are turned into Windows
        ' line breaks so the label shows several lines.
        Me.Label_saver_sample.Text = translator.GetTranslation("login_server_sample").Replace("\n", vbCrLf)

        If translator.isRTL() Then
            Me.RightToLeft = Windows.Forms.RightToLeft.Yes
        Else
            Me.RightToLeft = Windows.Forms.RightToLeft.No
        End If

        Dim align_center As List(Of Object) = New List(Of Object)
        align_center.Add(loginButton)
        align_center.Add(cancelButton)
    End Sub

    Public Function getUsername() As String
        Dim str As String = usernameField.Text
        Return str
    End Function

    Public Function getPassword() As String
        Dim str As String = passwordField.Text
        Return str
    End Function

    Public Function getServerUrl() As String
        Dim str As String = Me.reportServerLocations.Text
        Return str
    End Function

    ''' <summary>
    ''' Field values are read again for each listener, so each one gets the current text; an empty
    ''' field is passed as an empty string.
    ''' </summary>
    Private Sub loginButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loginButton.Click
        For Each listener As LoginPanelListener In Me.loginListeners
            listener.userLogin(getUsername(), getPassword(), getServerUrl())
        Next
    End Sub

    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        For Each listener As LoginPanelListener In Me.loginListeners
            listener.userCanceled()
        Next
    End Sub

    Private Sub guestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guestButton.Click
        For Each listener As LoginPanelListener In Me.loginListeners
            listener.guestLogin()
        Next
    End Sub
End Class
