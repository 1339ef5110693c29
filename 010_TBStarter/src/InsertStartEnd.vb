''' <summary>
''' Puts the start and end form fields of a block (for-each, conditional region) around the
''' selection: the start field before it, the end field after it, each with its tag and display text.
''' </summary>
Public Class InsertStartEnd
    Inherits TBRTFTemplate.TBWordObjects

    Private _endFieldStart As Integer = -1

    ''' <summary>True when the selection starts inside a table.</summary>
    Public ReadOnly Property IsStartInATable() As Boolean
        Get
            Return doc.Range(selRange.Start, selRange.Start).Tables.Count > 0
        End Get
    End Property

    ''' <summary>Range.Start of the end field put by putStartEndFF.</summary>
    Public ReadOnly Property EndFieldStart() As Integer
        Get
            Return _endFieldStart
        End Get
    End Property

    Public Sub putStartEndFF(ByVal startTag As String, ByVal startText As String, ByVal endTag As String, ByVal endText As String)
        Dim s As Integer = selRange.Start
        Dim e As Integer = selRange.End
        ' the end field first, so the start position still holds
        Dim endFF As Object = addFF(doc.Range(e, e), endTag)
        endFF.TextInput.EditType(Type:=0, Default:=endText, Format:="")
        ff = addFF(doc.Range(s, s), startTag)
        ff.TextInput.EditType(Type:=0, Default:=startText, Format:="")
        _endFieldStart = endFF.Range.Start
    End Sub
End Class
