' Holds one chart's appearance settings as a single mutable object: titles, axis and label fonts,
' legend, background and series colours, series-to-axis assignment, line styles, stock and volume
' colours, value limits and an indicator. Nearly every setting is a String. On/off flags hold the
' text that BooleanExList.getText returns for BooleanEx.TrueEx or BooleanEx.FalseEx rather than a
' Boolean, so code reading a flag has to compare against that same text. Colours are
' System.Drawing.Color values left at Color.Empty until set. The constructor seeds the combination
' types and most style flags, and every property is then a plain get and set over a Protected
' field with no validation, so values pass through exactly as written, empty strings and Nothing
' included.
Imports System.ComponentModel

''' <summary>
''' The class-level TypeConverter attribute names TBTypeConverter4Properties as the converter that
''' TypeDescriptor-based tools use for the whole object. Individual properties below name their own
''' converters where one is attached, and many have none.
''' </summary>
<TypeConverter(GetType(TBTypeConverter4Properties))> _
Public Class ChartProperties
	''' <summary>
	''' Marker text settings back the DataLabel-category properties. Digit and position are kept as
	''' plain text. The bold, italic and underline flags of this group are the only marker text
	''' fields the constructor leaves alone, so they stay empty strings rather than FalseEx text on
	''' a new object.
	''' </summary>
	Protected _markertext_visible As String = ""
	Protected _markertext_digit As String = ""
	Protected _markertext_position As String = ""
	Protected _markertext_font As String = ""
	Protected _markertext_font_size As String = ""
	Protected _markertext_font_bold As String = ""
	Protected _markertext_font_italic As String = ""
	Protected _markertext_font_underline As String = ""
	''' <summary>
	''' None of the Color fields has an initializer and the constructor sets none of them, so each
	''' starts as the structure default Color.Empty. Code reading one can check IsEmpty to tell a
	''' colour that was never assigned from an explicit one.
	''' </summary>
	Protected _markertext_font_color As System.Drawing.Color
	''' <summary>
	''' The constructor sets slice label visibility to the TrueEx text, while the digit setting
	''' stays empty until assigned.
	''' </summary>
	Protected _slicelabel_visible As String = ""
	Protected _slicelabel_digit As String = ""
	''' <summary>
	''' These are three combination-type slots. The constructor fills them in order with
	''' CombinationTypeList texts for Bar, Line and Area, so a fresh object reads those three
	''' through CombinationType1 to CombinationType3.
	''' </summary>
	Protected _cb_type_1 As String = ""
	Protected _cb_type_2 As String = ""
	Protected _cb_type_3 As String = ""
	''' <summary>
	''' Both flags start as the TrueEx text from the constructor, so a new object reports 3D and
	''' gradient as on.
	''' </summary>
	Protected _3d As String = ""
	Protected _gradient As String = ""
	''' <summary>
	''' Chart background and plot-area colours, both Color.Empty until set.
	''' </summary>
	Protected _bg_color As System.Drawing.Color
	Protected _plot_color As System.Drawing.Color
	''' <summary>
	''' Title text and its font settings. Font size is a string here and nothing in the class
	''' converts it to a number. A fresh object holds an empty string for the text, name and size,
	''' and FalseEx text for the three style flags.
	''' </summary>
	Protected _title As String = ""
	Protected _title_font As String = ""
	Protected _title_font_size As String = ""
	Protected _title_font_bold As String = ""
	Protected _title_font_italic As String = ""
	Protected _title_font_underline As String = ""
	Protected _title_font_color As System.Drawing.Color
	''' <summary>
	''' X-axis title and font. The constructor seeds only the bold, italic and underline flags, with
	''' FalseEx text.
	''' </summary>
	Protected _xaxis_title As String = ""
	Protected _xaxis_title_font As String = ""
	Protected _xaxis_title_font_size As String = ""
	Protected _xaxis_title_font_bold As String = ""
	Protected _xaxis_title_font_italic As String = ""
	Protected _xaxis_title_font_underline As String = ""
	Protected _xaxis_title_font_color As System.Drawing.Color
	''' <summary>
	''' The Y axis keeps separate font groups for its title and for its labels. The constructor
	''' seeds the style flags of both groups with FalseEx text.
	''' </summary>
	Protected _yaxis_title As String = ""
	Protected _yaxis_title_font As String = ""
	Protected _yaxis_title_font_size As String = ""
	Protected _yaxis_title_font_bold As String = ""
	Protected _yaxis_title_font_italic As String = ""
	Protected _yaxis_title_font_underline As String = ""
	Protected _yaxis_title_font_color As System.Drawing.Color
	Protected _yaxis_label_font As String = ""
	Protected _yaxis_label_font_size As String = ""
	Protected _yaxis_label_font_bold As String = ""
	Protected _yaxis_label_font_italic As String = ""
	Protected _yaxis_label_font_underline As String = ""
	Protected _yaxis_label_font_color As System.Drawing.Color
	''' <summary>
	''' Secondary-axis settings mirror the Y-axis groups field for field. However, the constructor
	''' sets none of their bold, italic or underline flags, so all six read as empty strings rather
	''' than FalseEx text on a new object.
	''' </summary>
	Protected _y2axis_title As String = ""
	Protected _y2axis_title_font As String = ""
	Protected _y2axis_title_font_size As String = ""
	Protected _y2axis_title_font_bold As String = ""
	Protected _y2axis_title_font_italic As String = ""
	Protected _y2axis_title_font_underline As String = ""
	Protected _y2axis_title_font_color As System.Drawing.Color
	Protected _y2axis_label_font As String = ""
	Protected _y2axis_label_font_size As String = ""
	Protected _y2axis_label_font_bold As String = ""
	Protected _y2axis_label_font_italic As String = ""
	Protected _y2axis_label_font_underline As String = ""
	Protected _y2axis_label_font_color As System.Drawing.Color
	''' <summary>
	''' General label font group, with style flags seeded to FalseEx text by the constructor.
	''' </summary>
	Protected _label_font As String = ""
	Protected _label_font_size As String = ""
	Protected _label_font_bold As String = ""
	Protected _label_font_italic As String = ""
	Protected _label_font_underline As String = ""
	Protected _label_font_color As System.Drawing.Color
	''' <summary>
	''' The constructor sets this to the TrueEx text, so a new object shows the legend.
	''' </summary>
	Protected _legend_show As String = ""
	''' <summary>
	''' Unlike every other String field, this one has no initializer, and the constructor does not
	''' set it. LegendLocation therefore returns Nothing, not an empty string, until something
	''' assigns it.
	''' </summary>
	Protected _legend_location As String
	Protected _legend_font As String = ""
	Protected _legend_font_size As String = ""
	Protected _legend_font_bold As String = ""
	Protected _legend_font_italic As String = ""
	Protected _legend_font_underline As String = ""
	Protected _legend_font_color As System.Drawing.Color
	''' <summary>
	''' Legend background and border colours, read and written through LegendBgColor and
	''' LegendBorderColor.
	''' </summary>
	Protected _legend_bg_color As System.Drawing.Color
	Protected _legend_border_color As System.Drawing.Color
	''' <summary>
	''' The class keeps five legend label slots but ten slots each for series colour, axis
	''' assignment and line style. Nothing here checks or relates the two counts.
	''' </summary>
	Protected _legend_label_1 As String = ""
	Protected _legend_label_2 As String = ""
	Protected _legend_label_3 As String = ""
	Protected _legend_label_4 As String = ""
	Protected _legend_label_5 As String = ""
	''' <summary>
	''' These are series colours for slots 1 to 10. _data_color_1 is also the storage behind
	''' StockColor, so DataColor1 and StockColor always read and write the same value.
	''' </summary>
	Protected _data_color_1 As System.Drawing.Color
	Protected _data_color_2 As System.Drawing.Color
	Protected _data_color_3 As System.Drawing.Color
	Protected _data_color_4 As System.Drawing.Color
	Protected _data_color_5 As System.Drawing.Color
	Protected _data_color_6 As System.Drawing.Color
	Protected _data_color_7 As System.Drawing.Color
	Protected _data_color_8 As System.Drawing.Color
	Protected _data_color_9 As System.Drawing.Color
	Protected _data_color_10 As System.Drawing.Color
	''' <summary>
	''' Pie label font group. Its style flags are seeded to FalseEx text by the constructor.
	''' </summary>
	Protected _pielabel_font As String = ""
	Protected _pielabel_font_size As String = ""
	Protected _pielabel_font_bold As String = ""
	Protected _pielabel_font_italic As String = ""
	Protected _pielabel_font_underline As String = ""
	Protected _pielabel_font_color As System.Drawing.Color
	''' <summary>
	''' Slice label font group. It is separate from the visibility and digit fields above, and only
	''' those two carry the SliceLabel category on their properties.
	''' </summary>
	Protected _slicelabel_font As String = ""
	Protected _slicelabel_font_size As String = ""
	Protected _slicelabel_font_bold As String = ""
	Protected _slicelabel_font_italic As String = ""
	Protected _slicelabel_font_underline As String = ""
	Protected _slicelabel_font_color As System.Drawing.Color
	''' <summary>
	''' Rising and falling stock colours and the volume colour have their own fields. The stock base
	''' colour reuses _data_color_1 instead of a field of its own.
	''' </summary>
	Protected _stock_rising_color As System.Drawing.Color
	Protected _stock_falling_color As System.Drawing.Color
	Protected _volume_color As System.Drawing.Color
	''' <summary>
	''' Font group for the volume axis, exposed through the VolumeLabelFont properties. The
	''' constructor seeds its style flags with FalseEx text.
	''' </summary>
	Protected _volume_y_font As String = ""
	Protected _volume_y_font_size As String = ""
	Protected _volume_y_font_bold As String = ""
	Protected _volume_y_font_italic As String = ""
	Protected _volume_y_font_underline As String = ""
	Protected _volume_y_font_color As System.Drawing.Color
	''' <summary>
	''' Limits are kept as text with no parsing and no ordering check. Min may therefore exceed Max
	''' or hold non-numeric text, and both start empty.
	''' </summary>
	Protected _min As String = ""
	Protected _max As String = ""
	''' <summary>
	''' Indicator type is free text with no converter attached, and its colour starts as
	''' Color.Empty.
	''' </summary>
	Protected _indicator_type As String = ""
	Protected _indicator_color As System.Drawing.Color
	''' <summary>
	''' This is the axis choice for each series slot, exposed as AssignToAxisData1 to
	''' AssignToAxisData10 with the AssignAxisList converter. All ten start as empty strings.
	''' </summary>
	Protected _data_settoY2_1 As String = ""
	Protected _data_settoY2_2 As String = ""
	Protected _data_settoY2_3 As String = ""
	Protected _data_settoY2_4 As String = ""
	Protected _data_settoY2_5 As String = ""
	Protected _data_settoY2_6 As String = ""
	Protected _data_settoY2_7 As String = ""
	Protected _data_settoY2_8 As String = ""
	Protected _data_settoY2_9 As String = ""
	Protected _data_settoY2_10 As String = ""
	''' <summary>
	''' Line style for each series slot, exposed as LineStyleData1 to LineStyleData10 with the
	''' LineStyleList converter. All ten start empty.
	''' </summary>
	Protected _data_linestyle_1 As String = ""
	Protected _data_linestyle_2 As String = ""
	Protected _data_linestyle_3 As String = ""
	Protected _data_linestyle_4 As String = ""
	Protected _data_linestyle_5 As String = ""
	Protected _data_linestyle_6 As String = ""
	Protected _data_linestyle_7 As String = ""
	Protected _data_linestyle_8 As String = ""
	Protected _data_linestyle_9 As String = ""
	Protected _data_linestyle_10 As String = ""

	''' <summary>
	''' Every property in the class is marked Browsable(False), which a standard PropertyGrid
	''' honours by leaving the property out of its default listing. BooleanExList is attached to
	''' each on/off flag property, the same list type the constructor uses to produce the flag text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Is3d() As String
		Get
			Return Me._3d
		End Get
		Set(ByVal value As String)
			Me._3d = value
		End Set
	End Property
	''' <summary>
	''' Starts as TrueEx text. The setter stores any string, so a value outside BooleanExList's
	''' texts is kept unchanged.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Gradient() As String
		Get
			Return Me._gradient
		End Get
		Set(ByVal value As String)
			Me._gradient = value
		End Set
	End Property

	''' <summary>
	''' No converter is attached, so the digit setting is whatever text was assigned, and callers
	''' must parse it before using it as a number.
	''' </summary>
	<Browsable(False)> <TBCategory("DataLabel")> Public Property MarkertextDigit() As String
		Get
			Return Me._markertext_digit
		End Get
		Set(ByVal value As String)
			Me._markertext_digit = value
		End Set
	End Property
	''' <summary>
	''' Starts as FalseEx text, so marker text is off on a new object, the opposite of
	''' SliceLabelVisible.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> <TBCategory("DataLabel")> Public Property MarkertextVisible() As String
		Get
			Return Me._markertext_visible
		End Get
		Set(ByVal value As String)
			Me._markertext_visible = value
		End Set
	End Property
	''' <summary>
	''' DataLabelLocationList is the attached converter. The backing field starts empty because the
	''' constructor does not set a position.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(DataLabelLocationList))> <TBCategory("DataLabel")> Public Property MarkertextPosition() As String
		Get
			Return Me._markertext_position
		End Get
		Set(ByVal value As String)
			Me._markertext_position = value
		End Set
	End Property
	''' <summary>
	''' FontList is attached only to the marker text, title and legend font names. Other font name
	''' properties carry no converter.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(FontList))> <TBCategory("DataLabel")> Public Property MarkertextFontName() As String
		Get
			Return Me._markertext_font
		End Get
		Set(ByVal value As String)
			Me._markertext_font = value
		End Set
	End Property
	''' <summary>
	''' Size is held as text, and FontSizeList is the attached converter. Nothing here rejects an
	''' empty or non-numeric size.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(FontSizeList))> <TBCategory("DataLabel")> Public Property MarkertextFontSize() As String
		Get
			Return Me._markertext_font_size
		End Get
		Set(ByVal value As String)
			Me._markertext_font_size = value
		End Set
	End Property
	''' <summary>
	''' This flag and the next two are not seeded by the constructor, so they return empty strings
	''' until assigned.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> <TBCategory("DataLabel")> Public Property MarkertextFontBold() As String
		Get
			Return Me._markertext_font_bold
		End Get
		Set(ByVal value As String)
			Me._markertext_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> <TBCategory("DataLabel")> Public Property MarkertextFontItalic() As String
		Get
			Return Me._markertext_font_italic
		End Get
		Set(ByVal value As String)
			Me._markertext_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> <TBCategory("DataLabel")> Public Property MarkertextFontUnderline() As String
		Get
			Return Me._markertext_font_underline
		End Get
		Set(ByVal value As String)
			Me._markertext_font_underline = value
		End Set
	End Property
	''' <summary>
	''' Returns Color.Empty on a new object.
	''' </summary>
	<Browsable(False), TBCategory("DataLabel")> Public Property MarkertextFontColor() As System.Drawing.Color
		Get
			Return Me._markertext_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._markertext_font_color = value
		End Set
	End Property
	''' <summary>
	''' No converter is attached, so any text is stored, and an empty string is what a new object
	''' returns.
	''' </summary>
	<Browsable(False)> <TBCategory("SliceLabel")> Public Property SliceLabelDigit() As String
		Get
			Return Me._slicelabel_digit
		End Get
		Set(ByVal value As String)
			Me._slicelabel_digit = value
		End Set
	End Property
	''' <summary>
	''' Starts as TrueEx text from the constructor, so slice labels are on by default while marker
	''' text is off.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> <TBCategory("SliceLabel")> Public Property SliceLabelVisible() As String
		Get
			Return Me._slicelabel_visible
		End Get
		Set(ByVal value As String)
			Me._slicelabel_visible = value
		End Set
	End Property

	''' <summary>
	''' Plain text with no converter. A new object returns an empty string.
	''' </summary>
	<Browsable(False), TBCategory("Title")> Public Property Title() As String
		Get
			Return Me._title
		End Get
		Set(ByVal value As String)
			Me._title = value
		End Set
	End Property
	''' <summary>
	''' Title font name, with FontList attached.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(FontList)), TBCategory("Title")> Public Property TitleFontName() As String
		Get
			Return Me._title_font
		End Get
		Set(ByVal value As String)
			Me._title_font = value
		End Set
	End Property
	''' <summary>
	''' Title font size as text, with FontSizeList attached.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(FontSizeList)), TBCategory("Title")> Public Property TitleFontSize() As String
		Get
			Return Me._title_font_size
		End Get
		Set(ByVal value As String)
			Me._title_font_size = value
		End Set
	End Property
	''' <summary>
	''' Starts as FalseEx text, like the title italic and underline flags.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Title")> Public Property TitleFontBold() As String
		Get
			Return Me._title_font_bold
		End Get
		Set(ByVal value As String)
			Me._title_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Title")> Public Property TitleFontItalic() As String
		Get
			Return Me._title_font_italic
		End Get
		Set(ByVal value As String)
			Me._title_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Title")> Public Property TitleFontUnderline() As String
		Get
			Return Me._title_font_underline
		End Get
		Set(ByVal value As String)
			Me._title_font_underline = value
		End Set
	End Property
	''' <summary>
	''' Returns Color.Empty until assigned.
	''' </summary>
	<Browsable(False), TBCategory("Title")> Public Property TitleFontColor() As System.Drawing.Color
		Get
			Return Me._title_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._title_font_color = value
		End Set
	End Property

	''' <summary>
	''' Legend font name, with FontList attached, under the Legend category like the rest of the
	''' legend group.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(FontList)), TBCategory("Legend")> Public Property LegendFontName() As String
		Get
			Return Me._legend_font
		End Get
		Set(ByVal value As String)
			Me._legend_font = value
		End Set
	End Property
	''' <summary>
	''' Legend font size as text, with FontSizeList attached.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(FontSizeList)), TBCategory("Legend")> Public Property LegendFontSize() As String
		Get
			Return Me._legend_font_size
		End Get
		Set(ByVal value As String)
			Me._legend_font_size = value
		End Set
	End Property
	''' <summary>
	''' Legend style flags all start as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Legend")> Public Property LegendFontBold() As String
		Get
			Return Me._legend_font_bold
		End Get
		Set(ByVal value As String)
			Me._legend_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Legend")> Public Property LegendFontItalic() As String
		Get
			Return Me._legend_font_italic
		End Get
		Set(ByVal value As String)
			Me._legend_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Legend")> Public Property LegendFontUnderline() As String
		Get
			Return Me._legend_font_underline
		End Get
		Set(ByVal value As String)
			Me._legend_font_underline = value
		End Set
	End Property
	<Browsable(False), TBCategory("Legend")> Public Property LegendFontColor() As System.Drawing.Color
		Get
			Return Me._legend_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._legend_font_color = value
		End Set
	End Property
	''' <summary>
	''' Starts as TrueEx text, so a new object has the legend shown.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList)), TBCategory("Legend")> Public Property LegendShow() As String
		Get
			Return Me._legend_show
		End Get
		Set(ByVal value As String)
			Me._legend_show = value
		End Set
	End Property
	''' <summary>
	''' Legend background colour, Color.Empty until assigned.
	''' </summary>
	<Browsable(False), TBCategory("Legend")> Public Property LegendBgColor() As System.Drawing.Color
		Get
			Return Me._legend_bg_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._legend_bg_color = value
		End Set
	End Property
	''' <summary>
	''' Legend border colour, Color.Empty until assigned.
	''' </summary>
	<Browsable(False), TBCategory("Legend")> Public Property LegendBorderColor() As System.Drawing.Color
		Get
			Return Me._legend_border_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._legend_border_color = value
		End Set
	End Property
	''' <summary>
	''' LegendLocalList is the attached converter. The getter returns Nothing on a new object
	''' because the backing field is never initialised.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(LegendLocalList)), TBCategory("Legend")> Public Property LegendLocation() As String
		Get
			Return Me._legend_location
		End Get
		Set(ByVal value As String)
			Me._legend_location = value
		End Set
	End Property
	''' <summary>
	''' These are the first of five free-text legend label slots, each an empty string until
	''' assigned.
	''' </summary>
	<Browsable(False), TBCategory("Legend")> Public Property LegendLabel1() As String
		Get
			Return Me._legend_label_1
		End Get
		Set(ByVal value As String)
			Me._legend_label_1 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Legend")> Public Property LegendLabel2() As String
		Get
			Return Me._legend_label_2
		End Get
		Set(ByVal value As String)
			Me._legend_label_2 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Legend")> Public Property LegendLabel3() As String
		Get
			Return Me._legend_label_3
		End Get
		Set(ByVal value As String)
			Me._legend_label_3 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Legend")> Public Property LegendLabel4() As String
		Get
			Return Me._legend_label_4
		End Get
		Set(ByVal value As String)
			Me._legend_label_4 = value
		End Set
	End Property
	''' <summary>
	''' This is the last legend label slot. There are no label slots for series 6 to 10.
	''' </summary>
	<Browsable(False), TBCategory("Legend")> Public Property LegendLabel5() As String
		Get
			Return Me._legend_label_5
		End Get
		Set(ByVal value As String)
			Me._legend_label_5 = value
		End Set
	End Property

	''' <summary>
	''' Background colour is grouped with the series colours under the Color category.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property BgColor() As System.Drawing.Color
		Get
			Return Me._bg_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._bg_color = value
		End Set
	End Property
	''' <summary>
	''' Plot-area colour, Color.Empty until assigned.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property PlotColor() As System.Drawing.Color
		Get
			Return Me._plot_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._plot_color = value
		End Set
	End Property
	''' <summary>
	''' Shares _data_color_1 with StockColor, so setting either property changes what both return.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property DataColor1() As System.Drawing.Color
		Get
			Return Me._data_color_1
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_1 = value
		End Set
	End Property
	''' <summary>
	''' Slots 2 to 10 each have their own field and no alias.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property DataColor2() As System.Drawing.Color
		Get
			Return Me._data_color_2
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_2 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor3() As System.Drawing.Color
		Get
			Return Me._data_color_3
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_3 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor4() As System.Drawing.Color
		Get
			Return Me._data_color_4
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_4 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor5() As System.Drawing.Color
		Get
			Return Me._data_color_5
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_5 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor6() As System.Drawing.Color
		Get
			Return Me._data_color_6
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_6 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor7() As System.Drawing.Color
		Get
			Return Me._data_color_7
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_7 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor8() As System.Drawing.Color
		Get
			Return Me._data_color_8
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_8 = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property DataColor9() As System.Drawing.Color
		Get
			Return Me._data_color_9
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_9 = value
		End Set
	End Property
	''' <summary>
	''' This is the tenth and last series colour slot.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property DataColor10() As System.Drawing.Color
		Get
			Return Me._data_color_10
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_10 = value
		End Set
	End Property
	''' <summary>
	''' Backed by _data_settoY2_1. For all ten slots, the number in the property name matches the
	''' field suffix.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData1() As String
		Get
			Return Me._data_settoY2_1
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_1 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData2() As String
		Get
			Return Me._data_settoY2_2
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_2 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData3() As String
		Get
			Return Me._data_settoY2_3
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_3 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData4() As String
		Get
			Return Me._data_settoY2_4
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_4 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData5() As String
		Get
			Return Me._data_settoY2_5
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_5 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData6() As String
		Get
			Return Me._data_settoY2_6
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_6 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData7() As String
		Get
			Return Me._data_settoY2_7
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_7 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData8() As String
		Get
			Return Me._data_settoY2_8
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_8 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData9() As String
		Get
			Return Me._data_settoY2_9
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_9 = value
		End Set
	End Property
	''' <summary>
	''' This is the tenth and last axis assignment slot.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(AssignAxisList)), TBCategory("AssignToAxis")> Public Property AssignToAxisData10() As String
		Get
			Return Me._data_settoY2_10
		End Get
		Set(ByVal value As String)
			Me._data_settoY2_10 = value
		End Set
	End Property

	''' <summary>
	''' The X-axis, Y-axis, secondary-axis, label, pie label, slice label font and combination
	''' properties carry no TBCategory attribute. Their font name and size properties carry no
	''' converter, unlike the title, legend and marker text groups.
	''' </summary>
	<Browsable(False)> Public Property XAxisTitle() As String
		Get
			Return Me._xaxis_title
		End Get
		Set(ByVal value As String)
			Me._xaxis_title = value
		End Set
	End Property
	''' <summary>
	''' No FontList converter is attached, so any string is stored as the name.
	''' </summary>
	<Browsable(False)> Public Property XAxisTitleFontName() As String
		Get
			Return Me._xaxis_title_font
		End Get
		Set(ByVal value As String)
			Me._xaxis_title_font = value
		End Set
	End Property
	''' <summary>
	''' Size is plain text with no FontSizeList converter attached.
	''' </summary>
	<Browsable(False)> Public Property XAxisTitleFontSize() As String
		Get
			Return Me._xaxis_title_font_size
		End Get
		Set(ByVal value As String)
			Me._xaxis_title_font_size = value
		End Set
	End Property
	''' <summary>
	''' X-axis style flags start as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property XAxisTitleFontBold() As String
		Get
			Return Me._xaxis_title_font_bold
		End Get
		Set(ByVal value As String)
			Me._xaxis_title_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property XAxisTitleFontItalic() As String
		Get
			Return Me._xaxis_title_font_italic
		End Get
		Set(ByVal value As String)
			Me._xaxis_title_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property XAxisTitleFontUnderline() As String
		Get
			Return Me._xaxis_title_font_underline
		End Get
		Set(ByVal value As String)
			Me._xaxis_title_font_underline = value
		End Set
	End Property
	''' <summary>
	''' Returns Color.Empty until assigned.
	''' </summary>
	<Browsable(False)> Public Property XAxisTitleFontColor() As System.Drawing.Color
		Get
			Return Me._xaxis_title_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._xaxis_title_font_color = value
		End Set
	End Property
	''' <summary>
	''' Y-axis title text, empty on a new object.
	''' </summary>
	<Browsable(False)> Public Property YAxisTitle() As String
		Get
			Return Me._yaxis_title
		End Get
		Set(ByVal value As String)
			Me._yaxis_title = value
		End Set
	End Property
	<Browsable(False)> Public Property YAxisTitleFontName() As String
		Get
			Return Me._yaxis_title_font
		End Get
		Set(ByVal value As String)
			Me._yaxis_title_font = value
		End Set
	End Property
	<Browsable(False)> Public Property YAxisTitleFontSize() As String
		Get
			Return Me._yaxis_title_font_size
		End Get
		Set(ByVal value As String)
			Me._yaxis_title_font_size = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property YAxisTitleFontBold() As String
		Get
			Return Me._yaxis_title_font_bold
		End Get
		Set(ByVal value As String)
			Me._yaxis_title_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property YAxisTitleFontItalic() As String
		Get
			Return Me._yaxis_title_font_italic
		End Get
		Set(ByVal value As String)
			Me._yaxis_title_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property YAxisTitleFontUnderline() As String
		Get
			Return Me._yaxis_title_font_underline
		End Get
		Set(ByVal value As String)
			Me._yaxis_title_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property YAxisTitleFontColor() As System.Drawing.Color
		Get
			Return Me._yaxis_title_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._yaxis_title_font_color = value
		End Set
	End Property
	''' <summary>
	''' The label font group for the Y axis is independent of its title font group, so changing one
	''' leaves the other as it was.
	''' </summary>
	<Browsable(False)> Public Property YAxisLabelFontName() As String
		Get
			Return Me._yaxis_label_font
		End Get
		Set(ByVal value As String)
			Me._yaxis_label_font = value
		End Set
	End Property
	<Browsable(False)> Public Property YAxisLabelFontSize() As String
		Get
			Return Me._yaxis_label_font_size
		End Get
		Set(ByVal value As String)
			Me._yaxis_label_font_size = value
		End Set
	End Property
	''' <summary>
	''' Y-axis label style flags start as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property YAxisLabelFontBold() As String
		Get
			Return Me._yaxis_label_font_bold
		End Get
		Set(ByVal value As String)
			Me._yaxis_label_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property YAxisLabelFontItalic() As String
		Get
			Return Me._yaxis_label_font_italic
		End Get
		Set(ByVal value As String)
			Me._yaxis_label_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property YAxisLabelFontUnderline() As String
		Get
			Return Me._yaxis_label_font_underline
		End Get
		Set(ByVal value As String)
			Me._yaxis_label_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property YAxisLabelFontColor() As System.Drawing.Color
		Get
			Return Me._yaxis_label_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._yaxis_label_font_color = value
		End Set
	End Property
	''' <summary>
	''' Secondary-axis title text, empty on a new object.
	''' </summary>
	<Browsable(False)> Public Property Y2AxisTitle() As String
		Get
			Return Me._y2axis_title
		End Get
		Set(ByVal value As String)
			Me._y2axis_title = value
		End Set
	End Property
	<Browsable(False)> Public Property Y2AxisTitleFontName() As String
		Get
			Return Me._y2axis_title_font
		End Get
		Set(ByVal value As String)
			Me._y2axis_title_font = value
		End Set
	End Property
	<Browsable(False)> Public Property Y2AxisTitleFontSize() As String
		Get
			Return Me._y2axis_title_font_size
		End Get
		Set(ByVal value As String)
			Me._y2axis_title_font_size = value
		End Set
	End Property
	''' <summary>
	''' Returns an empty string on a new object, since the constructor seeds no secondary-axis style
	''' flags.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisTitleFontBold() As String
		Get
			Return Me._y2axis_title_font_bold
		End Get
		Set(ByVal value As String)
			Me._y2axis_title_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisTitleFontItalic() As String
		Get
			Return Me._y2axis_title_font_italic
		End Get
		Set(ByVal value As String)
			Me._y2axis_title_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisTitleFontUnderline() As String
		Get
			Return Me._y2axis_title_font_underline
		End Get
		Set(ByVal value As String)
			Me._y2axis_title_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property Y2AxisTitleFontColor() As System.Drawing.Color
		Get
			Return Me._y2axis_title_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._y2axis_title_font_color = value
		End Set
	End Property
	<Browsable(False)> Public Property Y2AxisLabelFontName() As String
		Get
			Return Me._y2axis_label_font
		End Get
		Set(ByVal value As String)
			Me._y2axis_label_font = value
		End Set
	End Property
	<Browsable(False)> Public Property Y2AxisLabelFontSize() As String
		Get
			Return Me._y2axis_label_font_size
		End Get
		Set(ByVal value As String)
			Me._y2axis_label_font_size = value
		End Set
	End Property
	''' <summary>
	''' Like the secondary-axis title flags, the three label style flags start empty.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisLabelFontBold() As String
		Get
			Return Me._y2axis_label_font_bold
		End Get
		Set(ByVal value As String)
			Me._y2axis_label_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisLabelFontItalic() As String
		Get
			Return Me._y2axis_label_font_italic
		End Get
		Set(ByVal value As String)
			Me._y2axis_label_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property Y2AxisLabelFontUnderline() As String
		Get
			Return Me._y2axis_label_font_underline
		End Get
		Set(ByVal value As String)
			Me._y2axis_label_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property Y2AxisLabelFontColor() As System.Drawing.Color
		Get
			Return Me._y2axis_label_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._y2axis_label_font_color = value
		End Set
	End Property
	''' <summary>
	''' General label font name, with no converter and no category attached.
	''' </summary>
	<Browsable(False)> Public Property LabelFontName() As String
		Get
			Return Me._label_font
		End Get
		Set(ByVal value As String)
			Me._label_font = value
		End Set
	End Property
	<Browsable(False)> Public Property LabelFontSize() As String
		Get
			Return Me._label_font_size
		End Get
		Set(ByVal value As String)
			Me._label_font_size = value
		End Set
	End Property
	''' <summary>
	''' Starts as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property LabelFontBold() As String
		Get
			Return Me._label_font_bold
		End Get
		Set(ByVal value As String)
			Me._label_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property LabelFontItalic() As String
		Get
			Return Me._label_font_italic
		End Get
		Set(ByVal value As String)
			Me._label_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property LabelFontUnderline() As String
		Get
			Return Me._label_font_underline
		End Get
		Set(ByVal value As String)
			Me._label_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property LabelFontColor() As System.Drawing.Color
		Get
			Return Me._label_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._label_font_color = value
		End Set
	End Property
	''' <summary>
	''' Pie label font name, empty on a new object.
	''' </summary>
	<Browsable(False)> Public Property PieLabelFontName() As String
		Get
			Return Me._pielabel_font
		End Get
		Set(ByVal value As String)
			Me._pielabel_font = value
		End Set
	End Property
	<Browsable(False)> Public Property PieLabelFontSize() As String
		Get
			Return Me._pielabel_font_size
		End Get
		Set(ByVal value As String)
			Me._pielabel_font_size = value
		End Set
	End Property
	''' <summary>
	''' Pie label style flags start as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property PieLabelFontBold() As String
		Get
			Return Me._pielabel_font_bold
		End Get
		Set(ByVal value As String)
			Me._pielabel_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property PieLabelFontItalic() As String
		Get
			Return Me._pielabel_font_italic
		End Get
		Set(ByVal value As String)
			Me._pielabel_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property PieLabelFontUnderline() As String
		Get
			Return Me._pielabel_font_underline
		End Get
		Set(ByVal value As String)
			Me._pielabel_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property PieLabelFontColor() As System.Drawing.Color
		Get
			Return Me._pielabel_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._pielabel_font_color = value
		End Set
	End Property
	''' <summary>
	''' Slice label font settings carry no SliceLabel category, unlike SliceLabelVisible and
	''' SliceLabelDigit.
	''' </summary>
	<Browsable(False)> Public Property SliceLabelFontName() As String
		Get
			Return Me._slicelabel_font
		End Get
		Set(ByVal value As String)
			Me._slicelabel_font = value
		End Set
	End Property
	<Browsable(False)> Public Property SliceLabelFontSize() As String
		Get
			Return Me._slicelabel_font_size
		End Get
		Set(ByVal value As String)
			Me._slicelabel_font_size = value
		End Set
	End Property
	''' <summary>
	''' Slice label style flags start as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property SliceLabelFontBold() As String
		Get
			Return Me._slicelabel_font_bold
		End Get
		Set(ByVal value As String)
			Me._slicelabel_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property SliceLabelFontItalic() As String
		Get
			Return Me._slicelabel_font_italic
		End Get
		Set(ByVal value As String)
			Me._slicelabel_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property SliceLabelFontUnderline() As String
		Get
			Return Me._slicelabel_font_underline
		End Get
		Set(ByVal value As String)
			Me._slicelabel_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property SliceLabelFontColor() As System.Drawing.Color
		Get
			Return Me._slicelabel_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._slicelabel_font_color = value
		End Set
	End Property
	''' <summary>
	''' Starts as the CombinationTypeList text for Bar. The setter takes any string, with no
	''' converter or check.
	''' </summary>
	<Browsable(False)> Public Property CombinationType1() As String
		Get
			Return Me._cb_type_1
		End Get
		Set(ByVal value As String)
			Me._cb_type_1 = value
		End Set
	End Property
	''' <summary>
	''' Starts as the CombinationTypeList text for Line.
	''' </summary>
	<Browsable(False)> Public Property CombinationType2() As String
		Get
			Return Me._cb_type_2
		End Get
		Set(ByVal value As String)
			Me._cb_type_2 = value
		End Set
	End Property
	''' <summary>
	''' Starts as the CombinationTypeList text for Area.
	''' </summary>
	<Browsable(False)> Public Property CombinationType3() As String
		Get
			Return Me._cb_type_3
		End Get
		Set(ByVal value As String)
			Me._cb_type_3 = value
		End Set
	End Property

	''' <summary>
	''' Rising and falling colours have their own fields, separate from the series colour slots.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property StockRisingColor() As System.Drawing.Color
		Get
			Return Me._stock_rising_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._stock_rising_color = value
		End Set
	End Property
	<Browsable(False), TBCategory("Color")> Public Property StockFallingColor() As System.Drawing.Color
		Get
			Return Me._stock_falling_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._stock_falling_color = value
		End Set
	End Property
	''' <summary>
	''' StockColor has no field of its own. It reads and writes _data_color_1, so it always equals
	''' DataColor1, and assigning either overwrites the other.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property StockColor() As System.Drawing.Color
		Get
			Return Me._data_color_1
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._data_color_1 = value
		End Set
	End Property
	''' <summary>
	''' Volume colour, Color.Empty until assigned.
	''' </summary>
	<Browsable(False), TBCategory("Color")> Public Property VolumeColor() As System.Drawing.Color
		Get
			Return Me._volume_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._volume_color = value
		End Set
	End Property
	''' <summary>
	''' Backed by the _volume_y_font field group, which is named differently from the property.
	''' </summary>
	<Browsable(False)> Public Property VolumeLabelFontName() As String
		Get
			Return Me._volume_y_font
		End Get
		Set(ByVal value As String)
			Me._volume_y_font = value
		End Set
	End Property
	<Browsable(False)> Public Property VolumeLabelFontSize() As String
		Get
			Return Me._volume_y_font_size
		End Get
		Set(ByVal value As String)
			Me._volume_y_font_size = value
		End Set
	End Property
	''' <summary>
	''' Volume style flags start as FalseEx text.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property VolumeLabelFontBold() As String
		Get
			Return Me._volume_y_font_bold
		End Get
		Set(ByVal value As String)
			Me._volume_y_font_bold = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property VolumeLabelFontItalic() As String
		Get
			Return Me._volume_y_font_italic
		End Get
		Set(ByVal value As String)
			Me._volume_y_font_italic = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(BooleanExList))> Public Property VolumeLabelFontUnderline() As String
		Get
			Return Me._volume_y_font_underline
		End Get
		Set(ByVal value As String)
			Me._volume_y_font_underline = value
		End Set
	End Property
	<Browsable(False)> Public Property VolumeLabelFontColor() As System.Drawing.Color
		Get
			Return Me._volume_y_font_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._volume_y_font_color = value
		End Set
	End Property

	''' <summary>
	''' Stored as text with no numeric or ordering check against Min.
	''' </summary>
	<Browsable(False)> Public Property Max() As String
		Get
			Return Me._max
		End Get
		Set(ByVal value As String)
			Me._max = value
		End Set
	End Property
	''' <summary>
	''' Stored as text. An empty string is what a new object returns.
	''' </summary>
	<Browsable(False)> Public Property Min() As String
		Get
			Return Me._min
		End Get
		Set(ByVal value As String)
			Me._min = value
		End Set
	End Property
	''' <summary>
	''' Free text with no converter attached, and empty on a new object.
	''' </summary>
	<Browsable(False)> Public Property IndicatorType() As String
		Get
			Return Me._indicator_type
		End Get
		Set(ByVal value As String)
			Me._indicator_type = value
		End Set
	End Property
	''' <summary>
	''' Indicator colour, Color.Empty until assigned.
	''' </summary>
	<Browsable(False)> Public Property IndicatorColor() As System.Drawing.Color
		Get
			Return Me._indicator_color
		End Get
		Set(ByVal value As System.Drawing.Color)
			Me._indicator_color = value
		End Set
	End Property
	''' <summary>
	''' LineStyleList is the attached converter, under the Linestyle category. The setter still
	''' accepts any string.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData1() As String
		Get
			Return Me._data_linestyle_1
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_1 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData2() As String
		Get
			Return Me._data_linestyle_2
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_2 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData3() As String
		Get
			Return Me._data_linestyle_3
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_3 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData4() As String
		Get
			Return Me._data_linestyle_4
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_4 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData5() As String
		Get
			Return Me._data_linestyle_5
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_5 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData6() As String
		Get
			Return Me._data_linestyle_6
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_6 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData7() As String
		Get
			Return Me._data_linestyle_7
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_7 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData8() As String
		Get
			Return Me._data_linestyle_8
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_8 = value
		End Set
	End Property
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData9() As String
		Get
			Return Me._data_linestyle_9
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_9 = value
		End Set
	End Property
	''' <summary>
	''' This is the tenth and last line style slot.
	''' </summary>
	<Browsable(False), TypeConverter(GetType(LineStyleList)), TBCategory("Linestyle")> Public Property LineStyleData10() As String
		Get
			Return Me._data_linestyle_10
		End Get
		Set(ByVal value As String)
			Me._data_linestyle_10 = value
		End Set
	End Property
	''' <summary>
	''' Seeds defaults in two passes. The first fills the combination slots from
	''' CombinationTypeList, and the second writes BooleanExList text into the flag fields. Fields
	''' it does not touch keep their initializer values: empty strings, Color.Empty, and Nothing for
	''' the legend location.
	''' </summary>
	Public Sub New()
		' The combination slots are assigned through the properties. Because those setters only
		' store the value, this has the same effect as writing _cb_type_1 to _cb_type_3 directly.
		Dim lis As CombinationTypeList = New CombinationTypeList
		Me.CombinationType1 = lis.getText(CombinationType.Bar)
		Me.CombinationType2 = lis.getText(CombinationType.Line)
		Me.CombinationType3 = lis.getText(CombinationType.Area)

		' The true and false texts are fetched once and reused, so every seeded flag holds the
		' same two strings that BooleanExList itself produces.
		Dim steps As BooleanExList = New BooleanExList
		Dim strfalse As String = steps.getText(BooleanEx.FalseEx)
		Dim strtrue As String = steps.getText(BooleanEx.TrueEx)
		' 3D and gradient default to on.
		Me._3d = strtrue
		Me._gradient = strtrue
		' Style flags for the title, X-axis, Y-axis title and label, general label, legend, pie
		' label, slice label and volume groups default to off. The marker text and secondary-axis
		' style flags are not in this list.
		Me._title_font_bold = strfalse
		Me._title_font_italic = strfalse
		Me._title_font_underline = strfalse
		Me._xaxis_title_font_bold = strfalse
		Me._xaxis_title_font_italic = strfalse
		Me._xaxis_title_font_underline = strfalse
		Me._yaxis_title_font_bold = strfalse
		Me._yaxis_title_font_italic = strfalse
		Me._yaxis_title_font_underline = strfalse
		Me._yaxis_label_font_bold = strfalse
		Me._yaxis_label_font_italic = strfalse
		Me._yaxis_label_font_underline = strfalse
		Me._label_font_bold = strfalse
		Me._label_font_italic = strfalse
		Me._label_font_underline = strfalse
		' The legend defaults to shown.
		Me._legend_show = strtrue
		Me._legend_font_bold = strfalse
		Me._legend_font_italic = strfalse
		Me._legend_font_underline = strfalse
		Me._pielabel_font_bold = strfalse
		Me._pielabel_font_italic = strfalse
		Me._pielabel_font_underline = strfalse
		Me._slicelabel_font_bold = strfalse
		Me._slicelabel_font_italic = strfalse
		Me._slicelabel_font_underline = strfalse
		Me._volume_y_font_bold = strfalse
		Me._volume_y_font_italic = strfalse
		Me._volume_y_font_underline = strfalse
		' Marker text defaults to hidden and slice labels to visible.
		Me._markertext_visible = strfalse
		Me._slicelabel_visible = strtrue
	End Sub

End Class
