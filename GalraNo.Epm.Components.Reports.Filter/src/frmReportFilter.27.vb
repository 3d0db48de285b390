' Fills the report filter form's combo boxes and restores saved selections in them. Most loaders
' clear a combo and add fixed items, each with display text and a code. Some read practice
' preferences or query the database through mcODBC. cboApptStatus is refilled by five different
' loaders and cboContract by two, so whichever ran last decides the list. The Select routines mark
' items by matching a comma-separated list against each item's tag, so they must run after the
' matching loader has filled the combo.
Option Strict Off
Option Explicit On

Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc

Partial Friend Class frmReportFilter
    Inherits GalraNo.Epm.Base.NGEPMBaseForm
#Region "Property Variables"

#End Region

#Region "Private Methods"


    ''' <summary>
    ''' Re-checks appointment-status items from a saved comma-separated list. Each value is compared
    ''' exactly with the tab-delimited field that mcMisc.StringParse takes from an item's
    ''' TagVariant, and only the first matching item is selected. Items are only ever set to
    ''' selected, never cleared. Because Split keeps spaces, "A, B" yields " B", which will not
    ''' match a tag of "B". A value with no matching item is skipped silently.
    ''' </summary>
    Private Sub SelectStatusComboItems(ByRef sData As String)
        ' An empty list leaves the current selection untouched. Without this exit, Split would
        ' return one empty value, which could select an item whose tag field is empty.
        If Len(sData) <= 0 Then Exit Sub
        Dim asStatus() As String = Split(sData, ",")
        Dim iCtr, iCtr2 As Short
        Dim sValue As String
        With cboApptStatus
            For iCtr = 0 To UBound(asStatus) Step 1
                sValue = asStatus(iCtr)
                For iCtr2 = 0 To .ListItems.Count() - 1 Step 1
                    If mcMisc.StringParse(.ListItems(iCtr2).TagVariant, vbTab, 1, 1) = sValue Then
                        .ListItems(iCtr2).Selected = True
                        Exit For
                    End If
                Next
            Next
        End With
    End Sub
    ''' <summary>
    ''' Works the same way as SelectStatusComboItems but on cboProvPrefName. After
    ''' MMLoadProvPrefNameCombo, those tags hold preference keys, so the list is matched against
    ''' those keys, not against the displayed names.
    ''' </summary>
    Private Sub SelectProvPrefComboItems(ByRef sData As String)
        If Len(sData) <= 0 Then Exit Sub
        Dim asStatus() As String = Split(sData, ",")
        Dim iCtr, iCtr2 As Short
        Dim sValue As String
        With cboProvPrefName
            For iCtr = 0 To UBound(asStatus) Step 1
                sValue = asStatus(iCtr)
                For iCtr2 = 0 To .ListItems.Count() - 1 Step 1
                    If mcMisc.StringParse(.ListItems(iCtr2).TagVariant, vbTab, 1, 1) = sValue Then
                        .ListItems(iCtr2).Selected = True
                        Exit For
                    End If
                Next
            Next
        End With
    End Sub
    ''' <summary>
    ''' Loads the appointment statuses, each tagged with its mcReportFunctions code, in the order
    ''' added because Sorted is off.
    ''' </summary>
    Private Sub MMLoadApptStatusCombo()
        With cboApptStatus
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Cancelled", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptCancelled, Nothing)
            .ListItems.Add(-1, Nothing, "Expected", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptExpected, Nothing)
            .ListItems.Add(-1, Nothing, "Kept", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptKept, Nothing)
            .ListItems.Add(-1, Nothing, "No Show", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptNoShow, Nothing)
            .ListItems.Add(-1, Nothing, "Pending", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptPending, Nothing)
            ' Only this loader turns on check-list mode, which lets several statuses be ticked and
            ' later restored by SelectStatusComboItems.
            .CheckList = True
            ' Asks for the string "none", so any default selection depends on how ComboFindString
            ' treats a value that no item holds.
            mcMisc.ComboFindString(cboApptStatus, "none", 1)
        End With
    End Sub
    ''' <summary>
    ''' Builds the From and To time lists using the practice's report time increment as the step.
    ''' </summary>
    Private Sub MMLoadApptTimeCombos()
        ' An empty or non-numeric value reads as 0. A number outside the Short range raises here,
        ' because this Sub has no error handler.
        Dim iIncrement As Short = CShort(Val(mcODBC.GetPracticePref(PreferenceKeyID.PREF_RPT_TIME, False)))
        'If time increment pref is not set then default to 15 minutes
        If iIncrement <= 0 Then
            ' A zero or negative increment falls back to 15. Without this, CreateTimeCombo would
            ' receive a step that cannot advance.
            mcMisc.CreateTimeCombo(cboToTime, 15)
            mcMisc.CreateTimeCombo(cboFromTime, 15)
        Else
            mcMisc.CreateTimeCombo(cboToTime, iIncrement)
            mcMisc.CreateTimeCombo(cboFromTime, iIncrement)
        End If

        ' Both combos are positioned on the "0000" entry after being built. This must come after
        ' CreateTimeCombo, which fills them.
        mcMisc.ComboFindString(cboFromTime, "0000", 1)
        mcMisc.ComboFindString(cboToTime, "0000", 1)
    End Sub
    ''' <summary>
    ''' Reuses cboApptStatus for batch statuses. Each item's code is the same word as its display
    ''' text.
    ''' </summary>
    Private Sub MMLoadICSBatchStatusCombo()
        With cboApptStatus
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Append", Nothing, Nothing, 0, False, True, "Append", Nothing)
            .ListItems.Add(-1, Nothing, "Closed", Nothing, Nothing, 0, False, True, "Closed", Nothing)
            .ListItems.Add(-1, Nothing, "Filing", Nothing, Nothing, 0, False, True, "Filing", Nothing)
            .ListItems.Add(-1, Nothing, "New", Nothing, Nothing, 0, False, True, "New", Nothing)
            .ListItems.Add(-1, Nothing, "Scanned", Nothing, Nothing, 0, False, True, "Scanned", Nothing)
            .ListItems.Add(-1, Nothing, "Cancelled", Nothing, Nothing, 0, False, True, "Cancelled", Nothing)
            mcMisc.ComboFindString(cboApptStatus, "none", 1)
        End With
    End Sub
    ''' <summary>
    ''' Reuses cboApptStatus for provider signature statuses, coded with single letters: A, P and R.
    ''' </summary>
    Private Sub MMLoadICSProviderSigStatusCombo()
        With cboApptStatus
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Accepted", Nothing, Nothing, 0, False, True, "A", Nothing)
            .ListItems.Add(-1, Nothing, "Pending", Nothing, Nothing, 0, False, True, "P", Nothing)
            .ListItems.Add(-1, Nothing, "Rejected", Nothing, Nothing, 0, False, True, "R", Nothing)
            mcMisc.ComboFindString(cboApptStatus, "none", 1)
        End With
    End Sub
    ''' <summary>
    ''' Reuses cboApptStatus for eligibility and referral statuses, which carry mcReportFunctions
    ''' codes.
    ''' </summary>
    Private Sub MMLoadEligRefStatusCombo()
        With cboApptStatus
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Incomplete", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefIncomplete, Nothing)
            .ListItems.Add(-1, Nothing, "Pending", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefPending, Nothing)
            .ListItems.Add(-1, Nothing, "Submit Error", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefSubmitError, Nothing)
            .ListItems.Add(-1, Nothing, "Successful", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefSuccessful, Nothing)
            .ListItems.Add(-1, Nothing, "Resubmit Required", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefResubmitRequired, Nothing)
            ' ListIndex is set before ComboFindString runs, so the final selection is whatever the
            ' search leaves.
            .ListIndex = 5

            mcMisc.ComboFindString(cboApptStatus, "none", 1)

        End With
    End Sub
    ''' <summary>
    ''' Fills cboContract with the eligibility response statuses. This replaces any contract list
    ''' loaded by MMLoadContractMstrCombo, because both loaders clear the same combo.
    ''' </summary>
    Private Sub MMLoadEligRefRespStatusCombo()
        With cboContract
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Active", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefActive, Nothing)
            .ListItems.Add(-1, Nothing, "Inactive", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefInactive, Nothing)
            .ListItems.Add(-1, Nothing, "Mixed", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptEligRefMixed, Nothing)
            .ListIndex = 3

            mcMisc.ComboFindString(cboContract, "none", 1)
        End With
    End Sub
    ''' <summary>
    ''' Reuses cboApptStatus for waitlist statuses. The third argument is only the display text, so
    ''' the codes do not depend on it.
    ''' </summary>
    Private Sub MMLoadWaitlistStatusCombo()
        With cboApptStatus
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Pending Booking", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptWaitlistPendingBooking, Nothing)
            .ListItems.Add(-1, Nothing, "Pending Open Appt Slot", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptWaitlistPendingOpening, Nothing)
            .ListItems.Add(-1, Nothing, "Successful", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptWaitlistSuccessful, Nothing)
            .ListItems.Add(-1, Nothing, "Unuccessful", Nothing, Nothing, 0, False, True, mcReportFunctions.mmRptWaitlistUnsuccessful, Nothing)

            mcMisc.ComboFindString(cboApptStatus, "none", 1)
        End With
    End Sub
    ''' <summary>
    ''' Each aging-date item's code is a column name, and the default is picked by that code, not by
    ''' the display text.
    ''' </summary>
    Private Sub MMLoadAgingDateCombo()
        With cboAgingDates
            .Clear()
            .Visible = True
            ' Sorted is on here, unlike the invoice variant, so the list shows alphabetically
            ' rather than in the order added.
            .Sorted = True
            .ListItems.Add(-1, Nothing, "Create Date", Nothing, Nothing, 0, False, True, "create_timestamp", Nothing)
            .ListItems.Add(-1, Nothing, "Date of Patient Resp", Nothing, Nothing, 0, False, True, "pat_resp_date", Nothing)
            .ListItems.Add(-1, Nothing, "Date of Service", Nothing, Nothing, 0, False, True, "begin_date_of_service", Nothing)
            .ListItems.Add(-1, Nothing, "First Bill Date", Nothing, Nothing, 0, False, True, "final_bill_date", Nothing)
            .ListItems.Add(-1, Nothing, "Process Date", Nothing, Nothing, 0, False, True, "closing_date", Nothing)
            .ListItems.Add(-1, Nothing, "Encounter Date", Nothing, Nothing, 0, False, True, "billable_timestamp", Nothing)
            .ListItems.Add(-1, Nothing, "Last Bill Date", Nothing, Nothing, 0, False, True, "last_bill_date", Nothing)
            .ListItems.Add(-1, Nothing, "Statement Aging Date", Nothing, Nothing, 0, False, True, "statement_aging_date", Nothing)
            ' InStr returns 0 when the text is absent, so Credit Date is offered for every report
            ' except those whose original name contains "Aging Analysis By Encounter". The match
            ' is case-sensitive under the default binary comparison.
            If InStr(mcReportProperties.ReportOrigName, "Aging Analysis By Encounter") = 0 Then
                .ListItems.Add(-1, Nothing, "Credit Date", Nothing, Nothing, 0, False, True, "credit_date", Nothing)
            End If
            .ListIndex = 2
            ' The default is Date of Service, found by its column code begin_date_of_service.
            mcMisc.ComboFindString(cboAgingDates, "begin_date_of_service", 1)
        End With
    End Sub
    ''' <summary>
    ''' Loads cboClaimStatusCatDesc through DBSetMaxLengths, using the ct_claim_status_cat_code code
    ''' list for claim_requests.
    ''' </summary>
    Private Sub MMLoadClaimStatusCatDescCombo()
        ' Any runtime error jumps to ErrHnd and is not reported. On success, execution falls
        ' through into the same label, so the cleanup there runs on both paths.
        On Error GoTo ErrHnd

        Dim asStartupList() As Object
        ' Only index 1 is filled, so index 0 stays empty. The combo is passed to DBSetMaxLengths
        ' at position 1, matching CodeListFile(1).
        ReDim asStartupList(1)
        Dim TT As New MITAREXTransType
        Dim sErrorMsg As String
        Dim iRetCode As Short
        Dim iRecs As Short

        With TT
            .Init()
            .Trans = "SELECT"
            .Table = "claim_requests"
            .CodeListFile(1) = "ct_claim_status_cat_code"
        End With
        asStartupList(1) = cboClaimStatusCatDesc
        ' The return code from DBSetMaxLengths is handed to mcMisc.Process. iRetCode is not
        ' examined afterwards.
        iRetCode = mcMisc.Process((mcODBC.DBSetMaxLengths(asStartupList, TT, Nothing)))
        mcMisc.ComboFindString(cboClaimStatusCatDesc, "<none>", 1)

ErrHnd:
        TT = Nothing
        asStartupList = Nothing
    End Sub
    ''' <summary>
    ''' Fills cboContract with the descriptions and ids of contracts linked to the current practice.
    ''' </summary>
    Private Sub MMLoadContractMstrCombo()
        'Jira# CW-3913 Modify query to pick rows not having delete_ind ='Y'

        ' Description: This Sub will populate the Contract Combo with 
        ' contract_id and the description value from the
        ' contract table.
        ' Modifications:
        ' 05/15/08 TFS#3237 Modify Query for 5010 Contracts join to Practice_Libraries

        On Error GoTo Err_Renamed

        Dim asStartupList() As Object

        Dim TT As New MITAREXTransType
        Dim iNumRecs As Integer
        Dim iRetCode As Short, i As Integer

        With TT
            .Init()
            .Trans = "Select"
            .Table = "contract_mstr, practice_libraries pl"
            .Columns = "description,contract_id"
            ' The join keeps only practice_libraries rows of type 'CO' for this practice and
            ' excludes contracts marked deleted. A NULL delete_ind counts as not deleted. Single
            ' quotes in PracticeID are doubled so the value stays inside its SQL string literal;
            ' for example, A'B becomes A''B.
            .Where = "Where pl.practice_id = '" & Replace(mcMisc.PracticeID, "'", "''") & "' and pl.library_type = 'CO' and pl.library_id = contract_mstr.contract_id and (contract_mstr.delete_ind IS NULL OR contract_mstr.delete_ind <> 'Y')"
            .OrderBy = "order by description"
        End With
        ' DBTransMulti fills the combo directly from the query, with results ordered by
        ' description.
        iRetCode = mcMisc.Process(mcODBC.DBTransMulti(cboContract, TT, i, iNumRecs))
' Reached by falling through on success or by jumping here on error, so TT is released either way.
Err_Renamed:
        TT = Nothing
        asStartupList = Nothing
    End Sub
    ''' <summary>
    ''' Same pattern as MMLoadClaimStatusCatDescCombo, but uses the ct_claim_status_code list and
    ''' targets cboClaimStatusCodeDesc.
    ''' </summary>
    Private Sub MMLoadClaimStatusCodeDescCombo()
        On Error GoTo ErrHnd

        Dim asStartupList() As Object
        ReDim asStartupList(1)
        Dim TT As New MITAREXTransType
        Dim sErrorMsg As String
        Dim iRetCode As Short
        Dim iRecs As Short

        With TT
            .Init()
            .Trans = "SELECT"
            .Table = "claim_requests"
            .CodeListFile(1) = "ct_claim_status_code"
        End With
        asStartupList(1) = cboClaimStatusCodeDesc
        iRetCode = mcMisc.Process((mcODBC.DBSetMaxLengths(asStartupList, TT, Nothing)))
        mcMisc.ComboFindString(cboClaimStatusCodeDesc, "<none>", 1)

ErrHnd:
        TT = Nothing
        asStartupList = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same ct_claim_status_code list as the description combo, but loads it into
    ''' cboClaimStatusCode.
    ''' </summary>
    Private Sub MMLoadClaimStatusCodeCombo()
        On Error GoTo ErrHnd

        Dim asStartupList() As Object
        ReDim asStartupList(1)
        Dim TT As New MITAREXTransType
        Dim sErrorMsg As String
        Dim iRetCode As Short
        Dim iRecs As Short

        With TT
            .Init()
            .Trans = "SELECT"
            .Table = "claim_requests"
            .CodeListFile(1) = "ct_claim_status_code"
        End With
        asStartupList(1) = cboClaimStatusCode
        iRetCode = mcMisc.Process((mcODBC.DBSetMaxLengths(asStartupList, TT, Nothing)))
        mcMisc.ComboFindString(cboClaimStatusCode, "<none>", 1)

ErrHnd:
        TT = Nothing
        asStartupList = Nothing
    End Sub
    ''' <summary>
    ''' Uses the same ct_claim_status_cat_code list as the category description combo, but loads it
    ''' into cboClaimStatusCategoryCode.
    ''' </summary>
    Private Sub MMLoadClaimStatusCategoryCodeCombo()
        On Error GoTo ErrHnd

        Dim asStartupList() As Object
        ReDim asStartupList(1)
        Dim TT As New MITAREXTransType
        Dim sErrorMsg As String
        Dim iRetCode As Short
        Dim iRecs As Short

        With TT
            .Init()
            .Trans = "SELECT"
            .Table = "claim_requests"
            .CodeListFile(1) = "ct_claim_status_cat_code"
        End With
        asStartupList(1) = cboClaimStatusCategoryCode
        iRetCode = mcMisc.Process((mcODBC.DBSetMaxLengths(asStartupList, TT, Nothing)))
        mcMisc.ComboFindString(cboClaimStatusCategoryCode, "<none>", 1)

ErrHnd:
        TT = Nothing
        asStartupList = Nothing
    End Sub
    ''' <summary>
    ''' Lists only the practice's user-defined provider name preferences that hold non-blank text,
    ''' in a fixed order. Each item shows the preference value and is tagged with its
    ''' PreferenceKeyID.
    ''' </summary>
    Private Sub MMLoadProvPrefNameCombo()
        With cboProvPrefName
            .Clear()
            .Visible = True
            .Sorted = False
            'get values of preference from table
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_PRV_PREF_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_PRV_PREF_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_PRV_PREF_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_FIRST_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_FIRST_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_FIRST_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_MID_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_MID_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_MID_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_LAST_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_LAST_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_LAST_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_SUFFIX_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_SUFFIX_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_SUFFIX_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_DEGREE, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_DEGREE, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_DEGREE, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_TITLE, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_TITLE, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_TITLE, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_STAFFID, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_STAFFID, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_STAFFID, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_CREDENTIAL, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_CREDENTIAL, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_CREDENTIAL, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_VISTA_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_VISTA_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_VISTA_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_ACTION_NAME, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_ACTION_NAME, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_ACTION_NAME, Nothing)
            End If
            If Trim(mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_SPECIALTY_CODE, False)) <> vbNullString Then
                .ListItems.Add(-1, Nothing, mcODBC.GetPracticePref(PreferenceKeyID.PREF_USER_DEF_SPECIALTY_CODE, False), Nothing, Nothing, 0, False, True, PreferenceKeyID.PREF_USER_DEF_SPECIALTY_CODE, Nothing)
            End If

            ' Nothing is highlighted after loading. Selections come only from
            ' SelectProvPrefComboItems.
            .ListIndex = -1

        End With
    End Sub
    ''' <summary>
    ''' Builds the invoice aging-date list, in which the bill-date columns depend on the report.
    ''' </summary>
    Private Sub MMLoadAgingDateInvoiceCombo()
        Dim l_ReportOrigName As String
        Dim l_ReportName As String
        ' An empty original name falls back to the report's current name, so the "Receivable
        ' Analysis" test below always has a name to check.
        If mcReportProperties.ReportOrigName = vbNullString Then
            l_ReportOrigName = mcReportProperties.ReportName
        Else
            l_ReportOrigName = mcReportProperties.ReportOrigName
        End If
        l_ReportName = l_ReportOrigName
        With cboAgingDatesInvoice
            .Clear()
            .Visible = True
            .Sorted = False
            .ListItems.Add(-1, Nothing, "Create Date", Nothing, Nothing, 0, False, True, "create_timestamp", Nothing)
            .ListItems.Add(-1, Nothing, "Date of Service", Nothing, Nothing, 0, False, True, "begin_date_of_service", Nothing)
            ' Receivable Analysis reports use final_bill_date and last_bill_date. Every other
            ' report uses the _inv columns, though both show the same labels.
            If InStr(l_ReportName, "Receivable Analysis") > 0 Then

                .ListItems.Add(-1, Nothing, "First Bill Date", Nothing, Nothing, 0, False, True, "final_bill_date", Nothing)
                .ListItems.Add(-1, Nothing, "Last Bill Date", Nothing, Nothing, 0, False, True, "last_bill_date", Nothing)
            Else
                .ListItems.Add(-1, Nothing, "First Bill Date", Nothing, Nothing, 0, False, True, "final_bill_date_inv", Nothing)
                .ListItems.Add(-1, Nothing, "Last Bill Date", Nothing, Nothing, 0, False, True, "last_bill_date_inv", Nothing)
            End If
            .ListItems.Add(-1, Nothing, "Process Date", Nothing, Nothing, 0, False, True, "closing_date", Nothing)
            ' This test reads ReportOrigName directly, not the fallback name. When ReportOrigName
            ' is empty, InStr returns 0 and Credit Date is added.
            If InStr(mcReportProperties.ReportOrigName, "Aging Analysis By Encounter") = 0 Then
                .ListItems.Add(-1, Nothing, "Credit Date", Nothing, Nothing, 0, False, True, "credit_date", Nothing)
            End If
            .ListIndex = 2
            ' The default is Create Date, found by its code create_timestamp.
            mcMisc.ComboFindString(cboAgingDatesInvoice, "create_timestamp", 1)
        End With
    End Sub
    ''' <summary>
    ''' Turns each pair of adjacent single quotes back into one. Because sData is passed ByRef, the
    ''' caller's variable changes too, not just the returned value.
    ''' </summary>
    Private Function MMStripDoubleQuotes(ByRef sData As String) As String
        Dim iPos As Short
        iPos = CShort(InStr(sData, "''"))
        Do While iPos > 0
            ' Drops the first quote of the pair at iPos. For example, O''Brien has a pair at iPos
            ' 2, and Left("O") plus Mid from 3 ("'Brien") gives O'Brien.
            sData = Strings.Left(sData, iPos - 1) + Mid(sData, iPos + 1)
            ' The search resumes after the quote that was kept, so it cannot merge that quote with
            ' the next one. For example, four quotes become two, not one.
            If iPos + 1 > Len(sData) Then
                iPos = 0
            Else
                iPos = CShort(InStr(iPos + 1, sData, "''"))
            End If
        Loop
        MMStripDoubleQuotes = sData
    End Function

#End Region
End Class
