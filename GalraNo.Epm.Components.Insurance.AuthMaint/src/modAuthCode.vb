Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook

''' <summary>
''' The globals below carry the current patient, payer and encounter context. Several routines read
''' them in place of parameters. GetNbrAuthCodeUsed, GetNbrUnitsUsed and GetMaxAmountUsed overwrite
''' gsPersonPayerID, and GetNbrUnitsUsed also sets gbReferralFlag, so call order matters.
''' </summary>
Module modAuthCode
    Public Const ngModeNew As Short = 1
    Public Const ngModeOpen As Short = 2

    Public gbEncAuthSave As Boolean = False
    Public gsAuthCode As String
    Public gsAuthCodeID As String
    Public gsPersonID As String
    Public gsInsuredPersonID As String
    Public gsPayerID As String
    Public gsPersonPayerID As String
    Public gbReferralFlag As Boolean
    Public gsEncounterID As String
    Public gsProviderID As String
    Public gbReturnAllAuthCodes As Boolean
    Public gbEncounterChargesExist As Boolean
    Public gsChargeID As String
    Public gsCOBAuthRef As String

    ''' <summary>
    ''' Counts how often this authorization or referral was used for the current patient and person
    ''' payer. The count is of billable encounters, or of charge rows when mAuthMode is 0 on the
    ''' charges path. Returns 0 when context is missing, nothing matches, or an error is reported.
    ''' </summary>
    Public Function GetNbrAuthCodeUsed(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sAuthCode As String, ByVal sAuthCodeId As String, ByVal bReferralMode As Boolean, Optional ByVal PersonPayer_ID As String = "", Optional ByVal bEncounterChargesExist As Boolean = False, Optional ByVal sPayerSetup As String = "", Optional ByVal bEncMode As Boolean = False, Optional ByVal mAuthMode As Short = 0, Optional ByVal bAuthRefSave As Boolean = False) As Short 'VSS STAR #12181 Changed the datatype to IDs
        On Error GoTo lGetNbrAuthCodeUsed_Error

        Dim iCnt As Short
        Dim iRetVal As Short
        Dim iLastRow As Integer
        Dim aResultSet(,) As String
        Dim oTrans As MITAREXTransType
        Dim iFound As Short

        oTrans = New MITAREXTransType
        iFound = 0

        ' gsPersonPayerID is tested before PersonPayer_ID is applied, so the argument cannot stand
        ' in for an empty global. Any missing key returns 0, the same result as no usage.
        If String.IsNullOrEmpty(gsPersonID) OrElse String.IsNullOrEmpty(gsInsuredPersonID) Then
        ElseIf String.IsNullOrEmpty(gsPersonPayerID) Then
        ElseIf String.IsNullOrEmpty(sAuthCodeId) Then
        Else

            ' A non-empty PersonPayer_ID replaces the shared gsPersonPayerID for this and later
            ' calls.
            If PersonPayer_ID <> String.Empty Then
                gsPersonPayerID = PersonPayer_ID
            End If

            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "SELECT"

                ' Without payer setup, or in encounter mode, usage is counted from the number
                ' stored on encounter_payer. Otherwise it comes from the cob auth fields on
                ' charges.
                If String.IsNullOrEmpty(sPayerSetup) Then
                    .Table = "encounter_payer ep, patient_encounter pe"
                    If bReferralMode Then
                        .Columns = "COUNT(ep.referral_nbr)"
                        'VSS STAR #8741 Patient_date column is removed from the table	'As part of the existing purchased module code.
                        .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND ep.referral_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "' AND ep.referral_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND pe.billable_ind = 'Y'"
                    Else
                        .Columns = "COUNT(ep.precert_nbr)"
                        'VSS STAR #8741 Patient_date column is removed from the table	'As part of the existing purchased module code.
                        .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND ep.precert_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "' AND ep.auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND pe.billable_ind = 'Y'"
                    End If
                ElseIf Not String.IsNullOrEmpty(sPayerSetup) Then
                    If bEncMode = True Then
                        .Table = "encounter_payer ep, patient_encounter pe"
                        'VSS STAR #10163 ' For Encounter Auth Save button in authorization grid, added parameter SourceType
                        If bReferralMode Then
                            .Columns = "COUNT(ep.referral_nbr)"
                            'VSS STAR #8741 Patient_date column is removed from the table	'As part of the existing purchased module code.
                            .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND ep.referral_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "' AND ep.referral_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND pe.billable_ind = 'Y'"
                        Else
                            .Columns = "COUNT(ep.precert_nbr)"
                            'VSS STAR #8741 Patient_date column is removed from the table	'As part of the existing purchased module code.
                            .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND ep.precert_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "' AND ep.auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND pe.billable_ind = 'Y'"
                        End If
                    ElseIf bEncMode = False Then
                        .Table = "encounter_payer ep, patient_encounter pe, charges c"
                        'VSS STAR #8741 Patient_date column is removed from the table	'HSS# 933 When encounter is saved, Replace Nx451 with GalraNo.Epm.Components.Insurance.AuthMaint.AuthCode
                        If mAuthMode > 0 Then
                            If bReferralMode Then
                                .Columns = "COUNT(Distinct c.source_id)"
                                ' ep.cob holds one value per row, so both OR groups resolve to the
                                ' same slot: cob = 2 checks cob2_ref_code and cob2_ref_code_id
                                ' together. COUNT(Distinct c.source_id) counts each encounter
                                ' once, however many charges it has.
                                .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "')) AND ((ep.cob = 1 AND c.cob1_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')) AND pe.billable_ind = 'Y' "
                                If bAuthRefSave = True Then 'HSS# 21876 When Encounter is being saved, skip deleting COB's from this current encounter
                                    ' Leaves out charges of gsEncounterID, so the encounter being
                                    ' saved is not counted against its own referral.
                                    .Where = .Where & " AND c.source_id <> '" & oODBC.DBCheckSingleQuotes(gsEncounterID) & "' "
                                End If
                            Else
                                .Columns = "COUNT(Distinct c.source_id)"
                                .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "')) AND ((ep.cob = 1 AND c.cob1_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')) AND pe.billable_ind = 'Y' "
                                If bAuthRefSave = True Then 'HSS# 21876 When Encounter is being saved, skip deleting COB's from this current encounter
                                    .Where = .Where & " AND c.source_id <> '" & oODBC.DBCheckSingleQuotes(gsEncounterID) & "' "
                                End If
                            End If
                        Else
                            If bReferralMode Then
                                .Columns = "COUNT(1)"
                                .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "')) AND ((ep.cob = 1 AND c.cob1_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')) AND pe.billable_ind = 'Y'"
                            Else
                                .Columns = "COUNT(1) "
                                ' GROUP BY returns one row per distinct set of cob auth ids, and
                                ' only the first row's count is read below.
                                .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ep.enc_id = pe.enc_id AND c.source_id = pe.enc_id AND ((ep.cob = 1 AND c.cob1_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "')) AND ((ep.cob = 1 AND c.cob1_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "')) AND pe.billable_ind = 'Y' GROUP BY c.cob1_auth_code_id, c.cob2_auth_code_id, c.cob3_auth_code_id"
                            End If
                        End If
                    End If
                End If
            End With


            iRetVal = oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing)

            If iCnt < 1 Then
                iFound = 0
            Else
                ' A count above 32767 overflows CShort. The handler reports it and the function
                ' returns 0.
                iFound = CShort(Trim(aResultSet(1, 1)))
            End If
        End If
        'Cleanup
        'UPGRADE_NOTE: Object aResultSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet = Nothing
        'UPGRADE_NOTE: Object oTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oTrans = Nothing 'VSS STAR #8741 Not required 
        'STAR #8741-This one is needed for Auth0 CR.
        bAuthRefSave = Nothing
        GetNbrAuthCodeUsed = iFound
        Exit Function

lGetNbrAuthCodeUsed_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "GetNbrAuthCodeUsed")

    End Function

    ''' <summary>
    ''' Counts open appointments under the case tied to this authorization or referral. An
    ''' appointment counts only if it is not yet linked to an encounter, not cancelled or deleted,
    ''' and not of type 'D'. Returns the row count, or 0 on no rows or a reported error.
    ''' </summary>
    Public Function GetNbrAuthCodePendingAppts(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sAuthCodeId As String, ByVal bReferralMode As Boolean) As Integer
        Dim aResultSet(,) As String
        Dim iRetVal As Short
        Dim iLastRow As Integer
        Dim iCnt As Short
        Dim iFound As Integer
        Dim oTrans As MITAREXTransType

        'VSS STAR #8741 Fields like Import_id, claim_lib_id and claim_precert_id is not required for this fucntionalty
        On Error GoTo lGetNbrAuthCodePendingAppts_Error

        iFound = 0

        oTrans = New MITAREXTransType
        With oTrans
            .Init()
            .Trans = "select"
            .Table = "appointments a, patient_case pc"
            .Columns = "a.appt_id"
            If bReferralMode Then
                'VSS STAR #8741 Removed the Pat_case_mstr reference table
                .Where = "where   pc.referral_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' "
            Else
                'VSS STAR #8741 Removed the Pat_case_mstr reference table
                .Where = "where   pc.auth_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' "
            End If

            ' Both branch clauses end in a space, so this part can start with 'and'. Keep that
            ' space if the branch clauses change.
            .Where = .Where & "and     a.casemgt_case_id = pc.casemgt_case_id and     a.enc_id is null and a.practice_id = '" & oMisc.PracticeID & "' and a.appt_type <> 'D' and a.cancel_ind = 'N' and a.delete_ind = 'N' "
        End With

        iRetVal = oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing)

        If iCnt < 1 Then
            iFound = 0
        Else
            iFound = iCnt
        End If
        'Cleanup
        'UPGRADE_NOTE: Object aResultSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet = Nothing
        'UPGRADE_NOTE: Object oTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oTrans = Nothing
        GetNbrAuthCodePendingAppts = iFound
        Exit Function

lGetNbrAuthCodePendingAppts_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "GetNbrAuthCodePendingAppts")

    End Function

    ''' <summary>
    ''' Deletes the authorization and its CPT4 and ICD9 rows for the current practice in one
    ''' DBExecManyTS batch, then notifies other screens. The ids are passed in, not taken from
    ''' module globals.
    ''' </summary>
    Public Sub DeleteAuthCode(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal sAuthCodeId As String, ByVal oCaller As Object, ByVal sPersonID As String, ByVal sInsuredPersonID As String, ByVal sPayerID As String, ByVal sPersonPayerID As String)

        Dim aAry(3) As MITAREXTransTSType 'VSS STAR #10766 Integer to short, Renamed variable
        Dim iRetVal As Short
        On Error GoTo lDeleteAuthCode_Error

        ' Slots 1 to 3 are filled and slot 0 stays Nothing, the same 1-based layout as the batch
        ' in DeleteAuthCodeIDfromEP.
        aAry(1) = New MITAREXTransTSType
        aAry(2) = New MITAREXTransTSType
        aAry(3) = New MITAREXTransTSType

        With aAry(1)
            .Sql = "DELETE FROM authorizations WHERE auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND practice_id = '" & oMisc.PracticeID & "'"
        End With

        With aAry(2)
            .Sql = "DELETE FROM auth_cpt4 WHERE auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND practice_id = '" & oMisc.PracticeID & "'"
        End With

        With aAry(3)
            .Sql = "DELETE FROM auth_icd9 WHERE auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND practice_id = '" & oMisc.PracticeID & "'"
        End With
        iRetVal = oMisc.Process(oODBC.DBExecManyTS(aAry, False, False))
        ' INS_AuthCodeChange is posted only when Process returns -1. On any other result, or a
        ' reported error, other screens are not told.
        If iRetVal = -1 Then
            oPlaybook.MMPostMessage(QBCalls.mmWRAuthAuthNbrChange, oCaller, sPersonID, sInsuredPersonID, sPayerID, sPersonPayerID)
        End If

lDeleteAuthCode_Resume:
        aAry = Nothing
        Exit Sub

lDeleteAuthCode_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "DeleteAuthCode")
        GoTo lDeleteAuthCode_Resume

    End Sub

    ''' <summary>
    ''' Unlinks the authorization or referral from this person's encounter_payer rows and charges
    ''' without deleting it. The encounter_payer rows must match practice, person, insured person,
    ''' payer and person payer.
    ''' </summary>
    Public Sub DeleteAuthCodeIDfromEP(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal sAuthCodeId As String, ByVal oCaller As Object, ByVal sPersonID As String, ByVal sInsuredPersonID As String, ByVal sPayerID As String, ByVal sPersonPayerID As String)

        Dim aAry() As MITAREXTransTSType 'VSS STAR #10766 Unresolved the object initialization.

        Dim oTrans As New MITAREXTransType() 'VSS STAR #10766 Ambiguous type declaration ==' MITAREXTransType()'
        On Error GoTo lDeleteAuthCodeID_Error

        Dim iRetVal As Short
        Dim aVars() As Object = Nothing

        With oTrans
            .Init()
            .Trans = "UPDATE"
            .Table = "encounter_payer"

            ' This reads the module flag gbReferralFlag, not a parameter, so the caller must set
            ' it first. GetNbrUnitsUsed sets it as a side effect.
            If gbReferralFlag Then
                .VarColumns = "referral_id, use_rem_enc_ref_ind, referral_nbr"
                .Where = "WHERE referral_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND practice_id = '" & oMisc.PracticeID & "' AND insured_person_id = '" & oODBC.DBCheckSingleQuotes(sInsuredPersonID) & "' AND person_id = '" & oODBC.DBCheckSingleQuotes(sPersonID) & "' AND payer_id = '" & oODBC.DBCheckSingleQuotes(sPayerID) & "' AND person_payer_id = '" & oODBC.DBCheckSingleQuotes(sPersonPayerID) & "'"
            Else
                .VarColumns = "auth_code_id, use_rem_enc_auth_ind, precert_nbr"
                .Where = "WHERE auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' AND practice_id = '" & oMisc.PracticeID & "' AND insured_person_id = '" & oODBC.DBCheckSingleQuotes(sInsuredPersonID) & "' AND person_id = '" & oODBC.DBCheckSingleQuotes(sPersonID) & "' AND payer_id = '" & oODBC.DBCheckSingleQuotes(sPayerID) & "' AND person_payer_id = '" & oODBC.DBCheckSingleQuotes(sPersonPayerID) & "'"
            End If

            ' Vars follow the VarColumns order. Slot 1 is the id and slot 3 the number, both
            ' written as DB null; slot 2 is the use_rem_enc flag, set to 'N'.
            .Vars(1) = String.Empty
            .VarFormat(1) = TransTypeFormat.mmFormatBlanktoNull

            .Vars(2) = "N"

            .Vars(3) = String.Empty
            .VarFormat(3) = TransTypeFormat.mmFormatBlanktoNull
            .Signature = -2
            .GenSQL = True
        End With

        iRetVal = oMisc.Process(oODBC.DBTransSingle(aVars, oTrans, Nothing))

        'update the charges table
        ReDim aAry(2)

        aAry(1) = New MITAREXTransTSType
        ' Copy oTrans.Sql now, because the charges update below overwrites oTrans.Sql. Moving this
        ' copy below it would run the charges update twice and lose the encounter_payer update.
        aAry(1).Sql = oTrans.Sql

        aAry(2) = New MITAREXTransTSType
        If gbReferralFlag Then
            With oTrans
                ' Each cobN pair is cleared only where its own id column equals this referral, and
                ' the ELSE keeps every other slot as it was. For example, if cob1_ref_code_id
                ' matches and cob2_ref_code_id holds another id, only cob1_ref_code_id and
                ' cob1_ref_code become NULL. The code columns test the id column, so this relies
                ' on SET expressions reading the row as it was before the update, as standard SQL
                ' does.
                .Sql = "UPDATE Charges SET cob1_ref_code_id = CASE WHEN cob1_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob1_ref_code_id END, cob1_ref_code = CASE WHEN cob1_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob1_ref_code END, cob2_ref_code_id = CASE WHEN cob2_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob2_ref_code_id END,  cob2_ref_code = CASE WHEN cob2_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob2_ref_code END, cob3_ref_code_id = CASE WHEN cob3_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob3_ref_code_id END, cob3_ref_code = CASE WHEN cob3_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob3_ref_code END   where practice_id = '" & oMisc.PracticeID & "' AND person_id = '" & oODBC.DBCheckSingleQuotes(sPersonID) & "'"
            End With
        Else
            With oTrans
                ' Same slot-by-slot clearing for authorization columns. The scope is every charge
                ' of this person in the practice, not only charges under sPersonPayerID.
                .Sql = "UPDATE Charges SET cob1_auth_code_id = CASE WHEN cob1_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob1_auth_code_id END, cob1_auth_code = CASE WHEN cob1_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob1_auth_code END, cob2_auth_code_id = CASE WHEN cob2_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob2_auth_code_id END,  cob2_auth_code = CASE WHEN cob2_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob2_auth_code END, cob3_auth_code_id = CASE WHEN cob3_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob3_auth_code_id END, cob3_auth_code = CASE WHEN cob3_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeId) & "' THEN NULL ELSE cob3_auth_code END   where practice_id = '" & oMisc.PracticeID & "' AND person_id = '" & oODBC.DBCheckSingleQuotes(sPersonID) & "'"
            End With
        End If

        aAry(2).Sql = oTrans.Sql
        ' iRetVal from DBTransSingle is overwritten here, so only this batch result decides
        ' whether other screens are told.
        iRetVal = oMisc.Process(oODBC.DBExecManyTS(aAry, False, False))

        If iRetVal = -1 Then
            oPlaybook.MMPostMessage(QBCalls.mmWRAuthAuthNbrChange, oCaller, sPersonID, sInsuredPersonID, sPayerID, sPersonPayerID)
        End If
lDeleteAuthCodeID_Resume:
        'UPGRADE_NOTE: Object aVars may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aVars = Nothing
        'UPGRADE_NOTE: Object oTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oTrans = Nothing
        Exit Sub

lDeleteAuthCodeID_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "DeleteAuthCodeID")
        GoTo lDeleteAuthCodeID_Resume

    End Sub

    Public Function FormLoaded(ByRef sFormName As String) As Boolean


    End Function

    ''' <summary>
    ''' Sums charged quantity for the CPT4 range and rendering provider under this authorization or
    ''' referral. The result is capped at iUnits unless gbEncAuthSave or bAlertMsg is True. Reads
    ''' gsPersonID, gsInsuredPersonID, gsPayerID and gsEncounterID.
    ''' </summary>
    Public Function GetNbrUnitsUsed(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sFromCPT4 As String, ByVal sThruCPT4 As String, ByVal sRenderingID As String, ByVal iUnits As Short, ByVal sAuthCode As String, Optional ByVal PersonPayer_ID As String = "", Optional ByVal sAuthCodeID As String = "", Optional ByVal bReferralFlag As Boolean = False, Optional ByVal bAlertMsg As Boolean = False) As Short
        Dim aResultSet(,) As String
        Dim aResultSet2(,) As String
        Dim iCnt3 As Short
        Dim aiResultSet4(,) As String
        Dim iCnt4 As Short
        Dim iLastRow4 As Integer
        Dim iRetVal As Short
        Dim iLastRow As Integer
        Dim iLastRow2 As Integer
        Dim iCnt As Integer
        Dim iCnt2 As Integer
        Dim iCnt2A As Integer
        Dim iFound As Short
        Dim iCnt3A As Integer
        Dim sPayerSetup As String
        Dim sClause As String
        Dim oTrans As MITAREXTransType
        On Error GoTo lGetNbrUnitsUsed_Error

        iFound = 0

        ' Person, insured person, and a person payer from either the global or the argument are
        ' all required. Without them nothing is counted and 0 is returned.
        If _
            gsPersonID = (vbNullString) Or gsInsuredPersonID = (vbNullString) Or (gsPersonPayerID = (vbNullString) And PersonPayer_ID = (vbNullString)) _
                       Then
        Else

            ' An empty upper bound makes the range a single code.
            If sThruCPT4 = (vbNullString) Then
                sThruCPT4 = sFromCPT4
            End If

            ' Stores the flag in the module variable. DeleteAuthCodeIDfromEP reads gbReferralFlag
            ' later, so this call changes which columns that routine clears.
            gbReferralFlag = bReferralFlag

            ' Overwrites the shared gsPersonPayerID, and later calls in this module then use the
            ' new value.
            If PersonPayer_ID <> String.Empty Then
                gsPersonPayerID = PersonPayer_ID
            End If

            ' gsPayerID, when set, takes precedence over the encounter lookup. Only emptiness of
            ' the result is tested: empty selects the encounter_payer path, anything else the
            ' charges path.
            sPayerSetup = AltClmSendAuthRefPayerSetup(oMisc, oODBC, gsPersonPayerID, gsEncounterID, gsPayerID) 'VSS STAR #6177 Added parameter PayerID for calculating the Insurence

            oTrans = New MITAREXTransType

            If String.IsNullOrEmpty(sPayerSetup) Then
                sClause = String.Empty

                ' The no-setup path finds encounters by the number on encounter_payer.
                ' sAuthCodeID, when given, narrows the match to that id.
                If gbReferralFlag = False Then
                    sClause = "where practice_id = '" & oMisc.PracticeID & "' and person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' and precert_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "'"
                    'Start HSS# 21990 -When the PayerSetup is off but encounter has authorization number then the auth grid should display the used unit in the cob place.
                    If bAlertMsg = False Then 'start HSS# 21990 - disable the person_payer_id in the 'WHERE' condition to get the cob details when move from one payer to another
                        sClause = sClause & " and person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "'"
                    End If
                    'End HSS# 21990
                    If Not String.IsNullOrEmpty(sAuthCodeID) Then
                        sClause = sClause & " and auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "'"
                    End If
                ElseIf gbReferralFlag = True Then
                    sClause = "where practice_id = '" & oMisc.PracticeID & "' and person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' and referral_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "'"
                    'Start HSS# 21990 -When the PayerSetup is off but encounter has authorization number then the auth grid should display the used unit in the cob place.
                    If bAlertMsg = False Then
                        sClause = sClause & " and person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "'"
                    End If
                    'End HSS# 21990
                    If Not String.IsNullOrEmpty(sAuthCodeID) Then
                        sClause = sClause & " and referral_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "'"
                    End If
                End If

                If sClause = String.Empty Then
                    iCnt = 0
                Else
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "encounter_payer"
                        .Columns = "enc_id"
                        .Where = sClause
                    End With

                    iRetVal = oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing)
                End If

                If iCnt < 1 Then
                Else
                    If Not String.IsNullOrEmpty(sAuthCodeID) Then
                        With oTrans
                            .Init()
                            .Trans = "select"
                            .Table = "auth_icd9"
                            .Columns = "from_icd9_code_id, to_icd9_code_id"
                            .Where = " where auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "'"
                        End With

                        iRetVal = oODBC.DBLoadArray(oTrans, aiResultSet4, iLastRow4, iCnt4, Nothing)
                    End If
                    iFound = 0

                    For iCnt2 = 1 To iCnt

                        With oTrans
                            .Init()
                            .Trans = "select"
                            .Table = "charges"
                            .Columns = "cpt4_code_id, rendering_id, quantity, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4"
                            .Where = "where practice_id = '" & oMisc.PracticeID & "' and person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' and  source_id = '" & oODBC.DBCheckSingleQuotes(aResultSet(1, iCnt2)) & "'"
                        End With

                        iRetVal = oODBC.DBLoadArray(oTrans, aResultSet2, iLastRow2, iCnt2A, Nothing)

                        For iCnt3 = 1 To iCnt2A

                            ' And binds tighter than Or, so a blank sRenderingID counts every
                            ' charge of the encounter, whatever its CPT4 code. Otherwise the code
                            ' must lie in sFromCPT4..sThruCPT4 and rendering_id must equal
                            ' sRenderingID. Codes compare as text, so '99213' lies between '99201'
                            ' and '99215'.
                            If (aResultSet2(1, iCnt3) >= sFromCPT4 And aResultSet2(1, iCnt3) <= sThruCPT4 And aResultSet2(2, iCnt3) = sRenderingID) Or (Trim(sRenderingID) = (vbNullString)) Then
                                'Code to check for diagnosis code 
                                If iCnt4 > 0 Then
                                    For iCnt3A = 1 To iCnt4
                                        ' A charge counts if any of its four diagnosis columns
                                        ' lies inside any from..to range of the authorization. And
                                        ' binds tighter than Or, so each column is tested as its
                                        ' own pair. Exit For stops at the first hit, so one charge
                                        ' adds its quantity once even when several ranges match.
                                        If (aResultSet2(4, iCnt3) >= aiResultSet4(1, iCnt3A) And _
                                           aResultSet2(4, iCnt3) <= aiResultSet4(2, iCnt3A)) Or _
                                           aResultSet2(5, iCnt3) >= aiResultSet4(1, iCnt3A) And _
                                           aResultSet2(5, iCnt3) <= aiResultSet4(2, iCnt3A) Or _
                                           aResultSet2(6, iCnt3) >= aiResultSet4(1, iCnt3A) And _
                                           aResultSet2(6, iCnt3) <= aiResultSet4(2, iCnt3A) Or _
                                           aResultSet2(7, iCnt3) >= aiResultSet4(1, iCnt3A) And _
                                           aResultSet2(7, iCnt3) <= aiResultSet4(2, iCnt3A) Then
                                            ' Quantities are summed as Short. A total above 32767
                                            ' raises an overflow, the handler reports it, and the
                                            ' function returns 0.
                                            iFound = iFound + CShort(aResultSet2(3, iCnt3))
                                            Exit For
                                        End If
                                    Next iCnt3A
                                Else
                                    iFound = iFound + CShort(aResultSet2(3, iCnt3))
                                End If
                            End If
                        Next iCnt3
                    Next iCnt2
                End If

                If gbEncAuthSave = True Or bAlertMsg = True Then
                    'When using Auth Unit grid, display the total units charged regardless of what the authorized units remaining is calculated to be.
                    'Get the total charged units regardless if the CPT or Units set on the charge is greater than the units column on the auth.
                    GetNbrUnitsUsed = iFound
                    'VSS STAR #6177 'When not using Auth Unit grid (encounter_payer_auth_cpt4_and_diag_Mode = false), then check to see if the total units calculated exceeds the units from the auth.  If so, display what the total units are remaining based on the auth. units column, else display the total units if they are equal to or less then the total units for the auth.
                ElseIf iFound > iUnits Then
                    ' For example, 12 units charged with iUnits = 10 gives 10 here, but 12 when
                    ' gbEncAuthSave or bAlertMsg is True.
                    GetNbrUnitsUsed = iUnits
                Else
                    GetNbrUnitsUsed = iFound
                End If
            Else
                ' In this path nothing is counted without sAuthCodeID. iCnt stays 0, the loop
                ' below does not run, and the result is 0.
                If Not String.IsNullOrEmpty(sAuthCodeID) Then
                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "encounter_payer ep, patient_encounter pe, charges c"
                        ' Finds distinct encounters whose charges carry both this number and this
                        ' id in the slot chosen by ep.cob.
                        If gbReferralFlag Then
                            .Columns = "distinct c.source_id"
                            .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.enc_id = pe.enc_id AND c.source_id = pe.enc_id AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ((ep.cob = 1 AND c.cob1_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_ref_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "')) AND ((ep.cob = 1 AND c.cob1_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')) AND pe.billable_ind = 'Y'"
                        Else
                            .Columns = "distinct c.source_id"
                            .Where = "WHERE ep.practice_id = '" & oMisc.PracticeID & "' AND ep.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' AND ep.enc_id = pe.enc_id AND c.source_id = pe.enc_id AND ep.person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' AND ((ep.cob = 1 AND c.cob1_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 2 AND c.cob2_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "') OR (ep.cob = 3 AND c.cob3_auth_code = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "')) AND ((ep.cob = 1 AND c.cob1_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')) AND pe.billable_ind = 'Y'"
                        End If
                    End With

                    iRetVal = oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing)
                End If

                iFound = 0

                For iCnt2 = 1 To iCnt
                    If Not String.IsNullOrEmpty(sAuthCodeID) Then
                        With oTrans
                            .Init()
                            .Trans = "select"
                            .Table = "charges c, encounter_payer ep"
                            .Columns = "cpt4_code_id, rendering_id, quantity, ep.cob"
                            .Where = "where c.practice_id = '" & oMisc.PracticeID & "' and c.person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' and  source_id = '" & oODBC.DBCheckSingleQuotes(aResultSet(1, iCnt2)) & "' and c.source_id = ep.enc_id"
                            ' With bAlertMsg the cob slot filter is left out, so every charge of a
                            ' listed encounter counts, not only those tied to this authorization.
                            If bAlertMsg = False Then
                                If gbReferralFlag Then
                                    .Where = .Where & " and ((ep.cob = 1 AND c.cob1_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_ref_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "'))"
                                Else
                                    .Where = .Where & " and ((ep.cob = 1 AND c.cob1_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 2 AND c.cob2_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "')  OR (ep.cob = 3 AND c.cob3_auth_code_id = '" & oODBC.DBCheckSingleQuotes(sAuthCodeID) & "'))"
                                End If
                            Else
                                .Where = .Where & " and ep.cob = (select min(cob) from encounter_payer where enc_id = c.source_id)"
                            End If
                        End With

                        iRetVal = oODBC.DBLoadArray(oTrans, aResultSet2, iLastRow2, iCnt2A, Nothing)

                    End If

                    For iCnt3 = 1 To iCnt2A
                        If (aResultSet2(1, iCnt3) >= sFromCPT4 And aResultSet2(1, iCnt3) <= sThruCPT4 And aResultSet2(2, iCnt3) = sRenderingID) Or (Trim(sRenderingID) = (vbNullString)) Then
                            iFound = iFound + CShort(aResultSet2(3, iCnt3))
                        End If
                    Next iCnt3
                Next iCnt2

                If gbEncAuthSave = True Or bAlertMsg = True Then
                    'When using Auth Unit grid, display the total units charged regardless of what the authorized units remaining is calculated to be.
                    'Get the total charged units regardless if the CPT or Units set on the charge is greater than the units column on the auth.
                    GetNbrUnitsUsed = iFound
                    'VSS STAR #6177 'When not using Auth Unit grid (encounter_payer_auth_cpt4_and_diag_Mode = false), then check to see if the total units calculated exceeds the units from the auth.  If so, display what the total units are remaining based on the auth. units column, else display the total units if they are equal to or less then the total units for the auth.
                ElseIf iFound > iUnits Then
                    ' Same cap as the no-setup path: 12 units charged with iUnits = 10 gives 10.
                    GetNbrUnitsUsed = iUnits
                Else
                    GetNbrUnitsUsed = iFound
                End If

            End If
        End If

lGetNbrUnitsUsed_Resume:
        'UPGRADE_NOTE: Object aResultSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet = Nothing
        'UPGRADE_NOTE: Object aResultSet2 may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet2 = Nothing
        'UPGRADE_NOTE: Object oTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oTrans = Nothing
        Exit Function

lGetNbrUnitsUsed_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "GetNbrUnitsUsed")

    End Function

    ''' <summary>
    ''' Sums amt of charges on encounters whose precert_nbr equals sAuthCode, for the current
    ''' patient and person payer, and caps the total at iAmount. Matching is by number only, never
    ''' by referral or id. Returns 0 when context is missing, no encounter matches, or an error is
    ''' reported.
    ''' </summary>
    Public Function GetMaxAmountUsed(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sFromCPT4 As String, ByVal sThruCPT4 As String, ByVal sRenderingID As String, ByVal iAmount As Short, ByVal sAuthCode As String, Optional ByVal PersonPayer_ID As String = "") As Double
        Dim aResultSet(,) As String
        Dim aResultSet2(,) As String
        Dim iRetVal As Short
        Dim iLastRow As Integer
        Dim iLastRow2 As Integer
        Dim iCnt As Integer
        Dim iCnt2 As Integer
        Dim fFound As Double
        Dim iCnt3 As Integer
        Dim iCnt2A As Integer
        Dim oTrans As MITAREXTransType
        On Error GoTo lGetMaxAmountUsed_Error

        fFound = 0

        If _
            gsPersonID = (vbNullString) Or gsInsuredPersonID = (vbNullString) Or (gsPersonPayerID = (vbNullString) And PersonPayer_ID = (vbNullString)) _
                       Then
        Else

            If sThruCPT4 = (vbNullString) Then
                sThruCPT4 = sFromCPT4
            End If

            If PersonPayer_ID <> String.Empty Then
                gsPersonPayerID = PersonPayer_ID
            End If

            oTrans = New MITAREXTransType
            With oTrans
                .Init()
                .Trans = "select"
                .Table = "encounter_payer"
                .Columns = "enc_id"
                .Where = "where practice_id = '" & oMisc.PracticeID & "' and person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' and  person_payer_id = '" & oODBC.DBCheckSingleQuotes(gsPersonPayerID) & "' and precert_nbr = '" & oODBC.DBCheckSingleQuotes(sAuthCode) & "'"
            End With

            iRetVal = oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing)
            If iCnt < 1 Then
            Else
                fFound = 0
                For iCnt2 = 1 To iCnt

                    With oTrans
                        .Init()
                        .Trans = "select"
                        .Table = "charges"
                        .Columns = "cpt4_code_id, rendering_id, amt"
                        .Where = "where practice_id = '" & oMisc.PracticeID & "' and person_id = '" & oODBC.DBCheckSingleQuotes(gsPersonID) & "' and  source_id = '" & oODBC.DBCheckSingleQuotes(aResultSet(1, iCnt2)) & "'"
                    End With

                    iRetVal = oODBC.DBLoadArray(oTrans, aResultSet2, iLastRow2, iCnt2A, Nothing)

                    For iCnt3 = 1 To iCnt2A
                        If (aResultSet2(1, iCnt3) >= sFromCPT4 And aResultSet2(1, iCnt3) <= sThruCPT4 And aResultSet2(2, iCnt3) = sRenderingID) Or (Trim(sRenderingID) = (vbNullString)) Then
                            fFound = fFound + CDbl(aResultSet2(3, iCnt3))
                        End If
                    Next iCnt3
                Next iCnt2
                ' For example, 150 charged with iAmount = 100 returns 100.
                If fFound > iAmount Then
                    GetMaxAmountUsed = iAmount
                Else
                    GetMaxAmountUsed = fFound
                End If
            End If
        End If
lGetMaxAmountUsed_Resume:
        'UPGRADE_NOTE: Object aResultSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet = Nothing
        'UPGRADE_NOTE: Object aResultSet2 may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet2 = Nothing
        'UPGRADE_NOTE: Object oTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oTrans = Nothing
        Exit Function

lGetMaxAmountUsed_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "GetMaxAmountUsed")

    End Function

    ''' <summary>
    ''' Returns AltClmSendAuthRef from the payer_mstr row with delete_ind = 'N'. sPayerID wins when
    ''' given; otherwise the payer is found through the encounter_payer row of sPersonPayerID and
    ''' sEncounterID. With neither, no query runs and vbNullString is returned.
    ''' </summary>
    Public Function AltClmSendAuthRefPayerSetup(ByVal oMisc As MITAREXMisc, ByVal oODBC As NGEPMCDB, ByVal sPersonPayerID As String, ByVal sEncounterID As String, Optional ByVal sPayerID As String = "") As String 'VSS STAR #6177 Added optinal parameter PayerID for calculating the Insurence
        Dim sRtn As String
        Dim aResultSet(,) As String
        Dim iCnt As Integer
        Dim iLastRow As Integer
        Dim iRetVal As Short
        Dim oTrans As MITAREXTransType
        'VSS STAR #6177 Added optinal parameter PayerID for calculating the Insurence
        'STAR #8741-This one is needed for Auth0 CR.

        On Error GoTo lRtnPayerAlternateClaimSendAuthRefNumRboption_Error
        sRtn = vbNullString
        oTrans = New MITAREXTransType
        With oTrans

            .Init()
            'VSS STAR #9996 Including the payer ID Condition for calculating the Insurance.

            .GenSQL = 2
            If Not String.IsNullOrEmpty(sPayerID) Then 'VSS STAR #6177 Added optinal parameter PayerID for calculating the Insurence
                .Sql = "select AltClmSendAuthRef from payer_mstr where delete_ind = 'N' and payer_id = '" & oODBC.DBCheckSingleQuotes(sPayerID) & "' "
                iRetVal = oMisc.Process(oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing))
            ElseIf Not String.IsNullOrEmpty(sEncounterID) Then 'VSS STAR #6177 ' This if loop doesn't requires if the payer id has passed as parameter.
                .Sql = "select AltClmSendAuthRef from payer_mstr where delete_ind = 'N' and payer_id = (select payer_id from encounter_payer where person_payer_id = '" & oODBC.DBCheckSingleQuotes(sPersonPayerID) & "' and enc_id = '" & oODBC.DBCheckSingleQuotes(sEncounterID) & "')"
                iRetVal = oMisc.Process(oODBC.DBLoadArray(oTrans, aResultSet, iLastRow, iCnt, Nothing))
            End If
        End With

        ' Only the first row's value is used. On a reported error the Resume label returns sRtn,
        ' which is still vbNullString.
        If iCnt > 0 Then
            sRtn = aResultSet(1, 1)
        End If

lRtnPayerAlternateClaimSendAuthRefNumRboption_Resume:

        AltClmSendAuthRefPayerSetup = sRtn
        'UPGRADE_NOTE: Object aResultSet may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aResultSet = Nothing
        'UPGRADE_NOTE: Object oTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        oTrans = Nothing

        Exit Function

lRtnPayerAlternateClaimSendAuthRefNumRboption_Error:

        oMisc.MMErrorMsg(Err, "MMAuthCode", "AltClmSendAuthRefPayerSetup")
        GoTo lRtnPayerAlternateClaimSendAuthRefNumRboption_Resume

    End Function

End Module
