' Handles code selection, patient and insurance lookups, and provider setup for the referral and
' eligibility entry form. CallMenu sends the current CPT4 or diagnosis rows to a search dialog and
' rebuilds the list from what the dialog returns. The other routines build MITAREXTransType
' queries and run them through mcODBC, passing the status to mcMisc.Process; results come back as
' a 1-based string array indexed (column, row). Form fields such as msPersonID, msPayer,
' msPayerName and meNewReferralMode drive the query filters and branches. Each routine uses On
' Error GoTo, reports through mcMisc.MMErrorMsg, then falls into a cleanup label.
Option Strict Off
Option Explicit On

Imports System.Text
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Base
Imports GalraNo.Epm.Components.ListBox
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.UI

Partial Friend Class frmNewReferralEntry
    Inherits NGEPMBaseForm


#Region "MMENHANCEMENT-4421 Eligiblity/Referrals Menu/Private Sub CallMenu(ByRef Index As short)"
    ''' <summary>
    ''' Index 0 edits lstCPT4 with search Mode 1 and Index 1 edits lstReqDiags with Mode 0; any
    ''' other Index skips both cases and only reaches cleanup. The defaults allow 10 CPT4s and 12
    ''' diagnoses, and eligibility mode changes these to 8 diagnoses and 99 CPT4s.
    ''' </summary>
    Private Sub CallMenu(ByRef Index As Short)

        On Error GoTo ModuleError

        Dim lsStringArray() As String
        Dim liCount1 As Short
        Dim liCount2 As Short
        Dim liDataPos As Short
        Dim vItem() As Object
        Dim liListCount As Short
        Dim lfrmSearch As frmSearch

        miCPT4sAllowed = 10
        miDiagsAllowed = 12

        If (meNewReferralMode = EligRefSearchType.ngEligRefEligibility) Then
            miDiagsAllowed = 8
            miCPT4sAllowed = 99
        End If

        ' A new frmSearch is built on every call, so no search state carries over from an earlier
        ' call.
        mfrmSearch = New frmSearch(mcMisc, mcODBC, mcPlaybook, mcSigEvents)

        Select Case Index
            Case 0 'CPT4
                lfrmSearch = mfrmSearch
                lfrmSearch.Mode = 1

                ' Each existing row becomes one "code<TAB>description" string. Packing stops at
                ' the first row with an empty code, so later slots stay Nothing.
                If lstCPT4.ListCount > 0 Then
                    ReDim vItem(lstCPT4.ListCount - 1)
                    For liCount1 = 1 To lstCPT4.ListCount
                        If lstCPT4.CellText(liCount1 - 1, 0) <> vbNullString Then
                            vItem(liCount1 - 1) = lstCPT4.CellText(liCount1 - 1, 0) & vbTab & lstCPT4.CellText(liCount1 - 1, 1)
                        Else
                            Exit For
                        End If
                    Next
                Else
                    ' With an empty list the dialog still gets a two-slot array, and the first
                    ' slot is Nothing.
                    ReDim vItem(1)
                    vItem(0) = Nothing
                End If

                ' VB6.CopyArray hands the dialog its own array. The edited result is read back
                ' from DataList after Go returns.
                lfrmSearch.LoadDataList = VB6.CopyArray(vItem)
                lfrmSearch.Go()
                vItem = lfrmSearch.DataList
                liListCount = lfrmSearch.ListCount
                lfrmSearch = Nothing

                ' A negative ListCount from the dialog empties the list and leaves through Exit
                ' Sub, which skips the Erase at ErrHandler.
                If liListCount < 0 Then
                    lstCPT4.Clear()
                    Exit Sub
                Else
                    With lstCPT4
                        .Clear()

                        ' Each returned entry is split at its first tab. For example,
                        ' "12345<TAB>Visit" gives InStr 6, so column 0 is "12345" and column 1 is
                        ' "Visit". Column 2 is stamped with the current database date as
                        ' MM/DD/YYYY. The loop stops at the first empty entry.
                        For liCount1 = 0 To UBound(vItem)
                            If vItem(liCount1) <> vbNullString Then
                                .AddItem(CStr(vItem(liCount1)), liCount1)
                                liDataPos = InStr(1, CStr(vItem(liCount1)), vbTab)
                                .CellText(liCount1, 0) = Mid(CStr(vItem(liCount1)), 1, liDataPos - 1)
                                .CellText(liCount1, 1) = Mid(CStr(vItem(liCount1)), liDataPos + 1)
                                .CellText(liCount1, 2) = mcODBC.DBGetDateTime("MM/DD/YYYY")
                            Else
                                Exit For
                            End If
                        Next
                        If .Visible Then .Focus()
                    End With
                End If

            Case 1 'Diagnosis
                lfrmSearch = mfrmSearch
                lfrmSearch.Mode = 0

                If lstReqDiags.ListCount > 0 Then
                    ReDim vItem(lstReqDiags.ListCount - 1)
                    For liCount1 = 1 To lstReqDiags.ListCount
                        If lstReqDiags.CellText(liCount1 - 1, 0) <> vbNullString Then
                            ' Diagnosis rows carry three columns, so three tab-separated fields
                            ' are packed per row.
                            vItem(liCount1 - 1) = lstReqDiags.CellText(liCount1 - 1, 0) & vbTab & lstReqDiags.CellText(liCount1 - 1, 1) & vbTab & lstReqDiags.CellText(liCount1 - 1, 2)
                        Else
                            Exit For
                        End If
                    Next
                Else
                    ReDim vItem(1)
                    vItem(0) = Nothing
                End If

                lfrmSearch.LoadDataList = VB6.CopyArray(vItem)
                lfrmSearch.Go()
                vItem = lfrmSearch.DataList
                liListCount = lfrmSearch.ListCount
                lfrmSearch = Nothing

                If liListCount < 0 Then
                    lstReqDiags.Clear()
                    Exit Sub
                Else
                    With lstReqDiags
                        .Clear()

                        ' Unlike the CPT4 branch, every tab-separated field is trimmed into its
                        ' own column. For example, "A<TAB> B<TAB>C" fills columns 0 to 2 with "A",
                        ' "B" and "C".
                        For liCount1 = 0 To UBound(vItem)
                            If vItem(liCount1) <> vbNullString Then
                                .AddItem(CStr(vItem(liCount1)), liCount1)
                                liDataPos = InStr(1, CStr(vItem(liCount1)), vbTab)
                                lsStringArray = Split(CStr(vItem(liCount1)), vbTab)
                                For liCount2 = 0 To UBound(lsStringArray)
                                    .CellText(liCount1, liCount2) = Trim(lsStringArray(liCount2))
                                Next
                            Else
                                Exit For
                            End If
                        Next
                        If .Visible Then .Focus()
                    End With
                End If
        End Select

' Normal completion and the error path both end here, so vItem is erased either way.
ErrHandler:
        Erase vItem

        Exit Sub

ModuleError:
        ' The error is reported and control jumps back to cleanup, so the routine never resumes at
        ' the failing line.
        mcMisc.MMErrorMsg(Err, TypeName(Me), "CallMenu")
        GoTo ErrHandler

    End Sub
#End Region


#Region "MMENHANCEMENT-5128 ErrorLogging/Public Function MMGetPatName() As String"

    ''' <summary>
    ''' Returns "Last, First" for msPersonID from the person table. laArray(1,1) is last_name and
    ''' laArray(2,1) is first_name, following the .Columns order. For example, Doe and John give
    ''' "Doe, John".
    ''' </summary>
    Public Function MMGetPatName() As String
        Dim lcTrans As New MITAREXTransType

        Dim laArray(,) As String
        Dim liTop1 As Short
        Dim liTop2 As Integer
        Dim liStatus As Short
        ' sd records the section being run, and the error handler appends it to the message so a
        ' failure shows where it happened.
        Dim sd As New StringBuilder(String.Empty)

        On Error GoTo ModuleError

        laArray = Nothing
        'Preparing query

        sd.Clear().Append("  Section :-  Preparing transaction ")
        With lcTrans
            .Init()
            .Trans = "Select"
            .Table = "person"
            .Columns = "last_name, first_name"
            ' Apostrophes in the ID are doubled so the value stays inside the quoted SQL literal.
            .Where = " where person_id = '" & Replace(msPersonID, "'", "''") & "'"
        End With

        sd.Clear().Append("  Section :-  Processing transaction ")
        liStatus = mcMisc.Process(mcODBC.DBLoadArray(lcTrans, laArray, liTop1, liTop2))

        sd.Clear().Append("  Section :-  Getting Patient Name ")
        ' The query must return exactly one row. Zero rows or several rows both return "" and show
        ' the critical message.
        If liTop2 = 1 Then
            MMGetPatName = Trim(laArray(1, 1)) & ", " & Trim(laArray(2, 1))
        Else
            ' This situation shouldn't really happen. The insurance drop down will be populated only from network.People table.
            MMGetPatName = ""
            mcMisc.ShowMessageBox("Data Integrity Issue: Patient does not exist in network people.  PersonID = " & msPersonID & "." & ControlChars.NewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Critical)
        End If

ErrHandler:
        Erase laArray

        lcTrans = Nothing
        Exit Function

ModuleError:
        Dim lsMessage As String
        ' Before the error box, the failure is also logged with the current reference, person,
        ' payer, relation and mode values.
        Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem getting patient name", "MMGetPatName", "frmNewReferralEntry", mcMisc, mcODBC)
        lsMessage = "MMGetPatName" & sd.ToString
        mcMisc.MMErrorMsg(Err, TypeName(Me), lsMessage)
        GoTo ErrHandler

    End Function
#End Region

#Region "MMENHANCEMENT-4364/Private Sub MMEnableSearchOptions()"
    ''' <summary>
    ''' Resets three flags and then sets each one again if the matching field is empty in the first
    ''' payer row that matches. Only rows 1 to 3 are checked, in order. The first row whose column 6
    ''' equals msPayerName decides the result, so later matching rows are ignored. If no row
    ''' matches, all three flags stay False.
    ''' </summary>
    Private Sub MMEnableSearchOptions()
        'Variables required for running the transaction.
        Dim laArray(,) As String
        Dim liTop1 As Short
        Dim liTop2 As Integer
        Dim lcTrans As MITAREXTransType
        Dim liStatus As Short
        Dim sd As New StringBuilder(String.Empty)

        On Error GoTo ModuleError
        laArray = Nothing

        mbDisableMIDOptions = False
        mbDisableDOBOptions = False
        Me.mbDisableLastNameOptions = False

        lcTrans = New MITAREXTransType
        With lcTrans
            .Init()
            .Trans = "Select"
            ' The columns are, in order: 1 person_id, 2 last_name, 3 first_name, 4 middle_name, 5
            ' relation text, 6 payer_id, 7 payer_name, 8 policy_exp_date, 9 employer_id, 10 blank,
            ' 11 'Y', 12 def_cob, 13 eligibility_ind, 14 referral_ind, 15 person_payer_id, 16
            ' policy_nbr and 17 date_of_birth. The later array indexes rely on this order.
            .Columns = "person.person_id, last_name, first_name, middle_name,'',person_payer.payer_id, person_payer.payer_name PN, policy_exp_date,person_payer.employer_id, '', 'Y', person_payer.def_cob,practice_payers.eligibility_ind, practice_payers.referral_ind, person_payer.person_payer_id, person_payer.policy_nbr, person.date_of_birth "
            .Table = "person, person_payer, practice_payers"
            ' The first half selects the patient's own active payers with an empty relation text.
            ' They must be practice payers with eligibility_ind 'Y' and a current policy, meaning
            ' an empty date or an expiry on or after today and an effective date on or before
            ' today. Dates are compared as yyyymmdd text through CONVERT style 112. Payers listed
            ' in person_payers_rel_exclud for the patient are left out.
            .Where = "Where (person.person_id = '" & Replace(msPersonID, "'", "''") & "') and (person.person_id = person_payer.person_id) and (person_payer.active_ind = 'Y') and (person_payer.payer_id = practice_payers.payer_id and practice_payers.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "') and practice_payers.eligibility_ind = 'Y'  AND ((ISNULL(policy_exp_date,'') = '' OR policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112)) AND (ISNULL(policy_eff_date,'')='' OR policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))) AND person_payer.person_payer_id NOT IN (select person_payer_id from person_payers_rel_exclud ppre where ppre.person_id = '" & Replace(msPersonID, "'", "''") & "') "
            ' The union adds the payers of people related to the patient, with the relation
            ' description in column 5. It uses the same practice, eligibility and date rules,
            ' skips relation codes '21' and 'G8', and skips relationships flagged deleted. The
            ' exclusion table is not applied to this half.
            .Where = .Where & " Union Select person.person_id, person.last_name, person.first_name, person.middle_name, code_tables.description, person_payer.payer_id, person_payer.payer_name PN, policy_exp_date,person_payer.employer_id,'','Y', person_payer.def_cob, practice_payers.eligibility_ind, practice_payers.referral_ind,person_payer.person_payer_id, person_payer.policy_nbr, person.date_of_birth from person_relationship, person, code_tables, person_payer, practice_payers Where (person_relationship.related_person_id = '" & Replace(msPersonID, "'", "''") & "') and person_relationship.relation_code NOT IN ('21', 'G8') and practice_payers.eligibility_ind = 'Y'  AND ((ISNULL(policy_exp_date,'') = '' OR policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112)) AND (ISNULL(policy_eff_date,'')='' OR policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))) AND (person_relationship.delete_ind IS NULL OR person_relationship.delete_ind <> 'Y') and (person.person_id = person_relationship.person_id) AND (code_tables.code = person_relationship.relation_code and code_tables.code_type = 'relation') AND (person_payer.person_id = person_relationship.person_id) and (person_payer.active_ind = 'Y') AND (person_payer.payer_id = practice_payers.payer_id and practice_payers.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "') "
            ' ORDER BY uses column positions: last, first and middle name, then column 11
            ' descending, def_cob, and payer name.
            .OrderBy = "Order by 2,3,4,11 Desc,12,7"
        End With
        sd.Clear().Append("  Section :-  Processing transaction ")
        liStatus = mcMisc.Process(mcODBC.DBLoadArray(lcTrans, laArray, liTop1, liTop2))

        If liTop2 >= 1 AndAlso msPayerName = laArray(6, 1) Then

            If laArray(2, 1) = vbNullString Then
                Me.mbDisableLastNameOptions = True
            End If
            ' An empty policy number (column 16) disables the MID options, and an empty birth date
            ' (column 17) disables the DOB options.
            If laArray(16, 1) = vbNullString Then
                mbDisableMIDOptions = True
            End If
            If laArray(17, 1) = vbNullString Then
                mbDisableDOBOptions = True
            End If

        ElseIf liTop2 >= 2 AndAlso msPayerName = laArray(6, 2) Then

            If laArray(2, 2) = vbNullString Then
                Me.mbDisableLastNameOptions = True
            End If
            If laArray(16, 2) = vbNullString Then
                mbDisableMIDOptions = True
            End If
            If laArray(17, 2) = vbNullString Then
                mbDisableDOBOptions = True
            End If

        ElseIf liTop2 >= 3 AndAlso msPayerName = laArray(6, 3) Then
            If laArray(2, 3) = vbNullString Then
                Me.mbDisableLastNameOptions = True
            End If
            If laArray(16, 3) = vbNullString Then
                mbDisableMIDOptions = True
            End If
            If laArray(17, 3) = vbNullString Then
                mbDisableDOBOptions = True
            End If
        End If
ErrHandler:
        lcTrans = Nothing
        Exit Sub

ModuleError:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMEnableSearchOptions".ToString)
        GoTo ErrHandler

    End Sub
#End Region
    Private Function MMGetInsurances() As Boolean
        'Variables required for running the transaction.
        Dim lcTrans As MITAREXTransType
        Dim liStatus1 As Short
        Dim liCount1 As Short
        Dim liTop1 As Short
        Dim liTop2 As Integer
        Dim laArray(,) As String
        Dim lsToReturn As String 'Temporary String variable
        Dim sd As New StringBuilder(String.Empty)

        On Error GoTo ModuleError
        cboInsurances.Clear()

        MMGetInsurances = False

        lcTrans = New MITAREXTransType

        laArray = Nothing
        lsToReturn = ""

        'Preparing query
        sd.Clear().Append("  Section :-  Preparing transaction ")
        With lcTrans
            .Init()
            .Trans = "Select"
            .Columns = "person.person_id, last_name, first_name, middle_name,'',person_payer.payer_id, person_payer.payer_name PN, policy_exp_date,person_payer.employer_id, '', 'Y', person_payer.def_cob,practice_payers.eligibility_ind, practice_payers.referral_ind, person_payer.person_payer_id, person_payer.policy_nbr, person.date_of_birth "
            .Table = "person, person_payer, practice_payers"
            .Where = "Where (person.person_id = '" & Replace(msPersonID, "'", "''") & "') and (person.person_id = person_payer.person_id) and (person_payer.active_ind = 'Y') and (person_payer.payer_id = practice_payers.payer_id and practice_payers.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "') and practice_payers.eligibility_ind = 'Y'  AND ((ISNULL(policy_exp_date,'') = '' OR policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112)) AND (ISNULL(policy_eff_date,'')='' OR policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))) AND person_payer.person_payer_id NOT IN (select person_payer_id from person_payers_rel_exclud ppre where ppre.person_id = '" & Replace(msPersonID, "'", "''") & "') "
            .Where = .Where & " Union Select person.person_id, person.last_name, person.first_name, person.middle_name, code_tables.description, person_payer.payer_id, person_payer.payer_name PN, policy_exp_date,person_payer.employer_id,'','Y', person_payer.def_cob, practice_payers.eligibility_ind, practice_payers.referral_ind,person_payer.person_payer_id, person_payer.policy_nbr, person.date_of_birth from person_relationship, person, code_tables, person_payer, practice_payers Where (person_relationship.related_person_id = '" & Replace(msPersonID, "'", "''") & "') and person_relationship.relation_code NOT IN ('21', 'G8') and practice_payers.eligibility_ind = 'Y'  AND ((ISNULL(policy_exp_date,'') = '' OR policy_exp_date >= CONVERT(VARCHAR(8), GETDATE(), 112)) AND (ISNULL(policy_eff_date,'')='' OR policy_eff_date <= CONVERT(VARCHAR(8), GETDATE(), 112))) AND (person_relationship.delete_ind IS NULL OR person_relationship.delete_ind <> 'Y') and (person.person_id = person_relationship.person_id) AND (code_tables.code = person_relationship.relation_code and code_tables.code_type = 'relation') AND (person_payer.person_id = person_relationship.person_id) and (person_payer.active_ind = 'Y') AND (person_payer.payer_id = practice_payers.payer_id and practice_payers.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "') "
            .OrderBy = "Order by 2,3,4,11 Desc,12,7"
        End With

        'Processing Query
        sd.Clear().Append("  Section :-  Processing transaction ")
        liStatus1 = mcMisc.Process(mcODBC.DBLoadArray(lcTrans, laArray, liTop1, liTop2))

        'MMODIFY 2465. Upgrade to new RT
        'Populating Insurance Combo Box
        If liTop2 > 0 Then
            sd.Clear().Append("  Section :-  Populating Insurance Combo Box ")
            cboInsurances.ListItems.Add(-1, Nothing, "<none>", Nothing, Nothing, 0, False, True, Nothing, Nothing)
            For liCount1 = 1 To liTop2
                ' The indicator used depends on the mode: referral_ind (column 14) for new or view
                ' referral, and eligibility_ind (column 13) for eligibility. For any other mode,
                ' lsToReturn keeps its previous value.
                Select Case meNewReferralMode
                    Case EligRefSearchType.ngEligRefNewReferral, EligRefSearchType.ngEligRefViewReferral
                        lsToReturn = laArray(14, liCount1)
                    Case EligRefSearchType.ngEligRefEligibility
                        lsToReturn = laArray(13, liCount1)
                End Select
                If lsToReturn = "Y" Then
                    ' With no preselected payer, every flagged row that has a payer_id is added.
                    ' The text is "PayerName/Last, First/Self", or the relation description in
                    ' place of Self. The item data is
                    ' "payer_id<TAB>person_id<TAB>relation<TAB>person_payer_id".
                    If msPayer = vbNullString Then
                        'PCV-81
                        If (Trim(laArray(6, liCount1)) <> vbNullString) Then
                            If (Trim(laArray(5, liCount1)) = vbNullString) Then
                                cboInsurances.ListItems.Add(-1, Nothing, Trim(laArray(7, liCount1)) & "/" & Trim(laArray(2, liCount1)) & ", " & Trim(laArray(3, liCount1)) & "/Self", Nothing, Nothing, 0, False, True, Trim(laArray(6, liCount1)) & vbTab & Trim(laArray(1, liCount1)) & vbTab & "Self" & vbTab & Trim(laArray(15, liCount1)), Nothing)
                            Else
                                cboInsurances.ListItems.Add(-1, Nothing, Trim(laArray(7, liCount1)) & "/" & Trim(laArray(2, liCount1)) & ", " & Trim(laArray(3, liCount1)) & "/" & Trim(laArray(5, liCount1)), Nothing, Nothing, 0, False, True, Trim(laArray(6, liCount1)) & vbTab & Trim(laArray(1, liCount1)) & vbTab & Trim(laArray(5, liCount1)) & vbTab & Trim(laArray(15, liCount1)), Nothing)
                            End If
                            MMGetInsurances = True
                        End If
                    ElseIf Trim(laArray(6, liCount1)) = msPayer And Trim(laArray(15, liCount1)) = Me.msNetworkPayerID Then
                        If Trim(laArray(5, liCount1)) = vbNullString Then
                            cboInsurances.ListItems.Add(-1, Nothing, Trim(laArray(7, liCount1)) & "/" & Trim(laArray(2, liCount1)) & ", " & Trim(laArray(3, liCount1)) & "/Self", Nothing, Nothing, 0, False, True, Trim(laArray(6, liCount1)) & vbTab & Trim(laArray(1, liCount1)) & vbTab & "Self" & vbTab & Trim(laArray(15, liCount1)), Nothing)
                        Else
                            cboInsurances.ListItems.Add(-1, Nothing, Trim(laArray(7, liCount1)) & "/" & Trim(laArray(2, liCount1)) & ", " & Trim(laArray(3, liCount1)) & "/" & Trim(laArray(5, liCount1)), Nothing, Nothing, 0, False, True, Trim(laArray(6, liCount1)) & vbTab & Trim(laArray(1, liCount1)) & vbTab & Trim(laArray(5, liCount1)) & vbTab & Trim(laArray(15, liCount1)), Nothing)
                        End If
                        cboInsurances.ListIndex = 1
                        MMGetInsurances = True
                    End If
                End If
            Next liCount1
            ' Rows can exist while none are added, for example when every indicator is not 'Y'. In
            ' that case a warning is shown, unless the form runs in batch mode.
            If Not MMGetInsurances And Not mbBatchMode Then
                mcMisc.ShowMessageBox("This patient's insurances are not on-line supported insurances.", MsgBoxStyle.Exclamation)
            End If
        Else
            MMGetInsurances = False
            mcMisc.ShowMessageBox("Unable to process your request." & vbCrLf &
                                    "Either this patient does not have any insurances or the insurances are not RTS supported insurances.", MsgBoxStyle.Exclamation)

            ' In auto-flow mode, an empty result also posts message 5063 with argument 999 to the
            ' playbook.
            If mbAutoFlow Then
                mcPlaybook.MMPostMessage(CType(5063, QBCalls), Nothing, New Object() {999})
            End If

        End If

ErrHandler:
        Erase laArray
        lcTrans = Nothing 'MMODIFY 2465. Upgrade to new RT
        Exit Function

ModuleError:
        Dim lsMessage As String
        Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with getting insurance information", "MMGetInsurances", "frmNewReferralEntry", mcMisc, mcODBC)
        ' Both message-box settings are turned back on before MMErrorMsg runs.
        mcMisc.SuppressMessageBox = False
        mcMisc.SilentMode = False
        lsMessage = "MMGetInsurances" & sd.ToString
        mcMisc.MMErrorMsg(Err, TypeName(Me), lsMessage)
        GoTo ErrHandler

    End Function

#Region "MMENHANCEMENT-2465 UpgradeToRT/Private Sub MMSetProviders()"
    ''' <summary>
    ''' Sets maximum input lengths on the cboRendering control from the code list "mfATT0" through
    ''' mcODBC.DBSetMaxLengths.
    ''' </summary>
    Private Sub MMSetProviders()
        Dim lcTrans As MITAREXTransType
        Dim liStatus As Short
        ' laArray(1) holds two slots. Only slot 1 is filled, which matches CodeListFile(1).
        Dim laArray(1) As Object
        Dim sd As New StringBuilder(String.Empty) 'MMVALTTN-3 VAL/TTN 2016 Changes/ Added using System.Text.StringBuilder for Error logging

        On Error GoTo ModuleError

        sd.Clear().Append("  Section :-  Initializing transaction ")

        lcTrans = New MITAREXTransType
        sd.Clear().Append("  Section :-  Preparing transaction ")
        With lcTrans
            .Init()
            .CodeListFile(1) = "mfATT0"
        End With

        laArray(1) = cboRendering


        sd.Clear().Append("  Section :-  Processing transaction ")
        liStatus = mcMisc.Process(mcODBC.DBSetMaxLengths(laArray, lcTrans))

ErrHandler:
        lcTrans = Nothing
        ' The array is cleared on every exit path, so it no longer holds the control reference.
        Array.Clear(laArray, 0, laArray.Length)
        Exit Sub

ModuleError:
        Call MMLogEligRefError(msReferenceID, msPersonID, msPayer, msRelationPersonID, msNewReferralMode, "Problem with setting provider", "MMSetProviders", "frmNewReferralEntry", mcMisc, mcODBC)
        Dim lsMessage As String = "MMSetProviders" & sd.ToString
        mcMisc.MMErrorMsg(Err, TypeName(Me), lsMessage)
        GoTo ErrHandler
    End Sub
#End Region

End Class
