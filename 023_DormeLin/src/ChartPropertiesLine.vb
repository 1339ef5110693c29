' Exposes per-series line-style settings for line charts. A dual-axis subtype adds series-to-axis
' assignment plus title and label font settings for a second Y axis. Every member is a plain
' get/set pair over a named field, with no checks, conversion or side effects, so the value stored
' is exactly the value later returned. Attributes from System.ComponentModel decide how a designer
' surface such as a property grid lists each entry, and string values are converted through the
' TypeConverter type named on each property. No order of calls is required, and any property can
' be set at any time.
Imports TalmeTix
Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' Adds five line-style slots, one for each series index from 1 to 5, on top of what
''' ChartPropertiesBar exposes. The number of slots is fixed, so a sixth series has no property
''' here.
''' </summary>
Public Class ChartPropertiesLine
    Inherits ChartPropertiesBar

    ''' <summary>
    ''' The getter and setter both go straight to _data_linestyle_1, so a read before any write
    ''' returns whatever that field already holds. LineStyleList is the converter a property grid
    ''' uses for this value.
    ''' </summary>
    <TBCategory("Linestyle"), Browsable(True), TypeConverter(GetType(LineStyleList))> Public Property LineStyleData1() As String
        Get
            Return _data_linestyle_1
        End Get
        Set(ByVal Value As String)
            ' Nothing is validated on write: a string outside LineStyleList's values, an empty
            ' string or Nothing is stored unchanged and handed back by the getter.
            _data_linestyle_1 = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pattern as LineStyleData1, bound to _data_linestyle_2. Each index has its own field, so
    ''' changing one series leaves the others untouched.
    ''' </summary>
    <TBCategory("Linestyle"), Browsable(True), TypeConverter(GetType(LineStyleList))> Public Property LineStyleData2() As String
        Get
            Return _data_linestyle_2
        End Get
        Set(ByVal Value As String)
            _data_linestyle_2 = Value
        End Set
    End Property

    ''' <summary>
    ''' Series 3 slot over _data_linestyle_3, with no checks on write.
    ''' </summary>
    <TBCategory("Linestyle"), Browsable(True), TypeConverter(GetType(LineStyleList))> Public Property LineStyleData3() As String
        Get
            Return _data_linestyle_3
        End Get
        Set(ByVal Value As String)
            _data_linestyle_3 = Value
        End Set
    End Property

    ''' <summary>
    ''' Series 4 slot over _data_linestyle_4.
    ''' </summary>
    <TBCategory("Linestyle"), Browsable(True), TypeConverter(GetType(LineStyleList))> Public Property LineStyleData4() As String
        Get
            Return _data_linestyle_4
        End Get
        Set(ByVal Value As String)
            _data_linestyle_4 = Value
        End Set
    End Property

    ''' <summary>
    ''' Series 5, the last index this class offers, over _data_linestyle_5.
    ''' </summary>
    <TBCategory("Linestyle"), Browsable(True), TypeConverter(GetType(LineStyleList))> Public Property LineStyleData5() As String
        Get
            Return _data_linestyle_5
        End Get
        Set(ByVal Value As String)
            _data_linestyle_5 = Value
        End Set
    End Property

End Class

''' <summary>
''' Extends the line properties with a second Y axis: five per-series axis assignments, then title
''' text, title font settings and label font settings for that axis. Font flags and sizes are held
''' as strings rather than Boolean or numeric types, so whatever a converter produces or a caller
''' writes is stored as text.
''' </summary>
Public Class ChartPropertiesLineDualY
    Inherits ChartPropertiesLine

    ''' <summary>
    ''' The assignment for series 1 lives in _data_settoY2_1 and is edited through AssignAxisList.
    ''' The setter accepts any string, including ones outside that list.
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
    ''' Free-text title for the second axis. No converter is attached, so a property grid edits it
    ''' as an ordinary string.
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
    ''' Font family name for the Y2 title, stored as given in _y2axis_title_font. The name is not
    ''' checked against installed fonts here.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(FontList))> Public Property Y2AxisTitleFontName() As String
        Get
            Return _y2axis_title_font
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font = Value
        End Set
    End Property

    ''' <summary>
    ''' The size is kept as a string, so a value such as "12" stays text until whatever consumes
    ''' _y2axis_title_font_size converts it.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), Browsable(True), TypeConverter(GetType(FontSizeList))> Public Property Y2AxisTitleFontSize() As String
        Get
            Return _y2axis_title_font_size
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_size = Value
        End Set
    End Property

    ''' <summary>
    ''' Bold, italic and underline are three independent string flags edited through BooleanExList,
    ''' and setting one never changes the other two.
    ''' </summary>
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
    ''' A System.Drawing.Color structure, so this property can never return Nothing; the default for
    ''' an unset Color is Color.Empty.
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
    ''' The label font settings mirror the title ones but use the separate _y2axis_label_* fields,
    ''' so title and label styling on the same axis can differ.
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
    ''' Like the title color, the label color is a Color value stored without conversion.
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
