''' <summary>
''' Holds one REF segment whose REF01 qualifier comes from the REFBillingProvIDQual enumeration and
''' whose REF02 is a free-text identifier. The private REF01 property is reached only through
''' _NGEPMIREFSegment. It converts the stored meIDQual member into its two-character code when read
''' and parses a code back into IDQual when written, so the enum is the single source of the
''' qualifier. Before Required is set to True, SegmentParent must be assigned, because that setter
''' calls the parent's IncrementSegmentCount.
''' </summary>
Public Class NGEPMCREFBillingProvSecID
	Implements _NGEPMIREFSegment
	
	Private msRefId As String
	''' <summary>
	''' Backs both IDQual and the REF01 translation; no qualifier string is stored.
	''' </summary>
	Private meIDQual As NGEPMCREFSegments.REFBillingProvIDQual
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

#Region " Structural usage for Logic "
	Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			' A True assignment always increments the parent's count, once per assignment, while
			' False never undoes an earlier increment.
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
	
	Public Property IDQual() As NGEPMCREFSegments.REFBillingProvIDQual
		Get
			IDQual = meIDQual
		End Get
		Set(ByVal Value As NGEPMCREFSegments.REFBillingProvIDQual)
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
	''' Nineteen enum members map to nineteen distinct codes. For example, REFBillingProvFacIDNbr
	''' reads as "1J". Writing "1J" sets IDQual back to REFBillingProvFacIDNbr, so each listed code
	''' survives a write-then-read unchanged.
	''' </summary>
	Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
		Get
			Select Case meIDQual
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvStateLicNbr
					REF01 = "0B"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvBCProvNbr
					REF01 = "1A"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvBSProvNbr
					REF01 = "1B"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvCareProvNbr
					REF01 = "1C"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvCaidProvNbr
					REF01 = "1D"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvUPINProvNbr
					REF01 = "1G"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvChampusIDNbr
					REF01 = "1H"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvFacIDNbr
					REF01 = "1J"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvPPONbr
					REF01 = "B3"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvHMOCodeNbr
					REF01 = "BQ"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvEmpIDNbr
					REF01 = "EI"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvClinicNbr
					REF01 = "FH"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvProvCommNbr
					REF01 = "G2"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvProvSiteNbr
					REF01 = "G5"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvLocationNbr
					REF01 = "LU"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvSSNNbr
					REF01 = "SY"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvUSINNbr
					REF01 = "U3"
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvStateIndAccProvNbr
					REF01 = "X5"
				' Sits last in both the getter and setter lists. A new member added to one list
				' needs a matching case in the other, or it will read as Nothing or be rejected on
				' write.
				Case NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvDentalLicNbr
					REF01 = "1E"
				' Any meIDQual value outside the nineteen listed members, such as one cast from an
				' unlisted number, reads as Nothing.
				Case Else
					REF01 = Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			' The setter accepts exactly the codes that the getter can emit and assigns the
			' matching member through IDQual.
			Select Case Value
				Case "0B"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvStateLicNbr
				Case "1A"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvBCProvNbr
				Case "1B"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvBSProvNbr
				Case "1C"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvCareProvNbr
				Case "1D"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvCaidProvNbr
				Case "1G"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvUPINProvNbr
				Case "1H"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvChampusIDNbr
				Case "1J"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvFacIDNbr
				Case "B3"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvPPONbr
				Case "BQ"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvHMOCodeNbr
				Case "EI"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvEmpIDNbr
				Case "FH"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvClinicNbr
				Case "G2"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvProvCommNbr
				Case "G5"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvProvSiteNbr
				Case "LU"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvLocationNbr
				Case "SY"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvSSNNbr
				Case "U3"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvUSINNbr
				Case "X5"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvStateIndAccProvNbr
				Case "1E"
					IDQual = NGEPMCREFSegments.REFBillingProvIDQual.REFBillingProvDentalLicNbr
				' An unknown code, an empty string or Nothing throws ArgumentException, and
				' meIDQual keeps whatever value it held before.
				Case Else
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF01")
			End Select
		End Set
	End Property

	''' <summary>
	''' Forwards to ReferenceID, so the interface and the public property share msRefId.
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
