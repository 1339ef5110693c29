' A user control that collects a username, password and report server address, and passes button
' clicks on to the listeners registered with addListener. Login hands each listener the current
' field texts, while cancel and guest pass no data. setTranslator fills the label and button texts
' from translation keys, switches right-to-left layout, and then respaces the three buttons.
Imports TelvaNia

Public Class LoginMiniPanelRTL
    Inherits System.Windows.Forms.UserControl
    Implements Translatable

    ''' <summary>
    ''' Created in the constructor; each click handler loops over it, so with no listeners added a
    ''' click does nothing.
    ''' </summary>
    Private loginListeners As List(Of LoginPanelListener)

    ''' <summary>
    ''' The NTLM authentication disable user imput.
    ''' </summary>
    Public Sub disableUserImput4NTLM()
        Me.usernameField.Enabled = False
        Me.passwordField.Enabled = False

        ' Setting the background to the control colour gives the locked fields an inactive look;
        ' their text is still returned by getUsername and getPassword.
        Me.usernameField.BackColor = SystemColors.Control
        Me.passwordField.BackColor = SystemColors.Control

    End Sub

    ''' <summary>
    ''' Returns the combo box itself, so callers can fill or change its items; getServerUrl reads
    ''' its Text.
    ''' </summary>
    Public Function getServerLocations() As System.Windows.Forms.ComboBox

        Return reportServerLocations
    End Function


    Public Sub New()
        Logger.log("new LoginMiniPanelRTL")

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.loginListeners = New List(Of LoginPanelListener)
    End Sub


    Public Sub addListener(ByVal aListener As LoginPanelListener)
        loginListeners.Add(aListener)
    End Sub

    Public Sub showFocus()
        usernameField.Focus()
    End Sub

    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator
        usernameLabel.Text = translator.GetTranslation("username")
        passwordLabel.Text = translator.GetTranslation("password")
        exampleUsernameLabel.Text = translator.GetTranslation("example_username")
        examplePasswordLabel.Text = translator.GetTranslation("example_password")
        loginButton.Text = translator.GetTranslation("login")
        cancelButton.Text = translator.GetTranslation("cancel")

        guestButton.Text = translator.GetTranslation("guest")

        reportServerLabel.Text = translator.GetTranslation("report_server")

        ' A literal backslash-n in the translated text becomes a Windows line break, so the sample
        ' can span several lines.
        Label_saver_sample.Text = translator.GetTranslation("login_server_sample").Replace("\n", vbCrLf)

        If translator.isRTL() Then
            Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Else
            Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        End If

        Dim someButtons As New List(Of Object)
        someButtons.Add(loginButton)
        someButtons.Add(cancelButton)
        someButtons.Add(guestButton)
        ' Runs after the button texts change and spreads the buttons from 0 to the control's
        ' current width.
        UIUtil.spaceButtonsEvenly(someButtons, 0, Me.Width)

    End Sub

    Public Function getUsername() As String
        Dim username = usernameField.Text
        Return username
    End Function

    Public Function getPassword() As String
        Dim password = passwordField.Text
        Return (password)
    End Function


    Public Function getServerUrl() As String
        ' The Text of the combo box can be a typed address as well as a listed item, and it is
        ' returned unchanged.
        Dim url As String = Me.reportServerLocations.Text
        Return url
    End Function

    Private Sub loginButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles loginButton.Click
        ' Listeners are called in the order they were added, and the field values are read again
        ' for each listener.
        For Each listener In loginListeners
            listener.userLogin(getUsername(), getPassword(), getServerUrl())
        Next
    End Sub

    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cancelButton.Click
        For Each listener In loginListeners
            listener.userCanceled()
        Next
    End Sub

    Private Sub guestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles guestButton.Click
        For Each listener In loginListeners
            listener.guestLogin()
        Next
    End Sub
End Class
