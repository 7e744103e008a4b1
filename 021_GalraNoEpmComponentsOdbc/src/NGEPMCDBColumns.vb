' Holds a single integer column length that callers set and read back through ColumnLength, with
' no validation or default other than zero.
Imports GalraNo.Data.NGDBDataAccess
Public Class NGEPMCDBColumns

	Public Sub New()
	End Sub

	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' Class Variables
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Private miColumnLength As Integer


	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	'''' ColumnLength
	''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
	Public Property ColumnLength() As Integer
		Get
			ColumnLength = miColumnLength
		End Get
		Set(ByVal rhs As Integer)
			miColumnLength = rhs
		End Set
	End Property
End Class
