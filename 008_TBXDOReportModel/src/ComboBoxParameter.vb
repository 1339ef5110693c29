''' <summary>
''' Holds a pick list for a report parameter as three parallel lists of labels, values and per-entry
''' selected flags, filled in order by addLOV. Two selections live side by side: selectedIndex picks
''' the single entry that getValue and getLabel return, while the flags, set by addSelectedIndex,
''' selectAll and clearAll, decide what getValues returns. For example, after addLOV("All", "*"),
''' addLOV("East", "E") and addSelectedIndex("1"), getValues gives {"E"} while getValue still gives
''' "*" from index 0. The multi-value flag is only stored and reported; nothing here limits the
''' flags by it.
''' </summary>
Public Class ComboBoxParameter
    Implements TBXDOReportModel.ReportParameter


    Private parameterName As String
    Private parameterLabel As String

    ''' <summary>
    ''' Entry i of labels, values and selectedState describes one choice; only addLOV appends, which
    ''' keeps the three lists the same length, and getValues relies on that.
    ''' </summary>
    Private labels As List(Of String)
    Private values As List(Of String)
    Private selectedState As List(Of Boolean)
    Private selectedIndex As Integer
    Private multiValueFlag As Boolean

    Public Sub New()
        parameterName = Nothing
        parameterLabel = Nothing
        labels = New List(Of String)()
        values = New List(Of String)()
        selectedState = New List(Of Boolean)()
        selectedIndex = 0
        multiValueFlag = False
    End Sub

    Public Sub setMultiValue(ByVal flag As Boolean)
        multiValueFlag = flag
    End Sub

    Public Sub addLOV(ByVal aLabel As String, ByVal aValue As String)
        addLOV(aLabel, aValue, False)
    End Sub

    Public Sub addLOV(ByVal aLabel As String, ByVal aValue As String, ByVal selected As Boolean)
        labels.Add(aLabel)
        values.Add(aValue)
        selectedState.Add(selected)
    End Sub
    ''' <summary>
    ''' The string is converted with CInt, so non-numeric text raises a conversion error and an
    ''' index outside 0 to count-1 raises an out-of-range exception.
    ''' </summary>
    Public Sub addSelectedIndex(ByVal anIndex As String)
        selectedState(CInt(anIndex)) = True
    End Sub

    Public Sub clearAll()
        For i As Integer = 0 To selectedState.Count() - 1
            selectedState(i) = False
        Next
    End Sub
    Public Sub selectAll()
        For i As Integer = 0 To selectedState.Count() - 1
            selectedState(i) = True
        Next
    End Sub

    Public Function isMultiValue() As Boolean Implements TBXDOReportModel.ReportParameter.isMultiValue
        Return multiValueFlag
    End Function

    Public Function getParameterType() As String Implements TBXDOReportModel.ReportParameter.getParameterType
        Return "ComboBox"
    End Function

    Public Function getValue() As String Implements TBXDOReportModel.ReportParameter.getValue
        getValue = values(selectedIndex)
    End Function

    Public Function getValues() As String() Implements TBXDOReportModel.ReportParameter.getValues
        Dim selectedValues As List(Of String)
        selectedValues = New List(Of String)()
        For i As Integer = 0 To values.Count() - 1
            If selectedState(i) Then
                selectedValues.Add(values(i))
            End If
        Next
        getValues = selectedValues.ToArray()
    End Function

    Public Sub setParameterLabel(ByVal aLabel As String) Implements TBXDOReportModel.ReportParameter.setParameterLabel
        parameterLabel = aLabel
    End Sub

    Public Sub setParameterName(ByVal aName As String) Implements TBXDOReportModel.ReportParameter.setParameterName
        parameterName = aName
    End Sub

    Public Sub setSelectedIndex(ByVal anIndex As String) Implements TBXDOReportModel.ReportParameter.setSelectedIndex
        selectedIndex = CInt(anIndex)
    End Sub

    ''' <summary>
    ''' Matches the value exactly; when no entry has it, IndexOf yields -1 and the next getValue or
    ''' getLabel raises an out-of-range exception.
    ''' </summary>
    Public Sub setValue(ByVal aValue As String) Implements TBXDOReportModel.ReportParameter.setValue
        selectedIndex = values.IndexOf(aValue)
    End Sub

    Public Function getLabel() As String Implements TBXDOReportModel.ReportParameter.getLabel
        getLabel = labels(selectedIndex)
    End Function

    Public Function getParameterLabel() As String Implements TBXDOReportModel.ReportParameter.getParameterLabel
        getParameterLabel = parameterLabel
    End Function

    Public Function getParameterName() As String Implements TBXDOReportModel.ReportParameter.getParameterName
        getParameterName = parameterName
    End Function

End Class
