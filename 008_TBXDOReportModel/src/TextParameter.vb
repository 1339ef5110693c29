''' <summary>
''' A free-text report parameter holding one string value, with label and name fields set by the
''' factory.
''' </summary>
Public Class TextParameter
    Implements TBXDOReportModel.ReportParameter


    Private parameterLabel As String
    Private parameterName As String
    Private parameterValue As String

    Public Sub New()
        ' Every field starts as an empty string, so getters return "" before any setter runs.
        parameterLabel = ""
        parameterName = ""
        parameterValue = ""
    End Sub

    Public Function isMultiValue() As Boolean Implements TBXDOReportModel.ReportParameter.isMultiValue
        isMultiValue = False
    End Function

    ''' <summary>
    ''' With no list of choices, getLabel returns the parameter's own label, the same as
    ''' getParameterLabel.
    ''' </summary>
    Public Function getLabel() As String Implements TBXDOReportModel.ReportParameter.getLabel
        getLabel = parameterLabel
    End Function

    Public Function getParameterLabel() As String Implements TBXDOReportModel.ReportParameter.getParameterLabel
        getParameterLabel = parameterLabel
    End Function

    Public Function getParameterName() As String Implements TBXDOReportModel.ReportParameter.getParameterName
        getParameterName = parameterName
    End Function

    Public Function getParameterType() As String Implements TBXDOReportModel.ReportParameter.getParameterType
        Return "Text"
    End Function

    Public Function getValue() As String Implements TBXDOReportModel.ReportParameter.getValue
        getValue = parameterValue
    End Function
    ''' <summary>
    ''' Returns Nothing rather than an empty array, so callers must check for Nothing before reading
    ''' the result.
    ''' </summary>
    Public Function getValues() As String() Implements TBXDOReportModel.ReportParameter.getValues
        getValues = Nothing
    End Function

    Public Sub setParameterLabel(ByVal aLabel As String) Implements TBXDOReportModel.ReportParameter.setParameterLabel
        parameterLabel = aLabel
    End Sub

    Public Sub setParameterName(ByVal aName As String) Implements TBXDOReportModel.ReportParameter.setParameterName
        parameterName = aName
    End Sub

    ''' <summary>
    ''' The index is ignored, as a text parameter has no list to select from.
    ''' </summary>
    Public Sub setSelectedIndex(ByVal anIndex As String) Implements TBXDOReportModel.ReportParameter.setSelectedIndex
    End Sub

    ''' <summary>
    ''' Stores the string as given; the factory passes "" when the default is empty.
    ''' </summary>
    Public Sub setValue(ByVal aValue As String) Implements TBXDOReportModel.ReportParameter.setValue
        parameterValue = aValue
    End Sub

End Class
