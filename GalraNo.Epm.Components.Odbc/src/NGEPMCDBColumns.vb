''' <summary>
''' Holds one column length as an Integer, stored and returned unchanged through its property.
''' </summary>
Public Class NGEPMCDBColumns
	Private miColumnLength As Integer


	Property ColumnLength() As Integer
		Get
			ColumnLength = miColumnLength
		End Get
		Set(ByVal Value As Integer)
			miColumnLength = Value
		End Set
	End Property

End Class
