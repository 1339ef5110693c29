' Holds the settings for a 3-D bar chart as plain get/set properties over fields that this class
' does not declare, with no logic beyond storing and returning values. It extends
' ChartPropertiesBar but re-declares the data-label properties with Shadows and Browsable(False),
' so they are hidden when the designer reads this type, and it adds legend settings that are also
' hidden. The axis-title, axis-label and label properties inherited from ChartPropertiesBar are
' not re-declared, so they keep Browsable(True) and stay visible.
Imports System.ComponentModel

Public Class ChartProperties3dBar
    Inherits ChartPropertiesBar

    ''' <summary>
    ''' The 3-D switch is kept as text, not Boolean; BooleanExList only supplies the choices a
    ''' property grid offers, and nothing here parses or checks the value, so any string, including
    ''' Nothing, is stored as given.
    ''' </summary>
    <TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Property Is3d() As String
        Get
            Return _3d
        End Get
        Set(ByVal Value As String)
            _3d = Value
        End Set
    End Property

    '- data labels
    <Browsable(False)> _
    Public Shadows Property MarkertextDigit() As String
        Get
            ' Both this getter and the base-class version refer to _markertext_digit, which
            ' neither class declares, so hiding the property changes only what the designer shows,
            ' not the stored value.
            Return _markertext_digit
        End Get
        Set(ByVal Value As String)
            _markertext_digit = Value
        End Set
    End Property
    ''' <summary>
    ''' Shadows hides the base MarkertextVisible by name; code that holds the object as
    ''' ChartPropertiesBar still calls the base property, but both versions read and write the same
    ''' field.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Shadows Property MarkertextVisible() As String
        Get
            Return _markertext_visible
        End Get
        Set(ByVal Value As String)
            _markertext_visible = Value
        End Set
    End Property
    ''' <summary>
    ''' The position stays a free string; DataLabelLocationList only feeds the grid's list, so
    ''' values set from code are not limited to those choices.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(DataLabelLocationList)), Browsable(False)> _
    Public Shadows Property MarkertextPosition() As String
        Get
            Return _markertext_position
        End Get
        Set(ByVal Value As String)
            _markertext_position = Value
        End Set
    End Property
    ''' <summary>
    ''' Font name, size and style flags are kept as separate strings; something outside this class
    ''' has to combine and convert them into a usable font.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(FontList)), Browsable(False)> _
    Public Shadows Property MarkertextFontName() As String
        Get
            Return _markertext_font
        End Get
        Set(ByVal Value As String)
            _markertext_font = Value
        End Set
    End Property
    ''' <summary>
    ''' The size is text, so a value such as "10.5" is stored as written and is not rounded or
    ''' checked here.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(FontSizeList)), Browsable(False)> _
    Public Shadows Property MarkertextFontSize() As String
        Get
            Return _markertext_font_size
        End Get
        Set(ByVal Value As String)
            _markertext_font_size = Value
        End Set
    End Property
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Shadows Property MarkertextFontBold() As String
        Get
            Return _markertext_font_bold
        End Get
        Set(ByVal Value As String)
            _markertext_font_bold = Value
        End Set
    End Property
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Shadows Property MarkertextFontItalic() As String
        Get
            Return _markertext_font_italic
        End Get
        Set(ByVal Value As String)
            _markertext_font_italic = Value
        End Set
    End Property
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Shadows Property MarkertextFontUnderline() As String
        Get
            Return _markertext_font_underline
        End Get
        Set(ByVal Value As String)
            _markertext_font_underline = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the text settings, the colours are Color values, so an unset field holds the default
    ''' Color structure rather than Nothing.
    ''' </summary>
    <TBCategory("DataLabel"), Browsable(False)> _
    Public Shadows Property MarkertextFontColor() As Color
        Get
            Return _markertext_font_color
        End Get
        Set(ByVal Value As Color)
            _markertext_font_color = Value
        End Set
    End Property

    '- legend
    <TBCategory("Legend"), TypeConverter(GetType(FontList)), Browsable(False)> _
    Public Property LegendFontName() As String
        Get
            ' The legend properties use Public Property without Shadows, so they are members of
            ' this class; like the data-label group, each one is marked Browsable(False).
            Return _legend_font
        End Get
        Set(ByVal Value As String)
            _legend_font = Value
        End Set
    End Property
    ''' <summary>
    ''' Together with the bold, italic and underline flags below, this setting describes the legend
    ''' font; each part can be changed on its own.
    ''' </summary>
    <TBCategory("Legend"), TypeConverter(GetType(FontSizeList)), Browsable(False)> _
    Public Property LegendFontSize() As String
        Get
            Return _legend_font_size
        End Get
        Set(ByVal Value As String)
            _legend_font_size = Value
        End Set
    End Property
    <TBCategory("Legend"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Property LegendFontBold() As String
        Get
            Return _legend_font_bold
        End Get
        Set(ByVal Value As String)
            _legend_font_bold = Value
        End Set
    End Property
    <TBCategory("Legend"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Property LegendFontItalic() As String
        Get
            Return _legend_font_italic
        End Get
        Set(ByVal Value As String)
            _legend_font_italic = Value
        End Set
    End Property
    <TBCategory("Legend"), TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Property LegendFontUnderline() As String
        Get
            Return _legend_font_underline
        End Get
        Set(ByVal Value As String)
            _legend_font_underline = Value
        End Set
    End Property
    ''' <summary>
    ''' Font, background and border colours are separate fields, so setting one leaves the other two
    ''' unchanged.
    ''' </summary>
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendFontColor() As Color
        Get
            Return _legend_font_color
        End Get
        Set(ByVal Value As Color)
            _legend_font_color = Value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendBgColor() As Color
        Get
            Return _legend_bg_color
        End Get
        Set(ByVal Value As Color)
            _legend_bg_color = Value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendBorderColor() As Color
        Get
            Return _legend_border_color
        End Get
        Set(ByVal Value As Color)
            _legend_border_color = Value
        End Set
    End Property
    ''' <summary>
    ''' LegendLocalList supplies the grid choices for where the legend goes; the setter takes any
    ''' string without checking it.
    ''' </summary>
    <TBCategory("Legend"), TypeConverter(GetType(LegendLocalList)), Browsable(False)> _
    Public Property LegendLocation() As String
        Get
            Return _legend_location
        End Get
        Set(ByVal Value As String)
            _legend_location = Value
        End Set
    End Property

End Class
