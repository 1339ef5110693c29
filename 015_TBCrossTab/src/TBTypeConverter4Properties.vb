' Supplies the property-grid support for the cross-tab options. One converter wraps every property
' in a descriptor that shows a translated display name, and string converters offer drop-down
' values for fonts, font sizes, number formats, aggregations, sort options, row layouts and
' true/false. The crosstab and Boolean lists build their entries from translation keys in their
' constructors and keep them in an array whose index is the ID. getID and getText convert between
' a displayed text and that index, which is how stored property texts become the numeric settings
' the template engine reads.
Imports System.ComponentModel

''' <summary>
''' Attached to the property classes, so the grid asks this converter for their properties.
''' </summary>
Public Class TBTypeConverter4Properties
    Inherits TypeConverter

    Private _pt As New PropertyTranslation

    ''' <summary>
    ''' Returning True makes the grid call GetProperties below to build the property list.
    ''' </summary>
    Public Overrides Function GetPropertiesSupported(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function


    ' Override the GetProperties method of the base class.
    Public Overrides Function _
        GetProperties(ByVal Context As System.ComponentModel.ITypeDescriptorContext, _
                       ByVal Value As Object, ByVal attributes() As System.Attribute) _
                       As System.ComponentModel.PropertyDescriptorCollection


        ' Get the collection of properties.
        Dim baseProps As PropertyDescriptorCollection = _
           TypeDescriptor.GetProperties(Value, attributes, True)
        baseProps.Sort()

        ' Create the collection with PropertyDescriptor objects.
        Dim customProps As New _
              PropertyDescriptorCollection(Nothing)

        ' Add the CustomPropertyDescriptors to the collection.
        Dim Prop As PropertyDescriptor
        ' Each descriptor is wrapped one-to-one, so values, read-only state and reset behavior
        ' stay those of the original; only DisplayName changes.
        For Each Prop In baseProps
            customProps.Add(New CustomPropertyDescriptor(Prop))
        Next Prop
        customProps.Sort()

        Return customProps


    End Function


End Class

''' <summary>
''' Forwards every member to the wrapped descriptor except DisplayName, which it translates.
''' </summary>
Public Class CustomPropertyDescriptor
    Inherits PropertyDescriptor
    ''' <summary>
    ''' The wrapped descriptor that all value operations are forwarded to.
    ''' </summary>
    Private m_Original As PropertyDescriptor
    Private _pt As New PropertyTranslation

    ''' <summary>
    ''' Example: a property named Row_Total is looked up as crosstab.property.row_total. An empty
    ''' result, or one that contains a dot, falls back to the base display name.
    ''' </summary>
    Public Overrides ReadOnly Property DisplayName() As String
        Get
            Dim t As String = _pt.getTrs(MyBase.DisplayName)
            If t <> "" Then
                If t.IndexOf(".") > -1 Then Return MyBase.DisplayName
                Return t
            Else
                Return MyBase.DisplayName
            End If
        End Get
    End Property


    ' The constructor takes a PropertyDescriptor as a parameter, 
    ' and passes the PropertyDescriptor to the base class 
    ' constructor. 
    Public Sub New(ByVal pPD As PropertyDescriptor)
        ' The base constructor copies the name and attributes, so the category and converter
        ' attributes still apply in the grid.
        MyBase.New(pPD)
        m_Original = pPD
    End Sub

    ' The CanResetValue method is called. If the original property 
    ' is resettable, then we can  
    ' reset our property. If it's not resettable, then neither are we. 
    Public Overrides Function CanResetValue(ByVal component As  _
          Object) As Boolean
        Return m_Original.CanResetValue(component)
    End Function

    ' The ComponentType value is equal to the original property's 
    ' ComponentType.
    Public Overrides ReadOnly Property ComponentType() As System.Type
        Get
            Return m_Original.ComponentType
        End Get
    End Property

    ' The PropertyType value is equal to the original property's 
    ' PropertyType.
    Public Overrides ReadOnly Property PropertyType() As System.Type
        Get
            Return m_Original.PropertyType
        End Get
    End Property

    ' The IsReadOnly value is equal to the original property's 
    ' IsReadOnly value.
    Public Overrides ReadOnly Property IsReadOnly() As Boolean
        Get
            Return m_Original.IsReadOnly
        End Get
    End Property


    ' The GetValue method always returns the original value.
    Public Overrides Function GetValue(ByVal component As Object) As Object
        Return m_Original.GetValue(component)
    End Function

    ' The ResetValue method calls the original property's ResetValue.
    Public Overrides Sub ResetValue(ByVal component As Object)
        m_Original.ResetValue(component)
    End Sub

    ' The SetValue method calls the original SetValue.
    Public Overrides Sub SetValue(ByVal component As Object, _
       ByVal value As Object)
        m_Original.SetValue(component, value)

    End Sub


    ' The ShouldSerializeValue method calls the original
    ' ShouldSerializeValue method.
    Public Overrides Function ShouldSerializeValue(ByVal component As Object) As Boolean
        Return m_Original.ShouldSerializeValue(component)
    End Function

End Class

#Region "FONTS"

''' <summary>
''' Offers the names of installed font families. GetStandardValuesExclusive is not overridden, so
''' the grid also accepts typed names that are not in the list.
''' </summary>
Public Class FontList
    Inherits StringConverter

    Sub New()

    End Sub

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        ' The list is rebuilt on every call, and each FontFamily and the collection itself are
        ' disposed once their names have been read.
        Dim fonts As New System.Drawing.Text.InstalledFontCollection

        Dim tmpFF As FontFamily
        Dim pl() As String
        Dim colValues As New List(Of String)

        ' retrieve the list of font families
        For Each tmpFF In fonts.Families
            colValues.Add(tmpFF.Name)
            tmpFF.Dispose()
        Next
        fonts.Dispose()

        pl = colValues.ToArray


        Return New TypeConverter.StandardValuesCollection(pl)

    End Function

End Class


''' <summary>
''' Offers fixed point sizes from 8 to 48 as strings; typed sizes outside the list are also
''' accepted.
''' </summary>
Public Class FontSizeList
    Inherits StringConverter

    Sub New()

    End Sub

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Dim pl(13) As String
        pl(0) = "8"
        pl(1) = "9"
        pl(2) = "10"
        pl(3) = "11"
        pl(4) = "12"
        pl(5) = "14"
        pl(6) = "16"
        pl(7) = "18"
        pl(8) = "20"
        pl(9) = "22"
        pl(10) = "24"
        pl(11) = "28"
        pl(12) = "36"
        pl(13) = "48"

        Return New TypeConverter.StandardValuesCollection(pl)

    End Function
End Class
#End Region

#Region "CROSSTAB"
''' <summary>
''' Holds two entries in the order of CROSSTAB_CALC_INDEX; that index is the ID the preview passes
''' to Crosstab3.setCalc.
''' </summary>
Public Class CrosstabAggregationList
    Inherits StringConverter

    Private Enum CROSSTAB_CALC_INDEX As Byte
        SUM
        COUNT

    End Enum

    Private _pl() As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Being exclusive, the grid accepts only the listed texts and offers no free typing.
    ''' </summary>
    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Return New TypeConverter.StandardValuesCollection(_pl)

    End Function

    ''' <summary>
    ''' Texts are translated once, at construction, in the locale fixed by this instance's
    ''' PropertyTranslation. A list created earlier keeps its old texts.
    ''' </summary>
    Sub New()
        ReDim _pl(1)
        Dim pt As New PropertyTranslation

        _pl(CROSSTAB_CALC_INDEX.SUM) = pt.getTrs("sum")
        _pl(CROSSTAB_CALC_INDEX.COUNT) = pt.getTrs("count")

    End Sub

    ''' <summary>
    ''' Searches linearly for the first entry equal to the text. Example: the translated text of
    ''' count returns 1, while an unknown or empty text returns SUM, ID 0.
    ''' </summary>
    Public Function getID(ByVal pStr As String) As Byte
        Dim llAnz As String = ""
        Dim ll As Integer


        For ll = 0 To _pl.Length - 1
            If _pl(ll) = pStr Then
                Return CByte(ll)
            End If
        Next

        Return CROSSTAB_CALC_INDEX.SUM
    End Function

    ''' <summary>
    ''' The array has two entries, so any index above 1 raises an IndexOutOfRangeException.
    ''' </summary>
    Public Function getText(ByVal pll As Byte) As Object
        Return _pl(pll)
    End Function

End Class

''' <summary>
''' Suggests six numeric patterns; the list is not exclusive, so any format text may be typed.
''' </summary>
Public Class FormatList
    Inherits StringConverter

    Sub New()

    End Sub

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Dim pl(5) As String
        pl(0) = "0"
        pl(1) = "0.00"

        pl(2) = "#,##0"
        pl(3) = "#,##0.00"

        pl(4) = "0%"
        pl(5) = "0.00%"

        Return New TypeConverter.StandardValuesCollection(pl)

    End Function
End Class

''' <summary>
''' Holds four entries in the order of CROSSTAB_SORT_OPTION_INDEX, IDs 0 to 3; the preview assigns
''' these IDs to the SortCol and SortRow settings.
''' </summary>
Public Class CrosstabSortOptionList
    Inherits StringConverter

    Private Enum CROSSTAB_SORT_OPTION_INDEX As Byte
        ASCENDING_TEXT
        ASCENDING_NUMBER
        DESCENDING_TEXT
        DESCENDING_NUMBER
    End Enum

    Private _pl() As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function


    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection

        Return New TypeConverter.StandardValuesCollection(_pl)

    End Function

    Sub New()
        ReDim _pl(3)

        Dim pt As New PropertyTranslation

        _pl(CROSSTAB_SORT_OPTION_INDEX.ASCENDING_TEXT) = pt.getTrs("ascending_text")
        _pl(CROSSTAB_SORT_OPTION_INDEX.ASCENDING_NUMBER) = pt.getTrs("ascending_number")
        _pl(CROSSTAB_SORT_OPTION_INDEX.DESCENDING_TEXT) = pt.getTrs("descending_text")
        _pl(CROSSTAB_SORT_OPTION_INDEX.DESCENDING_NUMBER) = pt.getTrs("descending_number")


    End Sub

    ''' <summary>
    ''' Returns the first matching index, or ASCENDING_TEXT (0) when nothing matches, for example
    ''' for an empty sort field.
    ''' </summary>
    Public Function getID(ByVal pStr As String) As Byte
        Dim llAnz As String = ""
        Dim ll As Integer


        For ll = 0 To _pl.Length - 1
            If _pl(ll) = pStr Then
                Return CByte(ll)
            End If
        Next

        Return CROSSTAB_SORT_OPTION_INDEX.ASCENDING_TEXT
    End Function

    Public Function getText(ByVal pll As Byte) As Object
        Return _pl(pll)
    End Function

End Class

''' <summary>
''' Holds two row layouts with ID 0 for OUTLINE and ID 1 for INLINE. The enum is Public, so other
''' code can name these IDs.
''' </summary>
Public Class CrosstabRowLayoutList
    Inherits StringConverter

    Public Enum CROSSTAB_ROW_STYLE As Byte
        OUTLINE
        INLINE

    End Enum

    Private _pl() As String

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection


        Return New TypeConverter.StandardValuesCollection(_pl)


    End Function

    Sub New()
        ReDim _pl(1)

        Dim pt As New PropertyTranslation

        _pl(CROSSTAB_ROW_STYLE.OUTLINE) = pt.getTrs("outline")
        _pl(CROSSTAB_ROW_STYLE.INLINE) = pt.getTrs("inline")


    End Sub

    Public Function getID(ByVal pStr As String) As Byte
        Dim llAnz As String = ""
        Dim ll As Integer


        For ll = 0 To _pl.Length - 1
            If _pl(ll) = pStr Then
                Return CByte(ll)
            End If
        Next

        ' Unknown text resolves to OUTLINE, the same entry the properties constructor uses as the
        ' default.
        Return CROSSTAB_ROW_STYLE.OUTLINE
    End Function

    Public Function getText(ByVal pll As Byte) As Object
        Return _pl(pll)
    End Function

End Class

#End Region

#Region "BOOLEAN"
''' <summary>
''' Maps Boolean flags to translated false/true texts. _bel is indexed by BooleanEx values, so
''' FalseEx and TrueEx must lie in the range 0 to 1.
''' </summary>
Public Class BooleanExList
    Inherits StringConverter

    Public Overrides Function GetStandardValuesSupported(ByVal context As ITypeDescriptorContext) As Boolean
        Return True
    End Function


    Public Overrides Function GetStandardValuesExclusive(ByVal context As System.ComponentModel.ITypeDescriptorContext) As Boolean
        Return True
    End Function

    Public Overrides Function GetStandardValues(ByVal context As System.ComponentModel.ITypeDescriptorContext) As System.ComponentModel.TypeConverter.StandardValuesCollection
        Return New TypeConverter.StandardValuesCollection(_bel)
    End Function

    Private _bel() As String

    Sub New()
        Dim pt As New PropertyTranslation
        ReDim _bel(1)

        _bel(BooleanEx.FalseEx) = pt.getTrs("false")
        _bel(BooleanEx.TrueEx) = pt.getTrs("true")
    End Sub

    ''' <summary>
    ''' A text that is not found, including an empty string, yields FalseEx.
    ''' </summary>
    Public Function getID(ByVal pStr As String) As BooleanEx
        Dim llAnz As String = ""
        Dim ll As Integer

        For ll = 0 To _bel.Length - 1
            If _bel(ll) = pStr Then
                Return CType(ll, BooleanEx)
            End If
        Next

        Return BooleanEx.FalseEx
    End Function

    Public Function getText(ByVal pb As BooleanEx) As Object
        Return _bel(CType(pb, Integer))
    End Function

    ''' <summary>
    ''' Example: with the translated true text stored, getID returns TrueEx and this returns True;
    ''' any other text gives False.
    ''' </summary>
    Public Function getIsTrue(ByVal pstr As String) As Boolean

        If getID(pstr) = BooleanEx.TrueEx Then Return True
        Return False
    End Function

End Class
#End Region
