' Two string converters give a property grid fixed drop-down lists of translated text for line
' style and data label location, and convert between that text and enum values. Each constructor
' fills a string array through PropertyTranslation, and the array index is also the enum's integer
' value. Because of this, each array's order must match its enum's member order below.
Imports System.ComponentModel
Imports TalmeTix

Public Class LineStyleList

    Inherits StringConverter

    ''' <summary>
    ''' Display texts indexed by LineStyles value; only entry 0, paired with STYLE_DEFAULT, is not
    ''' translated.
    ''' </summary>
    Private Ports() As String

    ' Set the IsStandardValuesSupported property to True 
    ' to indicate that the object supports a standard  
    ' set of values  to choose from. 
    Public Overrides Function GetStandardValuesSupported( _
        ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function

    ''' <summary>
    ''' Returning True makes the list exclusive, so the grid accepts only a listed string, not free
    ''' text.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive( _
        ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function

    Public Overrides Function GetStandardValues( _
        ByVal context As ITypeDescriptorContext) As StandardValuesCollection

        Return New StandardValuesCollection(Ports)

    End Function

    Public Sub New()

        Dim a, b As Int32

        b = 3

        ' With b = 3, ReDim gives four slots, 0 through 3, one per LineStyles member.
        ReDim Ports(b)
        Dim t As New PropertyTranslation
        Ports(0) = ""
        Ports(1) = t.getTrs("curveline")
        Ports(2) = t.getTrs("steppedline")
        Ports(3) = t.getTrs("centerdsteppedline")

    End Sub

    Public Function getID(ByVal pStr As String) As DormeLin.LineStyles
        Dim a, b As Integer
        b = Ports.Length - 1
        ' This is a linear scan, and the first match wins; for example, the translated
        ' "steppedline" text sits at index 2 and returns STYLE_MT_STEPPED_LINE.
        For a = 0 To b
            If Ports(a) = pStr Then
                Return CType(a, LineStyles)
            End If
        Next
        ' Text that matches no entry falls back to the default style.
        Return LineStyles.STYLE_DEFAULT
    End Function

    Public Function getText(ByVal pb As DormeLin.LineStyles) As Object
        ' The enum value is used directly as the index, so a value outside 0–3 raises
        ' IndexOutOfRangeException.
        Return Ports(CType(pb, Integer))
    End Function

End Class

Public Class DataLabelLocationList

    Inherits StringConverter

    Private Vals() As String

    ' Set the IsStandardValuesSupported property to True 
    ' to indicate that the object supports a standard  
    ' set of values  to choose from. 
    Public Overrides Function GetStandardValuesSupported( _
        ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function

    Public Overrides Function GetStandardValuesExclusive( _
        ByVal context As ITypeDescriptorContext) As Boolean

        Return True

    End Function

    Public Overrides Function GetStandardValues( _
        ByVal context As ITypeDescriptorContext) As StandardValuesCollection

        Return New StandardValuesCollection(Vals)

    End Function

    Public Sub New()
        Dim a, b As Int32

        b = 4

        ' With b = 4, ReDim gives five slots, 0 through 4, matching DataLabelLocation's explicit
        ' values.
        ReDim Vals(b)
        Dim t As New PropertyTranslation
        Vals(0) = t.getTrs("outsidemax")
        Vals(1) = t.getTrs("onmaxedge")
        Vals(2) = t.getTrs("insidemax")
        Vals(3) = t.getTrs("insidemin")
        Vals(4) = t.getTrs("center")

    End Sub

    Public Function getID(ByVal pStr As String) As DormeLin.DataLabelLocation
        Dim a, b As Integer
        b = Vals.Length - 1
        For a = 0 To b
            If Vals(a) = pStr Then
                Return CType(a, DataLabelLocation)
            End If
        Next
        ' Unmatched text falls back to index 0's value.
        Return DataLabelLocation.MTP_OUTSIDE_MAX
    End Function

    Public Function getText(ByVal pll As DormeLin.DataLabelLocation) As Object
        Return Vals(CType(pll, Integer))
    End Function

End Class


Public Enum AssignAxis
    Y1
    Y2
End Enum

Public Enum BooleanEx
    TrueEx
    FalseEx
End Enum

Public Enum CombinationType
    Bar
    Line
    Area
End Enum

''' <summary>
''' These explicit values 0–4 are the indices into DataLabelLocationList's array.
''' </summary>
Public Enum DataLabelLocation
    MTP_OUTSIDE_MAX = 0
    MTP_ON_MAXEDGE = 1
    MTP_INSIDE_MAX = 2
    MTP_INSIDE_MIN = 3
    MTP_CENTER = 4
End Enum

Public Enum GaugeIndicatorType
    TYPE_LINE
    TYPE_NEEDLE
    TYPE_FILL
End Enum

Public Enum LegendLocation
    Automatic
    Top
    Bottom
    Left
    Right
End Enum

''' <summary>
''' Declaration order gives the values 0–3 that index LineStyleList's array.
''' </summary>
Public Enum LineStyles
    STYLE_DEFAULT
    STYLE_MT_CURVE_LINE
    STYLE_MT_STEPPED_LINE
    STYLE_MT_CENTERED_STEPPED_LINE
End Enum
