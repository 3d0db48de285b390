''' <summary>
''' Holds one REF segment whose REF01 qualifier is chosen from the REFRenderingProvSecIDQual
''' enumeration and whose REF02 is a free-text identifier. The private REF01 property, reached only
''' through _NGEPMIREFSegment, turns the stored enum member into a two-character code on read and
''' parses such a code back into IDQual on write. IDQual and REF01 are therefore two views of the
''' single field meIDQual. SegmentParent must be set before Required is set to True, because that
''' setter calls the parent's IncrementSegmentCount.
''' </summary>
Public Class NGEPMCREFAttendingPhysSecID
	Implements _NGEPMIREFSegment
	
	Private msRefId As String
	''' <summary>
	''' The only state behind REF01; the segment stores no separate qualifier string.
	''' </summary>
	Private meIDQual As NGEPMCREFSegments.REFRenderingProvSecIDQual
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent
	#Region " Structural usage for Logic "
	Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' Every True assignment increments the parent's count once, even if the value was
			' already True. False does not decrement it.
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
	Public Property IDQual() As NGEPMCREFSegments.REFRenderingProvSecIDQual
		Get
			IDQual = meIDQual
		End Get
		Set(ByVal Value As NGEPMCREFSegments.REFRenderingProvSecIDQual)
			meIDQual = Value
		End Set
	End Property
	Public Property ReferenceID() As String
		Get
			ReferenceID = msRefId
		End Get
		Set(ByVal Value As String)
			msRefId = Value
		End Set
	End Property
	''' <summary>
	''' The getter maps thirteen enum members to codes. For example, with IDQual set to
	''' REFRenderingProvSecIDQualProvUPINNbr it returns "1G". Assigning "1G" through the setter
	''' restores that same member, so every listed code round-trips unchanged.
	''' </summary>
	Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
		Get
			Select Case meIDQual
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateLicNbr
					REF01 = "0B"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBCProvNbr
					REF01 = "1A"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBSProvNbr
					REF01 = "1B"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCareProvNbr
					REF01 = "1C"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCaidProvNbr
					REF01 = "1D"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvUPINNbr
					REF01 = "1G"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualChampusIDNbr
					REF01 = "1H"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualEmpIDNbr
					REF01 = "EI"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvCommNbr
					REF01 = "G2"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualLocNbr
					REF01 = "LU"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvPlanNetIdNbr
					REF01 = "N5"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualSSN
					REF01 = "SY"
				Case NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateIndAccProvNbr
					REF01 = "X5"
				' Any value of meIDQual outside the thirteen listed members makes REF01 read as
				' Nothing instead of raising an error.
				Case Else
					REF01 = Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			' Accepts exactly the thirteen codes the getter produces and stores the matching
			' member through IDQual.
			Select Case Value
				Case "0B"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateLicNbr
				Case "1A"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBCProvNbr
				Case "1B"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualBSProvNbr
				Case "1C"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCareProvNbr
				Case "1D"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualCaidProvNbr
				Case "1G"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvUPINNbr
				Case "1H"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualChampusIDNbr
				Case "EI"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualEmpIDNbr
				Case "G2"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvCommNbr
				Case "LU"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualLocNbr
				Case "N5"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualProvPlanNetIdNbr
				Case "SY"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualSSN
				Case "X5"
					IDQual = NGEPMCREFSegments.REFRenderingProvSecIDQual.REFRenderingProvSecIDQualStateIndAccProvNbr
				' An unlisted code, an empty string or Nothing lands here. It throws
				' ArgumentException before IDQual is assigned, so the previous qualifier stays in
				' place.
				Case Else
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
			End Select
		End Set
	End Property
	''' <summary>
	''' Passes straight through to ReferenceID, so REF02 and ReferenceID share msRefId.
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
