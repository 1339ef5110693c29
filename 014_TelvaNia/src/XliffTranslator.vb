' Looks up user-interface strings in an XLIFF document chosen by locale. Agents are registered
' with addTranslationAgent. setCurrentLocale then asks each agent for a document for the exact
' locale and then for a fallback language, loading the first one found from a file, a URL or an
' inline string. GetTranslation and GetTranslations query that document by trans-unit id; before
' one loads they return the key itself or an empty list. The shared helpers judge right-to-left
' layout from the locale prefix.
Imports System.Xml
Imports System.Xml.XPath
Imports System.IO

Public Class XliffTranslator

    Private xliffDocument As XPathDocument
    Private xliffNavigator As XPathNavigator
    Private currentLocale As String
    Private translationAgents As New List(Of TranslationAgent)

    Public Shared Function isRTL(ByVal aLocale As String) As Boolean

        ' Lowercasing lets "AR-SA" or "He" match the prefix tests; a Nothing locale raises an
        ' error here.
        Dim tmpLocale As String = (aLocale).ToLower()

        If (isArabic(tmpLocale) Or isHebrew(tmpLocale)) Then
            isRTL = True
        Else
            isRTL = False
        End If

    End Function

    Public Shared Function isArabic(ByVal aLocale As String) As Boolean

        If (aLocale.StartsWith("ar")) Then
            isArabic = True
        Else
            isArabic = False
        End If
    End Function

    Public Shared Function isHebrew(ByVal aLocale As String) As Boolean

        ' Both "he" and "iw" count as Hebrew, so "iw-IL" and "he-IL" both give True.
        If (aLocale.StartsWith("he") Or aLocale.StartsWith("iw")) Then
            isHebrew = True
        Else
            isHebrew = False
        End If
    End Function


    Public Sub New()
        xliffDocument = Nothing
    End Sub


    Public Function getCurrentLocale() As String
        getCurrentLocale = currentLocale
    End Function

    Public Sub setCurrentLocale(ByVal locale As String)

        'save current translation and restore if error
        Dim oldLocale As Object = currentLocale

        On Error GoTo errhandler

        currentLocale = locale
        loadTranslations()
        Exit Sub
errHandler:
        ' Restoring the previous locale keeps currentLocale matching the document still loaded,
        ' since a failed load leaves the earlier document in place; the error is then raised again
        ' to the caller.
        currentLocale = oldLocale

        Err.Raise(Err.Number, TypeName(Me), _
                    Err.Description, Nothing, Nothing)

    End Sub


    Public Function getFallbackLocale(ByVal aLocale As String) As String

        ' Norwegian Bokmål and Nynorsk both fall back to "no". Any other locale falls back to its
        ' first two characters, so "fr-CA" gives "fr" and "de" stays "de".
        If (aLocale = "nb-NO" Or aLocale = "nn-NO") Then
            getFallbackLocale = "no"
        Else
            getFallbackLocale = Left(aLocale, 2)
        End If

    End Function

    Public Function isRTL() As Boolean
        isRTL = XliffTranslator.isRTL(currentLocale)
    End Function


    Private Sub loadTranslations()

        On Error GoTo errhandler

        Dim xliffDoc As String

        ' Agents are tried in the order they were added, each with the exact locale before its
        ' fallback. So the first agent's "fr" file wins over the second agent's "fr-CA" file.
        For Each nextTransAgent As TranslationAgent In translationAgents

            xliffDoc = nextTransAgent.getXliff(currentLocale)
            If Not (xliffDoc = "") Then
                loadXliff(xliffDoc, nextTransAgent)
                Exit Sub
            End If


            'xliff file not found, try to find language only.
            Dim fallbackLocale As String = getFallbackLocale(currentLocale)

            xliffDoc = nextTransAgent.getXliff(fallbackLocale)
            If Not (xliffDoc = "") Then
                loadXliff(xliffDoc, nextTransAgent)
                Exit Sub
            End If
        Next

        'no locale specific or general language only file found.
        logger.log("Translation file not found for locale: '" & currentLocale & "'!")

        ' Reached when no agent returned a document, including when none were added; the raise
        ' jumps to the handler below, which logs it and raises it again.
        Err.Raise(-2147220991, TypeName(Me), "Translation file not found for locale: '" & currentLocale & "'!", _
                     Nothing, Nothing)

        Exit Sub
errhandler:
        logger.log("XliffTranslator load translations error: " & Err.Description)
        logger.logError(Err)

        Err.Raise(Err.Number, TypeName(Me), _
                    Err.Description, Nothing, Nothing)

    End Sub

    Private Sub loadXliff(ByVal xliff As String, ByVal transAgent As TranslationAgent)

        Dim readerSettings As New XmlReaderSettings()
        readerSettings.DtdProcessing = DtdProcessing.Ignore
        readerSettings.CloseInput = True

        ' The agent decides how the string is read: as a file path, as a URL passed to XmlReader,
        ' or as the XLIFF markup itself.
        If transAgent.loadsFromFile() Then
            Dim fs As New FileStream(xliff, FileMode.Open, FileAccess.Read)
            Using reader As XmlReader = XmlReader.Create(fs, readerSettings)
                xliffDocument = New XPathDocument(reader)
            End Using
        ElseIf transAgent.loadsFromURL() Then
            Using reader As XmlReader = XmlReader.Create(xliff, readerSettings)
                xliffDocument = New XPathDocument(reader)
            End Using
        Else
            Dim sr As New StringReader(xliff)
            xliffDocument = New XPathDocument(XmlReader.Create(sr, readerSettings))
        End If

        xliffNavigator = xliffDocument.CreateNavigator()

    End Sub


    Public Function GetTranslation(ByVal key As String) As String

        On Error GoTo errhandler

        If (xliffDocument Is Nothing) Then
            GetTranslation = key
            Exit Function
        End If

        Dim xpathStr As String = ".//trans-unit[@id='" + key + "']/target"

        Dim transElement As XPathNavigator = xliffNavigator.SelectSingleNode(xpathStr)

        ' A key with no matching trans-unit, or one without a target, comes back unchanged.
        If transElement Is Nothing Then
            GetTranslation = key
            Exit Function
        Else
            GetTranslation = transElement.Value
        End If

        Exit Function

errHandler:

        logger.log("XliffTranslator getTranslation Error: " & Err.Description)
        logger.logError(Err)
        ' After an error the function returns Nothing rather than the key.
        Exit Function

    End Function


    Public Function GetTranslations(ByVal keyPrefix As String)

        On Error GoTo errhandler

        Dim transList As New TranslationList()

        If (xliffDocument Is Nothing) Then
            GetTranslations = transList
            Exit Function
        End If

        ' starts-with selects every trans-unit whose id begins with the prefix; an empty prefix
        ' selects them all.
        Dim xpathStr As String = ".//trans-unit[starts-with(@id, '" + keyPrefix + "')]"
        Dim xliffIter As XPathNodeIterator = xliffNavigator.Select(xpathStr)

        While (xliffIter.MoveNext)

            Dim key As String
            Dim value As String

            Dim transUnit As XPathNavigator = xliffIter.Current

            key = transUnit.SelectSingleNode("@id").Value
            value = transUnit.SelectSingleNode("./target").Value
            ' A repeated id makes Add throw, and the handler then returns Nothing instead of the
            ' partial list.
            transList.Add(key, value)

        End While

        GetTranslations = transList

        Exit Function

errHandler:
        logger.log("XliffTranslator getTranslations Error: " & Err.Description)
        logger.logError(Err)
        Exit Function

    End Function

    Public Sub addTranslationAgent(ByVal transAgent As TranslationAgent)
        translationAgents.Add(transAgent)
    End Sub


End Class
