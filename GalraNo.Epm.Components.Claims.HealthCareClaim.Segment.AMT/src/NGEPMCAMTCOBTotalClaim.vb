''' <summary>
''' Represents an AMT segment with the fixed qualifier mmAMTQualCodeCOBTotalClaim ("T2") and a
''' caller-supplied monetary amount held as text. The public properties hold the state, and the
''' private _NGEPMIAMTSegment members only delegate to them, so AMT01 and AMT02 return the same
''' values a direct caller sees. Marking the segment required notifies the parent object, so the
''' parent must be attached through SegmentParent first.
''' </summary>
Public Class NGEPMCAMTCOBTotalClaim
	Implements _NGEPMIAMTSegment

	'********************************************************************************
	'**  Class:		NGEPMCAMTCOBTotalClaim
	'**  Desc:		This class defines the COB Total Claim (AMT) segment
	'**  Module:	HealthCareClaim
	'********************************************************************************

#Region " Class member variable declarations "

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	''' <summary>
	''' Supplied by the caller and not created here; the class only calls IncrementSegmentCount on
	''' it.
	''' </summary>
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

#End Region

#Region " Class properties defined "

	Public Property SegmentParent() As SegmentParent.NGEPMISegmentParent
		Get
			Return (Me.mobjSegParent)
		End Get
		Set(ByVal Value As SegmentParent.NGEPMISegmentParent)
			Me.mobjSegParent = Value
		End Set
	End Property

	Public ReadOnly Property AmountQualCode() As String
		Get
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBTotalClaim
		End Get
	End Property

	'Amount
	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	'AMT is required
	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				' Called once per True assignment, with no check of the flag's previous value.
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

#End Region

#Region " _NGEPMIAMTSegment implementation "

	Private ReadOnly Property _NGEPMIAMTSegment_AMT01() As String Implements _NGEPMIAMTSegment.AMT01
		Get
			_NGEPMIAMTSegment_AMT01 = Me.AmountQualCode
		End Get
	End Property

	Private Property _NGEPMIAMTSegment_AMT02() As String Implements _NGEPMIAMTSegment.AMT02
		Get
			_NGEPMIAMTSegment_AMT02 = Me.MonetaryAmount
		End Get
		Set(ByVal Value As String)
			Me.MonetaryAmount = Value
		End Set
	End Property

	Private Property _NGEPMIAMTSegment_AMT03() As String Implements _NGEPMIAMTSegment.AMT03
		Get
			' AMT03 is always empty and the setter drops whatever is written to it, so only AMT01
			' and AMT02 carry data.
			_NGEPMIAMTSegment_AMT03 = String.Empty
		End Get
		Set(ByVal Value As String)
		End Set
	End Property

	Private Property _NGEPMIAMTSegment_Required() As Boolean Implements _NGEPMIAMTSegment.Required
		Get
			_NGEPMIAMTSegment_Required = Me.Required
		End Get
		Set(ByVal Value As Boolean)
			Me.Required = Value
		End Set
	End Property

	Private ReadOnly Property _NGEPMIAMTSegment_SegName() As String Implements _NGEPMIAMTSegment.SegName
		Get
			_NGEPMIAMTSegment_SegName = "AMT"
		End Get
	End Property

#End Region

End Class
