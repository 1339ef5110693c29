Imports System.IO
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' One Word stand-in for the run: the first one started is the running Word that TBWordObjects
' attaches to. Each test writes into a new document.
Public Class WordFixture
    Private Shared _app As Object

    Public ReadOnly Property App As Object
        Get
            Return _app
        End Get
    End Property

    Public Sub New()
        Installer.Installer.register(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "tbhome"))
        If _app Is Nothing Then _app = New Microsoft.Office.Interop.Word.Application()
    End Sub

    Public Function NewDoc() As Object
        Return App.Documents.Add()
    End Function

    ' The tags of all form fields in document order, decoded from Word variables where needed.
    Public Shared Function Tags() As String()
        Dim a As String() = New TBRTFTemplate.TBWordObjects().getFormFieldValueArr(True)
        Return a.Take(a.Length - 1).ToArray()
    End Function
End Class
