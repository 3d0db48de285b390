''' <summary>
''' Holds one REF segment with the fixed qualifier "F5" and a yes/no value stored as a
''' REFCareCrossoverIndRefID member. The private REF02 property, used through _NGEPMIREFSegment,
''' renders that member as "Y" or "N" and parses those letters back. SegmentParent must be set
''' before Required is set to True, because that setter calls IncrementSegmentCount.
''' </summary>
Public Class NGEPMCREFCareCrossOverInd
	Implements _NGEPMIREFSegment
	
	Private meRefId As NGEPMCREFSegments.REFCareCrossoverIndRefID
	Private mbRequired As Boolean
	Private mobjSegParent As GalraNo.Epm.Components.Claims.SegmentParent.NGEPMISegmentParent

#Region " Structural usage for Logic "
	Public Property Required() As Boolean Implements _NGEPMIREFSegment.Required
		Get
			Required = mbRequired
		End Get
		Set(ByVal Value As Boolean)
			mbRequired = Value
			If mbRequired Then
				' Repeated True assignments each add one to the parent's count, and False
				' subtracts nothing.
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
			IDQual = "F5"
		End Get
		 
	End Property
	
	Public Property ReferenceID() As NGEPMCREFSegments.REFCareCrossoverIndRefID
		Get
			ReferenceID = meRefId
		End Get
		Set(ByVal Value As NGEPMCREFSegments.REFCareCrossoverIndRefID)
			meRefId = Value
		End Set
	End Property
	
	''' <summary>
	''' Reads always yield "F5". Writes are accepted and dropped, so the qualifier cannot be changed
	''' through the interface.
	''' </summary>
	Private Property REF01() As String Implements _NGEPMIREFSegment.REF01
		Get
			REF01 = IDQual
		End Get
		Set(ByVal Value As String)
		End Set
	End Property
	''' <summary>
	''' Unlike the other REF classes, REF02 here is derived from an enum.
	''' REFCareCrossoverIndRefIDYes reads as "Y", REFCareCrossoverIndRefIDNo as "N", and any other
	''' member as Nothing.
	''' </summary>
	Private Property REF02() As String Implements _NGEPMIREFSegment.REF02
		Get
			Select Case meRefId
				Case NGEPMCREFSegments.REFCareCrossoverIndRefID.REFCareCrossoverIndRefIDYes
					REF02 = "Y"
				Case NGEPMCREFSegments.REFCareCrossoverIndRefID.REFCareCrossoverIndRefIDNo
					REF02 = "N"
				Case Else
					REF02 = Nothing
			End Select
		End Get
		Set(ByVal Value As String)
			Select Case Value
				Case "Y"
					ReferenceID = NGEPMCREFSegments.REFCareCrossoverIndRefID.REFCareCrossoverIndRefIDYes
				Case "N"
					ReferenceID = NGEPMCREFSegments.REFCareCrossoverIndRefID.REFCareCrossoverIndRefIDNo
				' Only "Y" or "N" is accepted. Any other string, an empty string or Nothing raises
				' ArgumentException and leaves meRefId unchanged.
				Case Else
					Throw New System.ArgumentException("Unexpected value of '" & Value & "' for NGEPMIREFSegment_REF02")
			End Select
		End Set
	End Property
	Private ReadOnly Property SegName() As String Implements _NGEPMIREFSegment.SegName
		Get
			SegName = "REF"
		End Get
	End Property


End Class
