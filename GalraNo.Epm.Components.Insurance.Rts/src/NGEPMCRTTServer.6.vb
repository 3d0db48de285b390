' Builds one view-referral request from the segment values held in a batch-info object and adds it
' to the client transaction's referral batch. The request's nested loops are filled top-down in
' one pass: the header, the information source, the requester, the subscriber, an optional
' dependent, and then a service loop set that depends on the version. Class-level fields steer the
' path: msRelationship chooses between subscriber dates and the dependent loop, msVersion chooses
' the 5010 or 4010 service loops, and msPayerId goes with the batch add. Any runtime error or
' failed add lands in one handler that reports, logs and returns False before the shared cleanup
' runs.
Imports Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class NGEPMCRTTServer
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region "Add Transactions"

    ''' <summary>
    '''     Adds a View Referral Request to the Batch
    ''' </summary>
    ''' <returns>
    '''     True - If no errors / False - If an error occurred
    ''' </returns>
    Public Function AddViewReferralTransaction(ByRef oRTCTrans As RT.Client.Transaction, ByRef oBatchInfo As MITAREXBatchInfo) As Boolean

        ' Holds a label for the section currently being built. Each block replaces it through
        ' Clear().Append, so the error handler can attach the last label reached to its message;
        ' blocks that set no label of their own report under the previous one.
        Dim errLine As New Text.StringBuilder(String.Empty)
        ' Filled in by the batch Add call and read only when Add returns False, as the error
        ' number to raise.
        Dim hRespError As Integer
        ' Declared at method level so that an Error object made after a failed Add is still there
        ' for the handler to reuse for logging.
        Dim oError As GalraNo.RT.ErrorManager.Error

        ' From here on, any runtime error jumps to ErrHnd, which sets the result to False. Field
        ' assignments that already ran stay in the partly built request.
        On Error GoTo ErrHnd
        ' Starts as True; only the ErrHnd path turns it False.
        AddViewReferralTransaction = True
        ' Class-level state, overwritten on every call, so it always reflects the most recent add.
        meTypeInquiry = TypeInquiry.ngReferralInquiry
        msTypeInquiry = "H"
        Dim oRTRTrans As RT.Client.Transaction

        Dim oViewReferralInq As RT.Client.ViewReferralRequest = Nothing

        ' Local alias for the caller's transaction; the finished request is added to this object's
        ' batch at the end.
        oRTRTrans = oRTCTrans
        '//////////////////////////
        ' Once through the Inquiry Add Process is per Segment
        '   - There is no Loop
        '--------------------------
        oViewReferralInq = New RT.Client.ViewReferralRequest()

        ' A new GUID per call, kept in a class field and stamped on the request, so each added
        ' request carries its own identifier.
        mgTempGUID = System.Guid.NewGuid

        With oViewReferralInq.Transaction

            '------------------------------
            'Common Properties
            '------------------------------
            .NgPayerId = oBatchInfo.PayerID
            ' Uses the same GUID stored in mgTempGUID above.
            .TransactionGuid = mgTempGUID
            .BHT.HierarchicalStructureCode = "0083"
            .BHT.TransactionSetPurposeCode = "28"
            ' Reuses element 2 of the subscriber trace values, the same value later written into
            ' the subscriber TRN, so the header and the trace carry one reference.
            .BHT.ReferenceIdentification = oBatchInfo.Seg2100C_TRN(2)
            ' The date comes from the database helper, while the time below comes from the local
            ' clock, so the two can come from different machines.
            .BHT.TransactionDate = mcODBC.DBGetDateTime("YYYYMMDD")
            ' Two-digit 24-hour hours, minutes, seconds and hundredths; for example, 14:05:09.47
            ' becomes "14050947".
            .BHT.TransactionTime = Now.ToString("HHmmssff")

            ' Hierarchical Level - Information Source Loop
            ' HL - Information Source Level
            With .Loop_2000A.HL
                ' HL ids form a chain that the later levels depend on: source 1, receiver 2 with
                ' parent 1, subscriber 3 with parent 2. Changing one id means changing the parent
                ' id that points to it.
                .HierarchicalIdNumber = "1"
                .HierarchicalLevelCode = "20" 'ngMMInfoSrcLevel
                .HierarchicalChildCode = "1" 'ngMMInfoSrcHasSubordinates
            End With

            '------------------
            ' NM1 - Information Source Name
            '------------------
            errLine.Clear().Append("  Section :- ' NM1 Individual or Organizational Name")
            With .Loop_2000A.Loop_2010A.NM1
                .EntityIdentifierCode = ngUtilization_Management_Organization     'Information Source Name
                .EntityTypeQualifier = "2" 'ngTypeQualifierUnknown
                ' Reads through oBatchInfo's default indexed property at positions 3, 8 and 9.
                ' These match the name, qualifier and id positions used for the named NM1 arrays
                ' below.
                .Name = oBatchInfo(3)
                .IdentificationCodeQualifier = oBatchInfo(8)
                .IdentificationCode = oBatchInfo(9)
            End With

            '-------------------------
            ' HL - Information Receiver Level
            '-------------------------
            errLine.Clear().Append("  Section :- ' HL  Hierarchical Level")
            ' Second level of the chain; its parent id must match the source level's id "1".
            With .Loop_2000A.Loop_2000B.HL
                .HierarchicalIdNumber = "2" 'ngMMInfoRcvLevel
                .HierarchicalParentIdNumber = "1" 'ngMMInfoSrcLevel
                .HierarchicalLevelCode = "21" 'ngMMInfoRcvLevel
                .HierarchicalChildCode = "1" ' ngMMInfoSrcHasSubordinates
            End With

            '-------------------------
            ' NM1 - Information Requester Name
            '-------------------------
            errLine.Clear().Append("  Section :- NM1 Information Requester Name")
            With .Loop_2000A.Loop_2000B.Loop_2010B.NM1
                ' Index n in each Seg array is element n of that segment: 1 entity code, 2 type, 3
                ' last or organisation name, 4 first, 5 middle, 8 id qualifier, 9 id.
                .EntityIdentifierCode = oBatchInfo.Seg2100B_NM1(1)
                .EntityTypeQualifier = oBatchInfo.Seg2100B_NM1(2)
                .Name = oBatchInfo.Seg2100B_NM1(3)
                .IdentificationCodeQualifier = oBatchInfo.Seg2100B_NM1(8)
                .IdentificationCode = oBatchInfo.Seg2100B_NM1(9)
            End With

            '-------------------------
            ' REF - Information Requester Secondary ID (Optional)
            '-------------------------
            errLine.Clear().Append("  Section :- REF Requester Supplemental Identification")
            ' The With reaches REF.Item(1) even when nothing is written; only the two assignments
            ' depend on the value in element 2.
            With .Loop_2000A.Loop_2000B.Loop_2010B.REF.Item(1)
                ' Len returns 0 for both Nothing and an empty string, so a missing requester
                ' secondary id leaves the REF slot empty.
                If Len(oBatchInfo.Seg2100B_REF(2)) > 0 Then
                    .Qualifier = oBatchInfo.Seg2100B_REF(1)
                    .Value = oBatchInfo.Seg2100B_REF(2)
                End If
            End With

            '-------------------------
            ' N3 - Information Provider Address (Optional)
            '-------------------------
            errLine.Clear().Append("  Section :- N3 Requester Address")
            ' Address lines are copied with no check, so empty values are assigned as they are.
            With .Loop_2000A.Loop_2000B.Loop_2010B.N3
                .AddressLine1 = oBatchInfo.Seg2100B_N3(1)
                .AddressLine2 = oBatchInfo.Seg2100B_N3(2)
            End With

            '-------------------------
            ' N4 - Information Provider City, State, ZIP (Optional)
            '-------------------------
            errLine.Clear().Append("  Section :- N4 Geographic Location")
            ' Copied with no check, like N3 above.
            With .Loop_2000A.Loop_2000B.Loop_2010B.N4
                .CityName = oBatchInfo.Seg2100B_N4(1)
                .StateOrProvinceCode = oBatchInfo.Seg2100B_N4(2)
                .ZipOrPostalCode = oBatchInfo.Seg2100B_N4(3)
            End With

            '-------------------------
            ' PER - Information Provider Contact (Optional)
            '-------------------------
            errLine.Clear().Append("  Section :- PER Administrative Communications Contact")
            ' The whole contact is gated on the function code in element 1; when that is present,
            ' the name and number are copied even if empty.
            If Len(oBatchInfo.Seg2100B_PER(1)) > 0 Then
                With .Loop_2000A.Loop_2000B.Loop_2010B.PER
                    .ContactFunctionCode = oBatchInfo.Seg2100B_PER(1)
                    .ContactName = oBatchInfo.Seg2100B_PER(2)
                    .CommunicationNumberQualifier = oBatchInfo.Seg2100B_PER(3)
                    .CommunicationNumber = oBatchInfo.Seg2100B_PER(4)
                End With
            End If

            '-------------------------
            ' PRV - Information Source Provider Information
            '-------------------------
            errLine.Clear().Append("  Section :- PRV Provider Information")
            ' Gated on the provider code in element 1 rather than on the reference id.
            If Len(oBatchInfo.Seg2100B_PRV(1)) > 0 Then
                With .Loop_2000A.Loop_2000B.Loop_2010B.PRV
                    .ProviderCode = oBatchInfo.Seg2100B_PRV(1)
                    .ReferenceIdentificationQualifier = oBatchInfo.Seg2100B_PRV(2)
                    .ReferenceIdentification = oBatchInfo.Seg2100B_PRV(3)
                End With
            End If

            '-------------------------
            ' HL - Subscriber Level
            '-------------------------
            errLine.Clear().Append("  Section :- HL  Hierarchical Level ")
            ' Only the first subscriber entry, Item(1), is ever filled; one request carries one
            ' subscriber.
            With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).HL
                .HierarchicalIdNumber = "3"
                .HierarchicalParentIdNumber = "2"
                .HierarchicalLevelCode = "22"
                .HierarchicalChildCode = "1"
            End With

            ' The date segments below are written only when msRelationship is "99", the case this
            ' label calls self. Otherwise the dependent loop further down gets the dates instead.
            errLine.Clear().Append("  Section :- Subscriber information set if relationship is self ")

            '-------------------
            ' DTP Loop
            '-------------------
            If msRelationship = "99" Then

                ' For string values, VB compares Nothing as an empty string, so both missing and
                ' empty dates are skipped.
                If (oBatchInfo.Seg2000C_DTP1(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP1
                        .Qualifier = "439"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000C_DTP1(3)      'Seg2000C_DTP1(3)
                    End With
                End If

                If (oBatchInfo.Seg2000C_DTP2(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP2
                        .Qualifier = "484"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000C_DTP2(3)      'Seg2000C_DTP2(3)
                    End With
                End If

                ' This date of the four goes through DBFormat with the Gregorian format before
                ' being stored; the other three are copied exactly as given.
                If (oBatchInfo.Seg2000C_DTP3(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP3
                        .Qualifier = "ABC"
                        .FormatQualifier = "D8"
                        .Value = mcODBC.DBFormat(oBatchInfo.Seg2000C_DTP3(3), GalraNo.Epm.Components.Odbc.TransTypeFormat.ngDtGregorian, False)
                    End With
                End If

                If (oBatchInfo.Seg2000C_DTP4(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).DTP4
                        .Qualifier = "431"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000C_DTP4(3)      'Seg2000C_DTP4(3)
                    End With
                End If

            End If

            '-------------------------
            ' NM1 Loop
            '-------------------------
            errLine.Clear().Append("  Section :- NM1 Individual or Organization Name")
            ' Subscriber name and id are written for every relationship, including when a
            ' dependent loop follows.
            With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.NM1
                .EntityIdentifierCode = oBatchInfo.Seg2100C_NM1(1)         'Retain original EntityIdentifierCode
                .EntityTypeQualifier = oBatchInfo.Seg2100C_NM1(2)
                .Name = oBatchInfo.Seg2100C_NM1(3)
                .FirstName = oBatchInfo.Seg2100C_NM1(4)
                .MiddleName = oBatchInfo.Seg2100C_NM1(5)
                .IdentificationCodeQualifier = oBatchInfo.Seg2100C_NM1(8)
                .IdentificationCode = oBatchInfo.Seg2100C_NM1(9)
            End With

            '-------------------------
            ' TRN 910 OBJECT (INS Subscriber Member Number) Excluding 1 
            '-------------------------
            With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).TRN
                ' Append adds a new trace item, and .Item(.Count()) then addresses the last item,
                ' which is the one just added. For example, on an empty collection Count becomes 1
                ' after Append, so all three writes go to Item(1).
                .Append()
                .Item(.Count()).TraceTypeCode = "1"
                .Item(.Count()).ReferenceIdentification1 = oBatchInfo.Seg2100C_TRN(2)
                ' Fixed originator value written together with trace type "1".
                .Item(.Count()).OriginatingCompanyIdentifier = "9GALRANOCO"     ';TRN04 Default originator value for TraceTypeCode "1"
            End With

            '-------------------------
            ' REF1 - Subscriber Secondary Identification - Note: only 5010
            '-------------------------
            errLine.Clear().Append("  Section :- Seg2100C_REF(2) ")
            ' The four subscriber REF sources map to fixed slots 1 to 4. A skipped source leaves
            ' its slot unset instead of moving the later ones down.
            If oBatchInfo.Seg2100C_REF(2) <> Nothing Then
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Item(1)
                    .Qualifier = oBatchInfo.Seg2100C_REF(1)
                    .Value = oBatchInfo.Seg2100C_REF(2)
                End With
            End If

            '-------------------------
            ' REF2 - Secondary ID Type - Note: only 5010
            '-------------------------
            errLine.Clear().Append("  Section :- Seg2100C_REF1(2) ")
            ' Second fixed REF slot, filled from Seg2100C_REF1 only when its element 2 is present.
            If oBatchInfo.Seg2100C_REF1(2) <> Nothing Then
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Item(2)
                    .Qualifier = oBatchInfo.Seg2100C_REF1(1)
                    .Value = oBatchInfo.Seg2100C_REF1(2)
                End With
            End If

            '-------------------------
            ' REF3 - Group Number - Note: only 5010
            '-------------------------
            errLine.Clear().Append("  Section :- Seg2100C_REF2(2) ")
            ' Third fixed REF slot, filled from Seg2100C_REF2.
            If oBatchInfo.Seg2100C_REF2(2) <> Nothing Then
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Item(3)
                    .Qualifier = oBatchInfo.Seg2100C_REF2(1)
                    .Value = oBatchInfo.Seg2100C_REF2(2)
                End With
            End If

            '-------------------------
            ' REF4 - Division - Note: only 5010
            '-------------------------
            errLine.Clear().Append("  Section :- Seg2100C_REF3(2) ")
            ' Fourth fixed REF slot, filled from Seg2100C_REF3.
            If oBatchInfo.Seg2100C_REF3(2) <> Nothing Then
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.REF.Item(4)
                    .Qualifier = oBatchInfo.Seg2100C_REF3(1)
                    .Value = oBatchInfo.Seg2100C_REF3(2)
                End With
            End If

            '-------------------------
            ' DMG - Subscriber Demographic Information (Changed from2/2100C in 5010)
            '-------------------------
            errLine.Clear().Append("  Section :- DMG Demographic Information")
            ' Written only when a birth date is present. The date is copied as given with a fixed
            ' "D8" qualifier, so the caller must supply it in the form that qualifier expects.
            If Len(oBatchInfo.Seg2100C_DMG(2)) > 0 Then
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2010C.DMG
                    .DateTimePeriodFormatQualifier = "D8"
                    .BirthDate = oBatchInfo.Seg2100C_DMG(2)
                    .Gender = oBatchInfo.Seg2100C_DMG(3)
                End With

            End If

            '-------------------------
            'DEPENDENT INFO - SHOULD BE SET IF RELATIONSHIP IS NOT SELF
            '-------------------------
            errLine.Clear().Append("  Section :- Dependent info should be set if relationship is not self")

            'DEPENDENT INFO - LOOP 2000D 5010 ONLY
            '-------------------------

            If msRelationship <> "99" Then
                'HL - TYPE 5010 ONLY
                '-------------------------
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).HL
                End With

                ' Loop 2000D DTP
                '-------------------------
                If (oBatchInfo.Seg2000D_DTP1(3) <> Nothing) Then
                    ' Same four qualifiers as the subscriber dates, but all four dependent values,
                    ' including the third, are copied without reformatting.
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP1
                        .Qualifier = "439"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP1(3)      'Seg2000D_DTP1(3)
                    End With
                End If

                If (oBatchInfo.Seg2000D_DTP2(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP2
                        .Qualifier = "484"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP2(3)      'Seg2000D_DTP2(3)
                    End With
                End If

                If (oBatchInfo.Seg2000D_DTP3(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP3
                        .Qualifier = "ABC"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP3(3)      'Seg2000D_DTP3(3)
                    End With
                End If

                If (oBatchInfo.Seg2000D_DTP4(3) <> Nothing) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).DTP4
                        .Qualifier = "431"
                        .FormatQualifier = "D8"
                        .Value = oBatchInfo.Seg2000D_DTP4(3)      'Seg2000D_DTP4(3)
                    End With
                End If

                '-------------------------
                'Dependent Loop 2000D NM1
                errLine.Clear().Append("  Section :- NM1 Individual or Organization Name")
                ' The entity code and type are fixed rather than read from the batch info, and the
                ' segment is written only when a last name is present.
                If Len(oBatchInfo.Seg2100D_NM1(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.NM1
                        .EntityIdentifierCode = "QC"     'Patient
                        .EntityTypeQualifier = "1"      'Person
                        .Name = oBatchInfo.Seg2100D_NM1(3)
                        .FirstName = oBatchInfo.Seg2100D_NM1(4)
                        .MiddleName = oBatchInfo.Seg2100D_NM1(5)
                        .IdentificationCodeQualifier = oBatchInfo.Seg2100D_NM1(8)
                        .IdentificationCode = oBatchInfo.Seg2100D_NM1(9)
                    End With
                End If


                '-------------------------
                'Dependent Loop 2000D REF
                errLine.Clear().Append("  Section :- REF Supplimental Identification")
                ' Checked with Len, while the next two dependent REF slots are checked against
                ' Nothing. For strings, both tests skip empty and missing values.
                If Len(oBatchInfo.Seg2100D_REF(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Item(1)
                        .Qualifier = oBatchInfo.Seg2100D_REF(1)
                        .Value = oBatchInfo.Seg2100D_REF(2)
                    End With
                End If

                '-------------------------
                'Dependent Loop 2000D REF1
                errLine.Clear().Append("  Section :- REF Reference Identification - Up to 3 repeats allowed")
                ' Slots 1 to 3 of the dependent REF list are fixed to the sources REF, REF1 and
                ' REF2.
                If oBatchInfo.Seg2100D_REF1(2) <> Nothing Then       'Repeat up to 3 times in 5010
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Item(2)
                        .Qualifier = oBatchInfo.Seg2100D_REF1(1)
                        .Value = oBatchInfo.Seg2100D_REF1(2)
                    End With
                End If

                '-------------------------
                'Dependent Loop 2000D REF2
                If oBatchInfo.Seg2100D_REF2(2) <> Nothing Then     'Repeat up to 3 times in 5010
                    ' Third fixed dependent REF slot; this block does not update errLine, so an
                    ' error here is reported under the REF1 label.
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.REF.Item(3)
                        .Qualifier = oBatchInfo.Seg2100D_REF2(1)
                        .Value = oBatchInfo.Seg2100D_REF2(2)
                    End With
                End If

                '-------------------------
                'Dependent Loop 2000D DMG
                If Len(oBatchInfo.Seg2100D_DMG(2)) > 0 Then
                    ' As with the subscriber, the dependent's birth date is copied with a fixed
                    ' "D8" qualifier.
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.DMG
                        .DateTimePeriodFormatQualifier = "D8"
                        .BirthDate = oBatchInfo.Seg2100D_DMG(2)
                        .Gender = oBatchInfo.Seg2100D_DMG(3)
                    End With
                End If

                '-------------------------
                'Dependent Loop 2000D INS
                errLine.Clear().Append("  Section :- INS Insured Benefit - Relation to insured")
                ' Gated on the relationship code in element 2; element 1 is then copied as is.
                If Len(oBatchInfo.Seg2100D_INS(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000D.Item(1).Loop_2010D.INS
                        .InsuredIsSubscriber = oBatchInfo.Seg2100D_INS(1)   'Always "21"
                        .IndividualRelationshipCode = oBatchInfo.Seg2100D_INS(2)
                    End With
                End If

            End If

            '-------------------------
            'LOOP 2000E Not submitted in Referral History
            errLine.Clear().Append("  Section :- Not submitted in Referral History")
            '-------------------------
            'Loop 2000E UM Only for 5010
            '-------------------------
            If msVersion = ngCTVersion5010 Then
                ' Only the 5010 set reaches this loop, and its UM values are fixed constants, not
                ' values taken from the batch info.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).UM
                    .RequestCategoryCode = "SC"
                    .CertificationTypeCode = "I"
                    .ServiceTypeCode = "3"
                End With


                '=======================================
                'Post Submission Response Objects Below
                '=======================================

                'NM 1 Post Submission Response Object
                'PRV Post Submission Response Object 
                'REF Post Submission Response Object
                'N3 Post Submission Response Object
                'N4 Post Submission Response Object

                'For 5010 Loop 2000E Loop 2010EA - Medical Office or Health Plan Name - N/A in 270 submission
                errLine.Clear().Append("  Section :- NM1 Individual or Organization Name")
                ' Len of the trimmed name is an Integer used as the condition, so any non-zero
                ' length counts as True. For example, "   " trims to "", giving 0 and skipping the
                ' name.
                If Len(Trim(oBatchInfo.Seg2010EA_NM1(3))) Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA.Item(1).NM1
                        .EntityIdentifierCode = "SJ"
                        .EntityTypeQualifier = oBatchInfo.Seg2010EA_NM1(2)
                        .Name = oBatchInfo.Seg2010EA_NM1(3)
                        .IdentificationCodeQualifier = oBatchInfo.Seg2010EA_NM1(8)
                        .IdentificationCode = oBatchInfo.Seg2010EA_NM1(9)
                    End With
                End If

                ' Within the 5010 branch, the address segments that follow are written whether or
                ' not the name above was.
                errLine.Clear().Append("  Section :- N3 Address")
                ' Copied with no check, so empty address values are assigned as they are.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA.Item(1).N3
                    .AddressLine1 = oBatchInfo.Seg2010EA_N3(1)
                    .AddressLine2 = oBatchInfo.Seg2010EA_N3(2)
                End With

                ' Copied with no check, like the N3 above.
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA.Item(1).N4
                    .CityName = oBatchInfo.Seg2010EA_N4(1)
                    .StateOrProvinceCode = oBatchInfo.Seg2010EA_N4(2)
                    .ZipOrPostalCode = oBatchInfo.Seg2010EA_N4(3)
                End With

                errLine.Clear().Append("  Section :- REF Reference Identification")
                ' Written only when the reference value in element 2 is present.
                If oBatchInfo.Seg2010EA_REF(2) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA.Item(1).REF.Item(1)
                        .Qualifier = oBatchInfo.Seg2010EA_REF(1)
                        .Value = oBatchInfo.Seg2010EA_REF(2)
                    End With
                End If

                ' The With below reaches the PRV segment before the check, and the check looks at
                ' the reference id in element 3, not the provider code.
                errLine.Clear().Append("  Section :- PRV Information Service Provider Information")
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2010E.Item(1).LOOP_2010EA.Item(1).PRV
                    ' Gated on element 3, so a provider code supplied without a reference id is
                    ' dropped.
                    If Len(oBatchInfo.Seg2010EA_PRV(3)) > 0 Then
                        .ProviderCode = oBatchInfo.Seg2010EA_PRV(1)
                        .ReferenceIdentificationQualifier = oBatchInfo.Seg2010EA_PRV(2)
                        .ReferenceIdentification = oBatchInfo.Seg2010EA_PRV(3)
                    End If
                End With


            End If 'End - If msVersion = ngCTVersion5010 

            ' This label stays in place for the 4010 HL and UM blocks that follow.
            errLine.Clear().Append("  Section :- HL  Hierarchical Level")

            ' A separate test from the 5010 one: a version matching neither constant leaves both
            ' service loop sets unset.
            If msVersion = ngCTVersion4010 Then
                'LOOP 2000F HIERARCHICAL LEVEL - SERVICE LEVEL
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).HL
                End With

                'LOOP 2000F UM - SERVICE LEVEL
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).UM
                    ' Unlike the fixed 5010 UM, the 4010 category and certification codes come
                    ' from the batch info.
                    .RequestCategoryCode = oBatchInfo.Seg2000F_UM(1)
                    .CertificationTypeCode = oBatchInfo.Seg2000F_UM(2)
                End With

                ' Used if an error occurs while filling the 4010 service provider name.
                errLine.Clear().Append("  Section :- NM1 Individual or Organization Name")
                ' The type qualifier is fixed at "2" here, while the 5010 name above takes it from
                ' the batch info.
                If oBatchInfo.Seg2010F_NM1(3) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).Loop_2010F.Item(1).NM1
                        .EntityIdentifierCode = "SJ"
                        .EntityTypeQualifier = "2"
                        .Name = oBatchInfo.Seg2010F_NM1(3)
                        .IdentificationCodeQualifier = oBatchInfo.Seg2010F_NM1(8)
                        .IdentificationCode = oBatchInfo.Seg2010F_NM1(9)
                    End With
                End If

                ' Used if an error occurs while filling the 4010 service REF.
                errLine.Clear().Append("  Section :- REF Health Care Services Review")
                ' Only the first REF slot is used in the 4010 service loop.
                If Len(oBatchInfo.Seg2010F_REF(2)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).Loop_2010F.Item(1).REF.Item(1)
                        .Qualifier = oBatchInfo.Seg2010F_REF(1)
                        .Value = oBatchInfo.Seg2010F_REF(2)
                    End With
                End If

                ' Used if an error occurs while filling the 4010 service address.
                errLine.Clear().Append("  Section :- N3 Address")
                ' Gated on the first address line; the second line is then copied even if empty.
                If oBatchInfo.Seg2010F_N3(1) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).Loop_2010F.Item(1).N3
                        .AddressLine1 = oBatchInfo.Seg2010F_N3(1)
                        .AddressLine2 = oBatchInfo.Seg2010F_N3(2)
                    End With
                End If

                ' Used if an error occurs while filling the 4010 city, state and ZIP.
                errLine.Clear().Append("  Section :- N4 CSZ")
                ' Gated on the city name in element 1.
                If oBatchInfo.Seg2010F_N4(1) <> Nothing Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).Loop_2010F.Item(1).N4
                        .CityName = oBatchInfo.Seg2010F_N4(1)
                        .StateOrProvinceCode = oBatchInfo.Seg2010F_N4(2)
                        .ZipOrPostalCode = oBatchInfo.Seg2010F_N4(3)
                    End With
                End If

                ' Used if an error occurs while filling the 4010 service provider information.
                errLine.Clear().Append("  Section :- PRV Information Service Provider Information")
                ' Like the 5010 PRV, this segment is gated on the reference id in element 3.
                If Len(oBatchInfo.Seg2010F_PRV(3)) > 0 Then
                    With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).Loop_2010F.Item(1).PRV
                        .ProviderCode = oBatchInfo.Seg2010F_PRV(1)
                        .ReferenceIdentificationQualifier = oBatchInfo.Seg2010F_PRV(2)
                        .ReferenceIdentification = oBatchInfo.Seg2010F_PRV(3)
                    End With
                End If

                '-------------------------
                'LOOP 2000G UM POST SUBMISSION RESPONSE
                '-------------------------
                With .Loop_2000A.Loop_2000B.Loop_2000C.Item(1).Loop_2000E.Item(1).Loop_2000F.Item(1).Loop_2000G.Item(1).UM
                    ' Fixed values, not taken from the batch info.
                    .RequestCategoryCode = "SC"
                    .HealthCareServiceLocationInformation.FacilityCodeValue = "12"
                    .HealthCareServiceLocationInformation.FacilityCodeQualifier = "B"
                End With
            End If '4010 submission only

        End With
        '************************
        ' Add the transaction object
        '------------------------
        errLine.Clear().Append("  Section :-  Add the transaction object")
        ' The request is added under the class field msPayerId, not under oBatchInfo.PayerID set
        ' on the request earlier, so the two must agree.
        If oRTRTrans.ViewReferralRequestBatch.Add(oViewReferralInq, msPayerId, hRespError) = False Then
            ' A new Error object is created only to turn hRespError into a description for the
            ' raise below.
            oError = New GalraNo.RT.ErrorManager.Error()
            oError.LastError = hRespError
            Dim sDescription As String = oError.Description
            Dim sFunction As String = "ngRTC.Transaction.ViewReferralRequestBatch.Add"
            ' Because On Error GoTo is active, this raise jumps to ErrHnd, so a failed add is
            ' reported, logged and returns False like any other error.
            Err.Raise(hRespError, sFunction, sDescription)
        Else
            ' The result of InsertEligRefTransNotProcessed does not change the return value, which
            ' stays True.
            AddViewReferralTransaction = True
            'Add the Elig Ref Trans Not Process
            If InsertEligRefTransNotProcessed(oBatchInfo) = False Then
                'At this point we will not do anything
            End If
        End If

        '-------------------------
        'Housekeeping
        '-------------------------
Finished:
        'housekeeping
        oViewReferralInq = Nothing
        ' Finished is reached both by falling through after a successful add and by GoTo from
        ' ErrHnd, so this cleanup runs on both paths.
        oRTRTrans = Nothing
        oError = Nothing
        'in case of error
        mcMisc.ReRaiseError()

        ' Stops the success path from falling into ErrHnd below.
        Exit Function

ErrHnd:
        AddViewReferralTransaction = False
        ' Appends the last section label from errLine to the method name, so the message shows
        ' which part of the request was being built.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "AddViewReferralTransaction" & errLine.ToString.ToString)
        ' Reuses the Error object made after a failed Add when there is one; otherwise it creates
        ' a new one just for logging.
        If oError Is Nothing Then oError = New GalraNo.RT.ErrorManager.Error()
        oError.Log(Err.Description, TypeName(Me), "AddViewReferralTransaction")
        ' Because Finished is reached by GoTo rather than Resume, the error is still being handled
        ' there, so any error raised during cleanup goes to the caller instead of back to ErrHnd.
        GoTo Finished

    End Function

#End Region

End Class
