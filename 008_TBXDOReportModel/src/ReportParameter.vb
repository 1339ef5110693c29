''' <summary>
''' Contract shared by TextParameter and ComboBoxParameter: getters report the current choice, and
''' setValue or setSelectedIndex change it by value or by string index.
''' </summary>
Public Interface ReportParameter

    Function getParameterType() As String
    Function getParameterName() As String
    Function getParameterLabel() As String

    Function getLabel() As String
    Function getValue() As String
    Function getValues() As String()
    Function isMultiValue() As Boolean

    Sub setParameterName(ByVal aName As String)
    Sub setParameterLabel(ByVal aLabel As String)
    Sub setValue(ByVal aValue As String)
    Sub setSelectedIndex(ByVal anIndex As String)
End Interface
