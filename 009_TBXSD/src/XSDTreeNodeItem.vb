''' <summary>
''' Holds an index, type, occurrence, full path and display count. The four-argument constructor
''' replaces occurrence only when pocc is non-empty, so passing "" keeps the default "3".
''' </summary>
Public Class XSDTreeNodeItem
    Public index As Integer = -1
    Public type As String = ""
    Public occurence As String = CStr(3)
    Public fullpath As String = ""
    Public dispcnt As Integer = 0
    Public Sub New()
    End Sub
    Public Sub New(ByVal pindex As Integer, ByVal ptype As String, ByVal pocc As String, ByVal pfullpath As String)
        index = pindex
        type = ptype
        If pocc.Length > 0 Then
            occurence = pocc
        End If
        fullpath = pfullpath
    End Sub
End Class
