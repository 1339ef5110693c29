' Builds the XML for a gauge chart as a string and saves it to a file. generateFile removes any
' file at getFilePath, asks createChart_gauge for the markup, passes it through getRunnableXML and
' writes the result. createChart_gauge makes sure chart properties exist, hands the legend labels
' to setMeasureLabel, then emits a Gaugeset element holding the gauge tags and a local grid data
' block. updateChartType rewrites mCType, so it runs before the grid data is built.
Imports System.Text

Partial Public Class ChartXMLGauge
    Inherits ChartXML

    Public Sub New()
    End Sub

    Public Sub generateFile()
        Dim chartXMLFile As System.IO.StreamWriter
        Dim path As String = getFilePath()
        Dim runnableString As String

        If System.IO.File.Exists(path) Then
            System.IO.File.Delete(path)
        End If
        Dim strRes As String = createChart_gauge()

        chartXMLFile = New System.IO.StreamWriter(path)
        runnableString = getRunnableXML(strRes)
        chartXMLFile.Write(runnableString)
        chartXMLFile.Close()
    End Sub

    Public Function createChart_gauge() As String
        ' Default properties are created here because getMinMax and later tag builders read mCp
        ' without checking it for Nothing.
        If (Me.mCp Is Nothing) Then
            Me.mCp = New ChartProperties
        End If


        Call setMisc()

        Dim sb As New StringBuilder()

        sb.Append(getGaugeSetTag)
        sb.Append(vbCrLf)
        sb.Append(getGraphElement)
        sb.Append(vbCrLf)
        sb.Append(putLF(getBgColorTag))
        sb.Append(putLF(getPlotColorTag))
        sb.Append(putLF(getTitle))
        sb.Append(putLF(getDataInfoTag))
        sb.Append(putLF(getLegendTextTag))
        sb.Append(putLF(getXAxisTitleTag))
        sb.Append(putLF(getYAxisTitleTag))
        sb.Append(putLF(getYAxisLabelTag))
        sb.Append(putLF(getLabelInfoTag))
        sb.Append(putLF(getIndicatorTag))

        sb.Append("</Gauge>")
        ' Called for its effect on mCType; the returned data value string is discarded.
        Call updateChartType()

        ' A non-empty first dimension selects the inherited grid builder; otherwise the
        ' gauge-specific one with a single label row is used. mDimension1 must not be Nothing
        ' here.
        If Me.mDimension1.Length > 0 Then
            sb.Append(getLocalGridDataElement)

        Else
            sb.Append(getLocalGridDataElementGaugeNoDimension)
        End If
        sb.Append(vbCrLf)
        sb.Append("</Gaugeset>")
        Return sb.ToString
    End Function

    Private Sub setMisc()
        Me.setMeasureLabel(Me.mCp.LegendLabel1, Me.mCp.LegendLabel2, Me.mCp.LegendLabel3, Me.mCp.LegendLabel4, Me.mCp.LegendLabel5)

    End Sub

    Private Function getIndicatorTag() As String
        Dim sb As New StringBuilder
        Dim chk As Boolean = False
        Dim list As New IndicatorTypeList
        Dim typeOfItem As String


        If (Me.mCp Is Nothing) Then
            Return ""
        End If

        sb.Append("<Indicator ")
        typeOfItem = Me.mCp.IndicatorType


        ' An empty indicator type adds no attribute, so chk stays False and the method returns an
        ' empty string.
        If typeOfItem.Length > 0 Then

            If list.getID(typeOfItem) = GaugeIndicatorType.TYPE_NEEDLE Then
                sb.Append("type=" & Chr(34) & "IT_NEEDLE" & Chr(34))
                chk = True
            ElseIf list.getID(typeOfItem) = GaugeIndicatorType.TYPE_FILL Then
                sb.Append("type=" & Chr(34) & "IT_FILL" & Chr(34))
                chk = True
            Else
                sb.Append("type=" & Chr(34) & "IT_LINE" & Chr(34))
            End If

        End If


        ' The Indicator tag is emitted only when the type matched needle or fill; otherwise
        ' nothing is added to the chart.
        If chk Then
            sb.Append("/>")
            Return sb.ToString
        Else
            Return ""
        End If

    End Function

    Private Function getMinMax() As String
        Dim sb As New StringBuilder
        ' Each bound is added only when non-empty and is inserted as given, e.g. Max "100" and Min
        ' "" yield ` maxValue="100"`.
        If Me.mCp.Max.Length > 0 Then
            sb.Append(" maxValue=" & Chr(34) & Me.mCp.Max & Chr(34))
        End If
        If mCp.Min.Length > 0 Then
            sb.Append(" minValue=" & Chr(34) & Me.mCp.Min & Chr(34))
        End If
        Return sb.ToString

    End Function

    Private Function getGaugeSetTag()

        Dim tempStr2 = "DIAL"
        ' Any subtype other than status meter falls back to DIAL, e.g. `<Gaugeset gaugeType="DIAL"
        ' maxValue="100">`.
        If Me._gaugesubtype = ModuleChart.GaugeSubType.TYPE_STATUSMETER Then
            tempStr2 = "STATUSMETER"

        End If

        Dim tempStr = " gaugeType=" & Chr(34) & tempStr2 & Chr(34) & getMinMax()


        Return "<Gaugeset" & tempStr & ">"

    End Function


    ' Returns the data fields for the Local Grid of Gauge without Dimensions
    ' can return one value for each member of the grid
    Protected Function getLocalGridDataElementGaugeNoDimension() As String
        Dim sb As New StringBuilder
        Call updateChartType()
        Dim colCountStr As String

        ' With grouping active the grid has one column holding a single calculated value;
        ' otherwise the column count comes from getColCount.
        If mIsGroup Or mIsOnGrouping Then
            colCountStr = "1"
        Else
            colCountStr = Me.getColCount
        End If

        sb.Append("<LocalGridData colCount=" & Chr(34) & colCountStr & Chr(34) & " rowCount=" & Chr(34) & Me.getRowCount & Chr(34) & ">" & vbCrLf)
        sb.Append(getNodeStr("RowLabels", getNodeStrNoLinefeed("Label", "", ""), ""))
        If mIsGroup Or mIsOnGrouping Then
            sb.Append(getNodeStr("ColLabels", getNodeStr("Label", "", ""), ""))
            sb.Append(getDataValueElement_GaugeNoDimension() & vbCrLf)

        Else
            ' One column label is produced for each node that xslForEachNode matches under
            ' mNodeName.
            sb.Append(getNodeStr("ColLabels", xslForEachNode(Me.mNodeName, Me.getNodeStr("Label", "", "")), ""))
            sb.Append(getDataValueElement() & vbCrLf)
        End If
        sb.Append("</LocalGridData>")

        Return sb.ToString
    End Function

    Protected Function updateChartType() As String
        Select Case mCType
            ' Type 3 becomes 1 when a second dimension is set and 2 when it is not; type 4 becomes
            ' 0; other values stay unchanged.
            Case 3
                If mDimension2.Length > 0 Then
                    mCType = 1
                Else
                    mCType = 2
                End If
            Case 4
                mCType = 0
        End Select

        Return getDataValueElement()
    End Function

    ' Sets a single measure to get a simple Gauge, not a complex one
    Public Overrides Function setMeasure(ByVal pStr As String, ByVal pStr2 As String, ByVal pStr3 As String, ByVal pStr4 As String, ByVal pStr5 As String) As Integer

        ' Only the first measure is kept and the other four arguments are ignored; mMeasureArr
        ' needs at least one slot. The count returned is always 1.
        Me.mMeasure = pStr
        mMeasureArr(0) = pStr
        Return 1

    End Function

    Protected Function getDataValueElement_GaugeNoDimension() As String

        Dim sb As New StringBuilder

        Dim oneRowData As String = ""

        Dim whereFromStr As String = ""
        Dim IsGrouping As Boolean

        ' When not on grouping the measure path gets a "//" prefix, so a measure "Sales" becomes
        ' "//Sales", the XPath descendant selector, and getCalculation is told grouping is on.
        If mIsOnGrouping Then
            IsGrouping = False
        Else
            IsGrouping = True

            whereFromStr = "//"
        End If

        oneRowData = getNodeStr("Cell", xslValueOf(Me.getCalculation(whereFromStr & Me.mMeasure, IsGrouping)), "")

        ' The single calculated cell is wrapped as one row of DataValues, matching the one-column
        ' grid.
        Return getNodeStr("DataValues", getNodeStr("RowData", oneRowData, ""), "")


    End Function
End Class
