' Models a vision CRC segment. Public properties typed by enums hold a code category, a yes/no
' response and five condition indicators. Private interface implementations translate each of
' these to and from the text code in fields CRC01 through CRC07. Callers that hold the object as
' _NGEPMICRCSegment, which is how NGEPMCCRCSegments.Item returns it, see only those text fields
' plus PrintString, SegName and Required. PrintString hands the whole object to
' SuppressPrintFields. Setting Required to True reports to the parent assigned through
' SegmentParent, so that parent has to be assigned first.
Imports GalraNo.Epm.Components.Claims.SegmentParent

''' <summary>
''' Usually created by NGEPMCCRCSegments.AddVision, which adds it to the collection before returning
''' it for the caller to fill.
''' </summary>
Public Class NGEPMCCRCVision : Implements _NGEPMICRCSegment

 ''' <summary>
 ''' Enum fields start at their first member, value 0. A fresh instance therefore reads E1 in CRC01,
 ''' Y in CRC02 and Nothing in CRC03 to CRC07, because SpecLenses, Yes and None come first in their
 ''' enums.
 ''' </summary>
 Private meCodeCategory As NGEPMCCRCSegments.CRCCodeCategoryConstants
 Private meResponseCd As NGEPMCCRCSegments.CRCResponseCodeConstants
 Private meConditionInd03 As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
 Private meConditionInd04 As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
 Private meConditionInd05 As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
 Private meConditionInd06 As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
 Private meConditionInd07 As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
 Private mbRequired As Boolean
 ''' <summary>
 ''' Never assigned inside this class; it stays Nothing until a caller sets SegmentParent.
 ''' </summary>
 Private mobjSegParent As NGEPMISegmentParent

 Public Property SegmentParent() As NGEPMISegmentParent
  Get
   SegmentParent = mobjSegParent
  End Get
  Set(value As NGEPMISegmentParent)
   mobjSegParent = value
  End Set
 End Property

 Public Property Required() As Boolean
  Get
   Required = mbRequired
  End Get
  Set(value As Boolean)

   mbRequired = value
   ' Each assignment of True calls IncrementSegmentCount, so setting True twice counts twice, and
   ' assigning False does not decrement. The parent must already be set here, or the call fails on
   ' Nothing.
   If mbRequired Then
    mobjSegParent.IncrementSegmentCount()
   End If

  End Set
 End Property

 ''' <summary>
 ''' Plain storage; the CRC01 translation reads and writes through this property rather than through
 ''' the field.
 ''' </summary>
 Public Property CodeCategory() As NGEPMCCRCSegments.CRCCodeCategoryConstants
  Get
   CodeCategory = meCodeCategory
  End Get
  Set(value As NGEPMCCRCSegments.CRCCodeCategoryConstants)
   meCodeCategory = value
  End Set
 End Property

 Public Property ResponseCode() As NGEPMCCRCSegments.CRCResponseCodeConstants
  Get
   ResponseCode = meResponseCd
  End Get
  Set(value As NGEPMCCRCSegments.CRCResponseCodeConstants)
   meResponseCd = value
  End Set
 End Property

 Public Property ConditionalIndicator03() As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
  Get
   ConditionalIndicator03 = meConditionInd03
  End Get
  Set(value As NGEPMCCRCSegments.CRCConditionalIndicator2Constants)
   meConditionInd03 = value
  End Set
 End Property

 Public Property ConditionalIndicator04() As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
  Get
   ConditionalIndicator04 = meConditionInd04
  End Get
  Set(value As NGEPMCCRCSegments.CRCConditionalIndicator2Constants)
   meConditionInd04 = value
  End Set
 End Property

 Public Property ConditionalIndicator05() As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
  Get
   ConditionalIndicator05 = meConditionInd05
  End Get
  Set(value As NGEPMCCRCSegments.CRCConditionalIndicator2Constants)
   meConditionInd05 = value
  End Set
 End Property

 Public Property ConditionalIndicator06() As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
  Get
   ConditionalIndicator06 = meConditionInd06
  End Get
  Set(value As NGEPMCCRCSegments.CRCConditionalIndicator2Constants)
   meConditionInd06 = value
  End Set
 End Property

 Public Property ConditionalIndicator07() As NGEPMCCRCSegments.CRCConditionalIndicator2Constants
  Get
   ConditionalIndicator07 = meConditionInd07
  End Get
  Set(value As NGEPMCCRCSegments.CRCConditionalIndicator2Constants)
   meConditionInd07 = value
  End Set
 End Property

 ''' <summary>
 ''' Private, so reachable only through the interface. The getter maps the three categories to E1,
 ''' E2 and E3. Case Else only catches integers cast into the enum outside its defined members, and
 ''' for those it returns empty text.
 ''' </summary>
 Private Property CRC01 As String Implements _NGEPMICRCSegment.CRC01
  Get
   Select Case CodeCategory
    Case NGEPMCCRCSegments.CRCCodeCategoryConstants.mmCRCCodeCategorySpecLenses
     CRC01 = "E1"
    Case NGEPMCCRCSegments.CRCCodeCategoryConstants.mmCRCCodeCategoryContacts
     CRC01 = "E2"
    Case NGEPMCCRCSegments.CRCCodeCategoryConstants.mmCRCCodeCategorySpecFrames
     CRC01 = "E3"
    Case Else
     CRC01 = String.Empty
   End Select
  End Get
  Set(value As String)

   ' Any text other than E1, E2 or E3, including empty text, leaves CodeCategory unchanged; for
   ' example, writing E9 keeps the earlier category.
   Select Case value
    Case "E1"
     CodeCategory = NGEPMCCRCSegments.CRCCodeCategoryConstants.mmCRCCodeCategorySpecLenses
    Case "E2"
     CodeCategory = NGEPMCCRCSegments.CRCCodeCategoryConstants.mmCRCCodeCategoryContacts
    Case "E3"
     CodeCategory = NGEPMCCRCSegments.CRCCodeCategoryConstants.mmCRCCodeCategorySpecFrames
   End Select

  End Set
 End Property

 ''' <summary>
 ''' Uses the same scheme as CRC01 with Y and N. Any other text written here is ignored and the
 ''' previous ResponseCode stays.
 ''' </summary>
 Private Property CRC02 As String Implements _NGEPMICRCSegment.CRC02
  Get
   Select Case ResponseCode
    Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
     CRC02 = "Y"
    Case NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
     CRC02 = "N"
    Case Else
     CRC02 = String.Empty
   End Select
  End Get
  Set(value As String)

   Select Case value
    Case "Y"
     ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeYes
    Case "N"
     ResponseCode = NGEPMCCRCSegments.CRCResponseCodeConstants.mmCRCResponseCodeNo
   End Select

  End Set
 End Property

 ''' <summary>
 ''' Maps ConditionalIndicator03 to L1 through L5. None returns Nothing, while an out-of-enum value
 ''' returns String.Empty. VB's = comparison treats those two as equal, but Is Nothing tells them
 ''' apart.
 ''' </summary>
 Private Property CRC03() As String Implements _NGEPMICRCSegment.CRC03
  Get
   Select Case ConditionalIndicator03
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
     CRC03 = "L1"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
     CRC03 = "L2"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
     CRC03 = "L3"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
     CRC03 = "L4"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
     CRC03 = "L5"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
     CRC03 = Nothing
    Case Else
     CRC03 = String.Empty
   End Select
  End Get
  Set(value As String)

   Select Case value
    Case "L1"
     ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
    Case "L2"
     ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
    Case "L3"
     ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
    Case "L4"
     ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
    Case "L5"
     ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
    ' In a string Select Case, VB compares Nothing as equal to the empty string, so both Nothing
    ' and "" set the indicator to None. Unrecognised codes such as L9 leave it unchanged.
    Case Nothing
     ConditionalIndicator03 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
   End Select

  End Set
 End Property

 ''' <summary>
 ''' Same translation as CRC03, applied to ConditionalIndicator04. Any change to the L codes has to
 ''' be repeated in all five of CRC03 through CRC07.
 ''' </summary>
 Private Property CRC04() As String Implements _NGEPMICRCSegment.CRC04
  Get
   Select Case ConditionalIndicator04
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
     CRC04 = "L1"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
     CRC04 = "L2"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
     CRC04 = "L3"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
     CRC04 = "L4"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
     CRC04 = "L5"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
     CRC04 = Nothing
    Case Else
     CRC04 = String.Empty
   End Select
  End Get
  Set(value As String)

   Select Case value
    Case "L1"
     ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
    Case "L2"
     ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
    Case "L3"
     ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
    Case "L4"
     ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
    Case "L5"
     ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
    Case Nothing
     ConditionalIndicator04 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
   End Select

  End Set
 End Property

 ''' <summary>
 ''' Same L-code mapping for ConditionalIndicator05: None reads as Nothing, and blank text is
 ''' written as None.
 ''' </summary>
 Private Property CRC05() As String Implements _NGEPMICRCSegment.CRC05
  Get
   Select Case ConditionalIndicator05
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
     CRC05 = "L1"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
     CRC05 = "L2"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
     CRC05 = "L3"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
     CRC05 = "L4"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
     CRC05 = "L5"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
     CRC05 = Nothing
    Case Else
     CRC05 = String.Empty
   End Select
  End Get
  Set(value As String)

   Select Case value
    Case "L1"
     ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
    Case "L2"
     ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
    Case "L3"
     ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
    Case "L4"
     ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
    Case "L5"
     ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
    Case Nothing
     ConditionalIndicator05 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
   End Select

  End Set
 End Property

 ''' <summary>
 ''' Same L-code mapping for ConditionalIndicator06, with the same None and blank-text handling.
 ''' </summary>
 Private Property CRC06() As String Implements _NGEPMICRCSegment.CRC06
  Get
   Select Case ConditionalIndicator06
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
     CRC06 = "L1"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
     CRC06 = "L2"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
     CRC06 = "L3"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
     CRC06 = "L4"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
     CRC06 = "L5"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
     CRC06 = Nothing
    Case Else
     CRC06 = String.Empty
   End Select
  End Get
  Set(value As String)

   Select Case value
    Case "L1"
     ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
    Case "L2"
     ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
    Case "L3"
     ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
    Case "L4"
     ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
    Case "L5"
     ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
    Case Nothing
     ConditionalIndicator06 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
   End Select

  End Set
 End Property

 ''' <summary>
 ''' Same L-code mapping for ConditionalIndicator07, the last of the five condition fields.
 ''' </summary>
 Private Property CRC07() As String Implements _NGEPMICRCSegment.CRC07
  Get
   Select Case ConditionalIndicator07
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
     CRC07 = "L1"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
     CRC07 = "L2"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
     CRC07 = "L3"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
     CRC07 = "L4"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
     CRC07 = "L5"
    Case NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
     CRC07 = Nothing
    Case Else
     CRC07 = String.Empty
   End Select
  End Get
  Set(value As String)

   Select Case value
    Case "L1"
     ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2GeneralStandard
    Case "L2"
     ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2LossTheft
    Case "L3"
     ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2BreakageDamage
    Case "L4"
     ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2PatientPref
    Case "L5"
     ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2MedicalReason
    Case Nothing
     ConditionalIndicator07 = NGEPMCCRCSegments.CRCConditionalIndicator2Constants.mmCRCConditionalIndicator2None
   End Select

  End Set
 End Property


 ''' <summary>
 ''' Builds no text itself; the instance and the delimiter go to SuppressPrintFields, so the output
 ''' format is decided there and not in this class.
 ''' </summary>
 Private ReadOnly Property PrintString(sFieldDelimiter As String) As String Implements _NGEPMICRCSegment.PrintString
  Get

   PrintString = SuppressPrintFields(Me, sFieldDelimiter)

  End Get
 End Property


 ''' <summary>
 ''' Forwards to the public Required property, so an interface caller that sets Required to True
 ''' also triggers the parent's count.
 ''' </summary>
 Private Property Required1 As Boolean Implements _NGEPMICRCSegment.Required
  Get
   Required1 = Me.Required
  End Get
  Set(value As Boolean)
   Me.Required = value
  End Set
 End Property

 ''' <summary>
 ''' A fixed segment name, unlike the NGEPMICRCSegment placeholder, which returns an empty name.
 ''' </summary>
 Private ReadOnly Property SegName As String Implements _NGEPMICRCSegment.SegName
  Get
   SegName = "CRC"
  End Get
 End Property


End Class
