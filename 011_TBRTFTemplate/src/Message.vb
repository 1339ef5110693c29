''' <summary>
''' Translation ids of the messages TableGenerator shows. Friend, so that C# callers importing both
''' System.Windows.Forms and TBRTFTemplate see only the Forms Message type.
''' </summary>
Friend NotInheritable Class Message
    ''' <summary>The document is not an RTF file; save it as RTF? (OK/Cancel)</summary>
    Friend Const MSG118 As String = "message118"
    ''' <summary>The chosen path does not end in .rtf.</summary>
    Friend Const MSG119 As String = "message119"
    ''' <summary>No document is open.</summary>
    Friend Const MSG120 As String = "message120"
End Class

''' <summary>
''' A generated tag is too long for a form field. Callers show their own message for it.
''' </summary>
Public Class TBCodeTooLongException
    Inherits ApplicationException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub
End Class
