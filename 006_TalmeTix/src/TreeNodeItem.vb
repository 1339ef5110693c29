''' <summary>
''' Prefix, BvFullPath, Type and Label start as empty strings. ObjectItem, OriginalFullPath,
''' OriginalName and Value start as Nothing.
''' </summary>
Public Class TreeNodeItem
    ''' <summary>
    ''' Backing fields for OriginalFullPath, OriginalName and Value; each accessor below reads or
    ''' writes its field directly, with no trimming, validation or default substitution.
    ''' </summary>
    Private mOrgFullPath As String
    Private mOrgName As String
    Private mValue As String

    Public Property Prefix() As String = ""
    ''' <summary>
    ''' Typed Object, so any value can be attached here and callers must cast it back when reading.
    ''' </summary>
    Public Property ObjectItem() As Object
    Public Property BvFullPath() As String = ""
    Public Property Type() As String = ""
    Public Property Label() As String = ""

    Public Property OriginalFullPath() As String
        Get
            Return mOrgFullPath
        End Get
        Set(ByVal Value As String)
            mOrgFullPath = Value
        End Set
    End Property

    Public Property OriginalName() As String
        Get
            Return mOrgName
        End Get
        Set(ByVal Value As String)
            mOrgName = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing stores Nothing, and it reads back as Nothing, not as an empty string.
    ''' </summary>
    Public Property Value() As String
        Get
            Return mValue
        End Get
        Set(ByVal ValueStr As String)
            mValue = ValueStr
        End Set
    End Property
End Class
