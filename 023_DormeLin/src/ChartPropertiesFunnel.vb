' Stores funnel-chart settings as plain properties over fields this class does not declare: a 3-D
' flag, a gradient flag, five legend labels, a plot colour and five data colours. It inherits
' ChartChartProperty directly, not ChartPropertiesBar, so none of the bar data-label, axis or
' label properties are part of it. Every property here is marked Browsable(False), so none of its
' own settings show in a property grid and all of them must be set from code. The numbered labels
' and colours are separate fields with no array or count tying them together.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class ChartPropertiesFunnel
    Inherits ChartChartProperty

    ''' <summary>
    ''' The 3-D and gradient switches are strings shown with BooleanExList; nothing here turns them
    ''' into Boolean values.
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

    ''' <summary>
    ''' Gradient is stored apart from Is3d, so the two flags can be set in any combination.
    ''' </summary>
    <TypeConverter(GetType(BooleanExList)), Browsable(False)> _
    Public Property Gradient() As String
        Get
            Return _gradient
        End Get
        Set(ByVal Value As String)
            _gradient = Value
        End Set
    End Property

    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendLabel1() As String
        Get
            ' The five legend labels are fixed slots in separate fields; an unused slot simply
            ' keeps whatever value it already holds.
            Return _legend_label_1
        End Get
        Set(ByVal Value As String)
            _legend_label_1 = Value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendLabel2() As String
        Get
            Return _legend_label_2
        End Get
        Set(ByVal Value As String)
            _legend_label_2 = Value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendLabel3() As String
        Get
            Return _legend_label_3
        End Get
        Set(ByVal Value As String)
            _legend_label_3 = Value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendLabel4() As String
        Get
            Return _legend_label_4
        End Get
        Set(ByVal Value As String)
            _legend_label_4 = Value
        End Set
    End Property
    <TBCategory("Legend"), Browsable(False)> _
    Public Property LegendLabel5() As String
        Get
            Return _legend_label_5
        End Get
        Set(ByVal Value As String)
            _legend_label_5 = Value
        End Set
    End Property

    '-colour
    <TBCategory("Color"), Browsable(False)> _
    Public Property PlotColor() As Color
        Get
            ' PlotColor is separate from the five data colours, so setting it does not change any
            ' of them.
            Return _plot_color
        End Get
        Set(ByVal Value As Color)
            _plot_color = Value
        End Set
    End Property
    ''' <summary>
    ''' Each data colour is its own Color field; there is no check that matches how many are set to
    ''' the five legend labels.
    ''' </summary>
    <TBCategory("Color"), Browsable(False)> _
    Public Property DataColor1() As Color
        Get
            Return _data_color_1
        End Get
        Set(ByVal Value As Color)
            _data_color_1 = Value
        End Set
    End Property
    <TBCategory("Color"), Browsable(False)> _
    Public Property DataColor2() As Color
        Get
            Return _data_color_2
        End Get
        Set(ByVal Value As Color)
            _data_color_2 = Value
        End Set
    End Property
    <TBCategory("Color"), Browsable(False)> _
    Public Property DataColor3() As Color
        Get
            Return _data_color_3
        End Get
        Set(ByVal Value As Color)
            _data_color_3 = Value
        End Set
    End Property
    <TBCategory("Color"), Browsable(False)> _
    Public Property DataColor4() As Color
        Get
            Return _data_color_4
        End Get
        Set(ByVal Value As Color)
            _data_color_4 = Value
        End Set
    End Property
    <TBCategory("Color"), Browsable(False)> _
    Public Property DataColor5() As Color
        Get
            Return _data_color_5
        End Get
        Set(ByVal Value As Color)
            _data_color_5 = Value
        End Set
    End Property

End Class
