' Reads the XLIFF file set by setXliffPath and, only if reading succeeds, calls changeText.
Imports TalmeTix
Imports TBRTFTemplate

Public Class Translation
    Inherits TBWordObjectsStart
    Private _XliffFilePath As String = ""
    Public Sub setXliffPath(ByVal pPath As String)
        _XliffFilePath = pPath
    End Sub

    Overrides Function startModule() As Integer
        Dim translator As New TBRTFTemplate.Translation()
        If translator.ReadXLIFF(_XliffFilePath) Then
            translator.changeText()
        End If
    End Function

End Class
