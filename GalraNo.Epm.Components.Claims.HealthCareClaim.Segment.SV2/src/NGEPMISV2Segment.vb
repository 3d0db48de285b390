''' <summary>
''' Implements the SV2 segment interface without holding any element data: every element property
''' reads back as an empty string and drops whatever is written. SegName and PrintString are also
''' empty, so code that prints through the interface gets no text for such an object. Only Required
''' keeps a value, and unlike the service class it reports nothing to a parent.
''' </summary>
Public Class NGEPMISV2Segment
	Implements _NGEPMISV2Segment

	''' <summary>
	''' Needs no setup, since the only stored value is the backing field of Required.
	''' </summary>
	Public Sub New()

	End Sub


#Region "Segment Object Model"

	Public ReadOnly Property SegName As String Implements _NGEPMISV2Segment.SegName
		Get
			Return String.Empty
		End Get
	End Property
	''' <summary>
	''' Returns empty without calling SuppressPrintFields, so the delimiters passed in are ignored.
	''' </summary>
	Public ReadOnly Property PrintString(sFieldDelimiter As String, sSubFieldDelimiter As String) As String Implements _NGEPMISV2Segment.PrintString
		Get
			Return String.Empty
		End Get
	End Property

	''' <summary>
	''' Auto-implemented: it starts False and its setter has no side effects.
	''' </summary>
	Public Property Required As Boolean Implements _NGEPMISV2Segment.Required

	''' <summary>
	''' Writes are dropped, so a value set here reads back as an empty string.
	''' </summary>
	Public Property SV201 As String Implements _NGEPMISV2Segment.SV201
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20201 As String Implements _NGEPMISV2Segment.SV20201
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20202 As String Implements _NGEPMISV2Segment.SV20202
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20203 As String Implements _NGEPMISV2Segment.SV20203
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20204 As String Implements _NGEPMISV2Segment.SV20204
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20205 As String Implements _NGEPMISV2Segment.SV20205
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20206 As String Implements _NGEPMISV2Segment.SV20206
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV20207 As String Implements _NGEPMISV2Segment.SV20207
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV203 As String Implements _NGEPMISV2Segment.SV203
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV204 As String Implements _NGEPMISV2Segment.SV204
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV205 As String Implements _NGEPMISV2Segment.SV205
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV206 As String Implements _NGEPMISV2Segment.SV206
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV207 As String Implements _NGEPMISV2Segment.SV207
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV208 As String Implements _NGEPMISV2Segment.SV208
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV209 As String Implements _NGEPMISV2Segment.SV209
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property
	Public Property SV210 As String Implements _NGEPMISV2Segment.SV210
		Get
			Return String.Empty
		End Get
		Set(value As String)

		End Set
	End Property

#End Region
End Class
