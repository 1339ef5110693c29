''' <summary>
''' Starter contract: startModule runs a module; two setters pass paths.
''' </summary>
Public Interface StarterI
    Function startModule() As Integer
    Sub setDataPath(ByVal pPath As String)
    Sub setbvFile(ByVal pPath As String)
End Interface
