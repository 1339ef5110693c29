Option Explicit On

''' <summary>
''' Gauge range and colours shown in the property editor. Max and Min are plain text, so nothing
''' here checks that they are numeric or that Min is below Max.
''' </summary>
Public Class ChartGaugeProperty : Inherits ChartProperties
    Private _max As String
    <System.ComponentModel.Browsable(True)> _
    Public Property Max() As String
        Get
            Return _max
        End Get
        Set(ByVal value As String)
            _max = value
        End Set
    End Property
    Private _min As String
    <System.ComponentModel.Browsable(True)> _
    Public Property Min() As String
        Get
            Return _min
        End Get
        Set(ByVal value As String)
            _min = value
        End Set
    End Property
    ''' <summary>
    ''' Color is a value type, so an unset colour stays Color.Empty rather than Nothing.
    ''' </summary>
    Private _bg_color As System.Drawing.Color
    <System.ComponentModel.Browsable(True)> _
    <TalmeTix.TBCategory("Color")> _
    Public Property BgColor() As System.Drawing.Color
        Get
            Return _bg_color
        End Get
        Set(ByVal value As System.Drawing.Color)
            _bg_color = value
        End Set
    End Property
    Private _plot_color As System.Drawing.Color
    <TalmeTix.TBCategory("Color")> _
    <System.ComponentModel.Browsable(True)> _
    Public Property PlotColor() As System.Drawing.Color
        Get
            Return _plot_color
        End Get
        Set(ByVal value As System.Drawing.Color)
            _plot_color = value
        End Set
    End Property
End Class

''' <summary>
''' Dial gauges add only the indicator choice to the shared gauge settings.
''' </summary>
Public Class ChartGaugePropertyDial : Inherits ChartGaugeProperty
    Private _indicator_type As String
    ''' <summary>
    ''' The editor takes its indicator choices from IndicatorTypeList, but the setter itself accepts
    ''' any string.
    ''' </summary>
    <System.ComponentModel.TypeConverter(GetType(IndicatorTypeList)), _
     System.ComponentModel.Browsable(True)> _
    Public Property IndicatorType() As String
        Get
            Return _indicator_type
        End Get
        Set(ByVal value As String)
            _indicator_type = value
        End Set
    End Property
End Class
