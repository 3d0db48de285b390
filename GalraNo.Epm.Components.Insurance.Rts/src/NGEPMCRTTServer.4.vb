' Builds one outbound referral request from a parsed batch record and queues it on a real-time
' client transaction under the current payer. AddNewReferralTransaction walks the request's nested
' X12 loop objects in document order, copying positional segment elements from the batch-info
' arrays and filling in fixed codes where the source is not consulted. Instance fields chosen
' before the call steer the layout: msVersion and mbIs5010Transaction pick between two segment
' layouts, msRelationship picks subscriber-level or dependent-level placement, and msNote supplies
' free text. The method also sets meTypeInquiry, msTypeInquiry and mgTempGUID, which stay on the
' instance for the class's other methods. After a successful add, the record is passed to
' InsertEligRefTransNotProcessed; any failure goes to one error handler that logs a section
' breadcrumb.
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Bbp
Imports GalraNo.Epm.Components.Bbp.AgFix
Imports GalraNo.Epm.Components.Bbp.BbpSupport
Imports GalraNo.Epm.Components.Cache
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.RT.Client
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.RT.ErrorManager
Imports GalraNo.RT.TransactionsObject
Imports System.Text.StringBuilder
Imports System.Text
Imports GalraNo.RT.Client.ClientRTS

Partial Public Class NGEPMCRTTServer
    Inherits NGEPMBase

    ''' <summary>
    ''' Fills a NewReferralRequest from oBatchInfo and adds it to oRTCTrans's
    ''' NewReferralRequestBatch under msPayerId. It returns True when every step and the Add
    ''' succeed. Any runtime error jumps to ErrorRoutine, which returns False after logging, and
    ''' this includes the error raised on a rejected Add. Both parameters are ByRef, but neither is
    ''' reassigned here, so the caller's references come back unchanged. The fields msPayerId,
    ''' msVersion, mbIs5010Transaction, msRelationship and msNote are read here but never assigned,
    ''' so the caller has to set them before the call.
    ''' </summary>
    Public Function AddNewReferralTransaction(ByRef oRTCTrans As GalraNo.RT.Client.Transaction, ByRef oBatchInfo As MITAREXBatchInfo) As Boolean

        ' Filled by the batch Add call. When Add reports failure, this number becomes both the
        ' code whose description is looked up and the number passed to Err.Raise, so it travels
        ' into ErrorRoutine as Err.Number.
        Dim nRTSError As Int32
        ' Created only on failure paths: after a rejected Add, to turn nRTSError into readable
        ' text, and in ErrorRoutine, to write the log entry. On the success path it stays Nothing
        ' until the exit code clears it.
        Dim oRTCErr As GalraNo.RT.ErrorManager.Error
        Dim oInsReqTrans As GalraNo.RT.Client.NewReferralRequest
        Dim sMessage As String = String.Empty
        Dim sParameter As String = String.Empty
        ' Breadcrumb for error reporting. Before each step its content is replaced with a section
        ' label, so when an error jumps to ErrorRoutine, the label of the last step started is
        ' appended to the method name in both log calls. For example, a failure while copying the
        ' 2010E contact is logged as "AddNewReferralTransaction  Section :- PER Information
        ' Contact Information". When a new step is added, give it a label so that its failures can
        ' be told apart.
        Dim sSectionText As New StringBuilder(String.Empty)

        ' From here on, every runtime error, including the explicit Err.Raise after a rejected
        ' Add, jumps to ErrorRoutine. There is no Resume, so a failing step ends the build, and
        ' the partly filled request is never added.
        On Error GoTo ErrorRoutine

        ' Starts as True, and only ErrorRoutine sets it to False. A caller therefore sees False
        ' only when some step raised an error.
        AddNewReferralTransaction = True

        sSectionText.Clear().Append("  Section :- set type inquiry")

        ' Marks this instance as handling a new-referral inquiry. meTypeInquiry and msTypeInquiry
        ' are class fields, so these values stay after the call and can be seen by other methods
        ' of the class.
        meTypeInquiry = TypeInquiry.ngNewReferralInquiry
        msTypeInquiry = "N"

        sSectionText.Clear().Append("  Section :- Set transaction class")
        ' Local alias to the caller's transaction. Setting it to Nothing at ExitRoutine drops only
        ' this alias, and the caller's ByRef variable keeps its object.
        Dim oRTCTrans1 As GalraNo.RT.Client.Transaction
        oRTCTrans1 = oRTCTrans

        sSectionText.Clear().Append("  Section :- Declare the request class")


        oInsReqTrans = Nothing
        ' A fresh request object on each call, so no segment values from an earlier referral built
        ' by this instance can carry over into this one.
        oInsReqTrans = New GalraNo.RT.Client.NewReferralRequest

        sSectionText.Clear().Append("  Section :- create transaction guid to send to server.")
        ' A new GUID on every call, stored in the mgTempGUID field before being copied to
        ' TransactionGuid. After return, the field holds the identifier of the most recent request
        ' this instance built, which lets other members of the class match a later result to it.
        mgTempGUID = System.Guid.NewGuid

        ' Everything from here down to the matching End With writes into this one request's
        ' Transaction tree. Leading-dot paths such as .Loop_2000A resolve against it, and each
        ' nested With narrows to a single segment object.
        With oInsReqTrans.Transaction
            .NgPayerId = msPayerId
            .TransactionGuid = mgTempGUID

            ' Fixed BHT header codes, set the same way for every request built here whatever the
            ' version or relationship.
            .BHT.HierarchicalStructureCode = "0078"
            .BHT.TransactionSetPurposeCode = "13"
            ' The BHT reference takes element 2 of the subscriber TRN array. Under 5010 the same
            ' Seg2100C_TRN(2) is sent again as TRN02 of the 2000E trace, so the header and that
            ' trace carry an identical value.
            .BHT.ReferenceIdentification = oBatchInfo.Seg2100C_TRN(2) 'Tribble 4233 Reference ID is always TRN02(SeqNum) it can't be Identifier such as SSN or DOB etc
            ' The date comes from the database clock through mcODBC, while the time on the next
            ' line comes from the local machine's Now. Near midnight the two can therefore
            ' disagree about which day it is.
            .BHT.TransactionDate = mcODBC.DBGetDateTime("YYYYMMDD")
            ' "HHmmssff" gives 24-hour hours, minutes, seconds and hundredths. For example,
            ' 14:05:09.123 becomes "14050912", always eight digits.
            .BHT.TransactionTime = Now.ToString("HHmmssff")
            With .Loop_2000A.HL

            End With

            'INFORMATION REQUESTER - 2000A
            'Tribble 5410 don't send 2000A info for 5010 857 transactions

            'Information Requester Name - 2010A
            sSectionText.Clear().Append("  Section :- NM1 Individual or Organizational Name.")
            ' Loop 2010A name. NM101 is the constant ngUtilization_Management_Organization. NM102,
            ' NM103, NM108 and NM109 come straight from oBatchInfo's own indexer at positions 2,
            ' 3, 8 and 9, the same numbers as the NM1 elements named in the trailing comments.
            With .Loop_2000A.Loop_2010A.NM1

                .EntityIdentifierCode = ngUtilization_Management_Organization 'NM101
                .EntityTypeQualifier = oBatchInfo(2)

                .Name = oBatchInfo(3)
                .IdentificationCodeQualifier = oBatchInfo(8)                   'NM108
                .IdentificationCode = oBatchInfo(9)              'NM109

            End With
            'Information Requester  - 2000B
            sSectionText.Clear().Append("  Section :- NM1 Information Requester Name.")

            'Information Requester - Name  2010B 'NM1
            'Tribble 5410 IC codes required for both versions

            If mbIs5010Transaction Then  'Tribble 4354 & IC ID LOOP 2010B
                ' Two layouts for the 2010B name, chosen by mbIs5010Transaction, a different field
                ' from the msVersion that drives the later sections; nothing in this method
                ' derives one from the other. In this layout NM102 is fixed to "1" and a first
                ' name (NM104) is sent. The other layout passes NM102 through from the batch data
                ' and sends no first name.
                With .Loop_2000A.Loop_2000B.Loop_2010B.NM1

                    .EntityIdentifierCode = oBatchInfo.Seg2100B_NM1(1)
                    .EntityTypeQualifier = "1"
                    .Name = oBatchInfo.Seg2100B_NM1(3)
                    .FirstName = oBatchInfo.Seg2100B_NM1(4)
                    .IdentificationCodeQualifier = oBatchInfo.Seg2100B_NM1(8)
                    .IdentificationCode = oBatchInfo.Seg2100B_NM1(9)

                End With

            Else

                ' Other layout: the entity type is passed through from Seg2100B_NM1(2), and
                ' FirstName is left unset even if the batch array holds one at position 4.
                With .Loop_2000A.Loop_2000B.Loop_2010B.NM1

                    .EntityIdentifierCode = oBatchInfo.Seg2100B_NM1(1)
                    .EntityTypeQualifier = oBatchInfo.Seg2100B_NM1(2)
                    .Name = oBatchInfo.Seg2100B_NM1(3)
                    .IdentificationCodeQualifier = oBatchInfo.Seg2100B_NM1(8)
                    .IdentificationCode = oBatchInfo.Seg2100B_NM1(9)

                End With

            End If

            'Information Requester Level - Supplemental Identification 2010B REF
            sSectionText.Clear().Append("  Section :- REF Requester Supplemental Identification")

            ' REF(1) is filled only when REF02 has text. Len of a Nothing string is 0, so a
            ' missing value and an empty value both skip the segment, while a value of only spaces
            ' counts as present because nothing here trims it.
            With .Loop_2000A.Loop_2000B.Loop_2010B.REF(1)


                If Len(oBatchInfo.Seg2100B_REF(2)) > 0 Then
                    .Qualifier = oBatchInfo.Seg2100B_REF(1)      'REF01
                    .Value = oBatchInfo.Seg2100B_REF(2)          'REF02

                End If
            End With

            'Information Recipient -  Address Interge 2020B N3

            sSectionText.Clear().Append("  Section :-N3 Requester Address")

            ' The address lines are copied with no presence check, so empty source values become
            ' empty properties rather than a skipped segment.
            With .Loop_2000A.Loop_2000B.Loop_2010B.N3
                .AddressLine1 = oBatchInfo.Seg2100B_N3(1) 'Loop2020B N301
                .AddressLine2 = oBatchInfo.Seg2100B_N3(2) 'Loop2020B N302
            End With
            'INFORMATION RECIPIENT LEVEL  - N4  2020B
            sSectionText.Clear().Append("  Section :-N4 Geographic Location")

            ' Like N3, no presence check. City, state and ZIP are copied by position 1 to 3 of
            ' Seg2100B_N4.
            With .Loop_2000A.Loop_2000B.Loop_2010B.N4

                .CityName = oBatchInfo.Seg2100B_N4(1) 'N401
                .StateOrProvinceCode = oBatchInfo.Seg2100B_N4(2) 'N402
                .ZipOrPostalCode = oBatchInfo.Seg2100B_N4(3) 'N403
            End With
            'INFORMATION RECIPIENT LEVEL  - PER 2020B
            sSectionText.Clear().Append("  Section :- PER Administrative Communications Contact")

            ' The contact is gated on PER01 alone. Once PER01 is present, PER02 to PER04 are
            ' copied even if some of them are empty.
            With .Loop_2000A.Loop_2000B.Loop_2010B.PER
                If Len(oBatchInfo.Seg2100B_PER(1)) > 0 Then
                    .ContactFunctionCode = oBatchInfo.Seg2100B_PER(1) 'PER01
                    .ContactName = oBatchInfo.Seg2100B_PER(2) 'PER02
                    .CommunicationNumberQualifier = oBatchInfo.Seg2100B_PER(3) 'PER03    46 is id
                    .CommunicationNumber = oBatchInfo.Seg2100B_PER(4) 'PER04

                End If

            End With

            'Tribble 5410 Information Requester Level 2010B PRV (NPI) or REF NO 1C
            sSectionText.Clear().Append("  Section :- Information Requester Level 2010B")
            sSectionText.Clear().Append("  Section :- PRV Provider Information")
            ' PRV is written when PRV01 has text. Element 2 of the batch array is never read,
            ' because the fixed "ZZ" takes its place, and PRV03 supplies the identifier.
            With .Loop_2000A.Loop_2000B.Loop_2010B.PRV
                If Len(oBatchInfo.Seg2100B_PRV(1)) > 0 Then
                    .ProviderCode = oBatchInfo.Seg2100B_PRV(1) 'PRV01
                    .ReferenceIdentificationQualifier = "ZZ"
                    .ReferenceIdentification = oBatchInfo.Seg2100B_PRV(3) 'PRV03
                End If
            End With

            'end Of loop 2010B
            'change loop with the one with DTP For health care dates before provider info 2000A
            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP1(3))) > 0 Then
                ' The first of seven optional DTP slots on the first 2000E entry. They are filled
                ' the same way whatever the version or relationship. Each is gated on its trimmed
                ' DTP03, so a date of only spaces (Trim$ gives "", Len 0) is skipped. Unlike the
                ' 2000C and 2000D dates further down, the qualifier and format come from the batch
                ' data here rather than being fixed.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP1
                    .Qualifier = oBatchInfo.Seg2000E_DTP1(1) 'DTP01
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP1(2)     'DTP02
                    .Value = oBatchInfo.Seg2000E_DTP1(3) 'DTP03
                End With
            End If

            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP2(3))) > 0 Then
                ' Same rule as DTP1: qualifier, format and value all come from Seg2000E_DTP2, and
                ' the slot stays unset when the trimmed value is blank.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP2
                    .Qualifier = oBatchInfo.Seg2000E_DTP2(1) 'DTP01
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP2(2)     'DTP02
                    .Value = oBatchInfo.Seg2000E_DTP2(3) 'DTP03
                End With
            End If

            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP3(3))) > 0 Then
                ' Third slot, same pattern. The slot number in the property name must match the
                ' Seg2000E_DTP array read, or a date will land in the wrong slot.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP3
                    .Qualifier = oBatchInfo.Seg2000E_DTP3(1) 'DTP01
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP3(2)     'DTP02
                    .Value = oBatchInfo.Seg2000E_DTP3(3) 'DTP03
                End With
            End If


            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP4(3))) > 0 Then
                ' Fourth slot. Each slot is checked on its own, so a blank slot does not shift
                ' later dates down; filled slots 1 and 4 leave 2 and 3 unset.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP4
                    .Qualifier = oBatchInfo.Seg2000E_DTP4(1) 'DTP01
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP4(2)     'DTP02
                    .Value = oBatchInfo.Seg2000E_DTP4(3) 'DTP03
                End With
            End If


            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP5(3))) > 0 Then
                ' Fifth slot, gated and copied like the others from Seg2000E_DTP5 positions 1 to
                ' 3.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP5
                    .Qualifier = oBatchInfo.Seg2000E_DTP5(1) 'DTP01
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP5(2)     'DTP02
                    .Value = oBatchInfo.Seg2000E_DTP5(3) 'DTP03
                End With
            End If

            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP6(3))) > 0 Then
                ' Sixth slot, same trimmed presence check on element 3.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP6
                    .Qualifier = oBatchInfo.Seg2000E_DTP6(1) 'DTP01
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP6(2)     'DTP02
                    .Value = oBatchInfo.Seg2000E_DTP6(3) 'DTP03
                End With
            End If

            If Len(VB.Trim$(oBatchInfo.Seg2000E_DTP7(3))) > 0 Then
                ' Seventh slot. It carries no element comments, but positions 1, 2 and 3 still map
                ' to DTP01, DTP02 and DTP03 as in the slots above.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).DTP7
                    .Qualifier = oBatchInfo.Seg2000E_DTP7(1)
                    .FormatQualifier = oBatchInfo.Seg2000E_DTP7(2)
                    .Value = oBatchInfo.Seg2000E_DTP7(3)
                End With
            End If

            ' SUBSCRIBER LEVEL - 2000C & 2010C  PROVIDER INFORMATION RESPONSE

            If msRelationship = "99" Then
                ' Relationship "99" places the event dates, and under 4010 the diagnoses, at the
                ' 2000C level. Any other relationship value builds the 2000D entry further down
                ' instead, so exactly one of the two levels receives these dates in a given
                ' request.
                sSectionText.Clear().Append("  Section :- DTP Accident Date")
                ' For a String, <> Nothing compares against an empty string in VB, so both Nothing
                ' and "" skip the segment. The qualifier and D8 format are fixed, and only the
                ' date text comes from the batch, copied without conversion.
                If oBatchInfo.Seg2000C_DTP1(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP1
                        .Qualifier = "439"                      'DTP01
                        .FormatQualifier = "D8"          'DTP02
                        .Value = oBatchInfo.Seg2000C_DTP1(3)  'DTP03
                    End With
                End If
                ' This label names the level rather than the date, so an error in the next block
                ' is logged under this text.
                sSectionText.Clear().Append("  Section :- Information Subscriber Level - 2000C")
                If oBatchInfo.Seg2000C_DTP2(3) <> Nothing Then
                    ' Fixed qualifier and format, as for the accident date. Only element 3 of
                    ' Seg2000C_DTP2 is read, so whatever the batch holds in elements 1 and 2 is
                    ' ignored.
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP2
                        .Qualifier = "484"            'DTP01
                        .FormatQualifier = "D8"          'DTP02
                        .Value = oBatchInfo.Seg2000C_DTP2(3)  'DTP03
                    End With
                End If

                ' Only this subscriber date passes through mcODBC.DBFormat with eDateFormat. The
                ' other three 2000C dates are sent exactly as held in oBatchInfo, so their text
                ' has to be in the D8 layout already.
                sSectionText.Clear().Append("  Section :- DTP Estimated Date of Birth for pregnant women")
                If oBatchInfo.Seg2000C_DTP3(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP3
                        .Qualifier = "ABC"
                        .FormatQualifier = "D8" 'D8
                        .Value = mcODBC.DBFormat(oBatchInfo.Seg2000C_DTP3(3), TransTypeFormat.eDateFormat, False)
                    End With
                End If

                'Illness Date
                sSectionText.Clear().Append("  Section :-DTP Illness Date")
                ' Fourth fixed-qualifier date at this level, copied unformatted and skipped when
                ' element 3 is Nothing or empty.
                If oBatchInfo.Seg2000C_DTP4(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP4
                        .Qualifier = "431"
                        .FormatQualifier = "D8" 'D8
                        .Value = oBatchInfo.Seg2000C_DTP4(3)
                    End With
                End If

                'Tribble 5410 - Another CodeListQualifierCode needed
                If (msVersion = ngCTVersion4010) Then
                    ' Diagnosis codes go into the 2000C HI only when msVersion equals
                    ' ngCTVersion4010. Under 5010 the same Seg2000Diag_HI entries go into the
                    ' 2000E HI instead, so a version value that is neither places no diagnoses at
                    ' this level.
                    sSectionText.Clear().Append("  Section :- msVersion = ngCTVersion4010 Check rule to see if different CodeListQualifierCode is needed")
                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(1).IndustryCode")
                    ' Each of the twelve positions is copied on its own, gated on its
                    ' IndustryCode, so an empty middle entry leaves a gap instead of moving later
                    ' codes down. For example, entries 1 and 3 filled with 2 empty gives
                    ' HealthCareCodeInformation1 and 3 and leaves 2 unset. All four fields come
                    ' from the same entry, and the qualifier is passed through, not fixed.
                    If oBatchInfo.Seg2000Diag_HI(1).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation1.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(1).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation1.IndustryCode = oBatchInfo.Seg2000Diag_HI(1).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(1).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation1.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(1).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(2).IndustryCode")
                    ' The second position follows the same pattern. When editing any of these
                    ' blocks, keep the HealthCareCodeInformationN property and the Seg2000Diag_HI
                    ' index equal, since nothing else pairs them.
                    If oBatchInfo.Seg2000Diag_HI(2).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation2.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(2).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation2.IndustryCode = oBatchInfo.Seg2000Diag_HI(2).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(2).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation2.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(2).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(3).IndustryCode")
                    ' Positions 3 to 12 repeat the pattern unchanged, each with its own presence
                    ' check on IndustryCode.
                    If oBatchInfo.Seg2000Diag_HI(3).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation3.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(3).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation3.IndustryCode = oBatchInfo.Seg2000Diag_HI(3).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(3).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation3.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(3).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(4).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(4).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation4.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(4).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation4.IndustryCode = oBatchInfo.Seg2000Diag_HI(4).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(4).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation4.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(4).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(5).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(5).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation5.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(5).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation5.IndustryCode = oBatchInfo.Seg2000Diag_HI(5).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(5).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation5.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(5).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(6).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(6).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation6.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(6).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation6.IndustryCode = oBatchInfo.Seg2000Diag_HI(6).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(6).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation6.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(6).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(7).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(7).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation7.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(7).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation7.IndustryCode = oBatchInfo.Seg2000Diag_HI(7).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(7).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation7.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(7).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(8).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(8).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation8.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(8).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation8.IndustryCode = oBatchInfo.Seg2000Diag_HI(8).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(8).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation8.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(8).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(9).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(9).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation9.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(9).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation9.IndustryCode = oBatchInfo.Seg2000Diag_HI(9).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(9).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation9.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(9).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(10).IndustryCode")
                    ' Double-digit positions follow the same rule. Entry 10 maps to
                    ' HealthCareCodeInformation10, not to a reused lower slot.
                    If oBatchInfo.Seg2000Diag_HI(10).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation10.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(10).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation10.IndustryCode = oBatchInfo.Seg2000Diag_HI(10).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(10).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation10.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(10).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(11).IndustryCode")
                    If oBatchInfo.Seg2000Diag_HI(11).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation11.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(11).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation11.IndustryCode = oBatchInfo.Seg2000Diag_HI(11).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(11).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation11.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(11).DateTime
                    End If

                    sSectionText.Clear().Append("  Section :- Seg2000Diag_HI(12).IndustryCode")
                    ' Twelve is the last position copied, and any diagnosis entries beyond it in
                    ' the batch record are not read by this method.
                    If oBatchInfo.Seg2000Diag_HI(12).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation12.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(12).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation12.IndustryCode = oBatchInfo.Seg2000Diag_HI(12).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(12).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HI.HealthCareCodeInformation12.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(12).DateTime
                    End If

                End If
            End If

            sSectionText.Clear().Append("  Section :- NM1 Individual or Organization Name")
            ' The 2010C name is written on every request, for any relationship and any version,
            ' with NM101 to NM105, NM108 and NM109 taken by position. Positions 6 and 7 are never
            ' read, and there is no presence check, so empty source values become empty
            ' properties.
            With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.NM1


                .EntityIdentifierCode = oBatchInfo.Seg2100C_NM1(1)       'NM101
                .EntityTypeQualifier = oBatchInfo.Seg2100C_NM1(2)        'NM102
                .Name = oBatchInfo.Seg2100C_NM1(3)                     'NM103
                .FirstName = oBatchInfo.Seg2100C_NM1(4)                 'NM104
                .MiddleName = oBatchInfo.Seg2100C_NM1(5)
                .IdentificationCodeQualifier = oBatchInfo.Seg2100C_NM1(8) 'NM108
                .IdentificationCode = oBatchInfo.Seg2100C_NM1(9)         'NM109
            End With
            sSectionText.Clear().Append("  Section :- REF Subscriber Supplimental Identification")
            With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF(1)
                ' The same <> Nothing string test as elsewhere: REF is filled only when REF02 is
                ' neither Nothing nor "", and REF01 is copied alongside it unchecked.
                If oBatchInfo.Seg2100C_REF(2) <> Nothing Then
                    .Qualifier = oBatchInfo.Seg2100C_REF(1)        'REF01
                    .Value = oBatchInfo.Seg2100C_REF(2)            'REF02

                End If
            End With
            sSectionText.Clear().Append("  Section :- DMG Demographic Information")

            ' Demographics are written only when the birth date in element 2 is present. The
            ' gender in element 3 is copied even if empty, and the format stays fixed at D8
            ' whatever the birth date text looks like.
            If Len(oBatchInfo.Seg2100C_DMG(2)) > 0 Then
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.DMG
                    .DateTimePeriodFormatQualifier = "D8"
                    .BirthDate = oBatchInfo.Seg2100C_DMG(2)
                    .Gender = oBatchInfo.Seg2100C_DMG(3)
                End With
            End If
            'INFORMATION SUBSCRIBER ADDRESS LEVEL - 2010C SUBSCRIBER ADDRESS N3/ADDRESS IS DIFFERENT ONLY FOR 5010
            sSectionText.Clear().Append("  Section :- N3 Dependent Address")

            If msVersion = ngCTVersion5010 Then
                ' The subscriber address is sent only when msVersion is ngCTVersion5010. N3 and N4
                ' are then each gated on their own first element, so a city can be sent without a
                ' street line or the reverse.
                If Len(oBatchInfo.Seg2100C_N3(1)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.N3
                        'Subscriber address 2010C Loop N301
                        .AddressLine1 = oBatchInfo.Seg2100C_N3(1)
                        .AddressLine2 = oBatchInfo.Seg2100C_N3(2)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- N4 Dependent City/State/Zip")
                ' Gated on the city alone. State and ZIP follow even if empty, and a request
                ' without a city gets no N4 here at all.
                If Len(oBatchInfo.Seg2100C_N4(1)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.N4
                        'Subscriber city, state,zip 2010C loop
                        .CityName = oBatchInfo.Seg2100C_N4(1)
                        .StateOrProvinceCode = oBatchInfo.Seg2100C_N4(2)
                        .ZipOrPostalCode = oBatchInfo.Seg2100C_N4(3)
                    End With
                End If
            End If

            'INFORMATION DEPENDENT LEVEL 2000D

            sSectionText.Clear().Append("  Section :- Information Dependent Level 2000D")

            ' Any relationship other than "99" fills the first 2000D entry. The subscriber-level
            ' dates above were skipped in that case. These dates carry the same fixed qualifiers
            ' but read the Seg2000D arrays.
            If msRelationship <> "99" Then

                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HL

                End With
                sSectionText.Clear().Append("  Section :- DTP Accident Date")
                ' Skipped when element 3 is Nothing or "". Like the subscriber dates, the text is
                ' copied without DBFormat.
                If oBatchInfo.Seg2000D_DTP1(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP1
                        .Qualifier = "439"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP1(3)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- DTP Last Menstrual Period Date")
                ' Fixed qualifier and D8 format, with only the date text taken from Seg2000D_DTP2.
                If oBatchInfo.Seg2000D_DTP2(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP2
                        .Qualifier = "484"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP2(3)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- DTP Estimated Date of Birth")
                ' Unlike the matching subscriber date, this one does not go through DBFormat, so
                ' the dependent value is sent exactly as held.
                If oBatchInfo.Seg2000D_DTP3(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP3
                        .Qualifier = "ABC"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP3(3)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- DTP Illness Date")
                ' Last of the four dependent dates, same gate and fixed D8 format.
                If oBatchInfo.Seg2000D_DTP4(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP4
                        .Qualifier = "431"
                        .FormatQualifier = "D8" 'D8
                        .Value = oBatchInfo.Seg2000D_DTP4(3)
                    End With
                End If

                ' The same 4010-only, twelve-position copy as the subscriber block, now into the
                ' 2000D HI. Both blocks read the one Seg2000Diag_HI array, so the relationship
                ' value alone decides which level receives the diagnoses.
                sSectionText.Clear().Append("  Section :- HI  Dependent Diagnosis")
                'Tribble 5410 - Another CodeListQualifierCode needed
                If (msVersion = ngCTVersion4010) Then
                    sSectionText.Clear().Append("  Section :- msVersion = 4010")
                    ' As at the subscriber level, each position is gated on its own IndustryCode,
                    ' and a blank entry leaves its HealthCareCodeInformation slot unset.
                    If oBatchInfo.Seg2000Diag_HI(1).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation1.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(1).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation1.IndustryCode = oBatchInfo.Seg2000Diag_HI(1).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(1).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation1.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(1).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(2).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation2.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(2).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation2.IndustryCode = oBatchInfo.Seg2000Diag_HI(2).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(2).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation2.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(2).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(3).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation3.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(3).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation3.IndustryCode = oBatchInfo.Seg2000Diag_HI(3).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(3).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation3.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(3).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(4).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation4.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(4).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation4.IndustryCode = oBatchInfo.Seg2000Diag_HI(4).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(4).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation4.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(4).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(5).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation5.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(5).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation5.IndustryCode = oBatchInfo.Seg2000Diag_HI(5).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(5).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation5.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(5).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(6).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation6.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(6).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation6.IndustryCode = oBatchInfo.Seg2000Diag_HI(6).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(6).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation6.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(6).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(7).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation7.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(7).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation7.IndustryCode = oBatchInfo.Seg2000Diag_HI(7).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(7).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation7.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(7).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(8).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation8.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(8).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation8.IndustryCode = oBatchInfo.Seg2000Diag_HI(8).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(8).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation8.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(8).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(9).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation9.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(9).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation9.IndustryCode = oBatchInfo.Seg2000Diag_HI(9).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(9).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation9.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(9).DateTime
                    End If

                    ' Positions 10 to 12 keep the same one-to-one pairing between array index and
                    ' property number.
                    If oBatchInfo.Seg2000Diag_HI(10).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation10.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(10).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation10.IndustryCode = oBatchInfo.Seg2000Diag_HI(10).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(10).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation10.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(10).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(11).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation11.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(11).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation11.IndustryCode = oBatchInfo.Seg2000Diag_HI(11).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(11).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation11.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(11).DateTime
                    End If

                    If oBatchInfo.Seg2000Diag_HI(12).IndustryCode <> Nothing Then
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation12.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(12).CodeListQualifierCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation12.IndustryCode = oBatchInfo.Seg2000Diag_HI(12).IndustryCode
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(12).DateTimeQualifier
                        .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HI.HealthCareCodeInformation12.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(12).DateTime
                    End If
                End If
                'Dependent ID number 2010D
                'SUBSCRIBER LEVEL - 2010C & 2010D  PROVIDER INFORMATION RESPONSE
                sSectionText.Clear().Append("  Section :- NM1 Individual or Organization Name")
                ' The dependent name is built only when the last name in element 3 has text. NM101
                ' and NM102 are fixed rather than read. The identification pair is added only for
                ' 4010, so a 5010 request carries the dependent's name with no ID code.
                If Len(oBatchInfo.Seg2100D_NM1(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.NM1
                        .EntityIdentifierCode = "QC"
                        .EntityTypeQualifier = "1"
                        .Name = oBatchInfo.Seg2100D_NM1(3)
                        .FirstName = oBatchInfo.Seg2100D_NM1(4)

                        .MiddleName = oBatchInfo.Seg2100D_NM1(5)
                        If msVersion = ngCTVersion4010 Then
                            .IdentificationCodeQualifier = oBatchInfo.Seg2100D_NM1(8)
                            .IdentificationCode = oBatchInfo.Seg2100D_NM1(9)
                        End If
                    End With
                End If
                sSectionText.Clear().Append("  Section :- Information Dependent Level - 2010D")
                'Dependent ID number  REF GROUP OR POLICY NUMBER
                If Len(oBatchInfo.Seg2100D_REF(2)) > 0 Then
                    ' Filled only when REF02 is non-empty, with REF01 taken from the batch
                    ' alongside it.
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF(1)
                        .Qualifier = oBatchInfo.Seg2100D_REF(1)       'REF01
                        .Value = oBatchInfo.Seg2100D_REF(2)          'REF02
                    End With
                End If

                sSectionText.Clear().Append("  Section :- N3 Dependent Address")
                ' The dependent address is 5010-only, mirroring the subscriber address: N3 and N4
                ' are each gated on their own first element.
                If msVersion = ngCTVersion5010 Then
                    If Len(oBatchInfo.Seg2100D_N3(1)) > 0 Then
                        With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.N3
                            'Dependent address 2010D Loop N301
                            .AddressLine1 = oBatchInfo.Seg2100D_N3(1)
                            .AddressLine2 = oBatchInfo.Seg2100D_N3(2)
                        End With
                    End If


                    sSectionText.Clear().Append("  Section :- N4 Dependent City/State/Zip")
                    ' The city gate covers the whole N4, and state and ZIP are copied unchecked
                    ' once the city is present.
                    If Len(oBatchInfo.Seg2100D_N4(1)) > 0 Then
                        With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.N4
                            'Dependent city, state,zip 2010D loop
                            .CityName = oBatchInfo.Seg2100D_N4(1)
                            .StateOrProvinceCode = oBatchInfo.Seg2100D_N4(2)
                            .ZipOrPostalCode = oBatchInfo.Seg2100D_N4(3)
                        End With
                    End If
                End If

                sSectionText.Clear().Append("  Section :- DMG Demographic Information")
                ' The same rule as the subscriber demographics: the birth date gates the segment,
                ' the gender follows unchecked, and the format is fixed to D8.
                If Len(oBatchInfo.Seg2100D_DMG(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.DMG
                        .DateTimePeriodFormatQualifier = "D8"
                        .BirthDate = oBatchInfo.Seg2100D_DMG(2)
                        .Gender = oBatchInfo.Seg2100D_DMG(3)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- INS Insured Benefit - Relation to insured")
                ' INS is written when the relationship code in element 2 is present, and element 1
                ' is copied as-is, even if empty.
                If Len(oBatchInfo.Seg2100D_INS(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.INS
                        .InsuredIsSubscriber = oBatchInfo.Seg2100D_INS(1)
                        .IndividualRelationshipCode = oBatchInfo.Seg2100D_INS(2)

                    End With
                End If
            End If

            'END LOOP

            If msVersion = ngCTVersion5010 Then

                ' The rest of the request splits on msVersion. Under 5010, the trace, review,
                ' note, quantity, service provider and diagnoses sit at the 2000E level and in its
                ' 2010E/2010EA children. Any other version value takes the Else path, which builds
                ' the 2000F service level instead. Here TRN01 is fixed, and TRN02 repeats the
                ' value already used as the BHT reference.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).TRN(1)
                    .TraceTypeCode = "1"                                'TRN01
                    .ReferenceIdentification1 = oBatchInfo.Seg2100C_TRN(2)                              'TRN02 - trace number
                    .OriginatingCompanyIdentifier = oBatchInfo.Seg2100C_TRN(3)                          'TRN03 - Company ID

                End With


                '2010 E loop begin at UM with cat code
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).UM

                    ' Every UM element is fixed except the facility code, which is read from
                    ' Seg2000F_UM(4). Data held in the 2000F batch array therefore feeds the 2000E
                    ' review in this layout.
                    .RequestCategoryCode = "SC"                         'UM01 for 5010
                    .CertificationTypeCode = "I"           'UM03

                    '!! HouseKeeping 01/30/2008  Setting SV101 value to 'nothing' causes Server Error for some payers therefore, not doing it anymore.  Tribble 1850 follows Generic 5010 TR3.
                    .ServiceTypeCode = "3"                                  'UM05 - Diagnostic Image
                    .HealthCareServiceLocationInformation.FacilityCodeValue = oBatchInfo.Seg2000F_UM(4)
                    .HealthCareServiceLocationInformation.FacilityCodeQualifier = "B"

                    .ReleaseOfInformationCode = "Y"
                End With

                ' The free-text note comes from the msNote field, not from oBatchInfo, and is sent
                ' only when it is non-empty. Under 5010 it sits in 2000E, otherwise in 2000F.
                If Len(msNote) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).MSG
                        .FreeFormMessageText = msNote
                    End With
                End If

                ' HSD here is gated on <> Nothing, so any non-empty quantity is sent, "0"
                ' included, and only elements 1 and 2 are copied. The Else path instead uses
                ' Val(...) > 0 and also copies element 3, so "0" is sent here but skipped there.
                If oBatchInfo.Seg2000F_HSD(2) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HSD
                        .QuantityQualifier = oBatchInfo.Seg2000F_HSD(1)
                        .Quantity = oBatchInfo.Seg2000F_HSD(2)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- NM1 Individual or Organization Name")
                ' Len(...) <> Nothing compares an Integer with Nothing, which VB treats as 0, so
                ' this is a non-empty test on the trimmed last name in element 3.
                If Len(Trim(oBatchInfo.Seg2010EA_NM1(3))) <> Nothing Then ''Tribble 2332  'added 2000 E NM1 & added 2010b
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA(1).NM1
                        'Tribble 2332 2010E/2010EA format loop for Utilization Info
                        .EntityIdentifierCode = "SJ" 'NM101
                        ' NM102 is derived from whether a first name exists. With a last name and
                        ' a non-empty NM104 it becomes "1", and with NM104 empty it becomes "2".
                        ' The NM104 check is not trimmed, so a first name of only spaces still
                        ' gives "1".
                        .EntityTypeQualifier = If(Len(oBatchInfo.Seg2010EA_NM1(4)) > 0, "1", "2") 'NM102
                        .Name = oBatchInfo.Seg2010EA_NM1(3)         'NM103
                        .FirstName = oBatchInfo.Seg2010EA_NM1(4)      'NM104
                        .IdentificationCodeQualifier = oBatchInfo.Seg2010EA_NM1(8) 'NM108
                        .IdentificationCode = oBatchInfo.Seg2010EA_NM1(9) 'NM109
                    End With
                End If

                sSectionText.Clear().Append("  Section :- Information Service Provider Level - 2010EA")

                ' In this path the 2010EA address and the city, state and ZIP are copied with no
                ' presence check. The Else path gates each on its first element, so empty values
                ' reach the segment only here.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA(1).N3
                    'Tribble 2332 2010E/2010EA format loop for Utilization Info
                    .AddressLine1 = oBatchInfo.Seg2010EA_N3(1)  'N301
                    .AddressLine2 = oBatchInfo.Seg2010EA_N3(2)  'N302
                End With

                'Service Provider Address
                'Service provider address for PA info belongs to Loop 2010E ST S
                sSectionText.Clear().Append("  Section :- N4 CSZ")
                ' Unconditional, like the N3 above, with positions 1 to 3 of Seg2010EA_N4 mapped
                ' straight across.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA(1).N4
                    .CityName = oBatchInfo.Seg2010EA_N4(1)                              'N401
                    .StateOrProvinceCode = oBatchInfo.Seg2010EA_N4(2)                   'N402 state code
                    .ZipOrPostalCode = oBatchInfo.Seg2010EA_N4(3)                        'N403
                End With

                sSectionText.Clear().Append("  Section :- REF Reference Identification")
                ' Filled only when REF02 is neither Nothing nor "", reading the 2010EA array
                ' rather than the 2000E one used by the Else path.
                If oBatchInfo.Seg2010EA_REF(2) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA(1).REF(1)
                        .Qualifier = oBatchInfo.Seg2010EA_REF(1)        'REF01
                        .Value = oBatchInfo.Seg2010EA_REF(2)           'REF02

                    End With

                End If

                sSectionText.Clear().Append("  Section :- PRV Information Service Provider Information")
                ' All three PRV elements are passed through, gated on the identifier in element 3.
                ' Unlike the 2010B and Else-path PRVs, nothing here is fixed.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA(1).PRV
                    If Len(oBatchInfo.Seg2010EA_PRV(3)) > 0 Then
                        .ProviderCode = oBatchInfo.Seg2010EA_PRV(1) 'PRV01
                        .ReferenceIdentificationQualifier = oBatchInfo.Seg2010EA_PRV(2)
                        .ReferenceIdentification = oBatchInfo.Seg2010EA_PRV(3)
                    End If
                End With

                'Service level Diagnosis HI PATIENTS
                sSectionText.Clear().Append("  Section :- HI  Patient Diagnosis")
                ' Diagnoses under 5010 use the same twelve Seg2000Diag_HI positions as the 4010
                ' blocks, now in the 2000E HI, and they are written for any relationship value.
                If oBatchInfo.Seg2000Diag_HI(1).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation1.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(1).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation1.IndustryCode = oBatchInfo.Seg2000Diag_HI(1).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(1).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation1.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(1).DateTime
                End If

                If oBatchInfo.Seg2000Diag_HI(2).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation2.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(2).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation2.IndustryCode = oBatchInfo.Seg2000Diag_HI(2).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(2).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation2.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(2).DateTime
                End If

                If oBatchInfo.Seg2000Diag_HI(3).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation3.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(3).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation3.IndustryCode = oBatchInfo.Seg2000Diag_HI(3).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(3).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation3.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(3).DateTime
                End If

                If oBatchInfo.Seg2000Diag_HI(4).IndustryCode <> Nothing Then

                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation4.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(4).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation4.IndustryCode = oBatchInfo.Seg2000Diag_HI(4).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(4).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation4.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(4).DateTime

                End If

                If oBatchInfo.Seg2000Diag_HI(5).IndustryCode <> Nothing Then

                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation5.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(5).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation5.IndustryCode = oBatchInfo.Seg2000Diag_HI(5).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(5).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation5.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(5).DateTime
                End If

                If oBatchInfo.Seg2000Diag_HI(6).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation6.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(6).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation6.IndustryCode = oBatchInfo.Seg2000Diag_HI(6).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(6).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation6.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(6).DateTime
                End If


                If oBatchInfo.Seg2000Diag_HI(7).IndustryCode <> Nothing Then


                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation7.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(7).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation7.IndustryCode = oBatchInfo.Seg2000Diag_HI(7).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(7).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation7.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(7).DateTime
                End If

                If oBatchInfo.Seg2000Diag_HI(8).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation8.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(8).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation8.IndustryCode = oBatchInfo.Seg2000Diag_HI(8).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(8).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation8.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(8).DateTime
                End If


                ' Positions 9 to 12 continue the same gated one-to-one copy into the 2000E HI.
                If oBatchInfo.Seg2000Diag_HI(9).IndustryCode <> Nothing Then


                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation9.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(9).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation9.IndustryCode = oBatchInfo.Seg2000Diag_HI(9).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(9).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation9.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(9).DateTime

                End If

                If oBatchInfo.Seg2000Diag_HI(10).IndustryCode <> Nothing Then


                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation10.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(10).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation10.IndustryCode = oBatchInfo.Seg2000Diag_HI(10).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(10).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation10.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(10).DateTime

                End If

                If oBatchInfo.Seg2000Diag_HI(11).IndustryCode <> Nothing Then


                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation11.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(11).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation11.IndustryCode = oBatchInfo.Seg2000Diag_HI(11).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(11).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation11.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(11).DateTime

                End If

                If oBatchInfo.Seg2000Diag_HI(12).IndustryCode <> Nothing Then


                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation12.CodeListQualifierCode = oBatchInfo.Seg2000Diag_HI(12).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation12.IndustryCode = oBatchInfo.Seg2000Diag_HI(12).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Diag_HI(12).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).HI.HealthCareCodeInformation12.DateTimePeriod = oBatchInfo.Seg2000Diag_HI(12).DateTime

                End If

            Else
                sSectionText.Clear().Append("  Section :- UM  Health Care Services Review")
                ' Any msVersion other than ngCTVersion5010 arrives here. This UM and the one after
                ' the TRN below write the same first 2000F entry. Fields set in both keep the
                ' later values, so the request ends with ServiceTypeCode "", FacilityCodeValue
                ' "11" and ReleaseOfInformationCode "O", plus LevelOfServiceCode from element 6.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).UM
                    .RequestCategoryCode = "SC"
                    .CertificationTypeCode = "I"
                    .ServiceTypeCode = "3"
                    .HealthCareServiceLocationInformation.FacilityCodeValue = oBatchInfo.Seg2000F_UM(4)
                    .HealthCareServiceLocationInformation.FacilityCodeQualifier = "B"
                    .ReleaseOfInformationCode = "Y"
                End With

                sSectionText.Clear().Append("  Section :- NM1 Individual or Organization Name")
                ' The service provider name needs a non-blank trimmed last name. NM102 is fixed to
                ' "2", and no first name is sent, whatever element 4 of the array holds.
                If Len(Trim(oBatchInfo.Seg2010E_NM1(3))) <> 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).NM1
                        .EntityIdentifierCode = "SJ" 'NM101
                        .EntityTypeQualifier = "2" 'NM102
                        .Name = oBatchInfo.Seg2010E_NM1(3)         'NM103
                        .IdentificationCodeQualifier = oBatchInfo.Seg2010E_NM1(8) 'NM108
                        .IdentificationCode = oBatchInfo.Seg2010E_NM1(9) 'NM109
                    End With
                End If

                sSectionText.Clear().Append("  Section :- REF Reference Identification")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).REF(1)
                    ' The REF of the 2010E loop reads Seg2000E_REF, not a Seg2010E array, and is
                    ' gated on element 2 being neither Nothing nor "".
                    If oBatchInfo.Seg2000E_REF(2) <> Nothing Then
                        .Qualifier = oBatchInfo.Seg2000E_REF(1)        'REF01
                        .Value = oBatchInfo.Seg2000E_REF(2)           'REF02
                    End If
                End With

                sSectionText.Clear().Append("  Section :- N3 Address")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).N3
                    ' N3 is gated on the trimmed first address line. The N4 below tests the
                    ' untrimmed city, so a city of only spaces still produces an N4.
                    If Len(Trim(oBatchInfo.Seg2010E_N3(1))) <> 0 Then
                        .AddressLine1 = oBatchInfo.Seg2010E_N3(1)  'N301
                        .AddressLine2 = oBatchInfo.Seg2010E_N3(2)  'N302
                    End If
                End With

                sSectionText.Clear().Append("  Section :- N4 CSZ")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).N4
                    If Len(oBatchInfo.Seg2010E_N4(1)) <> 0 Then
                        .CityName = oBatchInfo.Seg2010E_N4(1)                              'N401
                        .StateOrProvinceCode = oBatchInfo.Seg2010E_N4(2)                   'N402
                        .ZipOrPostalCode = oBatchInfo.Seg2010E_N4(3)                        'N403
                    End If
                End With

                sSectionText.Clear().Append("  Section :- PER Information Contact Information")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).PER
                    ' Both the contact name (PER02) and the number (PER04) must be present. And
                    ' evaluates both sides, which is harmless here because Len returns 0 for
                    ' Nothing. PER01 is fixed, and PER03 is passed through.
                    If Len(oBatchInfo.Seg2010E_PER(4)) > 0 And Len(oBatchInfo.Seg2010E_PER(2)) > 0 Then
                        .ContactFunctionCode = "IC" 'PER01
                        .ContactName = oBatchInfo.Seg2010E_PER(2) 'PER02
                        .CommunicationNumberQualifier = oBatchInfo.Seg2010E_PER(3) 'PER03
                        .CommunicationNumber = oBatchInfo.Seg2010E_PER(4) 'PER04
                    End If
                End With

                sSectionText.Clear().Append("  Section :- PRV Information Service Provider Information")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).PRV
                    ' PRV01 and the qualifier are fixed, and only the identifier in element 3 is
                    ' read; it also acts as the gate.
                    If Len(oBatchInfo.Seg2010E_PRV(3)) > 0 Then
                        .ProviderCode = "PE" 'PRV01
                        .ReferenceIdentificationQualifier = "ZZ"
                        .ReferenceIdentification = oBatchInfo.Seg2010E_PRV(3)
                    End If
                End With

                sSectionText.Clear().Append("  Section :- TRN Service Trace Number")
                ' The service trace passes all three elements through from Seg2000F_TRN, unlike
                ' the 5010 trace, whose TRN01 is fixed and whose number reuses the subscriber
                ' TRN02.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).TRN(1)
                    .TraceTypeCode = oBatchInfo.Seg2000F_TRN(1)                          'TRN01
                    .ReferenceIdentification1 = oBatchInfo.Seg2000F_TRN(2)               'TRN02 - trace number
                    .OriginatingCompanyIdentifier = oBatchInfo.Seg2000F_TRN(3)           'TRN03 - Company ID
                End With

                sSectionText.Clear().Append("  Section :- UM  Health Care Services Review")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).UM

                    .RequestCategoryCode = "SC"                         'UM01
                    .CertificationTypeCode = "I"                        'UM03

                    '!! HouseKeeping 01/30/2008  Setting SV101 value to 'nothing' causes Server Error for some payers therefore, not doing it anymore.  Tribble 1850 follows Generic 5010 TR3.
                    .ServiceTypeCode = ""                               'UM05 - Diagnostic Image replaced with Radiology
                    ' This fixed "11" replaces the facility value copied from Seg2000F_UM(4) in
                    ' the earlier UM block, so in this path the batch facility code does not reach
                    ' the request.
                    .HealthCareServiceLocationInformation.FacilityCodeValue = "11"
                    .HealthCareServiceLocationInformation.FacilityCodeQualifier = "B"

                    .ReleaseOfInformationCode = "O"                                  'UM11
                    ' The only read of element 6 of Seg2000F_UM. The 5010 path never sets a level
                    ' of service.
                    .LevelOfServiceCode = oBatchInfo.Seg2000F_UM(6)                                   'UM15


                End With
                sSectionText.Clear().Append("  Section :- REF Health Care Services Review")
                ' REF01 is fixed to "BB", and only REF02 is read from the batch, gated on its
                ' length.
                If Len(oBatchInfo.Seg2000F_REF(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).REF
                        .Qualifier = "BB"                                       'REF01
                        .Value = oBatchInfo.Seg2000F_REF(2)                     'REF02
                    End With

                End If

                '************** DTP Services date (Tribble 4688) **************

                sSectionText.Clear().Append("  Section :- DTP Service Date")
                ' All four 2000F dates go through mcODBC.DBFormat with eDateFormat, unlike most
                ' dates above. The service date's qualifier comes from the constant
                ' ngCTService_Qualifier, while the other three use literals.
                If Len(oBatchInfo.Seg2000F_DTP1(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).DTP1
                        .Qualifier = ngCTService_Qualifier                        'DTP01
                        .FormatQualifier = "D8"              'DTP02
                        .Value = mcODBC.DBFormat(oBatchInfo.Seg2000F_DTP1(3), TransTypeFormat.eDateFormat, False)                                  'DTP03
                    End With
                End If


                'New Date Of Admission DTP02
                sSectionText.Clear().Append("  Section :- DTP Admission Date")
                ' The admission date follows the same gate-then-format pattern as the service
                ' date.
                If Len(oBatchInfo.Seg2000F_DTP2(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).DTP2
                        .Qualifier = "435"                        'DTP01
                        .FormatQualifier = "D8"              'DTP02
                        .Value = mcODBC.DBFormat(oBatchInfo.Seg2000F_DTP2(3), TransTypeFormat.eDateFormat, False)                                  'DTP03
                    End With
                End If
                'Discharge Date
                sSectionText.Clear().Append("  Section :- DTP Discharge Date")
                ' The discharge date is formatted the same way, and skipped when element 3 is
                ' Nothing or "".
                If Len(oBatchInfo.Seg2000F_DTP3(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).DTP3
                        .Qualifier = "096"                        'DTP01
                        .FormatQualifier = "D8"              'DTP02
                        .Value = mcODBC.DBFormat(oBatchInfo.Seg2000F_DTP3(3), TransTypeFormat.eDateFormat, False)                                  'DTP03
                    End With
                End If

                'Surgery Date
                sSectionText.Clear().Append("  Section :- DTP Surgery Date")
                ' The surgery date is the last formatted DTP in this loop.
                If Len(oBatchInfo.Seg2000F_DTP4(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).DTP4
                        .Qualifier = "456"                        'DTP01
                        .FormatQualifier = "D8"              'DTP02
                        .Value = mcODBC.DBFormat(oBatchInfo.Seg2000F_DTP4(3), TransTypeFormat.eDateFormat, False)                                  'DTP03
                    End With
                End If

                sSectionText.Clear().Append("  Section :- HI  Procedures")
                ' Procedure codes go into the 2000F HI from the twelve Seg2000Proc_HI positions,
                ' each gated on its own IndustryCode just like the diagnosis copies.
                If oBatchInfo.Seg2000Proc_HI(1).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation1.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(1).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation1.IndustryCode = oBatchInfo.Seg2000Proc_HI(1).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation1.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(1).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation1.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(1).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(2).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation2.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(2).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation2.IndustryCode = oBatchInfo.Seg2000Proc_HI(2).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation2.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(2).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation2.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(2).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(3).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation3.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(3).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation3.IndustryCode = oBatchInfo.Seg2000Proc_HI(3).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation3.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(3).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation3.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(3).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(4).IndustryCode <> Nothing Then

                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation4.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(4).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation4.IndustryCode = oBatchInfo.Seg2000Proc_HI(4).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation4.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(4).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation4.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(4).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(5).IndustryCode <> Nothing Then

                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation5.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(5).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation5.IndustryCode = oBatchInfo.Seg2000Proc_HI(5).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation5.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(5).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation5.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(5).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(6).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation6.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(6).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation6.IndustryCode = oBatchInfo.Seg2000Proc_HI(6).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation6.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(6).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation6.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(6).DateTime
                End If

                ' Positions 7 to 12 repeat the pattern. Keep the property number and the
                ' Seg2000Proc_HI index equal when editing.
                If oBatchInfo.Seg2000Proc_HI(7).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation7.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(7).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation7.IndustryCode = oBatchInfo.Seg2000Proc_HI(7).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation7.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(7).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation7.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(7).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(8).IndustryCode <> Nothing Then

                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation8.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(8).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation8.IndustryCode = oBatchInfo.Seg2000Proc_HI(8).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation8.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(8).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation8.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(8).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(9).IndustryCode <> Nothing Then

                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation9.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(9).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation9.IndustryCode = oBatchInfo.Seg2000Proc_HI(9).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation9.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(9).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation9.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(9).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(10).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation10.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(10).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation10.IndustryCode = oBatchInfo.Seg2000Proc_HI(10).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation10.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(10).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation10.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(10).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(11).IndustryCode <> Nothing Then
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation11.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(11).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation11.IndustryCode = oBatchInfo.Seg2000Proc_HI(11).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation11.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(11).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation11.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(11).DateTime

                End If

                If oBatchInfo.Seg2000Proc_HI(12).IndustryCode <> Nothing Then


                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation12.CodeListQualifierCode = oBatchInfo.Seg2000Proc_HI(12).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation12.IndustryCode = oBatchInfo.Seg2000Proc_HI(12).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation12.DateTimePeriodFormatQualifier = oBatchInfo.Seg2000Proc_HI(12).DateTimeQualifier
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HI.HealthCareCodeInformation12.DateTimePeriod = oBatchInfo.Seg2000Proc_HI(12).DateTime

                End If


                'Tribble 1850 code moved over from loop 06
                If oBatchInfo.Seg2000Proc_HI(1).IndustryCode <> Nothing Then

                    ' The first procedure is also copied into the SV1 composite identifier: its
                    ' qualifier, its code and ProductServiceId2. Only position 1 feeds SV1, under
                    ' the same IndustryCode check as its HI copy, so SV1 is absent whenever
                    ' procedure 1 is.
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).SV1.CompositeMedicalProcedureIdentifier.ProductServiceIdQualifier = oBatchInfo.Seg2000Proc_HI(1).CodeListQualifierCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).SV1.CompositeMedicalProcedureIdentifier.ProductServiceId = oBatchInfo.Seg2000Proc_HI(1).IndustryCode
                    .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).SV1.CompositeMedicalProcedureIdentifier.ProductServiceId2 = oBatchInfo.Seg2000Proc_HI(1).ProductServiceId2

                End If

                '************** HSD Health Care Services Delivery **************
                sSectionText.Clear().Append("  Section :- HSD Health Care Services Delifery")
                ' Val reads leading numeric text: "3" gives 3 and is sent, while "0", "", "abc" or
                ' "-1" give 0 or less and are skipped. The unit code in element 3 is copied too,
                ' which the 5010 HSD does not do.
                If Val(oBatchInfo.Seg2000F_HSD(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HSD
                        .QuantityQualifier = oBatchInfo.Seg2000F_HSD(1)
                        .Quantity = oBatchInfo.Seg2000F_HSD(2)
                        .UnitOrBasisForMeasurementCode = oBatchInfo.Seg2000F_HSD(3)
                    End With
                End If

                sSectionText.Clear().Append("  Section :- MSG Message Text")
                ' The same msNote rule as the 5010 path, but placed on the 2000F entry.
                If Len(msNote) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).MSG
                        .FreeFormMessageText = msNote
                    End With
                End If

            End If

            'END LOOP

        End With

        sSectionText.Clear().Append("  Section :- ' Add the transaction object")
        ' Add takes the finished request and msPayerId. On a False return, nRTSError is turned
        ' into a description through a new Error object, and the error is raised under the Add
        ' call's name, which ErrorRoutine then logs and turns into a False result.
        If Not oRTCTrans1.NewReferralRequestBatch.Add(oInsReqTrans, msPayerId, nRTSError) Then
            oRTCErr = New GalraNo.RT.ErrorManager.Error
            oRTCErr.LastError = nRTSError
            sMessage = "RTS: " & oRTCErr.Description
            sParameter = "ngRTC.Transaction.NewReferralRequestBatch.Add"

            ' Because On Error GoTo is active, this raise goes straight to ErrorRoutine, and the
            ' request is left out of the batch.
            Err.Raise(nRTSError, sParameter, sMessage)
        Else
            AddNewReferralTransaction = True

            ' Runs only after a successful Add. Its Boolean result does not change this method's
            ' return value.
            If Not InsertEligRefTransNotProcessed(oBatchInfo) Then

            End If

        End If

' The common exit for the success and error paths. The local request, alias and error object are
' released, and mcMisc.ReRaiseError runs on every exit, because ErrorRoutine also ends by jumping
' here.
ExitRoutine:
        oInsReqTrans = Nothing
        oRTCTrans1 = Nothing
        oRTCErr = Nothing

        mcMisc.ReRaiseError()

        Exit Function

ErrorRoutine:
        ' The only place the result becomes False. It is set before logging, so the value is in
        ' place whatever the logging calls do.
        AddNewReferralTransaction = False

        ' Both logging calls receive the method name followed by the breadcrumb. An Error object
        ' left from a rejected Add is reused; otherwise one is created, so logging also works for
        ' errors raised before Add was reached.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AddNewReferralTransaction" & sSectionText.ToString.ToString)
        If oRTCErr Is Nothing Then oRTCErr = New GalraNo.RT.ErrorManager.Error
        Call oRTCErr.Log(Err.Description, TypeName(Me), "AddNewReferralTransaction" & sSectionText.ToString.ToString)

        ' Returns to the shared exit so the cleanup and the ReRaiseError call also happen after a
        ' failure.
        GoTo ExitRoutine
    End Function

End Class
