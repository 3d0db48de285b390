' Two private routines of the batch eligibility form reach the database through MITAREXTransType
' records run by mcODBC, with each return code passed to mcMisc.Process. UpdateInitialInformation
' checks one batch entry and writes a row for it to elig_ref_submit_log under the submission ID in
' msSubmitID. LoadProfileValues fetches a payer's eligibility profile settings into an array
' supplied by the caller and sets ngEligProfLibPatSearchOptn from it. Both work within
' mcMisc.PracticeID and report runtime errors through mcMisc.MMErrorMsg.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Insurance.Rts
Imports GalraNo.Epm.Components.App

Partial Friend Class frmBatchEligibility
    Inherits GalraNo.Epm.Base.NGEPMBaseForm


    ''' <summary>
    ''' Returns False when the entry lacks a payer or person ID, but the log row is still inserted
    ''' in that case, with status ER and the error text instead of PS. oBatchInfo is only read here,
    ''' despite ByRef.
    ''' </summary>
    Private Function UpdateInitialInformation(ByRef oBatchInfo As MITAREXBatchInfo) As Boolean
        On Error GoTo Err_Handler
        Dim lsTable(,) As String
        Dim lTransRec As MITAREXTransType
        Dim lsSubmitStatus As String
        Dim lsErrDesc As String
        Dim lbRetVal As Boolean
        Dim lRetCode As Short
        Dim lvParams() As Object

        lbRetVal = True
        lsSubmitStatus = "PS"
        lsErrDesc = ""

        ' Both checks run. If both IDs are empty, the status is ER and the person message
        ' overwrites the payer message, so only the last failure is logged.
        With oBatchInfo
            If Len(.PayerID) = 0 Then
                lsErrDesc = "Insurance not found for submission"
                lbRetVal = False
                lsSubmitStatus = "ER"
            End If
            If Len(.PersonID) = 0 Then
                lsErrDesc = "Person ID not found for submission"
                lbRetVal = False
                lsSubmitStatus = "ER"
            End If
        End With

        ' No parameters are passed to DBTransSingle; the statement is built entirely from
        ' lTransRec.
        lvParams = Nothing

        lTransRec = New MITAREXTransType
        With lTransRec
            .Init()
            .Trans = "insert"
            .Table = "elig_ref_submit_log"
            ' Vars(1) to Vars(9) map by position onto these nine columns. Adding or reordering a
            ' column means shifting the Vars and VarFormat indexes to match.
            .VarColumns = "submission_id, person_id, appointment_id, practice_id, insured_person_id, " &
                                "payer_id, submission_status, error_description, person_nbr "

            .Vars(1) = msSubmitID
            .Vars(2) = oBatchInfo.PersonID
            ' appointment_id takes the appointment ID when one is set and otherwise the encounter
            ' ID, so entries that have only an encounter still fill the column.
            If Len(oBatchInfo.AppointmentID) <> 0 Then
                .Vars(3) = oBatchInfo.AppointmentID
            Else
                .Vars(3) = oBatchInfo.EncounterID
            End If
            .Vars(4) = mcMisc.PracticeID
            .Vars(5) = oBatchInfo.InsuredPersonID
            ' Only the insured person, payer and error description slots are marked QuotedString;
            ' the other slots keep whatever format Init() gave them.
            .VarFormat(5) = TransTypeFormat.QuotedString
            .Vars(6) = oBatchInfo.PayerID
            .VarFormat(6) = TransTypeFormat.QuotedString
            .Vars(7) = lsSubmitStatus
            .Vars(8) = lsErrDesc
            .Vars(9) = oBatchInfo.PersonNumber
            .VarFormat(8) = TransTypeFormat.QuotedString
            .Signature = SignatureFormat.DefaultSignature
        End With
        lRetCode = mcMisc.Process(mcODBC.DBTransSingle(lvParams, lTransRec))

' Reached both after the insert and from Err_Handler, so mcMisc.ReRaiseError runs on every exit
' before lbRetVal is returned.
Exit_Handler:
        lsTable = Nothing
        lTransRec = Nothing
        mcMisc.ReRaiseError()
        UpdateInitialInformation = lbRetVal
        Exit Function
' Reports the error with the form's type name and this method's name, then continues through the
' shared exit path.
Err_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "UpdateInitialInformation")
        GoTo Exit_Handler
    End Function


    ''' <summary>
    ''' Returns True when exactly one profile row is found, either through the payer's practice link
    ''' or through the practice library preference, or when demo mode supplies a blank array;
    ''' otherwise returns False. asSQLData is indexed by column first, then row.
    ''' </summary>
    Private Function LoadProfileValues(ByRef sPayerID As String, ByRef asSQLData As String(,)) As Boolean
        On Error GoTo Err_Handler

        Dim lTransRec As MITAREXTransType
        Dim lRetCode As Short
        Dim lbRetVal As Boolean
        Dim liCount As Integer
        Dim liColumnNum As Short

        lbRetVal = False
        lTransRec = New MITAREXTransType
        With lTransRec
            .Init()
            .Trans = "SELECT"
            .Table = "eligibility_profile_mstr epm, practice_payers pp"
            ' The profile is found through the payer's practice_payers row for the current
            ' practice, which names the eligibility profile library. Single quotes in the payer ID
            ' are doubled for the SQL literal, so AB'C becomes AB''C.
            .Where = "WHERE pp.eligibility_profile_lib_id = epm.eligibility_profile_lib_id and " & _
                     "pp.payer_id = '" & Replace(sPayerID, "'", "''") & "' and pp.practice_id = '" & mcMisc.PracticeID & "' "
            ' Seventy columns in a fixed order, read by position later (index 69 below). This list
            ' and the fallback list must stay identical, with elig_pat_search_optns last.
            .VarColumns = "last_submit_period_code, " &
                "type_of_service_code, " &
                "loop_2100a_nm1_01_code, " &
                "loop_2100a_nm1_02_code, " &
                "loop_2100a_nm1_03_value, " &
                "loop_2100a_nm1_08_code, " &
                "loop_2100a_nm1_09_ind, " &
                "loop_2100b_nm1_01_code, " &
                "loop_2100b_nm1_02_code, " &
                "loop_2100b_nm1_03_value, " &
                "loop_2100b_nm1_08_code, " &
                "loop_2100b_nm1_09_value, " &
                "loop_2100b_ref1_01_code, " &
                "loop_2100b_ref1_02_value, " &
                "loop_2100c_nm1_03_ind, " &
                "loop_2100c_nm1_04_ind, " &
                "loop_2100c_nm1_08_code, " &
                "loop_2100c_nm1_09_ind, " &
                "loop_2100c_ref_01_code, " &
                "loop_2100c_ref_02_ind, " &
                "loop_2100c_prv_01_code, " &
                "loop_2100c_prv_02_code, " &
                "loop_2100c_prv_03_ind, " &
                "loop_2100c_dmg_02_ind, " &
                "loop_2100c_dtp_01_code, " &
                "loop_2100c_dtp_02_code, " &
                "loop_2110c_eq_03_code, " &
                "loop_2110c_eq_04_code, " &
                "loop_2110c_iii_01_code, " &
                "loop_2110c_iii_02_code, " &
                "loop_2110c_ref_01_code, " &
                "loop_2110c_ref_02_ind, " &
                "loop_2110c_dtp_01_code, " &
                "loop_2110c_dtp_02_code, " &
                "loop_2110c_dtp_03_ind, " &
                "loop_2100d_ref_01_code, " &
                "loop_2100d_ref_02_ind, " &
                "loop_2100d_prv_01_code, " &
                "loop_2100d_prv_02_code, " &
                "loop_2100d_prv_03_ind, " &
                "loop_2100d_dtp_01_code, " &
                "loop_2100d_dtp_02_code, " &
                "loop_2110d_eq_03_code, " &
                "loop_2110d_eq_04_code, " &
                "loop_2110d_iii_01_code, " &
                "loop_2110d_iii_02_code, " &
                "loop_2110d_ref_01_code, " &
                "loop_2110d_ref_02_ind, " &
                "loop_2110d_dtp_01_code, " &
                "loop_2110d_dtp_02_code, " &
                "loop_2110d_dtp_03_ind, " &
                "loop_2100b_per_01_ind, " &
                "loop_2100b_per_02_value, " &
                "loop_2100b_per_03_code, " &
                "loop_2100b_per_04_value, " &
                "loop_2100b_prv_01_code, " &
                "loop_2100b_prv_02_ind, " &
                "loop_2100b_prv_03_ind, " &
                "loop_2100c_dtp_03_ind, " &
                "loop_2100d_dtp_03_ind, " &
                "loop_2100c_ref1_code, " &
                "loop_2100d_ref1_code, " &
                "loop_2100b_ref2_01_code, " &
                "loop_2100b_ref2_02_value, " &
                "loop_2100b_ref3_01_code, " &
                "loop_2100b_ref3_02_value, " &
                "loop_2100b_ref4_01_code, " &
                "loop_2100b_ref4_02_value, " &
                "elig_pat_search_optns"
        End With
        lRetCode = mcMisc.Process(mcODBC.DBLoadArray(lTransRec, asSQLData, liColumnNum, liCount))
        'Check Payer Priority pref for "Select Eligibility library table for action filter" value
        ' if Yes then uc the eligibility_profile_lib_id from practice_pref table
        If liCount <> 1 And Not String.IsNullOrEmpty(mcODBC.GetPracticePref(PreferenceKeyID.REAL_PRACTICE_ELIGIBILITY_LIB, False)) Then
            lTransRec = New MITAREXTransType
            With lTransRec
                .Init()
                .Trans = "SELECT"
                .Table = "eligibility_profile_mstr epm"
                .Where = "WHERE epm.eligibility_profile_lib_id = '" & mcODBC.GetPracticePref(PreferenceKeyID.REAL_PRACTICE_ELIGIBILITY_LIB, False) & "'"
                .VarColumns = "last_submit_period_code, " &
                "type_of_service_code, " &
                "loop_2100a_nm1_01_code, " &
                "loop_2100a_nm1_02_code, " &
                "loop_2100a_nm1_03_value, " &
                "loop_2100a_nm1_08_code, " &
                "loop_2100a_nm1_09_ind, " &
                "loop_2100b_nm1_01_code, " &
                "loop_2100b_nm1_02_code, " &
                "loop_2100b_nm1_03_value, " &
                "loop_2100b_nm1_08_code, " &
                "loop_2100b_nm1_09_value, " &
                "loop_2100b_ref1_01_code, " &
                "loop_2100b_ref1_02_value, " &
                "loop_2100c_nm1_03_ind, " &
                "loop_2100c_nm1_04_ind, " &
                "loop_2100c_nm1_08_code, " &
                "loop_2100c_nm1_09_ind, " &
                "loop_2100c_ref_01_code, " &
                "loop_2100c_ref_02_ind, " &
                "loop_2100c_prv_01_code, " &
                "loop_2100c_prv_02_code, " &
                "loop_2100c_prv_03_ind, " &
                "loop_2100c_dmg_02_ind, " &
                "loop_2100c_dtp_01_code, " &
                "loop_2100c_dtp_02_code, " &
                "loop_2110c_eq_03_code, " &
                "loop_2110c_eq_04_code, " &
                "loop_2110c_iii_01_code, " &
                "loop_2110c_iii_02_code, " &
                "loop_2110c_ref_01_code, " &
                "loop_2110c_ref_02_ind, " &
                "loop_2110c_dtp_01_code, " &
                "loop_2110c_dtp_02_code, " &
                "loop_2110c_dtp_03_ind, " &
                "loop_2100d_ref_01_code, " &
                "loop_2100d_ref_02_ind, " &
                "loop_2100d_prv_01_code, " &
                "loop_2100d_prv_02_code, " &
                "loop_2100d_prv_03_ind, " &
                "loop_2100d_dtp_01_code, " &
                "loop_2100d_dtp_02_code, " &
                "loop_2110d_eq_03_code, " &
                "loop_2110d_eq_04_code, " &
                "loop_2110d_iii_01_code, " &
                "loop_2110d_iii_02_code, " &
                "loop_2110d_ref_01_code, " &
                "loop_2110d_ref_02_ind, " &
                "loop_2110d_dtp_01_code, " &
                "loop_2110d_dtp_02_code, " &
                "loop_2110d_dtp_03_ind, " &
                "loop_2100b_per_01_ind, " &
                "loop_2100b_per_02_value, " &
                "loop_2100b_per_03_code, " &
                "loop_2100b_per_04_value, " &
                "loop_2100b_prv_01_code, " &
                "loop_2100b_prv_02_ind, " &
                "loop_2100b_prv_03_ind, " &
                "loop_2100c_dtp_03_ind, " &
                "loop_2100d_dtp_03_ind, " &
                "loop_2100c_ref1_code, " &
                "loop_2100d_ref1_code, " &
                "loop_2100b_ref2_01_code, " &
                "loop_2100b_ref2_02_value, " &
                "loop_2100b_ref3_01_code, " &
                "loop_2100b_ref3_02_value, " &
                "loop_2100b_ref4_01_code, " &
                "loop_2100b_ref4_02_value, " &
                "elig_pat_search_optns"
            End With
            lRetCode = mcMisc.Process(mcODBC.DBLoadArray(lTransRec, asSQLData, liColumnNum, liCount))
        End If

        ' Success needs exactly one row from whichever query ran last.
        If liCount = 1 Then
            lbRetVal = True
            ' The search option defaults to 2. It is replaced by elig_pat_search_optns (column 69,
            ' row 1) only when that column came back and is not empty.
            ngEligProfLibPatSearchOptn = "2"
            If liColumnNum >= 69 And Not String.IsNullOrEmpty(asSQLData(69, 1)) Then
                ngEligProfLibPatSearchOptn = asSQLData(69, 1)
            End If
        ElseIf mbDemoMode Then
            ReDim asSQLData(62, 1) ' Array starts from zero.
            lbRetVal = True
        End If
Exit_Handler:
        LoadProfileValues = lbRetVal
        Exit Function
' Unlike UpdateInitialInformation, this path does not call ReRaiseError; it returns the current
' lbRetVal, which is False unless success was already recorded.
Err_Handler:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "LoadProfileValues")
        GoTo Exit_Handler

    End Function

End Class
