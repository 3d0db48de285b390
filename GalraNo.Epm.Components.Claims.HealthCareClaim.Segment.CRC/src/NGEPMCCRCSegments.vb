''' <summary>
''' Holds a claim's CRC segments in one Visual Basic Collection, optionally keyed by string. Each
''' typed Add method creates one kind of segment, stores it through AddCRCSegment and then returns
''' it, so the caller fills in its fields afterwards. Item, Count, Remove and enumeration all read
''' that same collection, and Item returns segments typed as _NGEPMICRCSegment. The nested enums are
''' the value sets that segment classes such as NGEPMCCRCVision translate to and from the text codes
''' in CRC01 through CRC07.
''' </summary>
Public Class NGEPMCCRCSegments : Implements System.Collections.IEnumerable

 Public Enum CRCResponseCodeConstants
  mmCRCResponseCodeYes
  mmCRCResponseCodeNo
 End Enum

 Public Enum CRCConditionalIndicatorConstants
  mmCRCConditionalIndicatorNone
  mmCRCConditionalIndicatorAdmitted
  mmCRCConditionalIndicatorBedConfinedBefore
  mmCRCConditionalIndicatorBedConfinedAfter
  mmCRCConditionalIndicatorStretcher
  mmCRCConditionalIndicatorUnconsciousShock
  mmCRCConditionalIndicatorTransportEmerg
  mmCRCConditionalIndicatorPhysRestrained
  mmCRCConditionalIndicatorHemorrhaging
  mmCRCConditionalIndicatorAmbulanceSvc
  mmCRCConditionalIndicatorTransportFacility
 End Enum

 Public Enum CRCConditionalIndicatorEPSDTConstants
  mmCRCConditionalIndicatorEPSDTNone
  mmCRCConditionalIndicatorEPSDTAvailNotUsed
  mmCRCConditionalIndicatorEPSDTNotUsed
  mmCRCConditionalIndicatorEPSDTUnderTreatment
  mmCRCConditionalIndicatorEPSDTNewServicesReq
 End Enum

 Public Enum CRCCodeCategoryEPSDTConstants
  mmCRCCodeCategoryEPSDTNone
  mmCRCCodeCategoryEPSDTMutuallyDefined
 End Enum

 Public Enum CRCCodeCategoryConstants
  mmCRCCodeCategorySpecLenses
  mmCRCCodeCategoryContacts
  mmCRCCodeCategorySpecFrames
 End Enum

 Public Enum CRCCodeCategory2Constants
  mmCRCCodeCategory2DMEC
  mmCRCCodeCategory2OTC
 End Enum

 Public Enum CRCConditionalIndicator2Constants
  mmCRCConditionalIndicator2None
  mmCRCConditionalIndicator2GeneralStandard
  mmCRCConditionalIndicator2LossTheft
  mmCRCConditionalIndicator2BreakageDamage
  mmCRCConditionalIndicator2PatientPref
  mmCRCConditionalIndicator2MedicalReason
 End Enum

 Public Enum CRCConditionalIndicator3Constants
  mmCRCConditionalIndicator3None
  mmCRCConditionalIndicator3Oxygen
  mmCRCConditionalIndicator3CertSgn
  mmCRCConditionalIndicator3Ambulance
  mmCRCConditionalIndicator3PatientDisch
  mmCRCConditionalIndicator3ReplacementItem
 End Enum

 ''' <summary>
 ''' Created in New and shared by every member; as a Microsoft.VisualBasic.Collection it indexes
 ''' from 1 and requires string keys to be unique.
 ''' </summary>
 Private mcolCRCSegments As Collection

 ''' <summary>
 ''' Every public AddX method follows this pattern, so the segment is already in the collection when
 ''' the caller starts setting its fields.
 ''' </summary>
 Function AddAmbulanceCert(Optional sKey As String = "") As NGEPMCCRCAmbulance

  Dim objNewMember As NGEPMCCRCAmbulance
  objNewMember = New NGEPMCCRCAmbulance

  AddCRCSegment(objNewMember, sKey)

  AddAmbulanceCert = objNewMember
  objNewMember = Nothing

 End Function

 Function AddDMERC(Optional sKey As String = "") As NGEPMCCRCDMERC

  Dim objNewMember As NGEPMCCRCDMERC
  objNewMember = New NGEPMCCRCDMERC

  AddCRCSegment(objNewMember, sKey)

  AddDMERC = objNewMember
  objNewMember = Nothing

 End Function

 Function AddHomebound(Optional sKey As String = "") As NGEPMCCRCHomebound

  Dim objNewMember As NGEPMCCRCHomebound
  objNewMember = New NGEPMCCRCHomebound

  AddCRCSegment(objNewMember, sKey)

  AddHomebound = objNewMember
  objNewMember = Nothing

 End Function

 Function AddHospice(Optional sKey As String = "") As NGEPMCCRCHospice

  Dim objNewMember As NGEPMCCRCHospice
  objNewMember = New NGEPMCCRCHospice

  AddCRCSegment(objNewMember, sKey)

  AddHospice = objNewMember
  objNewMember = Nothing

 End Function

 Function AddVision(Optional sKey As String = "") As NGEPMCCRCVision

  Dim objNewMember As NGEPMCCRCVision
  objNewMember = New NGEPMCCRCVision

  AddCRCSegment(objNewMember, sKey)

  AddVision = objNewMember
  objNewMember = Nothing

 End Function

 ''' <summary>
 ''' Private, so unreachable from outside; it stores an NGEPMICRCSegment whose text fields are all
 ''' empty.
 ''' </summary>
 Private Function Add(Optional sKey As String = "") As _NGEPMICRCSegment

  Dim objNewMember As _NGEPMICRCSegment
  objNewMember = New NGEPMICRCSegment

  AddCRCSegment(objNewMember, sKey)

  Add = objNewMember
  objNewMember = Nothing

 End Function

 ''' <summary>
 ''' An Integer argument selects by 1-based position and a String selects by key; an unknown key or
 ''' out-of-range position makes Collection raise an error.
 ''' </summary>
 Default Public ReadOnly Property Item(vIndexKey As Object) As _NGEPMICRCSegment
  Get
   Item = mcolCRCSegments(vIndexKey)
  End Get
 End Property

 Public ReadOnly Property Count() As Integer
  Get
   Count = mcolCRCSegments.Count
  End Get
 End Property

 Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
  Return mcolCRCSegments.GetEnumerator()
 End Function

 Public Sub Remove(iIndex As Integer)

  mcolCRCSegments.Remove(iIndex)

 End Sub

 Public Sub Remove(sKey As String)

  mcolCRCSegments.Remove(sKey)

 End Sub

 ''' <summary>
 ''' Only empties the collection; segment objects still referenced elsewhere keep their field
 ''' values.
 ''' </summary>
 Public Sub KillSegments()

  mcolCRCSegments.Clear()
  Dim objSegment As _NGEPMICRCSegment = Nothing

 End Sub

 ''' <summary>
 ''' Len returns 0 for both empty text and Nothing, and either one stores the segment without a key,
 ''' so it can then be reached only by position; a key already in use makes Collection.Add raise an
 ''' error.
 ''' </summary>
 Public Sub AddCRCSegment(objSegment As _NGEPMICRCSegment, Optional sKey As String = "")

  If Len(sKey) = 0 Then
   mcolCRCSegments.Add(objSegment)
  Else
   mcolCRCSegments.Add(objSegment, sKey)
  End If

 End Sub

 ''' <summary>
 ''' Must run before any other member, since all of them use mcolCRCSegments.
 ''' </summary>
 Public Sub New()

  mcolCRCSegments = New Collection

 End Sub

End Class
