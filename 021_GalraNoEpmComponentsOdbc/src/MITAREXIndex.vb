''' <summary>
''' Holds a pair of Short start and end indexes that callers set and read freely, with no check of
''' their order.
''' </summary>
Public Class MITAREXIndex
	Private miStartIndex As Short
	Private miEndIndex As Short
	Public Property StartIndex() As Short
		Get
			StartIndex = miStartIndex
		End Get
		Set
			miStartIndex = Value
		End Set
	End Property
	Public Property EndIndex() As Short
		Get
			EndIndex = miEndIndex
		End Get
		Set
			miEndIndex = Value
		End Set
	End Property
End Class
