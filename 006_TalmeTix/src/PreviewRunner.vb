' Produces an HTML preview by running the CROSSTAB.jar Java tool and shows either the result or an
' error message in a dWB. Callers set locale, data path, root name, the dWB and the error text
' through the setters, then call process. It writes the parameter file via PreviewXML, runs the
' tool and judges success by which output files hold data.
Imports System.IO


Public Class PreviewRunner
    Private mLocale As String
    Private mDataXMLPath As String
    Private mWB_preview As dWB
    Private mMes2 As String
    Private mRoot As String


    Private Const mLogFileName As String = "XDOPreview.log"
    Public Sub New()

    End Sub
    Public Sub setLocale(pLocale As String)
        mLocale = pLocale
    End Sub
    Public Sub setData(pDataPath As String)
        mDataXMLPath = pDataPath
    End Sub
    Public Sub setWB(pWb As dWB)
        mWB_preview = pWb
    End Sub
    Public Sub setErrorMessage(pMes As String)
        mMes2 = pMes
    End Sub
    Public Sub setRoot(pRoot As String)
        mRoot = pRoot
    End Sub

    Public Sub process()
        Dim xdoPaths As New TBPath
        Dim html As New TBhtml
        Dim px As New PreviewXML
        ' Old HTML and log files are removed first so that output from an earlier run cannot be
        ' taken as this run's result.
        If File.Exists(html.getOutFilePath()) Then
            File.Delete(html.getOutFilePath())
        End If
        If File.Exists(getLogfilePath()) Then
            File.Delete(getLogfilePath)
        End If
        px.setRoot(mRoot)
        ' Example: root INV uses the template INV_tmp.rtf in the TBPath temp folder.
        px.setTemplatePath(xdoPaths.getTMPPath + "\" + mRoot + "_tmp.rtf")
        px.setLocale(mLocale)
        px.setData(mDataXMLPath)
        px.save()
        Dim rn As New Runner
        Dim jl As New JavaLib

        rn.run(jl.getJava + " " + ControlChars.Quote + xdoPaths.getLibPath + "\CROSSTAB.jar" + ControlChars.Quote + " " + ControlChars.Quote + px.getParamXMLPath() + ControlChars.Quote)

        ' Any text in the log counts as failure even if HTML was also written; a missing or empty
        ' HTML file is a failure too.
        If hasContents(getLogfilePath()) Then
            showError()
            Return
        ElseIf hasContents(html.getOutFilePath()) Then
            mWB_preview.Navigate(New Uri(html.getOutFilePath()))
        Else
            showError()
        End If
    End Sub


    Private Function getLogfilePath() As String
        Dim paths As New TBPath
        Return paths.getTMPPath + "\log\" + mLogFileName
    End Function
    Private Sub showError()
        Dim h As New TBhtml
        mWB_preview.setDocumentText(h.createHTML(mMes2))
    End Sub
    Private Function hasContents(pPath As String) As Boolean
        If File.Exists(pPath) Then
            Dim fi As New FileInfo(pPath)
            If fi.Length > 0 Then
                Return True
            Else
                Return False
            End If
        End If
        Return False
    End Function
End Class
