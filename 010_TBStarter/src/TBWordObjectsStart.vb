''' <summary>
''' Base of every Word starter: attached to the running Word and its active document through
''' TBWordObjects; setDataPath and setbvFile do nothing unless a starter takes the path.
''' </summary>
Public MustInherit Class TBWordObjectsStart
    Inherits TBRTFTemplate.TBWordObjects
    Implements StarterI

    Public MustOverride Function startModule() As Integer Implements StarterI.startModule

    Public Overridable Sub setDataPath(ByVal pPath As String) Implements StarterI.setDataPath
    End Sub

    Public Overridable Sub setbvFile(ByVal pPath As String) Implements StarterI.setbvFile
    End Sub
End Class
