' The SQL routine runs one database task for the encounter payer form, chosen by the mode passed
' in. The tasks are: loading the patient name or the encounter's payer list, detecting a first
' encounter, building the relations tree of the patient's and relatives' insurances, applying
' authorization and referral codes after a payer update, checking pre-list or bad-debt status, and
' updating the UB92 payer. Each query branch resets the shared mtTrans description with Init,
' fills its parts and hands it to gcODBC, whose results land in masSQLData, lstPayers or bound
' controls along with miNumCols and mlNumRows. Those counters are shared, so each branch reads
' them only after its own load. Any runtime error jumps to one handler that reports it and leaves.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Partial Friend Class frmEncounterPayer
    Inherits System.Windows.Forms.Form

#Region "DB Calls"
    ''' <summary>
    ''' Works only by side effect: each mode writes to form fields such as msPatName,
    ''' mbFirstEncounter, mbPreList, masEncounterCopay and msOrginalPayerlist, or to the lists and
    ''' labels, so callers read those after the call. A mode value not named in the Select Case does
    ''' nothing.
    ''' </summary>
    Private Sub SQL(ByVal lMode As SQLCallTypes)

        ' With this handler active, an error stops the rest of the current branch. Lists or the
        ' tree may be left partly filled, and the relations tree may keep BulkUpdate set because
        ' the reset to False at the end of that branch is skipped.
        On Error GoTo PROC_ERR

        ' Output buffer for MMGetAuthCodes in the payer update branch. Only the call's return
        ' value is acted on, so the same buffer is reused for every payer and for both the
        ' authorization and referral passes.
        Dim masAuthCodes As String(,) = Nothing

        ' bFound marks a first-pass row whose key matches an item already in the tree, so it is
        ' not added twice. bAlertFound keeps the replaced-insurance message to a single showing
        ' per call.
        Dim bFound As Boolean
        Dim bAlertFound As Boolean

        ' Index of the tree item just added, used right after to set that item's picture and key
        ' data.
        Dim iCount As Integer

        ' Starts as Nothing and is handed to LoadActiveIns unfilled; nothing else in this routine
        ' reads it.
        Dim masSQLDataInsIsVerifiedQ_OnEnter As String(,) = Nothing
        Dim iParentIdx As Short

        ' True when the copay cache masEncounterCopay had no entries before the relations load. In
        ' that case both relation passes fill it; otherwise the values already cached are kept and
        ' not refreshed.
        Dim bNewCopay As Boolean
        ' Holds the Where text for the payer list, which carries both halves of a UNION.
        Dim sWhere As String
        Dim sRelData As String
        Dim sRelKey As String
        Dim sRelText As String
        Dim sPersonID As String
        Dim q As String
        Dim iIdx As Short
        Dim iRtn As Short
        ' Despite its prefix this is a Short. It holds the tree index of the relative node that
        ' AllRelCheck is given along with each row.
        Dim lRowCounter As Short

        ' Single quotes are doubled so the IDs can sit inside quoted SQL literals without ending
        ' them early. For example, an ID of A'1 becomes A''1 in the text, which the database reads
        ' back as A'1. Every query below embeds these escaped copies, and the practice ID is
        ' escaped the same way at each use.
        Dim sPersonIDSql As String = Replace(msPersonID, "'", "''")
        Dim sEncounterIDSql As String = Replace(msEncounterID, "'", "''")

        Select Case lMode
            Case SQLCallTypes.ngLoadPatientName
                ' Init clears whatever an earlier call left in mtTrans, so a Where, OrderBy or
                ' column format from another mode cannot leak into this query.
                With mtTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person"
                    .Columns = "first_name,middle_name,last_name"
                    .Where = "where person_id = '" & sPersonIDSql & "'"
                    ' Asks for the three name columns to be merged into one full-name value, which
                    ' DBTransSingle then places into the control held in moTrans(1).
                    .FormatCol(1) = TransTypeFormat.mmFormatFullName
                    moTrans(1) = lblPatName
                End With
                ' The single result row goes straight into lblPatName through moTrans rather than
                ' into masSQLData; gcMisc.Process handles the return code.
                iRtn = gcMisc.Process(gcODBC.DBTransSingle(moTrans, mtTrans, Nothing))

                ' Caches the trimmed label text so later code can use the patient's name without
                ' querying again or dealing with padding.
                msPatName = Trim(lblPatName.Text)

                MMClipTextLabel(Nothing)

            ' Loads the payers already attached to this encounter into lstPayers, then snapshots
            ' them and refreshes their copay entries.
            Case SQLCallTypes.ngLoadList

                ' The two variants differ only in the practice test. Outside a case, the encounter
                ' payers must belong to gcMisc.PracticeID; from a case that condition is dropped,
                ' and only person and encounter are matched.
                If Not mbCalledFromCase Then
                    With mtTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "encounter_payer ep, person_payer pp, person per, person_relationship pr, code_tables ct "
                        ' Ten columns, read back by position: 0 payer id, 1 insured person id, 2
                        ' person payer id, 3 COB, two empty placeholders, then payer name, insured
                        ' first and last name, and the relation description. The TextMatrix reads
                        ' below and in the payer update branch use positions 0 to 2.
                        .Columns = "ep.payer_id, insured_person_id, ep.person_payer_id, ep.COB, '', '', pp.payer_name, per.First_Name, per.Last_Name, CT.description"

                        ' The Where text carries the rest of the whole statement: the first
                        ' SELECT's conditions, then a UNION with a second SELECT with its own FROM
                        ' and WHERE. The first half returns payers whose insured is a relative,
                        ' found through a person_relationship row linking the insured to the
                        ' patient. The second returns payers where the patient is the insured.
                        sWhere = "WHERE ((ep.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND ep.person_id = '" & sPersonIDSql & "' AND ep.enc_id = '" & sEncounterIDSql & "') AND "
                        sWhere = sWhere & "(pp.person_payer_id = ep.person_payer_id) AND "
                        sWhere = sWhere & "(per.person_id = ep.Insured_person_id) AND "
                        sWhere = sWhere & "(ep.insured_person_id = pr.person_id AND ep.person_id = pr.related_person_id) AND "
                        ' The code_type test keeps the description lookup to relation codes only,
                        ' so codes of other types with the same value are not joined.
                        sWhere = sWhere & "(pr.relation_code = ct.code AND ct.code_type = 'relation')) "
                        ' For the UNION to work, this SELECT must list the same number of columns
                        ' in the same order as .Columns above. The literal 'Patient' fills the
                        ' relation description slot.
                        sWhere = sWhere & "UNION SELECT ep.payer_id, insured_person_id, ep.person_payer_id, ep.COB, '', '', pp.Payer_Name, per.First_Name, per.Last_Name, 'Patient' "
                        sWhere = sWhere & "FROM encounter_payer ep, person_payer pp, person per "
                        sWhere = sWhere & "WHERE ((ep.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND ep.person_id = '" & sPersonIDSql & "' AND ep.enc_id = '" & sEncounterIDSql & "') AND "
                        sWhere = sWhere & "(pp.person_payer_id = ep.person_payer_id) AND "
                        sWhere = sWhere & "(per.person_id = ep.Insured_person_id) AND ep.person_id = ep.Insured_person_id) "

                        .Where = sWhere
                        .FormatCol(8) = TransTypeFormat.mmFormatPhone
                        ' ORDER BY 4 applies to the combined UNION result and sorts by its fourth
                        ' column, ep.COB, so payers come back in COB order, lowest first.
                        .OrderBy = "ORDER BY 4"
                    End With
                    ' DBTransMulti loads the rows into lstPayers and sets miNumCols and mlNumRows;
                    ' the loop below walks mclstPayers.
                    iRtn = gcMisc.Process(gcODBC.DBTransMulti(lstPayers, mtTrans, miNumCols, mlNumRows))
                Else
                    With mtTrans
                        .Init()
                        .Trans = "Select"
                        .Table = "encounter_payer ep, person_payer pp, person per, person_relationship pr, code_tables ct "
                        .Columns = "ep.payer_id, insured_person_id, ep.person_payer_id, ep.COB, '', '', pp.payer_name, per.First_Name, per.Last_Name, CT.description"

                        ' From a case the practice condition is absent in both halves, so
                        ' encounter payers are matched by person and encounter alone.
                        sWhere = "WHERE (( ep.person_id = '" & sPersonIDSql & "' AND ep.enc_id = '" & sEncounterIDSql & "') AND "
                        sWhere = sWhere & "(pp.person_payer_id = ep.person_payer_id) AND "
                        sWhere = sWhere & "(per.person_id = ep.Insured_person_id) AND "
                        sWhere = sWhere & "(ep.insured_person_id = pr.person_id AND ep.person_id = pr.related_person_id) AND "
                        sWhere = sWhere & "(pr.relation_code = ct.code AND ct.code_type = 'relation')) "
                        sWhere = sWhere & "UNION SELECT ep.payer_id, insured_person_id, ep.person_payer_id, ep.COB, '', '', pp.Payer_Name, per.First_Name, per.Last_Name, 'Patient' "
                        sWhere = sWhere & "FROM encounter_payer ep, person_payer pp, person per "
                        sWhere = sWhere & "WHERE ((ep.person_id = '" & sPersonIDSql & "' AND ep.enc_id = '" & sEncounterIDSql & "') AND "
                        sWhere = sWhere & "(pp.person_payer_id = ep.person_payer_id) AND "
                        sWhere = sWhere & "(per.person_id = ep.Insured_person_id) AND ep.person_id = ep.Insured_person_id) "

                        .Where = sWhere
                        .FormatCol(8) = TransTypeFormat.mmFormatPhone
                        .OrderBy = "ORDER BY 4"
                    End With
                    iRtn = gcMisc.Process(gcODBC.DBTransMulti(lstPayers, mtTrans, miNumCols, mlNumRows))
                End If

                ' For each payer row, counted from zero, the payer ID in column 0 is saved into
                ' msOrginalPayerlist at the same index, giving a snapshot of the payers as loaded.
                ' The bound comes from ListCount, so an empty result leaves the snapshot
                ' untouched.
                For iIdx = 0 To mclstPayers.ListCount - 1
                    msOrginalPayerlist(iIdx) = mclstPayers.TextMatrix(iIdx, 0, Nothing)
                    ' Looks up the copay and the exemption for the person payer ID in column 2,
                    ' then passes both back to MMUpdateEncounterCopay under that same ID.
                    MMUpdateEncounterCopay(mclstPayers.TextMatrix(iIdx, 2, Nothing), MMGetEncounterCopay(mclstPayers.TextMatrix(iIdx, 2, Nothing)), MMGetEncounterCopayExempt(mclstPayers.TextMatrix(iIdx, 2, Nothing)))
                Next iIdx

            ' Decides whether this is the patient's first encounter by loading every encounter of
            ' the patient in this practice that carries the source's flag, then counting the rows.
            Case SQLCallTypes.ngIsFirstEncounter

                With mtTrans
                    .Init()
                    .Trans = "select"
                    .Table = "patient_encounter"
                    .Columns = "enc_id"
                    ' EPM and any other source count billable encounters; only the Optik source
                    ' counts optical encounters instead.
                    If geSource = SourceApplication.ngSourceEPM Then
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & sPersonIDSql & "' and billable_ind = 'Y'"
                    ElseIf geSource = SourceApplication.ngSourceOptik Then
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & sPersonIDSql & "' and optical_ind = 'Y'"
                    Else
                        .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and person_id = '" & sPersonIDSql & "' and billable_ind = 'Y'"
                    End If
                End With
                ' Only the row count in mlNumRows is used from this load; the encounter ids
                ' themselves are not read.
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows, Nothing))

                ' Exactly one qualifying encounter counts as the first. Zero or several rows leave
                ' the button visible and the flag unchanged.
                If mlNumRows = 1 Then
                    'First Encounter - Hide Load Last
                    cmdLoadLast.Visible = False
                    ' mbFirstEncounter is only ever set to True here and is never cleared by this
                    ' routine.
                    mbFirstEncounter = True

                    'One time use.  Assign space used by Load Button
                    cboInsVerified.Left = cmdFlow.Left - 8 - cboInsVerified.Width
                    ' The combo's right edge is placed 8 units left of cmdFlow and the label 1
                    ' unit left of the combo, taking the hidden button's space. For cmdFlow.Left
                    ' 600, combo width 120 and label width 70, the combo moves to 472 and the
                    ' label to 401. Positions derive from cmdFlow, so a repeat call gives the same
                    ' layout.
                    lblInsVerified.Left = cboInsVerified.Left - 1 - lblInsVerified.Width
                End If

            Case SQLCallTypes.ngLoadActiveInsurances
                ' Hands the loading to LoadActiveIns with the patient, the payer list, an empty
                ' verification array, the encounter and two False options.
                LoadActiveIns(msPersonID, lstPayers, masSQLDataInsIsVerifiedQ_OnEnter, msEncounterID, False, False)

            ' Builds the relations tree in two passes. First come the patient's own policies and
            ' employer-sponsored payers under a "Patient" root; then each relative gets a
            ' top-level node whose rows are passed to AllRelCheck.
            Case SQLCallTypes.ngAllRelations
                'tree view control at frmencounterpayer
                'Whenever insurance type preference is Y then show all the relations in payer tab structure.

                mclstRelations.Clear()
                'Turn Redraw Off
                mclstRelations.BulkUpdate = True

                ' The enterprise preference decides whether payers are limited to the current
                ' practice. When set, each query also requires the payer to appear in
                ' practice_mstr_files as a PY entry for gcMisc.PracticeID; otherwise the queries
                ' are the same without that test.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.APP_USE_GRID_INSURANCE_TYPE, False) Then

                    'Get all relationships
                    With mtTrans
                        .Init()
                        .Trans = "Select"
                        ' 51 columns, counted from 1 as masSQLData reads them: 1 person id, 2 to 4
                        ' names, 6 payer id, 7 payer name, 8 expiry date, 9 employer id, 10
                        ' employer name slot, 11 own-policy flag, 12 default COB, 13 person payer
                        ' id, 15 policy number, 18 card flag, 20 to 33 coverage and card details,
                        ' 34 and 35 benefit and financial flags, 36 to 41 latest authorization, 42
                        ' to 46 latest referral, 47 to 51 latest eligibility inquiry. Moving a
                        ' column shifts every index used below.
                        .Columns = "per.person_id,per.last_name,per.first_name,per.middle_name, '', pp.payer_id, pp.payer_name PN, policy_exp_date, pp.employer_id,'','Y', pp.def_cob, " & _
                                "pp.person_payer_id,per.date_of_birth, PP.policy_nbr, pp.policy_eff_date, pp.new_emp_ins_ind, case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind," & _
                                "ppic.create_timestamp, pp.medical_cov_ind, pp.dental_cov_ind,pp.prescription_cov_ind, pp.eye_cov_ind, pp.workmens_comp_cov_ind," & _
                                "pp.ins_card_first_name, pp.ins_card_middle_name, pp.ins_card_last_name, pp.ins_card_suffix," & _
                                "pp.override_date_of_birth , pp.rts_override,pp.msp_reason, pp.tpl_code, pp.bc_plan_code," & _
                                "case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind," & _
                                "case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind, au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                " au.auth_code_id as AUTH_CODE_ID, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id," & _
                                " ref.referral_ind, a.inquiry_type,a.submit_number, a.create_timestamp, a.resp_status,a.status"

                        ' FROM text. The cross joins are narrowed to matching rows by the Where
                        ' conditions. Left joins add, per person payer, a front card image
                        ' timestamp, whether benefit or financial info exists, and the latest
                        ' eligibility inquiry. DISTINCT keeps the benefit and financial joins to
                        ' one row each, but a payer with several front card images still yields
                        ' one row per image.
                        q = " person per CROSS JOIN person_payer pp CROSS JOIN practice_mstr_files pmf " & _
                            "LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON pp.person_payer_id = ppic.person_payer_id " & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON pp.person_payer_id = ppbi.person_payer_id" & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON pp.person_payer_id = ppfi.person_payer_id" & _
                            " LEFT OUTER JOIN "

                        ' Latest eligibility inquiry: among elig_ref_transactions rows with
                        ' inquiry_type 'E' and status 'S', Rank() numbered per person and person
                        ' payer by newest create_timestamp keeps rank 1. The inner join to
                        ' elig_ref_responses keeps only those with a response. Two transactions
                        ' sharing the newest timestamp both rank 1 and both join.
                        q &= "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                      "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                      " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                      " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                      " ON t.submit_number = r.response_id) a  ON a.person_payer_id = pp.person_payer_id AND a.person_id = pp.person_id "

                        ' The same Rank() pattern picks the newest authorization per person and
                        ' person payer twice: once among rows with referral_ind 'N' (alias au) and
                        ' once among rows with 'Y' (alias ref). One payer row can therefore carry
                        ' both an authorization and a referral.
                        q &= " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                             "au ON au.person_payer_id = pp.person_payer_id  and  au.person_id = pp.person_id " & _
                             "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                             "Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                             "WHERE  xrank = 1) ref ON ref.person_payer_id = pp.person_payer_id and  ref.person_id = pp.person_id "

                        ' Table holds the full FROM text, joins included, rather than a single
                        ' table name.
                        .Table = q

                        ' First half: the patient's own person_payer rows that are active, not
                        ' marked deleted, and whose payer is a PY master file of this practice,
                        ' excluding those listed in person_payers_rel_exclud. Because the test is
                        ' delete_ind <> 'Y', a row whose delete_ind is NULL does not pass it under
                        ' SQL comparison rules.
                        sRelData = "Where (per.person_id = '" & sPersonIDSql & _
                                    "') and (per.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' " & _
                                    "and (pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') " & _
                                    "and (pp.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') and not exists (select person_id from person_payers_rel_exclud ppre " & _
                                    "Where ppre.person_id = pp.person_id and pp.person_payer_id = ppre.person_payer_id)"
                        ' Second half of the UNION: payers offered by the patient's employers,
                        ' through person_employers and employer_payers. It pads with '', 'N' and
                        ' NULL to line up with the 51 columns. The employer name goes to slot 10,
                        ' 'N' in slot 11 marks the row as employer-sponsored, and
                        ' employer_payer_id takes the person payer id slot 13.
                        sRelData = sRelData & "Union   SELECT per.person_id, per.last_name, per.first_name, per.middle_name, '', ep.payer_id, pm.payer_name PN, '', pe.employer_id, em.name, 'N', NULL,   employer_payer_id, '','N' ,'', '',case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind, ppic.create_timestamp ,'','','','','','','','','','','', '','','', case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind,case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind, au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                " au.auth_code_id as referral_id, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id, ref.referral_ind, a.inquiry_type,a.submit_number, a.create_timestamp, a.resp_status,a.status FROM   person per CROSS JOIN employer_payers ep CROSS JOIN person_employers pe " & _
                                "CROSS JOIN  payer_mstr pm CROSS JOIN employer_mstr em " & _
                                "CROSS JOIN practice_mstr_files pmf LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON ep.employer_payer_id = ppic.person_payer_id " & _
                                " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON ep.employer_payer_id = ppbi.person_payer_id" & _
                                " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON ep.employer_payer_id = ppfi.person_payer_id" & _
                                " LEFT OUTER JOIN"
                        ' The eligibility, authorization and referral joins repeat for the
                        ' employer half, keyed on employer_payer_id where the first half used the
                        ' person payer id.
                        sRelData = sRelData & "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                             "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                             " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                             " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                             " ON t.submit_number = r.response_id) a  ON a.person_payer_id = ep.employer_payer_id AND a.person_id = ep.employer_id "
                        ' The employer rows' WHERE ties the patient to an employer that offers the
                        ' payer and accepts a NULL ep.delete_ind as not deleted. It skips entries
                        ' listed in person_payers_rel_exclud for this patient, employer and payer.
                        sRelData = sRelData & " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                        "au ON au.person_payer_id = ep.employer_payer_id and  au.person_id = ep.employer_id " & _
                        "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                        "Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                        "WHERE  xrank = 1) ref ON ref.person_payer_id = ep.employer_payer_id and  ref.person_id = ep.employer_id WHERE  ( per.person_id ='" & sPersonIDSql & _
                       "') AND ( per.person_id = pe.person_id )" & _
                       " and (ep.employer_id = pe.employer_id) and (ep.employer_id = EM.employer_id) and (ep.payer_id = pm.payer_id) " & _
                       "and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and (pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') and (ep.payer_id = pmf.mstr_file_id) and " & _
                       "(pmf.mstr_file_type = 'PY') and not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & sPersonIDSql & "' " & _
                       " and pe.employer_id = ppre.employer_id and ppre.relation_person_id = pe.person_id and ep.employer_payer_id = ppre.person_payer_id) " & _
                        "                        "

                        .Where = sRelData
                        ' Sorts by name, then by slot 11 descending so own policies ('Y') come
                        ' before employer-sponsored ones ('N'), then by default COB and payer
                        ' name. Every first-pass row carries the patient's own name, so in effect
                        ' the order is own before employer, then COB.
                        .OrderBy = "Order by 2,3,4,11 Desc,12,7"

                        'DE7615
                        .FormatCol(14) = TransTypeFormat.mmFormatDate
                        ' Counted from 1, these indexes mark date of birth, policy effective date
                        ' and the card timestamp. The ones below mark authorization and referral
                        ' start and end dates and the eligibility timestamp. They must move
                        ' together with the column list.
                        .FormatCol(16) = TransTypeFormat.mmFormatDate
                        .FormatCol(19) = TransTypeFormat.mmFormatDateTimeDate

                        .FormatCol(38) = TransTypeFormat.mmFormatDate
                        .FormatCol(39) = TransTypeFormat.mmFormatDate
                        .FormatCol(43) = TransTypeFormat.mmFormatDate
                        .FormatCol(44) = TransTypeFormat.mmFormatDate
                        .FormatCol(49) = TransTypeFormat.mmFormatDateTimeDate

                    End With
                Else
                    ' Same query as above without the practice master-file test, so payers from
                    ' outside the current practice are included.
                    With mtTrans
                        .Init()
                        .Trans = "Select"
                        .Columns = "per.person_id,per.last_name,per.first_name,per.middle_name, '', pp.payer_id, pp.payer_name PN, policy_exp_date, pp.employer_id,'','Y', pp.def_cob, " & _
                                "pp.person_payer_id,per.date_of_birth, PP.policy_nbr, pp.policy_eff_date, pp.new_emp_ins_ind, case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind," & _
                                "ppic.create_timestamp, pp.medical_cov_ind, pp.dental_cov_ind,pp.prescription_cov_ind, pp.eye_cov_ind, pp.workmens_comp_cov_ind," & _
                                "pp.ins_card_first_name, pp.ins_card_middle_name, pp.ins_card_last_name, pp.ins_card_suffix," & _
                                "pp.override_date_of_birth , pp.rts_override,pp.msp_reason, pp.tpl_code,pp.bc_plan_code, " & _
                                "case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind," & _
                                "case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind, au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                " au.auth_code_id as AUTH_CODE_ID, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id," & _
                                " ref.referral_ind, " & _
                                " a.inquiry_type,a.submit_number, a.create_timestamp, a.resp_status,a.status  "

                        ' Same FROM text as the practice-limited version, minus the
                        ' practice_mstr_files cross join.
                        q = "person per CROSS JOIN person_payer pp " & _
                            "LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON pp.person_payer_id = ppic.person_payer_id " & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON pp.person_payer_id = ppbi.person_payer_id" & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON pp.person_payer_id = ppfi.person_payer_id" & _
                            " LEFT OUTER JOIN"

                        q &= "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                             "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                             " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                             " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                             " ON t.submit_number = r.response_id) a  ON a.person_payer_id = pp.person_payer_id AND a.person_id = pp.person_id  "

                        q &= " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                             "au ON au.person_payer_id = pp.person_payer_id and  au.person_id = pp.person_id " & _
                             "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                             "Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                             "WHERE  xrank = 1) ref ON ref.person_payer_id = pp.person_payer_id and ref.person_id = pp.person_id "

                        .Table = q

                        ' Same own-policy filters as the practice-limited version, without the
                        ' master-file conditions.
                        sRelData = "Where (per.person_id =  '" & sPersonIDSql & "' ) and (per.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' " & _
                                    "and not exists (select person_id from person_payers_rel_exclud ppre " & _
                                    "Where ppre.person_id = pp.person_id and pp.person_payer_id = ppre.person_payer_id) "

                        sRelData = sRelData & "Union   SELECT per.person_id, per.last_name, per.first_name, per.middle_name, '', ep.payer_id, pm.payer_name PN, '', pe.employer_id, em.name, 'N', NULL,   employer_payer_id, '','N' ,'', '',case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind, ppic.create_timestamp , '','','','','','','','','','','','','','',case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind,case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind, au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                " au.auth_code_id as referral_id, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id, ref.referral_ind, a.inquiry_type,a.submit_number, a.create_timestamp, a.resp_status ,a.status FROM   person per CROSS JOIN employer_payers ep CROSS JOIN person_employers pe " & _
                                "CROSS JOIN  payer_mstr pm CROSS JOIN employer_mstr em " & _
                                "LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON ep.employer_payer_id = ppic.person_payer_id " & _
                                " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON ep.employer_payer_id = ppbi.person_payer_id" & _
                                " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON ep.employer_payer_id = ppfi.person_payer_id" & _
                                " LEFT OUTER JOIN"

                        sRelData = sRelData & "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                             "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                             " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                             " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                             " ON t.submit_number = r.response_id) a  ON a.person_payer_id = ep.employer_payer_id AND a.person_id = ep.employer_id "

                        sRelData = sRelData & " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                        "au ON au.person_payer_id = ep.employer_payer_id and  au.person_id = ep.employer_id " & _
                        "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                        "Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                        "WHERE  xrank = 1) ref ON ref.person_payer_id = ep.employer_payer_id and  ref.person_id = ep.employer_id WHERE  ( per.person_id = '" & sPersonIDSql & _
                       "') AND ( per.person_id = pe.person_id ) and (ep.employer_id = pe.employer_id) and (ep.employer_id = EM.employer_id) and (ep.payer_id = pm.payer_id) " & _
                       "and (ep.delete_ind <> 'Y' or ep.delete_ind is null)  and not exists (select person_id from person_payers_rel_exclud ppre where person_id =  '" & sPersonIDSql & "' " & _
                       " and pe.employer_id = ppre.employer_id and ppre.relation_person_id = pe.person_id and ep.employer_payer_id = ppre.person_payer_id) "

                        .Where = sRelData
                        .OrderBy = "Order by 2,3,4,11 Desc,12,7"

                        'DE7615
                        .FormatCol(14) = TransTypeFormat.mmFormatDate
                        .FormatCol(16) = TransTypeFormat.mmFormatDate
                        .FormatCol(19) = TransTypeFormat.mmFormatDateTimeDate

                        .FormatCol(38) = TransTypeFormat.mmFormatDate
                        .FormatCol(39) = TransTypeFormat.mmFormatDate
                        .FormatCol(43) = TransTypeFormat.mmFormatDate
                        .FormatCol(44) = TransTypeFormat.mmFormatDate
                        .FormatCol(49) = TransTypeFormat.mmFormatDateTimeDate
                    End With
                End If

                ' Loads the first pass into masSQLData; mlNumRows then drives the tree build
                ' below.
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows, Nothing))

                If mlNumRows > 0 Then
                    With mclstRelations
                        ' The root "Patient" item is item 0 because the tree was cleared above.
                        ' Its key is the person id from row 1, which is the same on every row
                        ' here, and miLastParent keeps its index as the parent for the insurance
                        ' rows.
                        miLastParent = .AddTreeItem("Patient", 0, 0)
                        .CellPicture(miLastParent, 0, Nothing) = pPerson
                        .ItemDataString(miLastParent, Nothing) = RTrim(masSQLData(1, 1))
                    End With

                    lRowCounter = 0
                    bNewCopay = False
                    ' A second-dimension upper bound of 0 means the cache has never been filled,
                    ' so it is sized for this pass. For 4 rows, ReDim gives masEncounterCopay(3,
                    ' 4), with rows 1 to 4 used and index 0 left empty.
                    If UBound(masEncounterCopay, 2) = 0 Then
                        bNewCopay = True
                        ReDim masEncounterCopay(3, mlNumRows)
                    End If
                    For iIdx = 1 To mlNumRows

                        ' Builds the item key as vbLf-separated fields: display name,
                        ' "Patient", payer id, person id, expiration date, employer id, person
                        ' payer id, employer name, and the own/employer flag. The order matters
                        ' because the duplicate check below compares parsed parts of this key.
                        sRelKey = RTrim(masSQLData(2, iIdx)) & ", " & RTrim(masSQLData(3, iIdx)) & " " & RTrim(masSQLData(4, iIdx)) & vbLf
                        sRelKey = sRelKey & "Patient" & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(6, iIdx)) & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(1, iIdx)) & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(8, iIdx)) & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(9, iIdx)) & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(13, iIdx)) & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(10, iIdx)) & vbLf
                        sRelKey = sRelKey & RTrim(masSQLData(11, iIdx))

                        bFound = False
                        ' Starts at 1 to skip the root and compares against every item already in
                        ' the tree, without stopping at the first match. It compares the
                        ' StringParse results for arguments 1 and 7 of both keys. Rows repeated by
                        ' the joins, such as one per card image, produce matching keys and are
                        ' skipped.
                        For iParentIdx = 1 To mclstRelations.ListCount - 1
                            If gcMisc.StringParse(sRelKey, vbLf, 1, 7) = gcMisc.StringParse(mclstRelations.ItemDataString(iParentIdx, Nothing), vbLf, 1, 7) Then
                                bFound = True
                            End If
                        Next iParentIdx

                        ' Once bAlertFound is set, later matching rows in this call show nothing
                        ' more.
                        If masSQLData(14, iIdx) = "Y" And Not bAlertFound Then
                            gcMisc.ShowMessageBox("Person has had an employer insurance replaced, please confirm insurance information!", vbExclamation, "")
                            bAlertFound = True
                        End If

                        ' Cache entries use the query row number as index: field 1 holds the
                        ' person payer id, field 2 its copay and field 3 its exemption value, each
                        ' looked up by person payer id.
                        If bNewCopay Then
                            masEncounterCopay(1, iIdx) = RTrim(masSQLData(13, iIdx))
                            masEncounterCopay(2, iIdx) = MMGetEncounterCopay(RTrim(masSQLData(13, iIdx)))
                            masEncounterCopay(3, iIdx) = MMGetEncounterCopayExempt(RTrim(masSQLData(13, iIdx)))
                        End If

                        ' The extra "Y" field is appended only after the duplicate test, so it
                        ' reaches the stored item key but never affects the comparison.
                        If masSQLData(14, iIdx) = "Y" Then
                            sRelKey = sRelKey & vbLf & "Y"
                        End If

                        With mclstRelations
                            If Not bFound Then
                                .BulkUpdate = True

                                ' Own policies show the payer name alone; employer-sponsored ones
                                ' add the employer name in parentheses, as in "Plan (Employer)".
                                ' The tab-separated fields after it fill the following grid
                                ' columns.
                                If Trim(masSQLData(11, iIdx)) = "Y" Then
                                    sRelText = Trim(masSQLData(7, iIdx)) & vbTab & Trim(masSQLData(14, iIdx)) & vbTab & Trim(masSQLData(15, iIdx)) & vbTab & RTrim(masSQLData(16, iIdx))
                                Else
                                    sRelText = Trim(masSQLData(7, iIdx)) & " (" & RTrim(masSQLData(10, iIdx)) & ")" & vbTab & Trim(masSQLData(14, iIdx)) & vbTab & Trim(masSQLData(15, iIdx)) & vbTab & RTrim(masSQLData(16, iIdx))
                                End If
                                ' Each vbTab starts the next grid column, and back-to-back tabs
                                ' leave a column empty. Counting the name as column 0: columns 1
                                ' to 3 get slots 14 to 16, column 4 the expiry date, column 5 is
                                ' left blank for the card picture set below, and column 6 gets the
                                ' card timestamp.
                                sRelText = sRelText & vbTab & RTrim(masSQLData(8, iIdx)) & vbTab & vbTab & RTrim(masSQLData(19, iIdx))

                                ' Column 7 is left empty for the coverage picture, and columns 8
                                ' to 21 take slots 20 to 33. The trailing tab opens column 22,
                                ' which stays empty for the benefit and financial picture.
                                sRelText = sRelText & vbTab & vbTab & RTrim(masSQLData(20, iIdx)) & vbTab & RTrim(masSQLData(21, iIdx)) & vbTab & RTrim(masSQLData(22, iIdx)) _
                                 & vbTab & RTrim(masSQLData(23, iIdx)) & vbTab & RTrim(masSQLData(24, iIdx)) & vbTab & RTrim(masSQLData(25, iIdx)) _
                                 & vbTab & RTrim(masSQLData(26, iIdx)) & vbTab & RTrim(masSQLData(27, iIdx)) & vbTab & RTrim(masSQLData(28, iIdx)) _
                                 & vbTab & RTrim(masSQLData(29, iIdx)) & vbTab & RTrim(masSQLData(30, iIdx)) & vbTab & RTrim(masSQLData(31, iIdx)) _
                                 & vbTab & RTrim(masSQLData(32, iIdx)) & vbTab & RTrim(masSQLData(33, iIdx)) & vbTab

                                ' Column 23 stays empty and column 24 takes the authorization
                                ' code; its start date, end date and id follow in columns 25 to
                                ' 27.
                                sRelText = sRelText & vbTab & vbTab & RTrim(masSQLData(37, iIdx))

                                sRelText = sRelText & vbTab & RTrim(masSQLData(38, iIdx))
                                sRelText = sRelText & vbTab & RTrim(masSQLData(39, iIdx))
                                sRelText = sRelText & vbTab & RTrim(masSQLData(40, iIdx))
                                ' Column 28 is left empty for the authorization picture; the
                                ' referral code, start date, end date and id follow in columns 29
                                ' to 32.
                                sRelText = sRelText & vbTab & vbTab & RTrim(masSQLData(42, iIdx))
                                sRelText = sRelText & vbTab & RTrim(masSQLData(43, iIdx))
                                sRelText = sRelText & vbTab & RTrim(masSQLData(44, iIdx))
                                sRelText = sRelText & vbTab & RTrim(masSQLData(45, iIdx))
                                ' Columns 33 to 35 stay empty, 33 and 35 for the referral and
                                ' eligibility pictures. The eligibility timestamp and response
                                ' status then land in columns 36 and 37.
                                sRelText = sRelText & vbTab & vbTab & vbTab
                                sRelText = sRelText & vbTab & RTrim(masSQLData(49, iIdx))
                                sRelText = sRelText & vbTab & RTrim(masSQLData(50, iIdx))

                                ' The picture reflects the row kind. With no employer id, an own
                                ' policy gets the picture MMGetInsuranceFolderPic picks from the
                                ' expiry date, and other rows get the factory picture. With an
                                ' employer id, own policies get the plain folder and
                                ' employer-sponsored rows the factory. Every added row stores
                                ' sRelKey as its item data.
                                If Trim(masSQLData(9, iIdx)) = vbNullString Then
                                    iCount = .AddTreeItem(sRelText, miLastParent, 1)
                                    If Trim(masSQLData(11, iIdx)) = "Y" Then
                                        .CellPicture(iCount, 0, Nothing) = MMGetInsuranceFolderPic(RTrim(masSQLData(8, iIdx)))
                                    Else
                                        .CellPicture(iCount, 0, Nothing) = pFactory
                                    End If

                                    .ItemDataString(iCount, Nothing) = sRelKey
                                Else
                                    If Trim(masSQLData(11, iIdx)) = "Y" Then
                                        iCount = .AddTreeItem(sRelText, miLastParent, 1)
                                        .CellPicture(iCount, 0, Nothing) = pFolder
                                    Else
                                        iCount = .AddTreeItem(sRelText, miLastParent, 1)
                                        .CellPicture(iCount, 0, Nothing) = pFactory
                                    End If
                                    .ItemDataString(iCount, Nothing) = sRelKey
                                End If
                            End If

                            ' From here on, cells are addressed by the query row number iIdx, not
                            ' by iCount. With the root at row 0, query row n and tree row n
                            ' coincide as long as every earlier row was added. A non-empty policy
                            ' number turns column 2 blue and underlined.
                            If Trim(masSQLData(15, iIdx)) <> vbNullString Then
                                .CellForeColor(iIdx, 2) = System.Drawing.Color.Blue
                                .CellFont(iIdx, 2) = VB6.FontChangeUnderline(.CellFont(iIdx, 2), True)
                            End If

                            ' A card on file puts a centred leaf picture in column 5, the blank
                            ' the row text left for it.
                            If Trim(masSQLData(18, iIdx)) = "Y" Then
                                .CellPicture(iIdx, 5, Nothing) = pLeaf
                                .CellPictureAlign(iIdx, 5, Nothing) = PictureHAlignments.Center
                            End If

                            ' Column 7 gets a leaf when any coverage flag is 'Y', or any card
                            ' name, the birth-date override, msp_reason, tpl_code or bc_plan_code
                            ' has a value, or rts_override is 'Y'. Slots padded with '' in the
                            ' employer half never trigger this.
                            If Trim(masSQLData(20, iIdx)) = "Y" Or _
                                Trim(masSQLData(21, iIdx)) = "Y" Or _
                                Trim(masSQLData(22, iIdx)) = "Y" Or _
                                Trim(masSQLData(23, iIdx)) = "Y" Or _
                                Trim(masSQLData(24, iIdx)) = "Y" Or _
                                Trim(masSQLData(25, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(26, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(27, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(28, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(29, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(30, iIdx)) = "Y" Or _
                                Trim(masSQLData(32, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(31, iIdx)) <> vbNullString Or _
                                Trim(masSQLData(33, iIdx)) <> vbNullString Then

                                .CellPicture(iIdx, 7, Nothing) = pLeaf
                                .CellPictureAlign(iIdx, 7, Nothing) = PictureHAlignments.Center

                            End If

                            ' Column 22 gets a leaf unless both the benefit and the financial
                            ' flags are 'N', which the CASE expressions produce when no matching
                            ' info row exists.
                            If Trim(masSQLData(34, iIdx)) <> "N" Or Trim(masSQLData(35, iIdx)) <> "N" Then
                                .CellPicture(iIdx, 22, Nothing) = pLeaf
                                .CellPictureAlign(iIdx, 22, Nothing) = PictureHAlignments.Center
                            End If

                            ' Column 28 marks a latest authorization whose referral_ind is 'N',
                            ' the same filter the au join used.
                            If Trim(masSQLData(40, iIdx)) <> vbNullString And _
                               Trim(masSQLData(41, iIdx)) = "N" Then
                                .CellPicture(iIdx, 28, Nothing) = pLeaf
                                .CellPictureAlign(iIdx, 28, Nothing) = PictureHAlignments.Center
                            End If

                            ' Column 33 marks a latest referral whose referral_ind is 'Y',
                            ' matching the ref join's filter.
                            If Trim(masSQLData(45, iIdx)) <> vbNullString And _
                               Trim(masSQLData(46, iIdx)) = "Y" Then
                                .CellPicture(iIdx, 33, Nothing) = pLeaf
                                .CellPictureAlign(iIdx, 33, Nothing) = PictureHAlignments.Center
                            End If

                            ' A non-empty inquiry type, meaning a latest successful eligibility
                            ' inquiry with a response was joined, puts a leaf in column 35.
                            If Trim(masSQLData(47, iIdx)) <> vbNullString Then
                                .CellPicture(iIdx, 35, Nothing) = pLeaf
                                .CellPictureAlign(iIdx, 35, Nothing) = PictureHAlignments.Center
                            End If

                        End With
                    Next iIdx
                Else
                    'Always Add Relationships as a parent folder
                    With mclstRelations
                        ' With no rows the root is still added, keyed by msPersonID, so the tree
                        ' always has item 0 for the selection made below. Index 0 is used directly
                        ' because the list was cleared.
                        miLastParent = .AddTreeItem("Patient", 0, 0)
                        .CellPicture(0, 0, Nothing) = pPerson
                        .ItemDataString(0, Nothing) = msPersonID
                    End With
                End If
                ' Releases the first pass's rows before the relatives query refills masSQLData.
                masSQLData = Nothing

                ' The same practice master-file choice applies to the relatives pass.
                If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.APP_USE_GRID_INSURANCE_TYPE, False) Then

                    With mtTrans
                        .Init()
                        .Trans = "Select"
                        ' Relatives' columns follow the first pass's slots with three changes:
                        ' slot 5 holds the relation description, slot 17 is empty, and the list
                        ' ends at slot 50 with no status column.
                        .Columns = "per.person_id, per.last_name, per.first_name, per.middle_name, ct.description, pp.payer_id, pp.payer_name PN, policy_exp_date, pp.employer_id, '', 'Y', pp.def_cob, " & _
                                "pp.person_payer_id ,per.date_of_birth, PP.policy_nbr, pp.policy_eff_date, '',case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind,ppic.create_timestamp, " & _
                                "pp.medical_cov_ind, pp.dental_cov_ind,pp.prescription_cov_ind, pp.eye_cov_ind, pp.workmens_comp_cov_ind," & _
                                "pp.ins_card_first_name, pp.ins_card_middle_name, pp.ins_card_last_name, pp.ins_card_suffix," & _
                                "pp.override_date_of_birth , pp.rts_override,pp.msp_reason, pp.tpl_code,pp.bc_plan_code, " & _
                                "case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind,case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind," & _
                                " au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                " au.auth_code_id as auth_code_id, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id, ref.referral_ind, a.inquiry_type, a.submit_number, a.create_timestamp, a.resp_status "
                        ' Starting from person_relationship with left joins keeps a relative even
                        ' when none of their payers qualify. The practice test sits inside the
                        ' person_payer join condition, so it drops payers rather than relatives.
                        q = "person_relationship pr left outer join person per on pr.person_id = per.person_id " & _
                            " left outer join code_tables ct on (ct.code = pr.relation_code and ct.code_type = 'relation') " & _
                            " left outer join person_payer pp on (pr.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' " & _
                            " and exists (select mstr_file_id from practice_mstr_files pmf where pp.payer_id = pmf.mstr_file_id and pmf.practice_id = " & _
                            " '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY') " & _
                            "  LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON pp.person_payer_id = ppic.person_payer_id " & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON pp.person_payer_id = ppbi.person_payer_id " & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON pp.person_payer_id = ppfi.person_payer_id " & _
                            " LEFT OUTER JOIN"

                        q &= "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                              "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                              " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                              " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                              " ON t.submit_number = r.response_id) a  ON a.person_payer_id = pp.person_payer_id AND a.person_id = pp.person_id  "

                        q &= " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                             "au ON au.person_payer_id = pp.person_payer_id and  au.person_id = pp.person_id " & _
                             "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                             "Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                             "WHERE  xrank = 1) ref ON ref.person_payer_id = pp.person_payer_id and ref.person_id = pp.person_id  "

                        .Table = q
                        ' Selects relatives whose relationship points at the patient. Because AND
                        ' binds tighter than OR, a relationship with code '21' or 'G8' is kept
                        ' only when that relative is the patient's guarantor in the patient table;
                        ' other codes pass. Deleted relationships and excluded payers are filtered
                        ' out.
                        sRelData = "Where (pr.related_person_id = '" & sPersonIDSql & _
                                    "') and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or " & _
                                    "exists (select pt.guar_id from patient pt where pt.person_id = '" & sPersonIDSql & "'and pt.guar_id = per.person_id))  " & _
                                    "and not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & sPersonIDSql & "' and relation_person_id = pp.person_id " & _
                                    "and pp.person_payer_id = ppre.person_payer_id)  and (pr.delete_ind <> 'Y' or pr.delete_ind is null) " & _
                                    "Union Select per.person_id, per.last_name, per.first_name, per.middle_name, ct.description, ep.payer_id, pm.payer_name PN, '', pe.employer_id, " & _
                                    "em.name, 'N', NULL, ep.employer_payer_id , '', 'N' ,'','', case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind,ppic.create_timestamp , " & _
                                    "'','','','','','','','','','','','','','', case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind,case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind, " & _
                                    "au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                    " au.auth_code_id as referral_id, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id, ref.referral_ind, " & _
                                    "a.inquiry_type, a.submit_number, a.create_timestamp, a.resp_status " & _
                                    "from person_relationship pr CROSS JOIN person per CROSS JOIN employer_payers ep " & _
                                    "CROSS JOIN person_employers pe Cross join payer_mstr pm CROSS JOIN employer_mstr em CROSS JOIN code_tables ct CROSS JOIN practice_mstr_files pmf  " & _
                                    "LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON ep.employer_payer_id = ppic.person_payer_id " & _
                                    " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON ep.employer_payer_id = ppbi.person_payer_id " & _
                                    " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON ep.employer_payer_id = ppfi.person_payer_id " & _
                                    " LEFT OUTER JOIN"

                        ' The eligibility and authorization joins repeat for the relatives'
                        ' employer-sponsored half, keyed on employer_payer_id.
                        sRelData = sRelData & "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                             "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                             " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                             " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                             " ON t.submit_number = r.response_id ) a  ON a.person_payer_id = ep.employer_payer_id AND a.person_id = ep.employer_id  "

                        sRelData = sRelData & " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                        "au ON au.person_payer_id = ep.employer_payer_id and  au.person_id = ep.employer_id " & _
                        " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                        "Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                        "WHERE  xrank = 1) ref ON ref.person_payer_id = ep.employer_payer_id and  ref.person_id = ep.employer_id " & _
                        " Where (pr.related_person_id = '" & sPersonIDSql & _
                       "') and (per.person_id = pr.person_id) and (per.person_id = pe.person_id) "

                        ' The Where is finished in two steps. The appended text continues the
                        ' employer half's WHERE, so it must start with "and". It repeats the
                        ' relationship-code rule and limits employer payers to this practice's PY
                        ' master files.
                        .Where = sRelData

                        .Where = .Where & "and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or " & _
                                    "exists (select pt.guar_id from patient pt where pt.person_id = '" & sPersonIDSql & "'and pt.guar_id = per.person_id)) " & _
                                    "and (pr.delete_ind <> 'Y' or pr.delete_ind is null) and (ep.employer_id = pe.employer_id) and (em.employer_id = ep.employer_id) and " & _
                                    "(ep.payer_id = pm.payer_id) and (ct.code = pr.relation_code and ct.code_type = 'relation') and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and " & _
                                    "(pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') and (ep.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') " & _
                                    "and not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & sPersonIDSql & "' and pe.employer_id = ppre.employer_id " & _
                                    "and relation_person_id = pe.person_id ) "

                        ' Name ordering keeps each relative's rows adjacent, which the grouping
                        ' loop below depends on, since it starts a new node whenever the person id
                        ' changes. Within a relative, own policies precede employer ones.
                        .OrderBy = "Order by 2,3,4,11 Desc,12,7"

                        'DE7615
                        .FormatCol(14) = TransTypeFormat.mmFormatDate
                        .FormatCol(16) = TransTypeFormat.mmFormatDate
                        .FormatCol(19) = TransTypeFormat.mmFormatDateTimeDate

                        .FormatCol(38) = TransTypeFormat.mmFormatDate
                        .FormatCol(39) = TransTypeFormat.mmFormatDate
                        .FormatCol(43) = TransTypeFormat.mmFormatDate
                        .FormatCol(44) = TransTypeFormat.mmFormatDate
                        .FormatCol(49) = TransTypeFormat.mmFormatDateTimeDate
                    End With
                Else

                    ' Without the preference, relatives' payers are not checked against the
                    ' practice's master files.
                    With mtTrans
                        .Init()
                        .Trans = "Select"
                        .Columns = "per.person_id, per.last_name, per.first_name, per.middle_name, ct.description, pp.payer_id, pp.payer_name PN, policy_exp_date, pp.employer_id, '', 'Y', pp.def_cob, " & _
                                    "pp.person_payer_id ,per.date_of_birth, PP.policy_nbr, pp.policy_eff_date,'', case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind, ppic.create_timestamp," & _
                                    "pp.medical_cov_ind, pp.dental_cov_ind,pp.prescription_cov_ind, pp.eye_cov_ind, pp.workmens_comp_cov_ind," & _
                                    "pp.ins_card_first_name, pp.ins_card_middle_name, pp.ins_card_last_name, pp.ins_card_suffix," & _
                                    "pp.override_date_of_birth , pp.rts_override, pp.msp_reason, pp.tpl_code,pp.bc_plan_code, " & _
                                    "case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind,case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind," & _
                                    " au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                    " au.auth_code_id as auth_code_id, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id, ref.referral_ind, a.inquiry_type, a.submit_number, a.create_timestamp, a.resp_status "
                        q = "person_relationship pr left outer join person per on pr.person_id = per.person_id " & _
                            " left outer join code_tables ct on (ct.code = pr.relation_code and ct.code_type = 'relation') " & _
                            " left outer join person_payer pp on (pr.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' " & _
                            " LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON pp.person_payer_id = ppic.person_payer_id " & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON pp.person_payer_id = ppbi.person_payer_id " & _
                            " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON pp.person_payer_id = ppfi.person_payer_id " & _
                            " LEFT OUTER JOIN"

                        q &= "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                             "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                             " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                             " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                             " ON t.submit_number = r.response_id) a  ON a.person_payer_id = pp.person_payer_id AND a.person_id = pp.person_id  "

                        q &= " LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                             "au ON au.person_payer_id = pp.person_payer_id and  au.person_id = pp.person_id " & _
                             "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                             "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                             "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                             "Rank() OVER ( partition BY person_id, person_payer_id " & _
                             "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                             "WHERE  xrank = 1) ref ON ref.person_payer_id = pp.person_payer_id and  ref.person_id = pp.person_id  "

                        .Table = q
                        ' Same relative selection as the practice-limited version; in this
                        ' employer half slot 15 is '' rather than 'N'.
                        sRelData = "Where (pr.related_person_id = '" & sPersonIDSql & _
                                "') and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or " & _
                                "exists (select pt.guar_id from patient pt where pt.person_id = '" & sPersonIDSql & "'and pt.guar_id = per.person_id))  " & _
                                "and not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & sPersonIDSql & "' and relation_person_id = pp.person_id " & _
                                "and pp.person_payer_id = ppre.person_payer_id)  and (pr.delete_ind <> 'Y' or pr.delete_ind is null) " & _
                                "Union Select per.person_id, per.last_name, per.first_name, per.middle_name, ct.description, ep.payer_id, pm.payer_name PN, '', pe.employer_id, " & _
                                "em.name, 'N', NULL, ep.employer_payer_id , '','','','', case when ppic.person_payer_id is null then 'N' else 'Y' end as card_ind, ppic.create_timestamp , " & _
                                "'','','','','','','','','','','','','','', case when ppbi.person_payer_id is null then 'N' else 'Y' end as benefit_ind,case when ppfi.person_payer_id is null then 'N' else 'Y' end as finacial_ind," & _
                                " au.person_payer_id, au.auth_code, au.start_date, au.end_date, " & _
                                " au.auth_code_id as referral_id, au.referral_ind,ref.auth_code as REF_CODE,ref.start_date,ref.end_date,ref.auth_code_id AS ref_code_id, ref.referral_ind," & _
                                " a.inquiry_type,a.submit_number, a.create_timestamp, a.resp_status " & _
                                "from person_relationship pr CROSS JOIN person per CROSS JOIN employer_payers ep " & _
                                "CROSS JOIN person_employers pe Cross join payer_mstr pm CROSS JOIN employer_mstr em CROSS JOIN code_tables ct CROSS JOIN practice_mstr_files pmf  " & _
                                "LEFT OUTER JOIN (SELECT person_payer_id, i.create_timestamp FROM   person_payer_ins_cards ppic INNER JOIN images i ON ppic.card_front_image_id = i.image_id) ppic ON ep.employer_payer_id = ppic.person_payer_id " & _
                                " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_benefit_info) ppbi ON ep.employer_payer_id = ppbi.person_payer_id " & _
                                " LEFT OUTER JOIN (SELECT DISTINCT person_payer_id FROM   person_payer_fin_info) ppfi ON ep.employer_payer_id = ppfi.person_payer_id " & _
                                " LEFT OUTER JOIN"

                        sRelData = sRelData & "(SELECT t.person_id,t.inquiry_type,t.submit_number,t.person_payer_id,t.create_timestamp,t.resp_status,t.status " & _
                             "FROM   elig_ref_responses r INNER JOIN (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status," & _
                             " Status FROM   (SELECT person_id,inquiry_type,submit_number,person_payer_id,create_timestamp,resp_status, Status,Rank() OVER ( partition BY person_id, person_payer_id" & _
                             " ORDER BY create_timestamp DESC) AS xRank FROM   elig_ref_transactions where inquiry_type = 'E' AND status = 'S') TamRank WHERE  xRank = 1) t" & _
                             " ON t.submit_number = r.response_id)  a  ON a.person_payer_id = ep.employer_payer_id AND a.person_id = ep.employer_id  "
                        sRelData = sRelData & "  LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr,referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date,end_date, referral_nbr, referral_ind, create_timestamp, Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='N') tmpRank WHERE  xrank = 1 ) " & _
                        "au ON au.person_payer_id = ep.employer_payer_id and  au.person_id = ep.employer_id " & _
                        "LEFT OUTER JOIN (SELECT auth_code_id, person_id, person_payer_id, auth_code," & _
                        "start_date, end_date, referral_nbr, referral_ind, create_timestamp " & _
                        "FROM   (SELECT auth_code_id, person_id, person_payer_id, auth_code, start_date, end_date, referral_nbr, referral_ind, create_timestamp, " & _
                        "Rank() OVER ( partition BY person_id, person_payer_id " & _
                        "ORDER BY create_timestamp DESC) AS xRank FROM   authorizations  WHERE   referral_ind ='Y') tmpRank " & _
                        "WHERE  xrank = 1) ref ON ref.person_payer_id = ep.employer_payer_id and  ref.person_id = ep.employer_id   " & _
                        "Where (pr.related_person_id = '" & sPersonIDSql & _
                       "') and (per.person_id = pr.person_id) and (per.person_id = pe.person_id) "

                        .Where = sRelData

                        ' Same trailing conditions for the employer half as above, without the
                        ' practice master-file test.
                        .Where = .Where & "and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or " & _
                                            "exists (select pt.guar_id from patient pt where pt.person_id = '" & sPersonIDSql & "'and pt.guar_id = per.person_id)) " & _
                                            "and (pr.delete_ind <> 'Y' or pr.delete_ind is null) and (ep.employer_id = pe.employer_id) and (em.employer_id = ep.employer_id) and " & _
                                            "(ep.payer_id = pm.payer_id) and (ct.code = pr.relation_code and ct.code_type = 'relation') and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and " & _
                                            "not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & sPersonIDSql & "' and pe.employer_id = ppre.employer_id " & _
                                            "and relation_person_id = pe.person_id ) "

                        .OrderBy = "Order by 2,3,4,11 Desc,12,7"

                        'DE7615
                        .FormatCol(14) = TransTypeFormat.mmFormatDate
                        .FormatCol(16) = TransTypeFormat.mmFormatDate

                        .FormatCol(19) = TransTypeFormat.mmFormatDateTimeDate

                        .FormatCol(38) = TransTypeFormat.mmFormatDate
                        .FormatCol(39) = TransTypeFormat.mmFormatDate
                        .FormatCol(43) = TransTypeFormat.mmFormatDate
                        .FormatCol(44) = TransTypeFormat.mmFormatDate
                        .FormatCol(49) = TransTypeFormat.mmFormatDateTimeDate
                    End With
                End If

                ' Loads the relatives' rows; mlNumRows now reflects this query only.
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows, Nothing))

                If mlNumRows > 0 Then
                    'Always Add Relationships as a parent folder
                    With mclstRelations
                        ' The first relative's node text reads "Last, First Middle (relation)"
                        ' from row 1. It is added at level 0 as a sibling of the Patient root, and
                        ' its key is the relative's person id.
                        iCount = .AddTreeItem(RTrim(masSQLData(2, 1)) & ", " & RTrim(masSQLData(3, 1)) & " " & RTrim(masSQLData(4, 1)) & " (" & RTrim(masSQLData(5, 1)) & ")", .ListCount - 1, 0)
                        .CellPicture(iCount, 0, Nothing) = pPerson
                        .ItemDataString(iCount, Nothing) = RTrim(masSQLData(1, 1))
                    End With

                    ' lRowCounter takes the index of that node, and AllRelCheck receives row 1
                    ' together with it.
                    lRowCounter = CShort(mclstRelations.ListCount - 1)
                    iIdx = 1
                    AllRelCheck(iIdx, lRowCounter)

                    ' sPersonID remembers the previous row's person id so the loop can tell when a
                    ' new relative starts.
                    sPersonID = RTrim(masSQLData(1, 1))

                    If bNewCopay Then
                        ' When this call created the cache, it grows by the relatives' row count,
                        ' with Preserve keeping the first pass's entries. For example, 4 patient
                        ' rows and 6 relative rows take the upper bound from 4 to 10.
                        ReDim Preserve masEncounterCopay(3, UBound(masEncounterCopay, 2) + mlNumRows)
                    End If
                    ' Row 1 was handled above, so the loop starts at row 2.
                    For iIdx = 2 To mlNumRows

                        If bNewCopay Then
                            masEncounterCopay(1, iIdx) = RTrim(masSQLData(13, iIdx))
                            masEncounterCopay(2, iIdx) = MMGetEncounterCopay(RTrim(masSQLData(13, iIdx)))
                            masEncounterCopay(3, iIdx) = MMGetEncounterCopayExempt(RTrim(masSQLData(13, iIdx)))
                        End If

                        ' Same person as the previous row, so the row goes to AllRelCheck with the
                        ' current node index unchanged.
                        If RTrim(masSQLData(1, iIdx)) = sPersonID Then
                            AllRelCheck(iIdx, lRowCounter)

                        Else

                            With mclstRelations
                                ' A new person id opens a new level-0 node for that relative, and
                                ' lRowCounter moves to it before AllRelCheck gets the row.
                                iCount = .AddTreeItem(RTrim(masSQLData(2, iIdx)) & ", " & RTrim(masSQLData(3, iIdx)) & " " & RTrim(masSQLData(4, iIdx)) & " (" & RTrim(masSQLData(5, iIdx)) & ")", .ListCount - 1, 0)
                                .CellPicture(iCount, 0, Nothing) = pPerson
                                .ItemDataString(iCount, Nothing) = RTrim(masSQLData(1, iIdx))

                                lRowCounter = CShort(.ListCount - 1)
                            End With

                            AllRelCheck(iIdx, lRowCounter)
                        End If

                        ' Updated after every row, so the next comparison is always against the
                        ' row just handled.
                        sPersonID = RTrim(masSQLData(1, iIdx))
                    Next iIdx

                End If

                With mclstRelations

                    'DE6652 to handle the expanding of insurance
                    For iIdx = 0 To .ListCount - 1
                        ' Each item with a DependentCount above zero for argument 1 is fully
                        ' expanded, so insurance rows show without the user opening nodes.
                        If lstRelations.DependentCount(iIdx, 1) > 0 Then
                            lstRelations.ItemExpandAll(iIdx) = True
                        End If
                    Next iIdx

                    ' Redraw comes back on only after all items and expansions are in place, so
                    ' the tree paints once.
                    .BulkUpdate = False
                    'Highlight first entry

                    If .ListCount > 0 Then
                        ' The tree always has at least the Patient root at this point, so row 0
                        ' gets selected.
                        .Selected(0) = True
                    End If

                End With

            Case SQLCallTypes.ngUpdatePersonPayer
                ' The authorization and referral pass below runs only when
                ' UpdatePersonPayer(False) returns -1.
                iRtn = UpdatePersonPayer(False)

                If iRtn = -1 Then
                    ' For each payer row two passes run, each on its own MITAREXAuthorizations
                    ' object: first for authorizations with ReferralFlag False, then for referrals
                    ' with ReferralFlag True.
                    For iIdx = 0 To mclstPayers.ListCount - 1
                        Dim clsAuth As MITAREXAuthorizations = New MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
                        InitPass(clsAuth)

                        With clsAuth
                            .ReferralFlag = False
                            .EncounterID = msEncounterID
                            ' From a case, all authorization codes are requested, and the person
                            ' id falls back to gcInsurance.PersonID when msPersonID is empty. The
                            ' payer fields are assigned again after this block for both modes,
                            ' with the same fallback for an empty person payer id.
                            If mbCalledFromCase Then
                                .ReturnAllAuthCodes = True
                                .PersonID = msPersonID
                                If .PersonID = vbNullString Then
                                    .PersonID = gcInsurance.PersonID
                                End If
                                .PayerID = mclstPayers.TextMatrix(iIdx, 0, Nothing)
                                .InsuredPersonID = mclstPayers.TextMatrix(iIdx, 1, Nothing)
                                .PersonPayerID = mclstPayers.TextMatrix(iIdx, 2, Nothing)
                                If .PersonPayerID = vbNullString Then
                                    .PersonPayerID = gcInsurance.PersonPayerID
                                End If
                            End If
                            .PayerID = mclstPayers.TextMatrix(iIdx, 0, Nothing)
                            .InsuredPersonID = mclstPayers.TextMatrix(iIdx, 1, Nothing)
                            .PersonPayerID = mclstPayers.TextMatrix(iIdx, 2, Nothing)
                            If .PersonPayerID = vbNullString Then
                                .PersonPayerID = gcInsurance.PersonPayerID
                            End If

                            ' If no code applies automatically and MMGetAuthCodes returns 0, the
                            ' user is prompted with MMAuthPrompt, the encounter id is set again,
                            ' and the apply is retried. A non-zero return skips the prompt.
                            If .MMApplyAuthCode(False) = False Then
                                If .MMGetAuthCodes(masAuthCodes, False, False, False) = 0 Then
                                    MMAuthPrompt()
                                    .EncounterID = msEncounterID
                                    ' CShort of a Boolean gives -1 for True and 0 for False; iRtn
                                    ' is not read again before the next payer row.
                                    iRtn = CShort(.MMApplyAuthCode(False))
                                End If
                            End If
                        End With

                        ' A fresh instance is used for the referral pass so nothing set during the
                        ' authorization pass carries over.
                        clsAuth = Nothing
                        clsAuth = New MITAREXAuthorizations(gcMisc, gcODBC, gcPlaybook, gcEventsSettings)
                        InitPass(clsAuth)

                        With clsAuth
                            .ReferralFlag = True
                            .EncounterID = msEncounterID

                            If mbCalledFromCase Then
                                .ReturnAllAuthCodes = True
                                .PersonID = msPersonID
                                If .PersonID = vbNullString Then
                                    .PersonID = gcInsurance.PersonID
                                End If
                                .PayerID = mclstPayers.TextMatrix(iIdx, 0, Nothing)
                                .InsuredPersonID = mclstPayers.TextMatrix(iIdx, 1, Nothing)
                                .PersonPayerID = mclstPayers.TextMatrix(iIdx, 2, Nothing)
                                If .PersonPayerID = vbNullString Then
                                    .PersonPayerID = gcInsurance.PersonPayerID
                                End If
                            End If
                            .PayerID = mclstPayers.TextMatrix(iIdx, 0, Nothing)
                            .InsuredPersonID = mclstPayers.TextMatrix(iIdx, 1, Nothing)
                            .PersonPayerID = mclstPayers.TextMatrix(iIdx, 2, Nothing)
                            If .PersonPayerID = vbNullString Then
                                .PersonPayerID = gcInsurance.PersonPayerID
                            End If

                            ' Referral counterpart of the authorization step: same retry logic,
                            ' prompting with MMReferralPrompt.
                            If .MMApplyAuthCode(False) = False Then
                                If .MMGetAuthCodes(masAuthCodes, False, False, False) = 0 Then
                                    MMReferralPrompt()
                                    .EncounterID = msEncounterID
                                    iRtn = CShort(.MMApplyAuthCode(False))
                                End If
                            End If
                        End With
                        clsAuth = Nothing
                    Next iIdx
                End If

            ' Reads the encounter's status and pre-list flag for this practice.
            Case SQLCallTypes.ngCheckPreList

                'Bad Debt ability to prelist patients with bad debt.
                'Payers cannot be added or removed for pre-listed or bad debt when set up under security.

                With mtTrans
                    .Init()
                    .Trans = "Select"
                    .Table = "patient_encounter"
                    .Columns = "enc_status, pre_list_ind"
                    .Where = "where practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and enc_id = '" & sEncounterIDSql & "'"
                End With
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(mtTrans, masSQLData, miNumCols, mlNumRows, Nothing))

                If mlNumRows > 0 Then
                    ' Either an enc_status of 'A' or a pre_list_ind of 'Y' locks editing.
                    ' mbPreList is only ever set to True here and never cleared by this routine,
                    ' and nothing happens when no row is found.
                    If Trim(masSQLData(1, 1)) = "A" Or _
                       Trim(masSQLData(2, 1)) = "Y" Then

                        mbPreList = True
                        gcMisc.ShowMessageBox("This encounter is pre-listed for bad debt or in bad debt.  You may not edit any information.", vbInformation, "")

                    End If
                End If

            ' Sends the payer id from the first list row to UB92UpdateEnc; the payer list load
            ' sorts by COB ascending. With no payers, an empty string is sent.
            Case SQLCallTypes.ngVerifyUB92Payer
                If mclstPayers.ListCount > 0 Then
                    gcTransMisc.UB92UpdateEnc(Me.mclstPayers.TextMatrix(0, 0, Nothing), msEncounterID)
                Else
                    gcTransMisc.UB92UpdateEnc(vbNullString, msEncounterID)
                End If

        End Select

' Normal exit point; the error handler also returns here after reporting.
PROC_EXIT:
        Exit Sub

PROC_ERR:
        ' Reports the error with the form's type name and "SQL" as the routine, then leaves
        ' through PROC_EXIT, so the error is not raised to the caller.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "SQL")
        GoTo PROC_EXIT

    End Sub

#End Region

End Class
