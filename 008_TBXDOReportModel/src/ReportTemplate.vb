''' <summary>
''' Describes one template entry of a report for a single locale: its name, file name, type and
''' locale, plus the output formats it offers as parallel label and value lists. Report builds one
''' per template item and locale.
''' </summary>
Public Class ReportTemplate
    Private name As String
    Private filename As String
    Private templateType As String
    Private locale As String
    ''' <summary>
    ''' addFormat and clearFormats change both lists together, so index i gives a label and its
    ''' value; getFormatCount counts labels.
    ''' </summary>
    Private formatLabels As List(Of String)
    Private formatValues As List(Of String)

    Public Sub New()
        ' Fields start as empty strings, so getters return "" rather than Nothing before the
        ' setters run.
        name = ""
        filename = ""
        templateType = ""
        locale = ""
        formatLabels = New List(Of String)()
        formatValues = New List(Of String)()
    End Sub

    Public Sub setName(ByVal aName As String)
        name = aName
    End Sub
    Public Function getName() As String
        getName = name
    End Function

    Public Sub setFilename(ByVal aName As String)
        filename = aName
    End Sub
    Public Function getFilename() As String
        getFilename = filename
    End Function
    Public Sub setLocale(ByVal aLocale As String)
        locale = aLocale
    End Sub
    Public Function getLocale() As String
        getLocale = locale
    End Function

    Public Sub setTemplateType(ByVal aType As String)
        templateType = aType
    End Sub
    Public Function getTemplateType() As String
        getTemplateType = templateType
    End Function

    Public Function getFormatCount() As Integer
        getFormatCount = formatLabels.Count()
    End Function
    ''' <summary>
    ''' Index must lie in 0 to getFormatCount()-1, or an out-of-range exception is raised.
    ''' </summary>
    Public Function getFormatLabel(ByVal index As Integer) As String
        getFormatLabel = formatLabels(index)
    End Function
    Public Function getFormatValue(ByVal index As Integer) As String
        getFormatValue = formatValues(index)
    End Function

    Public Sub addFormat(ByVal label As String, ByVal value As String)
        formatLabels.Add(label)
        formatValues.Add(value)
    End Sub
    Public Sub clearFormats()
        formatLabels.Clear()
        formatValues.Clear()
    End Sub

End Class
