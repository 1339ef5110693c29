''' <summary>
''' Wraps an integer list given to setData and returns it whole, its count, or one item by index.
''' </summary>
Public Class CompressedData

	Private data As List(Of Integer)

	Public Sub setData(ByVal someData As List(Of Integer))
		data = someData
	End Sub

	Public Function getData() As List(Of Integer)
		Return data
	End Function

	Public Function getLength() As Integer
		Return data.Count
	End Function

	Public Function getDataAt(ByVal index As Integer) As Integer
		Return data(index)
	End Function

End Class
