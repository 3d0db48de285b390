' COB and Medicare amount segments that NGEPMCAMTSegments adds (AddCobPayer, AddCarePaid100 ...):
' each is one AMT segment with a fixed qualifier from modAMTSegment, shaped like NGEPMCAMTCOBTotalCare.

Public Class NGEPMCAMTCOBPayer
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBPayer
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBAllowed
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBAllowed
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCarePaid100
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeNetPaid
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCarePaid80
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodePayoff
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBCareBTrust
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBBenefitAmount
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBCareTrust
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBAllocated
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBCharges
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBSubmittedCharges
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBPatResp
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBPatientResp
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBCovered
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBCoverage
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBDiscount
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBDiscount
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBDayLimit
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBDayLimit
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBTax
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBTax
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBPostage
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBPostage
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class

Public Class NGEPMCAMTCOBApproved
	Implements _NGEPMIAMTSegment

	Private msMoneyAmount As String
	Private mbRequired As Boolean
	Private mobjSegParent As SegmentParent.NGEPMISegmentParent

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
			AmountQualCode = modAMTSegment.mmAMTQualCodeCOBApproved
		End Get
	End Property

	Public Property MonetaryAmount() As String
		Get
			MonetaryAmount = Me.msMoneyAmount
		End Get
		Set(ByVal Value As String)
			Me.msMoneyAmount = Value
		End Set
	End Property

	Public Property Required() As Boolean
		Get
			Required = Me.mbRequired
		End Get
		Set(ByVal Value As Boolean)
			Me.mbRequired = Value
			If (Me.mbRequired) Then
				Me.mobjSegParent.IncrementSegmentCount()
			End If
		End Set
	End Property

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

End Class
