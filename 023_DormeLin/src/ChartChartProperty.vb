' Exposes chart settings as properties that a PropertyGrid-style editor can show and edit. Each
' property's Get and Set read and write one underscore-prefixed field directly, with no
' validation, conversion or change events, so the object only carries values between the editor
' and whatever reads them. Attributes choose how each value is edited. Browsable hides or shows
' it, TypeConverter limits choices to a list type, and TBCategory groups it under "Title",
' "Legend" or "Color". Yes/no flags, font sizes and the legend location are kept as Strings rather
' than typed values.
Imports System.ComponentModel

''' <summary>
''' Every property is declared Overloads, not Overrides. If ChartProperties has a property with the
''' same name and signature, it is hidden by signature rather than overridden. Code holding a
''' ChartProperties reference then reaches the base accessor, not these. A property added or renamed
''' here is only seen through a ChartChartProperty reference.
''' </summary>
Public Class ChartChartProperty
    Inherits ChartProperties

    '3d
    <TypeConverter(GetType(BooleanExList)), Browsable(True)> Overloads Property Is3d As String
        Get
            ' The flag is returned exactly as stored. Callers compare or parse the string
            ' themselves, since nothing here turns it into a Boolean.
            Return _3d
        End Get
        Set(ByVal value As String)
            ' The BooleanExList converter only limits what the grid offers. A direct assignment
            ' from code stores any string, including Nothing or an empty string, unchanged.
            _3d = value
        End Set
    End Property
    'gradient
    <Browsable(True), TypeConverter(GetType(BooleanExList))> Overloads Property Gradient As String
        Get
            Return _gradient
        End Get
        Set(ByVal value As String)
            ' Same string-flag pattern as Is3d. The grid picks from the BooleanExList values, but
            ' code may store any text.
            _gradient = value
        End Set
    End Property

    'title
    <TBCategory("Title"), Browsable(True)> Overloads Property Title As String
        Get
            Return _title
        End Get
        Set(ByVal value As String)
            _title = value
        End Set
    End Property
    ''' <summary>
    ''' The font is kept as a name string chosen through FontList, not as a Font object. Nothing
    ''' here checks that the name is valid.
    ''' </summary>
    <TBCategory("Title"), Browsable(True), TypeConverter(GetType(FontList))> Overloads Property TitleFontName As String
        Get
            Return _title_font
        End Get
        Set(ByVal value As String)
            _title_font = value
        End Set
    End Property

    ''' <summary>
    ''' The size is a String so the grid can offer FontSizeList entries. A non-numeric value set in
    ''' code is stored as is, and any parsing falls to the reader of this property.
    ''' </summary>
    <TBCategory("Title"), Browsable(True), TypeConverter(GetType(FontSizeList))> Overloads Property TitleFontSize As String
        Get
            Return _title_font_size
        End Get
        Set(ByVal value As String)
            _title_font_size = value
        End Set
    End Property
    <TBCategory("Title"), Browsable(True), TypeConverter(GetType(BooleanExList))> Overloads Property TitleFontBold As String
        Get
            Return _title_font_bold
        End Get
        Set(ByVal value As String)
            _title_font_bold = value
        End Set
    End Property

    <Browsable(True), TypeConverter(GetType(BooleanExList)), TBCategory("Title")> Overloads Property TitleFontItalic As String
        Get
            Return _title_font_italic
        End Get
        Set(ByVal value As String)
            _title_font_italic = value
        End Set
    End Property

    <Browsable(True), TBCategory("Title"), TypeConverter(GetType(BooleanExList))> Overloads Property TitleFontUnderline As String
        Get
            Return _title_font_underline
        End Get
        Set(ByVal value As String)
            _title_font_underline = value
        End Set
    End Property

    ''' <summary>
    ''' Color properties carry no TypeConverter attribute, so the grid uses the Color type's own
    ''' converter and editor. Color is a value type, so the getter never returns Nothing.
    ''' </summary>
    <TBCategory("Title"), Browsable(True)> Overloads Property TitleFontColor As Color
        Get
            Return _title_font_color
        End Get
        Set(ByVal value As Color)
            _title_font_color = value
        End Set
    End Property

    'legend
    <TBCategory("Legend"), Browsable(True), TypeConverter(GetType(FontList))> Overloads Property LegendFontName As String
        Get
            Return _legend_font
        End Get
        Set(ByVal value As String)
            _legend_font = value
        End Set
    End Property

    <Browsable(True), TypeConverter(GetType(FontSizeList)), TBCategory("Legend")> Overloads Property LegendFontSize As String
        Get
            Return _legend_font_size
        End Get
        Set(ByVal value As String)
            _legend_font_size = value
        End Set
    End Property
    <Browsable(True), TBCategory("Legend"), TypeConverter(GetType(BooleanExList))> Overloads Property LegendFontBold As String
        Get
            Return _legend_font_bold
        End Get
        Set(ByVal value As String)
            _legend_font_bold = value
        End Set
    End Property

    <TypeConverter(GetType(BooleanExList)), TBCategory("Legend"), Browsable(True)> Overloads Property LegendFontItalic As String
        Get
            Return _legend_font_italic
        End Get
        Set(ByVal value As String)
            _legend_font_italic = value
        End Set
    End Property

    <TypeConverter(GetType(BooleanExList)), Browsable(True), TBCategory("Legend")> Overloads Property LegendFontUnderline As String
        Get
            Return _legend_font_underline
        End Get
        Set(ByVal value As String)
            _legend_font_underline = value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(True)> Overloads Property LegendFontColor As Color
        Get
            Return _legend_font_color
        End Get
        Set(ByVal value As Color)
            _legend_font_color = value
        End Set
    End Property

    ''' <summary>
    ''' Legend visibility follows the same string-flag pattern as the title font flags. Hiding the
    ''' legend does not clear the other legend fields, which keep their values.
    ''' </summary>
    <TBCategory("Legend"), Browsable(True), TypeConverter(GetType(BooleanExList))> Overloads Property LegendShow As String
        Get
            Return _legend_show
        End Get
        Set(ByVal value As String)
            _legend_show = value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(True)> Overloads Property LegendBgColor As Color
        Get
            Return _legend_bg_color
        End Get
        Set(ByVal value As Color)
            _legend_bg_color = value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(True)> Overloads Property LegendBorderColor As Color
        Get
            Return _legend_border_color
        End Get
        Set(ByVal value As Color)
            _legend_border_color = value
        End Set
    End Property

    ''' <summary>
    ''' LegendLocalList supplies the location choices the grid shows. As with the other list-backed
    ''' strings, an assignment from code bypasses that list.
    ''' </summary>
    <Browsable(True), TypeConverter(GetType(LegendLocalList)), TBCategory("Legend")> Overloads Property LegendLocation As String
        Get
            Return _legend_location
        End Get
        Set(ByVal value As String)
            _legend_location = value
        End Set
    End Property

    ''' <summary>
    ''' The five legend labels are free text with no converter, so any string, including an empty
    ''' one, is accepted and stored.
    ''' </summary>
    <Browsable(True), TBCategory("Legend")> Overloads Property LegendLabel1 As String
        Get
            Return _legend_label_1
        End Get
        Set(ByVal value As String)
            _legend_label_1 = value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(True)> Overloads Property LegendLabel2 As String
        Get
            Return _legend_label_2
        End Get
        Set(ByVal value As String)
            _legend_label_2 = value
        End Set
    End Property
    <Browsable(True), TBCategory("Legend")> Overloads Property LegendLabel3 As String
        Get
            Return _legend_label_3
        End Get
        Set(ByVal value As String)
            _legend_label_3 = value
        End Set
    End Property
    <Browsable(True), TBCategory("Legend")> Overloads Property LegendLabel4 As String
        Get
            Return _legend_label_4
        End Get
        Set(ByVal value As String)
            _legend_label_4 = value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(True)> Overloads Property LegendLabel5 As String
        Get
            Return _legend_label_5
        End Get
        Set(ByVal value As String)
            _legend_label_5 = value
        End Set
    End Property

    '	属性:图表颜色
    <TBCategory("Color"), Browsable(True)> Overloads Property BgColor As Color
        Get
            ' BgColor and PlotColor are separate fields. Setting one never changes the other.
            Return _bg_color
        End Get
        Set(ByVal value As Color)
            _bg_color = value
        End Set
    End Property

    <TBCategory("Color"), Browsable(True)> Overloads Property PlotColor As Color
        Get
            Return _plot_color
        End Get
        Set(ByVal value As Color)
            _plot_color = value
        End Set
    End Property

    ''' <summary>
    ''' DataColor1 through DataColor5 are Browsable(True), the same count as LegendLabel1 through
    ''' LegendLabel5. Index N of one set and index N of the other are only matched by whatever code
    ''' reads them, not by anything here.
    ''' </summary>
    <TBCategory("Color"), Browsable(True)> Overloads Property DataColor1 As Color
        Get
            Return _data_color_1
        End Get
        Set(ByVal value As Color)
            _data_color_1 = value
        End Set
    End Property

    <Browsable(True), TBCategory("Color")> Overloads Property DataColor2 As Color
        Get
            Return _data_color_2
        End Get
        Set(ByVal value As Color)
            _data_color_2 = value
        End Set
    End Property

    <Browsable(True), TBCategory("Color")> Overloads Property DataColor3 As Color
        Get
            Return _data_color_3
        End Get
        Set(ByVal value As Color)
            _data_color_3 = value
        End Set
    End Property

    <TBCategory("Color"), Browsable(True)> Overloads Property DataColor4 As Color
        Get
            Return _data_color_4
        End Get
        Set(ByVal value As Color)
            _data_color_4 = value
        End Set
    End Property

    <Browsable(True), TBCategory("Color")> Overloads Property DataColor5 As Color
        Get
            Return _data_color_5
        End Get
        Set(ByVal value As Color)
            _data_color_5 = value
        End Set
    End Property

    ''' <summary>
    ''' DataColor6 through DataColor10 are Browsable(False), so the grid does not list them. They
    ''' still keep their fields and can be read and written from code the same way as colours 1 to
    ''' 5.
    ''' </summary>
    <TBCategory("Color"), Browsable(False)> Overloads Property DataColor6 As Color
        Get
            Return _data_color_6
        End Get
        Set(ByVal value As Color)
            _data_color_6 = value
        End Set
    End Property

    <Browsable(False), TBCategory("Color")> Overloads Property DataColor7 As Color
        Get
            Return _data_color_7
        End Get
        Set(ByVal value As Color)
            _data_color_7 = value
        End Set
    End Property

    <Browsable(False), TBCategory("Color")> Overloads Property DataColor8 As Color
        Get
            Return _data_color_8
        End Get
        Set(ByVal value As Color)
            _data_color_8 = value
        End Set
    End Property

    <Browsable(False), TBCategory("Color")> Overloads Property DataColor9 As Color
        Get
            Return _data_color_9
        End Get
        Set(ByVal value As Color)
            _data_color_9 = value
        End Set
    End Property

    <Browsable(False), TBCategory("Color")> Overloads Property DataColor10 As Color
        Get
            Return _data_color_10
        End Get
        Set(ByVal value As Color)
            ' The last hidden colour slot stores its value directly like the others. No range or
            ' count check ties the ten data colours to the five visible legend labels.
            _data_color_10 = value
        End Set
    End Property

End Class
