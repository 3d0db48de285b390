''' <summary>
''' Holds a start and end index as Short values; the properties store and return them unchanged,
''' with no ordering check.
''' </summary>
Public Class MITAREXIndex
	Private miStartIndex As Short
	Private miEndIndex As Short


	Property StartIndex() As Short
		Get
			StartIndex = miStartIndex
		End Get
		Set(ByVal Value As Short)
			miStartIndex = Value
		End Set
	End Property


	Property EndIndex() As Short
		Get
			EndIndex = miEndIndex
		End Get
		Set(ByVal Value As Short)
			miEndIndex = Value
		End Set
	End Property

End Class
