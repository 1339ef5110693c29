Option Strict Off
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Bar chart with a second Y axis. ChartPropertiesCombinationDualY repeats these same members
''' because it derives from a different base. Both classes store into the same _data_settoY2_* and
''' _y2axis_* fields, so a change to one should be matched in the other.
''' </summary>
Public Class ChartPropertiesBarDualY
    Inherits ChartPropertiesBar

    '-set data to Y2 axis
    <TBCategory("AssignToAxis"), TypeConverter(GetType(AssignAxisList)), Browsable(True)> _
    Public Property AssignToAxisData1() As String
        Get
            ' Five series can be assigned: AssignToAxisData1 to AssignToAxisData5 map to
            ' _data_settoY2_1 to _data_settoY2_5. A sixth series has no setting.
            Return _data_settoY2_1
        End Get
        Set(ByVal Value As String)
            ' The setter stores Value exactly as given. It does not check it against the choices
            ' AssignAxisList offers, so code that sets the property directly can store any string,
            ' Nothing included.
            _data_settoY2_1 = Value
        End Set
    End Property
    ''' <summary>
    ''' Every assignment property carries the same three attributes. Browsable(True) keeps it
    ''' visible in a PropertyGrid, TypeConverter names the class the grid asks for values and
    ''' conversions, and TBCategory gives the group string, so a new series property needs all three
    ''' to sit beside these.
    ''' </summary>
    <TBCategory("AssignToAxis"), TypeConverter(GetType(AssignAxisList)), Browsable(True)> _
    Public Property AssignToAxisData2() As String
        Get
            ' The getter hands back the stored string unchanged and supplies no default, so a
            ' series never assigned reads as whatever the field first held.
            Return _data_settoY2_2
        End Get
        Set(ByVal Value As String)
            _data_settoY2_2 = Value
        End Set
    End Property
    <TBCategory("AssignToAxis"), TypeConverter(GetType(AssignAxisList)), Browsable(True)> _
    Public Property AssignToAxisData3() As String
        Get
            Return _data_settoY2_3
        End Get
        Set(ByVal Value As String)
            ' Setting series 3 writes only _data_settoY2_3, so editing one series never changes
            ' the axis choice of another.
            _data_settoY2_3 = Value
        End Set
    End Property
    <TBCategory("AssignToAxis"), TypeConverter(GetType(AssignAxisList)), Browsable(True)> _
    Public Property AssignToAxisData4() As String
        Get
            Return _data_settoY2_4
        End Get
        Set(ByVal Value As String)
            _data_settoY2_4 = Value
        End Set
    End Property

    <TBCategory("AssignToAxis"), TypeConverter(GetType(AssignAxisList)), Browsable(True)> _
    Public Property AssignToAxisData5() As String
        Get
            Return _data_settoY2_5
        End Get
        Set(ByVal Value As String)
            ' The last setter follows the same pattern as the first four, with no range or value
            ' check on the text it stores.
            _data_settoY2_5 = Value
        End Set
    End Property

    '- yaxis
    '-font
    <TBCategory("Y2AxisTitle"), Browsable(True)> _
    Public Property Y2AxisTitle() As String
        Get
            ' The Y2 title group mirrors the Y axis title group in ChartPropertiesBar one for one,
            ' with _y2axis_* fields in place of _yaxis_*.
            Return _y2axis_title
        End Get
        Set(ByVal Value As String)
            ' Any string is accepted as the title, an empty one included; nothing in this class
            ' decides whether an empty title is drawn.
            _y2axis_title = Value
        End Set
    End Property
    <TBCategory("Y2AxisTitle"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property Y2AxisTitleFontName() As String
        Get
            Return _y2axis_title_font
        End Get
        Set(ByVal Value As String)
            ' The font is stored as a name string, not a Font object, so the name is only turned
            ' into a font wherever the value is read, and an unknown name is not caught here.
            _y2axis_title_font = Value
        End Set
    End Property
    ''' <summary>
    ''' Size is kept as text. With Option Strict Off, code that uses it as a number may convert it
    ''' implicitly, and if it does, a non-numeric string raises an InvalidCastException there.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
    Public Property Y2AxisTitleFontSize() As String
        Get
            Return _y2axis_title_font_size
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_size = Value
        End Set
    End Property
    ''' <summary>
    ''' Bold, italic and underline are String properties driven by BooleanExList rather than Boolean
    ''' ones, so each holds the text the grid or caller supplied and any reader must interpret it.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property Y2AxisTitleFontBold() As String
        Get
            Return _y2axis_title_font_bold
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_bold = Value
        End Set
    End Property
    <TBCategory("Y2AxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property Y2AxisTitleFontItalic() As String
        Get
            Return _y2axis_title_font_italic
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_italic = Value
        End Set
    End Property
    <TBCategory("Y2AxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property Y2AxisTitleFontUnderline() As String
        Get
            Return _y2axis_title_font_underline
        End Get
        Set(ByVal Value As String)
            _y2axis_title_font_underline = Value
        End Set
    End Property
    ''' <summary>
    ''' Colours are typed as Color with no TypeConverter attribute, so the PropertyGrid uses the
    ''' converter and editor that the Color type itself declares.
    ''' </summary>
    <TBCategory("Y2AxisTitle"), Browsable(True)> _
    Public Property Y2AxisTitleFontColor() As Color
        Get
            Return _y2axis_title_font_color
        End Get
        Set(ByVal Value As Color)
            _y2axis_title_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' As on the first Y axis, the Y2 label group has no text setting, only font and colour.
    ''' </summary>
    <TBCategory("Y2AxisLabel"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property Y2AxisLabelFontName() As String
        Get
            ' The label font has its own field, separate from _y2axis_title_font, so title and
            ' labels on the Y2 axis can carry different fonts; setting one leaves the other as it
            ' was.
            Return _y2axis_label_font
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font = Value
        End Set
    End Property
    <TBCategory("Y2AxisLabel"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
        Public Property Y2AxisLabelFontSize() As String
        Get
            Return _y2axis_label_font_size
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_size = Value
        End Set
    End Property
    <TBCategory("Y2AxisLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property Y2AxisLabelFontBold() As String
        Get
            Return _y2axis_label_font_bold
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_bold = Value
        End Set
    End Property
    ''' <summary>
    ''' Each style flag writes only its own field, so bold, italic and underline combine freely and
    ''' nothing makes them exclusive.
    ''' </summary>
    <TBCategory("Y2AxisLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property Y2AxisLabelFontItalic() As String
        Get
            Return _y2axis_label_font_italic
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_italic = Value
        End Set
    End Property
    <TBCategory("Y2AxisLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property Y2AxisLabelFontUnderline() As String
        Get
            Return _y2axis_label_font_underline
        End Get
        Set(ByVal Value As String)
            _y2axis_label_font_underline = Value
        End Set
    End Property
    <TBCategory("Y2AxisLabel"), Browsable(True)> _
    Public Property Y2AxisLabelFontColor() As Color
        Get
            Return _y2axis_label_font_color
        End Get
        Set(ByVal Value As Color)
            ' The label colour setter replaces the stored Color whole, with no check, so
            ' Color.Empty or a transparent value is kept as given.
            _y2axis_label_font_color = Value
        End Set
    End Property

End Class
