''' <summary>
''' NGEPMCREFSecondaryPayer
''' 
''' This class implements the REF Secondary Payer Segment
''' </summary>
Public Class NGEPMCREFSecondaryPayer
	Implements _NGEPMIREFSegment

#Region "Private Data"

	Private msRefId As String
	''' <summary>
	''' Stores the qualifier as an enum value; the REF01 interface property converts it to and from
	''' the two-character code that goes in the segment.
	''' </summary>
	Private meIDQual As NGEPMCREFSegments.REFSecondaryPayerIDQual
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
			' Each True assignment increments the parent's segment count, so SegmentParent must be
			' set first, and setting True twice counts the segment twice; setting False never
			' decrements.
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
	''' Referece Identification Qualifier
	''' </summary>
	Public Property IDQual() As NGEPMCREFSegments.REFSecondaryPayerIDQual
		Get
			Return meIDQual
		End Get
		Set(ByVal value As NGEPMCREFSegments.REFSecondaryPayerIDQual)
			meIDQual = value
		End Set
	End Property

#Region "NGEPMIREFSegment"

	''' <summary>
	''' Reference Identification Qualifier
	''' </summary>
	Private Property NGEPMIREFSegment_REF01() As String Implements _NGEPMIREFSegment.REF01
		Get
			' For example, an IDQual of REFSecondaryPayerIDQualClaimOfcNbr reads back as "FY"; any
			' enum value outside these four cases yields Nothing.
			Select Case meIDQual
				Case NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualPayerIDNbr
					Return "2U"
				Case NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualClaimOfcNbr
					Return "FY"
				Case NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualNAICCd
					Return "NF"
				Case NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualFedTaxIdNbr
					Return "TJ"
				Case Else
					Return Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			' Only the four codes are accepted; any other text, including Nothing, throws
			' ArgumentException and leaves IDQual unchanged, e.g. "NF" sets
			' REFSecondaryPayerIDQualNAICCd.
			Select Case Value
				Case "2U"
					IDQual = NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualPayerIDNbr
				Case "FY"
					IDQual = NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualClaimOfcNbr
				Case "NF"
					IDQual = NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualNAICCd
				Case "TJ"
					IDQual = NGEPMCREFSegments.REFSecondaryPayerIDQual.REFSecondaryPayerIDQualFedTaxIdNbr
				Case Else
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
			End Select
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
			' Goes through the public Required setter, so assignment via the interface also
			' triggers the parent's segment count increment.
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
