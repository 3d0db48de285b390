''' <summary>
''' NGEPMCREFRepLnItemRefNbr
''' 
''' This class implements the REF Segment with Qualifier 9B
''' </summary>
Public Class NGEPMCREFRepLnItemRefNbr
	Implements _NGEPMIREFSegment

#Region "Private Data"

	Private msRefId As String
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

#End Region

#Region "Public Interface"

	''' <summary>
	''' Reference ID
	''' </summary>
	Public Property ReferenceID() As String
		Get
			Return msRefId
		End Get
		Set(ByVal value As String)
			msRefId = value
		End Set
	End Property

	''' <summary>
	''' Is this field required?
	''' </summary>
	Public Property Required() As Boolean
		Get
			Return mbRequired
		End Get
		Set(ByVal value As Boolean)
			mbRequired = value
			' Each assignment of True adds one to the parent's segment count, even if the segment
			' was already required, and assigning False never takes it back. SegmentParent must be
			' set before this, or the call fails on a null reference.
			If mbRequired Then mobjSegParent.IncrementSegmentCount()
		End Set
	End Property

	''' <summary>
	''' Segment's parent class for segment count incrementing
	''' </summary>
	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return mobjSegParent
		End Get
		Set(ByVal value As SegmentParent.NGEPMISegmentParent)
			mobjSegParent = value
		End Set
	End Property

	''' <summary>
	''' Referece Identification Qualifier Value
	''' </summary>
	Public ReadOnly Property IDQual() As String
		Get
			' The qualifier is fixed at 9B for this segment, so callers cannot change it.
			Return modREFSegment.mmREFRepricedLineItemRefNbr
		End Get
	End Property

#Region "NGEPMIREFSegment"

	''' <summary>
	''' Reference Identification Qualifier
	''' </summary>
	Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
		Get
			' Writes to REF01 are discarded; reads always give the fixed 9B qualifier.
			Return IDQual
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	''' <summary>
	''' Reference Identification
	''' </summary>
	Private Property NGEPMIREFSegment_REF02() As String Implements _NGEPMIREFSegment.REF02
		Get
			Return ReferenceID
		End Get
		Set(ByVal Value As String)
			ReferenceID = Value
		End Set
	End Property

	''' <summary>
	''' Is the segment required?
	''' </summary>
	Private Property NGEPMIREFSegment_Required() As Boolean Implements _NGEPMIREFSegment.Required
		Get
			Return Required
		End Get
		Set(ByVal Value As Boolean)
			Required = Value
		End Set
	End Property

	''' <summary>
	''' Segment name
	''' </summary>
	Private ReadOnly Property NGEPMIREFSegment_SegName() As String Implements _NGEPMIREFSegment.SegName
		Get
			Return "REF"
		End Get
	End Property

#End Region

#End Region

End Class
