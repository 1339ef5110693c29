' Supports a chart property grid in two ways: a batch routine that builds a chart definition for
' each chart type in a range and renders it to a preview PNG, and a set of ComponentModel helpers
' that show chart properties under translated names and offer drop-down choices. Translation runs
' through PropertyTranslation, which turns a property or option name into a chart.property key,
' asks an XLIFF translator for the text, and yields an empty string on failure.
' TBCategoryAttribute and CustomPropertyDescriptor use it for category and display names and fall
' back to the untranslated text. TBTypeConverter4Properties supplies the CustomPropertyDescriptor
' wrappers. The list converters fill translated option arrays in their constructors, indexed by
' enum values, and map a chosen text back to the enum with getID.
Imports System.ComponentModel
Imports System.drawing.Design
Imports DormeLin.ChartImage
Imports TelvaNia
Imports System.Drawing
Imports System.Drawing.Text
''' <summary>
''' Renders one preview image per chart type in a fixed range; generate runs the whole batch
''' synchronously.
''' </summary>
Public Class SampleImage
    ''' <summary>
    ''' Source data handed to each ChartImage. createChartXMLFiles overwrites this field for some
    ''' chart types, and the new value stays in effect for every later chart in the same run until
    ''' another case replaces it.
    ''' </summary>
    Dim mDataFile As String = "D:\belnemex\VBNetApplications\crosstab\Sample.xml"
    Public Sub New()
    End Sub
    ''' <summary>
    ''' The message box appears only after every image is generated; an exception from any chart
    ''' ends the run before it.
    ''' </summary>
    Public Sub generate()
        createChartXMLFilesAll()
        MessageBox.Show("Finished")
    End Sub

    ''' <summary>
    ''' For each chart type, writes its chart XML first and renders it second. The order matters
    ''' because createChartXMLFiles returns the XML path and may also switch mDataFile, which the
    ''' ChartImage constructor reads right afterwards. Returns True whenever the loops finish.
    ''' </summary>
    Private Function createChartXMLFilesAll() As Boolean
        Dim strXMLFilePath As String
        Dim pblnTrial As Boolean
        ' Steps through the enum one by one from BUBBLE_DUALY to FUNNEL inclusive. Which chart
        ' types are covered therefore depends on the numeric order of the ChartTypeIndex members,
        ' not on a list of names.
        For type As ModuleChart.ChartTypeIndex = ModuleChart.ChartTypeIndex.BUBBLE_DUALY To ModuleChart.ChartTypeIndex.FUNNEL
            ' Start and end are both sDEFAULT, so this inner loop runs exactly once per chart
            ' type.
            For sty As ModuleChart.ChartStyle = (ModuleChart.ChartStyle.sDEFAULT) To ModuleChart.ChartStyle.sDEFAULT
                ' Every image in the batch has 3D and gradient on, so the last two parts of each
                ' file name are always t_t.
                Dim thk3D As Boolean = True
                Dim thkGradient As Boolean = True
                strXMLFilePath = createChartXMLFiles(type, sty, thk3D, thkGradient)
                ' The final argument is True only when type lies numerically between SCATTER and
                ' BUBBLE_DUALY inclusive, again judged by enum order.
                Dim des As New ChartImage(strXMLFilePath, mDataFile, "en_US", If(ModuleChart.ChartTypeIndex.SCATTER <= type And type <= ModuleChart.ChartTypeIndex.BUBBLE_DUALY, True, False))
                ' The name is built from the same type, style and flags used for the XML, so each
                ' combination gets its own file.
                des.setImageFileName(getFileName(type, sty, thk3D, thkGradient))
                des.isPreview = True
                des.generate()
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds the name as chart_&lt;type&gt;_&lt;style&gt;_&lt;3D&gt;_&lt;gradient&gt;.png, using
    ''' the enum member names and t or f for each flag. For example, PIE and sDEFAULT with 3D on and
    ''' gradient off give chart_PIE_sDEFAULT_t_f.png.
    ''' </summary>
    Private Function getFileName(ByVal pType As ModuleChart.ChartTypeIndex, _
  ByVal pStyle As ModuleChart.ChartStyle, ByVal p3D As Boolean, _
  ByVal pGradient As Boolean) As String
        Dim str As String
        Dim str3d As String
        Dim strGra As String
        str = "chart" & "_" & pType.ToString & "_" & pStyle.ToString & _
            "_"
        If p3D = True Then
            str3d = "t"
        Else
            str3d = "f"
        End If
        str = str & (str3d & "_")

        If pGradient = True Then
            strGra = "t"
        Else
            strGra = "f"
        End If
        str = str & (strGra & ".png")
        Return str
    End Function

    ''' <summary>
    ''' Configures a chart definition for one chart type, writes it and returns the written file's
    ''' path. The defaults are one measure titled Dollars over the Year and Region dimensions in ROW
    ''' mode, with chart type TYPE_CHART2. The Select Case overrides only what differs per type. A
    ''' type with no matching case keeps these defaults and sets neither graph type nor direction.
    ''' </summary>
    Private Function createChartXMLFiles(ByVal pType As ModuleChart.ChartTypeIndex, _
      ByVal pStyle As ModuleChart.ChartStyle, ByVal p3D As Boolean, _
      ByVal pGradient As Boolean) As String
        Dim ch As ChartXML
        Dim dimX As String
        Dim dimY As String
        Dim txS As String
        Dim tb As New TalmeTix.TBhtml
        Dim measureTitle1 As String
        Dim measureTitle2 As String
        Dim measureTitle3 As String
        Dim measureTitle4 As String
        Dim measureTitle5 As String

        measureTitle1 = "Dollars"
        ' Unused measure slots go to setMeasure as empty strings; only the STOCK cases fill all
        ' five.
        measureTitle2 = ""
        measureTitle3 = ""
        measureTitle4 = ""
        measureTitle5 = ""

        dimX = "Year"
        dimY = "Region"

        txS = "ROW"
        ' The gauge subclass is chosen here, and the same test is repeated before generating,
        ' because that step casts ch to ChartXMLGauge to call its parameterless generateFile. The
        ' two tests must stay identical or the cast throws.
        If (pType = ModuleChart.ChartTypeIndex.GAUGE_DIAL Or pType = ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER) Then
            ch = New ChartXMLGauge
        Else
            ch = New ChartXML
        End If

        ' Set before the Select Case so that cases needing TYPE_CHART3, TYPE_CHART4 or TYPE_CHART5
        ' can replace it afterwards.
        ch.setChartType(ModuleChart.ChartType.TYPE_CHART2)
        Select Case pType
            ' The _VER bar cases and the line, area and 3D cases pass direction 0, while the _HOR
            ' bar cases pass 1. Pie, ring, radar, pareto, funnel, combination, scatter, bubble,
            ' stock and gauge cases set no direction.
            Case ModuleChart.ChartTypeIndex.BAR_VER
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
            Case ModuleChart.ChartTypeIndex.BAR_VER_PERCENT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.BAR_VER_DUALY
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_VER_DUALY_SPLIT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED_DUALY
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED_DUALY_SPLIT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)

            Case ModuleChart.ChartTypeIndex.BAR_VER_STACKED_FLOAT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_FLOAT)

            Case ModuleChart.ChartTypeIndex.BAR_HOR
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_PERCENT
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_STACKED
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_DUALY
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_DUALY_SPLIT
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY_SPLIT)

            Case ModuleChart.ChartTypeIndex.BAR_HOR_STACKED_DUALY
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.BAR_HOR_STACKED_DUALY_SPLIT
                ch.setDirection(1)
                ch.setGraphType(ModuleChart.GraphType.TYPE_BAR)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.PIE
                ch.setGraphType(ModuleChart.GraphType.TYPE_PIE)
            Case ModuleChart.ChartTypeIndex.LINE_CHART
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
            Case ModuleChart.ChartTypeIndex.LINE_PERCENT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.LINE_STACKED
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.LINE_DUALY
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.LINE_DUALY_SPLIT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.LINE_STACKED_DUALY
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.LINE_STACKED_DUALY_SPLIT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_LINE)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.AREA_VER
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_AREA)
            Case ModuleChart.ChartTypeIndex.AREA_VER_PERCENT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_PERCENT)
            Case ModuleChart.ChartTypeIndex.AREA_VER_STACKED
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED)
            Case ModuleChart.ChartTypeIndex.AREA_VER_DUALY_SPLIT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY)
            Case ModuleChart.ChartTypeIndex.AREA_VER_STACKED_DUALY_SPLIT
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_AREA)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_STACKED_DUALY_SPLIT)
            Case ModuleChart.ChartTypeIndex.RING
                ch.setGraphType(ModuleChart.GraphType.TYPE_RING)

            Case ModuleChart.ChartTypeIndex.THREE_D
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
            Case ModuleChart.ChartTypeIndex.THREE_D_AREA
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_AREA)
            Case ModuleChart.ChartTypeIndex.THREE_D_CUBE
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_CUBE)
            Case ModuleChart.ChartTypeIndex.THREE_D_RIBBON
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_RIBBON)
            Case ModuleChart.ChartTypeIndex.THREE_D_SURFACE
                ch.setDirection(0)
                ch.setGraphType(ModuleChart.GraphType.TYPE_THREE_D)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_SURFASE)
            Case ModuleChart.ChartTypeIndex.RADAR
                ch.setGraphType(ModuleChart.GraphType.TYPE_RADAR)
            Case ModuleChart.ChartTypeIndex.PARETO
                ch.setGraphType(ModuleChart.GraphType.TYPE_PARETO)

            Case ModuleChart.ChartTypeIndex.COMBINATION
                ch.setGraphType(ModuleChart.GraphType.TYPE_COMBINATION)
                ' Combination types switch the data file and replace the default measures with
                ' three named measures over Region only, leaving dimY empty. They also change the
                ' chart type to TYPE_CHART5.
                mDataFile = "D:\belnemex\Multiple Measures2.xml"
                measureTitle1 = "Sales"
                measureTitle2 = "Quota"
                measureTitle3 = "Profit"
                dimX = "Region"
                dimY = ""
                txS = "ROW"
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART5)

            Case ModuleChart.ChartTypeIndex.COMBINATION_DUALY
                ch.setGraphType(ModuleChart.GraphType.TYPE_COMBINATION)
                mDataFile = "D:\belnemex\Multiple Measures2.xml"
                measureTitle1 = "Sales"
                measureTitle2 = "Quota"
                measureTitle3 = "Profit"
                dimX = "Region"
                dimY = ""
                txS = "ROW"
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART5)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)

            Case ModuleChart.ChartTypeIndex.SCATTER
                ch.setGraphType(ModuleChart.GraphType.TYPE_SCATTER)

                ' Scatter and bubble variants share one multi-measure file, three revenue measures
                ' and TYPE_CHART4. Each _DUALY variant differs only by adding the TYPE_DUALY
                ' subtype.
                mDataFile = "D:\belnemex\Multiple Measures.xml"
                measureTitle1 = "Revenue"
                measureTitle2 = "RevenueLastYear"
                measureTitle3 = "RevenueForecast"
                dimX = "Region"
                dimY = ""
                txS = "ROW"
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART4)

            Case ModuleChart.ChartTypeIndex.SCATTER_DUALY
                ch.setGraphType(ModuleChart.GraphType.TYPE_SCATTER)
                mDataFile = "D:\belnemex\Multiple Measures.xml"
                measureTitle1 = "Revenue"
                measureTitle2 = "RevenueLastYear"
                measureTitle3 = "RevenueForecast"
                dimX = "Region"
                dimY = ""
                txS = "ROW"
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART4)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)

            Case ModuleChart.ChartTypeIndex.BUBBLE
                ch.setGraphType(ModuleChart.GraphType.TYPE_BUBLLE)
                mDataFile = "D:\belnemex\Multiple Measures.xml"
                measureTitle1 = "Revenue"
                measureTitle2 = "RevenueLastYear"
                measureTitle3 = "RevenueForecast"
                dimX = "Region"
                dimY = ""
                txS = "ROW"
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART4)

            Case ModuleChart.ChartTypeIndex.BUBBLE_DUALY
                ch.setGraphType(ModuleChart.GraphType.TYPE_BUBLLE)
                mDataFile = "D:\belnemex\Multiple Measures.xml"
                measureTitle1 = "Revenue"
                measureTitle2 = "RevenueLastYear"
                measureTitle3 = "RevenueForecast"
                dimX = "Region"
                dimY = ""
                txS = "ROW"

                ch.setChartType(ModuleChart.ChartType.TYPE_CHART4)
                ch.setGraphSubType(ModuleChart.GraphSubType.TYPE_DUALY)
            Case ModuleChart.ChartTypeIndex.STOCK
                ch.setGraphType(ModuleChart.GraphType.TYPE_STOCK)
                ' The stock types are the only ones using all five measure slots, over a Day
                ' dimension with TYPE_CHART5.
                mDataFile = "D:\belnemex\stock.xml"
                measureTitle1 = "Open"
                measureTitle2 = "Hi"
                measureTitle3 = "Lo"
                measureTitle4 = "Close"
                measureTitle5 = "Volume"
                dimX = "Day"
                dimY = ""
                txS = "ROW"

                ch.setChartType(ModuleChart.ChartType.TYPE_CHART5)

            Case ModuleChart.ChartTypeIndex.STOCK_CANDLE
                ch.setGraphType(ModuleChart.GraphType.TYPE_STOCK_CANDLE)
                mDataFile = "D:\belnemex\stock.xml"
                measureTitle1 = "Open"
                measureTitle2 = "Hi"
                measureTitle3 = "Lo"
                measureTitle4 = "Close"
                measureTitle5 = "Volume"
                dimX = "Day"
                dimY = ""
                txS = "ROW"
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART5)
            Case ModuleChart.ChartTypeIndex.FUNNEL
                ch.setGraphType(ModuleChart.GraphType.TYPE_FUNNEL)
            ' Gauge types add a gauge subtype and switch to TYPE_CHART3.
            Case ModuleChart.ChartTypeIndex.GAUGE_DIAL
                ch.setGraphType(ModuleChart.GraphType.TYPE_GAUGE)
                ch.setGaugeSubType(ModuleChart.GaugeSubType.TYPE_DIAL)
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART3)

            Case ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER
                ch.setGraphType(ModuleChart.GraphType.TYPE_GAUGE)
                ch.setGaugeSubType(ModuleChart.GaugeSubType.TYPE_STATUSMETER)
                ch.setChartType(ModuleChart.ChartType.TYPE_CHART3)
        End Select
        ' These common settings come after the per-type choices, so they always use the final
        ' dimX, dimY, measure titles and txS. Grouping is by the X dimension and values are
        ' summed.
        ch.setDimensions(dimX, dimY)
        ch.setTitle("")
        ch.setLegend("")
        ch.setIsGrouping(True)
        ch.setGroupby(dimX)
        ch.setMeasure(measureTitle1, measureTitle2, measureTitle3, measureTitle4, measureTitle5)
        ch.setCalcType(ModuleChart.ChartCalc.cSUM)
        ch.setNodeInfo(txS)
        ' The caller's flags and style are applied last, just before the file is written.
        ch.set3D(p3D)
        ch.setStyle(pStyle)
        ch.setGradient(pGradient)

        If (pType = ModuleChart.ChartTypeIndex.GAUGE_DIAL Or pType = ModuleChart.ChartTypeIndex.GAUGE_STATUSMETER) Then
            CType(ch, ChartXMLGauge).generateFile()
        Else
            ch.generateFile("")
        End If
        ' getFilePath is read only after generateFile, and this path is what the caller passes to
        ' ChartImage.
        Return ch.getFilePath
    End Function


End Class

''' <summary>
''' Category attribute whose display text is looked up through PropertyTranslation when the
''' framework asks for the localized category name.
''' </summary>
Public Class TBCategoryAttribute
    Inherits CategoryAttribute
    Private _pt As New PropertyTranslation
    Public Sub New(ByVal pS As String)
        MyBase.New(pS)
    End Sub

    ''' <summary>
    ''' Uses the translation when one is found. An empty result makes the category show the original
    ''' text given to the constructor; getTrs also returns empty on any translator error. For
    ''' example, a category Appearance is looked up under chart.property.appearance.
    ''' </summary>
    Protected Overrides Function GetLocalizedString(ByVal value As String) As String
        Dim tryStr As String
        tryStr = _pt.getTrs(value)
        If tryStr = "" Then
            Return value
        End If
        Return tryStr
    End Function
End Class

''' <summary>
''' Maps property and option names to translation keys and looks them up for the UI locale.
''' </summary>
Public Class PropertyTranslation
    ''' <summary>
    ''' Prefix of every key built by trsMap.
    ''' </summary>
    Const CP As String = "chart.property."
    Private translator As TelvaNia.XliffTranslator
    ''' <summary>
    ''' Builds a translator with a file-based agent and sets its locale from TBProperty's UILocale.
    ''' The locale is set only here, at construction.
    ''' </summary>
    Public Sub New()
        translator = New TelvaNia.XliffTranslator
        Dim tprn As TalmeTix.TBProperty
        Dim ftgr As TelvaNia.FileTranslationAgent
        tprn = New TalmeTix.TBProperty
        ftgr = New TelvaNia.FileTranslationAgent
        translator.addTranslationAgent(ftgr)
        translator.setCurrentLocale(tprn.UILocale)

    End Sub

    ''' <summary>
    ''' Returns the translated text for pStr, or an empty string if the lookup throws, and callers
    ''' treat empty as no translation. The key is built outside the Try, so a Nothing pStr raises
    ''' from trsMap instead of returning empty.
    ''' </summary>
    Public Function getTrs(ByVal pStr As String) As String
        Dim msgKey As String
        Dim trStr As String
        msgKey = trsMap(pStr)
        Try
            trStr = translator.GetTranslation(msgKey)
        Catch ex As Exception
            trStr = ""
        End Try

        Return trStr
    End Function

    ''' <summary>
    ''' Lowercases the name, keeps only the part after its last underscore and prefixes CP. For
    ''' example, Legend_Location becomes chart.property.location. With no underscore, LastIndexOf
    ''' gives -1 and the whole name is kept, so Y1 becomes chart.property.y1. A name ending in an
    ''' underscore yields just the prefix.
    ''' </summary>
    Public Function trsMap(ByVal pStr As String) As String
        Dim ltr As String
        Dim trm As String
        ltr = pStr.toLower
        Dim ltrk As String
        Dim ltri As String
        trm = ""
        ltrk = ""
        ltrk = CP
        ltri = ltr.Substring(ltr.LastIndexOf("_") + 1)
        trm = ltri
        Return ltrk & trm
    End Function
End Class

''' <summary>
''' Type converter that lets a property grid expand an object and shows each of its properties
''' through a CustomPropertyDescriptor, so their display names are translated.
''' </summary>
Public Class TBTypeConverter4Properties
    Inherits TypeConverter
    Private _pt As New PropertyTranslation
    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Reads the value's properties through the given attribute filter, ignoring any custom type
    ''' descriptor the value provides, then wraps each one. The wrapper keeps the original
    ''' descriptor, so values, read-only state and resets behave as before.
    ''' </summary>
    Public Overrides Function GetProperties(ByVal Context As ITypeDescriptorContext, ByVal Value As Object, ByVal attributes() As Attribute) As PropertyDescriptorCollection

        Dim basicList As PropertyDescriptorCollection = TypeDescriptor.GetProperties(Value, attributes, True)

        basicList.Sort()



        ' Starts from an empty collection that accepts Add; passing Nothing as the array gives
        ' zero entries.
        Dim newList As PropertyDescriptorCollection = New PropertyDescriptorCollection(CType(Nothing, PropertyDescriptor()))

        Dim oPropDesc As PropertyDescriptor

        For Each oPropDesc In basicList

            newList.Add(New CustomPropertyDescriptor(oPropDesc))

        Next

        newList.Sort()

        Return newList

    End Function


End Class


''' <summary>
''' Wraps an existing property descriptor and changes only its display name.
''' </summary>
Public Class CustomPropertyDescriptor
    Inherits PropertyDescriptor
    ''' <summary>
    ''' Each wrapper builds its own PropertyTranslation, so a translator is set up once per wrapped
    ''' property.
    ''' </summary>
    Private _pt As New PropertyTranslation

    Private m_Original As PropertyDescriptor
    ' Override the DisplayName Property

    Public Overrides ReadOnly Property DisplayName() As String

        Get
            ' The translation is used only when it is non-empty and contains no dot; otherwise the
            ' untranslated base name is shown. For example, base name Font_Size gives key
            ' chart.property.size: a returned Size is used, while any returned text containing a
            ' dot is rejected.
            Dim displayNameStr As String

            displayNameStr = _pt.getTrs(MyBase.DisplayName)
            If displayNameStr <> "" Then
                If displayNameStr.IndexOf(".") > -1 Then
                    Return MyBase.DisplayName
                Else
                    Return displayNameStr
                End If
            End If
            Return MyBase.DisplayName

        End Get

    End Property

    ''' <summary>
    ''' The base constructor copies the name and attributes from pPD, and DisplayName reads them
    ''' through MyBase. m_Original keeps the descriptor for the members that follow.
    ''' </summary>
    Public Sub New(ByVal pPD As PropertyDescriptor)
        MyBase.New(pPD)
        Logger.log("CustomPropertyDescriptor New")
        m_Original = pPD
    End Sub

    ' All operations are delegated to the oreiginal PropertyDescriptor.
    Public Overrides Function CanResetValue(ByVal component As System.Object) As Boolean
        Return m_Original.CanResetValue(component)
    End Function

    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return m_Original.ComponentType
        End Get
    End Property

    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return m_Original.PropertyType
        End Get
    End Property

    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_Original.IsReadOnly
        End Get
    End Property

    ''' <summary>
    ''' Reads and writes go straight to the wrapped descriptor, so the component changes just as it
    ''' would without the wrapper.
    ''' </summary>
    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return m_Original.GetValue(component)
    End Function
    Public Overrides Sub ResetValue(ByVal component As Object)
        m_Original.ResetValue(component)
    End Sub
    Public Overrides Sub SetValue(ByVal component As Object, ByVal value As Object)
        m_Original.SetValue(component, value)
    End Sub

    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return m_Original.ShouldSerializeValue(component)
    End Function
End Class

''' <summary>
''' Offers the names of the fonts installed on the machine as suggestions. Exclusivity is not
''' overridden, so other text can still be typed.
''' </summary>
Public Class FontList
    Inherits System.ComponentModel.StringConverter
    Public Sub New()
    End Sub

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function
    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection


        ' Each FontFamily and the collection are disposed once the names are copied, and the names
        ' keep the collection's order.
        Dim installedFontCollection As New System.Drawing.Text.InstalledFontCollection()
        Dim FontName As String
        Dim fontArray() As String
        Dim FontList As New Generic.List(Of String)
        Dim font As System.Drawing.FontFamily
        For Each font In installedFontCollection.Families
            FontList.Add(font.Name)
            font.Dispose()
        Next
        installedFontCollection.Dispose()
        fontArray = FontList.ToArray()

        Return New TypeConverter.StandardValuesCollection(fontArray)
    End Function
End Class
''' <summary>
''' Suggests fourteen fixed point sizes from 8 to 48 as strings. Typed values outside the list are
''' still accepted, because exclusivity is not overridden.
''' </summary>
Public Class FontSizeList
    Inherits System.ComponentModel.StringConverter

    Public Sub New()
    End Sub

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function


    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        ' Upper bound 13 gives the fourteen slots 0 to 13 filled below.
        Dim sizeList(13) As String

        sizeList(0) = "8"
        sizeList(1) = "9"
        sizeList(2) = "10"
        sizeList(3) = "11"
        sizeList(4) = "12"
        sizeList(5) = "14"
        sizeList(6) = "16"
        sizeList(7) = "18"
        sizeList(8) = "20"
        sizeList(9) = "22"
        sizeList(10) = "24"
        sizeList(11) = "28"
        sizeList(12) = "36"
        sizeList(13) = "48"


        Return New TypeConverter.StandardValuesCollection(sizeList)

    End Function
End Class
''' <summary>
''' Drop-down limited to translated legend positions. The exclusive flag restricts the choice to
''' these texts, and getID and getText convert between the shown text and LegendLocation.
''' </summary>
Public Class LegendLocalList
    Inherits System.ComponentModel.StringConverter

    ''' <summary>
    ''' Five slots, 0 to 4, indexed by LegendLocation values. Every member used in the constructor
    ''' must have a value in that range, or the assignment throws.
    ''' </summary>
    Private _pl(4) As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return (New TypeConverter.StandardValuesCollection(_pl))
    End Function

    ''' <summary>
    ''' Each text comes from getTrs, so an entry is empty when no translation is found. Duplicate or
    ''' empty texts make getID return the first matching slot.
    ''' </summary>
    Public Sub New()
        Dim ptr As New PropertyTranslation
        _pl(LegendLocation.Automatic) = ptr.getTrs("automatic")
        _pl(LegendLocation.Top) = ptr.getTrs("top")
        _pl(LegendLocation.Bottom) = ptr.getTrs("bottom")
        _pl(LegendLocation.left) = ptr.getTrs("left")
        _pl(LegendLocation.Right) = ptr.getTrs("right")
    End Sub

    ''' <summary>
    ''' Searches the slots in order and returns the first matching index as the enum value; unknown
    ''' text falls back to Automatic. For example, if Bottom's text sits in slot 2, that text yields
    ''' 2, and a string not in the list yields Automatic.
    ''' </summary>
    Public Function getID(ByVal pStr As String) As LegendLocation
        Dim i As Integer
        For i = 0 To _pl.Length - 1
            If _pl(i) = pStr Then
                Return i
            End If
        Next
        Return LegendLocation.Automatic
    End Function
    ''' <summary>
    ''' Inverse of getID for a value in range; the result is the same text the drop-down shows.
    ''' </summary>
    Public Function getText(ByVal pll As LegendLocation)
        Return _pl(pll)
    End Function

End Class

''' <summary>
''' Same pattern as the legend list, with three slots for Bar, Line and Area; unmatched text maps
''' back to Bar.
''' </summary>
Public Class CombinationTypeList
    Inherits System.ComponentModel.StringConverter

    Private _ctl(2) As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return (New TypeConverter.StandardValuesCollection(_ctl))
    End Function

    Public Sub New()
        Dim ptr As New PropertyTranslation
        ' These keys contain no underscore, so trsMap keeps them whole after lowercasing, giving
        ' for example chart.property.combination.line.
        _ctl(CombinationType.Bar) = ptr.getTrs("combination.bar")
        _ctl(CombinationType.Line) = ptr.getTrs("combination.line")
        _ctl(CombinationType.Area) = ptr.getTrs("combination.area")
    End Sub

    Public Function getID(ByVal pStr As String) As CombinationType
        Dim i As Integer
        For i = 0 To _ctl.Length - 1
            If _ctl(i) = pStr Then
                Return i
            End If
        Next
        Return CombinationType.Bar
    End Function
    Public Function getText(ByVal pctl As CombinationType)
        Return _ctl(pctl)
    End Function

End Class

''' <summary>
''' Two-slot translated true/false drop-down; unmatched text maps to FalseEx.
''' </summary>
Public Class BooleanExList
    Inherits System.ComponentModel.StringConverter

    Private _bel(1) As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return (New TypeConverter.StandardValuesCollection(_bel))
    End Function

    Public Sub New()
        Dim ptr As New PropertyTranslation
        _bel(BooleanEx.FalseEx) = ptr.getTrs("false")
        _bel(BooleanEx.TrueEx) = ptr.getTrs("true")
    End Sub

    Public Function getID(ByVal pStr As String) As BooleanEx
        Dim i As Integer
        For i = 0 To _bel.Length - 1
            If _bel(i) = pStr Then
                Return i
            End If
        Next
        Return BooleanEx.FalseEx
    End Function
    Public Function getText(ByVal pb As BooleanEx)
        Return _bel(pb)
    End Function
    ''' <summary>
    ''' True only when getID finds the text in the TrueEx slot. Any unmatched text falls back to
    ''' FalseEx and so gives False.
    ''' </summary>
    Public Function getIsTrue(ByVal pstr As String) As Boolean
        If getID(pstr) = BooleanEx.TrueEx Then
            Return True
        Else
            Return False
        End If
    End Function
End Class

''' <summary>
''' Three translated gauge indicator choices indexed by GaugeIndicatorType. Unmatched text maps to
''' TYPE_LINE rather than to the first slot.
''' </summary>
Public Class IndicatorTypeList
    Inherits System.ComponentModel.StringConverter

    Private _ctl(2) As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return (New TypeConverter.StandardValuesCollection(_ctl))
    End Function

    Public Sub New()
        Dim ptr As New PropertyTranslation
        _ctl(GaugeIndicatorType.TYPE_NEEDLE) = ptr.getTrs("indicatortype.needle")
        _ctl(GaugeIndicatorType.TYPE_FILL) = ptr.getTrs("indicatortype.fill")
        _ctl(GaugeIndicatorType.TYPE_LINE) = ptr.getTrs("indicatortype.line")
    End Sub

    Public Function getID(ByVal pStr As String) As GaugeIndicatorType
        Dim i As Integer
        For i = 0 To _ctl.Length - 1
            If _ctl(i) = pStr Then
                Return i
            End If
        Next
        Return GaugeIndicatorType.TYPE_LINE
    End Function
    ''' <summary>
    ''' The argument is used only for its numeric value as a slot index.
    ''' </summary>
    Public Function getText(ByVal pctl As CombinationType)
        Return _ctl(pctl)
    End Function

End Class
''' <summary>
''' Two-slot drop-down for Y1 and Y2, looked up under chart.property.y1 and chart.property.y2;
''' unmatched text maps to Y1.
''' </summary>
Public Class AssignAxisList
    Inherits System.ComponentModel.StringConverter

    Private _bel(1) As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As ITypeDescriptorContext) As TypeConverter.StandardValuesCollection
        Return (New TypeConverter.StandardValuesCollection(_bel))
    End Function

    Public Sub New()
        Dim ptr As New PropertyTranslation
        _bel(AssignAxis.Y1) = ptr.getTrs("Y1")
        _bel(AssignAxis.Y2) = ptr.getTrs("Y2")
    End Sub

    Public Function getID(ByVal pStr As String) As AssignAxis
        Dim i As Integer
        For i = 0 To _bel.Length - 1
            If _bel(i) = pStr Then
                Return i
            End If
        Next
        Return AssignAxis.Y1
    End Function
    Public Function getText(ByVal pb As AssignAxis)
        Return _bel(pb)
    End Function
End Class
