''' <summary>
''' Hands out the single shared Logger instead of creating new ones.
''' </summary>
Public Class LoggerFactory

    Public Sub New()
    End Sub

    Public Function getLogger() As Logger
        getLogger = Logger.getSharedLogger()
    End Function

End Class 'LoggerFactory
