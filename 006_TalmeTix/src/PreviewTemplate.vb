' Starts Word through COM automation, adds a blank document and runs one named macro with a single
' parameter string. It returns True on success and False on any failure. The constructor or the
' setters must supply both values before process runs.
Imports System

Public Class PreviewTemplate

    Private mParamStr As String
    Private mMacroName As String

    Public Sub setParamString(pStr As String)
        mParamStr = pStr
    End Sub

    Public Sub setMacroName(pStr As String)
        mMacroName = pStr
    End Sub

    ''
    '' ランタイムジェネレート
    ''
    Public Function process() As Boolean

        Dim pWrdApp As Object = Nothing

        Try
            pWrdApp = CreateObject("Word.Application")
            pWrdApp.Documents.Add()
            pWrdApp.Run(mMacroName, mParamStr)
            pWrdApp.Quit()

        Catch exp As Exception

            If (pWrdApp Is Nothing) Then
                'nothing
            Else
                ' Word is quit on failure too, but only if CreateObject got as far as returning an
                ' instance.
                pWrdApp.Quit()
            End If

            Return False
        End Try

        Return True

    End Function

    Public Sub New(pMName As String, pParamStr As String)
        mMacroName = pMName
        mParamStr = pParamStr
    End Sub

End Class
