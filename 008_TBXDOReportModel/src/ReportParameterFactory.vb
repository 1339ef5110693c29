''' <summary>
''' Builds a report parameter object from an XML parameter element, reading its type, name, label
''' and default value attributes. A "text" type gives a TextParameter holding the default, and a
''' "comboBox" type gives a ComboBoxParameter filled from the element's item descendants. Any other
''' type, or any exception, gives Nothing.
''' </summary>
Public Class ReportParameterFactory
    Public Function createReportParameter(ByVal currentParameter As System.Xml.XPath.XPathNavigator) As TBXDOReportModel.ReportParameter
        Dim parameterType As String
        Dim parameterName As String
        Dim parameterLabel As String
        Dim defaultValue As String
        Try
            ' SelectSingleNode returns Nothing for a missing attribute, so a parameter lacking
            ' type, name, label or defaultValue fails on .Value and the Catch below returns
            ' Nothing.
            parameterType = currentParameter.SelectSingleNode("@type").Value
            parameterName = currentParameter.SelectSingleNode("@name").Value
            parameterLabel = currentParameter.SelectSingleNode("@label").Value
            defaultValue = currentParameter.SelectSingleNode("@defaultValue").Value
            ' Type names are compared case-sensitively, so "Text" or "combobox" falls to the
            ' unknown-type branch.
            If parameterType = "text" Then
                Dim textParameter As TextParameter
                textParameter = New TextParameter()
                textParameter.setParameterLabel(parameterLabel)
                textParameter.setParameterName(parameterName)
                If defaultValue Is Nothing Then
                    textParameter.setValue("")
                ElseIf (defaultValue = "") Then
                    textParameter.setValue("")
                Else
                    textParameter.setValue(defaultValue)
                End If
                createReportParameter = textParameter
            ElseIf parameterType = "comboBox" Then
                Dim comboBoxParameter As ComboBoxParameter
                Dim hasAll As String
                Dim selectedItemIterator As System.Xml.XPath.XPathNodeIterator
                Dim label As String
                Dim value As String
                Dim startIndex As Integer
                Dim hasAllFlag As Boolean

                hasAll = currentParameter.SelectSingleNode("@hasAll").Value
                TelvaNia.Logger.log("check has all?")
                If hasAll = "true" Then
                    hasAllFlag = True
                Else
                    hasAllFlag = False
                End If
                startIndex = 1
                TelvaNia.Logger.log("create new combo box")
                comboBoxParameter = New ComboBoxParameter()
                comboBoxParameter.setParameterLabel(parameterLabel)
                comboBoxParameter.setParameterName(parameterName)
                createReportParameter = comboBoxParameter

                ' ".//item" matches item elements at any depth below the parameter. A single
                ' missing name or value attribute sends control to the Catch, which returns
                ' Nothing even though the combo box was already built.
                selectedItemIterator = currentParameter.Select(".//item")
                If hasAllFlag Then
                    ' The "All" entry goes first, so the element's items start at index 1 and an
                    ' empty default selects "All" rather than the first item.
                    comboBoxParameter.addLOV("All", "*")
                End If
                While selectedItemIterator.MoveNext
                    label = selectedItemIterator.Current.SelectSingleNode("@name").Value
                    value = selectedItemIterator.Current.SelectSingleNode("@value").Value
                    TelvaNia.Logger.log("add combo box label: " & label)
                    TelvaNia.Logger.log("added combo box value: " & value)
                    comboBoxParameter.addLOV(label, value)
                End While
                If defaultValue Is Nothing Then
                    comboBoxParameter.setSelectedIndex(0)
                ElseIf (defaultValue = "") Then
                    comboBoxParameter.setSelectedIndex(0)
                Else
                    ' A non-empty default is matched against item values, not labels.
                    comboBoxParameter.setValue(defaultValue)
                End If
            Else
                TelvaNia.Logger.log("Unknown control type in loadReportParameters: " + parameterType)
                createReportParameter = Nothing
            End If
        Catch
            createReportParameter = Nothing
            TelvaNia.Logger.log("Exception in loadReportParameters")
        End Try
    End Function
End Class
