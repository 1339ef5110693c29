' Configures scatter charts by hiding the 3D, gradient and legend-label settings from a property
' grid. A dual-axis subtype adds series-to-axis assignment and second-Y-axis title and label
' fonts. Every accessor is a direct get/set over a named field with no validation, so hidden
' members still store and return values set from code. The dual-axis members use the same names,
' fields and converters as those in ChartPropertiesLineDualY, so code reading either type by these
' names finds matching settings.
Imports TalmeTix
Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' The legend label slots are redeclared with Shadows and hidden. The other legend settings are not
''' redeclared here, so this class leaves them as they are.
''' </summary>
Public Class ChartPropertiesScatter
    Inherits ChartPropertiesBar

    ''' <summary>
    ''' Is3d and Gradient carry no TBCategory and are Browsable(False), so a property grid does not
    ''' show them. They are not marked Shadows, and values written to them still land in _3d and
    ''' _gradient.
    ''' </summary>
    <Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Is3d() As String
        Get
            Return _3d
        End Get
        Set(ByVal Value As String)
            _3d = Value
        End Set
    End Property

    ''' <summary>
    ''' The gradient flag is stored as a string in _gradient. BooleanExList governs conversion, but
    ''' any string is kept unchanged.
    ''' </summary>
    <Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Gradient() As String
        Get
            Return _gradient
        End Get
        Set(ByVal Value As String)
            _gradient = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden label for series index 1. The next four properties do the same for indices 2 to 5,
    ''' each over its own _legend_label_n field. Under Visual Basic Shadows rules, code holding a
    ''' ChartPropertiesBar reference bypasses these.
    ''' </summary>
    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendLabel1() As String
        Get
            Return _legend_label_1
        End Get
        Set(ByVal Value As String)
            _legend_label_1 = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendLabel2() As String
        Get
            Return _legend_label_2
        End Get
        Set(ByVal Value As String)
            _legend_label_2 = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendLabel3() As String
        Get
            Return _legend_label_3
        End Get
        Set(ByVal Value As String)
            _legend_label_3 = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendLabel4() As String
        Get
            Return _legend_label_4
        End Get
        Set(ByVal Value As String)
            _legend_label_4 = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendLabel5() As String
        Get
            Return _legend_label_5
        End Get
        Set(ByVal Value As String)
            _legend_label_5 = Value
        End Set
    End Property

End Class
''' <summary>
''' Adds a second Y axis to scatter charts. Its member list matches ChartPropertiesLineDualY name
''' for name, but the two classes do not share a dual-axis base, so a setting added to one must also
''' be declared in the other for them to stay consistent.
''' </summary>
Public Class ChartPropertiesScatterDualY
    Inherits ChartPropertiesScatter

    ''' <summary>
    ''' The axis choice for series 1 is stored in _data_settoY2_1 and edited through AssignAxisList.
    ''' The setter stores any string, including an empty string or Nothing.
    ''' </summary>
    <TBCategory("AssignToAxis"), Browsable(True), TypeConverter(GetType(AssignAxisList))> Public Property AssignToAxisData1() As String
        Get
            Return _data_settoY2_1
        End Get
        Set(ByVal Value As String)
            _data_settoY2_1 = Value
        End Set
    End Property

    <TBCategory("AssignToAxis"), Browsable(True), TypeConverter(GetType(AssignAxisList))> Public Property AssignToAxisData2() As String
        Get
            Return _data_settoY2_2
        End Get
        Set(ByVal Value As String)
            _data_settoY2_2 = Value
        End Set
    End Property

    <TBCategory("AssignToAxis"), Browsable(True), TypeConverter(GetType(AssignAxisList))> Public Property AssignToAxisData3() As String
        Get
            Return _data_settoY2_3
        End Get
        Set(ByVal Value As String)
            _data_settoY2_3 = Value
        End Set
    End Property

    <TBCategory("AssignToAxis"), Browsable(True), TypeConverter(GetType(AssignAxisList))> Public Property AssignToAxisData4() As String
        Get
            Return _data_settoY2_4
        End Get
        Set(ByVal Value As String)
            _data_settoY2_4 = Value
        End Set
    End Property

    <TBCategory("AssignToAxis"), Browsable(True), TypeConverter(GetType(AssignAxisList))> Public Property AssignToAxisData5() As String
        Get
            Return _data_settoY2_5
        End Get
        Set(ByVal Value As String)
            _data_settoY2_5 = Value
        End Set
    End Property

    ''' <summary>
    ''' Title text for the second axis. No converter is attached, so it is edited as free text.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), Browsable(True)> Public Property Y2AxisTitle() As String
        Get
            Return _y2axis_title
        End Get
        Set(ByVal Value As String)
            _y2axis_title = Value
        End Set
    End Property

    ''' <summary>
    ''' The title font name, size and style flags are all strings. A size such as "10" is kept as
    ''' text, and bold, italic and underline are independent flags.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(FontList))> Public Property Y2AxisTitleFontName() As String
        Get
            Return _y2axis_title_font
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font = Value
        End Set
    End Property

    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(FontSizeList))> Public Property Y2AxisTitleFontSize() As String
        Get
            Return _y2axis_title_font_size
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_size = Value
        End Set
    End Property

    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisTitleFontBold() As String
        Get
            Return _y2axis_title_font_bold
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_bold = Value
        End Set
    End Property

    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisTitleFontItalic() As String
        Get
            Return _y2axis_title_font_italic
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_italic = Value
        End Set
    End Property

    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisTitleFontUnderline() As String
        Get
            Return _y2axis_title_font_underline
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_underline = Value
        End Set
    End Property

    ''' <summary>
    ''' The title color is a Color structure and defaults to Color.Empty, never Nothing.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), Browsable(True)> Public Property Y2AxisTitleFontColor() As System.Drawing.Color
        Get
            Return _y2axis_title_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _y2axis_title_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' The axis label font settings use separate _y2axis_label_* fields, so label and title styling
    ''' on the same axis are independent.
    ''' </summary>
    <TBCategory("Y2AxisLabel"), Browsable(True), TypeConverter(GetType(FontList))> Public Property Y2AxisLabelFontName() As String
        Get
            Return _y2axis_label_font
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font = Value
        End Set
    End Property

    <TBCategory("Y2AxisLabel"), Browsable(True), TypeConverter(GetType(FontSizeList))> Public Property Y2AxisLabelFontSize() As String
        Get
            Return _y2axis_label_font_size
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_size = Value
        End Set
    End Property

    <TBCategory("Y2AxisLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisLabelFontBold() As String
        Get
            Return _y2axis_label_font_bold
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_bold = Value
        End Set
    End Property

    <TBCategory("Y2AxisLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisLabelFontItalic() As String
        Get
            Return _y2axis_label_font_italic
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_italic = Value
        End Set
    End Property

    <TBCategory("Y2AxisLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisLabelFontUnderline() As String
        Get
            Return _y2axis_label_font_underline
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_underline = Value
        End Set
    End Property

    ''' <summary>
    ''' The label color is stored without conversion.
    ''' </summary>
    <TBCategory("Y2AxisLabel"), Browsable(True)> Public Property Y2AxisLabelFontColor() As System.Drawing.Color
        Get
            Return _y2axis_label_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _y2axis_label_font_color = Value
        End Set
    End Property
End Class
