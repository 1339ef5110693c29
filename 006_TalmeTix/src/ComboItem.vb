' Holds one combo-box entry: an integer ID, the display text and an optional value object, all
' settable after construction.
Imports System


Public Class ComboItem

	Private mID As Integer
	Private mText As String
    Private mValue As Object
    '------------------------------------------------------------------------
    Public Sub New(pid As Integer, ptext As String)
        mID = pid
        mText = ptext
    End Sub
    ''' <summary>
    ''' Unlike the two-argument constructor, which leaves Value as Nothing, this one also stores an
    ''' arbitrary payload.
    ''' </summary>
    Public Sub New(pid As Integer, ptext As String, pval As Object)
        mID = pid
        mText = ptext
        mValue = pval
    End Sub
    '------------------------------------------------------------------------
    Public Property ID() As Integer
		Get
			Return mID
		End Get
		Set
			mID = Value
		End Set
	End Property

    '------------------------------------------------------------------------
	Public Property Text() As String
		Get
			Return mText
		End Get
		Set
			mText = Value
		End Set
    End Property
    '------------------------------------------------------------------------
    Public Property Value() As Object
        Get
            Return mValue
        End Get
        Set
            mValue = Value
        End Set
    End Property

    '------------------------------------------------------------------------
	Public Overrides Function ToString() As String
		' A ComboBox with no DisplayMember shows each item's ToString, so the list displays Text
		' while code reads ID or Value back from the selected item.
		Return mText
	End Function

End Class
