' Configures stock charts with a visible price color, a volume color and font settings for the
' volume labels. Hidden copies of the per-series color and legend settings are redeclared with
' Shadows and Browsable(False), so a property grid for these types omits them while code can still
' set them. StockColor and DataColor1 both read and write _data_color_1, so setting either one
' changes what the other returns. A candlestick subtype replaces the single price color in the
' grid with separate rising and falling colors. The accessors do no validation or conversion.
Imports TalmeTix
Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' The visible Color entries are StockColor and VolumeColor. DataColor1 to DataColor5 are hidden,
''' so on this type the colors for series 2 to 5 can only be set from code.
''' </summary>
Public Class ChartPropertiesStock
    Inherits ChartPropertiesBar

    ''' <summary>
    ''' StockColor is a second name for _data_color_1. For example, setting StockColor to Color.Red
    ''' and then reading DataColor1 returns Color.Red, because the price color has no separate
    ''' field.
    ''' </summary>
    <TBCategory("Color"), Browsable(True)> Public Property StockColor() As System.Drawing.Color
        Get
            Return _data_color_1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The volume color has its own _volume_color field, independent of every data color.
    ''' </summary>
    <TBCategory("Color"), Browsable(True)> Public Property VolumeColor() As System.Drawing.Color
        Get
            Return _volume_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _volume_color = Value
        End Set
    End Property

    ''' <summary>
    ''' Each volume label font setting has its own _volume_y_* field. The name stays a string that
    ''' is not checked against installed fonts.
    ''' </summary>
    <TBCategory("VolumeLabel"), Browsable(True), TypeConverter(GetType(FontList))> Public Property VolumeLabelFontName() As String
        Get
            Return _volume_y_font
        End Get
        Set(ByVal Value As String)
            _volume_y_font = Value
        End Set
    End Property

    ''' <summary>
    ''' The size is a string edited through FontSizeList and kept as text until it is consumed.
    ''' </summary>
    <TBCategory("VolumeLabel"), Browsable(True), TypeConverter(GetType(FontSizeList))> Public Property VolumeLabelFontSize() As String
        Get
            Return _volume_y_font_size
        End Get
        Set(ByVal Value As String)
            _volume_y_font_size = Value
        End Set
    End Property

    ''' <summary>
    ''' Bold, italic and underline are independent string flags, and setting one leaves the others
    ''' as they were.
    ''' </summary>
    <TBCategory("VolumeLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property VolumeLabelFontBold() As String
        Get
            Return _volume_y_font_bold
        End Get
        Set(ByVal Value As String)
            _volume_y_font_bold = Value
        End Set
    End Property

    <TBCategory("VolumeLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property VolumeLabelFontItalic() As String
        Get
            Return _volume_y_font_italic
        End Get
        Set(ByVal Value As String)
            _volume_y_font_italic = Value
        End Set
    End Property

    <TBCategory("VolumeLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Property VolumeLabelFontUnderline() As String
        Get
            Return _volume_y_font_underline
        End Get
        Set(ByVal Value As String)
            _volume_y_font_underline = Value
        End Set
    End Property

    ''' <summary>
    ''' A Color structure, so it defaults to Color.Empty and is never Nothing.
    ''' </summary>
    <TBCategory("VolumeLabel"), Browsable(True)> Public Property VolumeLabelFontColor() As System.Drawing.Color
        Get
            Return _volume_y_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _volume_y_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' Although hidden, this property is still bound to _data_color_1, the same field StockColor
    ''' uses, so writing here changes the visible StockColor too.
    ''' </summary>
    <TBCategory("Color"), Browsable(False)> Public Shadows Property DataColor1() As System.Drawing.Color
        Get
            Return _data_color_1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_1 = Value
        End Set
    End Property

    ''' <summary>
    ''' The colors for series 2 to 5 are hidden in the same way, each over its own _data_color_n
    ''' field.
    ''' </summary>
    <TBCategory("Color"), Browsable(False)> Public Shadows Property DataColor2() As System.Drawing.Color
        Get
            Return _data_color_2
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_2 = Value
        End Set
    End Property

    <TBCategory("Color"), Browsable(False)> Public Shadows Property DataColor3() As System.Drawing.Color
        Get
            Return _data_color_3
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_3 = Value
        End Set
    End Property

    <TBCategory("Color"), Browsable(False)> Public Shadows Property DataColor4() As System.Drawing.Color
        Get
            Return _data_color_4
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_4 = Value
        End Set
    End Property

    <TBCategory("Color"), Browsable(False)> Public Shadows Property DataColor5() As System.Drawing.Color
        Get
            Return _data_color_5
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_5 = Value
        End Set
    End Property

    ''' <summary>
    ''' The legend settings are hidden from the grid with the same fields and converters as in
    ''' ChartPropertiesPareto. Hiding them leaves their stored values untouched.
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

    <TBCategory("Legend"), Browsable(False)> Public Shadows Property LegendFontColor() As System.Drawing.Color
        Get
            Return _legend_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _legend_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' LegendShow stays a string flag, and hiding it does not reset _legend_show.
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

    <TBCategory("Legend"), Browsable(False), TypeConverter(GetType(LegendLocalList))> Public Shadows Property LegendLocation() As String
        Get
            Return _legend_location
        End Get
        Set(ByVal Value As String)
            _legend_location = Value
        End Set
    End Property

    ''' <summary>
    ''' Five hidden legend label slots, over _legend_label_1 to _legend_label_5.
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
''' Candlestick variant that adds rising and falling colors and hides StockColor. StockColor still
''' maps to _data_color_1, so it still mirrors DataColor1.
''' </summary>
Public Class ChartPropertiesStockCandle
    Inherits ChartPropertiesStock

    ''' <summary>
    ''' The rising color is stored in _stock_rising_color, separate from _data_color_1.
    ''' </summary>
    <Browsable(True), TBCategory("Color")> Public Shadows Property StockRisingColor() As System.Drawing.Color
        Get
            Return _stock_rising_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _stock_rising_color = Value
        End Set
    End Property

    ''' <summary>
    ''' The falling color has its own field, so rising and falling colors can be set independently.
    ''' </summary>
    <Browsable(True), TBCategory("Color")> Public Shadows Property StockFallingColor() As System.Drawing.Color
        Get
            Return _stock_falling_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _stock_falling_color = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the StockColor of ChartPropertiesStock with Browsable(False). Code holding a
    ''' ChartPropertiesStock reference still reaches the visible base declaration, and both read and
    ''' write _data_color_1, so the value matches either way.
    ''' </summary>
    <TBCategory("Color"), Browsable(False)> Public Shadows Property StockColor() As System.Drawing.Color
        Get
            Return _data_color_1
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _data_color_1 = Value
        End Set
    End Property

End Class
