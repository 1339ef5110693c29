' Holds the cross-tab options that a property grid edits. Every option is stored as a string,
' normally one of the translated texts offered by the list converters, and read-only Boolean views
' are added for the total flags. The class-level converter gives the grid translated property
' names, while each property's own converter supplies its choices. The preview converts these
' strings back into IDs through the same lists, so a stored text keeps its meaning only while it
' equals a text of the current UI locale. Two subclasses hide subtotal options from the grid but
' keep their stored values.
Imports TalmeTix
Imports System.ComponentModel

<TypeConverter(GetType(TBTypeConverter4Properties))> _
Public Class CrossTabProperties

    ''' <summary>
    ''' Fields are Protected so the subclasses can re-declare properties over the same storage. The
    ''' sort fields start empty, and an empty text that matches no sort option resolves to ID 0.
    ''' </summary>
    Protected _format As String = "0"
    Protected _aggregation As String = ""
    Protected _col_total As String = ""
    Protected _row_total As String = ""
    Protected _col_subtotal As String = ""
    Protected _row_subtotal As String = ""

    Protected _s_col1 As String = ""
    Protected _s_col2 As String = ""
    Protected _s_col3 As String = ""
    Protected _s_col4 As String = ""

    Protected _s_row1 As String = ""
    Protected _s_row2 As String = ""
    Protected _s_row3 As String = ""
    Protected _s_row4 As String = ""
    Protected _s_row5 As String = ""

    'rowLayout
    Protected _row_style As String

    ''' <summary>
    ''' Shared by the four *Ex getters to turn the stored total texts into Booleans.
    ''' </summary>
    Private be As New BooleanExList


#Region "layout"
    ''' <summary>
    ''' The field has no initializer; the constructor sets it to the text at index 0 of the row
    ''' layout list.
    ''' </summary>
    <TypeConverter(GetType(CrosstabRowLayoutList))> _
    Public Property RowStyle() As String
        Get
            Return _row_style
        End Get
        Set(ByVal pValue As String)
            _row_style = pValue
        End Set
    End Property

#End Region


#Region "SORT"
    ''' <summary>
    ''' There are four column sort levels and five row sort levels. Each holds one text of
    ''' CrosstabSortOptionList, and the grid groups them under the translated Sort category.
    ''' </summary>
    <TBCategory("Sort")> _
   <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortCol1() As String
        Get
            Return _s_col1
        End Get
        Set(ByVal pValue As String)
            _s_col1 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortCol2() As String
        Get
            Return _s_col2
        End Get
        Set(ByVal pValue As String)
            _s_col2 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortCol3() As String
        Get
            Return _s_col3
        End Get
        Set(ByVal pValue As String)
            _s_col3 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
   Public Property SortCol4() As String
        Get
            Return _s_col4
        End Get
        Set(ByVal pValue As String)
            _s_col4 = pValue
        End Set
    End Property


    '----
    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortRow1() As String
        Get
            Return _s_row1
        End Get
        Set(ByVal pValue As String)
            _s_row1 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortRow2() As String
        Get
            Return _s_row2
        End Get
        Set(ByVal pValue As String)
            _s_row2 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortRow3() As String
        Get
            Return _s_row3
        End Get
        Set(ByVal pValue As String)
            _s_row3 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortRow4() As String
        Get
            Return _s_row4
        End Get
        Set(ByVal pValue As String)
            _s_row4 = pValue
        End Set
    End Property

    <TBCategory("Sort")> _
    <TypeConverter(GetType(CrosstabSortOptionList))> _
    Public Property SortRow5() As String
        Get
            Return _s_row5
        End Get
        Set(ByVal pValue As String)
            _s_row5 = pValue
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Holds a translated aggregation text. The constructor seeds it with the list's index-0 text,
    ''' the translation of sum.
    ''' </summary>
    <TypeConverter(GetType(CrosstabAggregationList))> _
    Public Property Aggregation() As String
        Get
            Return _aggregation
        End Get
        Set(ByVal pValue As String)
            _aggregation = pValue
        End Set
    End Property

    ''' <summary>
    ''' FormatList only suggests values and is not exclusive, so any string typed in the grid is
    ''' kept and passed to Crosstab3 unchanged.
    ''' </summary>
    <TypeConverter(GetType(FormatList))> _
    Public Property Format() As String
        Get
            Return _format
        End Get
        Set(ByVal pValue As String)
            _format = pValue
        End Set
    End Property

    ''' <summary>
    ''' The total options hold the translated true/false texts rather than Booleans, so the grid
    ''' shows the localized words.
    ''' </summary>
    <TBCategory("Total")> _
    <TypeConverter(GetType(BooleanExList))> _
    Public Property Column_Total() As String
        Get
            Return _col_total
        End Get
        Set(ByVal pValue As String)
            _col_total = pValue
        End Set
    End Property

    <TBCategory("Total")> _
    <TypeConverter(GetType(BooleanExList))> _
    Public Property Column_SubTotal() As String
        Get
            Return _col_subtotal
        End Get
        Set(ByVal pValue As String)
            _col_subtotal = pValue
        End Set
    End Property

    <TBCategory("Total")> _
    <TypeConverter(GetType(BooleanExList))> _
    Public Property Row_Total() As String
        Get
            Return _row_total
        End Get
        Set(ByVal pValue As String)
            _row_total = pValue
        End Set
    End Property

    <TBCategory("Total")> _
    <TypeConverter(GetType(BooleanExList))> _
    Public Property Row_SubTotal() As String
        Get
            Return _row_subtotal
        End Get
        Set(ByVal pValue As String)
            _row_subtotal = pValue
        End Set
    End Property


    ''' <summary>
    ''' Browsable(False) keeps these computed flags out of the grid. Each flag is True only when the
    ''' stored text equals the current translation of true, so an empty or unknown text gives False.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Column_TotalEx() As Boolean
        Get
            Return be.getIsTrue(_col_total)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Column_SubTotalEx() As Boolean
        Get
            Return be.getIsTrue(_col_subtotal)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Row_TotalEx() As Boolean
        Get
            Return be.getIsTrue(_row_total)
        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    Public ReadOnly Property Row_SubTotalEx() As Boolean
        Get
            Return be.getIsTrue(_row_subtotal)
        End Get
    End Property


    ''' <summary>
    ''' All four total flags start as the true text, so a new object asks for totals and subtotals
    ''' on both axes. getText(0) yields the translation of sum and of outline, the first entry of
    ''' each list.
    ''' </summary>
    Public Sub New()
        Dim _ctList As New CrosstabAggregationList
        _aggregation = _ctList.getText(0)


        Dim _rlList As New CrosstabRowLayoutList
        _row_style = _rlList.getText(0)

        Dim bel As New BooleanExList
        Dim sfalse As String = bel.getText(BooleanEx.FalseEx)
        Dim strue As String = bel.getText(BooleanEx.TrueEx)

        _col_total = strue
        _row_total = strue
        _col_subtotal = strue
        _row_subtotal = strue

    End Sub


End Class


''' <summary>
''' The Row_SubTotal re-declared below shadows the base property and carries Browsable(False), so
''' the grid no longer lists it. It still uses the same field, which the constructor set to the true
''' text, and Row_SubTotalEx still reads that field.
''' </summary>
<TypeConverter(GetType(TBTypeConverter4Properties))> _
Public Class CrossTabPropertiesType2
    Inherits CrossTabProperties

    Sub New()
        MyBase.New()
    End Sub


    '----------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property Row_SubTotal() As String
        Get
            Return _row_subtotal
        End Get
        Set(ByVal pValue As String)
            _row_subtotal = pValue
        End Set
    End Property


End Class


''' <summary>
''' Hides both subtotal properties in the same way. Column_SubTotalEx and Row_SubTotalEx therefore
''' keep returning the constructor's true text unless code assigns the hidden properties directly.
''' </summary>
<TypeConverter(GetType(TBTypeConverter4Properties))> _
Public Class CrossTabPropertiesType3
    Inherits CrossTabProperties

    Sub New()
        MyBase.New()
    End Sub


    '----------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property Row_SubTotal() As String
        Get
            Return _row_subtotal
        End Get
        Set(ByVal pValue As String)
            _row_subtotal = pValue
        End Set
    End Property

    '----------------------------------------------
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property Column_SubTotal() As String
        Get
            Return _col_subtotal
        End Get
        Set(ByVal pValue As String)
            _col_subtotal = pValue
        End Set
    End Property


End Class
