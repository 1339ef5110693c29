' Reads a chart definition held as XML with embedded XSLT (a Graph or Gauge root plus a
' LocalGridData grid whose cells and labels use xsl:value-of and xsl:for-each selects) and turns
' it into a chart type, style, measure and dimension field names, a calculation kind, grouping
' flags and a ChartProperties object of display settings. The constructor loads the text and
' registers the xsl prefix; parse then runs the readers in a fixed order. The root and graph type
' are read first because later lookups depend on _RootName, mGType and _stocktype. The concrete
' ChartProperties subclass is chosen from the type before any tag reader writes to mCp, and
' results are exposed through read-only properties.
Imports System.Xml
Imports TBXMLUtilitiesModule.TBXML_Utilities
Imports TBCommon.ChangePropertyResponseXLS

Public Class ChartXMLParser

#Region "Declaration"
	''' <summary>
	''' Marker searched for in select expressions: found in the first cell value-of select it sets
	''' mIsGroup, and found in a row or column loop select it sets mIsOnGrouping.
	''' </summary>
	Private Const CG As String = "current-group()"
	Private mXMLString As String = ""
	''' <summary>
	''' Holds the loaded document that every reader queries with XPath; it is Protected, so
	''' subclasses can query it as well.
	''' </summary>
	Protected mXDoc As New XmlDocument
	Private mCalc As ModuleChart.ChartCalc
	Private mMeasure As String = ""
	Private mDimensionR As String = ""
	Private mDimensionC As String = ""
	Private mLegend As String = ""
	Private mStyle As ModuleChart.ChartStyle
	Private mIsGrad As Boolean
	Private mIs3d As Boolean
	Private mGType As ModuleChart.ChartTypeIndex
	Private mLabel As String = ""

	Private mTitle As String = ""
	Private mIsGroup As Boolean
	''' <summary>
	''' Binds the xsl prefix; only queries given this manager can use paths such as xsl:value-of or
	''' xsl:for-each-group.
	''' </summary>
	Private mXnsm As Xml.XmlNamespaceManager

	Private mIsOnGrouping As Boolean = False
	''' <summary>
	''' Created in parse according to the chart type and Nothing until then; the tag readers write
	''' into it without checking, so they may only run after the subclass is chosen.
	''' </summary>
	Private mCp As ChartProperties = Nothing
	''' <summary>
	''' Upper bound 4 gives five slots, indices 0 to 4, filled by setMeasure only when the grid has
	''' more than one value-of cell; slots not filled stay Nothing.
	''' </summary>
	Private mMeasureArr(4) As String

	Const GRAPH As String = "Graph"
	Const GAUGE As String = "Gauge"
	''' <summary>
	''' Root element name used to build most XPath queries; starts as Graph and becomes Gauge in
	''' setGraphNodeAttributes when the document has no Graph element.
	''' </summary>
	Private _RootName As String = GRAPH
	''' <summary>
	''' Texts that BooleanExList gives for FalseEx and TrueEx, set at the start of parse; the
	''' flag-like mCp values written here use one of these two strings rather than a Boolean.
	''' </summary>
	Private _fstr As String
	Private _tstr As String
	''' <summary>
	''' Raw graphType text, set only for candle or stock types; setMeasure compares it with the
	''' stock layouts to place measures at shifted array slots.
	''' </summary>
	Private _stocktype As String = ""
	''' <summary>
	''' Select of the first row or column loop found by setIsOnGrouping, trimmed of spaces and then
	''' of leading or trailing dots and slashes.
	''' </summary>
	Private _foreach As String = ""

	''' <summary>
	''' Font settings read from one GraphFont element; bold, italic and underline carry the _tstr or
	''' _fstr text, and color stays Color.Empty when no fontColor is given.
	''' </summary>
	Public Structure fontInfo
		Dim name As String
		Dim size As String
		Dim bold As String
		Dim italic As String
		Dim underline As String
		Dim color As System.Drawing.Color
	End Structure
#End Region

#Region "public Property access"
	Friend ReadOnly Property ForEach As String
		Get
			Return _foreach
		End Get
	End Property
	''' <summary>
	''' Returns the field's own array, not a copy, so changes a caller makes through it are seen by
	''' the parser.
	''' </summary>
	Friend ReadOnly Property MeasureArr As String()
		Get
			Return mMeasureArr
		End Get
	End Property

	''' <summary>
	''' Nothing until parse has run.
	''' </summary>
	Friend ReadOnly Property ChartProperty As ChartProperties
		Get
			Return mCp
		End Get
	End Property
	Friend ReadOnly Property Style As ModuleChart.ChartStyle
		Get
			Return mStyle
		End Get
	End Property
	Friend ReadOnly Property Calc As ModuleChart.ChartCalc
		Get
			Return mCalc
		End Get
	End Property
	Public ReadOnly Property Measure As String
		Get
			Return mMeasure
		End Get
	End Property
	Public ReadOnly Property DimensionR As String
		Get
			Return mDimensionR
		End Get
	End Property
	Public ReadOnly Property DimensionC As String
		Get
			Return mDimensionC
		End Get
	End Property
	Public ReadOnly Property IsGrad As Boolean
		Get
			Return mIsGrad
		End Get
	End Property
	Public ReadOnly Property Is3d As Boolean
		Get
			Return mIs3d
		End Get
	End Property
	Friend ReadOnly Property GType As ModuleChart.ChartTypeIndex
		Get
			Return mGType
		End Get
	End Property

	Public ReadOnly Property Title As String
		Get
			Return mTitle
		End Get
	End Property

	Public ReadOnly Property IsGroup As Boolean
		Get
			Return mIsGroup
		End Get
	End Property

	Public ReadOnly Property IsOnGrouping As Boolean
		Get
			Return mIsOnGrouping
		End Get
	End Property

#End Region

#Region "parse"
	''' <summary>
	''' Replaces the loaded document and rebuilds the namespace manager; an ill-formed string makes
	''' LoadXml throw an XmlException. Results from an earlier parse are not reset here, so parse
	''' has to be called again after reloading.
	''' </summary>
	Public Sub setXml(ByVal pXML As String)
		mXMLString = pXML
		mXDoc.LoadXml(pXML)
		' The manager must be built on this document's NameTable; mapping xsl to the XSLT
		' namespace lets the value-of and for-each queries below resolve.
		mXnsm = New XmlNamespaceManager(mXDoc.NameTable)
		mXnsm.AddNamespace("xsl", "http://www.w3.org/1999/XSL/Transform")
	End Sub
	''' <summary>
	''' Order matters: setGraphNodeAttributes sets _RootName, mGType and _stocktype, which
	''' setMeasure, setCalculationAndIsGrouping, setTitle and the ChartProperties choice below all
	''' read.
	''' </summary>
	Public Sub parse()
		Dim blEx As New BooleanExList
		_fstr = blEx.getText(BooleanEx.FalseEx)
		_tstr = blEx.getText(BooleanEx.TrueEx)

		setGraphNodeAttributes()
		setMeasure()

		setDimensionR()
		setDimensionC()
		setCalculationAndIsGrouping()
		setTitle()
		setIsOnGrouping()

		' Gauge roots get a gauge property object, the dial subclass when the type maps to the
		' dial property kind, and read range and indicator settings instead of the axis and
		' series-type readers.
		If _RootName = GAUGE Then
			Select Case ModuleChart.getChartPropertyType(mGType)
				Case ModuleChart.ChartPropertyType.GAUGE_DIAL : mCp = New ChartGaugePropertyDial
				Case Else : mCp = New ChartGaugeProperty
			End Select
			setGaugeset()
		Else
			Dim propertyType As ModuleChart.ChartPropertyType = ModuleChart.getChartPropertyType(mGType)
			' Pie charts read only the pie and slice label fonts; every other graph type reads the
			' X, Y and Y2 axis titles, the tick label fonts and the category label font after its
			' subclass is chosen.
			If propertyType = ModuleChart.ChartPropertyType.PIE Then
				mCp = New ChartPropertiesPie
				setPieLabelTag()
				setSliceLabelTag()
			Else
				Select Case propertyType
					Case ModuleChart.ChartPropertyType.COMBINATION : mCp = New ChartPropertiesCombination
					' Stock and candle charts also read the volume bar color and volume label
					' font; candle charts add rising and falling colors.
					Case ModuleChart.ChartPropertyType.STOCK
						mCp = New ChartPropertiesStock
						setVolumeColorTag()
						setVolumeLabelTag()
					Case ModuleChart.ChartPropertyType.STOCK_CANDLE : mCp = New ChartPropertiesStockCandle
						setVolumeColorTag()
						setVolumeLabelTag()
						setStockColorTag()
					Case ModuleChart.ChartPropertyType.SCATTER : mCp = New ChartPropertiesScatter
					Case ModuleChart.ChartPropertyType.PARETO : mCp = New ChartPropertiesPareto
					Case ModuleChart.ChartPropertyType.FUNNEL : mCp = New ChartPropertiesFunnel
					Case ModuleChart.ChartPropertyType.THREEDBAR : mCp = New ChartProperties3dBar
					Case ModuleChart.ChartPropertyType.LINE : mCp = New ChartPropertiesLine
					Case ModuleChart.ChartPropertyType.LINE_DUALY : mCp = New ChartPropertiesLineDualY
					Case ModuleChart.ChartPropertyType.COMBINATION_DUALY : mCp = New ChartPropertiesCombinationDualY
					Case ModuleChart.ChartPropertyType.SCATTER_DUALY : mCp = New ChartPropertiesScatterDualY
					Case ModuleChart.ChartPropertyType.BAR_DUALY : mCp = New ChartPropertiesBarDualY
					Case Else : mCp = New ChartPropertiesBar
				End Select
				setXAxisTitleTag()
				setYAxisTitleTag()
				setYAxisLabelTag()
				setY2AxisTitleTag()
				setY2AxisLabelTag()
				setLabelTag()
			End If
		End If
		' These readers run for both roots; the ones that build paths from _RootName look under
		' Graph or Gauge, so background, plot color, title, series and legend settings apply to
		' gauges too.
		setBgColorTag()
		setPlotColorTag()

		setTitleTag()
		setDataInfoTag()
		setLegendTextTag()
		' getLegendAreaTag first writes the false text into LegendShow, so the legend is hidden
		' when no LegendArea element exists.
		getLegendAreaTag()
		setLegend()
		' mIsGrad and mIs3d are set only for Graph roots, so a gauge always gets the false text
		' for Gradient and Is3d.
		If mIsGrad Then
			mCp.Gradient = _tstr
		Else
			mCp.Gradient = _fstr
		End If
		If mIs3d Then
			mCp.Is3d = _tstr
		Else
			mCp.Is3d = _fstr
		End If
		' Runs last; when there is no MarkerText element it reads the SliceLabel settings instead.
		setMarkerTextTag()
	End Sub
#End Region

	''' <summary>
	''' Returns an empty fontInfo when pNode is Nothing. A style flag becomes _tstr only for the
	''' text true; any other value or a missing attribute gives _fstr. fontColor goes through
	''' ColorTranslator.FromHtml, so forms like #FF0000 or a named color are accepted.
	''' </summary>
	Private Function setFontNodeInfo(ByVal pNode As XmlNode) As fontInfo
		Dim fontData As New fontInfo

		If pNode Is Nothing Then Return fontData
		Dim s As String = ""
		fontData.name = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("name"))
		fontData.size = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("size"))
		s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("bold"))
		If s = "true" Then
			fontData.bold = _tstr
		Else
			fontData.bold = _fstr
		End If
		s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("italic"))
		If s = "true" Then
			fontData.italic = _tstr
		Else
			fontData.italic = _fstr
		End If
		s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("underline"))
		If s = "true" Then
			fontData.underline = _tstr
		Else
			fontData.underline = _fstr
		End If
		s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("fontColor"))
		If s.Length > 0 Then
			fontData.color = System.Drawing.ColorTranslator.FromHtml(s)
		End If
		Return fontData
	End Function


	''' <summary>
	''' Reads data label settings from MarkerText: visibility, position, decimal digits and font.
	''' Any exception ends the method and is ignored, so properties written before the failure stay
	''' set.
	''' </summary>
	Private Sub setMarkerTextTag()
		Try
			Dim s As String
			Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/MarkerText")
			If node Is Nothing Then
				setSliceLabel()
				Exit Sub
			End If

			Dim visible As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("visible"))
			' Only true changes MarkertextVisible; any other value leaves what the newly created
			' ChartProperties object holds.
			If visible = "true" Then mCp.MarkertextVisible = _tstr
			s = getAttributeValueFromANode(node.Attributes.GetNamedItem("markerTextPlace"))
			Dim m As New DataLabelLocationList
			' Placement values other than the five listed leave MarkertextPosition unchanged.
			Select Case s
				Case "MTP_OUTSIDE_MAX"
					mCp.MarkertextPosition = m.getText(DataLabelLocation.MTP_OUTSIDE_MAX)
				Case "MTP_ON_MAXEDGE"
					mCp.MarkertextPosition = m.getText(DataLabelLocation.MTP_ON_MAXEDGE)
				Case "MTP_INSIDE_MAX"
					mCp.MarkertextPosition = m.getText(DataLabelLocation.MTP_INSIDE_MAX)
				Case "MTP_INSIDE_MIN"
					mCp.MarkertextPosition = m.getText(DataLabelLocation.MTP_INSIDE_MIN)
				Case "MTP_CENTER"
					mCp.MarkertextPosition = m.getText(DataLabelLocation.MTP_CENTER)
			End Select
			s = getAttributeValueFromANode(node.Attributes.GetNamedItem("decimalDigit"))
			' Copied as text; a missing decimalDigit writes an empty string.
			mCp.MarkertextDigit = s


			' The path starts with //, so XPath evaluates it from the document root rather than
			' from the MarkerText node; the first GraphFont under any MarkerText is taken.
			node = node.SelectSingleNode("//" & _RootName & "/MarkerText//GraphFont")
			If node Is Nothing Then
			Else
				Dim fontData As New fontInfo
				fontData = setFontNodeInfo(node)
				mCp.MarkertextFontName = fontData.name
				mCp.MarkertextFontSize = fontData.size
				mCp.MarkertextFontBold = fontData.bold
				mCp.MarkertextFontItalic = fontData.italic
				mCp.MarkertextFontUnderline = fontData.underline
				mCp.MarkertextFontColor = fontData.color
			End If

			node = mXDoc.SelectSingleNode("//" & _RootName & "/MarkerText//ViewFormat")
			If node Is Nothing Then Exit Sub

		Catch ex As Exception
		End Try
	End Sub
	''' <summary>
	''' Reached only when MarkerText is absent. SliceLabelVisible changes only for the texts true or
	''' false, and the digit count comes from the first ViewFormat under SliceLabel; exceptions are
	''' swallowed as in setMarkerTextTag.
	''' </summary>
	Private Sub setSliceLabel()
		Try
			Dim s As String
			Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/SliceLabel")
			If node Is Nothing Then Exit Sub

			Dim visible As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("visible"))
			If visible = "true" Then
				mCp.SliceLabelVisible = _tstr
			ElseIf visible = "false" Then
				mCp.SliceLabelVisible = _fstr
			End If

			node = mXDoc.SelectSingleNode("//" & _RootName & "/SliceLabel//ViewFormat")
			If node Is Nothing Then Exit Sub

			s = getAttributeValueFromANode(node.Attributes.GetNamedItem("decimalDigit"))
			mCp.SliceLabelDigit = s

		Catch ex As Exception

		End Try
	End Sub

#Region "tag markers"
	''' <summary>
	''' Applies per-series settings from each Series element that has an id; a Series without an id
	''' is skipped. The id text is matched against numeric cases, so an id of 0 fills the first
	''' slot: colors cover ids 0 to 9, combination types 0 to 2, axis assignment and line style 0 to
	''' 8, and an id outside a range leaves that setting alone.
	''' </summary>
	Private Sub setDataInfoTag()
		Dim nodelist As XmlNodeList = mXDoc.SelectNodes("//" & _RootName & "/SeriesItems/Series")
		If nodelist Is Nothing Then Exit Sub
		For Each node As XmlNode In nodelist
			Dim seriesColor As System.Drawing.Color
			Dim id As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("id"))
			Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("color"))
			If id.Length > 0 Then
				If s.Length > 0 Then
					seriesColor = System.Drawing.ColorTranslator.FromHtml(s)
					Select Case id
						Case 0 : mCp.DataColor1 = seriesColor
						Case 1 : mCp.DataColor2 = seriesColor
						Case 2 : mCp.DataColor3 = seriesColor
						Case 3 : mCp.DataColor4 = seriesColor
						Case 4 : mCp.DataColor5 = seriesColor
						Case 5 : mCp.DataColor6 = seriesColor
						Case 6 : mCp.DataColor7 = seriesColor
						Case 7 : mCp.DataColor8 = seriesColor
						Case 8 : mCp.DataColor9 = seriesColor
						Case 9 : mCp.DataColor10 = seriesColor
					End Select
				End If

				' markerType is read twice: here it picks a combination type (MT_MARKER gives
				' line, MT_AREA area, anything else bar), and below it picks a line style, so
				' MT_STEPPED_LINE gives a bar combination type and a stepped line style.
				s = getAttributeValueFromANode(node.Attributes.GetNamedItem("markerType"))
				If s.Length > 0 Then
					Dim ct As CombinationType
					If s = "MT_MARKER" Then
						ct = CombinationType.Line
					ElseIf s = "MT_AREA" Then
						ct = CombinationType.Area
					Else
						ct = CombinationType.Bar
					End If
					Dim chartCombinationList As New CombinationTypeList
					Dim s1 As String = chartCombinationList.getText(ct)
					Select Case id
						Case 0 : mCp.CombinationType1 = s1
						Case 1 : mCp.CombinationType2 = s1
						Case 2 : mCp.CombinationType3 = s1
					End Select
				End If
				' assignedToY2 with the text true puts the series on Y2, any other non-empty value
				' on Y1; an absent attribute leaves the assignment unchanged.
				s = getAttributeValueFromANode(node.Attributes.GetNamedItem("assignedToY2"))
				If s.Length > 0 Then
					Dim assignAxisList As New AssignAxisList
					Dim s1 As String
					If s = "true" Then
						s1 = assignAxisList.getText(AssignAxis.Y2)
					Else
						s1 = assignAxisList.getText(AssignAxis.Y1)
					End If

					Select Case id
						Case 0 : mCp.AssignToAxisData1 = s1
						Case 1 : mCp.AssignToAxisData2 = s1
						Case 2 : mCp.AssignToAxisData3 = s1
						Case 3 : mCp.AssignToAxisData4 = s1
						Case 4 : mCp.AssignToAxisData5 = s1
						Case 5 : mCp.AssignToAxisData6 = s1
						Case 6 : mCp.AssignToAxisData7 = s1
						Case 7 : mCp.AssignToAxisData8 = s1
						Case 8 : mCp.AssignToAxisData9 = s1
					End Select
				End If
				s = getAttributeValueFromANode(node.Attributes.GetNamedItem("markerType"))
				If s.Length > 0 Then
					Dim ct As LineStyles
					' Only the two stepped variants are recognised; every other non-empty
					' markerType, including MT_MARKER and MT_AREA, maps to a curve line.
					If s = "MT_CENTERED_STEPPED_LINE" Then
						ct = LineStyles.STYLE_MT_CENTERED_STEPPED_LINE
					ElseIf s = "MT_STEPPED_LINE" Then
						ct = LineStyles.STYLE_MT_STEPPED_LINE
					Else
						ct = LineStyles.STYLE_MT_CURVE_LINE
					End If
					Dim lineStyleList As New LineStyleList
					Dim s1 As String = lineStyleList.getText(ct)
					Select Case id
						Case 0 : mCp.LineStyleData1 = s1
						Case 1 : mCp.LineStyleData2 = s1
						Case 2 : mCp.LineStyleData3 = s1
						Case 3 : mCp.LineStyleData4 = s1
						Case 4 : mCp.LineStyleData5 = s1
						Case 5 : mCp.LineStyleData6 = s1
						Case 6 : mCp.LineStyleData7 = s1
						Case 7 : mCp.LineStyleData8 = s1
						Case 8 : mCp.LineStyleData9 = s1
					End Select
				End If
			End If
		Next

	End Sub
	''' <summary>
	''' LegendShow is set to the false text before the lookup, so a chart without LegendArea shows
	''' no legend. Colors are written only when present, and an unknown or missing position falls
	''' back to Automatic.
	''' </summary>
	Private Sub getLegendAreaTag()
		mCp.LegendShow = _fstr
		Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/LegendArea")
		If node Is Nothing Then Exit Sub
		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("visible"))
		If s = "true" Then
			mCp.LegendShow = _tstr
		Else
			mCp.LegendShow = _fstr
		End If

		s = getAttributeValueFromANode(node.Attributes.GetNamedItem("fillColor"))
		If s.Length > 0 Then mCp.LegendBgColor = System.Drawing.ColorTranslator.FromHtml(s)
		s = getAttributeValueFromANode(node.Attributes.GetNamedItem("borderColor"))
		If s.Length > 0 Then mCp.LegendBorderColor = System.Drawing.ColorTranslator.FromHtml(s)
		s = getAttributeValueFromANode(node.Attributes.GetNamedItem("position"))
		Dim llist As New LegendLocalList
		If s = "LAP_TOP" Then
			mCp.LegendLocation = llist.getText(LegendLocation.Top)
		ElseIf s = "LAP_BOTTOM" Then
			mCp.LegendLocation = llist.getText(LegendLocation.Bottom)
		ElseIf s = "LAP_RIGHT" Then
			mCp.LegendLocation = llist.getText(LegendLocation.Right)
		ElseIf s = "LAP_LEFT" Then
			mCp.LegendLocation = llist.getText(LegendLocation.Left)
		Else
			mCp.LegendLocation = llist.getText(LegendLocation.Automatic)
		End If

	End Sub
	''' <summary>
	''' Copies the first LegendText GraphFont into the legend font properties; without one the
	''' legend font settings stay as created.
	''' </summary>
	Private Sub setLegendTextTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/LegendText/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.LegendFontName = fontData.name
		mCp.LegendFontSize = fontData.size
		mCp.LegendFontBold = fontData.bold
		mCp.LegendFontItalic = fontData.italic
		mCp.LegendFontUnderline = fontData.underline
		mCp.LegendFontColor = fontData.color
	End Sub
	''' <summary>
	''' Sets mCp.Title only from a non-empty text attribute; this is separate from mTitle, which
	''' setTitle reads from the same attribute without that check.
	''' </summary>
	Private Sub setTitleTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/Title")
		If node Is Nothing Then Exit Sub

		Dim s As String
		s = getAttributeValueFromANode(node.Attributes.GetNamedItem("text"))
		If s.Length > 0 Then mCp.Title = s

		' Absolute path, so the first Title GraphFont under the root is found whatever node the
		' query is called on.
		node = node.SelectSingleNode("//" & _RootName & "/Title/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.TitleFontName = fontData.name
		mCp.TitleFontSize = fontData.size
		mCp.TitleFontBold = fontData.bold
		mCp.TitleFontItalic = fontData.italic
		mCp.TitleFontUnderline = fontData.underline
		mCp.TitleFontColor = fontData.color

	End Sub
	''' <summary>
	''' Graph roots only. O1Title is preferred over X1Title for the text; the font is searched the
	''' same way but separately, so if O1Title has no GraphFont an X1Title font is still used.
	''' </summary>
	Private Sub setXAxisTitleTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/O1Title")
		If node Is Nothing Then
			node = mXDoc.SelectSingleNode("//Graph/X1Title")
			If node Is Nothing Then
				Exit Sub
			End If
		End If

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("text"))
		If s.Length > 0 Then mCp.XAxisTitle = s

		' Absolute path as well, so the result does not depend on which title node was found
		' above.
		Dim fontNode As XmlNode = node.SelectSingleNode("//Graph/O1Title/GraphFont")
		If fontNode Is Nothing Then
			fontNode = node.SelectSingleNode("//Graph/X1Title/GraphFont")
			If fontNode Is Nothing Then
				Exit Sub
			End If
		End If

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(fontNode)
		mCp.XAxisTitleFontName = fontData.name
		mCp.XAxisTitleFontSize = fontData.size
		mCp.XAxisTitleFontBold = fontData.bold
		mCp.XAxisTitleFontItalic = fontData.italic
		mCp.XAxisTitleFontUnderline = fontData.underline
		mCp.XAxisTitleFontColor = fontData.color
	End Sub
	''' <summary>
	''' Y1Title text and font; each is optional, and a missing text leaves YAxisTitle as created.
	''' </summary>
	Private Sub setYAxisTitleTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/Y1Title")
		If node Is Nothing Then Exit Sub

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("text"))
		If s.Length > 0 Then mCp.YAxisTitle = s

		node = node.SelectSingleNode("//Graph/Y1Title/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.YAxisTitleFontName = fontData.name
		mCp.YAxisTitleFontSize = fontData.size
		mCp.YAxisTitleFontBold = fontData.bold
		mCp.YAxisTitleFontItalic = fontData.italic
		mCp.YAxisTitleFontUnderline = fontData.underline
		mCp.YAxisTitleFontColor = fontData.color
	End Sub
	''' <summary>
	''' Same pattern as the Y1 reader, writing the Y2 title properties.
	''' </summary>
	Private Sub setY2AxisTitleTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/Y2Title")
		If node Is Nothing Then Exit Sub

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("text"))
		If s.Length > 0 Then mCp.Y2AxisTitle = s

		node = node.SelectSingleNode("//Graph/Y2Title/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.Y2AxisTitleFontName = fontData.name
		mCp.Y2AxisTitleFontSize = fontData.size
		mCp.Y2AxisTitleFontBold = fontData.bold
		mCp.Y2AxisTitleFontItalic = fontData.italic
		mCp.Y2AxisTitleFontUnderline = fontData.underline
		mCp.Y2AxisTitleFontColor = fontData.color
	End Sub
	''' <summary>
	''' Tick label fonts: Y1TickLabel feeds the Y axis label font here, Y2TickLabel the Y2 label
	''' font, and O1TickLabel the category label font in setLabelTag.
	''' </summary>
	Private Sub setYAxisLabelTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/Y1TickLabel/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.YAxisLabelFontName = fontData.name
		mCp.YAxisLabelFontSize = fontData.size
		mCp.YAxisLabelFontBold = fontData.bold
		mCp.YAxisLabelFontItalic = fontData.italic
		mCp.YAxisLabelFontUnderline = fontData.underline
		mCp.YAxisLabelFontColor = fontData.color
	End Sub
	Private Sub setY2AxisLabelTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/Y2TickLabel/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.Y2AxisLabelFontName = fontData.name
		mCp.Y2AxisLabelFontSize = fontData.size
		mCp.Y2AxisLabelFontBold = fontData.bold
		mCp.Y2AxisLabelFontItalic = fontData.italic
		mCp.Y2AxisLabelFontUnderline = fontData.underline
		mCp.Y2AxisLabelFontColor = fontData.color
	End Sub
	Private Sub setLabelTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/O1TickLabel/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.LabelFontName = fontData.name
		mCp.LabelFontSize = fontData.size
		mCp.LabelFontBold = fontData.bold
		mCp.LabelFontItalic = fontData.italic
		mCp.LabelFontUnderline = fontData.underline
		mCp.LabelFontColor = fontData.color
	End Sub
	''' <summary>
	''' Pie-only font readers, called from the pie branch of parse; both look under the Graph root.
	''' </summary>
	Private Sub setPieLabelTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/PieLabel/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.PieLabelFontName = fontData.name
		mCp.PieLabelFontSize = fontData.size
		mCp.PieLabelFontBold = fontData.bold
		mCp.PieLabelFontItalic = fontData.italic
		mCp.PieLabelFontUnderline = fontData.underline
		mCp.PieLabelFontColor = fontData.color
	End Sub
	Private Sub setSliceLabelTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/SliceLabel/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.SliceLabelFontName = fontData.name
		mCp.SliceLabelFontSize = fontData.size
		mCp.SliceLabelFontBold = fontData.bold
		mCp.SliceLabelFontItalic = fontData.italic
		mCp.SliceLabelFontUnderline = fontData.underline
		mCp.SliceLabelFontColor = fontData.color
	End Sub

	''' <summary>
	''' Fill colors for the background and plot area are read under the current root; a missing
	''' element or empty fillColor leaves the color unchanged.
	''' </summary>
	Private Sub setBgColorTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/Background")
		If node Is Nothing Then Exit Sub

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("fillColor"))
		If s.Length > 0 Then mCp.BgColor = System.Drawing.ColorTranslator.FromHtml(s)
	End Sub

	Private Sub setPlotColorTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//" & _RootName & "/PlotArea")
		If node Is Nothing Then Exit Sub

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("fillColor"))
		If s.Length > 0 Then mCp.PlotColor = System.Drawing.ColorTranslator.FromHtml(s)
	End Sub
	''' <summary>
	''' Stock-only readers. setVolumeLabelTag reads the same Y2TickLabel font as setY2AxisLabelTag,
	''' so a stock chart gets that font in both the Y2 and volume label properties.
	''' </summary>
	Private Sub setVolumeColorTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/VolumeMarker")
		If node Is Nothing Then Exit Sub

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("fillColor"))
		If s.Length > 0 Then mCp.VolumeColor = System.Drawing.ColorTranslator.FromHtml(s)
	End Sub
	Private Sub setVolumeLabelTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/Y2TickLabel/GraphFont")
		If node Is Nothing Then Exit Sub

		Dim fontData As New fontInfo
		fontData = setFontNodeInfo(node)
		mCp.VolumeLabelFontName = fontData.name
		mCp.VolumeLabelFontSize = fontData.size
		mCp.VolumeLabelFontBold = fontData.bold
		mCp.VolumeLabelFontItalic = fontData.italic
		mCp.VolumeLabelFontUnderline = fontData.underline
		mCp.VolumeLabelFontColor = fontData.color
	End Sub
	''' <summary>
	''' Candle-only: rising and falling colors, each written only when its attribute is non-empty.
	''' </summary>
	Private Sub setStockColorTag()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/StockMarker")
		If node Is Nothing Then Exit Sub

		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("risingColor"))
		If s.Length > 0 Then mCp.StockRisingColor = System.Drawing.ColorTranslator.FromHtml(s)
		s = getAttributeValueFromANode(node.Attributes.GetNamedItem("fallingColor"))
		If s.Length > 0 Then mCp.StockFallingColor = System.Drawing.ColorTranslator.FromHtml(s)
	End Sub
#End Region

#Region "setNodeMembers"
	''' <summary>
	''' Decides the root. Without a Graph element the root becomes Gauge and the type comes from the
	''' first Gaugeset's gaugeType: STATUSMETER gives a status meter, any other value a dial.
	''' setStyle then reads stylePath from the Gaugeset node or the Graph node.
	''' </summary>
	Private Sub setGraphNodeAttributes()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph")
		If node Is Nothing Then
			node = mXDoc.SelectSingleNode("//Gauge")
			_RootName = GAUGE
			node = mXDoc.SelectSingleNode("//Gaugeset", mXnsm)
			Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("gaugeType"))
			If s = "STATUSMETER" Then
				mGType = ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER
			Else
				mGType = ModuleChart.ChartTypeIndex.GAUGE_DIAL
			End If
		Else
			setGtype(node)
			setIs3D(node)
			setIsGrad(node)
			_RootName = GRAPH
		End If

		setStyle(node)

	End Sub

	''' <summary>
	''' A missing, empty or SE_NONE seriesEffect means no gradient; any other value turns the
	''' gradient on.
	''' </summary>
	Private Sub setIsGrad(ByVal pNode As XmlNode)
		Dim s As String
		s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("seriesEffect"))
		If s = "" Or s = "SE_NONE" Then
			mIsGrad = False
		Else
			mIsGrad = True
		End If
	End Sub
	''' <summary>
	''' The chart counts as 3D when depthAngle or pieDepth is present and non-empty; the value
	''' itself is not inspected.
	''' </summary>
	Private Sub setIs3D(ByVal pNode As XmlNode)
		Dim s As String = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("depthAngle"))
		If s.Length > 0 Then
			mIs3d = True
		Else
			s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("pieDepth"))
			If s.Length > 0 Then
				mIs3d = True
			Else
				mIs3d = False
			End If
		End If

	End Sub
	''' <summary>
	''' Maps graphType text to a chart type index; single and multi pie both map to PIE, and both
	''' ring forms map to RING.
	''' </summary>
	Private Sub setGtype(ByVal pNode As XmlNode)
		Dim strType As String = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("graphType"))
		Select Case strType
			Case "BAR_VERT_PERCENT" : mGType = ModuleChart.ChartTypeIndex.BAR_VER_PERCENT
			Case "BAR_VERT_STACK" : mGType = ModuleChart.ChartTypeIndex.BAR_VER_STACKED
			Case "BAR_VERT_CLUST2Y" : mGType = ModuleChart.ChartTypeIndex.BAR_VER_DUALY
			Case "BAR_VERT_CLUST_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.BAR_VER_DUALY_SPLIT
			Case "BAR_VERT_STACK2Y" : mGType = ModuleChart.ChartTypeIndex.BAR_VER_STACKED_DUALY
			Case "BAR_VERT_STACK_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.BAR_VER_STACKED_DUALY_SPLIT

			Case "BAR_VERT_FLOAT_STACK" : mGType = ModuleChart.ChartTypeIndex.BAR_VER_STACKED_FLOAT

			Case "BAR_HORIZ_CLUST" : mGType = ModuleChart.ChartTypeIndex.BAR_HOR
			Case "BAR_HORIZ_PERCENT" : mGType = ModuleChart.ChartTypeIndex.BAR_HOR_PERCENT
			Case "BAR_HORIZ_STACK" : mGType = ModuleChart.ChartTypeIndex.BAR_HOR_STACKED
			Case "BAR_HORIZ_CLUST_2Y" : mGType = ModuleChart.ChartTypeIndex.BAR_HOR_DUALY
			Case "BAR_HORIZ_CLUST_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.BAR_HOR_DUALY_SPLIT
			Case "BAR_HORIZ_STACK_2Y" : mGType = ModuleChart.ChartTypeIndex.BAR_HOR_STACKED_DUALY
			Case "BAR_HORIZ_STACK_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.BAR_HOR_STACKED_DUALY_SPLIT

			Case "PIE" : mGType = ModuleChart.ChartTypeIndex.PIE
			Case "PIE_MULTI" : mGType = ModuleChart.ChartTypeIndex.PIE

			Case "LINE_VERT_ABS" : mGType = ModuleChart.ChartTypeIndex.LINE_CHART
			Case "LINE_VERT_PERCENT" : mGType = ModuleChart.ChartTypeIndex.LINE_PERCENT
			Case "LINE_VERT_STACK" : mGType = ModuleChart.ChartTypeIndex.LINE_STACKED
			Case "LINE_VERT_ABS_2Y" : mGType = ModuleChart.ChartTypeIndex.LINE_DUALY
			Case "LINE_VERT_ABS_SPLIT2Y" : mGType = ModuleChart.ChartTypeIndex.LINE_DUALY_SPLIT
			Case "LINE_VERT_STACK_2Y" : mGType = ModuleChart.ChartTypeIndex.LINE_STACKED_DUALY
			Case "LINE_VERT_STACK_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.LINE_STACKED_DUALY_SPLIT

			Case "AREA_VERT_ABS" : mGType = ModuleChart.ChartTypeIndex.AREA_VER
			Case "AREA_VERT_PERCENT" : mGType = ModuleChart.ChartTypeIndex.AREA_VER_PERCENT
			Case "AREA_VERT_STACK" : mGType = ModuleChart.ChartTypeIndex.AREA_VER_STACKED
			Case "AREA_VERT_ABS_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.AREA_VER_DUALY_SPLIT
			Case "AREA_VERT_STACK_SPLIT2Y"
				mGType = ModuleChart.ChartTypeIndex.AREA_VER_STACKED_DUALY_SPLIT

			Case "RING" : mGType = ModuleChart.ChartTypeIndex.RING
			Case "RING_MULTI" : mGType = ModuleChart.ChartTypeIndex.RING

			Case "THREED_BAR" : mGType = ModuleChart.ChartTypeIndex.THREE_D
			Case "THREED_AREA_SERIES" : mGType = ModuleChart.ChartTypeIndex.THREE_D_AREA
			Case "THREED_CUBE" : mGType = ModuleChart.ChartTypeIndex.THREE_D_CUBE
			Case "THREED_RIBBON_SERIES" : mGType = ModuleChart.ChartTypeIndex.THREE_D_RIBBON
			Case "THREED_SURFACE" : mGType = ModuleChart.ChartTypeIndex.THREE_D_SURFACE

			Case "RADAR_LINE" : mGType = ModuleChart.ChartTypeIndex.RADAR
			Case "PARETO" : mGType = ModuleChart.ChartTypeIndex.PARETO
			Case "SCATTER" : mGType = ModuleChart.ChartTypeIndex.SCATTER
			Case "SCATTER_2Y" : mGType = ModuleChart.ChartTypeIndex.SCATTER_DUALY
			Case "BUBBLE" : mGType = ModuleChart.ChartTypeIndex.BUBBLE
			Case "BUBBLE_2Y" : mGType = ModuleChart.ChartTypeIndex.BUBBLE_DUALY
			Case "FUNNEL" : mGType = ModuleChart.ChartTypeIndex.FUNNEL
			Case "GAUGE" : mGType = ModuleChart.ChartTypeIndex.GAUGE_DIAL
			Case "COMBINATION_VERT_ABS_2Y" : mGType = ModuleChart.ChartTypeIndex.COMBINATION_DUALY

			' Unlisted types: CANDLE is tested before STOCK, so STOCK_CANDLE_VOLUME becomes a
			' candle chart, and both keep the raw text in _stocktype. Any other text, an empty
			' graphType included, becomes a vertical bar unless the first series has a markerType.
			Case Else
				If strType.IndexOf("CANDLE") >= 0 Then
					mGType = ModuleChart.ChartTypeIndex.STOCK_CANDLE
					_stocktype = strType
				ElseIf (strType.IndexOf("STOCK") >= 0) Then
					mGType = ModuleChart.ChartTypeIndex.STOCK
					_stocktype = strType
				Else
					mGType = ModuleChart.ChartTypeIndex.BAR_VER
					checkifCombinationChart()
				End If
		End Select
	End Sub
	''' <summary>
	''' Only the first Series element is checked; a non-empty markerType there turns the chart into
	''' a combination chart.
	''' </summary>
	Private Sub checkifCombinationChart()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//Graph/SeriesItems/Series")
		If node Is Nothing Then Exit Sub
		Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("markerType"))
		If s.Length > 0 Then mGType = ModuleChart.ChartTypeIndex.COMBINATION

	End Sub
	''' <summary>
	''' Style starts as sDEFAULT and stays so if stylePath cannot be read. Keywords are tested in
	''' the order below and the first match wins; a match must start after the first character, so
	''' for /styles/earth.xml IndexOf returns 8 and gives sEARTH.
	''' </summary>
	Private Sub setStyle(ByVal pNode As XmlNode)
		mStyle = ModuleChart.ChartStyle.sDEFAULT
		Dim s As String
		Try
			s = getAttributeValueFromANode(pNode.Attributes.GetNamedItem("stylePath"))
		Catch ex As Exception
			Exit Sub
		End Try
		If s.Length = 0 Then
			mStyle = ModuleChart.ChartStyle.sDEFAULT
		ElseIf s.IndexOf("autumn_simple") > 0 Then
			mStyle = ModuleChart.ChartStyle.sAUTUMN
		ElseIf s.IndexOf("blackwhite") > 0 Then
			mStyle = ModuleChart.ChartStyle.sBLACKWHITE
		ElseIf s.IndexOf("earth") > 0 Then
			mStyle = ModuleChart.ChartStyle.sEARTH
		ElseIf s.IndexOf("executive") > 0 Then
			mStyle = ModuleChart.ChartStyle.sEXECUTIVE
		ElseIf s.IndexOf("financial") > 0 Then
			mStyle = ModuleChart.ChartStyle.sFINANCIAL
		ElseIf s.IndexOf("projection") > 0 Then
			mStyle = ModuleChart.ChartStyle.sPROJECTION
		ElseIf s.IndexOf("regatta_simple") > 0 Then
			mStyle = ModuleChart.ChartStyle.sREGATTA
		ElseIf s.IndexOf("april") > 0 Then
			mStyle = ModuleChart.ChartStyle.sAPRIL
		ElseIf s.IndexOf("comet") > 0 Then
			mStyle = ModuleChart.ChartStyle.sCOMET
		ElseIf s.IndexOf("confetti") > 0 Then
			mStyle = ModuleChart.ChartStyle.sCONFETTI
		ElseIf s.IndexOf("glass") > 0 Then
			mStyle = ModuleChart.ChartStyle.sGLASS
		ElseIf s.IndexOf("nautical") > 0 Then
			mStyle = ModuleChart.ChartStyle.sNAUTICAL
		ElseIf s.IndexOf("southwest") > 0 Then
			mStyle = ModuleChart.ChartStyle.sSOUTHWEST
		End If
	End Sub
	''' <summary>
	''' Copies the inner text of the first five row labels into LegendLabel1 to LegendLabel5; later
	''' labels are counted but not stored.
	''' </summary>
	Private Sub setLegend()
		Dim node As XmlNode
		Dim NodeList As XmlNodeList = mXDoc.SelectNodes("//LocalGridData/RowLabels/Label")
		mLegend = ""
		Dim i As Integer = 0
		If NodeList.Count > 0 Then
			For Each node In NodeList
				Select Case i
					Case 0 : mCp.LegendLabel1 = node.InnerText
					Case 1 : mCp.LegendLabel2 = node.InnerText
					Case 2 : mCp.LegendLabel3 = node.InnerText
					Case 3 : mCp.LegendLabel4 = node.InnerText
					Case 4 : mCp.LegendLabel5 = node.InnerText
				End Select
				i += 1
			Next
		Else
			node = mXDoc.SelectSingleNode("//LocalGridData/RowLabels/Label")
			If node Is Nothing Then Exit Sub
			mLegend = node.InnerText
			If mLegend.Length > 0 Then
				mCp.LegendShow = _tstr
			End If
		End If

	End Sub
	''' <summary>
	''' With more than one value-of cell, measures go into mMeasureArr and mMeasure is cleared; with
	''' one or none, mMeasure gets that single field name, or an empty string. STOCK_HILO_CLOSE
	''' layouts fill from slot 1, so three cells land in 1, 2 and 3; candle layouts put the first
	''' cell in 0 and later ones from 3, so three cells land in 0, 3 and 4.
	''' </summary>
	Private Sub setMeasure()
		Dim node As XmlNode
		Dim NodeList As XmlNodeList = mXDoc.SelectNodes("//LocalGridData/DataValues//RowData//Cell/xsl:value-of", mXnsm)
		Dim i As Integer = 0
		If NodeList.Count > 1 Then
			mMeasure = ""
			For Each node In NodeList
				If _stocktype.Length > 0 Then
					If _stocktype = "STOCK_HILO_CLOSE" Or _stocktype = "STOCK_HILO_CLOSE_VOLUME" Then
						' Stops before writing past index 4, so a HILO layout keeps at most four
						' measures, in slots 1 to 4.
						If i + 1 > (MeasureArr.Length - 1) Then Exit For
						mMeasureArr(i + 1) = getSingleMeasure(node)
					ElseIf _stocktype = "STOCK_CANDLE" Or _stocktype = "STOCK_CANDLE_VOLUME" Then
						If i >= 1 Then
							If i + 2 > (MeasureArr.Length - 1) Then Exit For
							mMeasureArr(i + 2) = getSingleMeasure(node)
						Else
							mMeasureArr(i) = getSingleMeasure(node)
						End If
					Else
						mMeasureArr(i) = getSingleMeasure(node)
					End If
				Else
					mMeasureArr(i) = getSingleMeasure(node)
				End If

				i += 1
				' Caps the loop at five cells for the unshifted layouts.
				If i > (MeasureArr.Length - 1) Then
					Exit For
				End If
			Next
		Else
			node = mXDoc.SelectSingleNode("//LocalGridData/DataValues//RowData//Cell/xsl:value-of", mXnsm)
			mMeasure = getSingleMeasure(node)
		End If

	End Sub

	''' <summary>
	''' Turns a value-of select into a bare field name: stripGrouping drops the group path and
	''' closing parenthesis, then the non-empty filter is removed, so
	''' sum(current-group()/Amount[.!='']) becomes Amount.
	''' </summary>
	Private Function getSingleMeasure(ByVal pNode As XmlNode) As String
		If pNode Is Nothing Then Return ""
		Dim mNode = pNode.Attributes.GetNamedItem("select")
		Dim s As String = getAttributeValueFromANode(mNode)
		s = stripGrouping(s)
		Return s.Replace("[.!='']", "")
	End Function
	''' <summary>
	''' Row dimension is the field named by the first value-of under a RowLabels Label, or an empty
	''' string when there is none.
	''' </summary>
	Private Sub setDimensionR()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//LocalGridData/RowLabels//Label/xsl:value-of", mXnsm)
		If node Is Nothing Then
			mDimensionR = ""
			Exit Sub
		Else
			Dim mNode = node.Attributes.GetNamedItem("select")
			Dim s As String = getAttributeValueFromANode(mNode)
			mDimensionR = stripGrouping(s)
		End If

	End Sub
	''' <summary>
	''' Column dimension, read the same way from ColLabels.
	''' </summary>
	Private Sub setDimensionC()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//LocalGridData/ColLabels//Label/xsl:value-of", mXnsm)
		If node Is Nothing Then
			mDimensionC = ""
			Exit Sub
		Else
			Dim mNode = node.Attributes.GetNamedItem("select")
			Dim s As String = getAttributeValueFromANode(mNode)
			mDimensionC = stripGrouping(s)
		End If
	End Sub
	''' <summary>
	''' Uses the first cell's value-of select. No cell at all means a sum with grouping. A select
	''' containing current-group() is grouped; div is tested before count, so a select with both is
	''' an average, and any other select is a sum. For Gauge roots a select with sum, div or count
	''' also forces grouping.
	''' </summary>
	Private Sub setCalculationAndIsGrouping()
		Dim aIsCGOnGrouping As Boolean = False
		Dim node As XmlNode = mXDoc.SelectSingleNode("//LocalGridData/DataValues//RowData//Cell/xsl:value-of", mXnsm)
		If node Is Nothing Then
			mCalc = ModuleChart.ChartCalc.cSUM
			mIsGroup = True
			Exit Sub
		Else
			Dim mNode = node.Attributes.GetNamedItem("select")
			Dim s As String = getAttributeValueFromANode(mNode)
			If s.IndexOf(CG) >= 0 Then
				mIsGroup = True
				aIsCGOnGrouping = True
			Else
				mIsGroup = False
			End If
			Dim iscalc As Boolean = False
			If s.IndexOf("div") >= 0 Then
				mCalc = ModuleChart.ChartCalc.cAVERAGE
				iscalc = True
			ElseIf s.IndexOf("count") >= 0 Then
				mCalc = ModuleChart.ChartCalc.cCOUNT
				iscalc = True
			Else
				mCalc = ModuleChart.ChartCalc.cSUM
			End If
			If _RootName = GAUGE Then
				If s.IndexOf("sum") >= 0 Then iscalc = True
				If iscalc Then mIsGroup = True
				If aIsCGOnGrouping Then
					If _RootName <> GAUGE Then
						mIsOnGrouping = True
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' mTitle is empty when Title or its text attribute is missing.
	''' </summary>
	Private Sub setTitle()
		mTitle = getAttributeValueFromXPATH("//" & _RootName & "/Title", "text")
	End Sub
	''' <summary>
	''' Returns an empty string when either the element or the attribute is missing, so callers do
	''' not receive Nothing.
	''' </summary>
	Private Function getAttributeValueFromXPATH(ByVal pPath As String, ByVal pAName As String) _
	As String
		Dim node As XmlNode = mXDoc.SelectSingleNode(pPath)
		If node Is Nothing Then Return ""
		Dim aNode As Xml.XmlNode = node.Attributes.GetNamedItem(pAName)
		Return getAttributeValueFromANode(aNode)
	End Function
	Private Function getAttributeValueFromANode(ByVal aNode As XmlNode) As String
		Return getValueFromANode(aNode)
	End Function
	''' <summary>
	''' Maps a missing node to an empty string; the attribute reads in this class go through it.
	''' </summary>
	Private Function getValueFromANode(ByVal aNode As XmlNode) As String
		If aNode Is Nothing Then Return ""
		Return aNode.Value
	End Function
	''' <summary>
	''' Reduces a select to its last path step. Text after the last current-group()/ is kept and cut
	''' at a double quote or closing parenthesis found after the first character; then text after
	''' the last slash is kept and cut again at a parenthesis. sum(current-group()/Sales) gives
	''' Sales, ../Dept/Name gives Name, and Region comes back unchanged.
	''' </summary>
	Private Function stripGrouping(ByVal pStr As String) As String
		Dim delimiter As String = "current-group()/"
		Dim delimiter2 As String = """"
		Dim delimiter3 As String = ")"
		Dim s As String = pStr
		If s.LastIndexOf(delimiter) >= 0 Then
			s = s.Substring(s.LastIndexOf(delimiter) + delimiter.Length)
			If s.IndexOf(delimiter2) > 0 Then s = s.Substring(0, s.IndexOf(delimiter2))
			If s.IndexOf(delimiter3) > 0 Then s = s.Substring(0, s.IndexOf(delimiter3))
		End If
		If s.LastIndexOf("/") >= 0 Then
			s = s.Substring(s.LastIndexOf("/") + "/".Length)
		End If
		If s.IndexOf(delimiter3) > 0 Then s = s.Substring(0, s.IndexOf(delimiter3))
		Return s
	End Function

#End Region

#Region "Initialize"
	''' <summary>
	''' Loads the XML at construction; parse must still be called before the properties hold
	''' results.
	''' </summary>
	Public Sub New(ByVal pXML As String)
		setXml(pXML)
	End Sub

#End Region

	''' <summary>
	''' Looks for the label loop in a fixed order: for-each-group under RowLabels, then under
	''' ColLabels, then plain for-each under RowLabels, then under ColLabels. The first one found
	''' wins; none found leaves both results unchanged. For a select of ./Region, _foreach becomes
	''' Region.
	''' </summary>
	Private Sub setIsOnGrouping()
		Dim node As XmlNode = mXDoc.SelectSingleNode("//LocalGridData/RowLabels/xsl:for-each-group", mXnsm)
		If node Is Nothing Then
			node = mXDoc.SelectSingleNode("//LocalGridData/ColLabels/xsl:for-each-group", mXnsm)
			If node Is Nothing Then
				node = mXDoc.SelectSingleNode("//LocalGridData/RowLabels/xsl:for-each", mXnsm)
				If node Is Nothing Then
					node = mXDoc.SelectSingleNode("//LocalGridData/ColLabels/xsl:for-each", mXnsm)
					If node Is Nothing Then
						Exit Sub
					End If
				End If
			End If
		End If

		Dim mAttributeNode As Xml.XmlNode = node.Attributes.GetNamedItem("select")
		Dim s As String = getAttributeValueFromANode(mAttributeNode)
		' This method only ever sets mIsOnGrouping to True; it never clears it.
		If s.IndexOf(CG) >= 0 Then
			mIsOnGrouping = True
		End If
		_foreach = s.Trim.Trim("."c, "/"c)
	End Sub
	''' <summary>
	''' Gauge roots only. Max and Min copy maxValue and minValue as text, empty when absent. The
	''' first Indicator's type maps IT_NEEDLE and IT_FILL to their kinds and any other non-empty
	''' value to a line; exceptions while reading the indicator are ignored.
	''' </summary>
	Private Sub setGaugeset()

		Dim node As XmlNode = mXDoc.SelectSingleNode("//Gaugeset", mXnsm)
		mCp.Max = getAttributeValueFromANode(node.Attributes.GetNamedItem("maxValue"))
		mCp.Min = getAttributeValueFromANode(node.Attributes.GetNamedItem("minValue"))
		Try
			node = mXDoc.SelectSingleNode("//Indicator", mXnsm)
			If Not node Is Nothing Then
				Dim s As String = getAttributeValueFromANode(node.Attributes.GetNamedItem("type"))
				If s.Length > 0 Then
					Dim GIT As GaugeIndicatorType
					If s = "IT_NEEDLE" Then
						GIT = GaugeIndicatorType.TYPE_NEEDLE
					ElseIf s = "IT_FILL" Then
						GIT = GaugeIndicatorType.TYPE_FILL
					Else
						GIT = GaugeIndicatorType.TYPE_LINE
					End If
					Dim IndicatorType As New IndicatorTypeList
					mCp.IndicatorType = IndicatorType.getText(GIT)
				End If
			End If
		Catch ex As Exception

		End Try

	End Sub

End Class
