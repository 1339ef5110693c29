' Presents gauge chart settings to a property grid. Max, Min, BgColor and PlotColor are
' re-declared as browsable properties that only read and write the matching ChartProperties
' members, and TBCategory("Color") tags the two colors. The dial subclass adds IndicatorType in
' the same way.
Option Explicit On

Public Class ChartGaugeProperty : Inherits ChartProperties
    Private _max As String
    ''' <summary>
    ''' The value lives in the base class, and this declaration only controls how the property is
    ''' shown.
    ''' </summary>
    <System.ComponentModel.Browsable(True)> _
    Public Property Max() As String
        Get
            Return MyBase.Max
        End Get
        Set(ByVal value As String)
            MyBase.Max = value
        End Set
    End Property
    Private _min As String
    <System.ComponentModel.Browsable(True)> _
    Public Property Min() As String
        Get
            Return MyBase.Min
        End Get
        Set(ByVal value As String)
            MyBase.Min = value
        End Set
    End Property
    Private _bg_color As System.Drawing.Color
    <System.ComponentModel.Browsable(True)> _
    <TBCategory("Color")> _
    Public Property BgColor() As System.Drawing.Color
        Get
            Return MyBase.BgColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.BgColor = value
        End Set
    End Property
    Private _plot_color As System.Drawing.Color
    <TBCategory("Color")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property PlotColor() As System.Drawing.Color
        Get
            Return MyBase.PlotColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            MyBase.PlotColor = value
        End Set
    End Property
End Class

Public Class ChartGaugePropertyDial : Inherits ChartGaugeProperty
    Private _indicator_type As String
    ''' <summary>
    ''' The grid uses IndicatorTypeList as this property's type converter. The edited string is
    ''' stored unchanged in the base IndicatorType.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(IndicatorTypeList)), _
     System.ComponentModel.Browsable(True)> _
    Public Property IndicatorType() As String
        Get
            Return MyBase.IndicatorType
        End Get
        Set(ByVal value As String)
            MyBase.IndicatorType = value
        End Set
    End Property
End Class
