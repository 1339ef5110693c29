' Inserts a chart or gauge picture at the Word selection, or edits the one already selected.
' startModule reads existing chart XML from the selected picture's alternative text and opens
' ChartDialog4 with it. On OK, generate inserts the rendered chart.png and stores the Graph or
' Gauge XML from chart.xml in the picture's alternative text. The stored text is either the XML
' itself or ref: plus a value from setWordVariable. The earlier shape's size is reapplied to the
' new picture.
Imports DormeLin
Imports TalmeTix
Imports System.Xml

Public Class Chart
    Inherits TBWordObjectsStart

    Const ERROREND As Integer = -1
    Const CLICKEDOK As Integer = 0
    Const CLICKEDCANCEL As Integer = 1

    Private mDataFilePath As String
    Private _bvFile As String
    Private _bvDebug As String
    Private _isGauge As Boolean
    Private _word2007flg As Boolean

    Public Sub New()
        mDataFilePath = ""
        _bvFile = ""
        _bvDebug = "C:\out.xml"
        _isGauge = False
        _word2007flg = False
    End Sub

    Public Property word2007flg() As Boolean
        Get
            Return _word2007flg
        End Get
        Set(value As Boolean)
            _word2007flg = value
        End Set
    End Property

    Public Overrides Sub setDataPath(pPath As String)
        Me.mDataFilePath = pPath
    End Sub

    Public Overrides Sub setbvFile(pPath As String)
        _bvFile = pPath
    End Sub

    Public Overrides Function startModule() As Integer

        Try
            ' Without a data path the dialog never opens and 1 is returned.
            If (Me.mDataFilePath.Length > 0) Then
                Dim chartHeight, chartWidth, chartScaleHeight, chartScaleWidth As Single
                chartHeight = 0
                ' Size and scale are captured only when exactly one inline shape is selected;
                ' otherwise chartHeight stays 0, which later selects the default size.
                If wordApp.Selection.InlineShapes.Count = 1 Then
                    chartHeight = wordApp.Selection.InlineShapes(1).Height
                    chartWidth = wordApp.Selection.InlineShapes(1).Width
                    chartScaleHeight = wordApp.Selection.InlineShapes(1).ScaleHeight
                    chartScaleWidth = wordApp.Selection.InlineShapes(1).ScaleWidth
                End If
                Dim chartXml As String = getChartXMLFromImage2String()

                Dim tbProp As New TalmeTix.TBProperty
                Dim translator As New TelvaNia.XliffTranslator()
                Dim ag As New TelvaNia.FileTranslationAgent()
                translator.addTranslationAgent(ag)
                translator.setCurrentLocale(tbProp.UILocale)

                Dim ch As New ChartDialog4
                ch.setTranslator(translator)
                ch.setDataPath(mDataFilePath)
                ' If the debug XML file exists, it overrides the file set through setbvFile, after
                ' a message box announces it.
                If IO.File.Exists(_bvDebug) Then
                    MessageBox.Show(_bvDebug & "for BV debug")
                    _bvFile = _bvDebug
                End If
                ch.bvFile = _bvFile

                ch.setDispalyChange(tbProp.ChangeDisplay)
                ch.setLocale(tbProp.RunLocale)
                If Len(tbProp.JavaHome) > 1 Then
                    ch.setJavaHome4Preview(tbProp.JavaHome)
                End If
                ' Empty XML means no readable chart was selected, so the dialog opens without one.
                If Len(chartXml) > 0 Then
                    ch.setChartXML(chartXml)
                End If

                ch.showDlg()
                If ch.getIsOKClicked Then
                    _isGauge = ch.isGauge
                    saveXSLT20Property()
                    If generate() = False Then
                        Return -1
                    End If
                    ' Inline shape 1 is the picture generate just inserted; the captured size is
                    ' restored, with each scale reapplied only when positive, and with no earlier
                    ' shape 216 by 288 points is used.
                    If chartHeight > 0 Then
                        wordApp.Selection.InlineShapes(1).Height = chartHeight
                        wordApp.Selection.InlineShapes(1).Width = chartWidth
                        If chartScaleHeight > 0 Then
                            wordApp.Selection.InlineShapes(1).ScaleHeight = chartScaleHeight
                        End If
                        If chartScaleWidth > 0 Then
                            wordApp.Selection.InlineShapes(1).ScaleWidth = chartScaleWidth
                        End If
                    Else
                        wordApp.Selection.InlineShapes(1).Height = 216
                        wordApp.Selection.InlineShapes(1).Width = 288
                    End If
                End If
            Else
                Return 1
            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message())
        End Try
    End Function

    ''' <summary>
    ''' Returns the chart element text held in the selected picture's alternative text, or an empty
    ''' string when one picture is not selected or the text is not well-formed.
    ''' </summary>
    Function getChartXMLFromImage2String() As String
        If wordApp.Selection.InlineShapes.Count <> 1 Then
            Return ("")
        End If

        Dim altTxt As String = (wordApp.Selection.InlineShapes(1).AlternativeText)

        Try
            ' Without ref:, IndexOf returns -1, Substring throws, and the catch keeps the raw
            ' text; with it, the text from ref: on is resolved through getWVValue.
            altTxt = altTxt.Substring(altTxt.IndexOf("ref:"))
            altTxt = getWVValue(altTxt)
        Catch ex As Exception

        End Try

        ' Tags are searched case-sensitively in the order GaugeSet, Gauge, Graph.
        Dim rt As Integer = InStr(altTxt, "<GaugeSet", vbBinaryCompare)
        If rt <= 0 Then
            rt = InStr(altTxt, "<Gauge", vbBinaryCompare)
            If rt <= 0 Then
                rt = InStr(altTxt, "<Graph", vbBinaryCompare)
            End If
        End If
        ' This keeps the text from the tag on: for length 50 and a tag at 11, 50 - 11 + 1 = 40
        ' characters; with no tag rt is 0 and the whole text is kept.
        altTxt = Right(altTxt, Len(altTxt) - rt + 1)
        rt = InStr(altTxt, ">", vbBinaryCompare)
        If rt < 1 Then
            Return ("")
        End If
        ' The stylesheet wrapper only lets LoadXml check well-formedness; the unwrapped text is
        ' returned, and the Nothing resolver stops external resources being fetched.
        Dim combstr As String = "<xsl:stylesheet version='2.0' xmlns:xsl='http://www.w3.org/1999/XSL/Transform'>" & altTxt & "</xsl:stylesheet>"
        Dim xmlDOC As New XmlDocument()
        xmlDOC.XmlResolver = Nothing
        Dim str As String
        Try
            xmlDOC.LoadXml(combstr)
            str = altTxt
        Catch ex As Exception
            str = ""

        End Try
        Return str


    End Function

    ''' <summary>
    ''' Returns False when the picture or chart.xml is missing or chart.xml fails to parse;
    ''' otherwise inserts the picture and attaches the chart XML.
    ''' </summary>
    Function generate() As Boolean


        Dim tbPath As New TBPath
        Dim png As String = tbPath.getTMPPath & "\chart.png"

        Dim chartStr As String
        Dim rr As String
        Dim xml As String = tbPath.getTMPPath & "\chart.xml"
        ' A missing chart.png, or one of one byte or less, is replaced by bar_h.gif from the image
        ' directory.
        If IO.File.Exists(png) Then
            Dim finfo As New IO.FileInfo(png)
            If finfo.Length <= 1 Then
                png = tbPath.getIMGPath & "\bar_h.gif"
            End If

        Else
            png = tbPath.getIMGPath & "\bar_h.gif"
        End If

        If IO.File.Exists(png) = False Or IO.File.Exists(xml) = False Then
            Return False
        End If
        Dim doc As New XmlDocument
        Try
            doc.Load(xml)
        Catch ex As Exception
            MessageBox.Show(ex.Message(), "Template Builder for Word", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Return False
        End Try

        wordApp.Selection.InlineShapes.AddPicture(FileName:=png, LinkToFile:=False, SaveWithDocument:=True)
        rr = "chart:"
        Dim chartPath As XmlNode
        ' Gauges use the Gaugeset element, falling back to Gauge, with the prefix gauge:; charts
        ' use Graph with chart:.
        If _isGauge Then
            chartPath = doc.SelectSingleNode("//Gaugeset")
            If chartPath Is Nothing Then
                chartPath = doc.SelectSingleNode("//Gauge")
            End If
            rr = "gauge:"
        Else
            chartPath = doc.SelectSingleNode("//Graph")
        End If
        wordApp.Selection.TypeBackspace()
        Dim buf As String = chartPath.OuterXml
        ' Tabs are removed, then the kind line is prepended, giving for example chart: then CRLF
        ' then the Graph XML.
        buf = buf.Replace(ControlChars.Tab, "")
        chartStr = rr & vbCrLf & buf
        ' When getWVMosdestatus returns True, the text goes to setWordVariable and the alternative
        ' text becomes ref: plus its result, the form getChartXMLFromImage2String resolves.
        If getWVMosdestatus(chartStr) Then
            refreshFFArr()
            If chartStr = "" Then
                setWordVariable(chartStr)
            Else
                chartStr = "ref:" & setWordVariable(chartStr)
            End If

        End If

        wordApp.Selection.InlineShapes(1).AlternativeText = chartStr
        Try
            If wordApp.Version > 12 Then

            End If
        Catch ex As Exception

        End Try

        Return True

    End Function

End Class
