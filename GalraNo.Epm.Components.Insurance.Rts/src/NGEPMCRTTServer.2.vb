#Region "IMPORTS"
Option Explicit On 'NOTE:  *****ALWAYS*****  Variables must be declared in VB6
Option Strict Off 'NOTE:  We need to keep this OFF because RTC objects are so bad!
Imports GalraNo.Epm.Base
Imports GalraNo.RT.ErrorManager
Imports System.Text
Imports Microsoft.VisualBasic
Imports GalraNo.RT.Client
Imports vb = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Math
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.EventSettings
Imports System.Xml
Imports GalraNo.RT.TransactionsObject
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Bbp.BbpSupport

#End Region

Partial Public Class NGEPMCRTTServer
  Inherits GalraNo.Epm.Base.NGEPMBase

#Region "BATCH TRANSACTION - Adding a transaction to the batch"

    ''' <summary>
    ''' Builds one 270 eligibility request from oBatchInfo and adds it to oRTCTrans. Returns True
    ''' when it is added, or in demo mode once the tracking record is stored. Returns False when
    ''' that insert fails or any step raises.
    ''' </summary>
    Public Function AddEligibilityTransaction(ByRef oRTCTrans As GalraNo.RT.Client.Transaction, ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
    'PURPOSE:   Adds and processes an eligibility transaction
    'RETURNS:   TRUE if successful
    'MODIFICATION HISTORY
    '   Date:           Description:
    '   12/03/2003      Clean up, Add Header and put in NGCPMCRTTServer
    '
    Dim m As New StringBuilder(String.Empty)
      'Constants to EligibilityRequest class
      'Local reference to Eligibility Request Class
      Dim oRTCEligibility As GalraNo.RT.Client.EligibilityRequest
      ' Filled by Add when it fails, then turned into a description through oError.
      Dim iErrorCode As Integer
      ' Any runtime error from here on jumps to the handler below. It returns False, logs in batch
      ' mode, reports, and then falls through cleanup.
      On Error GoTo AddEligibilityTransaction_Error
    '2012.10.12 SW-29580 - RTS incorrect ANSI 270
      AddEligibilityTransaction = False
      ' m always holds the label of the section being built. The error handler appends it to the
      ' reported message, so a failure names the last section entered.
      m.Clear.Append("  Section :-  Set type inquiry ")
      meTypeInquiry = TypeInquiry.ngEligibilityInquiry
      msTypeInquiry = "E"


      m.Clear.Append("  Section :-  Declare the request class ")
      oRTCEligibility = Nothing
      oRTCEligibility = New GalraNo.RT.Client.EligibilityRequest


      Dim oError As [Error]
      oError = New [Error]

      'IMPORTANT:  Save these properties
      ' The GetDocument clears these variables out so location
      ' is important, we need to set them NOW
      msProviderName = oBatchInfo.Seg2100B_NM1(3)
      msProviderFirstName = oBatchInfo.Seg2100B_NM1(4)
      msPayerId = oBatchInfo.PayerID
    '20081205 Need to change this ID to the new field which was designed for the Patient
      msPatientPersonID = oBatchInfo.PersonID
      msSubscriberPersonID = oBatchInfo.InsuredPersonID

    '20130521 Bug 39072 ANSI 270 File only generating the coverage for the Subscriber
      msRelationship = oBatchInfo.RelationshipCode

    'Insert transaction information before we try to add

      m.Clear.Append("  Section :-  insert transaction information before we try to add ")
      ' Only batch mode sets the status. Otherwise msStatus keeps whatever value it already had.
      If mbBatchMode Then
        msStatus = "P"
      End If


      'Get a temporary GUID to track em
      mgTempGUID = Guid.NewGuid
      '2012.09.10 SW-28792 270 generation does not clear out the NM101 fields between claims
      If Not InsertEligRefTransNotProcessed(oBatchInfo) Then
        ' A failed insert returns False through cleanup without raising, so nothing is logged or
        ' reported here.
        GoTo cleanup
      End If

      ' Demo mode stops after the tracking insert. No request is built or added, yet the call
      ' reports success.
      If mbDemoMode Then
        AddEligibilityTransaction = True
        GoTo cleanup
      End If

      Dim [sError] As String
      '20130329 Bug 37027 Client-Transactions-RT Server not sending RTS transactions to the payer
      msSubmitId = ""
      With oRTCEligibility.Transaction
         .NgPayerId = msPayerId
      .TransactionGuid = mgTempGUID

      'Insurance active (2000A)
      '---------------------------
      'Patient Active (2000)
      'Patient Rendering Provider (2000)
      'Patient Demographic (2100)
      'Patient Primary (2100A) this is just a lop connector
      'Patient Rendering Provider Address (2100B)
      'Patient Primary Insurance (2100C) this is where we put the ins company name
      'Patient Secondary (2100D)
      'Patient Secondary Insurance (2100E) this is where we put the patient ins
      'Subscriber (2110C) this is where we place the subscriber info

      'Constants for HL Hierarchical Level Segment BHT03
      'Code Value;Name Value Reference
      '22  Identifies data as subscriber level.
        ' 20071106 Change to 0022 - The Real5 states this element should be 3 bytes
        ' When RTS sends out this segment, it strips out the leading 0, so RTS sends 022
      .BHT.HierarchicalStructureCode = "0022"
      'Code Value;Name Value Reference
      '13  Provides general request data or question for an entity.
      '2012.12.03 SW-30236 - RTS should default Transaction Set Purpose Code 271 - XML point to 13
      .BHT.TransactionSetPurposeCode = "13"
      ' The same TRN(2) value is also written as the 2000C trace reference, so BHT and TRN carry
      ' one reference.
      .BHT.ReferenceIdentification = oBatchInfo.Seg2100C_TRN(2)
        '20080521 There is not this function anymore! (YYYYMMDDHH)
        .BHT.TransactionDate = mcODBC.DBGetDateTime("YYYYMMDD")
      ' In this format MM after HH means minutes. At 14:05:09 this yields 140509:
      ' hours, minutes, seconds.
      .BHT.TransactionTime = VB6.Support.Format(Now, "HHMMSS")

      'Constants to LOOP_270_2000A class 'Information Source (AAA THROUGH 5 LOOPS)
      'Constants to LOOP_270_2100A class
      'Information Source Name (REQUIRED)
      'Set collection and Item properties to nothing to conserve resources
      m.Clear.Append("  Section :-  Information source name 2100A ")
      With .Loop_2000A.Item(1).Loop_2100A.NM1
        ' The default indexer follows NM1 element positions, so 8 and 9 are NM108 and NM109.
        ' Positions 4 to 7 are not used for the payer.
        .EntityIdentifierCode = oBatchInfo(1) 'CMS00073Description: Code identifying a party or other code
        .EntityTypeQualifier = oBatchInfo(2)  'CMS00098 Description: Code qualifying the type of entity
        .Name = oBatchInfo(3)                 'CMS00960 Description: Name of the payer
        .IdentificationCodeQualifier = oBatchInfo(8)  'CMS00066 Description:  Code designating the system/method of code structure used for Identification Code (67)
        .IdentificationCode = oBatchInfo(9)    'CMS00067 Description: PAYER IDENTIFICATION
      End With
      m.Clear.Append("  Section :-  Information Reciever Level 2000B ")
      'Provider Level (2000B) (Information Receiver Level)
      'Constants to LOOP_270_2000B class
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).HL
       ' Code Value;Name Value Reference
        '21  The Loop is describing a provider.
        '13  Requesting Provider
        '1P  Provider
        '  CMS00735
      End With
      'Constants to LOOP_270_2100B class
      'Information Receiver Name (REQUIRED)
      m.Clear.Append("  Section :-  Information Reciever Level 2100B ")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.NM1
        .EntityIdentifierCode = oBatchInfo.Seg2100B_NM1(1)
        .EntityTypeQualifier = oBatchInfo.Seg2100B_NM1(2)
        .Name = oBatchInfo.Seg2100B_NM1(3)
        .IdentificationCodeQualifier = oBatchInfo.Seg2100B_NM1(8)
        .IdentificationCode = oBatchInfo.Seg2100B_NM1(9)
      End With
      'Constants to LOOP_270_2100B class 'Information Receiver Additional Identification (REF)
      m.Clear.Append("  Section :-  REF Information Reveiver Additional Identification")

      ' Each REF is written only when its value, element 2, is present. The first fills Item(1),
      ' and REF1 to REF3 are appended after it in that order.
      If Len(oBatchInfo.Seg2100B_REF(2)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.REF.Item(1)
          .Qualifier = oBatchInfo.Seg2100B_REF(1)
          .Value = oBatchInfo.Seg2100B_REF(2)
        End With
      End If

      m.Clear.Append("  Section :-  REF1 Information Reveiver Additional Identification")
      If Len(oBatchInfo.Seg2100B_REF1(2)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.REF
          ' After Append, Item(.Count) addresses the entry just added.
          .Append()
          .Item(.Count).Qualifier = oBatchInfo.Seg2100B_REF1(1)
          .Item(.Count).Value = oBatchInfo.Seg2100B_REF1(2)
        End With
      End If

      m.Clear.Append("  Section :-  REF2 Information Reveiver Additional Identification")
      If Len(oBatchInfo.Seg2100B_REF2(2)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.REF
          .Append()
          .Item(.Count).Qualifier = oBatchInfo.Seg2100B_REF2(1)
          .Item(.Count).Value = oBatchInfo.Seg2100B_REF2(2)
        End With
      End If

      m.Clear.Append("  Section :-  REF3 Information Reveiver Additional Identification")
      If Len(oBatchInfo.Seg2100B_REF3(2)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.REF
          .Append()
          .Item(.Count).Qualifier = oBatchInfo.Seg2100B_REF3(1)
          .Item(.Count).Value = oBatchInfo.Seg2100B_REF3(2)
        End With
      End If


      m.Clear.Append("  Section :-  N3 Information Receiver Address")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.N3
        .AddressLine1 = oBatchInfo.Seg2100B_N3(1)
        .AddressLine2 = oBatchInfo.Seg2100B_N3(2)
      End With
      'Constants to LOOP_270_2100B_N4 class
      'Check for city, state, zip
      m.Clear.Append("  Section :-  N4 Information Receiver City/State/Zip Code")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.N4
        .CityName = oBatchInfo.Seg2100B_N4(1)
        .StateOrProvinceCode = oBatchInfo.Seg2100B_N4(2)
        .ZipOrPostalCode = oBatchInfo.Seg2100B_N4(3)
      End With
       'Constants to LOOP_270_2100C_PER class
      'Check for contact information
      m.Clear.Append("  Section :-  PER Information Receiver Contact Information")
      ' The contact is sent only when a contact function code is present. Name and number are
      ' copied as they are.
      If Len(oBatchInfo.Seg2100B_PER(1)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.PER.Item(1)
          .ContactFunctionCode = oBatchInfo.Seg2100B_PER(1)
          .ContactName = oBatchInfo.Seg2100B_PER(2)
          .CommunicationNumberQualifier = oBatchInfo.Seg2100B_PER(3)
          .CommunicationNumber = oBatchInfo.Seg2100B_PER(4)
        End With
      End If

      m.Clear.Append("  Section :- PRV Information Receiver Provider Information")
      ' PRV is written only when a provider code is present.
      If Len(oBatchInfo.Seg2100B_PRV(1)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2100B.PRV
          .ProviderCode = oBatchInfo.Seg2100B_PRV(1)
          .ReferenceIdentificationQualifier = oBatchInfo.Seg2100B_PRV(2)
          .ReferenceIdentification = oBatchInfo.Seg2100B_PRV(3)
        End With
      End If

      m.Clear.Append("  Section :- Subscriber Level")
      'Constants to LOOP_270_2000C class 'Subscriber Level
      'Constants to LOOP_270_2100C class 'Subscriber Name
      'Constants for TRN class
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1)
        .TRN.Item(1).TraceTypeCode = "1" 'Request is from information source
        .TRN.Item(1).ReferenceIdentification1 = oBatchInfo.Seg2100C_TRN(2)
        .TRN.Item(1).OriginatingCompanyIdentifier = oBatchInfo.Seg2100C_TRN(3)
      End With
      m.Clear.Append("  Section :- 2100C_ NM1 Subscriber Name")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.NM1
        .EntityIdentifierCode = oBatchInfo.Seg2100C_NM1(1) 'Request is from information source
        .EntityTypeQualifier = oBatchInfo.Seg2100C_NM1(2)
        .Name = oBatchInfo.Seg2100C_NM1(3)
        '2016.01.28 BI:8809 Street Address - first name is required, middle initial is not
        .FirstName = oBatchInfo.Seg2100C_NM1(4)
        .MiddleName = oBatchInfo.Seg2100C_NM1(5)
        ' The name suffix comes from element 7 and is sent only when the practice preference is
        ' on. Element 6 is never used.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ngpk_SendingEntityNameSuffix, False)) Then
          .NameSuffix = oBatchInfo.Seg2100C_NM1(7)
        End If
        .IdentificationCodeQualifier = oBatchInfo.Seg2100C_NM1(8)
        .IdentificationCode = oBatchInfo.Seg2100C_NM1(9) 'Code identifying the type of organization or person
      End With
      'Constants to LOOP_270_2100C_REF class
      'Subscriber Additional Identification (REF)
     m.Clear.Append("  Section :- 2100C_ REF Subscriber Additional Identification")
      ' VB string comparison treats Nothing and an empty string as equal, so both skip this REF.
      If Not oBatchInfo.Seg2100C_REF(2) = vbNullString Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.REF.Item(1)
          .Qualifier = oBatchInfo.Seg2100C_REF(1)
          .Value = oBatchInfo.Seg2100C_REF(2)
        End With
      End If
      m.Clear.Append("  Section :- 2100C_REF1 Second Subscriber Additional Identification")
      If Not oBatchInfo.Seg2100C_REF1(2) = vbNullString Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.REF
          .Append()
          .Item(.Count).Qualifier = oBatchInfo.Seg2100C_REF1(1)
          .Item(.Count).Value = oBatchInfo.Seg2100C_REF1(2)
        End With
      End If
      m.Clear.Append("  Section :- 2100C_REF2 Third Subscriber Additional Identification")
      If Not oBatchInfo.Seg2100C_REF2(2) = vbNullString Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.REF
          .Append()
          .Item(.Count).Qualifier = oBatchInfo.Seg2100C_REF2(1)
          .Item(.Count).Value = oBatchInfo.Seg2100C_REF2(2)
        End With
      End If
      m.Clear.Append("  Section :- 2100C_REF3 Forth Subscriber Additional Identification")
      If Not oBatchInfo.Seg2100C_REF3(2) = vbNullString Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.REF
          .Append()
          .Item(.Count).Qualifier = oBatchInfo.Seg2100C_REF3(1)
          .Item(.Count).Value = oBatchInfo.Seg2100C_REF3(2)
        End With
      End If

      'Constants to LOOP_270_2100C_N3 class
      'subscriber's address
      m.Clear.Append("  Section :- 2100C_ N3 Subscriber Address")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.N3
        .AddressLine1 = oBatchInfo.Seg2100C_N3(1)
        .AddressLine2 = oBatchInfo.Seg2100C_N3(2)
      End With
      'Constants to LOOP_270_2100C_N4 class
      m.Clear.Append("  Section :- 2100C_ N4 Subscriber City/State/Zip Code")
      'City/State/Zip Code of the Subscriber
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.N4
        .CityName = oBatchInfo.Seg2100C_N4(1)
        .StateOrProvinceCode = oBatchInfo.Seg2100C_N4(2)
        .ZipOrPostalCode = oBatchInfo.Seg2100C_N4(3)
      End With
      m.Clear.Append("  Section :- 2100C PRV Provider Information")
      'Provider Information
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.PRV
        If Len(oBatchInfo.Seg2100C_PRV(1)) > 0 Then
            .ProviderCode = oBatchInfo.Seg2100C_PRV(1)
          .ReferenceIdentificationQualifier = oBatchInfo.Seg2100C_PRV(2)
          .ReferenceIdentification = oBatchInfo.Seg2100C_PRV(3)
        End If
      End With
      m.Clear.Append("  Section :- 2100C DMG Subscriber Demographic Information")
      'Demographic info
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.DMG
        ' D8 and the birth date are set only for a non-blank date after trimming. Gender is always
        ' copied, even when empty.
        If Len(Trim(oBatchInfo.Seg2100C_DMG(2))) > 0 Then
          .DateTimePeriodFormatQualifier = "D8"
         .BirthDate = oBatchInfo.Seg2100C_DMG(2)
        End If
        .Gender = oBatchInfo.Seg2100C_DMG(3)
      End With
      ' Diagnosis codes are sent only for version 5010.
      If msVersion = ngCTVersion5010 Then

        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C
      If oBatchInfo.Seg2000Diag_HI(0).IndustryCode <> vbNullString Then
        .HI.HealthCareCodeInformation1.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(0).CodeListQualifierCode
        ' Periods are removed, so a code such as E11.9 is sent as E119. Entries 0 through 7 fill
        ' slots 1 through 8.
        .HI.HealthCareCodeInformation1.IndustryCode = oBatchInfo.Seg2000Diag_HI(0).IndustryCode.Replace(".", "")
      End If
      If oBatchInfo.Seg2000Diag_HI(1).IndustryCode <> vbNullString Then
          .HI.HealthCareCodeInformation2.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(1).CodeListQualifierCode
          .HI.HealthCareCodeInformation2.IndustryCode = oBatchInfo.Seg2000Diag_HI(1).IndustryCode.Replace(".", "")
        End If
      If oBatchInfo.Seg2000Diag_HI(2).IndustryCode <> vbNullString Then
        .HI.HealthCareCodeInformation3.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(2).CodeListQualifierCode
        .HI.HealthCareCodeInformation3.IndustryCode = oBatchInfo.Seg2000Diag_HI(2).IndustryCode.Replace(".", "")
      End If
      If oBatchInfo.Seg2000Diag_HI(3).IndustryCode <> vbNullString Then
        .HI.HealthCareCodeInformation4.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(3).CodeListQualifierCode
        .HI.HealthCareCodeInformation4.IndustryCode = oBatchInfo.Seg2000Diag_HI(3).IndustryCode.Replace(".", "")
      End If
      If oBatchInfo.Seg2000Diag_HI(4).IndustryCode <> vbNullString Then
       .HI.HealthCareCodeInformation5.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(4).CodeListQualifierCode
       .HI.HealthCareCodeInformation5.IndustryCode = oBatchInfo.Seg2000Diag_HI(4).IndustryCode.Replace(".", "")
      End If
      If oBatchInfo.Seg2000Diag_HI(5).IndustryCode <> vbNullString Then
        .HI.HealthCareCodeInformation6.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(5).CodeListQualifierCode
        .HI.HealthCareCodeInformation6.IndustryCode = oBatchInfo.Seg2000Diag_HI(5).IndustryCode.Replace(".", "")
      End If
      If oBatchInfo.Seg2000Diag_HI(6).IndustryCode <> vbNullString Then
        .HI.HealthCareCodeInformation7.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(6).CodeListQualifierCode
        .HI.HealthCareCodeInformation7.IndustryCode = oBatchInfo.Seg2000Diag_HI(6).IndustryCode.Replace(".", "")
      End If
      If oBatchInfo.Seg2000Diag_HI(7).IndustryCode <> vbNullString Then
        .HI.HealthCareCodeInformation8.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(7).CodeListQualifierCode
          .HI.HealthCareCodeInformation8.IndustryCode = oBatchInfo.Seg2000Diag_HI(7).IndustryCode.Replace(".", "")
        End If
        End With
      End If
      'Insured Relationship,(Only if subscriber and dependent is the same
      If oBatchInfo.Relationship = "99" Then
        m.Clear.Append("  Section :- 2100C INS Insured Relationship")
        'Relationship Data
        If Len(Trim(oBatchInfo.Seg2100C_INS(2))) > 0 Then
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.INS
            .InsuredIsSubscriber = oBatchInfo.Seg2100C_INS(1)
            .IndividualRelationshipCode = oBatchInfo.Seg2100C_INS(2)
            ' The birth sequence number comes from element 17 of the stored INS data.
            .BirthSequenceNumber = oBatchInfo.Seg2100C_INS(17)
          End With
        End If
      'Constants to LOOP_270_2100_DTP class Subscriber Date
     m.Clear.Append("  Section :- '2100C_ DTP Subscriber Date")

      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.DTP.Item(1)
        .Qualifier = oBatchInfo.Seg2100C_DTP(1)
        .FormatQualifier = oBatchInfo.Seg2100C_DTP(2)
        .Value = oBatchInfo.Seg2100C_DTP(3)
      End With
      'Constants to LOOP_270_2110C class 'Subscriber Eligibility Or Benefit Inquiry Information
      m.Clear.Append("  Section :- '2110C EQ Subscriber Eligibility or Benefit Inquiry Information")
      'Subscriber Eligibility/Benifit Info
      Dim iCnt As Integer
      ' Entries are read in order up to MaxUse, and the first empty one ends the list, so codes
      ' after a gap are never sent. Item(1) already exists, so Append is called only from the
      ' second code on. This keeps iCnt equal to Count.
      For iCnt = 1 To .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.Loop_2110C.MaxUse
        If Len(oBatchInfo.Seg2110C_EQ(iCnt)) > 0 Then
          If iCnt > 1 Then
            .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.Loop_2110C.Append()
          End If
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.Loop_2110C.Item(iCnt).EQ
              .ServiceTypeCode = oBatchInfo.Seg2110C_EQ(iCnt)
          End With
        Else
          Exit For
        End If
      Next
      m.Clear.Append("  Section :- '2110C III  Subscriber Eligibility Or Benefit Additional Inquiry Information")
      'Constants to LOOP_270_2110C_III Subscriber Eligibility Or Benefit Additional Inquiry Information
      'Additional Inquiry Information
      If Len(oBatchInfo.Seg2110C_III(2)) > 0 Then
          ' Additional inquiry information is attached to the first 2110C loop only.
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.Loop_2110C.Item(1).III
            .Append()
            .Item(.Count).CodeListQualifierCode = oBatchInfo.Seg2110C_III(1)
            .Item(.Count).IndustryCode = oBatchInfo.Seg2110C_III(2)
          End With
        End If
        'Constants to LOOP_270_2110C_DTP class Eligibility/Benefit Date
        m.Clear.Append("  Section :- 2110C DTP Eligibility/Benefit Date")
        '2110C DTP Eligibility/Benefit Date
        If Len(oBatchInfo.Seg2110C_DTP(3)) Then
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.Loop_2110C.Item(1).DTP
            .Qualifier = ngCTService_Qualifier
            .FormatQualifier = oBatchInfo.Seg2110C_DTP(2)
            .Value = oBatchInfo.Seg2110C_DTP(3)
          End With
        End If
       Else
       'Constants to LOOP_270_2000D class 'Dependent Level
          m.Clear.Append("  Section :- 2000D Dependent Level")
      'Constants to LOOP_270_2100D class
      'Dependent Name (REQUIRED)
      'Constants for VB for eligiblity
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1)
      End With
      m.Clear.Append("  Section :- '2100D_ NM1 Dependent Name")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.NM1
        ' The entity code and type "1" are fixed for the dependent. No identification code is set
        ' at 2100D.
        .EntityIdentifierCode = ngCTEntity_Dependent
        .EntityTypeQualifier = "1"
          .Name = oBatchInfo.Seg2100D_NM1(3)
            .FirstName = oBatchInfo.Seg2100D_NM1(4)
        .MiddleName = oBatchInfo.Seg2100D_NM1(5)
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.ngpk_SendingEntityNameSuffix, False)) Then
          .NameSuffix = oBatchInfo.Seg2100D_NM1(7)
        End If
      End With
      m.Clear.Append("  Section :- 2100D_ NM1 Dependent Additional Identification")
      'Constants to LOOP_270_2100D_REF class Dependent Additional Identification
      If Not oBatchInfo.Seg2100D_REF(1) = vbNullString And Not oBatchInfo.Seg2100D_REF(2) = vbNullString Then
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.REF.Item(1)
            .Qualifier = oBatchInfo.Seg2100D_REF(1)
            .Value = oBatchInfo.Seg2100D_REF(2)
           End With
        End If
       m.Clear.Append("  Section :- 2100D_ REF Secondary Dependent Additional Identification")
      'Constants to LOOP_270_2100D_REF1 Secondary Dependent Additional Identification
      If Not oBatchInfo.Seg2100D_REF1(1) = vbNullString Then
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.REF
            .Append()
            .Item(.Count).Qualifier = oBatchInfo.Seg2100D_REF1(1)
            .Item(.Count).Value = oBatchInfo.Seg2100D_REF1(2)
          End With
        End If
        'Constants to LOOP_270_2100D_N3 class Dependent Address
          m.Clear.Append("  Section :- 2100D_ N3 Dependent Address")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.N3
        .AddressLine1 = oBatchInfo.Seg2100D_N3(1)
        .AddressLine2 = oBatchInfo.Seg2100D_N3(2)
      End With
      'Constants to LOOP_270_2100D_N4 class 'Dependent City/State/Zip Code
      m.Clear.Append("  Section :- 2100D_ N4 Dependent City/State/Zip Code")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.N4
        .CityName = oBatchInfo.Seg2100D_N4(1)
        .StateOrProvinceCode = oBatchInfo.Seg2100D_N4(2)
        .ZipOrPostalCode = oBatchInfo.Seg2100D_N4(3)
      End With
      'Constants to LOOP_270_2100D_PRV class 'Dependent Provider Information
      m.Clear.Append("  Section :- 2100D_ PRV Dependent Provider Information")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.PRV
        ' The dependent PRV is gated on element 3, while the subscriber PRV is gated on element 1.
        If Len(oBatchInfo.Seg2100D_PRV(3)) > 0 Then
           .ProviderCode = oBatchInfo.Seg2100D_PRV(1)
           .ReferenceIdentificationQualifier = oBatchInfo.Seg2100D_PRV(2)
           .ReferenceIdentification = oBatchInfo.Seg2100D_PRV(3)
        End If
      End With
      'Constants to LOOP_270_2100D_DMG class 'Dependent Demographic Information
      m.Clear.Append("  Section :- 2100D_ DMG Dependent Demographic Information")
      With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.DMG
        If Len(Trim(oBatchInfo.Seg2100D_DMG(2))) > 0 Then
          .DateTimePeriodFormatQualifier = "D8"
          .BirthDate = oBatchInfo.Seg2100D_DMG(2)
        End If
        .Gender = oBatchInfo.Seg2100D_DMG(3)
     End With
      m.Clear.Append("  Section :- 2100D_ INS Dependent Relationship")
      'Constants to LOOP_270_2100D_INS class 'Dependent Relationship
      If Len(Trim(oBatchInfo.Seg2100D_INS(2))) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.INS
          ' A dependent is never the subscriber, so this is fixed at "N" whatever the stored INS
          ' holds.
          .InsuredIsSubscriber = "N"
          .IndividualRelationshipCode =  oBatchInfo.Seg2100D_INS(2)
        End With
      End If
      'Constants to LOOP_270_2100D_DTP class 'Dependent Date
      m.Clear.Append("  Section :- 2100D_ DTP Dependent Date")
      If Len(Trim(oBatchInfo.Seg2100D_DTP(3))) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.DTP.Item(1)
          .Qualifier = oBatchInfo.Seg2100D_DTP(1)
          .FormatQualifier = oBatchInfo.Seg2100D_DTP(2)
          .Value = oBatchInfo.Seg2100D_DTP(3)
        End With
      End If

      'Constants to LOOP_270_2110D class 'Eligibility or Benefit Inquiry Information
      m.Clear.Append("  Section :- 2110D EQ Dependent Eligibility or Benefit Inquiry Information")
      ' Only one service type code is sent for a dependent.
      If Len(Trim(oBatchInfo.Seg2110D_EQ(1))) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.Loop_2110D.Item(1).EQ
          .ServiceTypeCode = oBatchInfo.Seg2110D_EQ(1)
        End With
      End If
      'Constants to LOOP_270_2110D_III class 'Dependent Eligibility/Benefit Additional Inquiry Information
      m.Clear.Append("  Section :- 2110D III  Subscriber Eligibility Or Benefit Additional Inquiry Information")
      If Len(oBatchInfo.Seg2110D_III(2)) > 0 Then
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.Loop_2110D.Item(1).III
          .Append()
          .Item(.Count).CodeListQualifierCode = oBatchInfo.Seg2110D_III(1)
          .Item(.Count).IndustryCode = oBatchInfo.Seg2110D_III(2)
        End With
      End If
      'Constants to LOOP_270_2110D_DTP class 'Eligibility/Benefit Date
      m.Clear.Append("  Section :- 2110D DTP Eligibility/Benefit Date")
      If Len(oBatchInfo.Seg2110D_DTP(3)) > 0 Then
          With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.Loop_2110D.Item(1).DTP
            .Qualifier = oBatchInfo.Seg2110D_DTP(1)
            .FormatQualifier = oBatchInfo.Seg2110D_DTP(2)
            .Value = oBatchInfo.Seg2110D_DTP(3)
          End With
        End If
      If msVersion = ngCTVersion5010 Then
        m.Clear.Append("  Section :- Check rule to see if different CodeListQualifierCode is needed")
        With .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D
          If oBatchInfo.Seg2000Diag_HI(0).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation1.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(0).CodeListQualifierCode
            .HI.HealthCareCodeInformation1.IndustryCode = oBatchInfo.Seg2000Diag_HI(0).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(1).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation2.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(1).CodeListQualifierCode
            .HI.HealthCareCodeInformation2.IndustryCode = oBatchInfo.Seg2000Diag_HI(1).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(2).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation3.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(2).CodeListQualifierCode
            .HI.HealthCareCodeInformation3.IndustryCode = oBatchInfo.Seg2000Diag_HI(2).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(3).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation4.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(3).CodeListQualifierCode
            .HI.HealthCareCodeInformation4.IndustryCode = oBatchInfo.Seg2000Diag_HI(3).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(4).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation5.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(4).CodeListQualifierCode
            .HI.HealthCareCodeInformation5.IndustryCode = oBatchInfo.Seg2000Diag_HI(4).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(5).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation6.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(5).CodeListQualifierCode
            .HI.HealthCareCodeInformation6.IndustryCode = oBatchInfo.Seg2000Diag_HI(5).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(6).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation7.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(6).CodeListQualifierCode
            .HI.HealthCareCodeInformation7.IndustryCode = oBatchInfo.Seg2000Diag_HI(6).IndustryCode.Replace(".", "")
          End If
          If oBatchInfo.Seg2000Diag_HI(7).IndustryCode <> vbNullString Then
            .HI.HealthCareCodeInformation8.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(7).CodeListQualifierCode
            .HI.HealthCareCodeInformation8.IndustryCode = oBatchInfo.Seg2000Diag_HI(7).IndustryCode.Replace(".", "")
          End If
        End With
      End If

    End If
    Dim iCnt2 As Integer
    Dim oEQLoops As Object
    ' With CPT4 eligibility, the 2110C or 2110D loops built above are cleared and rebuilt from the
    ' Seg2110C_EQ entries, sent as procedure codes instead of service type codes. This runs for
    ' subscriber and dependent inquiries alike, and writes under 2100C for the subscriber or
    ' 2100D for a dependent.
    If oBatchInfo.EligibilityWithCPT4 Then
      If oBatchInfo.Relationship = "99" Then
        oEQLoops = .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2100C.Loop_2110C
      Else
        oEQLoops = .Loop_2000A.Item(1).Loop_2000B.Item(1).Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2100D.Loop_2110D
      End If
      oEQLoops.Clear()
      m.Clear.Append("  Section :- '2110C EQ CPT4 Benefit Inquiry Information")
      For iCnt2 = 1 To oEQLoops.MaxUse
        If Len(oBatchInfo.Seg2110C_EQ(iCnt2)) > 0 Then
          If iCnt2 > 1 Then
            oEQLoops.Append()
          End If
          With oEQLoops.Item(iCnt2).EQ
            .CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier = ngCTHealth_Care_Financing_Administration_Common_Procedural_Coding_System_Codes
              .CompositeMedicalProcedureIdentifier.ProductServiceId = oBatchInfo.Seg2110C_EQ(iCnt2)
                    ' Diagnosis pointers are nested, so pointer n is set only when entries 0
                    ' through n-1 are all present. For example, with entries 0 and 1 filled and
                    ' entry 2 empty, only pointers 1 and 2 are set.
                    If oBatchInfo.Seg2000Diag_HI(0).IndustryCode <> vbNullString Then
                      .CompositeDiagnosisCodePointer.DiagnosisCodePointer = 1
                    If oBatchInfo.Seg2000Diag_HI(1).IndustryCode <> vbNullString Then
                      .CompositeDiagnosisCodePointer.DiagnosisCodePointer2 = 2
                    If oBatchInfo.Seg2000Diag_HI(2).IndustryCode <> vbNullString Then
                      .CompositeDiagnosisCodePointer.DiagnosisCodePointer3 = 3
                    If oBatchInfo.Seg2000Diag_HI(3).IndustryCode <> vbNullString Then
                        .CompositeDiagnosisCodePointer.DiagnosisCodePointer4 = 4
                      End If
                    End If
                  End If
                End If
          End With
        End If
      Next
    End If
    End With
      m.Clear.Append("  Section :- Add the transaction object")

    ' The batch flag is set before Add so the batch follows the current mode.
    oRTCTrans.EligibilityRequestBatch.Batch = mbBatchMode
    ' A failed Add raises with the RTS description, so the handler below logs it and returns
    ' False.
    If Not oRTCTrans.EligibilityRequestBatch.Add(oRTCEligibility, msPayerId, iErrorCode) Then
      oError.LastError = iErrorCode
      [sError] = "RTS: " & oError.Description
      Err.Raise(iErrorCode, "ngRTC.Transaction.EligibilityRequestBatch.Add", [sError])
    Else
      AddEligibilityTransaction = True
    End If

' Reached on success, on early exits and after the handler, so the references are released on
' every path.
cleanup:
    oRTCEligibility = Nothing
    oError = Nothing

    mcMisc.ReRaiseError()

    Exit Function

AddEligibilityTransaction_Error:

    ' sError is set only when Add fails, so for errors raised by earlier sections the logged text
    ' is empty.
    AddEligibilityTransaction = False

    ' Logging happens only in batch mode, but the error is reported in every mode.
    If mbBatchMode Then
      oError.Log("NGEPMCRTTServer: Adding eligibility class", [sError], "AddEligibilityTransaction")
    End If
    mcMisc.MMErrorMsg(Err, TypeName(Me), "AddEligibilityTransaction" & m.ToString.ToString())

    GoTo cleanup
  End Function
#End Region
End Class
