' Shows the report browser dialog with the session's credentials and gateway, then keeps the
' user's selection for later reads. showBrowser must run first; until then the getters return
' empty strings. getReportName derives a bare report name from the selected path.
Imports TBXDOServiceGateway
Imports TelvaNia

Public Class ReportBrowser
    Private mREPORTPATH As String
    Private mSelTemplateName As String
    Private mSelTemplateLocale As String

    ''' <summary>
    ''' Configures the dialog in a fixed order that ends with refreshDirectoryTree, so the tree
    ''' loads with the gateway and credentials already set, then blocks on ShowDialog. Exceptions
    ''' are only logged, and fields not yet reassigned keep their earlier values.
    ''' </summary>
    Public Sub showBrowser(ByVal plogin As LoginInfo, ByVal pappInfo As ApplicationInfo, ByVal ptranslator As XliffTranslator)
        Try
            Using brons As New SollaNor.ReportBrowserForm
                Dim gateway As Object
                gateway = plogin.gatewayproxy
                ' NTLM mode is switched on before the gateway is handed to the dialog.
                If plogin.isNTLM Then
                    gateway.setNTLM()
                End If
                Logger.log("ReportBrowser showBrowser1")
                brons.setAppInfo(pappInfo)
                Logger.log("ReportBrowser showBrowser2")
                brons.removeTilesSupport()
                brons.setGatewayProxy(gateway)
                Logger.log("ReportBrowser showBrowser3")
                brons.setUsername(plogin.user)
                Logger.log("ReportBrowser showBrowser4")
                brons.setPassword(plogin.password)
                Logger.log("ReportBrowser showBrowser5")
                brons.setReportServerWebDir(plogin.webdir)
                Logger.log("ReportBrowser showBrowser6")
                brons.setTranslator(ptranslator)
                Logger.log("ReportBrowser showBrowser7")
                brons.refreshDirectoryTree()
                Logger.log("ReportBrowser showBrowser8")
                Logger.log("ReportBrowser showBrowser9")
                brons.ShowDialog()
                mREPORTPATH = brons.getSelectedReportPath()
                If mREPORTPATH Is Nothing Then
                    mREPORTPATH = ""
                End If
                mSelTemplateName = brons.getReportInspectionTarget()
                If mSelTemplateName Is Nothing Then
                    mSelTemplateName = ""
                End If
                mSelTemplateLocale = brons.getSelectedTemplateLocale()
            End Using
        Catch ex As Exception
            Logger.log(ex.Message)
        End Try
    End Sub

    Public Function getReportPath() As String
        If mREPORTPATH Is Nothing Then
            getReportPath = ""
        Else
            getReportPath = mREPORTPATH
        End If
    End Function

    Public Function getTemplateName() As String
        If mSelTemplateName Is Nothing Then
            getTemplateName = ""
        Else
            getTemplateName = mSelTemplateName
        End If
    End Function

    Public Function getTemplateLocale() As String
        If mSelTemplateLocale Is Nothing Then
            getTemplateLocale = ""
        Else
            getTemplateLocale = mSelTemplateLocale
        End If
    End Function

    ''' <summary>
    ''' Keeps the text after the last "/" and drops the final four characters for ".xdo". For
    ''' example, "/Sales/Monthly.xdo" becomes "Monthly.xdo" and then "Monthly". A path with no slash
    ''' keeps its whole text, because InStrRev returns 0.
    ''' </summary>
    Public Function getReportName() As String
        If mREPORTPATH Is Nothing OrElse mREPORTPATH.Length < 1 Then
            Return ""
        End If
        Dim st_tempstr As String = mREPORTPATH
        Dim ipos As Integer = InStrRev(st_tempstr, "/")
        st_tempstr = Microsoft.VisualBasic.Right(st_tempstr, Microsoft.VisualBasic.Len(st_tempstr) - ipos)
        st_tempstr = Microsoft.VisualBasic.Left(st_tempstr, Microsoft.VisualBasic.Len(st_tempstr) - Microsoft.VisualBasic.Len(".xdo"))
        Return st_tempstr
    End Function

End Class
