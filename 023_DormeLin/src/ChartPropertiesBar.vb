' Gives a bar chart its editable settings: the data-label text, the X and Y axis titles, the Y
' axis labels and the general labels. Each property marks itself Browsable(True) so a property
' grid can show it, and it stores its value in a field this class does not declare. Text, size and
' style flags are strings whose choices come from TypeConverter lists, while the colours are Color
' values. ChartProperties3dBar and ChartPropertiesCombination both build on this class. Strict Off
' permits implicit narrowing conversions and late binding; Explicit On still requires each
' variable to be declared.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Adds no fields and no logic of its own; every property passes its value straight to or from an
''' existing field.
''' </summary>
Public Class ChartPropertiesBar
    Inherits ChartChartProperty


    '- data labels
    '-font
    <TBCategory("DataLabel"), Browsable(True)> _
    Public Property MarkertextDigit() As String
        Get
            ' The digit setting has no TypeConverter, so the grid offers a plain text box and any
            ' string is accepted; ChartProperties3dBar hides this property by shadowing it.
            Return _markertext_digit
        End Get
        Set(ByVal Value As String)
            _markertext_digit = Value
        End Set
    End Property
    ''' <summary>
    ''' BooleanExList turns the visibility flag into a choice list in the grid, but the value is
    ''' still stored as a string, so code that reads it must compare text rather than test a
    ''' Boolean.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property MarkertextVisible() As String
        Get
            Return _markertext_visible
        End Get
        Set(ByVal Value As String)
            _markertext_visible = Value
        End Set
    End Property

    ''' <summary>
    ''' DataLabelLocationList supplies the position choices; values set directly from code skip that
    ''' list and are stored without checks.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(DataLabelLocationList)), Browsable(True)> _
    Public Property MarkertextPosition() As String
        Get
            Return _markertext_position
        End Get
        Set(ByVal Value As String)
            _markertext_position = Value
        End Set
    End Property
    ''' <summary>
    ''' FontList and FontSizeList only shape the editor; the name and size are kept as separate
    ''' strings and are not checked against installed fonts here.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property MarkertextFontName() As String
        Get
            Return _markertext_font
        End Get
        Set(ByVal Value As String)
            _markertext_font = Value
        End Set
    End Property
    ''' <summary>
    ''' A size such as "12" is stored as text; turning it into a number happens outside this class.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
    Public Property MarkertextFontSize() As String
        Get
            Return _markertext_font_size
        End Get
        Set(ByVal Value As String)
            _markertext_font_size = Value
        End Set
    End Property
    ''' <summary>
    ''' Bold, italic and underline are three independent flags, so any mix of them, including all
    ''' three, can be stored.
    ''' </summary>
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property MarkertextFontBold() As String
        Get
            Return _markertext_font_bold
        End Get
        Set(ByVal Value As String)
            _markertext_font_bold = Value
        End Set
    End Property
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property MarkertextFontItalic() As String
        Get
            Return _markertext_font_italic
        End Get
        Set(ByVal Value As String)
            _markertext_font_italic = Value
        End Set
    End Property
    <TBCategory("DataLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property MarkertextFontUnderline() As String
        Get
            Return _markertext_font_underline
        End Get
        Set(ByVal Value As String)
            _markertext_font_underline = Value
        End Set
    End Property
    ''' <summary>
    ''' The data-label colour is a Color value, so it can be edited directly without a converter
    ''' list; the zero-valued default stands in until something sets it.
    ''' </summary>
    <TBCategory("DataLabel"), Browsable(True)> _
    Public Property MarkertextFontColor() As Color
        Get
            Return _markertext_font_color
        End Get
        Set(ByVal Value As Color)
            _markertext_font_color = Value
        End Set
    End Property

    '- xaxis
    '-font
    <TBCategory("XAxisTitle"), Browsable(True)> _
    Public Property XAxisTitle() As String
        Get
            ' The axis title has no TypeConverter, so it is free text, and an empty or Nothing
            ' title is stored as given.
            Return _xaxis_title
        End Get
        Set(ByVal Value As String)
            _xaxis_title = Value
        End Set
    End Property
    ''' <summary>
    ''' The X axis title font is held in its own fields, separate from the data-label and general
    ''' label fonts, so changing one leaves the others as they were.
    ''' </summary>
    <TBCategory("XAxisTitle"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property XAxisTitleFontName() As String
        Get
            Return _xaxis_title_font
        End Get
        Set(ByVal Value As String)
            _xaxis_title_font = Value
        End Set
    End Property
    ''' <summary>
    ''' Like every size property in this class, this one stores a string; FontSizeList only offers
    ''' suggested values in the grid.
    ''' </summary>
    <TBCategory("XAxisTitle"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
    Public Property XAxisTitleFontSize() As String
        Get
            Return _xaxis_title_font_size
        End Get
        Set(ByVal Value As String)
            _xaxis_title_font_size = Value
        End Set
    End Property

    ''' <summary>
    ''' These three style flags follow the same BooleanExList string pattern as the data-label
    ''' flags, so the same string comparison applies.
    ''' </summary>
    <TBCategory("XAxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property XAxisTitleFontBold() As String
        Get
            Return _xaxis_title_font_bold
        End Get
        Set(ByVal Value As String)
            _xaxis_title_font_bold = Value
        End Set
    End Property
    <TBCategory("XAxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property XAxisTitleFontItalic() As String
        Get
            Return _xaxis_title_font_italic
        End Get
        Set(ByVal Value As String)
            _xaxis_title_font_italic = Value
        End Set
    End Property
    <TBCategory("XAxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property XAxisTitleFontUnderline() As String
        Get
            Return _xaxis_title_font_underline
        End Get
        Set(ByVal Value As String)
            _xaxis_title_font_underline = Value
        End Set
    End Property
    ''' <summary>
    ''' The title colour is stored apart from the Y axis colour and the label colour, so each part
    ''' of the chart keeps its own colour.
    ''' </summary>
    <TBCategory("XAxisTitle"), Browsable(True)> _
    Public Property XAxisTitleFontColor() As Color
        Get
            Return _xaxis_title_font_color
        End Get
        Set(ByVal Value As Color)
            _xaxis_title_font_color = Value
        End Set
    End Property

    '- yaxis
    '-font
    <TBCategory("YAxisTitle"), Browsable(True)> _
    Public Property YAxisTitle() As String
        Get
            ' The Y axis title group mirrors the X axis group property by property but uses its
            ' own fields, so the two axes never share values.
            Return _yaxis_title
        End Get
        Set(ByVal Value As String)
            _yaxis_title = Value
        End Set
    End Property
    ''' <summary>
    ''' Same converter setup as the X axis title font: FontList offers choices, and the chosen name
    ''' is stored as a string.
    ''' </summary>
    <TBCategory("YAxisTitle"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property YAxisTitleFontName() As String
        Get
            Return _yaxis_title_font
        End Get
        Set(ByVal Value As String)
            _yaxis_title_font = Value
        End Set
    End Property
    <TBCategory("YAxisTitle"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
    Public Property YAxisTitleFontSize() As String
        Get
            Return _yaxis_title_font_size
        End Get
        Set(ByVal Value As String)
            _yaxis_title_font_size = Value
        End Set
    End Property
    <TBCategory("YAxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property YAxisTitleFontBold() As String
        Get
            Return _yaxis_title_font_bold
        End Get
        Set(ByVal Value As String)
            _yaxis_title_font_bold = Value
        End Set
    End Property
    <TBCategory("YAxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property YAxisTitleFontItalic() As String
        Get
            Return _yaxis_title_font_italic
        End Get
        Set(ByVal Value As String)
            _yaxis_title_font_italic = Value
        End Set
    End Property
    <TBCategory("YAxisTitle"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property YAxisTitleFontUnderline() As String
        Get
            Return _yaxis_title_font_underline
        End Get
        Set(ByVal Value As String)
            _yaxis_title_font_underline = Value
        End Set
    End Property
    <TBCategory("YAxisTitle"), Browsable(True)> _
    Public Property YAxisTitleFontColor() As Color
        Get
            Return _yaxis_title_font_color
        End Get
        Set(ByVal Value As Color)
            _yaxis_title_font_color = Value
        End Set
    End Property

    ''' <summary>
    ''' The YAxisLabel group is separate from the YAxisTitle group; it has no text property of its
    ''' own and holds only the font settings for the axis labels.
    ''' </summary>
    <TBCategory("YAxisLabel"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property YAxisLabelFontName() As String
        Get
            Return _yaxis_label_font
        End Get
        Set(ByVal Value As String)
            _yaxis_label_font = Value
        End Set
    End Property
    ''' <summary>
    ''' The size is kept as a string in its own field, apart from YAxisTitleFontSize.
    ''' </summary>
    <TBCategory("YAxisLabel"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
        Public Property YAxisLabelFontSize() As String
        Get
            Return _yaxis_label_font_size
        End Get
        Set(ByVal Value As String)
            _yaxis_label_font_size = Value
        End Set
    End Property
    <TBCategory("YAxisLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property YAxisLabelFontBold() As String
        Get
            Return _yaxis_label_font_bold
        End Get
        Set(ByVal Value As String)
            _yaxis_label_font_bold = Value
        End Set
    End Property
    <TBCategory("YAxisLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property YAxisLabelFontItalic() As String
        Get
            Return _yaxis_label_font_italic
        End Get
        Set(ByVal Value As String)
            _yaxis_label_font_italic = Value
        End Set
    End Property
    <TBCategory("YAxisLabel"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
        Public Property YAxisLabelFontUnderline() As String
        Get
            Return _yaxis_label_font_underline
        End Get
        Set(ByVal Value As String)
            _yaxis_label_font_underline = Value
        End Set
    End Property
    <TBCategory("YAxisLabel"), Browsable(True)> _
    Public Property YAxisLabelFontColor() As Color
        Get
            Return _yaxis_label_font_color
        End Get
        Set(ByVal Value As Color)
            _yaxis_label_font_color = Value
        End Set
    End Property


    ''' <summary>
    ''' The Label category has the same six font settings as the axis groups, without any X or Y
    ''' prefix, and uses its own fields.
    ''' </summary>
    <TBCategory("Label"), TypeConverter(GetType(FontList)), Browsable(True)> _
    Public Property LabelFontName() As String
        Get
            Return _label_font
        End Get
        Set(ByVal Value As String)
            _label_font = Value
        End Set
    End Property
    <TBCategory("Label"), TypeConverter(GetType(FontSizeList)), Browsable(True)> _
    Public Property LabelFontSize() As String
        Get
            Return _label_font_size
        End Get
        Set(ByVal Value As String)
            _label_font_size = Value
        End Set
    End Property
    <TBCategory("Label"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
        Public Property LabelFontBold() As String
        Get
            Return _label_font_bold
        End Get
        Set(ByVal Value As String)
            _label_font_bold = Value
        End Set
    End Property
    <TBCategory("Label"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
        Public Property LabelFontItalic() As String
        Get
            Return _label_font_italic
        End Get
        Set(ByVal Value As String)
            _label_font_italic = Value
        End Set
    End Property
    <TBCategory("Label"), TypeConverter(GetType(BooleanExList)), Browsable(True)> _
    Public Property LabelFontUnderline() As String
        Get
            Return _label_font_underline
        End Get
        Set(ByVal Value As String)
            _label_font_underline = Value
        End Set
    End Property
    ''' <summary>
    ''' As with the other colour properties, the Color value passes straight through, and no default
    ''' is given here.
    ''' </summary>
    <TBCategory("Label"), Browsable(True)> _
    Public Property LabelFontColor() As Color
        Get
            Return _label_font_color
        End Get
        Set(ByVal Value As Color)
            _label_font_color = Value
        End Set
    End Property

End Class
