Imports System.IO
Imports TalmeTix
Imports TelvaNia

''' <summary>
''' Runs the report engine on a template: writes tb_param.xml through TBParamXML, starts the engine
''' jar in TB_HOME\jlib and waits for it, reads the engine's log for errors, then hands the output
''' to the viewer. RTF output is left for the caller to open in Word.
''' </summary>
Public Class Runner
    Public translator As XliffTranslator
    Public outfile As String = ""

    Private Const ENGINE_JAR As String = "TBENGINE.jar"
    Private Const LOG_FILE As String = "XDOPreview.log"

    Public Function runTBPreview(ByVal pData As String, ByVal pTemplate As String, ByVal pFormat As String, ByVal pXliff As String) As Boolean
        Dim ext As String
        Select Case pFormat
            Case "HTML" : ext = ".html"
            Case "MHTML" : ext = ".mht"
            Case "Excel" : ext = ".xls"
            Case "Excel2007" : ext = ".xlsx"
            Case "RTF" : ext = ".rtf"
            Case "PPT" : ext = ".ppt"
            Case "PPT2007" : ext = ".pptx"
            Case "DOCX" : ext = ".docx"
            Case "XSL" : ext = ".xsl"
            Case "FO" : ext = ".fo"
            Case Else : ext = ".pdf"
        End Select
        ' Text extraction writes the XLIFF file the user chose; every other format goes to a new
        ' file in the tmp folder, so an output still open in a viewer is never overwritten.
        If pFormat = "XLIFF" Then
            outfile = pXliff
        Else
            outfile = newOutFile(pTemplate, ext)
        End If
        If Not runEngine(pData, pTemplate, pFormat, pXliff, outfile) Then
            Return False
        End If
        If pFormat <> "RTF" And pFormat <> "XLIFF" Then
            openPreviewFile(outfile)
        End If
        Return True
    End Function

    Public Sub runTBValidation(ByVal pRTF As String)
        runChecker(pRTF, "VALIDATION")
    End Sub

    Public Sub runRTFAccessibilityChecker(ByVal pRTF As String)
        runChecker(pRTF, "ACCESSIBILITY")
    End Sub

    ''' <summary>
    ''' Fills the Excel template with the data. Returns the output workbook, or "" on failure.
    ''' </summary>
    Public Function runSELNORIAPreview(ByVal pData As String, ByVal pWorkbook As String) As String
        outfile = newOutFile(pWorkbook, Path.GetExtension(pWorkbook))
        If runEngine(pData, pWorkbook, "Excel", "", outfile) Then
            Return outfile
        End If
        Return ""
    End Function

    Public Sub openPreviewFile(ByVal pPath As String)
        Process.Start(pPath)
    End Sub

    ' The engine writes its findings to the log; they are shown whether or not there are any.
    Private Sub runChecker(ByVal pRTF As String, ByVal pType As String)
        outfile = ""
        launch("", pRTF, pType, "", "")
        Dim msg As New XDOMsgBox
        msg.show(readLog(), "information", False)
    End Sub

    Private Function runEngine(ByVal pData As String, ByVal pTemplate As String, ByVal pType As String, ByVal pXliff As String, ByVal pOut As String) As Boolean
        launch(pData, pTemplate, pType, pXliff, pOut)
        Dim errors As String = readLog()
        ' Any text in the log is an engine error, even when an output was written.
        If errors.Length = 0 And File.Exists(pOut) Then
            If New FileInfo(pOut).Length > 0 Then
                Return True
            End If
        End If
        If errors.Length = 0 Then
            errors = "No output: " + pOut
        End If
        Dim msg As New XDOMsgBox
        msg.show(errors, "critical", False)
        Return False
    End Function

    Private Sub launch(ByVal pData As String, ByVal pTemplate As String, ByVal pType As String, ByVal pXliff As String, ByVal pOut As String)
        Dim paths As New TBPath
        Dim prop As New TBProperty
        paths.createTmpDirectory()
        If File.Exists(getLogPath()) Then
            File.Delete(getLogPath())
        End If
        If pOut.Length > 0 AndAlso File.Exists(pOut) Then
            File.Delete(pOut)
        End If
        Dim param As New TBParamXML
        param.setXliffFile(pXliff)
        param.setOutFile(pOut)
        param.setData(pData, pTemplate, pType)
        param.save()
        Dim jl As New JavaLib(prop.JavaHome)
        jl.setParams(prop.JavaParameter)
        Dim rn As New TalmeTix.Runner
        rn.run(jl.getJava + " " + ControlChars.Quote + paths.getLibPath + "\" + ENGINE_JAR + ControlChars.Quote + " " + ControlChars.Quote + param.getFilePath() + ControlChars.Quote)
    End Sub

    Private Function readLog() As String
        If File.Exists(getLogPath()) Then
            Return File.ReadAllText(getLogPath()).Trim()
        End If
        Return ""
    End Function

    Private Function getLogPath() As String
        Dim paths As New TBPath
        Return paths.getTMPPath + "\log\" + LOG_FILE
    End Function

    Private Function newOutFile(ByVal pTemplate As String, ByVal pExt As String) As String
        Dim paths As New TBPath
        Dim name As String = pTemplate.Substring(pTemplate.LastIndexOfAny({"\"c, "/"c}) + 1)
        Return paths.getTMPPath + "\" + Path.GetFileNameWithoutExtension(name) + "_" + Now.ToString("yyyyMMddHHmmss") + pExt
    End Function
End Class
