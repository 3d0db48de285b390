Imports GalraNo.Epm.Components.Claims.SegmentParent
Imports GalraNo.Epm.Components

''' <summary>
''' Ordered store of PAT segments, optionally keyed. Positions are 1-based, and a key may be used
''' only once.
''' </summary>
Public Class NGEPMCPATSegments
	Implements IEnumerable

	''' <summary>
	''' None is listed first, so an unset field (0) means no qualifier and PAT05 reads back as
	''' Nothing.
	''' </summary>
	Public Enum PATDateTimePeriodFmtQual
		mmPATDateTimePeriodFmtQualNone
		mmPATDateTimePeriodFmtQualCCYYMMDD
	End Enum

	Public Enum PATResponseCode
		mmPATResponseCodeNone
		mmPATResponseCodeYes
	End Enum

	Public Enum PATUnitForMeasurement
		mmPATUnitForMeasurementNone
		mmPATUnitForMeasurementGram
		mmPATUnitForMeasurementPound
	End Enum
	''' <summary>
	''' Members take values from 0 in the listed order, so the default 0 is Spouse, not None.
	''' Reordering members changes stored values.
	''' </summary>
	Public Enum PATIndividualRelatCode
		mmPATIndividualRelatCodeSpouse
		mmPATIndividualRelatCodeGFOrGM
		mmPATIndividualRelatCodeGSOrGD
		mmPATIndividualRelatCodeNephOrNiece
		mmPATIndividualRelatCodeAdoptedChild
		mmPATIndividualRelatCodeFosterChild
		mmPATIndividualRelatCodeWard
		mmPATIndividualRelatCodeStepSOrStepD
		mmPATIndividualRelatCodeChild
		mmPATIndividualRelatCodeEmployee
		mmPATIndividualRelatCodeUnknown
		mmPATIndividualRelatCodeHandicap
		mmPATIndividualRelatCodeSponsored
		mmPATIndividualRelatCodeDep
		mmPATIndividualRelatCodeSO
		mmPATIndividualRelatCodeMother
		mmPATIndividualRelatCodeFather
		mmPATIndividualRelatCodeOtherAdult
		mmPATIndividualRelatCodeEmancipated
		mmPATIndividualRelatCodeOrganDonor
		mmPATIndividualRelatCodeCadaverDonor
		mmPATIndividualRelatCodeInjuredPlaintiff
		mmPATIndividualRelatCodeChildNoResp
		mmPATIndividualRelatCodeLifePartner
		mmPATIndividualRelatCodeOtherRelat
		mmPATIndividualRelatCodeNone
		mmPATIndividualRelatCodeDependent
	End Enum

	Private mcolPATSegments As New Collection 'Local copy

	Private Function Add(Optional ByVal sKey As String = "") As _NGEPMIPATSegment

		'create a new object
		Dim objNewMember As New NGEPMIPATSegment

		If Len(sKey) = 0 Then
			mcolPATSegments.Add(objNewMember)
		Else
			mcolPATSegments.Add(objNewMember, sKey)
		End If

		'return the object created
		Add = objNewMember
		objNewMember = Nothing

	End Function
	''' <summary>
	''' An empty key adds the segment without a key. A key already in use raises ArgumentException
	''' and nothing is added.
	''' </summary>
	Public Function AddPatient(Optional ByVal sKey As String = "") As NGEPMCPATPatient
		'create a new object
		Dim objPatient As New NGEPMCPATPatient
		AddPATSegment(objPatient, sKey)

		'return the object created
		AddPatient = objPatient
		objPatient = Nothing

	End Function
	Public Function AddSubscriber(Optional ByVal sKey As String = "") As NGEPMCPATSubscriber
		'create a new object
		Dim objSubscriberSegment As New NGEPMCPATSubscriber

		AddPATSegment(objSubscriberSegment, sKey)

		'return the object created
		AddSubscriber = objSubscriberSegment
		objSubscriberSegment = Nothing

	End Function
	Public ReadOnly Property Count() As Integer
		Get
			'used when retrieving the number of elements in the
			'collection. Syntax: Debug.Print x.Count
			Count = mcolPATSegments.Count
		End Get
	End Property

	''' <summary>
	''' An Integer is taken as a 1-based position and a String as a key. An unknown key or an
	''' out-of-range position throws.
	''' </summary>
	Default Public ReadOnly Property Item(ByVal vIndexKey As Object) As _NGEPMIPATSegment
		Get
			'used when referencing an element in the collection
			'vIndexKey contains either the Index or Key to the collection,
			'this is why it is declared as a Variant
			'Syntax: Set foo = x.Item(xyz) or Set foo = x.Item(5)
			Item = mcolPATSegments.Item(vIndexKey)
		End Get
	End Property

	''' <summary>
	''' Segments come back in the order they were added.
	''' </summary>
	Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
		GetEnumerator = mcolPATSegments.GetEnumerator
	End Function

	''' <summary>
	''' The position is 1-based, and later segments move down by one.
	''' </summary>
	Public Sub Remove(ByVal iIndex As Integer)

		'used when removing an element from the collection
		'Syntax: x.Remove(xyz)

		mcolPATSegments.Remove(iIndex)
	End Sub

	''' <summary>
	''' Throws if no segment has this key.
	''' </summary>
	Public Sub Remove(ByVal sKey As String)

		mcolPATSegments.Remove(sKey)

	End Sub

	Public Sub KillSegments()

		mcolPATSegments.Clear()

		Dim objItem As _NGEPMIPATSegment = Nothing

	End Sub

	Private Sub AddPATSegment(ByVal objSegment As _NGEPMIPATSegment, Optional ByVal sKey As String = "")

		If Len(sKey) = 0 Then
			mcolPATSegments.Add(objSegment)
		Else
			mcolPATSegments.Add(objSegment, sKey)
		End If
	End Sub
End Class
