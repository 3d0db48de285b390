' Builds and runs the SQL that lists a patient's active insurance payers, optionally tied to an
' encounter, and copies the rows into a string array and, when asked, into a list control. The two
' public loaders, LoadActiveInsForEncounter and LoadActiveIns, first resolve an active date (and,
' for LoadActiveIns, a prior encounter) from patient_encounter. They then pick one of several
' UNION queries depending on the enterprise practice-payers preference. The private builders
' LoadActiveEncIns and LoadActiveEncInsWithPracticeAccess and GetColumns supply text that must
' stay column-aligned across every UNION branch. All of them read the shared component globals
' below, so those must be assigned before any loader runs.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App

Friend Module modEncPayer

    ''' <summary>
    ''' Every query in this module reads gcMisc.PracticeID and runs through gcODBC.DBLoadArray and
    ''' gcMisc.Process, so gcODBC and gcMisc have to be set before any loader or GetLastEncounter is
    ''' called.
    ''' </summary>
    Public gcODBC As NGEPMCDB
    Public gcMisc As MITAREXMisc
    Public gcPlaybook As Epm.Components.Playbook.MITAREXPlayBook
    Public gcPersonLookup As GalraNo.[Shared].PersonLookup.ZENREROPersonLookup
    Public gcInsurance As GalraNo.[Shared].Insurance.ZENREROInsurance
    Public gcEventsSettings As MITAREXEventSettings
    Public gcTransMisc As MITAREXTransMisc
    Public gcBizModel As MITAREXBizModel
    Public gcAppHelper As MITAREXAppHelper

    Public glMainApphWnd As Integer

    ''' <summary>
    ''' GetLastEncounter branches on this value: ngSourceOptik filters encounters on optical_ind,
    ''' while ngSourceEPM and any other value filter on billable_ind.
    ''' </summary>
    Public geSource As SourceApplication

    Public gcSecurity As MITAREXSecurity

    ' Another version's constants this part's forms use; no built part declares them.
    ' The arrow's next flow when none is set: MMProcessMessage stores a positive flow and the arrow
    ' acts only on one above 0.
    Friend Enum EPMWindowConstants
        lEPMNoWindow = 0
    End Enum

    ' MITAREXListBox.Drag starts a drag on action 1.
    Friend Enum EPMDragDropDragConstants
        lEPMDragDropDrag = 1
    End Enum

    ' Normal is no style bit. NoColumnSort has no bit in ColumnStylesEx and the ColumnStyle setter
    ' does not act on this one; the header menu puts Normal back right after.
    Friend Enum EPMEnhancedListColumnStyleConstants
        lEPMEnhancedListColumnStyleNormal = 0
        lEPMEnhancedListColumnStyleNoColumnSort = &H40000
    End Enum

    ' The form's status: cancel is the 3006 cmdCancel sets; stay active (a close with no reason)
    ' has no number of its own elsewhere.
    Friend Enum NGStatus
        ngCancelMe = 3006
        ngStayActive = 13901
    End Enum

    ''' <summary>
    ''' Picks which placeholder set GetColumns returns. "Encounter" members take
    ''' ep.insured_person_id, ep.verify_user_id and ep.verify_date where "NoEncounter" members put
    ''' null, '' and ''. "Employer" members take pe.emp_status where "NoEmployer" members put ''.
    ''' NoPersonPayer also replaces every person_payer column with null, for UNION branches that
    ''' have no person_payer row.
    ''' </summary>
    Friend Enum ColumnList
        ngAllColumnsEncounterEmployer = 1
        ngAllColumnsEncounterNoEmployer = 2
        ngAllColumnsNoEncounterEmployer = 3
        ngAllColumnsNoEncounterNoEmployer = 4
        ngAllColumnsNoEncounterNoPersonPayer = 5
    End Enum

    Public Const ngMessageBoxTitle As String = "Encounter Payer"

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil. Every person, encounter, date and case id spliced into the queries below
    ''' goes through here.
    ''' </summary>
    Private Function SqlEscape(ByVal sValue As String) As String
        Return Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Returns the extra select-list text appended after the 14 base columns when a caller asks for
    ''' all columns. The text starts with a comma so it can follow the base list directly. Every
    ''' member yields the same number of columns in the same order (26 person_payer, 9 person, 4
    ''' encounter/employer, 31 payer_mstr), which is what keeps the UNION branches aligned. Only the
    ''' placeholders differ.
    ''' </summary>
    Public Function GetColumns(ByVal eColumnList As ColumnList) As String
        Dim sColumns As String = String.Empty

        If eColumnList = ColumnList.ngAllColumnsEncounterEmployer Then
            sColumns = _
                ", pp.legacy_copay_tos_1, pp.legacy_copay_tos_1_amount, pp.legacy_copay_tos_2, pp.legacy_copay_tos_2_amount, pp.legacy_copay_tos_3, pp.legacy_copay_tos_3_amount, pp.policy_exp_date, " & _
                "pp.policy_eff_date, pp.policy_nbr, pp.active_ind, pp.dental_cov_ind, pp.eye_cov_ind, pp.medical_cov_ind, pp.prescription_cov_ind, pp.workmens_comp_cov_ind, pp.deductible_amt, pp.copay_amt, " & _
                "pp.copay_type, pp.copay_percent, pp.plan_nbr, pp.group_name, pp.group_nbr, pp.bc_plan_code, pp.contact_first_name, pp.contact_last_name, pp.modify_timestamp, " & _
                "per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.home_phone, per.sex, per.ssn, per.date_of_birth, " & _
                "ep.insured_person_id, ep.verify_user_id, ep.verify_date, pe.emp_status, " & _
                "pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, pm.contact_first_name, pm.contact_middle_name, pm.contact_last_name, pm.contact_phone, pm.contact_ext, pm.contact_fax, pm.legacy_copay_1, " & _
                "pm.legacy_copay_2, pm.legacy_copay_tos_1, pm.legacy_copay_tos_2, pm.default_deductible, pm.dflt_accept_assgn, pm.diag_code_used, pm.lab_fac_used, pm.rad_fac_used, pm.refer_auth_req, " & _
                "pm.refer_form_format, pm.plan_name, pm.plan_type, pm.plan_nbr, pm.group_name, pm.group_nbr, pm.payer_nbr, pm.bc_plan_code, pm.financial_class, pm.contracted_payer_ind  "

        End If

        ' Same as the employer list except that the last column of the encounter group is ''
        ' instead of pe.emp_status. This lets a branch with no person_employers join keep the
        ' column count.
        If eColumnList = ColumnList.ngAllColumnsEncounterNoEmployer Then
            sColumns = _
                ", pp.legacy_copay_tos_1, pp.legacy_copay_tos_1_amount, pp.legacy_copay_tos_2, pp.legacy_copay_tos_2_amount, pp.legacy_copay_tos_3, pp.legacy_copay_tos_3_amount, pp.policy_exp_date, " & _
                "pp.policy_eff_date, pp.policy_nbr, pp.active_ind, pp.dental_cov_ind, pp.eye_cov_ind, pp.medical_cov_ind, pp.prescription_cov_ind, pp.workmens_comp_cov_ind, pp.deductible_amt, pp.copay_amt, " & _
                "pp.copay_type, pp.copay_percent, pp.plan_nbr, pp.group_name, pp.group_nbr, pp.bc_plan_code, pp.contact_first_name, pp.contact_last_name, pp.modify_timestamp, " & _
                "per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.home_phone, per.sex, per.ssn, per.date_of_birth, " & _
                "ep.insured_person_id, ep.verify_user_id, ep.verify_date, '', " & _
                "pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, pm.contact_first_name, pm.contact_middle_name, pm.contact_last_name, pm.contact_phone, pm.contact_ext, pm.contact_fax, pm.legacy_copay_1, " & _
                "pm.legacy_copay_2, pm.legacy_copay_tos_1, pm.legacy_copay_tos_2, pm.default_deductible, pm.dflt_accept_assgn, pm.diag_code_used, pm.lab_fac_used, pm.rad_fac_used, pm.refer_auth_req, " & _
                "pm.refer_form_format, pm.plan_name, pm.plan_type, pm.plan_nbr, pm.group_name, pm.group_nbr, pm.payer_nbr, pm.bc_plan_code, pm.financial_class, pm.contracted_payer_ind  "
        End If

        ' Used by branches with no encounter_payer alias: null and two empty strings stand in for
        ' ep.insured_person_id, ep.verify_user_id and ep.verify_date, while pe.emp_status is still
        ' read.
        If eColumnList = ColumnList.ngAllColumnsNoEncounterEmployer Then
            sColumns = _
                ", pp.legacy_copay_tos_1, pp.legacy_copay_tos_1_amount, pp.legacy_copay_tos_2, pp.legacy_copay_tos_2_amount, pp.legacy_copay_tos_3, pp.legacy_copay_tos_3_amount, pp.policy_exp_date, " & _
                "pp.policy_eff_date, pp.policy_nbr, pp.active_ind, pp.dental_cov_ind, pp.eye_cov_ind, pp.medical_cov_ind, pp.prescription_cov_ind, pp.workmens_comp_cov_ind, pp.deductible_amt, pp.copay_amt, " & _
                "pp.copay_type, pp.copay_percent, pp.plan_nbr, pp.group_name, pp.group_nbr, pp.bc_plan_code, pp.contact_first_name, pp.contact_last_name, pp.modify_timestamp, " & _
                "per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.home_phone, per.sex, per.ssn, per.date_of_birth, " & _
                "null, '', '', pe.emp_status, " & _
                "pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, pm.contact_first_name, pm.contact_middle_name, pm.contact_last_name, pm.contact_phone, pm.contact_ext, pm.contact_fax, pm.legacy_copay_1, " & _
                "pm.legacy_copay_2, pm.legacy_copay_tos_1, pm.legacy_copay_tos_2, pm.default_deductible, pm.dflt_accept_assgn, pm.diag_code_used, pm.lab_fac_used, pm.rad_fac_used, pm.refer_auth_req, " & _
                "pm.refer_form_format, pm.plan_name, pm.plan_type, pm.plan_nbr, pm.group_name, pm.group_nbr, pm.payer_nbr, pm.bc_plan_code, pm.financial_class, pm.contracted_payer_ind  "

        End If

        If eColumnList = ColumnList.ngAllColumnsNoEncounterNoEmployer Then
            sColumns = _
                ", pp.legacy_copay_tos_1, pp.legacy_copay_tos_1_amount, pp.legacy_copay_tos_2, pp.legacy_copay_tos_2_amount, pp.legacy_copay_tos_3, pp.legacy_copay_tos_3_amount, pp.policy_exp_date, " & _
                "pp.policy_eff_date, pp.policy_nbr, pp.active_ind, pp.dental_cov_ind, pp.eye_cov_ind, pp.medical_cov_ind, pp.prescription_cov_ind, pp.workmens_comp_cov_ind, pp.deductible_amt, pp.copay_amt, " & _
                "pp.copay_type, pp.copay_percent, pp.plan_nbr, pp.group_name, pp.group_nbr, pp.bc_plan_code, pp.contact_first_name, pp.contact_last_name, pp.modify_timestamp, " & _
                "per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.home_phone, per.sex, per.ssn, per.date_of_birth, " & _
                "null, '', '', '', " & _
                "pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, pm.contact_first_name, pm.contact_middle_name, pm.contact_last_name, pm.contact_phone, pm.contact_ext, pm.contact_fax, pm.legacy_copay_1, " & _
                "pm.legacy_copay_2, pm.legacy_copay_tos_1, pm.legacy_copay_tos_2, pm.default_deductible, pm.dflt_accept_assgn, pm.diag_code_used, pm.lab_fac_used, pm.rad_fac_used, pm.refer_auth_req, " & _
                "pm.refer_form_format, pm.plan_name, pm.plan_type, pm.plan_nbr, pm.group_name, pm.group_nbr, pm.payer_nbr, pm.bc_plan_code, pm.financial_class, pm.contracted_payer_ind  "

        End If

        ' Used by the employer-payer branch, which joins no person_payer row, so each person_payer
        ' column becomes null. The person and payer_mstr columns still come from real joins.
        If eColumnList = ColumnList.ngAllColumnsNoEncounterNoPersonPayer Then
            sColumns = _
                ", null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, null, " & _
                "per.address_line_1, per.address_line_2, per.city, per.state, per.zip, per.home_phone, per.sex, per.ssn, per.date_of_birth, " & _
                "null, '', '', pe.emp_status, " & _
                "pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, pm.contact_first_name, pm.contact_middle_name, pm.contact_last_name, pm.contact_phone, pm.contact_ext, pm.contact_fax, pm.legacy_copay_1, " & _
                "pm.legacy_copay_2, pm.legacy_copay_tos_1, pm.legacy_copay_tos_2, pm.default_deductible, pm.dflt_accept_assgn, pm.diag_code_used, pm.lab_fac_used, pm.rad_fac_used, pm.refer_auth_req, " & _
                "pm.refer_form_format, pm.plan_name, pm.plan_type, pm.plan_nbr, pm.group_name, pm.group_nbr, pm.payer_nbr, pm.bc_plan_code, pm.financial_class, pm.contracted_payer_ind  "
        End If


        ' A value outside the five members leaves sColumns empty, so the caller's select keeps
        ' only its base columns.
        Return sColumns

    End Function

    ''' <summary>
    ''' Returns a complete two-branch SELECT ... UNION SELECT of the encounter_payer rows for one
    ''' patient and encounter. The first branch covers payers whose insured person is a relative and
    ''' takes the relation description from Code_Tables. The second covers payers where the patient
    ''' is the insured, labelled 'Patient'. Both keep only active policies valid on sHoldDate whose
    ''' payer is registered for the current practice.
    ''' </summary>
    Private Function LoadActiveEncInsWithPracticeAccess(ByRef sPersonId As String, ByRef sHoldDate As String, _
                                       ByRef sEncounterID As String, _
                                       ByVal bAllColumns As Boolean) As _
    String

        Dim sSQL As String
        Dim sColumns As String

        sSQL = String.Empty
        sColumns = String.Empty

        ' Base 14 columns shared by every loader: payer, insured person and person-payer ids,
        ' employer id, COB (later sort key 5), a blank, payer name, insured first and last name,
        ' relation label, a source tag, a Y/N flag, a default COB and default_payer_date (sort key
        ' 14, blank when null).
        sColumns = "SELECT ep.payer_id, insured_person_id, ep.person_payer_id,pp.employer_id, ep.COB, "
        sColumns = sColumns & "'', pp.payer_name, per.first_name, per.last_name, CT.description, 0, 'N', NULL, isnull(pp.default_payer_date,'') "

        If bAllColumns = True Then
            sColumns = sColumns & GetColumns(ColumnList.ngAllColumnsEncounterNoEmployer)
        End If

        sSQL = sSQL & sColumns
        ' Old-style comma joins; every link is in the WHERE text below, so removing a condition
        ' would turn into a cross join.
        sSQL = sSQL & "FROM encounter_payer ep, person_payer pp, person per, person_relationship pr, Code_Tables CT, practice_mstr_files pmf, payer_mstr pm "
        sSQL = sSQL & "WHERE ((ep.practice_id = '" & gcMisc.PracticeID & "' and ep.person_id = '" & SqlEscape(sPersonId) & "' and ep.enc_id = '" & SqlEscape(sEncounterID) & "') and "
        sSQL = sSQL & "(pp.person_payer_id = ep.person_payer_id) and "
        sSQL = sSQL & "(pp.payer_id = pm.payer_id) and "
        sSQL = sSQL & "(per.person_id = ep.insured_person_id) and "
        ' The insured is pr.person_id and the patient is pr.related_person_id, so only
        ' relationship rows pointing from the insured to this patient match.
        sSQL = sSQL & "(ep.insured_person_id = pr.person_id and ep.person_id = pr.related_person_id) and "
        sSQL = sSQL & "(pr.relation_code = CT.code and CT.code_type = 'relation')) and "
        ' Date window: the policy must expire after the hold date and start on or before it, and a
        ' blank or null date counts as open-ended. Both sides are compared as strings, so the hold
        ' date has to be in the stored YYYYMMDD form for the order to follow the calendar.
        sSQL = sSQL & "(pp.policy_exp_date > '" & SqlEscape(sHoldDate) & "' OR pp.policy_exp_date = '' OR pp.policy_exp_date IS NULL) and "
        sSQL = sSQL & "(pp.policy_eff_date <= '" & SqlEscape(sHoldDate) & "' OR pp.policy_eff_date = '' OR pp.policy_eff_date IS NULL) and (pp.active_ind = 'Y') "
        ' practice_mstr_files rows of type 'PY' for the current practice limit payers to those the
        ' practice has access to.
        sSQL = sSQL & " and (pmf.practice_id = '" & gcMisc.PracticeID & "') and (pp.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') "

        ' The second branch needs no person_relationship join because ep.person_id =
        ' ep.insured_person_id already selects the patient's own coverage; its relation label is
        ' the literal 'Patient'.
        sSQL = sSQL & "UNION SELECT "
        sColumns = String.Empty
        sColumns = "ep.payer_id, insured_person_id, ep.person_payer_id, pp.employer_id, ep.COB, "
        sColumns = sColumns & "'', pp.payer_name, per.first_name, per.last_name, 'Patient', 0, 'N', NULL, isnull(pp.default_payer_date,'') "

        If bAllColumns = True Then
            sColumns = sColumns & GetColumns(ColumnList.ngAllColumnsEncounterNoEmployer)
        End If

        sSQL = sSQL & sColumns
        sSQL = sSQL & "FROM encounter_payer ep, person_payer pp, person per, practice_mstr_files pmf, payer_mstr pm "
        sSQL = sSQL & "WHERE ((ep.practice_id = '" & gcMisc.PracticeID & "' and ep.person_id = '" & SqlEscape(sPersonId) & "' and ep.enc_id = '" & SqlEscape(sEncounterID) & "') and "
        sSQL = sSQL & "(pp.person_payer_id = ep.person_payer_id) and "
        sSQL = sSQL & "(pp.payer_id = pm.payer_id) and "
        sSQL = sSQL & "(per.person_id = ep.insured_person_id) and ep.person_id = ep.insured_person_id) and "
        sSQL = sSQL & "(pp.policy_exp_date > '" & SqlEscape(sHoldDate) & "' OR pp.policy_exp_date = '' OR pp.policy_exp_date IS NULL) and"
        sSQL = sSQL & "(pp.policy_eff_date <= '" & SqlEscape(sHoldDate) & "' OR pp.policy_eff_date = '' OR pp.policy_eff_date IS NULL) and (pp.active_ind = 'Y') "
        sSQL = sSQL & " and (pmf.practice_id = '" & gcMisc.PracticeID & "') and (pp.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') "


        ' The text begins with SELECT, so callers can use it as a whole statement in tSelect.Where
        ' or append it after "UNION " as one more branch.
        LoadActiveEncInsWithPracticeAccess = sSQL
    End Function

    ''' <summary>
    ''' Same two-branch encounter query as LoadActiveEncInsWithPracticeAccess, with no
    ''' practice_mstr_files filter. Two other differences: the first branch also requires
    ''' pp.payer_id = ep.payer_id, and the effective-date test is strict, so a policy starting
    ''' exactly on the hold date is not returned.
    ''' </summary>
    Private Function LoadActiveEncIns(ByRef sPersonId As String, ByRef sHoldDate As String, _
                                      ByRef sEncounterID As String, _
                                      ByVal bAllColumns As Boolean) As _
    String

        Dim sSQL As String
        Dim sColumns As String

        sSQL = String.Empty
        sColumns = String.Empty

        sColumns = "SELECT ep.payer_id, insured_person_id, ep.person_payer_id, pp.employer_id, ep.COB, "
        sColumns = sColumns & "'', pp.payer_name, per.first_name, per.last_name, CT.description, 0, 'N', NULL, isnull(pp.default_payer_date,'') "

        If bAllColumns = True Then
            sColumns = sColumns & GetColumns(ColumnList.ngAllColumnsEncounterNoEmployer)
        End If

        sSQL = sSQL & sColumns
        sSQL = sSQL & "FROM encounter_payer ep, person_payer pp, person per, person_relationship pr, Code_Tables CT, payer_mstr pm "
        sSQL = sSQL & "WHERE ((ep.practice_id = '" & gcMisc.PracticeID & "' and ep.person_id = '" & SqlEscape(sPersonId) & "' and ep.enc_id = '" & SqlEscape(sEncounterID) & "') and "
        sSQL = sSQL & "(pp.person_payer_id = ep.person_payer_id) and "
        ' Only the relationship branch checks that the encounter payer matches the person_payer
        ' payer; the self branch below does not.
        sSQL = sSQL & "(pp.payer_id = ep.payer_id) and "
        sSQL = sSQL & "(pp.payer_id = pm.payer_id) and "
        sSQL = sSQL & "(per.person_id = ep.insured_person_id) and "
        sSQL = sSQL & "(ep.insured_person_id = pr.person_id and ep.person_id = pr.related_person_id) and "
        sSQL = sSQL & "(pr.relation_code = CT.code and CT.code_type = 'relation')) and "
        sSQL = sSQL & "(pp.policy_exp_date > '" & SqlEscape(sHoldDate) & "' OR pp.policy_exp_date = '' OR pp.policy_exp_date IS NULL) and "
        ' Strict less-than: with this builder an effective date equal to the hold date fails the
        ' test, unlike the <= in the practice-access builder.
        sSQL = sSQL & "(pp.policy_eff_date < '" & SqlEscape(sHoldDate) & "' OR pp.policy_eff_date = '' OR pp.policy_eff_date IS NULL) and (pp.active_ind = 'Y') "

        sSQL = sSQL & "UNION SELECT "
        sColumns = String.Empty
        sColumns = sColumns & "ep.payer_id, insured_person_id, ep.person_payer_id, pp.employer_id, ep.COB, "
        sColumns = sColumns & "'', pp.payer_name, per.first_name, per.last_name, 'Patient', 0, 'N', NULL, isnull(pp.default_payer_date,'') "

        If bAllColumns = True Then
            sColumns = sColumns & GetColumns(ColumnList.ngAllColumnsEncounterNoEmployer)
        End If

        sSQL = sSQL & sColumns
        sSQL = sSQL & "FROM encounter_payer ep, person_payer pp, person per, payer_mstr pm "
        sSQL = sSQL & "WHERE ((ep.practice_id = '" & gcMisc.PracticeID & "' and ep.person_id = '" & SqlEscape(sPersonId) & "' and ep.enc_id = '" & SqlEscape(sEncounterID) & "') and "
        sSQL = sSQL & "(pp.person_payer_id = ep.person_payer_id) and "
        sSQL = sSQL & "(pp.payer_id = pm.payer_id) and "
        sSQL = sSQL & "(per.person_id = ep.insured_person_id) and ep.person_id = ep.insured_person_id) and "
        sSQL = sSQL & "(pp.policy_exp_date > '" & SqlEscape(sHoldDate) & "' OR pp.policy_exp_date = '' OR pp.policy_exp_date IS NULL) and"
        sSQL = sSQL & "(pp.policy_eff_date < '" & SqlEscape(sHoldDate) & "' OR pp.policy_eff_date = '' OR pp.policy_eff_date IS NULL) and (pp.active_ind = 'Y') "

        LoadActiveEncIns = sSQL
    End Function

    ''' <summary>
    ''' Loads the payers that can apply to a patient, either for an encounter (its billable date) or
    ''' for a given active date. The rows are deduplicated into asDataArray and, unless bJustData is
    ''' set, shown in lstListing. asDataArray is only replaced when the query succeeds and returns
    ''' rows. On an early exit it keeps whatever the caller passed in.
    ''' </summary>
    Public Sub LoadActiveInsForEncounter(ByRef sPersonID As String, ByRef lstListing As Object, ByRef asDataArray(,) As String, ByRef vCurrentEncounterID As Object, ByRef bJustData As Boolean, ByVal sActiveDate As String, ByRef bUsePassedInEncID As Boolean, ByVal bAllColumns As Boolean)

        '+++
        'This function performs a dataview for patient insurance information.
        '  This function will always fill all columns except the columns
        '  except the current active insurance.  The current active insurance
        '  is column 12 with a header of "C".
        '---
        Dim lRows As Integer
        Dim asTemp(,), asEncList(,) As String

        Dim tSelect As New MITAREXTransType

        Dim iCols As Short
        Dim iRtn As Short
        Dim iRow As Short
        Dim iCol As Short
        Dim iNewRow As Short

        Dim c As Collection
        Dim sEncounterID As String
        Dim sActiveEncounterID As String
        Dim sPolicyDateWhere As String
        Dim sExtraWhere As String

        sEncounterID = String.Empty
        sActiveEncounterID = String.Empty
        ' The policy date filter stays Nothing when an encounter is passed, so the policy and
        ' relationship branches then have no date filter.
        sPolicyDateWhere = Nothing
        sExtraWhere = String.Empty

        ' Placeholder bounds so both arrays are valid before DBLoadArray resizes them.
        ReDim asEncList(0, 0)
        ReDim asTemp(0, 0)

        ' With no encounter an active date is required; the date filter then goes into the person
        ' and relationship branches.
        If IsNothing(vCurrentEncounterID) Then
            If sActiveDate = vbNullString Then
                ' Leaves asDataArray and lstListing untouched.
                GoTo PreExitNow
            End If

            ' Both ends are inclusive here (>= expiry, <= effective), so a policy expiring on the
            ' active date still counts, which the encounter builders' > test would exclude.
            sPolicyDateWhere = " and (pp.policy_exp_date >= '" & SqlEscape(sActiveDate) & "' " & _
                "OR pp.policy_exp_date = '' OR pp.policy_exp_date IS NULL) " & _
                "and (pp.policy_eff_date <= '" & SqlEscape(sActiveDate) & "' " & _
                "OR pp.policy_eff_date = '' OR pp.policy_eff_date IS NULL) " & _
                "and (pp.active_ind = 'Y')"
        Else

            ' Reads the encounter's billable_timestamp for the current practice; FormatCol(1) sets
            ' how DBLoadArray returns that column.
            With tSelect
                .Init()

                .Trans = "select"
                .Table = "patient_encounter"
                .Columns = "billable_timestamp"


                .Where = "where practice_id = '" & gcMisc.PracticeID & _
                "' and enc_id = '" & SqlEscape(CStr(vCurrentEncounterID)) & "'"

                .FormatCol(1) = CType(60, TransTypeFormat)
            End With
            ' DBLoadArray fills the array with rows and columns counted from 1 and reports the
            ' column and row counts through iCols and lRows.
            iRtn = gcMisc.Process(gcODBC.DBLoadArray(tSelect, asEncList, iCols, lRows, Nothing))

            If lRows > 0 Then

                ' The timestamp is turned into YYYYMMDD so it compares correctly with the string
                ' policy dates. sActiveDate is ByVal, so the caller's value is not changed.
                sActiveDate = Trim$(asEncList(1, 1))
                sActiveDate = VB6.Format(sActiveDate, "YYYYMMDD")

                ' If the encounter is not found, sEncounterID stays empty and sActiveDate keeps
                ' the value the caller passed.
                sEncounterID = CStr(vCurrentEncounterID)

            End If


        End If

        Erase asEncList
        Erase asTemp

        ' The enterprise preference decides whether every payer must also be registered to the
        ' current practice through practice_mstr_files.
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticePayersInd, False) Then
            If bUsePassedInEncID = True Then 'if an encounterID was passed in.  Pass that in for the dataview
                ' Table, Trans and Columns are cleared so the complete statement carried in Where
                ' is the whole query.
                tSelect.Init()
                tSelect.Table = Nothing
                tSelect.Trans = Nothing
                tSelect.Columns = Nothing
                tSelect.Where = LoadActiveEncInsWithPracticeAccess(sPersonID, sActiveDate, sEncounterID, bAllColumns)
            Else
                tSelect.Init()
                ' Branch tagged 0 in column 11: the patient's own active, undeleted person_payer
                ' rows, flagged 'Y' with their def_cob.
                tSelect.Trans = "Select"
                tSelect.Columns = "pp.payer_id, pp.person_id, pp.person_payer_id, pp.employer_id, 0, '', pp.payer_name, per.first_name, per.last_name, 'Patient', " & _
                                  "0, 'Y', pp.def_cob, isnull(pp.default_payer_date,'') "

                If bAllColumns = True Then
                    tSelect.Columns = tSelect.Columns & GetColumns(ColumnList.ngAllColumnsNoEncounterNoEmployer)
                End If

                tSelect.Table = "person per, person_payer pp, practice_mstr_files pmf, payer_mstr pm "


                ' Rows listed in person_payers_rel_exclud for this person and person_payer are
                ' dropped from the choice.
                tSelect.Where = "Where (per.person_id = '" & SqlEscape(sPersonID) & "') and (per.person_id = pp.person_id) and (pp.active_ind = 'Y') and " & _
                       "pp.delete_ind <> 'Y' and (pmf.practice_id = '" & gcMisc.PracticeID &
                       "') and (pp.payer_id = pm.payer_id) and (pp.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') and not exists (select person_id from person_payers_rel_exclud ppre Where ppre.person_id = pp.person_id and pp.person_payer_id = ppre.person_payer_id) "
                If sPolicyDateWhere <> vbNullString Then
                    tSelect.Where = tSelect.Where & sPolicyDateWhere
                End If

                ' Branch tagged 1: payers offered through the patient's employers, with
                ' employer_payer_id in the person-payer column and flag 'N'.
                tSelect.Where = tSelect.Where & " Union Select "
                tSelect.Where = tSelect.Where & "ep.payer_id, per.person_id, ep.employer_payer_id, ep.employer_id, 0, '', pm.payer_name, per.first_name, per.last_name, " & _
                  "'', 1, 'N', NULL, '' "

                If bAllColumns = True Then
                    ' This branch has no person_payer alias, so it needs the all-null person_payer
                    ' placeholders to stay aligned.
                    tSelect.Where = tSelect.Where & GetColumns(ColumnList.ngAllColumnsNoEncounterNoPersonPayer)
                End If

                tSelect.Where = tSelect.Where & "from person per, employer_payers ep, person_employers pe, payer_mstr pm, employer_mstr em, practice_mstr_files pmf " & _
                   "Where (per.person_id = '" & SqlEscape(sPersonID) & "') and (per.person_id = pe.person_id) and (ep.employer_id = pe.employer_id) and (ep.employer_id = EM.employer_id) " & _
                   "and (ep.payer_id = pm.payer_id) and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and (pmf.practice_id = '" & gcMisc.PracticeID & "') and (ep.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') and not " & _
                   "exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & SqlEscape(sPersonID) & "' and pe.employer_id = ppre.employer_id and ppre.relation_person_id = pe.person_id " & _
                   "and ep.employer_payer_id = ppre.person_payer_id) "

                If bJustData = True Then
                    tSelect.Where = tSelect.Where & ""
                End If

                tSelect.Where = tSelect.Where & " UNION "

                ' Branch tagged 2: active payers held by the patient's relatives, labelled with
                ' the relation description.
                tSelect.Where = tSelect.Where & "Select pp.payer_id, pp.person_id, pp.person_payer_id, pp.employer_id, 0, '', pp.payer_name PN, per.first_name, per.last_name, ct.description, " & _
                    "2, 'Y', pp.def_cob, isnull(pp.default_payer_date,'') "

                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & GetColumns(ColumnList.ngAllColumnsNoEncounterNoEmployer)
                End If

                ' Outer joins keep a relative even when they have no qualifying person_payer row.
                ' Relation codes '21' and 'G8' are skipped unless that relative is the patient's
                ' guarantor in the patient table.
                tSelect.Where = tSelect.Where & "from person_relationship pr left outer join person per on pr.person_id = per.person_id " & _
                   "left outer join code_tables ct on (ct.code = pr.relation_code and ct.code_type = 'relation') " & _
                        "left outer join person_payer pp on (pr.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' and exists (select mstr_file_id from practice_mstr_files pmf where pp.payer_id = pmf.mstr_file_id and pmf.practice_id = '" & gcMisc.PracticeID & "' and pmf.mstr_file_type = 'PY') " &
                        " left outer join payer_mstr pm on pp.payer_id = pm.payer_id " &
                   "Where (pr.related_person_id = '" & SqlEscape(sPersonID) & "') " & _
                   "and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or exists (select pt.guar_id from patient pt where pt.person_id = '" & SqlEscape(sPersonID) & "' and pt.guar_id = per.person_id)) " & _
                   " and not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & SqlEscape(sPersonID) & "' and relation_person_id = pp.person_id and pp.person_payer_id = ppre.person_payer_id) " & _
                   " and (pr.delete_ind <> 'Y' or pr.delete_ind is null) "
                If sPolicyDateWhere <> vbNullString Then
                    tSelect.Where = tSelect.Where & sPolicyDateWhere
                End If

                ' Branch tagged 3: employer payers of the patient's relatives, under the same
                ' relation-code and exclusion rules.
                tSelect.Where = tSelect.Where & "Union Select ep.payer_id, per.person_id, ep.employer_payer_id, ep.employer_id, 0, " & _
                   "'N', pm.payer_name PN, per.first_name, per.last_name, ct.description, 3, 'N', NULL, NULL "

                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & GetColumns(ColumnList.ngAllColumnsNoEncounterEmployer)
                End If

                tSelect.Where = tSelect.Where & "from person_relationship pr "
                ' GetColumns(ngAllColumnsNoEncounterEmployer) references pp columns, so the
                ' person_payer join is added only when those columns are requested; without it the
                ' pp alias would not exist.
                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & " left outer join person_payer pp on (pr.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' "
                End If

                tSelect.Where = tSelect.Where & ", person per, employer_payers ep, person_employers pe, payer_mstr pm, employer_mstr em, code_tables ct, practice_mstr_files pmf " & _
                   "Where (pr.related_person_id = '" & SqlEscape(sPersonID) & "') and (per.person_id = pr.person_id) " & _
                   "and (per.person_id = pe.person_id) and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') " & _
                   "or exists (select pt.guar_id from patient pt where pt.person_id = '" & SqlEscape(sPersonID) & "'and pt.guar_id = per.person_id)) and " & _
                   "(pr.delete_ind <> 'Y' or pr.delete_ind is null) and (ep.employer_id = pe.employer_id) and " & _
                   "(em.employer_id = ep.employer_id) and (ep.payer_id = pm.payer_id) and (ct.code = pr.relation_code " & _
                   "and ct.code_type = 'relation') and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and (pmf.practice_id = '" & gcMisc.PracticeID & "') and (ep.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') and not exists " & _
                   "(select person_id from person_payers_rel_exclud ppre where person_id = '" & SqlEscape(sPersonID) & "' and " & _
                   "pe.employer_id = ppre.employer_id and relation_person_id = pe.person_id ) "

            End If
            tSelect.FormatCol(8) = CType(17, TransTypeFormat)

            ' Sorts by column 5 (COB, or 0 for non-encounter branches), then newest
            ' default_payer_date first. The dedupe below keeps the first row per key, so this
            ' order decides which duplicate survives.
            tSelect.OrderBy = "ORDER BY 5, 14 DESC"
        Else 'if using the epm_enterprise_practice feature is off use this

            ' Same query layout without the practice_mstr_files conditions.
            If bUsePassedInEncID = True Then 'if an encounterID was passed in.  Pass that in for the dataview
                tSelect.Init()
                tSelect.Table = Nothing
                tSelect.Trans = Nothing
                tSelect.Columns = Nothing
                tSelect.Where = LoadActiveEncIns(sPersonID, sActiveDate, sEncounterID, bAllColumns)
            Else
                tSelect.Init()
                tSelect.Trans = "Select"
                tSelect.Columns = "pp.payer_id, pp.person_id, pp.person_payer_id, pp.employer_id, 0, '', pp.payer_name, per.first_name, per.last_name, 'Patient', " & _
                                  "0, 'Y', pp.def_cob, isnull(pp.default_payer_date,'') "

                If bAllColumns = True Then
                    tSelect.Columns = tSelect.Columns & GetColumns(ColumnList.ngAllColumnsNoEncounterNoEmployer)
                End If

                tSelect.Table = "person per, person_payer pp, payer_mstr pm "

                tSelect.Where = "Where (per.person_id = '" & SqlEscape(sPersonID) & "') and " & _
                                 "(per.person_id = pp.person_id) and (pp.payer_id = pm.payer_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' and not exists (select person_id from person_payers_rel_exclud npre " & _
                                 "Where Person_ID = pp.person_id and pp.person_payer_id = npre.person_payer_id) "

                If sPolicyDateWhere <> vbNullString Then
                    tSelect.Where = tSelect.Where & sPolicyDateWhere
                End If

                tSelect.Where = tSelect.Where & " Union Select ep.payer_id, per.person_id, ep.employer_payer_id, ep.employer_id, 0, " & _
                                   "'', pm.payer_name, per.first_name, per.last_name, '', 1, 'N', NULL, '' "

                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & GetColumns(ColumnList.ngAllColumnsNoEncounterNoPersonPayer)
                End If

                tSelect.Where = tSelect.Where & " from person per, employer_payers ep, person_employers pe, payer_mstr pm, employer_mstr em " & _
                                "Where (per.person_id = '" & SqlEscape(sPersonID) & "') and (per.person_id = pe.person_id) and (ep.employer_id = pe.employer_id) " & _
                                "and (ep.employer_id = EM.employer_id) and (ep.payer_id = pm.payer_id)" & _
                                " and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and not exists (select person_id from person_payers_rel_exclud ppre " & _
                                "where person_id = '" & SqlEscape(sPersonID) & "' and pe.employer_id = ppre.employer_id and ppre.relation_person_id = pe.person_id " & _
                                "and ep.employer_payer_id = ppre.person_payer_id)"

                tSelect.Where = tSelect.Where & " UNION "
                tSelect.Where = tSelect.Where & "Select pp.payer_id, pp.person_id, pp.person_payer_id, pp.employer_id, 0, '', pp.payer_name PN, per.first_name, per.last_name, ct.description, " & _
                    "2, 'Y', pp.def_cob, isnull(pp.default_payer_date,'') "

                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & GetColumns(ColumnList.ngAllColumnsNoEncounterNoEmployer)
                End If
                tSelect.Where = tSelect.Where & "from person_relationship pr left outer join person per on pr.person_id = per.person_id " & _
                   "left outer join code_tables ct on (ct.code = pr.relation_code and ct.code_type = 'relation') " & _
                        "left outer join person_payer pp on (pr.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' " & _
                        "left outer join payer_mstr pm on pp.payer_id = pm.payer_id " & _
                   "Where (pr.related_person_id = '" & SqlEscape(sPersonID) & "') " & _
                   "and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') or exists (select pt.guar_id from patient pt where pt.person_id = '" & SqlEscape(sPersonID) & "' and pt.guar_id = per.person_id)) " & _
                   " and not exists (select person_id from person_payers_rel_exclud ppre where person_id = '" & SqlEscape(sPersonID) & "' and relation_person_id = pp.person_id and pp.person_payer_id = ppre.person_payer_id) " & _
                   " and (pr.delete_ind <> 'Y' or pr.delete_ind is null) "
                If sPolicyDateWhere <> vbNullString Then
                    tSelect.Where = tSelect.Where & sPolicyDateWhere
                End If

                tSelect.Where = tSelect.Where & "Union Select ep.payer_id, per.person_id, ep.employer_payer_id, ep.employer_id, 0, " & _
                       "'N', pm.payer_name PN, per.first_name, per.last_name, ct.description, 3, 'N', NULL, NULL "

                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & GetColumns(ColumnList.ngAllColumnsNoEncounterEmployer)
                End If

                tSelect.Where = tSelect.Where & "from person_relationship pr "
                If bAllColumns = True Then
                    tSelect.Where = tSelect.Where & " left outer join person_payer pp on (pr.person_id = pp.person_id) and (pp.active_ind = 'Y') and pp.delete_ind <> 'Y' "
                End If
                tSelect.Where = tSelect.Where & ", person per, employer_payers ep, person_employers pe, payer_mstr pm, employer_mstr em, code_tables ct " & _
                                "Where (pr.related_person_id = '" & SqlEscape(sPersonID) & "') and (per.person_id = pr.person_id) " & _
                                "and (per.person_id = pe.person_id) and ((pr.relation_code <> '21') and (pr.relation_code <> 'G8') " & _
                                "or exists (select pt.guar_id from patient pt where pt.person_id = '" & SqlEscape(sPersonID) & "'and pt.guar_id = per.person_id)) and " & _
                                "(pr.delete_ind <> 'Y' or pr.delete_ind is null) and (ep.employer_id = pe.employer_id) and " & _
                                "(em.employer_id = ep.employer_id) and (ep.payer_id = pm.payer_id) and (ct.code = pr.relation_code " & _
                                "and ct.code_type = 'relation') and (ep.delete_ind <> 'Y' or ep.delete_ind is null) and not exists " & _
                                "(select person_id from person_payers_rel_exclud ppre where person_id = '" & SqlEscape(sPersonID) & "' and " & _
                                "pe.employer_id = ppre.employer_id and relation_person_id = pe.person_id ) "

            End If

            tSelect.FormatCol(8) = CType(17, TransTypeFormat)

            tSelect.OrderBy = "ORDER BY 5, 14 DESC"
        End If

        ' Runs whichever query was built; gcMisc.Process returns -1 only when loading succeeded.
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(tSelect, asTemp, iCols, lRows, Nothing))

        ' No rows or a failed load exits without touching asDataArray or the listing.
        If lRows < 1 Then GoTo ExitProc

        If iRtn <> -1 Then GoTo ExitProc
        ' From here errors are skipped, which the duplicate-key test below depends on;
        ' list-control failures are also ignored.
        On Error Resume Next

        iNewRow = 0
        ' The copy loop stops at iCols - 1. Adding one first lets it reach the last loaded column.
        ' Otherwise the last column is not copied, for example with 14 base columns only columns 1
        ' to 13 reach asDataArray.
        If bJustData = True And bAllColumns = True Then
            iCols = iCols + 1
            ReDim asDataArray(iCols - 1, lRows)
        Else
            ReDim asDataArray(iCols - 1, lRows)
        End If

        ' The collection is used only as a set of keys to drop repeated rows.
        c = New Collection

        For iRow = 1 To lRows
            ' Key is payer id, person id and person-payer id joined and trimmed. Collection keys
            ' ignore case, so keys differing only in case also count as duplicates.
            c.Add(Trim$(asTemp(1, iRow) & asTemp(2, iRow) & asTemp(3, iRow)), Trim$(asTemp(1, iRow) & asTemp(2, iRow) & asTemp(3, iRow)))
            ' Error 457 means the key is already in the collection; that row is skipped, so the
            ' first row in sort order wins and iNewRow counts only kept rows.
            If Err.Number <> 457 Then
                iNewRow = iNewRow + 1
                For iCol = 1 To iCols - 1
                    asDataArray(iCol, iNewRow) = Trim$(asTemp(iCol, iRow))
                Next

            End If
            Err.Clear()
        Next

        ' Empties and releases the key set; it is not needed after the copy.
        Do While c.Count() <> 0
            c.Remove(1)
        Loop

        c = Nothing

        ' Shrinks the row dimension to the kept rows; row 0 and column 0 stay unused.
        ReDim Preserve asDataArray(iCols - 1, iNewRow)

        ' The listing is late bound: column 1 becomes the item text and columns 2 onward go to
        ' sub-columns 1 onward.
        If bJustData = False And lstListing IsNot Nothing Then
            lstListing.Clear()

            For iRow = 1 To iNewRow
                ' The index returned by AddItem addresses the new row's sub-columns.
                iRtn = lstListing.AddItem(asDataArray(1, iRow))
                For iCol = 2 To iCols - 1
                    lstListing.List(iRtn, iCol - 1).Text = asDataArray(iCol, iRow)
                Next
            Next iRow

            ' Selects the first row; with Resume Next still active, any failure here is ignored.
            lstListing.Selected(0) = True

            lstListing.RecalcHorizontalExtent()
        End If
        On Error GoTo 0

' Both labels fall through to the same cleanup, so every exit releases tSelect and the collection.
ExitProc:

PreExitNow:
        tSelect = Nothing
        c = Nothing
    End Sub

    ''' <summary>
    ''' Loads a patient's active payers, optionally for an encounter. With an encounter, it finds
    ''' the encounter's billable date and case id and the latest earlier billable encounter. With a
    ''' case id it lists that case's encounter_payer rows. Otherwise it lists the patient's own
    ''' dated payers plus the payers recorded on that earlier encounter. Rows are deduplicated and
    ''' shown as in LoadActiveInsForEncounter.
    ''' </summary>
    Public Sub LoadActiveIns(ByRef sPersonID As String, ByRef lstListing As Object, ByRef asDataArray(,) As String, ByRef vCurrentEncounterID As Object, ByRef bJustData As Boolean, ByVal bAllColumns As Boolean)
        '+++
        'This function performs a dataview for patient insurance information.
        '  This function will always fill all columns except the columns
        '  except the current active insurance.  The current active insurance
        '  is column 12 with a header of "C".
        '---
        Dim lRows As Integer
        Dim asTemp(,), asEncList(,) As String
        Dim tSelect As New MITAREXTransType

        Dim iCols As Short
        Dim iRtn As Short
        Dim iRow As Short
        Dim iCol As Short
        Dim iNewRow As Short
        Dim c As Collection
        Dim sActiveEncounterID As String
        Dim sActiveDate As String
        Dim sExtraWhere As String
        Dim sCasemgtCaseID As String

        sActiveEncounterID = String.Empty
        sActiveDate = String.Empty
        sExtraWhere = String.Empty
        sCasemgtCaseID = String.Empty

        ' Reads billable_timestamp and casemgt_case_id for the encounter in the current practice.
        If IsNothing(vCurrentEncounterID) = False Then

            With tSelect
                .Init()

                .Trans = "select"
                .Table = "patient_encounter"
                .Columns = "billable_timestamp, casemgt_case_id"

                .Where = "where practice_id = '" & gcMisc.PracticeID & _
                 "' and enc_id = '" & SqlEscape(CStr(vCurrentEncounterID)) & "'"

                .FormatCol(1) = CType(60, TransTypeFormat)
            End With
            iRtn = gcMisc.Process(gcODBC.DBLoadArray(tSelect, asEncList, iCols, lRows, Nothing))

            If lRows > 0 Then

                sActiveDate = Trim$(asEncList(1, 1))
                sCasemgtCaseID = Trim$(asEncList(2, 1))
                ' GetLastEncounter reuses lRows and asEncList ByRef, replacing the single-row
                ' lookup with this patient's billable encounters up to that timestamp, newest
                ' first. It receives the raw timestamp before it is formatted.
                iRtn = GetLastEncounter(lRows, sPersonID, sActiveDate, asEncList)

            End If
        End If


        ' Formatting happens only after the encounter lookup, so later string comparisons use
        ' YYYYMMDD.
        If sActiveDate <> vbNullString Then
            sActiveDate = VB6.Format(sActiveDate, "YYYYMMDD")
        End If

        ' iRtn = -1 gives True (-1) and And is bitwise here, so the test is nonzero only when the
        ' lookup succeeded and rows came back. For example, -1 And 3 gives 3 and runs the
        ' assignment.
        If iRtn = -1 And lRows Then
            sActiveEncounterID = Trim$(asEncList(1, 1))
        End If

        If IsNothing(vCurrentEncounterID) = False Then
            ' If the newest encounter is the current one, the second row (the previous encounter)
            ' is used instead, for example rows current, older1, older2 yield older1.
            If CStr(vCurrentEncounterID) = sActiveEncounterID And lRows >= 2 Then
                sActiveEncounterID = Trim$(asEncList(1, 2))
            End If
        End If


        ' A case id replaces all date logic: the case's encounter_payer rows are listed in COB
        ' order.
        If sCasemgtCaseID <> vbNullString Then

            tSelect.Init()

            tSelect.Trans = "Select"

            ' Left joins keep payer rows whose insured person or relationship row is missing;
            ' person_payer and payer_mstr are inner-joined through the WHERE text.
            tSelect.Table = "encounter_payer ep LEFT JOIN person per on per.person_id = ep.insured_person_id " & _
                    "LEFT JOIN person_relationship pr on pr.related_person_id = ep.person_id and pr.person_id = ep.insured_person_id, " & _
                    "person_payer pp, payer_mstr pm "

            tSelect.Columns = "pp.payer_id, pp.person_id, pp.person_payer_id, " & _
                              "pp.employer_id, 0, '', pp.payer_name, " & _
                              "per.first_name, per.last_name, " & _
                              "'Patient', 0, 'N', NULL, isnull(pp.default_payer_date,'') "

            If bAllColumns = True Then
                tSelect.Columns = tSelect.Columns & GetColumns(ColumnList.ngAllColumnsEncounterNoEmployer)
            End If


            tSelect.Where = "WHERE pp.person_payer_id = ep.person_payer_id and pp.payer_id = pm.payer_id "
            ' The case id is matched against ep.enc_id, so payers recorded under that id for this
            ' patient are returned.
            tSelect.Where = tSelect.Where & "AND ep.enc_id = '" & SqlEscape(sCasemgtCaseID) & "' AND ep.person_id = '" & SqlEscape(sPersonID) & "' "

            ' Only here is the order by COB rather than by columns 5 and 14.
            tSelect.OrderBy = "Order by ep.cob"
        Else

            ' Own payers must be active on the active date and have a default_payer_date on or
            ' before it; with the practice preference they must also be registered to the current
            ' practice.
            If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntPracticePayersInd, False) Then
                tSelect.Init()

                tSelect.Trans = "Select"
                tSelect.Table = "person_payer pp, person per, practice_mstr_files pmf, payer_mstr pm "
                tSelect.Columns = "pp.payer_id, pp.person_id, pp.person_payer_id, pp.employer_id, " & _
                                   "0, '', pp.payer_name, per.first_name, " & _
                                   "per.last_name, 'Patient', 0, 'Y', pp.def_cob, isnull(pp.default_payer_date,'') "

                If bAllColumns = True Then
                    tSelect.Columns = tSelect.Columns & GetColumns(ColumnList.ngAllColumnsNoEncounterNoEmployer)
                End If

                sExtraWhere = "WHERE (pp.person_id = '" & SqlEscape(sPersonID) & "') and "


                sExtraWhere = sExtraWhere & "(per.person_id = pp.person_id) and "
                sExtraWhere = sExtraWhere & "(pp.payer_id = pm.payer_id) and "
                ' GetDBIsBlankOrNull supplies the database-specific test, so an empty or null
                ' expiry date passes.
                sExtraWhere = sExtraWhere & "(pp.policy_exp_date > '" & SqlEscape(sActiveDate) & "' or " & gcODBC.GetDBIsBlankOrNull("pp.policy_exp_date") & ") and "
                sExtraWhere = sExtraWhere & "(pp.policy_eff_date < '" & SqlEscape(sActiveDate) & "' or " & gcODBC.GetDBIsBlankOrNull("pp.policy_eff_date") & ") and "
                ' A payer with no default_payer_date is left out of this branch entirely, whatever
                ' its policy dates.
                sExtraWhere = sExtraWhere & "(pp.default_payer_date <= '" & SqlEscape(sActiveDate) & "' and " & gcODBC.GetDBIsNotBlankOrNull("pp.default_payer_date") & " ) and (pp.active_ind = 'Y') "

                sExtraWhere = sExtraWhere & " and (pmf.practice_id = '" & gcMisc.PracticeID & "') and (pp.payer_id = pmf.mstr_file_id) and (pmf.mstr_file_type = 'PY') "


                ' lRows is nonzero only after a successful encounter lookup, so with no encounter
                ' no encounter branch is added. The earlier encounter's payers are then appended
                ' as the builder's two UNION branches.
                If lRows > 0 Then
                    sExtraWhere = sExtraWhere & "UNION "
                    sExtraWhere = sExtraWhere & LoadActiveEncInsWithPracticeAccess(sPersonID, sActiveDate, sActiveEncounterID, bAllColumns)
                End If

                tSelect.Where = sExtraWhere
                sExtraWhere = Nothing

                tSelect.FormatCol(8) = CType(17, TransTypeFormat)

                tSelect.OrderBy = "ORDER BY 5, 14 DESC"
            Else
                tSelect.Init()

                tSelect.Trans = "Select"
                ' Same query without the practice_mstr_files conditions, using the builder that
                ' does not check practice access.
                tSelect.Table = "person_payer pp, person per, payer_mstr pm "
                tSelect.Columns = "pp.payer_id, pp.person_id, pp.person_payer_id, pp.employer_id, " & _
                                   "0, '', pp.payer_name, per.first_name, " & _
                                   "per.last_name, 'Patient', 0, 'Y', pp.def_cob, isnull(pp.default_payer_date,'') "

                If bAllColumns = True Then
                    tSelect.Columns = tSelect.Columns & GetColumns(ColumnList.ngAllColumnsNoEncounterNoEmployer)
                End If

                sExtraWhere = "WHERE (pp.person_id = '" & SqlEscape(sPersonID) & "') and "


                sExtraWhere = sExtraWhere & "(per.person_id = pp.person_id) and "
                sExtraWhere = sExtraWhere & "(pp.payer_id = pm.payer_id) and "
                sExtraWhere = sExtraWhere & "(pp.policy_exp_date > '" & SqlEscape(sActiveDate) & "' or " & gcODBC.GetDBIsBlankOrNull("pp.policy_exp_date") & ") and "
                sExtraWhere = sExtraWhere & "(pp.policy_eff_date < '" & SqlEscape(sActiveDate) & "' or " & gcODBC.GetDBIsBlankOrNull("pp.policy_eff_date") & ") and "
                sExtraWhere = sExtraWhere & "(pp.default_payer_date <= '" & SqlEscape(sActiveDate) & "' and " & gcODBC.GetDBIsNotBlankOrNull("pp.default_payer_date") & " ) and (pp.active_ind = 'Y') "

                If lRows > 0 Then
                    sExtraWhere = sExtraWhere & "UNION "
                    sExtraWhere = sExtraWhere & LoadActiveEncIns(sPersonID, sActiveDate, sActiveEncounterID, bAllColumns)
                End If

                tSelect.Where = sExtraWhere

                sExtraWhere = Nothing

                tSelect.FormatCol(8) = CType(17, TransTypeFormat)

                tSelect.OrderBy = "ORDER BY 5, 14 DESC"
            End If
        End If

        ' Runs the chosen query; the steps below match LoadActiveInsForEncounter.
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(tSelect, asTemp, iCols, lRows, Nothing))

        If lRows < 1 Then GoTo ExitProc

        If iRtn <> -1 Then GoTo ExitProc
        On Error Resume Next

        iNewRow = 0
        ' As in the other loader, only this combination copies the last loaded column into
        ' asDataArray.
        If bJustData = True And bAllColumns = True Then
            iCols = iCols + 1
            ReDim asDataArray(iCols - 1, lRows)
        Else
            ReDim asDataArray(iCols - 1, lRows)
        End If

        c = New Collection

        For iRow = 1 To lRows
            ' Duplicate keys raise error 457 and are skipped, so the first row in sort order is
            ' kept.
            c.Add(Trim$(asTemp(1, iRow) & asTemp(2, iRow) & asTemp(3, iRow)), Trim$(asTemp(1, iRow) & asTemp(2, iRow) & asTemp(3, iRow)))
            If Err.Number <> 457 Then
                iNewRow = iNewRow + 1
                For iCol = 1 To iCols - 1
                    asDataArray(iCol, iNewRow) = Trim$(asTemp(iCol, iRow))
                Next

            End If
            Err.Clear()
        Next

        Do While c.Count() <> 0
            c.Remove(1)
        Loop

        c = Nothing

        ReDim Preserve asDataArray(iCols - 1, iNewRow)

        If bJustData = False And lstListing IsNot Nothing Then
            lstListing.Clear()

            For iRow = 1 To iNewRow
                ' The new row's index is taken from Listcount - 1 rather than from AddItem's
                ' return.
                lstListing.AddItem(asDataArray(1, iRow))
                For iCol = 2 To iCols - 1
                    lstListing.List(lstListing.Listcount - 1, iCol - 1).Text = asDataArray(iCol, iRow)
                Next
            Next iRow

            lstListing.Selected(0) = True

            lstListing.RecalcHorizontalExtent()
        End If
        On Error GoTo 0

ExitProc:

PreExitNow:
        tSelect = Nothing
        c = Nothing

    End Sub
    ''' <summary>
    ''' Loads the patient's encounters in the current practice, newest billable_timestamp first
    ''' (ties by enc_nbr descending), into asEncounter with columns enc_id, timestamp twice and
    ''' enc_nbr. An empty sEncounterDate removes the upper bound on the timestamp. The row count
    ''' comes back through lNumRows and the result of gcMisc.Process is returned.
    ''' </summary>
    Private Function GetLastEncounter(ByRef lNumRows As Integer, ByRef sPersonID As String, ByRef sEncounterDate As String, ByRef asEncounter(,) As String) As Short
        '+++
        'Get last encounter listing
        '---
        Dim tEncounter As New MITAREXTransType
        Dim sDate As String
        Dim iCols As Short
        Dim iRtn As Short

        ' The date is escaped, wrapped in quotes and given a trailing M before GetDBConvert turns
        ' it into a database datetime with the given pattern.
        sDate = "'" & SqlEscape(sEncounterDate) & "M'"

        With tEncounter
            .Init()

            .Trans = "select"
            .Table = "patient_encounter"
            .Columns = "enc_id,billable_timestamp,billable_timestamp,enc_nbr"

            ' Only the flag column changes with the source application; the ngSourceEPM and
            ' fallback branches build identical filters.
            If geSource = SourceApplication.ngSourceEPM Then
                If sEncounterDate = vbNullString Then
                    .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and person_id = '" & SqlEscape(sPersonID) & _
                    "' and billable_ind = 'Y'"
                Else
                    .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and person_id = '" & SqlEscape(sPersonID) & _
                    "' and billable_timestamp <= " & _
                    gcODBC.GetDBConvert(sDate, "datetime", _
                    "MM/DD/YYYY HH:MI:SS AM") & " and billable_ind = 'Y'"
                End If
            ElseIf geSource = SourceApplication.ngSourceOptik Then
                If sEncounterDate = vbNullString Then
                    .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and person_id = '" & SqlEscape(sPersonID) & "' and optical_ind = 'Y'"
                Else
                    .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and person_id = '" & SqlEscape(sPersonID) & _
                    "' and billable_timestamp <= " & _
                    gcODBC.GetDBConvert(sDate, "datetime", _
                    "MM/DD/YYYY HH:MI:SS AM") & " and optical_ind = 'Y'"
                End If
            Else
                If sEncounterDate = vbNullString Then
                    .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and person_id = '" & SqlEscape(sPersonID) & _
                    "' and billable_ind = 'Y'"
                Else
                    .Where = "where practice_id = '" & gcMisc.PracticeID & _
                    "' and person_id = '" & SqlEscape(sPersonID) & _
                    "' and billable_timestamp <= " & _
                    gcODBC.GetDBConvert(sDate, "datetime", _
                    "MM/DD/YYYY HH:MI:SS AM") & " and billable_ind = 'Y'"
                End If
            End If

            ' Column 2 is the timestamp and column 4 enc_nbr, so row 1 is the latest encounter at
            ' or before the date.
            .OrderBy = "order by 2 DESC, 4 DESC"
            .MaxRecords = -2
        End With

        ' asEncounter and lNumRows are replaced even when the caller passed earlier lookup results
        ' in them.
        iRtn = gcMisc.Process(gcODBC.DBLoadArray(tEncounter, asEncounter, iCols, lNumRows, Nothing))

        GetLastEncounter = iRtn
    End Function

#Region "Encounter Insurance"

    ''' <summary>
    ''' Hands the shared misc, ODBC, playbook and event-settings objects to a late-bound object
    ''' through its MM properties, using whatever the globals hold at call time.
    ''' </summary>
    Public Sub InitPass(ByRef oTmp As Object)
        ' An object lacking one of these properties still receives the others, because each failed
        ' assignment is skipped.
        On Error Resume Next

        With oTmp
            .MMMisc = gcMisc
            .MMODBC = gcODBC
            .MMPlaybook = gcPlaybook
            .MMEventsSettings = gcEventsSettings
        End With
        On Error GoTo 0

    End Sub


#End Region

End Module
