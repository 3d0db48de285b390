''' <summary>
''' Holds one REF segment with the constant qualifier "1S" in REF01 and a caller-supplied string in
''' REF02. It is consumed through _NGEPMIREFSegment. Assign SegmentParent before setting Required to
''' True, because the Required setter calls the parent's IncrementSegmentCount.
''' </summary>
Public Class NGEPMCREFApg
	Implements _NGEPMIREFSegment
	
	Private msRefId As String
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

#Region " Structural usage for Logic "
	Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' The count grows once for every True assignment, including repeats. A False
			' assignment never lowers it.
			If mbRequired Then
				mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property
	
	Public Property SegmentParent() As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
		Get
			SegmentParent = mobjSegParent
		End Get
		Set(ByVal Value As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent)
			mobjSegParent = Value
		End Set
	End Property 
#End Region	
	
	Public ReadOnly Property IDQual() As String
		Get
			IDQual = "1S"
		End Get
		 
	End Property
	
	Public Property ReferenceID() As String
		Get
			ReferenceID = msRefId
		End Get
		Set(ByVal Value As String)
			msRefId = Value
		End Set
	End Property
	
	' We don't need to set the value here since the quals are read-only values
	Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
		Get
			REF01 = IDQual
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Reads and writes pass straight to ReferenceID, so both names hold the same msRefId value.
	''' </summary>
	Private Property REF02() As String Implements _NGEPMIREFSegment.REF02
		Get
			REF02 = ReferenceID
		End Get
		Set(ByVal Value As String)
			ReferenceID = Value
		End Set
	End Property

	Private ReadOnly Property SegName() As String Implements _NGEPMIREFSegment.SegName
		Get
			SegName = "REF"
		End Get
	End Property


End Class
