' Holds translation key/value pairs in a dictionary behind one internal cursor: call
' createInternalEnum first, then moveNext, and read currentKey or currentValue only after moveNext
' returns True.
Imports System.Xml.XPath

Public Class TranslationList

    Private translations As New Dictionary(Of String, String)
    Private enumerator As Dictionary(Of String, String).Enumerator

    Public Sub Add(ByVal key As String, ByVal value As String)
        translations.Add(key, value)
    End Sub

    Public Function count() As Integer
        count = translations.Count

    End Function

    Public Function currentKey() As String
        currentKey = enumerator.Current.Key

    End Function

    Public Function currentValue() As String
        currentValue = enumerator.Current.Value

    End Function

    Public Sub createInternalEnum()
        enumerator = translations.GetEnumerator
    End Sub

    Public Function moveNext() As Boolean
        moveNext = enumerator.MoveNext()
    End Function

End Class
