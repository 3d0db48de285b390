' Chooses which insurance a batch eligibility entry should be checked against, and writes the
' payer, insured person, relationship, person-payer and COB details into that entry.
' GetLastInsurance tries one source after another: the resubmitted transaction if one is named,
' then the appointment's primary encounter payer, then the person's current policies, then the
' payers on an encounter, and last the policies of someone who lists this person as related. Each
' lookup is built in an MITAREXTransType and loaded through mcODBC.DBLoadArray into a
' column-by-row string array, and its first row fills the passed entry. When the
' EligibilityLoopCOBs practice preference is on, later rows become new entries in the form's
' mcolBatchInfo collection, and any entry that cannot be used is logged through
' UpdateTempRptTable.
#Region " Imports "
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Claims.Status
Imports GalraNo.Epm.Components.FloatingStatus
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.PopupMenu
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Insurance.Rts

#End Region

Partial Friend Class frmBatchEligibility
    Inherits NGEPMBaseForm

    ''' <summary>
    ''' Fills oBatchInfo in place and returns True only when the payer it chose is marked eligible
    ''' ('Y'). On every path that returns False without a runtime error, a reason is first written
    ''' through UpdateTempRptTable. Fields that the chosen path does not set keep whatever values
    ''' the caller passed in.
    ''' </summary>
    Private Function GetLastInsurance(ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
        Dim p As Short
        Dim lRecords As Integer
        Dim cDB As New MITAREXTransType
        ' The reads below use sTemp(column, row), with the first column and the first row both at
        ' index 1.
        Dim sPersonID, sPracticeID, sTemp(,) As String
        Dim bRet As Boolean
        ' x is a row index, and on some paths it is also the primary's COB. iCount counts the
        ' entries produced for this person, which caps the extra COB entries.
        Dim iRet, x, iCount As Short
        Dim oAdd As MITAREXBatchInfo

        Const sMODULE_NAME As String = "GetLastInsurance"
        ' Any runtime error jumps to the handler, which reports it and then leaves through
        ' ExitHandler. The returned value is then whatever bRet held before the fault.
        On Error GoTo ExpectedErrorHandler

        ' Kept as locals because several query strings below are built from them.
        sPersonID = oBatchInfo.PersonID
        sPracticeID = oBatchInfo.PracticeID

        bRet = False
        Erase sTemp
        x = 0
        iCount = 0

        'Begin TFS20943 - If Resub use details from the transaction to determine benefits
        If (oBatchInfo.ResubTransID.Length > 0) Then

            With cDB
                .Init()
                .Trans = "SELECT "
                ' Column 3 is a literal empty string, so CaseID is blanked on this path. Column 7
                ' is a literal 'Y', so a found resubmit transaction always counts as eligible.
                ' Columns 8 and 9 carry the transaction's appointment and encounter.
                .Columns = "ert.payer_id, ert.insured_person_id, '', CASE WHEN pr.relation_code IS NULL THEN '99' ELSE pr.relation_code END, pm.payer_name, ert.person_payer_id, 'Y', appt_id, enc_id"
                ' Both joins are LEFT JOINs, so the transaction still returns a row when the
                ' insured person has no relationship record; the CASE then yields '99'.
                .Table = "elig_ref_transactions ert " & _
                "LEFT JOIN person_relationship pr on ert.insured_person_id = pr.related_person_id " & _
                "LEFT JOIN payer_mstr pm on ert.payer_id = pm.payer_id "
                ' Doubling each single quote keeps the ID inside its SQL string literal. The same
                ' escaping is used on every ID placed in the queries below.
                .Where = "where ert.trans_id = '" & Replace(oBatchInfo.ResubTransID, "'", "''") & "'"
            End With

            iRet = mcMisc.Process(mcODBC.DBLoadArray(cDB, sTemp, p, lRecords, Nothing))

            ' Only the first row is read. Several relationship rows for the insured person can
            ' give several rows, and with no ORDER BY their order is not fixed.
            If lRecords > 0 Then
                With oBatchInfo
                    .PayerID = sTemp(1, 1)
                    .InsuredPersonID = sTemp(2, 1)
                    .CaseID = sTemp(3, 1)
                    ' Only relationship codes "19", "01" and "99" pass through unchanged; any
                    ' other code, for example "02", becomes "34". A NULL relation code has already
                    ' become '99' in the SQL.
                    If sTemp(4, 1) = "19" Or sTemp(4, 1) = "01" Or sTemp(4, 1) = "99" Then
                        .Relationship = sTemp(4, 1)
                    Else
                        .Relationship = "34"
                    End If
                    .PayerName = sTemp(5, 1)
                    .PersonPayerID = sTemp(6, 1)
                    ' The resubmit path replaces the entry's appointment and encounter with those
                    ' of the transaction, and it leaves COB untouched.
                    .AppointmentID = sTemp(8, 1)
                    .EncounterID = sTemp(9, 1)
                End With
                ' Because column 7 is the constant 'Y', a row found for a resubmit always sets
                ' bRet to True.
                If UCase(sTemp(7, 1)) = "Y" Then 'Payer must be eligible
                    bRet = True
                Else
                    UpdateTempRptTable(oBatchInfo, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                End If
            Else
                UpdateTempRptTable(oBatchInfo, "Unable to determine insurance", sMODULE_NAME)
            End If
        Else

            'End TFS20943
            ' Get all of the appointments
            With cDB
                .Init()
                .Trans = "SELECT "
                ' The eligibility flag comes from practice_payers, so the payer must be set up for
                ' the practice. No COB column is read on this path.
                .Columns = "ep.payer_id, ep.insured_person_id, ap.casemgt_case_id, CASE WHEN pr.relation_code IS NULL THEN '99' ELSE pr.relation_code END, pm.payer_name, PER.person_payer_id, pp.eligibility_ind "
                .Table = "person_payer per, practice_payers pp, appointments ap, " & _
                "encounter_payer ep LEFT JOIN person_relationship pr on ep.insured_person_id = pr.related_person_id " & _
                "LEFT JOIN payer_mstr pm on ep.payer_id = pm.payer_id "
                ' The appointment's case ID is matched against the encounter's enc_id, and only
                ' cob '1' rows with an active person payer qualify. This path therefore yields at
                ' most the primary payer of the linked encounter.
                .Where = "where (ap.appt_id = '" & Replace(oBatchInfo.AppointmentID, "'", "''") & "' AND ep.practice_id = '" & _
                    Replace(sPracticeID, "'", "''") & "') " & _
                "AND per.person_id = ap.person_id AND per.active_ind = 'Y' AND ap.casemgt_case_id = ep.enc_id " & _
                "AND per.person_payer_id = ep.person_payer_id " & _
                "and ep.cob = '1' AND (pp.payer_id = ep.payer_id AND pp.practice_id = ep.practice_id)"

                ' With BenefitsPayerSetup on, only payers listed for this practice in
                ' practice_mstr_files with type 'PY' qualify. The same restriction is added to
                ' every later query except the resubmit one.
                If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BenefitsPayerSetup, False) Then
                    .Where &= " AND pp.payer_id IN (select mstr_file_id from practice_mstr_files WHERE mstr_file_type = 'PY' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "')"
                End If

                ' msFinancialClass is placed inside IN ( ) exactly as it stands, so it must
                ' already be a valid SQL value list. Nothing or an empty string skips the filter.
                If Not String.IsNullOrEmpty(msFinancialClass) Then
                    .Where &= " AND pm.financial_class IN (" & msFinancialClass & ")"
                End If
            End With
            ' ResubTransID is always empty inside this Else branch, so only AppointmentID decides
            ' the lookup. With no appointment the query is skipped and lRecords keeps its initial
            ' 0, which sends control to the person-level lookup.
            If Len(oBatchInfo.AppointmentID) > 0 And Len(oBatchInfo.ResubTransID) = 0 Then
                iRet = mcMisc.Process(mcODBC.DBLoadArray(cDB, sTemp, p, lRecords, Nothing))
            End If

            ' if we found something with normal insurance check OR resub.
            If lRecords > 0 Then
                With oBatchInfo
                    .PayerID = sTemp(1, 1)
                    .InsuredPersonID = sTemp(2, 1)
                    .CaseID = sTemp(3, 1)
                    ' Same relationship normalisation as above. COB is again left unset here.
                    If sTemp(4, 1) = "19" Or sTemp(4, 1) = "01" Or sTemp(4, 1) = "99" Then
                        .Relationship = sTemp(4, 1)
                    Else
                        .Relationship = "34"
                    End If
                    .PayerName = sTemp(5, 1)
                    .PersonPayerID = sTemp(6, 1)
                End With
                If UCase(sTemp(7, 1)) = "Y" Then 'Payer must be eligible
                    bRet = True
                Else
                    UpdateTempRptTable(oBatchInfo, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                End If
            Else ' get all insurance for a person
                With cDB
                    ' Fallback when the appointment gave nothing: the person's own active,
                    ' non-deleted policies at this practice that are current and not in the
                    ' person's exclusion list.
                    .Init()
                    .Trans = "SELECT "
                    .Columns = "pp.payer_id, pp.payer_name, pp.person_payer_id, prp.eligibility_ind "
                    ' A policy counts as current when it has no expiry date, or when its expiry
                    ' date is on or after today and its effective date is empty or on or before
                    ' today. Dates are compared as text against GETDATE() in style 112 (yyyymmdd),
                    ' so stored dates must use the same eight-digit form. A policy with no expiry
                    ' date passes even if its effective date lies in the future.
                    .Table = "practice_payers prp, person_payer pp "
                    ' payer_mstr is joined only when a financial-class filter applies. Its join
                    ' condition is added together with that filter further down, so the two must
                    ' stay paired.
                    If Not String.IsNullOrEmpty(msFinancialClass) Then ' Allowed Financial Class
                        .Table &= ", payer_mstr pm "
                    End If
                    'NGS #23393 Updated the below change to work correctly on the Eligibility Request screen
                    .Where = "WHERE pp.person_id = '" & Replace(sPersonID, "'", "''") & _
                        "' AND pp.active_ind = 'Y' AND pp.delete_ind <> 'Y' AND prp.payer_id = pp.payer_id " & _
                        "AND prp.practice_id = '" & Replace(oBatchInfo.PracticeID, "'", "''") & "' " & _
                        "AND ((ISNULL(policy_exp_date,'') = '') " & _
                        "OR (ISNULL(policy_exp_date,'') <> '' " & _
                        "AND policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112) " & _
                        "AND (ISNULL(policy_eff_date,'')=''" & _
                        "OR (ISNULL(policy_eff_date,'') <> '' " & _
                        "AND policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))))) " & _
                        "AND pp.person_payer_id NOT IN (select person_payer_id from person_payers_rel_exclud ppre where ppre.person_id = '" & Replace(sPersonID, "'", "''") & "')"    'NGS #23393

                    ' Begin TFS22787, allow eligibility checks for all benefits payers...
                    If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BenefitsPayerSetup, False) Then
                        .Where &= " AND prp.payer_id IN (select mstr_file_id from practice_mstr_files WHERE mstr_file_type = 'PY' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "')"
                    End If

                    If Not String.IsNullOrEmpty(msFinancialClass) Then ' Allowed Financial Class
                        .Where &= " AND pp.payer_id = pm.payer_id AND pm.financial_class IN (" & msFinancialClass & ") "
                    End If

                    ' Sorting by def_cob makes the policy with the lowest default COB the primary.
                    .Where &= "ORDER BY pp.def_cob"
                End With
                iRet = mcMisc.Process(mcODBC.DBLoadArray(cDB, sTemp, p, lRecords, Nothing))

                ' x = 1 becomes the primary's COB value.
                x = 1
                iCount = 0
                If lRecords > 0 Then 'found records
                    With oBatchInfo
                        .PayerID = sTemp(1, 1)
                        .PayerName = sTemp(2, 1)
                        .InsuredPersonID = sPersonID
                        ' These are the patient's own policies, so the patient is the insured
                        ' person and the relationship is "99".
                        .Relationship = "99"
                        .PersonPayerID = sTemp(3, 1)
                        .COB = x.ToString
                    End With
                    If UCase(sTemp(4, 1)) = "Y" Then 'Payer must be eligible
                        bRet = True
                    Else
                        UpdateTempRptTable(oBatchInfo, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                    End If

                    ' iCount is now 1, counting the primary entry.
                    iCount = iCount + 1
                    If mcODBC.GetPracticePref(PreferenceKeyID.EligibilityLoopCOBs, False) And lRecords > 1 Then 'LTP#3075 Check Default COB prefence to add all Paters in the list
                        'first one was added above
                        For x = 2 To lRecords
                            ' Trace with the preference on and six rows of distinct payers: rows
                            ' 2, 3 and 4 become entries with COB 2, 3 and 4. At row 5 iCount is 4,
                            ' which is greater than 3, so the loop stops with at most four entries
                            ' in total.
                            If iCount > 3 Then Exit For

                            ' Rows whose payer matches the primary's (compared case-insensitively)
                            ' are skipped and not counted. Later rows are not compared with each
                            ' other, so two of them with the same payer both become entries.
                            If UCase(sTemp(1, x)) <> UCase(oBatchInfo.PayerID) Then
                                iCount = iCount + 1
                                oAdd = New MITAREXBatchInfo

                                ' Each extra entry gets the primary's identifying fields, so it
                                ' can be submitted on its own from mcolBatchInfo.
                                oAdd.ClearAllValues()
                                oAdd.AppointmentID = oBatchInfo.AppointmentID
                                oAdd.EncounterID = oBatchInfo.EncounterID
                                oAdd.ResubTransID = oBatchInfo.ResubTransID
                                oAdd.ResourceID = oBatchInfo.ResourceID
                                oAdd.PersonID = oBatchInfo.PersonID
                                oAdd.LocationID = oBatchInfo.LocationID
                                oAdd.PatientName = oBatchInfo.PatientName
                                oAdd.PracticeID = oBatchInfo.PracticeID
                                oAdd.AppointmentDate = oBatchInfo.AppointmentDate
                                oAdd.PersonNumber = oBatchInfo.PersonNumber

                                oAdd.PayerID = sTemp(1, x)
                                oAdd.PayerName = sTemp(2, x)
                                oAdd.InsuredPersonID = sPersonID 'Begin TFS7082 had sTemp(4, x)
                                oAdd.Relationship = "99"
                                ' The second assignment wins, giving the primary's relationship,
                                ' which on this path is always "99".
                                oAdd.Relationship = oBatchInfo.Relationship
                                oAdd.PersonPayerID = sTemp(3, x)
                                ' COB is the entry's position among the kept payers, not its row
                                ' number. For example, with rows for payers A, A, B, payer B at
                                ' row 3 gets COB 2.
                                oAdd.COB = iCount.ToString

                                ' An ineligible extra is logged instead of added, but it still
                                ' counts toward the four-entry cap.
                                If UCase(sTemp(4, x)) = "Y" Then 'Payer must be eligible
                                    mcolBatchInfo.Add(oAdd)
                                Else
                                    UpdateTempRptTable(oAdd, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                                End If

                                ' Only the local reference is dropped; the entry stays in
                                ' mcolBatchInfo.
                                oAdd = Nothing 'TFS7082 end

                            End If
                        Next
                    End If ' Loop Prefence
                Else ' no records
                    'SCR 24791 If there is a Resub tran get insurance of this tran else get inuraance form last enceounter
                    With cDB
                        ' Reached when the person has no qualifying policy of their own: reads the
                        ' payers recorded on an encounter, keeping the same policy-date,
                        ' exclusion, benefits and financial-class filters.
                        .Init()
                        .Trans = "SELECT "
                        .Columns = "ep.payer_id, ep.insured_person_id, pe.case_id, CASE WHEN pr.relation_code IS NULL THEN '99' ELSE pr.relation_code END, " & _
                            "pm.payer_name, per.person_payer_id, pp.eligibility_ind, ep.cob, pe.enc_id "
                        .Table = "person_payer per, practice_payers pp, patient_encounter pe, " & _
                            "encounter_payer ep LEFT JOIN person_relationship pr on ep.insured_person_id = pr.related_person_id " & _
                            "LEFT JOIN payer_mstr pm on ep.payer_id = pm.payer_id "
                        ' With a known encounter, only that encounter's payers are read. Otherwise
                        ' all of the person's encounters at the practice are searched.
                        If Len(oBatchInfo.EncounterID) > 0 Then
                            .Where = "where (ep.enc_id = '" & Replace(oBatchInfo.EncounterID, "'", "''") & "' AND ep.practice_id = '" & _
                                Replace(sPracticeID, "'", "''") & "') " & _
                                "AND per.person_id = pe.person_id AND per.active_ind = 'Y' AND per.delete_ind <> 'Y' " & _
                                "AND per.person_payer_id = ep.person_payer_id " & _
                                "AND ((ISNULL(policy_exp_date,'') = '') " & _
                                "OR (ISNULL(policy_exp_date,'') <> '' " & _
                                "AND policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112) " & _
                                "AND (ISNULL(policy_eff_date,'')=''" & _
                                "OR (ISNULL(policy_eff_date,'') <> '' " & _
                                "AND policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))))) " & _
                                "AND pe.enc_id = ep.enc_id AND (pp.payer_id = ep.payer_id AND pp.practice_id = ep.practice_id) " & _
                                "AND per.person_payer_id NOT IN (select person_payer_id from person_payers_rel_exclud ppre where ppre.person_id = '" & Replace(sPersonID, "'", "''") & "')" 'NGS #23393

                            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BenefitsPayerSetup, False) Then
                                .Where &= " AND pp.payer_id IN (select mstr_file_id from practice_mstr_files WHERE mstr_file_type = 'PY' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "')"
                            End If

                            If Not String.IsNullOrEmpty(msFinancialClass) Then ' Allowed Financial Class
                                .Where &= " AND pm.financial_class IN (" & msFinancialClass & ") "
                            End If

                            ' Ordering by ep.cob puts the encounter's primary payer in the first
                            ' row.
                            .Where &= "ORDER BY ep.cob"

                        Else
                            ' Person-wide search joined through patient_encounter. Here the
                            ' practice_payers row is tied to the practice parameter, not to
                            ' ep.practice_id.
                            .Where = "where (ep.person_id = '" & Replace(sPersonID, "'", "''") & _
                                "' AND ep.practice_id = '" & Replace(sPracticeID, "'", "''") & "') " & _
                                "AND (per.person_payer_id = ep.person_payer_id AND per.active_ind = 'Y' AND per.delete_ind <> 'Y') " & _
                                "AND ((ISNULL(policy_exp_date,'') = '') " & _
                                "OR (ISNULL(policy_exp_date,'') <> '' " & _
                                "AND policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112) " & _
                                "AND (ISNULL(policy_eff_date,'')=''" & _
                                "OR (ISNULL(policy_eff_date,'') <> '' " & _
                                "AND policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))))) " & _
                                "AND pe.enc_id = ep.enc_id AND (pp.payer_id = ep.payer_id AND pp.practice_id = '" & _
                                Replace(sPracticeID, "'", "''") & "') AND per.person_payer_id NOT IN (select person_payer_id from person_payers_rel_exclud ppre where ppre.person_id = '" & Replace(sPersonID, "'", "''") & "')" 'NGS #23393

                            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BenefitsPayerSetup, False) Then
                                .Where &= " AND pp.payer_id IN (select mstr_file_id from practice_mstr_files WHERE mstr_file_type = 'PY' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "')"
                            End If

                            If Not String.IsNullOrEmpty(msFinancialClass) Then ' Allowed Financial Class
                                .Where &= " AND pm.financial_class IN (" & msFinancialClass & ") "
                            End If

                            ' Ordering by enc_nbr descending puts the highest-numbered encounter's
                            ' payers first, in COB order.
                            .Where &= "ORDER BY pe.enc_nbr DESC, ep.cob"
                        End If
                    End With
                    iRet = mcMisc.Process(mcODBC.DBLoadArray(cDB, sTemp, p, lRecords, Nothing))
                    ' The counters are reset because this query replaced the earlier contents of
                    ' sTemp and lRecords.
                    x = 0
                    iCount = 0
                    If lRecords > 0 Then
                        With oBatchInfo
                            .PayerID = sTemp(1, 1)
                            .InsuredPersonID = sTemp(2, 1)
                            .CaseID = sTemp(3, 1)
                            If sTemp(4, 1) = "19" Or sTemp(4, 1) = "01" Or sTemp(4, 1) = "99" Then
                                .Relationship = sTemp(4, 1)
                            Else
                                .Relationship = "34"
                            End If
                            .PayerName = sTemp(5, 1)
                            .PersonPayerID = sTemp(6, 1)
                            ' COB comes from the encounter's own ep.cob value rather than from a
                            ' counter.
                            .COB = sTemp(8, 1).ToString 'TFS16807 Adding COB in screen
                        End With
                        If UCase(sTemp(7, 1)) = "Y" Then 'Payer must be eligible
                            bRet = True
                        Else
                            UpdateTempRptTable(oBatchInfo, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                        End If

                        iCount = iCount + 1
                        ' Unlike the person-policy loop, this loop does not filter out duplicate
                        ' payers. It runs only while a row belongs to the same encounter as the
                        ' first row, and it keeps the same cap of four entries in total.
                        If mcODBC.GetPracticePref(PreferenceKeyID.EligibilityLoopCOBs, False) And lRecords > 1 Then 'LTP#3075 Check Default COB prefence to add all Paters in the list
                            'first one was added above
                            For x = 2 To lRecords
                                If iCount > 3 Then Exit For
                                ' Column 9 is enc_id. For example, with rows ordered E2/cob 1,
                                ' E2/cob 2, E1/cob 1, row 2 is added and row 3 ends the loop, so
                                ' only the latest encounter's payers are used.
                                If UCase(sTemp(9, 1)) = UCase(sTemp(9, x)) Then 'end SCR 26863
                                    iCount = iCount + 1
                                    oAdd = New MITAREXBatchInfo

                                    oAdd.ClearAllValues()
                                    oAdd.AppointmentID = oBatchInfo.AppointmentID
                                    oAdd.EncounterID = oBatchInfo.EncounterID
                                    oAdd.ResubTransID = oBatchInfo.ResubTransID
                                    oAdd.ResourceID = oBatchInfo.ResourceID
                                    oAdd.PersonID = oBatchInfo.PersonID
                                    oAdd.LocationID = oBatchInfo.LocationID
                                    oAdd.PatientName = oBatchInfo.PatientName
                                    oAdd.PracticeID = oBatchInfo.PracticeID
                                    oAdd.AppointmentDate = oBatchInfo.AppointmentDate
                                    oAdd.PersonNumber = oBatchInfo.PersonNumber
                                    ' Each extra entry takes its own insured person, case and COB
                                    ' from its row, with the same relationship normalisation as
                                    ' the primary.
                                    With oAdd
                                        .PayerID = sTemp(1, x)
                                        .InsuredPersonID = sTemp(2, x)
                                        .CaseID = sTemp(3, x)
                                        If sTemp(4, x) = "19" Or sTemp(4, x) = "01" Or sTemp(4, x) = "99" Then
                                            .Relationship = sTemp(4, x)
                                        Else
                                            .Relationship = "34"
                                        End If
                                        .PayerName = sTemp(5, x)
                                        .PersonPayerID = sTemp(6, x)
                                        .COB = sTemp(8, x).ToString 'TFS16807 Adding COB in screen
                                    End With
                                    If UCase(sTemp(7, x)) = "Y" Then 'Payer must be eligible
                                        mcolBatchInfo.Add(oAdd)
                                    Else
                                        UpdateTempRptTable(oAdd, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                                    End If
                                    oAdd = Nothing
                                Else
                                    ' The rows are grouped by encounter, so the first row from a
                                    ' different encounter means no later row belongs to the first
                                    ' encounter.
                                    Exit For
                                End If
                            Next
                        End If ' Loop Prefence 
                    Else 'end SCR 24791
                        'Not appt and person doesn't have insurance then check the insured person is selected as primary in other patient record 
                        With cDB
                            ' Last source: policies held by another person whose relationship
                            ' record names this patient as the related person. That other person
                            ' becomes the insured party.
                            .Init()
                            .Trans = "SELECT "
                            .Table = "person_relationship prel, practice_payers prp, person_payer pp "
                            If Not String.IsNullOrEmpty(msFinancialClass) Then ' Allowed Financial Class
                                .Table &= ", payer_mstr pm "
                            End If
                            ' The column order differs from the earlier queries: 1 payer, 2
                            ' holder's person_id, 3 relation code, 4 payer name, 5 person payer, 6
                            ' eligibility. The reads below depend on this order.
                            .Columns = "prp.payer_id, prel.person_id, prel.relation_code, pp.payer_name, pp.person_payer_id, prp.eligibility_ind "
                            ' Self-referencing and deleted relationship rows are skipped. The
                            ' exclusion list is checked against the patient's person_id, not the
                            ' holder's.
                            .Where = "Where prel.related_person_id = '" & Replace(sPersonID, "'", "''") & _
                                "' AND prel.person_id <> prel.related_person_id " & _
                                " AND (prel.delete_ind IS NULL OR prel.delete_ind <> 'Y')" & _
                                " AND pp.person_id = prel.person_id AND pp.active_ind = 'Y' AND pp.delete_ind <> 'Y' AND prp.payer_id = pp.payer_id " & _
                                "AND prp.practice_id = '" & Replace(oBatchInfo.PracticeID, "'", "''") & "' " & _
                                "AND ((ISNULL(policy_exp_date,'') = '') " & _
                                "OR (ISNULL(policy_exp_date,'') <> '' " & _
                                "AND policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112) " & _
                                "AND (ISNULL(policy_eff_date,'')=''" & _
                                "OR (ISNULL(policy_eff_date,'') <> '' " & _
                                "AND policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))))) " & _
                                "AND pp.person_payer_id NOT IN (select person_payer_id from person_payers_rel_exclud ppre where ppre.person_id = '" & Replace(sPersonID, "'", "''") & "')"       'NGS #23393

                            ' Begin TFS22787, allow eligibility checks for all benefits payers...
                            If mcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.BenefitsPayerSetup, False) Then
                                .Where &= " AND prp.payer_id IN (select mstr_file_id from practice_mstr_files WHERE mstr_file_type = 'PY' AND practice_id = '" & Replace(sPracticeID, "'", "''") & "')"
                            End If

                            If Not String.IsNullOrEmpty(msFinancialClass) Then ' Allowed Financial Class
                                .Where &= " AND pp.payer_id = pm.payer_id AND pm.financial_class IN (" & msFinancialClass & ") "
                            End If

                            .Where &= "ORDER BY pp.def_cob"

                        End With
                        iRet = mcMisc.Process(mcODBC.DBLoadArray(cDB, sTemp, p, lRecords, Nothing))
                        x = 1
                        iCount = 0
                        If lRecords > 0 Then
                            With oBatchInfo
                                .PayerID = sTemp(1, 1)
                                .InsuredPersonID = sTemp(2, 1)
                                ' The relation code arrives raw here, with no CASE in the SQL, and
                                ' only "19" and "01" are kept. Any other code, including "99" or
                                ' an empty value, becomes "34".
                                If sTemp(3, 1) = "19" Or sTemp(3, 1) = "01" Then
                                    .Relationship = sTemp(3, 1)
                                Else
                                    .Relationship = "34"
                                End If
                                .PayerName = sTemp(4, 1)
                                .PersonPayerID = sTemp(5, 1)
                                ' x is still 1, so the primary gets COB "1". The eligibility check
                                ' below also reads row 1.
                                .COB = x.ToString
                                .PersonID = sPersonID 'This sets the resourceID for RTS submitbatch
                            End With
                            If UCase(sTemp(6, x)) = "Y" Then 'Payer must be eligible
                                bRet = True
                            Else
                                UpdateTempRptTable(oBatchInfo, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                            End If

                            iCount = iCount + 1
                            If mcODBC.GetPracticePref(PreferenceKeyID.EligibilityLoopCOBs, False) And lRecords > 1 Then 'LTP#3075 Check Default COB prefence to add all Paters in the list
                                'first one was added above
                                For x = 2 To lRecords
                                    If iCount > 3 Then Exit For
                                    ' Same skip rule as the person-policy loop: only rows whose
                                    ' payer differs from the primary's are counted and added.
                                    If UCase(sTemp(1, x)) <> UCase(oBatchInfo.PayerID) Then
                                        iCount = iCount + 1
                                        oAdd = New MITAREXBatchInfo

                                        oAdd.ClearAllValues()
                                        oAdd.AppointmentID = oBatchInfo.AppointmentID
                                        oAdd.EncounterID = oBatchInfo.EncounterID
                                        oAdd.ResubTransID = oBatchInfo.ResubTransID
                                        oAdd.ResourceID = oBatchInfo.ResourceID
                                        oAdd.PersonID = oBatchInfo.PersonID
                                        oAdd.LocationID = oBatchInfo.LocationID
                                        oAdd.PatientName = oBatchInfo.PatientName
                                        oAdd.PracticeID = oBatchInfo.PracticeID
                                        oAdd.AppointmentDate = oBatchInfo.AppointmentDate
                                        oAdd.PersonNumber = oBatchInfo.PersonNumber


                                        oAdd.PayerID = sTemp(1, x)
                                        oAdd.PayerName = sTemp(4, x)
                                        oAdd.InsuredPersonID = sTemp(2, x)
                                        ' Extra entries use the same two-code relationship rule as
                                        ' this branch's primary.
                                        If sTemp(3, x) = "19" Or sTemp(3, x) = "01" Then
                                            oAdd.Relationship = sTemp(3, x)
                                        Else
                                            oAdd.Relationship = "34"
                                        End If
                                        oAdd.PersonPayerID = sTemp(5, x)
                                        oAdd.COB = iCount.ToString

                                        If UCase(sTemp(6, x)) = "Y" Then 'Payer must be eligible
                                            mcolBatchInfo.Add(oAdd)
                                        Else
                                            UpdateTempRptTable(oAdd, "Insurance not setup for eligibility transactions", sMODULE_NAME)
                                        End If
                                        oAdd = Nothing
                                    End If
                                Next
                            End If ' Loop Prefence
                        Else ' SCR 18598 Save in the report no person insurance
                            ' Reached only when none of the sources returned a row.
                            UpdateTempRptTable(oBatchInfo, "Unable to determine insurance", sMODULE_NAME)
                        End If
                    End If 'SCR 24791
                End If ' end LTP#3943
            End If
        End If 'TFS20943
' Reached both on normal completion and after the error handler. It releases the query object and
' the array, calls mcMisc.ReRaiseError, and returns bRet.
ExitHandler:
        cDB = Nothing
        sTemp = Nothing
        mcMisc.ReRaiseError()
        cDB = Nothing
        Return bRet
ExpectedErrorHandler:
        ' Reports the error with this form's type name and the method name, then continues at
        ' ExitHandler instead of resuming.
        mcMisc.MMErrorMsg(Err(), TypeName(Me), sMODULE_NAME)
        GoTo ExitHandler
    End Function

End Class
