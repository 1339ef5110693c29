' Hides the legend settings for Pareto charts. Each legend property is redeclared with Shadows and
' Browsable(False), which keeps it out of a property grid listing for this type while it still
' reads and writes fields such as _legend_font. Under Visual Basic Shadows rules, code holding a
' ChartPropertiesBar reference reaches the base declarations, and code holding a
' ChartPropertiesPareto reference reaches these. None of the accessors validate or transform
' values.
Imports TalmeTix
Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' Every member declared here is marked Shadows and Browsable(False), so this class only narrows
''' what a designer shows and stores nothing new.
''' </summary>
Public Class ChartPropertiesPareto
    Inherits ChartPropertiesBar

    ''' <summary>
    ''' The font name stays settable from code through _legend_font; only the designer listing is
    ''' suppressed. FontList stays attached for any converter lookup.
    ''' </summary>
    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(FontList))> Public Shadows Property LegendFontName() As String
        Get
            Return _legend_font
        End Get
        Set(ByVal Value As String)
            _legend_font = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(FontSizeList))> Public Shadows Property LegendFontSize() As String
        Get
            Return _legend_font_size
        End Get
        Set(ByVal Value As String)
            _legend_font_size = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(BooleanExList))> Public Shadows Property LegendFontBold() As String
        Get
            Return _legend_font_bold
        End Get
        Set(ByVal Value As String)
            _legend_font_bold = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(BooleanExList))> Public Shadows Property LegendFontItalic() As String
        Get
            Return _legend_font_italic
        End Get
        Set(ByVal Value As String)
            _legend_font_italic = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(BooleanExList))> Public Shadows Property LegendFontUnderline() As String
        Get
            Return _legend_font_underline
        End Get
        Set(ByVal Value As String)
            _legend_font_underline = Value
        End Set
    End Property

    ''' <summary>
    ''' Color values pass through unchanged. Because Color is a structure, the property never
    ''' returns Nothing.
    ''' </summary>
    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendFontColor() As System.Drawing.Color
        Get
            Return _legend_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _legend_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' LegendShow stays a string flag over _legend_show. Hiding it from the grid does not change
    ''' the stored value, so whatever was set earlier still reaches anything that reads that field.
    ''' </summary>
    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(BooleanExList))> Public Shadows Property LegendShow() As String
        Get
            Return _legend_show
        End Get
        Set(ByVal Value As String)
            _legend_show = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendBgColor() As System.Drawing.Color
        Get
            Return _legend_bg_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _legend_bg_color = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendBorderColor() As System.Drawing.Color
        Get
            Return _legend_border_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _legend_border_color = Value
        End Set
    End Property

    ''' <summary>
    ''' The location keeps its LegendLocalList converter even though it is hidden, so conversion
    ''' through TypeDescriptor still uses that type.
    ''' </summary>
    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(LegendLocalList))> Public Shadows Property LegendLocation() As String
        Get
            Return _legend_location
        End Get
        Set(ByVal Value As String)
            _legend_location = Value
        End Set
    End Property

    ''' <summary>
    ''' Hidden label for series index 1, stored in _legend_label_1. The next four properties repeat
    ''' this for indices 2 to 5, each with its own field.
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
