' Keeps an XmlDocument for derived classes and writes it out through save.
Imports System.Xml

Public Class XMLCommon
    Protected mXDoc As New XmlDocument
    Public Sub New()

    End Sub
    Public Sub save(pPath As String)
        mXDoc.Save(pPath)
    End Sub
End Class
