' Builds an XSLT 2.0 stylesheet whose single root template emits a graph-definition XML element
' (Graph or Gauge) for a report chart, and can write it to chart.xml. Callers first set graph
' type, subtype, chart type, measures, dimensions, node name and a ChartProperties object.
' createChart then resolves legend state and joins the output of tag builders in a fixed order.
' Data rows, labels and grid counts are not computed here. They are written as XSLT instructions
' (for-each, for-each-group, value-of, attribute value templates) that the transform evaluates
' against the source data. Shared fields such as mIsLegendEmpty, mIsOnGrouping and _IsXsl20 steer
' the builders.
Imports System.Drawing

Public Class ChartXML

    'declaration of variables
    Protected mCType As Byte
    Friend mCalc As ChartCalc
    Protected mMeasure As String
    ''' <summary>
    ''' Five measure slots, filled by setMeasure, where an empty string marks an unused slot. Slot
    ''' position matters: stock graphs read slots 0, 1, 2 and 4 to pick a variant, and bubble graphs
    ''' read slots 0 to 2 as their three cell values.
    ''' </summary>
    Protected mMeasureArr() As String = New String(4) {}
    ''' <summary>
    ''' Display labels parallel to mMeasureArr. A blank entry makes getRowLabelElement fall back to
    ''' the measure expression in the same slot.
    ''' </summary>
    Protected mMeasureLabelArr() As String = New String(4) {}
    ''' <summary>
    ''' Last slot of the unbroken run of non-empty measures that starts at slot 0. Multi-measure
    ''' rows and row counts stop at this index.
    ''' </summary>
    Protected mMeasureMaxIndex As Integer
    ''' <summary>
    ''' Number of non-empty measure slots, gaps included. Stock column counts and stock empty labels
    ''' depend on it.
    ''' </summary>
    Protected mMeasureCnt As Integer
    Protected mDimension1 As String
    Protected mDimension2 As String
    ''' <summary>
    ''' Legend text. setMeasureLabel overwrites it, and checkLegend may replace it with the first
    ''' measure during createChart.
    ''' </summary>
    Protected mLegend As String = ""
    Friend mGType As GraphType
    Friend mGSubType As GraphSubType = GraphSubType.TYPE_DEFAULT

    Protected mNodeName As String
    Protected mLabel As String
    Protected mCell As String
    Protected mGroupby As String
    Protected mCol As String
    Protected mForeach As String
    Protected mForeachEnd As String
    Protected mGrScript As String
    Protected mData As String
    Protected mTitle As String = ""
    Protected mSeriesLabel As String
    Friend mDirection As ChartDirection
    ''' <summary>
    ''' When True, xslSort prefixes its sort key with current-group()/. This flag is independent of
    ''' mIsOnGrouping.
    ''' </summary>
    Protected mIsGroup As Boolean
    Protected mStyle As Byte
    Protected mIsGrad As Boolean
    Protected mIs3d As Boolean
    ''' <summary>
    ''' Set by checkLegend. When True, the legend area is hidden and neither RowLabels nor
    ''' LegendText is emitted.
    ''' </summary>
    Protected mIsLegendEmpty As Boolean

    ''' <summary>
    ''' XPath for the members of the group being iterated. xslForEachNode and xslForEachGroupNode
    ''' take a name starting with this text as a ready-made selection and use it unchanged.
    ''' </summary>
    Protected Const CG As String = "current-group()"
    Protected Const CGS As String = "current-group()/"

    Protected Const STYLE_PATH As String = "/oracle/dss/graph/styles/"
    Protected Const STYLE_FILE_AUTUMN As String = "autumn_simple.xml"
    Protected Const STYLE_FILE_BLACKWHITE As String = "blackwhite.xml"
    Protected Const STYLE_FILE_EARTH As String = "earth.xml"
    Protected Const STYLE_FILE_EXECUTIVE As String = "executive.xml"
    Protected Const STYLE_FILE_FINANCIAL As String = "financial.xml"
    Protected Const STYLE_FILE_PROJECTION As String = "projection.xml"
    Protected Const STYLE_FILE_REGATTA As String = "regatta_simple.xml"
    Protected Const STYLE_FILE_APRIL As String = "april.xml"
    Protected Const STYLE_FILE_COMET As String = "comet.xml"
    Protected Const STYLE_FILE_CONFETTI As String = "confetti.xml"
    Protected Const STYLE_FILE_GLASS As String = "glass.xml"
    Protected Const STYLE_FILE_NAUTICAL As String = "nautical.xml"
    Protected Const STYLE_FILE_SOUTHWEST As String = "southwest.xml"

    ''' <summary>
    ''' XPath predicate that keeps only nodes with non-empty text. An empty string converts to NaN
    ''' in XPath and would turn a whole sum into NaN, so aggregated measures carry this filter.
    ''' </summary>
    Protected Const SKIPEMPTY As String = "[.!='']"

    ''' <summary>
    ''' When True, the chart sits inside an enclosing group. Node selections then switch from
    ''' .//node to current-group(), and group counts run over current-group().
    ''' </summary>
    Protected mIsOnGrouping As Boolean = False

    ''' <summary>
    ''' Supplies fonts, colours, titles and legend options. createChart creates a default instance
    ''' when none was assigned, and getDataInfoTag may assign empty colours to it for stock graphs.
    ''' </summary>
    Protected mCp As ChartProperties = Nothing

    Friend _gaugesubtype As GaugeSubType
    ''' <summary>
    ''' Copied from the TBProperty IsXsl20 flag at the start of createChart. When True, group labels
    ''' select only the first member's value through a [1] predicate.
    ''' </summary>
    Friend _IsXsl20 As Boolean = False

    'declaration of property
    Public Property ChartPropertyClass() As ChartProperties
        Get
            Return mCp
        End Get

        Set(value As ChartProperties)
            mCp = value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before createChart, since every selection and count helper reads it while the
    ''' text is built.
    ''' </summary>
    Public Property IsOnGrouping() As Boolean
        Get
            Return mIsOnGrouping
        End Get

        Set(value As Boolean)
            mIsOnGrouping = value
        End Set
    End Property

    'declaration of methods
    Public Function getFilePath() As String
        ' Calls createTmpDirectory on the TBPath before reading getTMPPath, then appends a fixed
        ' file name. Every call therefore yields the same chart.xml path, and each generated file
        ' replaces the previous one.
        Dim tbp As New TalmeTix.TBPath
        tbp.createTmpDirectory()

        Return tbp.getTMPPath() + "\chart.xml"
    End Function

    ''' <summary>
    ''' Deletes any existing chart.xml first, then writes either the caller's fragment or a freshly
    ''' built chart, wrapped in both cases by getRunnableXML. Passing a fragment skips createChart
    ''' entirely, so no legend or property resolution runs.
    ''' </summary>
    Public Sub generateFile(Optional ByVal xstr As String = "")

        Dim filepath As String
        Dim xml As Object
        Dim Writer As System.IO.StreamWriter

        filepath = getFilePath()
        If System.IO.File.Exists(filepath) = True Then System.IO.File.Delete(filepath)

        ' An empty xstr, which is the default, selects createChart. Any non-empty text, even
        ' whitespace, is written verbatim.
        If xstr.Length > 0 Then
            xml = xstr
        Else
            xml = createChart()
        End If


        Writer = New System.IO.StreamWriter(filepath)
        Writer.Write(getRunnableXML(CStr(xml)))
        Writer.Close()

    End Sub

    ''' <summary>
    ''' Wraps the fragment in an XSLT 2.0 stylesheet with one template matching the document root,
    ''' so the chart definition is produced once per transform. The xdoxslt prefix declared here is
    ''' what the group counts from getXDOGroupCountStr rely on.
    ''' </summary>
    Public Function getRunnableXML(ByVal pStr As String) As String
        Dim sb As New System.Text.StringBuilder
        sb.Append("<xsl:stylesheet xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"" version=""2.0""  xmlns:xdoxslt=""http://www.oracle.com/XSL/Transform/java/oracle.xdo.template.rtf.XSLTFunctions"" >")
        sb.Append("<xsl:template match=""/ "">")
        ' pStr is inserted as-is and must already be well-formed markup, because nothing here
        ' escapes it.
        sb.Append(pStr)
        sb.Append("</xsl:template>" + ControlChars.CrLf)
        sb.Append("</xsl:stylesheet>")

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Resolves mLegend and mIsLegendEmpty. createChart calls it after setMisc because setMisc
    ''' overwrites mLegend with the first legend label. A blank legend borrows the first measure
    ''' expression when LegendShow is true; otherwise the legend is flagged empty. Graph and chart
    ''' types then override that result.
    ''' </summary>
    Private Sub checkLegend()
        Dim ltl As New BooleanExList

        mIsLegendEmpty = False

        If Len(Trim(mLegend)) <= 0 Then
            If (ltl.getIsTrue(mCp.LegendShow)) Then
                mLegend = mMeasureArr(0)
            Else
                mIsLegendEmpty = True
            End If
        End If

        ' These checks run after the blank-legend check and take precedence. Stock graphs always
        ' set the empty flag. Pie, ring, scatter, bubble and chart types 1, 3 and 4 always clear
        ' it; for example, a pie with LegendShow false still keeps its row labels.
        If mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
            mIsLegendEmpty = True
        ElseIf mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Or mGType = GraphType.TYPE_SCATTER Or mGType = GraphType.TYPE_BUBLLE Then
            mIsLegendEmpty = False
        ElseIf mCType = 1 Or mCType = 3 Or mCType = 4 Then
            mIsLegendEmpty = False
        End If
    End Sub

    Friend Sub setGaugeSubType(ByVal subtype As GaugeSubType)
        _gaugesubtype = subtype
    End Sub

    Public Sub set3D(ByVal pFlg As Boolean)
        mIs3d = pFlg
    End Sub

    Public Sub setGradient(ByVal pFlg As Boolean)
        mIsGrad = pFlg
    End Sub

    ''' <summary>
    ''' Narrows the ChartStyle into a Byte. getStyleAttributeString compares it back against
    ''' ChartStyle members.
    ''' </summary>
    Friend Sub setStyle(ByVal pStyle As ChartStyle)
        mStyle = pStyle
    End Sub

    Public Sub setLegend(ByVal pStr As String)
        mLegend = pStr
    End Sub

    Public Sub setDimensions(ByVal pD1 As String, ByVal pD2 As String)
        mDimension1 = pD1
        mDimension2 = pD2
    End Sub

    ''' <summary>
    ''' Stores the five measure expressions, counts the non-empty ones and records in
    ''' mMeasureMaxIndex the last slot of the leading unbroken run. Example: ("Sales", "Cost", "",
    ''' "Tax", "") counts 3 and sets mMeasureMaxIndex to 1. The empty third slot ends the run, so
    ''' "Tax" is counted but never becomes the max index. No argument may be Nothing, because each
    ''' is read through Length.
    ''' </summary>
    Public Overridable Function setMeasure(ByVal pStr As String, ByVal pStr2 As String, ByVal pStr3 As String, ByVal pStr4 As String, ByVal pStr5 As String) As Integer
        Dim isZero As Boolean
        Dim c As Integer
        Dim i As Integer

        mMeasure = pStr
        mMeasureArr(0) = pStr
        mMeasureArr(1) = pStr2
        mMeasureArr(2) = pStr3
        mMeasureArr(3) = pStr4
        mMeasureArr(4) = pStr5

        mMeasureCnt = 0
        ' isZero stays True only until the first empty slot. If slot 0 is empty, mMeasureMaxIndex
        ' keeps whatever value it had before this call.
        isZero = True
        For i = 0 To mMeasureArr.Length - 1
            If mMeasureArr(i).Length > 0 Then
                mMeasureCnt = mMeasureCnt + 1
                If isZero = True Then mMeasureMaxIndex = i
            Else
                isZero = False
            End If
        Next

        Return mMeasureCnt

    End Function

    ''' <summary>
    ''' The trimmed first label also replaces mLegend, so calling this after setLegend discards that
    ''' legend. createChart calls it through setMisc with the legend labels from mCp.
    ''' </summary>
    Public Sub setMeasureLabel(ByVal pStr As String, ByVal pStr2 As String, ByVal pStr3 As String, _
                               ByVal pStr4 As String, ByVal pStr5 As String)
        mLegend = pStr.Trim
        mMeasureLabelArr(0) = pStr
        mMeasureLabelArr(1) = pStr2
        mMeasureLabelArr(2) = pStr3
        mMeasureLabelArr(3) = pStr4
        mMeasureLabelArr(4) = pStr5

    End Sub

    Friend Sub setGraphType(ByVal pType As GraphType)
        mGType = pType
    End Sub

    Friend Sub setGraphSubType(ByVal pType As GraphSubType)
        mGSubType = pType
    End Sub

    Friend Sub setChartType(ByVal pType As ChartType)
        mCType = pType
    End Sub

    Friend Sub setCalcType(ByVal pType As ChartCalc)
        mCalc = pType
    End Sub

    Friend Sub setIsGrouping(ByVal pFlg As Boolean)
        mIsGroup = pFlg
    End Sub

    Public Sub setGroupby(ByVal groupby As String)
        mGroupby = groupby
    End Sub

    Public Sub setNodeInfo(ByVal nodeName As String)
        mNodeName = nodeName
    End Sub

    ''' <summary>
    ''' Zero selects vertical and any other value selects horizontal. Only bar graphs read the
    ''' direction.
    ''' </summary>
    Public Sub setDirection(ByVal pDirection As Byte)
        If pDirection = 0 Then
            mDirection = ChartDirection.DIRECT_VER
        Else
            mDirection = ChartDirection.DIRECT_HOR
        End If
    End Sub

    Public Sub setTitle(ByVal pStr As String)
        mTitle = pStr
    End Sub

    ''' <summary>
    ''' Builds the Title element: self-closing when there is no font tag, otherwise wrapping the
    ''' GraphFont. A non-empty mCp.Title replaces mTitle and stays after this call; when both are
    ''' empty, no Title is emitted. SecurityElement.Escape keeps quotes and angle brackets in the
    ''' text from breaking the attribute. mCp.Title is read without a Nothing check, and createChart
    ''' creates mCp beforehand.
    ''' </summary>
    Protected Function getTitle() As String
        Dim s1 As String = ""
        Dim tag As String = ""

        If mCp IsNot Nothing Then
            tag = getFontTag(mCp.TitleFontName, mCp.TitleFontSize, mCp.TitleFontBold, mCp.TitleFontItalic, mCp.TitleFontUnderline, mCp.TitleFontColor)
        End If

        s1 = "/>"
        If tag.Length > 0 Then
            s1 = ">" + vbCrLf + tag + vbCrLf + "</Title>"
        End If

        Dim ss As String = mCp.Title
        If ss.Length > 0 Then mTitle = ss
        If mTitle.Length > 0 Then
            Return "<Title text=""" + System.Security.SecurityElement.Escape(mTitle) + """ visible=""true"" horizontalAlignment=""CENTER""" + s1
        End If

        Return ""
    End Function

    ''' <summary>
    ''' Turns a measure path into the aggregate chosen by mCalc, with SUM for any other value.
    ''' Without pWithVariable, the path is made relative to current-group(); for example, AVERAGE on
    ''' "amount" gives sum(current-group()/amount) div count(current-group()/amount). With
    ''' pWithVariable, the path is used unchanged, because the caller passes a full $G expression
    ''' from xslVariableFilter.
    ''' </summary>
    Protected Function getCalculation(ByVal pStr As String, Optional pWithVariable As Boolean = False) As String
        Dim Calc As String
        If pWithVariable Then
            Select Case mCalc
                Case ChartCalc.cSUM
                    Return "sum(" + pStr + ")"
                Case ChartCalc.cCOUNT
                    Return "count(" + pStr + ")"
                Case ChartCalc.cAVERAGE
                    Return "sum(" + pStr + ") div count(" + pStr + ")"
                Case Else
                    Return "sum(" + pStr + ")"
            End Select
        Else
            Select Case mCalc
                Case ChartCalc.cSUM
                    Calc = "sum(current-group()/" + pStr + ")"
                Case ChartCalc.cCOUNT
                    Calc = "count(current-group()/" + pStr + ")"
                Case ChartCalc.cAVERAGE
                    Calc = "sum(current-group()/" + pStr + ") div count(current-group()/" + pStr + ")"
                Case Else
                    Calc = "sum(current-group()/" + pStr + ")"
            End Select
        End If

        Return Calc
    End Function

    ''' <summary>
    ''' Reloads 3D, gradient and legend labels from mCp. Values passed to set3D, setGradient,
    ''' setMeasureLabel or setLegend before createChart are therefore replaced by the property
    ''' object's values.
    ''' </summary>
    Private Sub setMisc()
        Dim ltl As New BooleanExList
        mIs3d = ltl.getIsTrue(mCp.Is3d)
        mIsGrad = ltl.getIsTrue(mCp.Gradient)
        setMeasureLabel(mCp.LegendLabel1, mCp.LegendLabel2, mCp.LegendLabel3, mCp.LegendLabel4, mCp.LegendLabel5)
    End Sub

    ''' <summary>
    ''' Appends a line break only to non-empty text, so builders that return an empty string leave
    ''' no blank lines.
    ''' </summary>
    Protected Function putLF(ByVal pStr As String) As String
        Dim s As String = pStr
        If s.Length > 0 Then s = s + ControlChars.CrLf
        Return s
    End Function

    ''' <summary>
    ''' Resolves state first, then emits elements in order: the opening Graph or Gauge with
    ''' LegendArea, then background, plot area, title, series items and legend font. Pie-specific or
    ''' axis-specific tags follow, then the LocalGridData block, marker text and the matching
    ''' closing tag. setMisc must run before checkLegend because the flag they settle is read by
    ''' getLegendAreaTag, getLegendTextTag and getRowLabelElement further down.
    ''' </summary>
    Public Function createChart() As String
        Dim sb As System.Text.StringBuilder
        Dim tbp As New TalmeTix.TBProperty
        ' Read before any builder runs, because the row and column label builders choose their
        ' XPath form from _IsXsl20.
        _IsXsl20 = tbp.IsXsl20

        If mCp Is Nothing Then
            mCp = New ChartProperties
        End If
        setMisc()

        checkLegend()

        sb = New System.Text.StringBuilder()
        sb.Append(getGraphElement())
        sb.Append(ControlChars.CrLf)
        sb.Append(putLF(getBgColorTag()))
        sb.Append(putLF(getPlotColorTag()))
        sb.Append(putLF(getTitle()))
        sb.Append(putLF(getDataInfoTag()))
        sb.Append(putLF(getLegendTextTag()))
        ' Pie and ring graphs get pie and slice label tags in place of axis titles and tick
        ' labels.
        If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
            sb.Append(putLF(getPieLabelTag()))
            sb.Append(putLF(getSliceLabelTag()))
        Else
            sb.Append(putLF(getXAxisTitleTag()))
            sb.Append(putLF(getYAxisTitleTag()))
            sb.Append(putLF(getY2AxisTitleTag()))
            sb.Append(putLF(getYAxisLabelTag()))
            sb.Append(putLF(getY2AxisLabelTag()))
            sb.Append(putLF(getLabelInfoTag()))
            ' Stock variants add marker colours and the volume label font.
            If mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                sb.Append(putLF(getStockVolumeColorTag()))
                sb.Append(putLF(getVolumeYLabelTag))
            End If
        End If
        sb.Append(getLocalGridDataElement())
        sb.Append(ControlChars.CrLf)
        sb.Append(getMarkerTextTag())
        ' The closing tag must match getGraphElementString, which opens a bare Gauge element for
        ' gauges and a Graph element otherwise.
        If mGType = GraphType.TYPE_GAUGE Then
            sb.Append("</Gauge>")
        Else
            sb.Append("</Graph>")
        End If

        Return sb.ToString
    End Function

    ''' <summary>
    ''' Maps graph type, subtype, direction and chart type to the graphType value, then returns the
    ''' opening element followed by the LegendArea tag. Where no case matches, ptype stays empty and
    ''' no graphType attribute is written. This happens for vertical bars with the default subtype
    ''' and for combination graphs whose subtype is not dual-Y. Example: a horizontal bar with the
    ''' default subtype gives BAR_HORIZ_CLUST.
    ''' </summary>
    Protected Function getGraphElement() As String
        Dim ptype As String = ""

        Select Case mGType
            Case GraphType.TYPE_BAR
                If mDirection = ChartDirection.DIRECT_VER Then
                    Select Case mGSubType
                        Case GraphSubType.TYPE_PERCENT
                            ptype = "BAR_VERT_PERCENT"
                        Case GraphSubType.TYPE_STACKED
                            ptype = "BAR_VERT_STACK"
                        Case GraphSubType.TYPE_DUALY
                            ptype = "BAR_VERT_CLUST2Y"
                        Case GraphSubType.TYPE_DUALY_SPLIT
                            ptype = "BAR_VERT_CLUST_SPLIT2Y"
                        Case GraphSubType.TYPE_STACKED_DUALY
                            ptype = "BAR_VERT_STACK2Y"
                        Case GraphSubType.TYPE_STACKED_DUALY_SPLIT
                            ptype = "BAR_VERT_STACK_SPLIT2Y"
                        Case GraphSubType.TYPE_STACKED_FLOAT
                            ptype = "BAR_VERT_FLOAT_STACK"
                    End Select
                Else
                    Select Case mGSubType
                        Case GraphSubType.TYPE_PERCENT
                            ptype = "BAR_HORIZ_PERCENT"
                        Case GraphSubType.TYPE_STACKED
                            ptype = "BAR_HORIZ_STACK"
                        Case GraphSubType.TYPE_DUALY
                            ptype = "BAR_HORIZ_CLUST_2Y"
                        Case GraphSubType.TYPE_DUALY_SPLIT
                            ptype = "BAR_HORIZ_CLUST_SPLIT2Y"
                        Case GraphSubType.TYPE_STACKED_DUALY
                            ptype = "BAR_HORIZ_STACK_2Y"
                        Case GraphSubType.TYPE_STACKED_DUALY_SPLIT
                            ptype = "BAR_HORIZ_STACK_SPLIT2Y"
                        Case Else
                            ptype = "BAR_HORIZ_CLUST"
                    End Select
                End If

            Case GraphType.TYPE_LINE
                Select Case mGSubType
                    Case GraphSubType.TYPE_PERCENT
                        ptype = "LINE_VERT_PERCENT"
                    Case GraphSubType.TYPE_STACKED
                        ptype = "LINE_VERT_STACK"
                    Case GraphSubType.TYPE_DUALY
                        ptype = "LINE_VERT_ABS_2Y"
                    Case GraphSubType.TYPE_DUALY_SPLIT
                        ptype = "LINE_VERT_ABS_SPLIT2Y"
                    Case GraphSubType.TYPE_STACKED_DUALY
                        ptype = "LINE_VERT_STACK_2Y"
                    Case GraphSubType.TYPE_STACKED_DUALY_SPLIT
                        ptype = "LINE_VERT_STACK_SPLIT2Y"
                    Case Else
                        ptype = "LINE_VERT_ABS"
                End Select

            Case GraphType.TYPE_PIE
                ' Chart types 1, 3 and 4 select the MULTI variant, the same set that keeps the
                ' legend flag clear in checkLegend.
                If mCType = 1 Or mCType = 3 Or mCType = 4 Then
                    ptype = "PIE_MULTI"
                Else
                    ptype = "PIE"
                End If

            Case GraphType.TYPE_AREA
                If mGSubType = GraphSubType.TYPE_PERCENT Then
                    ptype = "AREA_VERT_PERCENT"
                ElseIf mGSubType = GraphSubType.TYPE_STACKED Then
                    ptype = "AREA_VERT_STACK"
                ElseIf mGSubType = GraphSubType.TYPE_STACKED_DUALY Then
                    ptype = "AREA_VERT_ABS_SPLIT2Y"
                ElseIf mGSubType = GraphSubType.TYPE_STACKED_DUALY_SPLIT Then
                    ptype = "AREA_VERT_STACK_SPLIT2Y"
                Else
                    ptype = "AREA_VERT_ABS"
                End If

            Case GraphType.TYPE_RING
                If mCType = 1 Or mCType = 3 Or mCType = 4 Then
                    ptype = "RING_MULTI"
                Else
                    ptype = "RING"
                End If

            Case GraphType.TYPE_THREE_D
                ' THREED_BAR is the default, and a matching subtype below replaces it.
                ptype = "THREED_BAR"
                If mGSubType = GraphSubType.TYPE_AREA Then
                    ptype = "THREED_AREA_SERIES"
                ElseIf mGSubType = GraphSubType.TYPE_CUBE Then
                    ptype = "THREED_CUBE"
                ElseIf mGSubType = GraphSubType.TYPE_RIBBON Then
                    ptype = "THREED_RIBBON_SERIES"
                ElseIf mGSubType = GraphSubType.TYPE_SURFASE Then
                    ptype = "THREED_SURFACE"
                End If

            Case GraphType.TYPE_RADAR
                ptype = "RADAR_LINE"

            Case GraphType.TYPE_PARETO
                ptype = "PARETO"

            Case GraphType.TYPE_COMBINATION
                ptype = ""
                If mGSubType = GraphSubType.TYPE_DUALY Then
                    ptype = "COMBINATION_VERT_ABS_2Y"
                End If

            Case GraphType.TYPE_SCATTER
                ptype = "SCATTER"
                If mGSubType = GraphSubType.TYPE_DUALY Then
                    ptype = "SCATTER_2Y"
                End If

            Case GraphType.TYPE_BUBLLE
                ptype = "BUBBLE"
                If mGSubType = GraphSubType.TYPE_DUALY Then
                    ptype = "BUBBLE_2Y"
                End If

            Case GraphType.TYPE_STOCK, GraphType.TYPE_STOCK_CANDLE
                ' Both stock kinds defer to getStockGraphDefinition, which inspects which measure
                ' slots are filled.
                ptype = getStockGraphDefinition()

            Case GraphType.TYPE_FUNNEL
                ptype = "FUNNEL"

            Case GraphType.TYPE_GAUGE
                ptype = "GAUGE"

        End Select

        Return getGraphElementString(ptype) + getLegendAreaTag()

    End Function

    ''' <summary>
    ''' Chooses the stock variant from the filled measure slots: slots 0 and 4 decide for plain
    ''' stock, slots 1, 2 and 4 for candle. Example: plain stock with slots 0 and 4 filled gives
    ''' STOCK_VOLUME, and only slot 4 filled gives STOCK_HILO_CLOSE_VOLUME. A candle with slots 1
    ''' and 2 filled but not 4 gives STOCK_OHLC_CANDLE.
    ''' </summary>
    Private Function getStockGraphDefinition() As String
        Dim cnt As Integer
        Dim isDatasource(mMeasureArr.Length - 1) As Boolean
        For cnt = 0 To mMeasureArr.Length - 1
            If mMeasureArr(cnt).Length > 0 Then
                isDatasource(cnt) = True
            Else
                isDatasource(cnt) = False
            End If
        Next

        If mGType = GraphType.TYPE_STOCK Then
            If isDatasource(0) And isDatasource(4) Then
                Return "STOCK_VOLUME"
            ElseIf isDatasource(0) And Not isDatasource(4) Then
                Return "STOCK_OPEN_HILO_CLOSE"
            ElseIf Not isDatasource(0) And isDatasource(4) Then
                Return "STOCK_HILO_CLOSE_VOLUME"
            Else
                Return "STOCK_HILO_CLOSE"
            End If

        Else
            If isDatasource(1) And isDatasource(2) And isDatasource(4) Then
                Return "STOCK_OHLC_CANDLE_VOLUME"
            ElseIf isDatasource(1) And isDatasource(2) And Not isDatasource(4) Then
                Return "STOCK_OHLC_CANDLE"
            ElseIf isDatasource(4) Then
                Return "STOCK_CANDLE_VOLUME"
            Else
                Return "STOCK_CANDLE"
            End If
        End If

    End Function

    ''' <summary>
    ''' Gauges get a bare Gauge tag with no style, 3D or gradient attributes. Other graphs collect
    ''' style path, depth, series effect and graphType, each preceded by a space only when present.
    ''' </summary>
    Private Function getGraphElementString(ByVal ptype As String) As String
        Dim sp As String = ""
        Dim styleattr As String
        Dim grattr As String
        Dim attribute As String

        styleattr = getStyleAttributeString()
        If Len(styleattr) > 0 Then styleattr = " " + styleattr
        grattr = get3DAttributeString()
        If Len(grattr) > 0 Then grattr = " " + grattr
        attribute = getGradientAttributeString()
        If Len(attribute) > 0 Then attribute = " " + attribute

        Dim s As String = ""
        If ptype.Length > 0 Then sp = " graphType= """ + ptype + """"
        If ptype = "GAUGE" Then
            Return "<Gauge>"
        Else
            Return "<Graph" + styleattr + grattr + attribute + s + sp + ">"
        End If
    End Function

    ''' <summary>
    ''' Emits the LegendArea element. When mIsLegendEmpty is set, the legend is hidden and fill,
    ''' border and position are skipped. Otherwise visibility follows LegendShow, and colours are
    ''' written only when set. Any location other than Automatic turns off automatic placement; for
    ''' example, Top gives automaticPlacement="AP_NEVER" position="LAP_TOP". A location outside the
    ''' four sides leaves AP_NEVER with no position.
    ''' </summary>
    Private Function getLegendAreaTag() As String
        Dim ltl As BooleanExList
        Dim visibility As String
        Dim bgcolor As String
        Dim borderColor As String
        Dim pos As String
        Dim ss As String = ""
        bgcolor = ""
        pos = ""
        borderColor = ""
        ltl = New BooleanExList
        If mIsLegendEmpty Then
            ss = """false"""
        Else
            If ltl.getIsTrue(mCp.LegendShow) Then
                ss = """true"""
            Else
                ss = """false"""
            End If

            If Not mCp.LegendBgColor.IsEmpty Then
                bgcolor = " fillColor=""" + getHexColor(mCp.LegendBgColor) + """ fillTransparent=""false"""
            End If

            If Not mCp.LegendBorderColor.IsEmpty Then
                borderColor = " borderColor=""" + getHexColor(mCp.LegendBorderColor) + """ borderTransparent=""false"""
            End If
            Dim legLoc As New LegendLocalList
            Dim legLocId As LegendLocation
            legLocId = legLoc.getID(mCp.LegendLocation)
            If legLocId <> LegendLocation.Automatic Then
                pos = " automaticPlacement=""AP_NEVER"" "
                If legLocId = LegendLocation.Top Then
                    pos = pos + "position=""LAP_TOP"""
                ElseIf legLocId = LegendLocation.Bottom Then
                    pos = pos + "position=""LAP_BOTTOM"""
                ElseIf legLocId = LegendLocation.Right Then
                    pos = pos + "position=""LAP_RIGHT"""
                ElseIf legLocId = LegendLocation.Left Then
                    pos = pos + "position=""LAP_LEFT"""
                End If
            End If
        End If
        Return "<LegendArea visible=" + ss + bgcolor + borderColor + pos + "/>"
    End Function

    ''' <summary>
    ''' Reads mCp.Gradient directly, not mIsGrad. Both branches return a seriesEffect attribute, so
    ''' gradients are switched off explicitly when the setting is not true.
    ''' </summary>
    Private Function getGradientAttributeString() As String
        Dim ltl As New BooleanExList


        If ltl.getIsTrue(mCp.Gradient) Then
            Return "seriesEffect=""SE_AUTO_GRADIENT"""
        Else
            Return "seriesEffect=""SE_NONE"""
        End If
    End Function

    ''' <summary>
    ''' Funnel and gauge graphs never get depth attributes. Otherwise, when Is3d is true in mCp, pie
    ''' and ring get a fixed depth of 30 and tilt of 20, and other types a depth angle of 50 and
    ''' radius of 8. When it is false, nothing is written.
    ''' </summary>
    Private Function get3DAttributeString() As String

        If mGType = GraphType.TYPE_FUNNEL Or mGType = GraphType.TYPE_GAUGE Then Return ""

        Dim ltl As New BooleanExList
        Dim sb As New System.Text.StringBuilder

        If ltl.getIsTrue(mCp.Is3d) Then
            If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                sb.Append("pieDepth=""30""")
                sb.Append(" pieTilt=""20""")
            Else
                sb.Append("depthAngle=""50""")
                sb.Append(" depthRadius=""8""")
            End If
            Return sb.ToString
        Else
            Return ""
        End If


    End Function

    ''' <summary>
    ''' The default style writes no stylePath at all. A style not listed still writes the bare
    ''' directory path.
    ''' </summary>
    Private Function getStyleAttributeString() As String
        Dim s As String

        ' The directory prefix repeats the STYLE_PATH constant. The chosen file name and the
        ' closing quote are appended below.
        s = "stylePath=""/oracle/dss/graph/styles/"

        Select Case mStyle
            Case ChartStyle.sDEFAULT
                Return ""
            Case ChartStyle.sAUTUMN
                s = s + STYLE_FILE_AUTUMN
            Case ChartStyle.sBLACKWHITE
                s = s + STYLE_FILE_BLACKWHITE
            Case ChartStyle.sEARTH
                s = s + STYLE_FILE_EARTH
            Case ChartStyle.sEXECUTIVE
                s = s + STYLE_FILE_EXECUTIVE
            Case ChartStyle.sFINANCIAL
                s = s + STYLE_FILE_FINANCIAL
            Case ChartStyle.sPROJECTION
                s = s + STYLE_FILE_PROJECTION
            Case ChartStyle.sREGATTA
                s = s + STYLE_FILE_REGATTA
            Case ChartStyle.sAPRIL
                s = s + STYLE_FILE_APRIL
            Case ChartStyle.sCOMET
                s = s + STYLE_FILE_COMET
            Case ChartStyle.sCONFETTI
                s = s + STYLE_FILE_CONFETTI
            Case ChartStyle.sGLASS
                s = s + STYLE_FILE_GLASS
            Case ChartStyle.sNAUTICAL
                s = s + STYLE_FILE_NAUTICAL
            Case ChartStyle.sSOUTHWEST
                s = s + STYLE_FILE_SOUTHWEST

        End Select
        s = s + """"
        Return s

    End Function

    ''' <summary>
    ''' Wraps the grid in LocalGridData, whose colCount and rowCount are usually XSLT attribute
    ''' value templates in braces, evaluated during the transform. The counts must agree with the
    ''' shapes from the label and data builders. Each row is one RowData element, and each column is
    ''' one Cell within it.
    ''' </summary>
    Protected Function getLocalGridDataElement() As String
        Dim s As String

        s = "<LocalGridData colCount=""" + getColCount() + """ rowCount=""" + getRowCount() + """>" + ControlChars.CrLf
        s = s + getRowLabelElement() + ControlChars.CrLf
        s = s + getColLabelElement() + ControlChars.CrLf
        s = s + getDataValueElement() + ControlChars.CrLf
        s = s + "</LocalGridData>"

        Return s
    End Function

    ''' <summary>
    ''' Returns the column count as either a literal or a brace-wrapped XPath count. Example: one
    ''' measure on a non-pie graph over node ROW gives {count(.//ROW)}, or {count(current-group())}
    ''' inside an enclosing group. Scatter reports a fixed 2, stock delegates to getStockColCount,
    ''' and an unmatched chart type returns an empty string.
    ''' </summary>
    Protected Function getColCount() As String
        Dim s As String = ""
        Select Case mCType
            Case ChartType.cONE_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    s = "1"
                Else

                    s = "{count(.//" + mNodeName + ")}"
                    If mIsOnGrouping Then s = "{count(current-group())}"
                End If

            Case ChartType.cTWO_DM_ONE_MEASURE
                s = "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "}"

            Case ChartType.cONE_DM_MULTI_MEASURES
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    s = "1"
                Else
                    s = "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "}"
                End If

            Case ChartType.cMULTI_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_SCATTER Then
                    s = "2" ' making NumDimensions for ScatterGrah. Currently only 2
                ElseIf mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                    Return getStockColCount(True)
                Else
                    s = "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "}"
                End If

            Case ChartType.cNO_DM_MULTI_MEASURES
                If mGType = GraphType.TYPE_SCATTER Then
                    s = "2" 'making NumDimensions for ScatterGrah. Currently only 2
                ElseIf mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                    Return getStockColCount(False)
                Else
                    s = "{count(.//" + mNodeName + ") + 1}"
                    If mIsOnGrouping Then s = "{count(current-group()) + 1}"
                End If
        End Select
        Return s
    End Function

    ''' <summary>
    ''' Each group or node contributes one column per non-empty measure, matching the cells written
    ''' by getRowDataElement4Stock. Example: four measures over ungrouped ROW nodes give
    ''' {count(.//ROW)*4}. With pGrouping, the mDimension1 group count is multiplied instead.
    ''' </summary>
    Private Function getStockColCount(ByVal pGrouping As Boolean) As String
        If pGrouping = True Then
            Return "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "*" + mMeasureCnt.ToString + "}"
        Else
            If mIsOnGrouping Then Return "{count(current-group())*" + mMeasureCnt.ToString + "}"
            Return "{count(.//" + mNodeName + ")*" + mMeasureCnt.ToString + "}"
        End If
    End Function

    ''' <summary>
    ''' Stock graphs return 1 because all their cells go into a single RowData. Bubble graphs give
    ''' one row per mDimension1 group whatever the chart type. Multi-measure types use
    ''' mMeasureMaxIndex + 1, so measures in slots 0 and 1 give "2". Pie and ring with one measure
    ''' put one row per node and use a single column.
    ''' </summary>
    Protected Function getRowCount() As String
        Dim s As String = ""

        If mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then   'Stock graph does not need the empty column
            Return "1"
        End If

        If mGType = GraphType.TYPE_BUBLLE Then
            Return "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "}"
        End If

        Select Case mCType
            Case ChartType.cONE_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    s = "{count(.//" + mNodeName + ")}"
                    If mIsOnGrouping Then s = "{count(current-group())}"
                Else
                    s = "1"
                End If

            Case ChartType.cTWO_DM_ONE_MEASURE
                s = "{" + getXDOGroupCountStr(mNodeName, mDimension2) + "}"

            Case ChartType.cONE_DM_MULTI_MEASURES
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    s = "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "}"
                Else
                    s = "1"
                End If

            Case ChartType.cMULTI_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_SCATTER Then
                    s = "{" + getXDOGroupCountStr(mNodeName, mDimension1) + "}"
                Else
                    s = CType(mMeasureMaxIndex + 1, String)
                End If

            Case ChartType.cNO_DM_MULTI_MEASURES
                If mGType = GraphType.TYPE_SCATTER Then
                    s = "{count(.//" + mNodeName + ")}"
                    If mIsOnGrouping Then s = "{count(current-group())}"
                Else
                    s = CType(mMeasureMaxIndex + 1, String)
                End If

        End Select
        Return s
    End Function

    ''' <summary>
    ''' Counts distinct groups through the xdoxslt:group extension function. Example: ROW grouped by
    ''' Region gives count(xdoxslt:group(.//ROW,  'Region')); inside an enclosing group, the search
    ''' runs over current-group(). pBy sits inside single quotes, so it must not contain one.
    ''' </summary>
    Private Function getXDOGroupCountStr(ByVal pNodeName As String, ByVal pBy As String) As String
        Dim s As String
        s = "count(xdoxslt:group(.//" + pNodeName + ",  '" + pBy + "'))"
        If mIsOnGrouping Then
            s = "count(xdoxslt:group(current-group(),  '" + pBy + "'))"
        End If
        Return s
    End Function

    ''' <summary>
    ''' Builds RowLabels and returns nothing when the legend is flagged empty. Chart type 0 uses the
    ''' legend text, or one label per node for pie and ring. Type 1 gives one label per mDimension2
    ''' group. Types 3 and 4 give one label per measure slot up to mMeasureMaxIndex, except scatter
    ''' and bubble, which label per group or per node.
    ''' </summary>
    Protected Function getRowLabelElement() As String
        Dim s As String = ""

        If mIsLegendEmpty Then
            Return ""
        Else
            Select Case mCType
                Case 0
                    If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                        s = getPieRowLabel(False)
                    Else
                        s = getNodeStr("Label", mLegend)
                    End If
                Case 1, 2
                    If mCType = 1 Then
                        ' Under XSLT 2.0 rules, value-of over a whole group joins every member's
                        ' value. The [1] predicate keeps only the first member's value as the
                        ' label.
                        If _IsXsl20 Then
                            s += getNodeStr("Label", xslValueOf("(current-group()/" + mDimension2 + ")[1]"))
                        Else
                            s += getNodeStr("Label", xslValueOf(CGS + mDimension2))
                        End If
                        s = xslForEachGroupNode(mNodeName, mDimension2, s)
                    Else
                        If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                            s = getPieRowLabel(True)
                        Else
                            s = getNodeStr("Label", mLegend)
                        End If
                    End If
                Case 3, 4
                    If mGType = GraphType.TYPE_SCATTER Then
                        If mCType = 3 Then
                            s = getPieRowLabel(True)
                        Else
                            s = getPieRowLabel(False)
                        End If
                    ElseIf mGType = GraphType.TYPE_BUBLLE Then
                        s = getPieRowLabel(True)
                    Else
                        For cnt As Integer = 0 To mMeasureMaxIndex
                            Dim ls As String = mMeasureLabelArr(cnt)
                            ls = ls.Trim
                            ' A blank label falls back to the measure expression; for example, an
                            ' empty second label with measure Cost shows "Cost".
                            If ls.Length < 1 Then ls = mMeasureArr(cnt)
                            s = s + getNodeStrNoLinefeed("Label", ls)
                            ' Line breaks go between labels only, not after the last one.
                            If cnt < mMeasureMaxIndex Then s += ControlChars.CrLf
                        Next
                    End If
            End Select

            Return getNodeStr("RowLabels", s)
        End If
    End Function

    ''' <summary>
    ''' With pGroup, emits one sorted label per distinct mDimension1 value inside a for-each-group.
    ''' Without it, emits one label per node in document order. These labels must line up with the
    ''' rows that getDataValueElement produces for the same chart and graph type.
    ''' </summary>
    Private Function getPieRowLabel(ByVal pGroup As Boolean) As String
        Dim s As String = ""
        If pGroup Then
            s = xslSort(mDimension1) + ControlChars.CrLf
            If _IsXsl20 Then
                s += getNodeStr("Label", xslValueOf("(current-group()/" + mDimension1 + ")[1]"))
            Else
                s += getNodeStr("Label", xslValueOf(CGS + mDimension1))
            End If
            s = xslForEachGroupNode(mNodeName, mDimension1, s)
        Else
            s = getNodeStr("Label", xslValueOf(mDimension1))
            s = xslForEachNode(mNodeName, s)
        End If

        Return s
    End Function

    ''' <summary>
    ''' Builds ColLabels, one per grid column. Scatter and bubble get none, and pie or ring with
    ''' chart type 0 or 2 get none. Types 1 and 3 label each mDimension1 group, type 2 does the same
    ''' sorted, and types 0 and 4 label each node.
    ''' </summary>
    Protected Function getColLabelElement() As String
        Dim s As String = ""
        If mGType = GraphType.TYPE_SCATTER Or mGType = GraphType.TYPE_BUBLLE Then
            Return ""
        End If

        Select Case mCType
            Case 0
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    Return ""
                Else
                    s = getNodeStr("Label", xslValueOf(mDimension1))
                    s = xslForEachNode(mNodeName, s)
                End If

            Case 1
                If _IsXsl20 Then
                    s += getNodeStr("Label", xslValueOf("(current-group()/" + mDimension1 + ")[1]"))
                Else
                    s += getNodeStr("Label", xslValueOf(CGS + mDimension1))
                End If
                s = xslForEachGroupNode(mNodeName, mDimension1, s)

            Case 2
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    Return ""
                Else
                    s = xslSort(mDimension1) + ControlChars.CrLf
                    If _IsXsl20 Then
                        s += getNodeStr("Label", xslValueOf("(current-group()/" + mDimension1 + ")[1]"))
                    Else
                        s += getNodeStr("Label", xslValueOf(CGS + mDimension1))
                    End If
                    s = xslForEachGroupNode(mNodeName, mDimension1, s)
                End If

            Case 3
                If _IsXsl20 Then
                    s += getNodeStr("Label", xslValueOf("(current-group()/" + mDimension1 + ")[1]"))
                Else
                    s += getNodeStr("Label", xslValueOf(CGS + mDimension1))
                End If
                ' For stock, each group label is followed by empty labels so the label count
                ' matches the measure columns each group occupies.
                If mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                    s = s + getStockEmptyColLabel()
                End If
                s = xslForEachGroupNode(mNodeName, mDimension1, s)

            Case 4
                s = getNodeStr("Label", xslValueOf(mDimension1))
                If mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                    s = s + getStockEmptyColLabel()
                End If
                s = xslForEachNode(mNodeName, s)
        End Select
        Return getNodeStr("ColLabels", s)
    End Function

    ''' <summary>
    ''' Adds mMeasureCnt - 1 empty labels. With four measures that is three, so a group's real label
    ''' plus the blanks spans the four columns getStockColCount allots it. With one measure or none,
    ''' the loop does not run.
    ''' </summary>
    Private Function getStockEmptyColLabel() As String
        Dim s As String = ""
        For cnt As Integer = 0 To mMeasureCnt - 2
            s = s + "<Label/>" + ControlChars.CrLf
        Next
        Return s
    End Function

    ''' <summary>
    ''' Builds DataValues by chart type. Multi-measure types are dispatched to dedicated builders
    ''' for scatter, bubble, stock and other graphs. Each branch must produce as many RowData
    ''' elements and cells as getRowCount and getColCount declare. An unmatched chart type yields an
    ''' empty DataValues element.
    ''' </summary>
    Protected Function getDataValueElement() As String
        Dim str As String = ""

        Select Case mCType
            Case ChartType.cONE_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    str = xslForEachNode(mNodeName, getRowDataElement())
                Else
                    str = getRowDataElement()
                End If


            ' The outer loop groups by mDimension2 and saves that group in $G1. Inside it,
            ' getRowDataElement loops over every mDimension1 group of the whole data (or of $G2
            ' within an enclosing group) and sums only the $G1 members with the same mDimension1
            ' value. Every row therefore has a cell for every mDimension1 value, with sum giving 0
            ' where a row has no data, which keeps the grid rectangular.
            Case ChartType.cTWO_DM_ONE_MEASURE
                Dim str2 As System.Text.StringBuilder = New System.Text.StringBuilder
                Dim str3 As System.Text.StringBuilder = New System.Text.StringBuilder
                str2.Append(xslGroupVariable(1))
                str2.Append(getRowDataElement())
                ' $G2 is declared before the outer loop because, inside that loop, current-group()
                ' refers to the mDimension2 group and no longer to the enclosing one.
                If mIsOnGrouping Then str3.Append(xslGroupVariable(2))
                str3.Append(xslForEachGroupNode(mNodeName, mDimension2, str2.ToString, True))

                str = str3.ToString

            Case ChartType.cONE_DM_MULTI_MEASURES
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    str = xslSort(mDimension1) + ControlChars.CrLf
                    str = str + getRowDataElement()
                    str = xslForEachGroupNode(mNodeName, mDimension1, str)
                Else
                    str = getRowDataElement()
                End If

            Case ChartType.cMULTI_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_SCATTER Or mGType = GraphType.TYPE_BUBLLE Then
                    str = getRowDataElement4ScatterBubble(True)
                ElseIf mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                    str = getRowDataElement4Stock(True)
                Else
                    str = getRowDataElement4MultiMesures(True)
                End If

            Case ChartType.cNO_DM_MULTI_MEASURES
                If mGType = GraphType.TYPE_SCATTER Then
                    str = getRowDataElement4ScatterBubble(False)
                ElseIf mGType = GraphType.TYPE_BUBLLE Then
                    str = getRowDataElement4Bubble(False)
                ElseIf mGType = GraphType.TYPE_STOCK Or mGType = GraphType.TYPE_STOCK_CANDLE Then
                    str = getRowDataElement4Stock(False)
                Else
                    str = getRowDataElement4MultiMesures(False)
                End If

        End Select
        Return getNodeStr("DataValues", str)

    End Function

    ''' <summary>
    ''' Writes all stock values into one RowData. Each mDimension1 group (aggregated) or each node
    ''' (raw) gets one cell per non-empty measure slot, in slot order. Gaps are skipped, so each
    ''' group holds mMeasureCnt cells, matching getStockColCount.
    ''' </summary>
    Private Function getRowDataElement4Stock(Optional ByVal pGrouping As Boolean = True) As String
        Dim s As String = ""
        For cnt As Integer = 0 To mMeasureArr.Length - 1
            If mMeasureArr(cnt).Length > 0 Then
                If pGrouping = True Then
                    s += getNodeStr("Cell", xslValueOf(getCalculation(addSkipEmpty(mMeasureArr(cnt)))))
                Else
                    s += getNodeStr("Cell", xslValueOf((mMeasureArr(cnt))))
                End If
            End If
        Next

        If pGrouping = True Then
            s = xslForEachGroupNode(mNodeName, mDimension1, s)
        Else
            s = xslForEachNode(mNodeName, s)
        End If

        s = getNodeStr("RowData", s)

        Return s

    End Function

    ''' <summary>
    ''' Emits one RowData per sorted mDimension1 group, holding three cells (slots 0, 1 and 2) for
    ''' each node of the group. Values are never aggregated here; pGrouping only adds the
    ''' empty-value filter.
    ''' </summary>
    Private Function getRowDataElement4Bubble(ByVal pGrouping As Boolean) As String
        Dim WkStr As String = ""

        Dim s1, s2, s3, ss As String
        If pGrouping Then
            s1 = addSkipEmpty(mMeasureArr(0))
            s2 = addSkipEmpty(mMeasureArr(1))
            s3 = addSkipEmpty(mMeasureArr(2))
        Else
            s1 = mMeasureArr(0)
            s2 = mMeasureArr(1)
            s3 = mMeasureArr(2)
        End If

        ss = getNodeStr("Cell", xslValueOf(s1))
        ss = ss + getNodeStr("Cell", xslValueOf(s2)) +
                     getNodeStr("Cell", xslValueOf(s3))
        ' The CG prefix makes xslForEachNode iterate the current group as given instead of
        ' prefixing .//.
        ss = xslForEachNode(CG, ss)
        ss = getNodeStr("RowData", ss)

        ss = xslSort(mDimension1) + ControlChars.CrLf + ss
        ss = xslForEachGroupNode(mNodeName, mDimension1, ss)

        WkStr += ss

        Return WkStr
    End Function

    ''' <summary>
    ''' Emits one RowData per point. With pGrouping, there is one per sorted mDimension1 group
    ''' holding aggregated X and Y (plus size for bubble) from slots 0 to 2. Without it, there is
    ''' one per node with raw values. xsl:sort must be the first child of the loop, which is why it
    ''' is prepended before the RowData.
    ''' </summary>
    Private Function getRowDataElement4ScatterBubble(ByVal pGrouping As Boolean) As String
        Dim wkStr As String = ""
        Dim ss As String = ""
        If pGrouping Then
            ss = getNodeStr("Cell", xslValueOf(getCalculation(addSkipEmpty(mMeasureArr(0)))))
            ss = ss + getNodeStr("Cell", xslValueOf(getCalculation(addSkipEmpty(mMeasureArr(1)))))
            If mGType = GraphType.TYPE_BUBLLE Then
                ss = ss + getNodeStr("Cell", xslValueOf(getCalculation(addSkipEmpty(mMeasureArr(2)))))
            End If
            ss = getNodeStr("RowData", ss)

            ss = xslSort(mDimension1) + ControlChars.CrLf + ss
            ss = xslForEachGroupNode(mNodeName, mDimension1, ss)
        Else
            ss = getNodeStr("Cell", xslValueOf(mMeasureArr(0)))
            ss = ss + getNodeStr("Cell", xslValueOf(mMeasureArr(1)))
            If mGType = GraphType.TYPE_BUBLLE Then
                ss = ss + getNodeStr("Cell", xslValueOf(mMeasureArr(2)))
            End If
            ss = getNodeStr("RowData", ss)

            ss = xslSort(mDimension1) + ControlChars.CrLf + ss
            ss = xslForEachNode(mNodeName, ss)
        End If
        wkStr += ss

        Return wkStr
    End Function

    ''' <summary>
    ''' Emits one RowData per measure slot from 0 to mMeasureMaxIndex, each with one cell per
    ''' mDimension1 group (aggregated through getCalculation) or per node. Example: with measures
    ''' Sales and Cost and SUM, the first row holds sum(current-group()/Sales[.!='']) per group, and
    ''' the second row does the same for Cost.
    ''' </summary>
    Private Function getRowDataElement4MultiMesures(ByVal pGrouping As Boolean) As String
        Dim wkStr As String = ""
        Dim ss As String = ""
        For cnt As Integer = 0 To mMeasureMaxIndex
            If pGrouping Then
                ss = getNodeStr("Cell", xslValueOf(getCalculation(addSkipEmpty(mMeasureArr(cnt)))))
                ss = xslForEachGroupNode(mNodeName, mDimension1, ss)
            Else
                ss = getNodeStr("Cell", xslValueOf(mMeasureArr(cnt)))
                ss = xslForEachNode(mNodeName, ss)
            End If

            ss = getNodeStr("RowData", ss)
            wkStr += ss
        Next

        Return wkStr
    End Function

    ''' <summary>
    ''' Example: "Sales" becomes "Sales[.!='']".
    ''' </summary>
    Private Function addSkipEmpty(ByVal str As String) As String
        Return str + SKIPEMPTY
    End Function

    ''' <summary>
    ''' Builds one RowData from mMeasure, the first measure slot. Chart types other than the three
    ''' handled here produce an empty RowData element.
    ''' </summary>
    Private Function getRowDataElement() As String
        Dim ss As String = ""
        Dim skipEmptyMeasure = addSkipEmpty(mMeasure)

        'This function expects to receive only one mMeasure.

        Select Case mCType
            Case ChartType.cONE_DM_ONE_MEASURE
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    ' For pie and ring, getDataValueElement wraps this cell in the node loop. The
                    ' other branch builds its own loop over nodes.
                    ss = getNodeStr("Cell", xslValueOf(mMeasure))
                Else
                    ss = getNodeStr("Cell", xslValueOf(mMeasure))
                    ss = xslForEachNode(mNodeName, ss)
                End If

            Case ChartType.cTWO_DM_ONE_MEASURE
                ' Example with SUM: Region as mDimension1 and Sales as measure give
                ' sum($G1[(./Region=current()/Region)]/Sales[.!='']). Here current() is the node
                ' heading the inner Region group.
                ss = ss + getNodeStr("Cell", xslValueOf(getCalculation(xslVariableFilter(1, mDimension1, skipEmptyMeasure), True)))

                If mIsOnGrouping Then
                    ss = xslForEachGroupNode("$G2", _
                                             mDimension1, _
                                              ss, True)
                Else
                    ss = xslForEachGroupNode(mNodeName, _
                                             mDimension1, _
                                              ss, True)
                End If


            Case ChartType.cONE_DM_MULTI_MEASURES
                ' For pie and ring, getDataValueElement supplies the sorted group loop, so only
                ' the aggregated cell is built here. Other graphs build the sorted group loop
                ' here.
                If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
                    ss = ss + getNodeStr("Cell", xslValueOf(getCalculation(skipEmptyMeasure)))
                Else
                    ss = xslSort(mDimension1) + ControlChars.CrLf
                    ss = ss + getNodeStr("Cell", xslValueOf(getCalculation(skipEmptyMeasure)))
                    ss = xslForEachGroupNode(mNodeName, mDimension1, ss)
                End If

        End Select
        Dim WkStr = getNodeStr("RowData", ss)

        Return WkStr

    End Function

    ''' <summary>
    ''' Builds a name element around pValue without escaping, so pValue may carry nested markup such
    ''' as xsl instructions. A non-empty attribute string gets a leading space.
    ''' </summary>
    Protected Function getNodeStr(ByVal pName As String, ByVal pValue As String, Optional ByVal pAttrStr As String = "") As String
        Dim s As String
        If Len(pAttrStr) > 0 Then pAttrStr = " " & pAttrStr
        s = "<" & pName & pAttrStr & ">" & pValue & "</" & pName & ">"

        Return s
    End Function

    ''' <summary>
    ''' Produces exactly the same text as getNodeStr.
    ''' </summary>
    Protected Function getNodeStrNoLinefeed(ByVal pName As String, ByVal pValue As String, Optional ByVal pAttrStr As String = "") As String
        Dim s As String
        If Len(pAttrStr) > 0 Then pAttrStr = " " & pAttrStr
        s = "<" & pName & pAttrStr & ">" & pValue & "</" & pName & ">"

        Return s
    End Function

    Protected Function xslValueOf(ByVal pStr As String) As String
        Dim s As String

        ' pStr sits inside double quotes, so any literals in the expression must use single
        ' quotes.
        s = "<xsl:value-of select=" + Chr(34) + pStr + Chr(34) + "/>"

        Return s

    End Function

    ''' <summary>
    ''' A name starting with current-group() is used as given. Otherwise .//name searches all
    ''' descendants, and inside an enclosing group current-group() replaces it entirely. Example:
    ''' ROW outside grouping gives an xsl:for-each with select=".//ROW".
    ''' </summary>
    Protected Function xslForEachNode(ByVal pName As String, ByVal pValue As String) As String
        Dim s As String
        Dim attNode As String

        If Left(pName, Len(CG)) = CG Then
            attNode = pName
        Else
            attNode = ".//" + pName
            If mIsOnGrouping Then attNode = CG
        End If
        s = getNodeStr("xsl:for-each", pValue, "select=""" + attNode + """")

        Return s

    End Function

    ''' <summary>
    ''' Builds an xsl:for-each-group over the node and key. With pWithVariable, the select becomes
    ''' //name from the root and the key ./key. Inside an enclosing group, the select becomes
    ''' current-group(), except for $G2, which is kept. Example: ROW by Region without grouping
    ''' gives select=".//ROW" group-by="Region".
    ''' </summary>
    Private Function xslForEachGroupNode(ByVal pName As String, ByVal pBy As String, ByVal pValue As String, Optional ByVal pWithVariable As Boolean = False) As String
        Dim preSelect As String = ""
        Dim attNode As String
        If Left(pName, Len(CG)) = CG Then
            attNode = pName
        Else
            If pWithVariable Then
                attNode = "//" + pName
                preSelect = "./"
            Else
                attNode = ".//" + pName
            End If
            ' getRowDataElement passes $G2 only when grouping is on. The prefixes added above are
            ' discarded here so that $G2 is selected as a variable.
            If mIsOnGrouping Then
                If pName = "$G2" Then
                    attNode = "$G2"
                Else
                    attNode = CG
                End If
            End If
        End If

        Dim s As String = getNodeStr("xsl:for-each-group", pValue, "select=""" + attNode + """ group-by=""" + preSelect + pBy + """")

        Return s
    End Function

    ''' <summary>
    ''' Example: Region gives an xsl:sort on Region, or on current-group()/Region when mIsGroup is
    ''' set.
    ''' </summary>
    Private Function xslSort(ByVal pStr As String) As String
        Dim gVal As String = ""
        If mIsGroup Then gVal = CGS
        Dim s As String = "<xsl:sort select=""" + gVal + pStr + """/>"
        Return s
    End Function

    Private Function xslGroupVariable(ByVal pLevel As Integer) As String
        ' Saves the group being iterated under a numbered name; level 1 gives $G1.
        Return "<xsl:variable name=""G" + pLevel.ToString + """ select=""current-group()""/>"
    End Function

    ''' <summary>
    ''' Takes only the saved group's members whose filter field equals the current node's, then
    ''' steps to pNode. Example: (1, Region, Sales) gives $G1[(./Region=current()/Region)]/Sales.
    ''' </summary>
    Private Function xslVariableFilter(ByVal pLevel As Integer, ByVal pFilter As String, ByVal pNode As String) As String
        Return "$G" + pLevel.ToString + "[(./" + pFilter + "=current()/" + pFilter + ")]/" + pNode
    End Function

    ''' <summary>
    ''' Returns an empty string unless some setting differs from the default: a name, a size, a true
    ''' flag or a non-empty colour. False flags are still written once another attribute triggers
    ''' output. Example: with only size 12 set, the result is &lt;GraphFont  size="12" bold="false"
    ''' italic="false" underline="false"/&gt;.
    ''' </summary>
    Private Function getFontTag(ByVal pName As String, _
                                ByVal pSize As String, _
                                ByVal pBold As String, _
                                ByVal pItalic As String, _
                                ByVal pUnderline As String, _
                                ByVal pColor As Color) As String
        Dim s As String = ""
        Dim gotAttribute As Boolean = False

        Dim bool As New BooleanExList

        ' Name
        If pName.Length > 0 Then
            s = " name=" + Chr(34) + pName + Chr(34)
            gotAttribute = True
        End If

        ' Font Size
        If pSize.Length > 0 Then
            s = s + " size=" + Chr(34) + pSize + Chr(34)
            gotAttribute = True
        End If

        ' Bold
        If bool.getIsTrue(pBold) Then
            s = s + " bold=""true"""
            gotAttribute = True
        Else
            s = s + " bold=""false"""
        End If

        ' Italic
        If bool.getIsTrue(pItalic) Then
            s = s + " italic=""true"""
            gotAttribute = True
        Else
            s = s + " italic=""false"""
        End If

        ' Underline
        If bool.getIsTrue(pUnderline) Then
            s = s + " underline=""true"""
            gotAttribute = True
        Else
            s = s + " underline=""false"""
        End If

        ' Color
        If Not pColor.IsEmpty Then
            s = s + " fontColor=""" + getHexColor(pColor) + """"
            gotAttribute = True
        End If

        If gotAttribute Then
            Return "<GraphFont " + s + "/>"
        Else
            Return ""
        End If

    End Function

    ''' <summary>
    ''' Formats red, green and blue as two hex digits each and drops alpha. For example, R 255, G
    ''' 128, B 0 gives #FF8000. Any exception yields an empty string.
    ''' </summary>
    Protected Function getHexColor(ByVal c As Color) As String
        Dim s As String
        Try
            s = String.Format("#{0:X2}{1:X2}{2:X2}", c.R, c.G, c.B)
            Return s
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Line maps to MT_MARKER, Area to MT_AREA, and any other value to MT_BAR. The result starts
    ''' with a space so it can follow other attributes.
    ''' </summary>
    Protected Function getCombinationChartType(ByVal pc As CombinationType) As String
        Dim s As String = " markerType="""
        If pc = CombinationType.Line Then
            s += "MT_MARKER"""
        ElseIf pc = CombinationType.Area Then
            s += "MT_AREA"""
        Else
            s += "MT_BAR"""
        End If
        Return s
    End Function

    ''' <summary>
    ''' Candlestick graphs get a StockMarker with rising and falling colours when at least one of
    ''' them is set. Both stock kinds get a VolumeMarker when a volume colour is set. Either part
    ''' can be empty, so the whole result can be empty.
    ''' </summary>
    Protected Function getStockVolumeColorTag() As String
        If mCp Is Nothing Then Return ""

        Dim rftag As String = ""

        Dim vmarker As String = ""

        If mGType = GraphType.TYPE_STOCK_CANDLE Then
            Dim rise As String
            Dim fall As String
            Dim gotAttribute As Boolean = False
            rise = ""
            fall = ""

            If Not mCp.StockRisingColor.IsEmpty Then
                rise = " risingColor=""" + getHexColor(mCp.StockRisingColor) + """"
                gotAttribute = True
            End If
            If Not mCp.StockFallingColor.IsEmpty Then
                fall = " fallingColor=""" + getHexColor(mCp.StockFallingColor) + """"
                gotAttribute = True
            End If
            If gotAttribute Then
                rftag = "<StockMarker " + rise + fall + "/>"
            End If
        End If

        If Not mCp.VolumeColor.IsEmpty Then

            vmarker = "<VolumeMarker fillColor=""" + getHexColor(mCp.VolumeColor) + """/>"
        End If

        Return rftag + vmarker
    End Function

    ''' <summary>
    ''' Builds SeriesItems with one Series element for each index 0 to 8 that has a setting. A
    ''' setting can be a combination marker type (first three only), a colour, a Y-axis assignment
    ''' (dual-Y subtypes only) or a line style (line graphs only). With no settings at all, the
    ''' element is omitted. Example: only DataColor2 set to red gives a single Series with id "1"
    ''' and color="#FF0000".
    ''' </summary>
    Protected Function getDataInfoTag() As String
        If mCp Is Nothing Then Return ""

        Dim c1 As String = ""
        Dim c2 As String = ""
        Dim c3 As String = ""

        If mGType = GraphType.TYPE_COMBINATION Then
            Dim ctl As New CombinationTypeList
            Dim [cType], cType2, cType3 As CombinationType

            [cType] = ctl.getID(mCp.CombinationType1)
            cType2 = ctl.getID(mCp.CombinationType2)
            cType3 = ctl.getID(mCp.CombinationType3)

            c1 = getCombinationChartType([cType])
            c2 = getCombinationChartType(cType2)
            c3 = getCombinationChartType(cType3)

        End If
        ' For stock graphs, Nothing (an empty Color) is assigned to series colours on mCp itself
        ' before they are read. Plain stock thus keeps at most the first colour, and candle keeps
        ' none.
        If mGType = GraphType.TYPE_STOCK Then
            mCp.DataColor2 = Nothing
            mCp.DataColor3 = Nothing
            mCp.DataColor4 = Nothing
            mCp.DataColor5 = Nothing
        ElseIf mGType = GraphType.TYPE_STOCK_CANDLE Then
            mCp.DataColor1 = Nothing
            mCp.DataColor2 = Nothing
            mCp.DataColor3 = Nothing
            mCp.DataColor4 = Nothing
            mCp.DataColor5 = Nothing
        End If

        Dim colors(8) As Color
        colors(0) = mCp.DataColor1
        colors(1) = mCp.DataColor2
        colors(2) = mCp.DataColor3
        colors(3) = mCp.DataColor4
        colors(4) = mCp.DataColor5
        colors(5) = mCp.DataColor6
        colors(6) = mCp.DataColor7
        colors(7) = mCp.DataColor8
        colors(8) = mCp.DataColor9

        Dim ctypes(2) As String
        ctypes(0) = c1
        ctypes(1) = c2
        ctypes(2) = c3

        Dim assignList(8) As String
        assignList(0) = mCp.AssignToAxisData1
        assignList(1) = mCp.AssignToAxisData2
        assignList(2) = mCp.AssignToAxisData3
        assignList(3) = mCp.AssignToAxisData4
        assignList(4) = mCp.AssignToAxisData5
        assignList(5) = mCp.AssignToAxisData6
        assignList(6) = mCp.AssignToAxisData7
        assignList(7) = mCp.AssignToAxisData8
        assignList(8) = mCp.AssignToAxisData9

        Dim lineStlList(8) As String
        lineStlList(0) = mCp.LineStyleData1
        lineStlList(1) = mCp.LineStyleData2
        lineStlList(2) = mCp.LineStyleData3
        lineStlList(3) = mCp.LineStyleData4
        lineStlList(4) = mCp.LineStyleData5
        lineStlList(5) = mCp.LineStyleData6
        lineStlList(6) = mCp.LineStyleData7
        lineStlList(7) = mCp.LineStyleData8
        lineStlList(8) = mCp.LineStyleData9

        Dim isOutput As Boolean = False
        Dim s1 As New System.Text.StringBuilder
        s1.Append("<SeriesItems>")
        Dim cnt As Integer

        For cnt = 0 To 8
            Dim s As String
            Dim s2 As String
            Dim s3 As String
            Dim s4 As String
            s2 = ""
            s = ""
            s3 = ""
            s4 = ""
            Dim isné1 As Boolean = False

            If (cnt <= 2) Then
                ' A marker type string begins with " markerType=", so a length above 1 means a
                ' combination type was chosen.
                If ctypes(cnt).Length > 1 Then
                    s4 = ctypes(cnt)
                    isné1 = True
                End If
            End If

            If Not colors(cnt).IsEmpty Then
                s2 = " color=""" + getHexColor(colors(cnt)) + """"
                isné1 = True
            End If


            ' The axis assignment is written only for dual-Y subtypes. Y1 gives assignedToY2
            ' false, and any other assignment gives true.
            If assignList(cnt).Length > 1 And isDualY() Then
                Dim xls As New AssignAxisList
                If xls.getID(assignList(cnt)) = AssignAxis.Y1 Then
                    s = " assignedToY2=""false"""
                Else
                    s = " assignedToY2=""true"""
                End If
                isné1 = True
            End If

            ' Only the three listed line styles add a markerType. Any other style adds nothing for
            ' that series.
            If lineStlList(cnt).Length > 1 And mGType = GraphType.TYPE_LINE Then
                Dim lsl As New LineStyleList
                Dim lineStyle As LineStyles
                lineStyle = lsl.getID(lineStlList(cnt))
                If lineStyle = LineStyles.STYLE_MT_CURVE_LINE Then
                    s3 = " markerType = ""MT_CURVE_LINE"""
                    isné1 = True
                ElseIf lineStyle = LineStyles.STYLE_MT_STEPPED_LINE Then
                    s3 = " markerType = ""MT_STEPPED_LINE"""
                    isné1 = True
                ElseIf lineStyle = LineStyles.STYLE_MT_CENTERED_STEPPED_LINE Then
                    s3 = " markerType = ""MT_CENTERED_STEPPED_LINE"""
                    isné1 = True
                End If
            End If

            If isné1 Then
                s1.Append("<Series id=""" + cnt.ToString + """" + s2 + s4 + s + s3 + "/>")
                isOutput = True
            End If

        Next

        If isOutput Then
            s1.Append("</SeriesItems>")
            Return s1.ToString
        Else
            Return ""
        End If

    End Function

    Friend Function isDualY() As Boolean
        ' Treats subtypes whose numeric value lies from 7 to 10 inclusive as dual-Y. This depends
        ' on the numeric order of GraphSubType, not on its names.
        If (CInt(mGSubType) >= 7) And (CInt(mGSubType) <= 10) Then
            Return True
        Else
            Return False
        End If
    End Function

    Protected Function getBgColorTag() As String
        If mCp Is Nothing Then Return ""

        Dim gotAttribute As Boolean = False
        Dim s As String = "<Background "
        ' A Background element is emitted only when a background colour is set; otherwise the
        ' result is empty.
        If Not mCp.BgColor.IsEmpty Then
            Return s + " fillColor=""" + getHexColor(mCp.BgColor) + """/>"
        End If
        Return ""

    End Function

    Protected Function getPlotColorTag() As String
        If mCp Is Nothing Then Return ""

        Dim gotAttribute As Boolean = False
        Dim s As String = "<PlotArea "
        If Not mCp.PlotColor.IsEmpty Then
            Return s + " fillColor=""" + getHexColor(mCp.PlotColor) + """/>"
        End If
        Return ""
    End Function

    Protected Function getLegendTextTag() As String
        ' A hidden-legend flag suppresses the legend font even when font settings exist.
        If mIsLegendEmpty Then Return ""
        Dim s As String = ""
        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.LegendFontName, mCp.LegendFontSize, mCp.LegendFontBold, mCp.LegendFontItalic, mCp.LegendFontUnderline, mCp.LegendFontColor)

        If s.Length > 0 Then
            Return "<LegendText>" + ControlChars.CrLf + s + ControlChars.CrLf + "</LegendText>"
        End If

        Return ""

    End Function

    Protected Function getXAxisTitleTag() As String
        Dim s As String = ""
        Dim ss As String = ""
        Dim sName As String = ""

        If mCp Is Nothing Then Return ""

        ss = mCp.XAxisTitle

        s = getFontTag(mCp.XAxisTitleFontName, mCp.XAxisTitleFontSize, mCp.XAxisTitleFontBold, mCp.XAxisTitleFontItalic, mCp.XAxisTitleFontUnderline, mCp.XAxisTitleFontColor)

        ' The title appears only when the X axis title text is non-empty, and it wraps the
        ' GraphFont when one is built. Scatter and bubble use X1Title and others use O1Title, the
        ' same split as in getLabelInfoTag.
        If ss.Length > 0 Then
            Dim vName As String = "O1Title"
            If mGType = GraphType.TYPE_SCATTER Or mGType = GraphType.TYPE_BUBLLE Then
                vName = "X1Title"
            End If

            sName = "<" + vName + " text=""" + System.Security.SecurityElement.Escape(ss) + """ visible=""true"" "
            If s.Length > 0 Then
                sName = sName + ">" + ControlChars.CrLf + s + ControlChars.CrLf + "</" + vName + ">"
            Else
                sName += "/>"
            End If
            Return sName
        End If

        Return ""

    End Function

    Protected Function getYAxisTitleTag() As String
        Dim s As String = ""
        Dim sName As String = ""

        If mCp Is Nothing Then Return ""

        sName = mCp.YAxisTitle

        s = getFontTag(mCp.YAxisTitleFontName, mCp.YAxisTitleFontSize, mCp.YAxisTitleFontBold, mCp.YAxisTitleFontItalic, mCp.YAxisTitleFontUnderline, mCp.YAxisTitleFontColor)

        ' An empty Y title text drops the title font as well, since the font is only nested inside
        ' the title.
        If sName.Length > 0 Then
            Dim s2 As String = "<Y1Title text=""" + System.Security.SecurityElement.Escape(sName) + """ visible=""true"" "
            If s.Length > 0 Then
                s2 = s2 + ">" + ControlChars.CrLf + s + ControlChars.CrLf + "</Y1Title>"
            Else
                s2 += "/>"
            End If

            Return s2

        End If

        Return ""
    End Function

    Protected Function getY2AxisTitleTag() As String
        Dim s As String = ""
        Dim sName As String = ""

        If mCp Is Nothing Then Return ""

        sName = mCp.Y2AxisTitle

        s = getFontTag(mCp.Y2AxisTitleFontName, mCp.Y2AxisTitleFontSize, mCp.Y2AxisTitleFontBold, mCp.Y2AxisTitleFontItalic, mCp.Y2AxisTitleFontUnderline, mCp.Y2AxisTitleFontColor)

        ' Written whenever a Y2 title is set, whatever the subtype.
        If sName.Length > 0 Then
            Dim s2 As String = "<Y2Title text=""" + System.Security.SecurityElement.Escape(sName) + """ visible=""true"" "
            If s.Length > 0 Then
                s2 = s2 + ">" + ControlChars.CrLf + s + ControlChars.CrLf + "</Y2Title>"
            Else
                s2 += "/>"
            End If

            Return s2
        End If

        Return ""
    End Function

    Protected Function getLabelInfoTag() As String
        Dim s As String = ""

        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.LabelFontName, mCp.LabelFontSize, mCp.LabelFontBold, mCp.LabelFontItalic, mCp.LabelFontUnderline, mCp.LabelFontColor)

        ' Scatter and bubble wrap the label font in X1TickLabel, and other graphs use O1TickLabel.
        If s.Length > 0 Then
            If mGType = GraphType.TYPE_SCATTER Or mGType = GraphType.TYPE_BUBLLE Then
                Return "<X1TickLabel>" + ControlChars.CrLf + s + ControlChars.CrLf + "</X1TickLabel>"
            Else
                Return "<O1TickLabel>" + ControlChars.CrLf + s + ControlChars.CrLf + "</O1TickLabel>"
            End If
        End If

        Return ""

    End Function

    Protected Function getYAxisLabelTag() As String
        Dim s As String = ""

        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.YAxisLabelFontName, mCp.YAxisLabelFontSize, mCp.YAxisLabelFontBold, mCp.YAxisLabelFontItalic, mCp.YAxisLabelFontUnderline, mCp.YAxisLabelFontColor)

        If s.Length > 0 Then
            Return "<Y1TickLabel>" + ControlChars.CrLf + s + ControlChars.CrLf + "</Y1TickLabel>"
        End If

        Return ""
    End Function

    Protected Function getY2AxisLabelTag() As String
        Dim s As String = ""

        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.Y2AxisLabelFontName, mCp.Y2AxisLabelFontSize, mCp.Y2AxisLabelFontBold, mCp.Y2AxisLabelFontItalic, mCp.Y2AxisLabelFontUnderline, mCp.Y2AxisLabelFontColor)

        If s.Length > 0 Then
            Return "<Y2TickLabel>" + ControlChars.CrLf + s + ControlChars.CrLf + "</Y2TickLabel>"
        End If

        Return ""

    End Function


    Protected Function getPieLabelTag() As String
        Dim s As String = ""

        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.PieLabelFontName, mCp.PieLabelFontSize, mCp.PieLabelFontBold, mCp.PieLabelFontItalic, mCp.PieLabelFontUnderline, mCp.PieLabelFontColor)

        If s.Length > 0 Then
            Return "<PieLabel>" + ControlChars.CrLf + s + ControlChars.CrLf + "</PieLabel>"
        End If

        Return ""
    End Function

    Protected Function getSliceLabelFontTag() As String
        Dim s As String = ""

        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.SliceLabelFontName, mCp.SliceLabelFontSize, mCp.SliceLabelFontBold, mCp.SliceLabelFontItalic, mCp.SliceLabelFontUnderline, mCp.SliceLabelFontColor)
        If s.Length > 0 Then
            Return s
        End If

        Return ""

    End Function

    Protected Function getVolumeYLabelTag() As String
        Dim s As String = ""

        If mCp Is Nothing Then Return ""

        s = getFontTag(mCp.VolumeLabelFontName, mCp.VolumeLabelFontSize, mCp.VolumeLabelFontBold, mCp.VolumeLabelFontItalic, mCp.VolumeLabelFontUnderline, mCp.VolumeLabelFontColor)
        ' For stock graphs, createChart calls this after getY2AxisLabelTag, so both may contribute
        ' a Y2TickLabel element.
        If s.Length > 0 Then
            Return "<Y2TickLabel>" + ControlChars.CrLf + s + ControlChars.CrLf + "</Y2TickLabel>"
        End If

        Return ""
    End Function

    Protected Function getDataLabelTag() As String
        If mCp Is Nothing Then Return ""
        If mGType = GraphType.TYPE_THREE_D Or mGType = GraphType.TYPE_FUNNEL Then Return ""

        Dim s As String = ""

        If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then

        Else
            s = getMarkerTextTag()

        End If
        Return ""
    End Function

    ''' <summary>
    ''' Only pie and ring get slice labels. A visible label is written only with a positive digit
    ''' count; for example, SliceLabelDigit "2" gives a ViewFormat with decimalDigit 2. A visible
    ''' label with zero, empty or non-numeric digits returns nothing. A hidden label still writes
    ''' visible false along with the slice font. Any exception returns an empty string.
    ''' </summary>
    Protected Function getSliceLabelTag() As String
        If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Then
            Try
                Dim strValue As String = mCp.SliceLabelDigit
                Dim s As New System.Text.StringBuilder
                Dim ltl As New BooleanExList
                Dim digit As Integer = 0
                Try
                    digit = Integer.Parse(strValue)
                Catch ex As Exception
                    digit = 0
                End Try
                If ltl.getIsTrue(mCp.SliceLabelVisible) Then
                    If digit > 0 Then
                        s.Append("<SliceLabel visible=""true"">")
                        s.Append("<ViewFormat decimalDigit=""" + strValue + """ decimalDigitUsed=""true""/>")
                    Else
                        Return ""
                    End If
                Else
                    s.Append("<SliceLabel visible=""false"">")
                End If

                s.AppendLine((getSliceLabelFontTag()))
                s.AppendLine("</SliceLabel>")

                Return (s.ToString())

            Catch ex As Exception

                Return ""

            End Try
        Else
            Return ""

        End If

    End Function

    ''' <summary>
    ''' Builds the MarkerText element when MarkertextVisible is true, skipping pie, ring, 3D and
    ''' funnel graphs. A recognised position adds markerTextPlace, a positive digit count adds
    ''' Y1ViewFormat, and a font adds GraphFont. createChart places this after LocalGridData, just
    ''' before the closing tag. Any exception returns an empty string.
    ''' </summary>
    Protected Function getMarkerTextTag() As String
        If mCp Is Nothing Then Return ""
        If mGType = GraphType.TYPE_PIE Or mGType = GraphType.TYPE_RING Or mGType = GraphType.TYPE_THREE_D Or mGType = GraphType.TYPE_FUNNEL Then Return ""


        Try
            Dim s As New System.Text.StringBuilder
            Dim ltl As New BooleanExList
            If ltl.getIsTrue(mCp.MarkertextVisible) Then
                s.Append("<MarkerText visible=""true""")
            Else
                Return ""
            End If
            Dim wp As String = ""
            Dim markerLoc As DataLabelLocationList = New DataLabelLocationList()
            Dim location As DataLabelLocation

            location = markerLoc.getID(mCp.MarkertextPosition)
            Select Case (location)
                Case DataLabelLocation.MTP_OUTSIDE_MAX
                    wp = "MTP_OUTSIDE_MAX"
                    Exit Select
                Case DataLabelLocation.MTP_ON_MAXEDGE
                    wp = "MTP_ON_MAXEDGE"
                    Exit Select
                Case DataLabelLocation.MTP_INSIDE_MAX
                    wp = "MTP_INSIDE_MAX"
                    Exit Select
                Case DataLabelLocation.MTP_INSIDE_MIN
                    wp = "MTP_INSIDE_MIN"
                    Exit Select
                Case DataLabelLocation.MTP_CENTER
                    wp = "MTP_CENTER"
                    Exit Select
            End Select
            If (wp.Length > 0) Then
                s.Append(" markerTextPlace =""" + wp + """")

            End If
            s.Append(">")
            Dim strValue As String = mCp.MarkertextDigit
            Dim digit As Integer = 0
            Try
                digit = Integer.Parse(strValue)
            Catch ex As Exception
                digit = 0
            End Try

            ' The digit string is written as given once it parses above zero; for example, "3"
            ' gives decimalDigit="3".
            If (digit > 0) Then
                s.Append("<Y1ViewFormat><ViewFormat decimalDigit=""" + strValue + """ decimalDigitUsed=""true""/></Y1ViewFormat>")
            End If
            Dim strFont As String = getFontTag(mCp.MarkertextFontName, mCp.MarkertextFontSize, mCp.MarkertextFontBold, mCp.MarkertextFontItalic, mCp.MarkertextFontUnderline, mCp.MarkertextFontColor)

            If strFont.Length > 0 Then
                s.AppendLine(strFont)

            End If
            s.AppendLine("</MarkerText>")
            Return (s.ToString())

        Catch ex As Exception
            Return ""

        End Try

    End Function


End Class
