' Records eligibility and referral submissions in elig_ref_transactions and looks them up again
' when a response batch comes back. InsertEligRefTransNotProcessed maps one batch record and
' several instance fields onto a 167-column insert. In batch mode it first skips the insert if a
' matching row already exists. GetTransactionId and GetTransactionInformation take a batch id,
' query the submit cross-reference or the transaction table, and copy the first row into shared
' instance fields such as msTransactionId, msSubmitId and msResponseID, which later code reads.
' Each method routes errors through On Error to a handler that logs the current section text and
' jumps to a common cleanup label.
#Region "Imports statements"

Imports System.Text
Imports GalraNo.Epm.Components.App.BaseTypes
Imports GalraNo.Epm.Components.App.BaseClasses
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc

#End Region

Partial Public Class NGEPMCRTTServer
    Inherits GalraNo.Epm.Base.NGEPMBase

#Region " Transaction Types, Procedures, and classes for NGEPMCRTTServer "

#End Region

#Region " Variables for NGEPMCRTTServer "
    '****************************************************************************************
    'Idea put class specific globals here here defined with "ms" prefix
    '****************************************************************************************

#End Region

    ''' <summary>
    ''' Returns True only when the insert reports -1. It returns False when a duplicate is found in
    ''' batch mode, when the insert returns anything else, and after a logged error. Callers
    ''' therefore cannot tell a skipped duplicate from a failure by the result alone.
    ''' </summary>
    Private Function InsertEligRefTransNotProcessed(ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
        ' ******************************************************************************
        ' WHAT: Insert elig_ref_transactions record if person hasn't already been queried
        '********************************************************************************
        Const sSource As String = "InsertEligRefTransNotProcessed(oBatchInfo as MITAREXBatchInfo)"

        Dim alItems(,) As String
        Dim lItem As Int32
        Dim lUpperBound As Int64
        Dim bProcessed As Boolean
        Dim sSQL As String
        Dim lRC As Int32
        Const sPROC As String = "  Section :-  "
        Dim sPROCCODE As New StringBuilder(String.Empty)

        ' Any runtime error from here on, including an out-of-range index on a batch segment
        ' array, goes to ErrorHandler. That handler logs the section text held in sPROCCODE and
        ' falls into ESCAPE, so bProcessed stays False.
        On Error GoTo ErrorHandler
        bProcessed = False

        'FIRST check to see if there has been a submission for person to not send dupes
        sPROCCODE.Clear().Append(sPROC & " FIRST check to see if there has been a submission for person to not send dupes")
        ' The duplicate check runs only in batch mode. Outside batch mode a new row is always
        ' inserted, even if an identical one exists.
        If mbBatchMode Then
            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "elig_ref_transactions"
                .Columns = "trans_id"
                ' Each value has its single quotes doubled so it can sit inside a quoted SQL
                ' literal. A row matches when transaction, person and practice are all equal.
                .Where = "where trans_id = '" & Replace(Me.msTransactionId, "'", "''") & "' " & _
                                             "AND person_id = '" & Replace(oBatchInfo.PersonID, "'", "''") & "' " & _
                                             "AND practice_id = '" & Replace(Me.msPracticeID, "'", "''") & "'"
                ' When this practice preference is on, payer_id is added to the match. A person
                ' then counts as a duplicate only for the same payer, so one row per payer is
                ' allowed instead of one per transaction.
                If gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.OnlyOneSubmissionPerPayerFor271, False) = True Then
                    ' PF-1302 Add payer Id to InsertEligRefTransNotProcessed query for backward compatibility.
                    .Where &= " AND payer_id = '" & Replace(oBatchInfo.PayerID, "'", "''") & "'"
                End If
            End With
            sPROCCODE.Clear().Append(sPROC & " Processing check if already there")
            ' DBLoadArray fills alItems and sets lUpperBound to the row count it found. The return
            ' code in lRC is not inspected; only lUpperBound decides the branch.
            lRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, alItems, lItem, lUpperBound, Nothing))
            '  if the person is already there, do nothing
            If lUpperBound > 0 Then
                ' Jumping to ESCAPE skips the insert and leaves bProcessed False.
                GoTo ESCAPE
            End If
        End If

        ' moTrans is cleared before it is handed to DBTransSingle, and cleared again at ESCAPE, so
        ' each call starts and ends without a transaction object.
        moTrans = Nothing 'Very important
        'INSERT NEW TRANSACTION
        'WHAT: insert elig_ref_transactions transaction
        'WHY: Update elig ref transaction with the parameters that define a person submission
        'No. Variables: 167
        sPROCCODE.Clear().Append(sPROC & " Insert elig_ref_transactions transaction")
        With mcTrans
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_transactions"
            ' Vars(n) is bound by position to the nth name in this list, counting from 1. Example:
            ' Vars(38) is prior_trans_id and Vars(167) is claim_id. Inserting or removing a column
            ' means renumbering every later Vars and VarFormat index.
            .VarColumns = "trans_id, person_id, practice_id, insured_person_id, " & _
                      "payer_id, provider_id, insured_member_id, submit_number, " & _
                      "inquiry_type, status, note, user_id, insured_ssn, " & _
                      "patient_relationship, date_of_service_start, benefit_coverage_code, " & _
                      "insured_dob, phys_receiving_referral_id, number_of_enc, " & _
                      "location_of_service_code, diagnosis_code_id_1, diagnosis_code_id_2, " & _
                      "diagnosis_code_id_3, procedure_code1, procedure_code2, " & _
                      "procedure_code3, procedure_code4, procedure_code5, procedure_code6, " & _
                      "procedure_code7, procedure_code8, procedure_code9, procedure_code10, " & _
                      "error_count, provider_nbr, phys_recv_referral_id_nbr, override_prov_name, " & _
                      "prior_trans_id, diagnosis1_desc, diagnosis2_desc, diagnosis3_desc, " & _
                      "procedure1_desc, procedure2_desc, procedure3_desc, procedure4_desc, " & _
                      "procedure5_desc, procedure6_desc, procedure7_desc, procedure8_desc, procedure9_desc, " & _
                      "procedure10_desc, payer_type, other_coverage_ind, est_delivery_date, " & _
                      "er_effective_date, hmo_code, person_payer_id, diagnosis_date1, diagnosis_date2, diagnosis_date3, " & _
                      "accident_date, last_menstrual_date, estimated_dob, illness_date, discharge_date, " & _
                      "admission_date, surgery_date, cert_issue_date, cert_exp_date, cert_eff_date, referral_request_date, " & _
                      "request_category_code, facility_code_qualifier, facility_code, cert_type_code, related_causes_code, " & _
                      "release_of_info_code, quantity_qualifer_code, quantity, carrier_code, insurance_type_code, pro_e_id_code, " & _
                      "pro_e_type_qualifier, pro_lname, pro_fname, pro_mname, pro_id_code_qualifier, pro_id_code, pro_ref_id_code_qualifier, " & _
                      "pro_ref_id_code, pro_address_1, pro_address_2, pro_city, pro_state, pro_zip, pro_country_code, rec_lname, " & _
                      "rec_fname, rec_mname, rec_id_code_qualifier, rec_id_code, rec_ref_id_code_qualifier, rec_ref_id_code, " & _
                      "rec_address_1, rec_address_2, rec_city, rec_state, rec_zip, rec_country_code, ref_pro_e_type_qualifier, " & _
                      "ref_pro_lname, ref_pro_fname, ref_pro_mname, ref_pro_id_code_qualifier, ref_pro_id_code, " & _
                      "ref_pro_ref_id_code_qualifier, ref_pro_ref_id_code, ref_pro_address_1, ref_pro_address_2, " & _
                      "ref_pro_city, ref_pro_state, ref_pro_zip, ref_pro_country_code, req_e_id_code, " & _
                      "req_e_type_qualifier, req_lname, req_fname, req_mname, req_id_code_qualifier, req_id_code, " & _
                      "req_ref_id_code_qualifier, req_ref_id_code, req_address_1, req_address_2, req_city, " & _
                      "req_state, req_zip, req_country_code, subscriber_lname, subscriber_fname, " & _
                      "subscriber_mname, subscriber_id_code, subscriber_ref_id_qualifier, subscriber_ref_id, " & _
                      "subscriber_birth_date, subscriber_sex, dependent_lname, dependent_fname, " & _
                      "dependent_mname, dependent_ref_id_qualifier, dependent_ref_id, dependent_birth_date, " & _
                      "dependent_sex, service_type_code_1, service_type_code_2, service_type_code_3, " & _
                      "service_id, service_date, place_of_service_override, appt_id, enc_id, " & _
                      "batch_id, sequence_nbr, person_nbr, server_id, cob, claim_id"
            .Vars(1) = Me.msTransactionId
            .Vars(2) = oBatchInfo.PersonID
            .Vars(3) = Me.msPracticeID
            ' A VarFormat applies only to the same index, so moving a value to another position
            ' means moving its format with it. Indices given no format use whatever default
            ' mcTrans.Init leaves.
            .Vars(4) = oBatchInfo.InsuredPersonID : .VarFormat(4) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(5) = oBatchInfo.PayerID : .VarFormat(5) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(6) = oBatchInfo.ResourceID : .VarFormat(6) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(7) = oBatchInfo.Seg2100C_NM1(9)
            .Vars(8) = oBatchInfo.ReferenceNumber
            .Vars(9) = Me.msTypeInquiry
            ' The status column is always written as "E" for a new submission.
            .Vars(10) = "E"
            .Vars(11) = Me.msNote
            .Vars(12) = Me.msEPMUser
            .Vars(13) = oBatchInfo.Seg2100C_REF(2)
            .Vars(14) = oBatchInfo.Relationship
            .Vars(15) = oBatchInfo.Seg2100C_DTP(3)
            ' A relationship of exactly "99" takes the benefit coverage code from the 2110C EQ
            ' segment. Any other value, including an empty one, takes it from 2110D. The same test
            ' chooses the 2000C or 2000D date segments for columns 61 to 64.
            If oBatchInfo.Relationship = "99" Then
                .Vars(16) = oBatchInfo.Seg2110C_EQ(1)
            Else
                .Vars(16) = oBatchInfo.Seg2110D_EQ(1)
            End If
            .Vars(17) = oBatchInfo.Seg2100C_DMG(2)
            .Vars(18) = oBatchInfo.ReferringToPhysID : .VarFormat(18) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            ' NumberOfVisits is converted to its string form, because every Vars entry holds text.
            .Vars(19) = CStr(oBatchInfo.NumberOfVisits)
            .Vars(20) = oBatchInfo.Seg2000F_UM(4)
            ' Columns 21 to 33 read IndustryCode from the diagnosis entries 1 to 3 and the
            ' procedure entries 1 to 10. Each of those array elements must exist and be non-null,
            ' or the error handler runs.
            .Vars(21) = oBatchInfo.Seg2000Diag_HI(1).IndustryCode
            .Vars(22) = oBatchInfo.Seg2000Diag_HI(2).IndustryCode
            .Vars(23) = oBatchInfo.Seg2000Diag_HI(3).IndustryCode
            .Vars(24) = oBatchInfo.Seg2000Proc_HI(1).IndustryCode
            .Vars(25) = oBatchInfo.Seg2000Proc_HI(2).IndustryCode
            .Vars(26) = oBatchInfo.Seg2000Proc_HI(3).IndustryCode
            .Vars(27) = oBatchInfo.Seg2000Proc_HI(4).IndustryCode
            .Vars(28) = oBatchInfo.Seg2000Proc_HI(5).IndustryCode
            .Vars(29) = oBatchInfo.Seg2000Proc_HI(6).IndustryCode
            .Vars(30) = oBatchInfo.Seg2000Proc_HI(7).IndustryCode
            .Vars(31) = oBatchInfo.Seg2000Proc_HI(8).IndustryCode
            .Vars(32) = oBatchInfo.Seg2000Proc_HI(9).IndustryCode
            .Vars(33) = oBatchInfo.Seg2000Proc_HI(10).IndustryCode
            .Vars(34) = CStr(Me.miErrorCount)
            .Vars(35) = oBatchInfo.Seg2100B_NM1(9) : .VarFormat(35) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(36) = oBatchInfo.Seg2100B_REF(2)
            .Vars(37) = oBatchInfo.Seg2010E_NM1(3)
            .Vars(38) = Me.msSubmitId : .VarFormat(38) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            ' Columns 39 to 41 (diagnosis descriptions) and 42 to 44 (the first three procedure
            ' descriptions) are filled from the same Seg2000Desc_HI entries 1 to 3. Columns 45 to
            ' 51 continue with entries 4 to 10.
            .Vars(39) = oBatchInfo.Seg2000Desc_HI(1)
            .Vars(40) = oBatchInfo.Seg2000Desc_HI(2)
            .Vars(41) = oBatchInfo.Seg2000Desc_HI(3)
            .Vars(42) = oBatchInfo.Seg2000Desc_HI(1)
            .Vars(43) = oBatchInfo.Seg2000Desc_HI(2)
            .Vars(44) = oBatchInfo.Seg2000Desc_HI(3)
            .Vars(45) = oBatchInfo.Seg2000Desc_HI(4)
            .Vars(46) = oBatchInfo.Seg2000Desc_HI(5)
            .Vars(47) = oBatchInfo.Seg2000Desc_HI(6)
            .Vars(48) = oBatchInfo.Seg2000Desc_HI(7)
            .Vars(49) = oBatchInfo.Seg2000Desc_HI(8)
            .Vars(50) = oBatchInfo.Seg2000Desc_HI(9)
            .Vars(51) = oBatchInfo.Seg2000Desc_HI(10)
            ' Columns assigned Nothing are passed as Nothing to the insert builder. What it writes
            ' for them is decided there.
            .Vars(52) = Nothing 'payer_type
            .Vars(53) = oBatchInfo.Seg2000F_UM(9) 'other coverage
            .Vars(54) = Nothing 'Est_delivery_date
            .Vars(55) = Nothing 'ER_effective_date
            .Vars(56) = Nothing 'hmo_code
            .Vars(57) = Me.msNetworkPayerID : .VarFormat(57) = TransTypeFormat.NoQuotesWithCommaIfNotNull 'person_payer_id
            ' Diagnosis dates 1 to 3 come from the DateTime property of the same HI entries whose
            ' IndustryCode filled columns 21 to 23.
            .Vars(58) = oBatchInfo.Seg2000Diag_HI(1).DateTime : .VarFormat(58) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(59) = oBatchInfo.Seg2000Diag_HI(2).DateTime : .VarFormat(59) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(60) = oBatchInfo.Seg2000Diag_HI(3).DateTime : .VarFormat(60) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            If oBatchInfo.Relationship = "99" Then
                .Vars(61) = oBatchInfo.Seg2000C_DTP1(3)
                .Vars(62) = oBatchInfo.Seg2000C_DTP2(3)
                .Vars(63) = oBatchInfo.Seg2000C_DTP3(3)
                .Vars(64) = oBatchInfo.Seg2000C_DTP4(3)
            Else
                .Vars(61) = oBatchInfo.Seg2000D_DTP1(3)
                .Vars(62) = oBatchInfo.Seg2000D_DTP2(3)
                .Vars(63) = oBatchInfo.Seg2000D_DTP3(3)
                .Vars(64) = oBatchInfo.Seg2000D_DTP4(3)
            End If
            ' Columns 65 to 70 map to discharge, admission, surgery, and the three cert dates.
            ' Cert issue, expiry and effective dates (68 to 70) all read Seg2000G_DTP4(3).
            .Vars(65) = oBatchInfo.Seg2000F_DTP2(3)
            .Vars(66) = oBatchInfo.Seg2000G_DTP2(3)
            .Vars(67) = oBatchInfo.Seg2000G_DTP3(3)
            .Vars(68) = oBatchInfo.Seg2000G_DTP4(3)
            .Vars(69) = oBatchInfo.Seg2000G_DTP4(3)
            .Vars(70) = oBatchInfo.Seg2000G_DTP4(3)
            ' referral_request_date and service_date (column 158) both take msServiceDate, not a
            ' value from the batch record.
            .Vars(71) = Me.msServiceDate
            .Vars(72) = oBatchInfo.Seg2000F_UM(1)
            .Vars(73) = oBatchInfo.Seg2000F_UM(5)
            .Vars(74) = oBatchInfo.Seg2000F_UM(4)
            .Vars(75) = oBatchInfo.Seg2000F_UM(2)
            .Vars(76) = oBatchInfo.Seg2000F_UM(1)
            .Vars(77) = oBatchInfo.Seg2000F_UM(9)
            .Vars(78) = oBatchInfo.Seg2000F_HSD(1)
            .Vars(79) = oBatchInfo.Seg2000F_HSD(2)
            .Vars(80) = Nothing
            .Vars(81) = Nothing
            ' Columns 82 to 96 fill the pro_ fields from the 2010E NM1, REF, N3 and N4 segments.
            ' The rec_ (97 to 109), ref_pro_ (110 to 123) and req_ (124 to 138) groups all read
            ' the same 2100B segments. Each group's country code is Nothing.
            .Vars(82) = oBatchInfo.Seg2010E_NM1(1)
            .Vars(83) = oBatchInfo.Seg2010E_NM1(2)
            .Vars(84) = oBatchInfo.Seg2010E_NM1(3)
            .Vars(85) = oBatchInfo.Seg2010E_NM1(4)
            .Vars(86) = oBatchInfo.Seg2010E_NM1(5)
            .Vars(87) = oBatchInfo.Seg2010E_NM1(8)
            .Vars(88) = oBatchInfo.Seg2010E_NM1(9)
            .Vars(89) = oBatchInfo.Seg2000E_REF(1)
            .Vars(90) = oBatchInfo.Seg2000E_REF(2)
            .Vars(91) = oBatchInfo.Seg2010E_N3(1)
            .Vars(92) = oBatchInfo.Seg2010E_N3(2)
            .Vars(93) = oBatchInfo.Seg2010E_N4(1)
            .Vars(94) = oBatchInfo.Seg2010E_N4(2)
            .Vars(95) = oBatchInfo.Seg2010E_N4(3)
            .Vars(96) = Nothing : .VarFormat(96) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(97) = oBatchInfo.Seg2100B_NM1(3)
            .Vars(98) = oBatchInfo.Seg2100B_NM1(4)
            .Vars(99) = oBatchInfo.Seg2100B_NM1(5)
            .Vars(100) = oBatchInfo.Seg2100B_NM1(8)
            .Vars(101) = oBatchInfo.Seg2100B_NM1(9)
            .Vars(102) = oBatchInfo.Seg2100B_REF(1)
            .Vars(103) = oBatchInfo.Seg2100B_REF(2)
            .Vars(104) = oBatchInfo.Seg2100B_N3(1)
            .Vars(105) = oBatchInfo.Seg2100B_N3(2)
            .Vars(106) = oBatchInfo.Seg2100B_N4(1)
            .Vars(107) = oBatchInfo.Seg2100B_N4(2)
            .Vars(108) = oBatchInfo.Seg2100B_N4(3)
            .Vars(109) = Nothing : .VarFormat(109) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(110) = oBatchInfo.Seg2100B_NM1(1)
            .Vars(111) = oBatchInfo.Seg2100B_NM1(3)
            .Vars(112) = oBatchInfo.Seg2100B_NM1(4)
            .Vars(113) = oBatchInfo.Seg2100B_NM1(5)
            .Vars(114) = oBatchInfo.Seg2100B_NM1(8)
            .Vars(115) = oBatchInfo.Seg2100B_NM1(9)
            .Vars(116) = oBatchInfo.Seg2100B_REF(1)
            .Vars(117) = oBatchInfo.Seg2100B_REF(2)
            .Vars(118) = oBatchInfo.Seg2100B_N3(1)
            .Vars(119) = oBatchInfo.Seg2100B_N3(2)
            .Vars(120) = oBatchInfo.Seg2100B_N4(1)
            .Vars(121) = oBatchInfo.Seg2100B_N4(2)
            .Vars(122) = oBatchInfo.Seg2100B_N4(3)
            .Vars(123) = Nothing : .VarFormat(123) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(124) = oBatchInfo.Seg2100B_NM1(2)
            .Vars(125) = oBatchInfo.Seg2100B_NM1(1)
            .Vars(126) = oBatchInfo.Seg2100B_NM1(3)
            .Vars(127) = oBatchInfo.Seg2100B_NM1(4)
            .Vars(128) = oBatchInfo.Seg2100B_NM1(5)
            .Vars(129) = oBatchInfo.Seg2100B_NM1(8)
            .Vars(130) = oBatchInfo.Seg2100B_NM1(9)
            .Vars(131) = oBatchInfo.Seg2100B_REF(1)
            .Vars(132) = oBatchInfo.Seg2100B_REF(2)
            .Vars(133) = oBatchInfo.Seg2100B_N3(1)
            .Vars(134) = oBatchInfo.Seg2100B_N3(2)
            .Vars(135) = oBatchInfo.Seg2100B_N4(1)
            .Vars(136) = oBatchInfo.Seg2100B_N4(2)
            .Vars(137) = oBatchInfo.Seg2100B_N4(3)
            .Vars(138) = Nothing : .VarFormat(138) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            ' Subscriber fields (139 to 146) come from the 2100C segments and dependent fields
            ' (147 to 153) from 2100D.
            .Vars(139) = oBatchInfo.Seg2100C_NM1(3)
            .Vars(140) = oBatchInfo.Seg2100C_NM1(4)
            .Vars(141) = oBatchInfo.Seg2100C_NM1(5)
            .Vars(142) = oBatchInfo.Seg2100C_NM1(9)
            .Vars(143) = oBatchInfo.Seg2100C_REF(1)
            .Vars(144) = oBatchInfo.Seg2100C_REF(2)
            .Vars(145) = oBatchInfo.Seg2100C_DMG(2)
            .Vars(146) = oBatchInfo.Seg2100C_DMG(3)
            .Vars(147) = oBatchInfo.Seg2100D_NM1(3)
            .Vars(148) = oBatchInfo.Seg2100D_NM1(4)
            .Vars(149) = oBatchInfo.Seg2100D_NM1(5)
            .Vars(150) = oBatchInfo.Seg2100D_REF(1)
            .Vars(151) = oBatchInfo.Seg2100D_REF(2)
            .Vars(152) = oBatchInfo.Seg2100D_DMG(2)
            .Vars(153) = oBatchInfo.Seg2100D_DMG(3)
            .Vars(154) = oBatchInfo.Seg2000F_UM(1)
            .Vars(155) = Nothing 'service_type_code_2
            .Vars(156) = Nothing 'service_type_code_3
            .Vars(157) = Nothing 'service_id
            .Vars(158) = Me.msServiceDate
            .Vars(159) = Me.msPlaceOfServiceOverride
            .Vars(160) = Me.msAppointmentID : .VarFormat(160) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(161) = Me.msEncounterID : .VarFormat(161) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            ' batch_id is written from msTempBatchID. GetTransactionInformation later finds this
            ' row by matching its sBatchID against that column.
            .Vars(162) = msTempBatchID : .VarFormat(162) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(163) = CStr(Me.mlSequenceNbr)
            ' person_nbr stores the second TRN element. GetTransactionInformation falls back to
            ' matching msRSubscriberTraceNbr against this column when no server id match is found.
            .Vars(164) = oBatchInfo.Seg2100C_TRN(2)
            ' server_id is the string form of mgTempGUID. GetTransactionInformation's first lookup
            ' compares this column with msServerID.
            .Vars(165) = Me.mgTempGUID.ToString : .VarFormat(165) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Vars(166) = oBatchInfo.COB
            .Vars(167) = oBatchInfo.ClaimID : .VarFormat(167) = TransTypeFormat.NoQuotesWithCommaIfNotNull
            .Signature = SignatureFormat.Current_User_ID_With_Comma_First
        End With
        'PROCESS TRANSACTION
        'WHAT: Process elig_ref_transactions transaction

        sPROCCODE.Clear().Append(sPROC & " Process elig_ref_transactions transaction")
        ' The insert result passes through mcMisc.Process and is kept in the class field miRC.
        ' Only -1 counts as success here.
        miRC = mcMisc.Process(mcODBC.DBTransSingle(moTrans, mcTrans, Nothing))
        If miRC = -1 Then bProcessed = True
' The normal path, the duplicate skip and the error handler all end here. The array and moTrans
' are released before ReRaiseError runs and the result is returned.
ESCAPE:
        Erase alItems
        moTrans = Nothing
        mcMisc.ReRaiseError()
        InsertEligRefTransNotProcessed = bProcessed
        Exit Function

ErrorHandler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "InsertEligRefTransNotProcessed" & sPROCCODE.ToString.ToString)
        GoTo ESCAPE
    End Function

    ''' <summary>
    ''' Looks up submit_id in elig_ref_submit_xref for the batch and stores it as msTransactionId.
    ''' It also stores the batch id as msResponseID and msBatchID. Returns True only when at least
    ''' one row is found. An empty batch id or an empty msRSubscriberTraceNbr returns False at once.
    ''' The trace number is required here but is not used in the query.
    ''' </summary>
    Private Function GetTransactionId(ByVal sBatchID As String) As Boolean
        Const sSource As String = "GetTransactionId(p_sBatchID,b_ErrorFlag,s_returnValue)"
        'DECLARE LOCAL VARIABLES
        Dim ioTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim alItems(,) As String
        Dim lRC As Int32
        Dim alUBound As Int64
        Dim lItem As Int32
        Const sPROC As String = "  Section :- "
        Dim sPROCCODE As New StringBuilder(String.Empty)
        'clear flags set to initialize
        On Error GoTo ErrorHandler
        GetTransactionId = False
        ioTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        'Check for key values necessary to get transaction information
        If Len(sBatchID) = 0 _
        Or Len(msRSubscriberTraceNbr) = 0 _
        Then GoTo ESCAPE
        'clear values from prior transactions
        sPROCCODE.Clear().Append(sPROC & "  clear values from prior transactions")
        ' The fields are cleared only after the precondition check. An early exit therefore leaves
        ' the values from an earlier transaction in place, while a failed lookup leaves them
        ' empty.
        Me.msTransactionId = vbNullString
        Me.msResponseID = vbNullString
        sPROCCODE.Clear().Append(sPROC & " Select elig_ref_submit_xref")
        With ioTrans
            .Init()
            .Trans = "Select"
            .Table = "elig_ref_submit_xref"
            .Columns = "submit_id"
            .Where = "where batch_id = '" & Replace(sBatchID, "'", "''") & "'"
        End With
        sPROCCODE.Clear().Append(sPROC & " Process elig_ref_submit_xref")
        ' alItems is indexed (column, row) from 1. When several cross-reference rows share the
        ' batch id, only the first row's submit_id is used.
        lRC = gcMisc.Process(gcODBC.DBLoadArray(ioTrans, alItems, lItem, alUBound, Nothing))
        If alUBound > 0 Then
            Me.msTransactionId = alItems(1, 1)
            Me.msResponseID = sBatchID
            Me.msBatchID = sBatchID
            GetTransactionId = True
        End If
ESCAPE:
        ioTrans = Nothing
        Erase alItems
        Exit Function
ErrorHandler:
        GetTransactionId = False
        ' Errors are logged with the current section text and reported as False through ESCAPE.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetTransactionId" & sPROCCODE.ToString.ToString)
        GoTo ESCAPE
    End Function

    ''' <summary>
    ''' Loads the stored submission for a response batch into instance fields and mints a new
    ''' reference id and image id for it. Returns True only when a row is found. sBatchID is passed
    ''' ByRef but is not changed.
    ''' </summary>
    Private Function GetTransactionInformation(ByRef sBatchID As String) As Boolean
        '*****************************************************************************
        'Purpose:You must be supplied with the batchID and the person_nbr
        'clear the variables and be ready to assign values
        'pull transaction information for the person using batch_id and person_nbr
        '******************************************************************
        Const sSource As String = "GetTransactionInformation(p_sBatchID,p_sPracticeID,p_sPayerID,b_ErrorFlag,s_returnValue)"
        'DECLARE LOCAL VARIABLES
        Dim ioTrans As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Dim alItems(,) As String
        Dim lRC As Int16
        Dim alUBound As Int32
        Dim lItem As Int16
        Const sPROC As String = "  Section :-"
        Dim sPROCCODE As New StringBuilder(String.Empty)
        On Error GoTo ErrorHandler
        GetTransactionInformation = False
        ioTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        'Check for key values necessary to get transaction information
        If Len(sBatchID) = 0 Then GoTo ESCAPE
        'clear values from prior transactions
        sPROCCODE.Clear().Append(sPROC & " clear values from prior transactions")
        ' These seven fields are emptied before the lookup, so a miss leaves them blank.
        ' msSubscriberPersonID, msPatientPersonID and msRSubscriberTraceNbr are not cleared and
        ' keep earlier values when nothing is found.
        Me.msTransactionId = vbNullString
        Me.msResponseID = vbNullString
        Me.msReferenceID = vbNullString
        Me.msSubmitId = vbNullString
        Me.msImageID = vbNullString
        Me.msEncounterID = vbNullString
        Me.msAppointmentID = vbNullString
        'pull transaction information for the person using batch_id and person_nbr
        sPROCCODE.Clear().Append(sPROC & " pull transaction information for the person using batch_id and person_nbr")
        ' The server id lookup runs only when msServerID is set. Otherwise alUBound keeps its
        ' default of 0, and control goes straight to the person_nbr fallback below.
        If Len(Me.msServerID) > 0 Then
            With ioTrans
                .Init()
                .Trans = "Select"
                .Table = "elig_ref_transactions"
                .Columns = "trans_id, prior_trans_id, insured_person_id, appt_id, enc_id, person_id, person_nbr"
                .Where = "where batch_id = '" & Replace(sBatchID, "'", "''") & "' " & _
                           "AND server_id = '" & Replace(msServerID, "'", "''") & "'"
            End With
            lRC = mcMisc.Process(mcODBC.DBLoadArray(ioTrans, alItems, lItem, alUBound, Nothing))
        End If
        'If it's an older batch (prior to 5.7 we need to pull the old information)
        sPROCCODE.Clear().Append(sPROC & " If it's an older batch (prior to 5.7 we need to pull the old information)")
        ' The fallback matches batch_id plus person_nbr against msRSubscriberTraceNbr. That field
        ' is not checked for emptiness here, so an empty value simply searches for an empty
        ' person_nbr.
        If alUBound = 0 Then
            With ioTrans
                .Init()
                .Trans = "Select"
                .Table = "elig_ref_transactions"
                .Columns = "trans_id, prior_trans_id, insured_person_id, appt_id, enc_id, person_id, person_nbr"
                .Where = "where batch_id = '" & Replace(sBatchID, "'", "''") & "' " & _
                           "AND person_nbr = '" & Replace(msRSubscriberTraceNbr, "'", "''") & "'"
            End With

            lRC = mcMisc.Process(mcODBC.DBLoadArray(ioTrans, alItems, lItem, alUBound, Nothing))
        End If
        'Fill variables
        sPROCCODE.Clear().Append(sPROC & " Fill variables ")
        ' A row count of 0 exits with False and the fields emptied above.
        If alUBound = 0 Then
            GoTo ESCAPE
        Else
            ' The column indexes follow the Columns list above, which is the same in both queries.
            ' Example: column 2, prior_trans_id, goes into msSubmitId, the same field the insert
            ' writes to prior_trans_id. Only the first row is used.
            Me.msTransactionId = alItems(1, 1)
            Me.msSubmitId = alItems(2, 1)
            Me.msSubscriberPersonID = alItems(3, 1)
            Me.msAppointmentID = alItems(4, 1)
            Me.msEncounterID = alItems(5, 1)
            Me.msPatientPersonID = alItems(6, 1)
            ' msRSubscriberTraceNbr is overwritten with the stored person_nbr, even when the row
            ' was found by server id.
            Me.msRSubscriberTraceNbr = alItems(7, 1)
            Me.msResponseID = sBatchID
            ' Each successful call generates a fresh key and GUID, so calling it twice for one
            ' batch gives different reference and image ids.
            Me.msReferenceID = mcODBC.DBGetKey2("")
            Me.msImageID = mcODBC.CreateGUID()
            GetTransactionInformation = True
        End If
ESCAPE:
        ioTrans = Nothing
        Erase alItems
        Exit Function
' The function result is set to False before logging, and ESCAPE then releases the query object
' and the array.
ErrorHandler:
        GetTransactionInformation = False
        mcMisc.MMErrorMsg(Err, TypeName(Me), "GetTransactionInformation" & sPROCCODE.ToString.ToString)
        GoTo ESCAPE
    End Function

End Class
