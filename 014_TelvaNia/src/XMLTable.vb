' Loads an XML string shaped as ROWSET/ROW elements and walks it as a table: row by row and,
' within each row, child element by child element. LoadXML must run first. NextRow must then be
' called before any column method, since it rebuilds the column iterator from the current row.
' NextColumn must return True before a column name or value is read.
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO

Public Class XMLTable

    Private tableDocument As XPathDocument
    Private tableNavigator As XPathNavigator
    Private rowIterator As XPathNodeIterator
    Private columnIterator As XPathNodeIterator
    Private rowCount As Integer


    Public Sub New()
        logger.log("new XMLTable")
        tableDocument = Nothing
        tableNavigator = Nothing
        rowIterator = Nothing
        columnIterator = Nothing
        rowCount = 0
    End Sub

    Public Sub LoadXML(ByVal xmlData As String)

        On Error GoTo errhandler

        Dim sr As New StringReader(xmlData)
        Dim readerSettings As New XmlReaderSettings()
        ' DTDs are ignored rather than processed, so a document carrying a DOCTYPE still parses.
        readerSettings.DtdProcessing = DtdProcessing.Ignore
        tableDocument = New XPathDocument(XmlReader.Create(sr, readerSettings))
        tableNavigator = tableDocument.CreateNavigator()

        rowIterator = tableNavigator.Select("/ROWSET/ROW")

        ' Count is taken once here and does not advance rowIterator, which still sits before the
        ' first row.
        rowCount = rowIterator.Count()

        Exit Sub

errHandler:
        logger.log("XMLTable loadXML Error: " & Err.Description)
        logger.logError(Err)
        Exit Sub

    End Sub

    Public Function GetRowCount() As Integer
        GetRowCount = rowCount

        Exit Function

    End Function

    Public Function GetCurrentColumnCount() As Integer

        GetCurrentColumnCount = columnIterator.Count
        Exit Function

    End Function

    Public Function NextColumn() As Boolean

        NextColumn = columnIterator.MoveNext()
        Exit Function

    End Function


    Public Function GetCurrentColumnName() As String

        GetCurrentColumnName = columnIterator.Current.Name
        Exit Function

    End Function


    Public Function GetCurrentColumnValue() As String
        GetCurrentColumnValue = columnIterator.Current.Value

        Exit Function

    End Function

    Public Function NextRow() As Boolean

        'move column iterator back to the first column
        NextRow = rowIterator.MoveNext()
        columnIterator = rowIterator.Current.SelectChildren(XPathNodeType.Element)

        Exit Function

    End Function
End Class
