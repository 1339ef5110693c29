' Right-to-left variant of the login dialog that satisfies SollaNor.LoginScreenI by forwarding
' each interface call to a LoginScreenCommon instance built around this form. The constructor
' builds the designer controls, creates that shared object and registers it as a listener on the
' mini login panel. Panel events therefore reach the same object that later answers getUsername,
' getPassword and the report-server queries. Callers set ConfigNTLM and app info first, then call
' showDlg, which blocks until the dialog closes.
Imports TelvaNia

Public Class LoginScreenRTL
    Implements SollaNor.LoginScreenI

    ''' <summary>
    ''' Holds the login state and logic. It is assigned once in the constructor, and the panel
    ''' listener and every forwarding member share this single instance.
    ''' </summary>
    Private loginProxy As LoginScreenCommon

    Public Property ConfigNTLM As Boolean
        Get
            Return loginProxy.ConfigNTLM
        End Get
        Set(ByVal value As Boolean)
            loginProxy.ConfigNTLM = value
        End Set
    End Property

    Public Sub New()

        ' This call is required by the designer.
        Logger.log("new LoginScreenRTL")
        InitializeComponent()
        ' Must come after InitializeComponent so that LoginMiniPanelRTL1 exists when the next line
        ' registers the listener.
        Me.loginProxy = New LoginScreenCommon(Me)
        LoginMiniPanelRTL1.addListener(Me.loginProxy)

        Logger.log("LoginScreenRTL new finished!")
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Function getIsNTLM() As Boolean
        Return Me.loginProxy.getIsNTLM()
    End Function

    Sub setAppInfo(ByVal anAppInfo As TelvaNia.ApplicationInfo) Implements SollaNor.LoginScreenI.setAppInfo
        Me.loginProxy.setAppInfo(anAppInfo)
    End Sub

    Function getGatewayProxy() As Object Implements SollaNor.LoginScreenI.getGatewayProxy
        Dim proxy As Object = Me.loginProxy.getGatewayProxy()
        Return proxy
    End Function
    Function getPassword() As String Implements SollaNor.LoginScreenI.getPassword
        Dim aPassword As String = Me.loginProxy.getPassword()
        Return aPassword
    End Function
    Function getReportServerLocation() As String Implements SollaNor.LoginScreenI.getReportServerLocation
        Dim location As String = Me.loginProxy.getReportServerLocation()
        Return location
    End Function
    Function getReportServerWebDir() As String Implements SollaNor.LoginScreenI.getReportServerWebDir
        Dim webDir As String = Me.loginProxy.getReportServerWebDir()
        Return webDir
    End Function
    Function getUsername() As String Implements SollaNor.LoginScreenI.getUsername
        Dim username As String = Me.loginProxy.getUsername()
        Return username
    End Function
    Function initializeReportServerLocations() As Boolean Implements SollaNor.LoginScreenI.initializeReportServerLocations
        Dim result As Boolean = Me.loginProxy.initializeReportServerLocations()
        Return result
    End Function
    Function isUserValidated() As Boolean Implements SollaNor.LoginScreenI.isUserValidated
        Dim result As Boolean = Me.loginProxy.isUserValidated()
        Return result
    End Function

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator) Implements TelvaNia.Translatable.setTranslator
        Me.loginProxy.setTranslator(translator)
    End Sub

    Public Sub showDlg() Implements SollaNor.LoginScreenI.showDlg
        ' ConfigNTLM is read only here, so it must be set before showDlg is called for user input
        ' to be disabled.
        If loginProxy.ConfigNTLM Then
            LoginMiniPanelRTL1.disableUserImput4NTLM()
        End If
        ' The dialog is modal, so this call returns only once it is closed.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Runs when the form is first displayed and moves keyboard focus into the mini panel.
    ''' </summary>
    Private Sub LoginScreen_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        LoginMiniPanelRTL1.showFocus()
    End Sub

End Class
