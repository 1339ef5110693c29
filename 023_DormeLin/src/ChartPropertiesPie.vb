' Exposes pie-specific text settings in two groups, the pie label and the slice labels. Each
' property maps one-to-one onto a named field through a get/set pair with no validation,
' conversion or side effects. All are marked Browsable(True), so a property grid lists them. Font
' names, sizes and on/off flags are strings handled by FontList, FontSizeList and BooleanExList,
' while colors use System.Drawing.Color.
Imports TalmeTix
Imports System.ComponentModel
Imports System.Drawing.Design

''' <summary>
''' Derives from ChartChartProperty rather than ChartPropertiesBar, so it inherits nothing declared
''' on ChartPropertiesBar. Every property here is declared Shadows, which in Visual Basic hides any
''' base member with the same name.
''' </summary>
Public Class ChartPropertiesPie
    Inherits ChartChartProperty

    ''' <summary>
    ''' The pie label font family is stored in _pielabel_font exactly as given. FontList shapes
    ''' editing, but the setter accepts any string.
    ''' </summary>
    <TBCategory("PieLabel"), Browsable(True), TypeConverter(GetType(FontList))> Public Shadows Property PieLabelFontName() As String
        Get
            Return _pielabel_font
        End Get
        Set(ByVal Value As String)
            _pielabel_font = Value
        End Set
    End Property

    <TBCategory("PieLabel"), Browsable(True), TypeConverter(GetType(FontSizeList))> Public Shadows Property PieLabelFontSize() As String
        Get
            Return _pielabel_font_size
        End Get
        Set(ByVal Value As String)
            _pielabel_font_size = Value
        End Set
    End Property

    <TBCategory("PieLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property PieLabelFontBold() As String
        Get
            Return _pielabel_font_bold
        End Get
        Set(ByVal Value As String)
            _pielabel_font_bold = Value
        End Set
    End Property

    <TBCategory("PieLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property PieLabelFontItalic() As String
        Get
            Return _pielabel_font_italic
        End Get
        Set(ByVal Value As String)
            _pielabel_font_italic = Value
        End Set
    End Property

    <TBCategory("PieLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property PieLabelFontUnderline() As String
        Get
            Return _pielabel_font_underline
        End Get
        Set(ByVal Value As String)
            _pielabel_font_underline = Value
        End Set
    End Property

    ''' <summary>
    ''' The pie label color is a Color structure, so it defaults to Color.Empty and is never
    ''' Nothing.
    ''' </summary>
    <TBCategory("PieLabel"), Browsable(True)> Public Shadows Property PieLabelFontColor() As System.Drawing.Color
        Get
            Return _pielabel_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _pielabel_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' SliceLabelDigit has no TypeConverter, so a property grid edits it as plain text. A
    ''' non-numeric string is stored as is, and any parsing is left to whatever reads
    ''' _slicelabel_digit.
    ''' </summary>
    <TBCategory("SliceLabel"), Browsable(True)> Public Shadows Property SliceLabelDigit() As String
        Get
            Return _slicelabel_digit
        End Get
        Set(ByVal Value As String)
            _slicelabel_digit = Value
        End Set
    End Property

    ''' <summary>
    ''' Visibility flag for slice labels, a string edited through BooleanExList. The slice font
    ''' settings that follow are stored whether or not this flag is on.
    ''' </summary>
    <TBCategory("SliceLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property SliceLabelVisible() As String
        Get
            Return _slicelabel_visible
        End Get
        Set(ByVal Value As String)
            _slicelabel_visible = Value
        End Set
    End Property

    ''' <summary>
    ''' The slice label font settings use their own _slicelabel_* fields, so they can differ from
    ''' the pie label settings above.
    ''' </summary>
    <TBCategory("SliceLabel"), Browsable(True), TypeConverter(GetType(FontList))> Public Shadows Property SliceLabelFontName() As String
        Get
            Return _slicelabel_font
        End Get
        Set(ByVal Value As String)
            _slicelabel_font = Value
        End Set
    End Property

    <TBCategory("SliceLabel"), Browsable(True), TypeConverter(GetType(FontSizeList))> Public Shadows Property SliceLabelFontSize() As String
        Get
            Return _slicelabel_font_size
        End Get
        Set(ByVal Value As String)
            _slicelabel_font_size = Value
        End Set
    End Property

    <TBCategory("SliceLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property SliceLabelFontBold() As String
        Get
            Return _slicelabel_font_bold
        End Get
        Set(ByVal Value As String)
            _slicelabel_font_bold = Value
        End Set
    End Property

    <TBCategory("SliceLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property SliceLabelFontItalic() As String
        Get
            Return _slicelabel_font_italic
        End Get
        Set(ByVal Value As String)
            _slicelabel_font_italic = Value
        End Set
    End Property

    <TBCategory("SliceLabel"), Browsable(True), TypeConverter(GetType(BooleanExList))> Public Shadows Property SliceLabelFontUnderline() As String
        Get
            Return _slicelabel_font_underline
        End Get
        Set(ByVal Value As String)
            _slicelabel_font_underline = Value
        End Set
    End Property

    <TBCategory("SliceLabel"), Browsable(True)> Public Shadows Property SliceLabelFontColor() As System.Drawing.Color
        Get
            Return _slicelabel_font_color
        End Get
        Set(ByVal Value As System.Drawing.Color)
            _slicelabel_font_color = Value
        End Set
    End Property
End Class
