' A login dialog form that hands nearly all its state and queries to a LoginScreenCommon built
' around the form itself. The constructor registers that object as the login panel's listener, so
' the panel's login, guest and cancel actions reach it. After showDlg returns, callers read the
' username, password, server location and validation result back through this form. ConfigNTLM
' must be set before showDlg, because that is the only point where it locks the panel's credential
' inputs.
Imports TelvaNia
Imports System.Net
Imports System.Windows.Forms
Imports TBXDOServiceGateway
Imports TBXDOReportModel

Public Class LoginScreen
    Implements LoginScreenI

    Public Sub New()
        Logger.log("new LoginScreen")
        ' The panel exists only after InitializeComponent, so this call must come before
        ' addListener.
        Me.InitializeComponent()

        ' The form passes itself as LoginScreenI; the shared logic later casts it back to a Form
        ' to reach its controls, cursor, Hide and Dispose.
        loginProxy = New LoginScreenCommon(CType(Me, LoginScreenI))

        Me.LoginMiniPanel1.addListener(loginProxy)

        Logger.log("LoginScreen new finished!")
    End Sub

    ''' <summary>
    ''' The value lives in the shared object, where showDlg and login validation read it.
    ''' </summary>
    Public Property ConfigNTLM() As Boolean
        Get
            Return loginProxy.ConfigNTLM
        End Get
        Set(ByVal value As Boolean)
            loginProxy.ConfigNTLM = value
        End Set
    End Property
    Private loginProxy As LoginScreenCommon

    Public Function getWebProxy() As Net.WebProxy
        Return loginProxy.getWebProxy
    End Function
    Public Function getIsNTLM() As Boolean
        Return loginProxy.getIsNTLM
    End Function
   
    Public Sub setAppInfo(ByVal anAppInfo As ApplicationInfo) Implements LoginScreenI.setAppInfo
        loginProxy.setAppInfo(anAppInfo)
    End Sub

    Public  Function getGatewayProxy() As Object Implements LoginScreenI.getGatewayProxy
        Dim result As Object = loginProxy.getGatewayProxy
        Return result
    End Function

    Public Function getPassword() As String Implements LoginScreenI.getPassword
        Dim result As String = loginProxy.getPassword
        Return result
    End Function

    Public Function getReportServerLocation() As String Implements LoginScreenI.getReportServerLocation
        Dim result As String = loginProxy.getReportServerLocation
        Return result
    End Function

    Public Function getReportServerWebDir() As String Implements LoginScreenI.getReportServerWebDir
        Dim result As String = loginProxy.getReportServerWebDir
        Return result
    End Function

    Public Function getUsername() As String Implements LoginScreenI.getUsername
        Dim result As String = loginProxy.getUsername
        Return result
    End Function

    Public Function initializeReportServerLocations() As Boolean Implements LoginScreenI.initializeReportServerLocations
        Dim result As Boolean = loginProxy.initializeReportServerLocations
        Return result
    End Function

    Public Function isUserValidated() As Boolean Implements LoginScreenI.isUserValidated
        Dim result As Boolean = loginProxy.isUserValidated
        Return result
    End Function

    Public Sub setTranslator(ByVal translator As XliffTranslator) Implements Translatable.setTranslator
        loginProxy.setTranslator(translator)
    End Sub

    Public Sub showDlg() Implements LoginScreenI.showDlg
        ' Under NTLM the credentials come from the OS, so the panel's user inputs are disabled
        ' before the dialog opens.
        If loginProxy.ConfigNTLM Then
            Me.LoginMiniPanel1.disableUserImput4NTLM()
        End If

        ' ShowDialog blocks until the shared logic hides and disposes the form after a successful
        ' login or a cancel.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Focus is moved into the panel only once the form is actually visible.
    ''' </summary>
    Private Sub LoginScreen_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Me.LoginMiniPanel1.showFocus()
    End Sub

End Class
