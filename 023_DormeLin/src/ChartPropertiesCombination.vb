' Adds three chart-type selectors to the bar-chart settings, using CombinationTypeList to offer
' choices in a property grid. Each value is a string stored in its own field, and every
' data-label, axis and label property inherited from ChartPropertiesBar stays visible.
Option Strict Off
Option Explicit On

Imports System.ComponentModel

Public Class ChartPropertiesCombination
    Inherits ChartPropertiesBar

    '---------------------------------------------
    '-chart type
    <TBCategory("CombinationChart"), TypeConverter(GetType(CombinationTypeList)), Browsable(True)> _
    Public Property CombinationType1() As String
        Get
            ' The type is stored as a string; CombinationTypeList limits only the grid's choices,
            ' not what code can set.
            Return _cb_type_1
        End Get
        Set(ByVal Value As String)
            _cb_type_1 = Value
        End Set
    End Property

    ''' <summary>
    ''' This selector has the same converter and storage pattern as the first one but uses its own
    ''' field.
    ''' </summary>
    <TBCategory("CombinationChart"), TypeConverter(GetType(CombinationTypeList)), Browsable(True)> _
    Public Property CombinationType2() As String
        Get
            Return _cb_type_2
        End Get
        Set(ByVal Value As String)
            _cb_type_2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The third selector is independent of the other two, so two or all three may hold the same
    ''' type.
    ''' </summary>
    <TBCategory("CombinationChart"), TypeConverter(GetType(CombinationTypeList)), Browsable(True)> _
    Public Property CombinationType3() As String
        Get
            Return _cb_type_3
        End Get
        Set(ByVal Value As String)
            _cb_type_3 = Value
        End Set
    End Property

End Class
