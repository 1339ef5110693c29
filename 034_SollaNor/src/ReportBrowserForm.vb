' Dialog form that wraps one ReportBrowserView control and passes app info, the gateway proxy,
' credentials and the web directory into it. It then hands the view's results back to the caller:
' the selected report path, the template path and locale, and the inspection target. Almost every
' member forwards straight to ReportBrowserView1. The form itself adds only layout direction and
' the title in setTranslator, plus cleanup on closing.
Imports System.Windows.Forms
Imports TelvaNia

Public Class ReportBrowserForm

    Implements Translatable

    Public Sub New()

        Logger.log("new ReportBrowserForm")
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Public Sub setAppInfo(ByVal anAppInfo As ApplicationInfo)
        Me.ReportBrowserView1.setAppInfo(anAppInfo)
    End Sub

    Public Function isTemplateGenerated() As Boolean
        Dim aFlag As Boolean = Me.ReportBrowserView1.isTemplateGenerated()
        Return aFlag
    End Function
    Public Function getNewTemplatePath() As String
        Dim path As String = Me.ReportBrowserView1.getNewTemplatePath()
        Return path
    End Function
    Public Sub setGatewayProxy(ByVal aProxy As Object)
        Me.ReportBrowserView1.setGatewayProxy(aProxy)
    End Sub
    Public Sub setUsername(ByVal aUsername As String)
        Me.ReportBrowserView1.setUsername(aUsername)
    End Sub
    Public Sub setPassword(ByVal aPassword As String)
        Me.ReportBrowserView1.setPassword(aPassword)
    End Sub
    Public Sub setReportServerWebDir(ByVal webDir As String)
        Me.ReportBrowserView1.setReportServerWebDir(webDir)
    End Sub

    Public Sub setTranslator(ByVal translator As TelvaNia.XliffTranslator) Implements Translatable.setTranslator
        ' Any exception is logged and swallowed. A failure part-way can leave the layout direction
        ' changed while the title or the view's translator is not updated.
        Try
            Logger.log("ReportBrowserForm start")
            ' Both the form and the view are set in each branch, so their layout direction always
            ' matches the translator.
            If translator.isRTL() Then
                Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
                Me.ReportBrowserView1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
            Else
                Me.RightToLeft = System.Windows.Forms.RightToLeft.No
                Me.ReportBrowserView1.RightToLeft = System.Windows.Forms.RightToLeft.No
            End If
            Me.Text = translator.GetTranslation("open_template")
            Me.ReportBrowserView1.setTranslator(translator)
            Logger.log("ReportBrowserForm end")
        Catch ex As Exception
            Logger.log("ReportBrowserForm setTranslator: " + ex.Message)
        End Try

    End Sub

    Public Sub SetGeneratingReportingTemplate(ByVal flag As Boolean)
        Me.ReportBrowserView1.SetGeneratingReportingTemplate(flag)
    End Sub

    Public Function getSelectedReportPath() As String
        Dim aOut As String = Me.ReportBrowserView1.getSelectedReportPath()
        Return aOut
    End Function

    Public Function getReportInspectionTarget() As String
        Dim target As String = Me.ReportBrowserView1.getReportInspectionTarget()
        Return target
    End Function

    Public Function getSelectedTemplateLocale() As String
        Return Me.ReportBrowserView1.getSelectedTemplateLocale()
    End Function

    Public Function syncReportModelWithPath(ByVal reportPath As String) As TBXDOReportModel.Report
        Dim anOut As TBXDOReportModel.Report = Me.ReportBrowserView1.syncReportModelWithPath(reportPath)
        Return anOut
    End Function

    Public Sub refreshDirectoryTree()
        Me.ReportBrowserView1.refreshDirectoryTree()
    End Sub

    Public Sub removeTilesSupport()
        Me.ReportBrowserView1.removeTilesSupport()
    End Sub

    ''' <summary>
    ''' Returned as Object, so callers must cast it to reach members of the view that are not
    ''' forwarded here.
    ''' </summary>
    Public Function getReportBrowserView() As Object
        Return Me.ReportBrowserView1
    End Function

    Private Sub ReportBrowserForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' App state is restored while the view and its browser still exist. The browser is
        ' disposed only afterwards.
        Me.ReportBrowserView1.restoreAppState()
        Me.ReportBrowserView1.WebBrowser1.Dispose()
        ' Each Application.DoEvents call processes the messages queued at that moment. Repeating
        ' it lets messages raised by the restore and the dispose be handled before the form
        ' finishes closing.
        Application.DoEvents()
        Application.DoEvents()
        Application.DoEvents()
        Application.DoEvents()
    End Sub
End Class
