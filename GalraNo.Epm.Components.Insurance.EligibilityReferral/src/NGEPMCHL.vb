' Holds one field's settings (name, type, required flag, index, segment), a two-column string
' table of values and a chosen sub-segment name. The constructor fills the sub-segment name list
' that SetSubSegment indexes, and SubSegment stays Nothing until SetSubSegment is called.
Option Strict Off
Option Explicit On

Friend Class NGEPMCHL
	
	Private msRequired As String
	Private mlIndex As Integer
	Private msSegment As String
	Private msSubSegment As String
	Private maValues(,) As String
	Private maSubSegments() As String
	
	Private msFieldName As String
	Private msFieldType As String
	
	
	Public Property FieldName() As String
		Get
			FieldName = msFieldName
		End Get
		Set(ByVal Value As String)
			msFieldName = Value
		End Set
	End Property
	
	
	Public Property FieldType() As String
		Get
			FieldType = msFieldType
		End Get
		Set(ByVal Value As String)
			msFieldType = Value
		End Set
	End Property
	
	
	Public Property Required() As String
		Get
			Required = msRequired
		End Get
		Set(ByVal Value As String)
			msRequired = Value
		End Set
	End Property
	
	
	Public Property oIndex() As Integer
		Get
			oIndex = mlIndex
		End Get
		Set(ByVal Value As Integer)
			mlIndex = Value
		End Set
	End Property
	
	
	Public Property Segment() As String
		Get
			Segment = msSegment
		End Get
		Set(ByVal Value As String)
			msSegment = Value
		End Set
	End Property
	
	
	Public ReadOnly Property SubSegment() As String
		Get
			SubSegment = msSubSegment
		End Get
	End Property
	
	
	''' <summary>
	''' Keeps the caller's array reference, not a copy, so changes made through either side are
	''' shared.
	''' </summary>
	Public Sub SetValues(ByRef asTemp(,) As String)
		maValues = asTemp
	End Sub
	
	
	Public Sub GetValues(ByRef asTemp(,) As String)
		asTemp = maValues
	End Sub
	
	
	''' <summary>
	''' Member order must match the split list in the constructor, because SetSubSegment uses each
	''' value as an array index.
	''' </summary>
	Public Enum SubSegments
		HL = 0
		NM1
		REF
		N3
		N4
		PER
		PRV
		TRN
		DMG
		INS
		DTP
		EQ
		AMT
		III
		SE
		UM
	End Enum
	
	
	''' <summary>
	''' For example, N3 has value 3 and picks element 3, the string N3.
	''' </summary>
	Public Sub SetSubSegment(ByRef elSegment As SubSegments)
		msSubSegment = maSubSegments(elSegment)
	End Sub
	
	
	''' <summary>
	''' Only the upper bound is used: luBound of 4 gives rows 0 to 4 and columns 0 to 1, discarding
	''' any earlier values.
	''' </summary>
	Public Sub Dimension(ByRef llBound As Integer, ByRef luBound As Integer)
		ReDim maValues(luBound, 1)
		
	End Sub
	
	
	Private Sub Class_Initialize_Renamed()
		maSubSegments = Split("HL,NM1,REF,N3,N4,PER,PRV,TRN,DMG,INS,DTP,EQ,AMT,III,SE,UM", ",")
	End Sub
	Public Sub New()
		MyBase.New()
		Class_Initialize_Renamed()
	End Sub
	
	
	Private Sub Class_Terminate_Renamed()
		maSubSegments = Nothing
		maValues = Nothing
	End Sub
End Class
