Imports TBEditFF
Public Module ModuleChart
    ''' <summary>
    ''' A bare file name with no folder part. As a Friend field rather than a constant, any code in
    ''' the assembly can reassign it, and every later reader then sees the new name.
    ''' </summary>
    Friend chartFileName As String = "chart.png"

    ''' <summary>
    ''' Each value is written out explicitly, from 0 to 13, so each style keeps its number even if
    ''' members are reordered.
    ''' </summary>
    Friend Enum ChartStyle
        sDEFAULT = 0
        sAUTUMN = 1
        sBLACKWHITE = 2
        sEARTH = 3
        sEXECUTIVE = 4
        sFINANCIAL = 5
        sPROJECTION = 6
        sREGATTA = 7
        sAPRIL = 8
        sCOMET = 9
        sCONFETTI = 10
        sGLASS = 11
        sNAUTICAL = 12
        sSOUTHWEST = 13
    End Enum
    ''' <summary>
    ''' Members take 0, 1 and 2 in order: cSUM = 0, cCOUNT = 1 and cAVERAGE = 2.
    ''' </summary>
    Friend Enum ChartCalc
        cSUM
        cCOUNT
        cAVERAGE
    End Enum
    Friend Enum ChartDirection
        DIRECT_VER
        DIRECT_HOR
    End Enum
    ''' <summary>
    ''' TYPE_STATUSMETER follows TYPE_DIAL, so it is 1.
    ''' </summary>
    Friend Enum GaugeSubType
        TYPE_DIAL = 0
        TYPE_STATUSMETER
    End Enum

    Friend Enum GraphType
        TYPE_BAR = 0
        TYPE_PIE
        TYPE_LINE
        TYPE_AREA
        TYPE_RING
        TYPE_THREE_D
        TYPE_RADAR
        TYPE_PARETO
        TYPE_COMBINATION
        TYPE_SCATTER
        TYPE_BUBLLE
        TYPE_STOCK
        TYPE_STOCK_CANDLE
        TYPE_FUNNEL
        ''' <summary>
        ''' Values 14 to 20 stay unused; the GraphType members above count up implicitly from 0.
        ''' </summary>
        TYPE_GAUGE = 21 ' not include in new chart structure
    End Enum

    ''' <summary>
    ''' Only TYPE_DEFAULT is given a value; the rest count up from it, so TYPE_STACKED_FLOAT is 11.
    ''' </summary>
    Friend Enum GraphSubType
        TYPE_DEFAULT = 0
        TYPE_PERCENT
        TYPE_STACKED
        TYPE_AREA
        TYPE_CUBE
        TYPE_RIBBON
        TYPE_SURFASE
        TYPE_DUALY
        TYPE_DUALY_SPLIT
        TYPE_STACKED_DUALY
        TYPE_STACKED_DUALY_SPLIT
        TYPE_STACKED_FLOAT
    End Enum

    Friend Enum ChartType
        TYPE_CHART1
        TYPE_CHART2
        TYPE_CHART3
        TYPE_CHART4
        TYPE_CHART5
        ''' <summary>
        ''' Each alias reuses an earlier member's value, so cONE_DM_ONE_MEASURE and TYPE_CHART1 are
        ''' both 0, and the enum holds only five distinct values, 0 to 4. Code that turns a value
        ''' back into a name cannot count on which of the two names it gets.
        ''' </summary>
        cONE_DM_ONE_MEASURE = TYPE_CHART1
        cTWO_DM_ONE_MEASURE = TYPE_CHART2
        cONE_DM_MULTI_MEASURES = TYPE_CHART3
        cMULTI_DM_ONE_MEASURE = TYPE_CHART4
        cNO_DM_MULTI_MEASURES = TYPE_CHART5
    End Enum

    ''' <summary>
    ''' Members number from 0, so BAR is 0, which is also what an unassigned variable of this type
    ''' holds.
    ''' </summary>
    Friend Enum ChartPropertyType
        BAR
        PIE
        COMBINATION
        STOCK
        STOCK_CANDLE
        GAUGE
        FUNNEL
        SCATTER
        PARETO
        THREEDBAR
        GAUGE_DIAL
        COMBINATION_DUALY
        SCATTER_DUALY
        BAR_DUALY
        LINE_DUALY
        LINE
    End Enum
    ''' <summary>
    ''' Members number implicitly from 0, for example AREA_VER_DUALY_SPLIT = 29, LINE_DUALY = 40 and
    ''' SCATTER_DUALY = 46. getChartPropertyType relies on this order through ranges, so add new
    ''' members only at the end.
    ''' </summary>
    Friend Enum ChartTypeIndex
        BAR_VER = 0
        BAR_VER_PERCENT
        BAR_VER_STACKED
        BAR_HOR
        BAR_HOR_PERCENT
        BAR_HOR_STACKED
        PIE
        LINE_CHART
        LINE_PERCENT
        LINE_STACKED
        AREA_VER
        AREA_VER_PERCENT
        AREA_VER_STACKED
        RING
        THREE_D
        RADAR
        PARETO
        COMBINATION
        SCATTER
        BUBBLE
        STOCK
        STOCK_CANDLE
        FUNNEL
        GAUGE_DIAL
        GAUGE_STATUSMETER
        THREE_D_AREA
        THREE_D_CUBE
        THREE_D_RIBBON
        THREE_D_SURFACE
        AREA_VER_DUALY_SPLIT
        AREA_VER_STACKED_DUALY_SPLIT
        BAR_VER_DUALY
        BAR_VER_DUALY_SPLIT
        BAR_VER_STACKED_DUALY
        BAR_VER_STACKED_DUALY_SPLIT
        BAR_VER_STACKED_FLOAT
        BAR_HOR_DUALY
        BAR_HOR_DUALY_SPLIT
        BAR_HOR_STACKED_DUALY
        BAR_HOR_STACKED_DUALY_SPLIT
        LINE_DUALY
        LINE_DUALY_SPLIT
        LINE_STACKED_DUALY
        LINE_STACKED_DUALY_SPLIT
        BUBBLE_DUALY
        COMBINATION_DUALY
        SCATTER_DUALY
    End Enum


    ''' <summary>
    ''' Maps a chart type to the kind of property page it uses. Branches are tested in order and the
    ''' first match wins.
    ''' </summary>
    Friend Function getChartPropertyType(ByVal p As ChartTypeIndex) As ChartPropertyType
        ' Or evaluates both comparisons; for these enum tests the result is the same as OrElse.
        ' RING (13) shares the pie page.
        If p = ChartTypeIndex.PIE Or p = ChartTypeIndex.RING Then
            Return ChartPropertyType.PIE

        ElseIf p = ChartTypeIndex.COMBINATION Then
            Return ChartPropertyType.COMBINATION

        ElseIf p = ChartTypeIndex.COMBINATION_DUALY Then
            Return ChartPropertyType.COMBINATION_DUALY

        ElseIf p = ChartTypeIndex.STOCK Then
            ' From here on, the branches assign to the function name instead of using Return.
            ' Nothing follows the If block, so that value is what the function returns.
            getChartPropertyType = ChartPropertyType.STOCK

        ElseIf p = ChartTypeIndex.STOCK_CANDLE Then
            getChartPropertyType = ChartPropertyType.STOCK_CANDLE

        ElseIf p = ChartTypeIndex.GAUGE_DIAL Then
            ' The dial and the status meter use different pages, GAUGE_DIAL and GAUGE.
            getChartPropertyType = ChartPropertyType.GAUGE_DIAL

        ElseIf p = ChartTypeIndex.GAUGE_STATUSMETER Then
            getChartPropertyType = ChartPropertyType.GAUGE

        ElseIf p = ChartTypeIndex.FUNNEL Then
            getChartPropertyType = ChartPropertyType.FUNNEL

        ElseIf p = ChartTypeIndex.SCATTER Or p = ChartTypeIndex.BUBBLE Then
            ' Bubble charts share the scatter page, and BUBBLE_DUALY (44) likewise shares the
            ' SCATTER_DUALY page below.
            getChartPropertyType = ChartPropertyType.SCATTER

        ElseIf p = ChartTypeIndex.SCATTER_DUALY Or p = ChartTypeIndex.BUBBLE_DUALY Then
            getChartPropertyType = ChartPropertyType.SCATTER_DUALY

        ElseIf p = ChartTypeIndex.PARETO Then
            getChartPropertyType = ChartPropertyType.PARETO

        ElseIf p = ChartTypeIndex.THREE_D _
            Or p = ChartTypeIndex.THREE_D_AREA _
            Or p = ChartTypeIndex.THREE_D_CUBE _
            Or p = ChartTypeIndex.THREE_D_RIBBON _
            Or p = ChartTypeIndex.THREE_D_SURFACE Then
            ' All five three-dimensional variants, 14 and 25 to 28, share one page.
            getChartPropertyType = ChartPropertyType.THREEDBAR
        ElseIf p = ChartTypeIndex.LINE_CHART Then
            getChartPropertyType = ChartPropertyType.LINE
        ElseIf p >= ChartTypeIndex.LINE_DUALY And p <= ChartTypeIndex.LINE_STACKED_DUALY_SPLIT Then
            getChartPropertyType = ChartPropertyType.LINE_DUALY
        ElseIf p >= ChartTypeIndex.AREA_VER_DUALY_SPLIT And p <= ChartTypeIndex.LINE_STACKED_DUALY_SPLIT And Not p = ChartTypeIndex.BAR_VER_STACKED_FLOAT Then
            getChartPropertyType = ChartPropertyType.BAR_DUALY
        Else
            ' Everything else gets the bar page, including percent and stacked lines, the areas,
            ' radar, BAR_VER_STACKED_FLOAT and any value outside the enum.
            getChartPropertyType = ChartPropertyType.BAR
        End If
    End Function


End Module
