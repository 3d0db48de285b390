' Loads four groups of practice preferences into this form: budget options, statement settings,
' eligibility/referral service codes and resource URLs. Each loader resets the shared mcTrans
' query descriptor with Init, sets its table, columns, filter and sort, and passes it to a gcOdbc
' call. DBTransMulti fills a combo; DBTransSingle writes one row into the controls held in moTrans
' by column position and returns VarColumns in mcTrans.Vars; DBLoadArray returns a 1-based
' column-by-row array. Because mcTrans and moTrans are form fields, each query must be fully set
' up after Init and consumed before the next one is built. The budget and statement loaders then
' mark their tab as loaded and not dirty.
Imports PP = GalraNo.EMR.Data.PracticePreferences

Partial Friend Class frmPracticePrefs
    Inherits GalraNo.Epm.Base.NGEPMBaseForm

#Region "Methods"
    ''' <summary>
    ''' The nine Columns of the practice_budget query bind by position to moTrans(1) to moTrans(9).
    ''' The three VarColumns come back as mcTrans.Vars(1) to Vars(3) and are turned into selections
    ''' by hand. Any exception skips every remaining step, including the loaded and clean flags,
    ''' with no message.
    ''' </summary>
    Private Sub LoadBudgetInfo()
        '------------------------------------------------------------------------
        ' Purpose: Initializes add mode for the Budget Options Tab.
        '
        ' Inputs:
        '
        ' Returns: None
        '------------------------------------------------------------------------

        Dim iReply As Short
        '---------------------------------------------------------------------------------------------
        ' 05/16/2003  HMS-12063 - initialize mbLoading so the combos will not mark the 
        '                         tab dirty when they fire when the population is being done
        '---------------------------------------------------------------------------------------------
        Try
            mbLoading = True

            ' Budget Defaults
            'clear drop down
            With cboBudgetTypeDefault
                .Clear()
                ' Index 0 is Perpetual and index 1 is Non-Perpetual; the budget_def_type test
                ' below selects by these positions, so the order must not change.
                .ListItems.Add(0, "P", "Perpetual", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(1, "N", "Non-Perpetual", Nothing, Nothing, 0, False, True, Nothing, Nothing)
            End With

            With cboBudgetCycle
                .ListItems.Clear()
                ' Each list position must equal the ListIndex chosen in the Select Case below. For
                ' example, a stored "15D" selects index 3, "Every 15 Days".
                .ListItems.Add(0, "7D", "Every 7 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(1, "10D", "Every 10 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(2, "12D", "Every 12 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(3, "15D", "Every 15 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(4, "20D", "Every 20 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(5, "25D", "Every 25 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
                .ListItems.Add(6, "30D", "Every 30 Days", Nothing, Nothing, 0, False, True, Nothing, Nothing)
            End With
            LoadBudgetCombos()

            With mcTrans
                .Init()
                .Trans = "select"
                ' Only non-deleted 'BT' libraries that also have a statement library row and are
                ' linked to the current practice are listed. Single quotes in PracticeID are
                ' doubled so the value stays inside its SQL literal.
                .Table = "library_mstr lm, statement_library_mstr slm, practice_libraries pl "
                .Columns = "lm.description, lm.library_id "
                .Where = "where pl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and (lm.delete_ind IS NULL OR lm.delete_ind <> 'Y') and lm.library_id = slm.statement_lib_id " & " and lm.library_type = 'BT' and pl.library_id = lm.library_id and pl.library_type = lm.library_type "
                ' "order by 1" sorts on the first column, the description, which is the text shown
                ' in the combo.
                .OrderBy = "order by 1"

            End With

            iReply = gcMisc.Process(gcOdbc.DBTransMulti(cboBudgetDunning, mcTrans, miNumCols, mlNumRows)) 'GetData fills out our combobox for us

            With mcTrans
                .Init()
                .Trans = "Select"
                .Table = "agency_mstr"
                .Columns = "description, agency_id"
                ' Agencies are not filtered by practice. A NULL delete_ind counts as active, just
                ' as in the library query.
                .Where = "where delete_ind IS NULL OR delete_ind <> 'Y'"
                .OrderBy = "order by description"
            End With
            iReply = gcMisc.Process(gcOdbc.DBTransMulti(cboBudgetAgency, mcTrans, miNumCols, mlNumRows))

            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "practice_budget pd "
                ' Column order is the binding contract. print_lead_days goes to spnData(2),
                ' grace_period_days to spnData(3), budget_max_months to spnData(17),
                ' budget_days_till_defunct to spnData(16) and budget_days_till_term to
                ' spnData(18).
                .Columns = "budget_min_month_pay, print_lead_days, grace_period_days, budget_min_percent_pay, budget_max_months,budget_days_till_defunct, budget_days_till_term, budget_dunning_mstr_id, budget_def_agency_id "
                .VarColumns = "budget_def_type, budget_min_interval, budget_letter_ind "
                .Where = "where pd.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            End With

            ' Slot 0 is left unused so that slot n matches column n. FormatCol is set only for the
            ' seven numeric columns; the minimum monthly payment is formatted as dollars.
            ReDim moTrans(9)
            moTrans(1) = txtMinPay
            mcTrans.FormatCol(1) = TransTypeFormat.Dollar
            moTrans(2) = spnData.Item(2)
            mcTrans.FormatCol(2) = TransTypeFormat.Number
            moTrans(3) = spnData.Item(3)
            mcTrans.FormatCol(3) = TransTypeFormat.Number
            moTrans(4) = txtPercentOfSelfPay
            mcTrans.FormatCol(4) = TransTypeFormat.Number
            moTrans(5) = spnData.Item(17)
            mcTrans.FormatCol(5) = TransTypeFormat.Number
            moTrans(6) = spnData.Item(16)
            mcTrans.FormatCol(6) = TransTypeFormat.Number
            moTrans(7) = spnData.Item(18)
            mcTrans.FormatCol(7) = TransTypeFormat.Number
            moTrans(8) = cboBudgetDunning
            moTrans(9) = cboBudgetAgency

            ' After this call, Vars(1) holds budget_def_type, Vars(2) budget_min_interval and
            ' Vars(3) budget_letter_ind, in VarColumns order.
            iReply = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

            'Assign each varible to its control
            If mcTrans.Vars(1) = "N" Or Len(mcTrans.Vars(1)) = 0 Then
                ' An "N" or an empty type selects Non-Perpetual. Perpetual is selected only when
                ' some other value is stored.
                cboBudgetTypeDefault.SelectedIndex = 1
            Else
                cboBudgetTypeDefault.SelectedIndex = 0
            End If
            ' An interval that matches none of the seven codes, including an empty one, leaves the
            ' cycle combo's selection as it was.
            Select Case mcTrans.Vars(2)
                Case "7D"
                    cboBudgetCycle.ListIndex = 0
                Case "10D"
                    cboBudgetCycle.ListIndex = 1
                Case "12D"
                    cboBudgetCycle.ListIndex = 2
                Case "15D"
                    cboBudgetCycle.ListIndex = 3
                Case "20D"
                    cboBudgetCycle.ListIndex = 4
                Case "25D"
                    cboBudgetCycle.ListIndex = 5
                Case "30D"
                    cboBudgetCycle.ListIndex = 6
            End Select

            '12/08/2000 HMS-4351 whether to print letter through Letter tracking system or not
            If mcTrans.Vars(3) = "Y" Then
                ' Only "Y" selects optBudget1; every other value, including empty, selects
                ' optBudget2.
                optBudget1.Checked = True
            Else
                optBudget2.Checked = True
            End If

            ' The loaded flag uses the literal index 6, while the dirty flag uses mmTabBudget.
            ' Clearing dirty here discards any change events fired while the controls were filled.
            Me.mabTabLoaded(6) = True
            Me.mabTabDirty(mmTabBudget) = False
        Catch oExcept As System.Exception
            'Don't complain if we don't find a record.
        Finally
            ' mbLoading is reset even after an exception, so later user edits can still mark the
            ' tab dirty.
            mbLoading = False
        End Try

    End Sub

    ''' <summary>
    ''' Reads one row from a join of practice_defaults, practice_forms and practice_misc on
    ''' practice_id. It binds 29 columns to controls and turns 6 VarColumns into option and checkbox
    ''' states, then enables or disables dependent controls. There is no error handling here, so an
    ''' exception reaches the caller before mbLoading is reset.
    ''' </summary>
    Private Sub LoadStateInfo()
        '-------------------------------------------------------------------------------
        ' Purpose: loads state information
        '
        ' Inputs: None
        '
        ' Returns: None
        '-------------------------------------------------------------------------------
        mbLoading = True
        Dim iReply As Short
        With cboStmtAging
            .Clear()
            ' Items are appended (index -1), and each carries its one-letter code in the ninth
            ' argument rather than in the key argument used by the budget combos.
            .ListItems.Add(-1, Nothing, "Charge:  Service Date", Nothing, Nothing, 0, False, True, "S", Nothing)
            .ListItems.Add(-1, Nothing, "Encounter:  Pat. Resp. Date", Nothing, Nothing, 0, False, True, "P", Nothing)
            .ListItems.Add(-1, Nothing, "Encounter:  Encounter Date", Nothing, Nothing, 0, False, True, "V", Nothing)
        End With

        With cboPrintOne
            .Clear()
            .ListItems.Add(-1, Nothing, "For Each Practice", Nothing, Nothing, 0, False, True, "P", Nothing)
            .ListItems.Add(-1, Nothing, "For Each Provider", Nothing, Nothing, 0, False, True, "R", Nothing)
            .ListItems.Add(-1, Nothing, "For Each Location", Nothing, Nothing, 0, False, True, "L", Nothing)
        End With

        'December 11, 2003 - Property MSP 020265 - Statement exclude void charge added to practice forms table 

        With Me.mcTrans
            .Init()
            .Trans = "select"
            .Table = "practice_defaults pdf, practice_forms pf, practice_misc pm"
            ' The isnull wrappers make a missing days-between-existing value load as '30' and a
            ' missing days-between-new value load as empty. The 29 columns line up with moTrans(1)
            ' to moTrans(29).
            .Columns = "def_stmt_info, def_stmt_msg, stmt_min_amt, stmt_aging_type, stmt_except_ind, stmt_credit_bal_ind, ins_force_stmt_ind, stmt_gridline_ind, def_stmt_body, dunning_mstr_id, pf.stmt_show_visit_nbr_ind, pf.stmt_exclude_last_payment_ind, pf.stmt_show_practice_phone_ind, pf.stmt_exclude_zerobal_enc_ind, pf.stmt_exclude_void_charge_ind, isnull(pf.stmt_days_between_existing,'30'), isnull(pf.stmt_days_between_new,''), pm.remit_to, stmt_remit_phone_ind, stmt_prefix_prac_ind, stmt_outsource_ind, stmt_force_update_date_ind, stmt_count_min_dol_amt, stmt_count_min_perc_amt, stmt_order_by_name_ind, stmt_edi_upload_ind, pf.stmt_show_full_name_ind, stmt_min_to_amt, stmt_suppress_ssn_ind "
            .VarColumns = "stmt_break_type, stmt_min_amt_ind, stmt_pat_only_ind, stmt_update_dates_ind, stmt_sort_order, stmt_type "
            .Where = "where pdf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND pdf.practice_id = pf.practice_id AND pf.practice_id = pm.practice_id"
        End With

        ' To add a column, enlarge this array and keep the positions matching. For example, the
        ' 28th column, stmt_min_to_amt, lands in txtMaxAmt, and the 18th, pm.remit_to, lands in
        ' cboPrintOne.
        ReDim moTrans(29)
        moTrans(1) = txtStateUD1
        moTrans(2) = txtStateUD2
        moTrans(3) = txtMinAmt
        mcTrans.FormatCol(3) = TransTypeFormat.SingleNum
        moTrans(4) = cboStmtAging
        moTrans(5) = chkState(6)
        moTrans(6) = chkState(5)
        moTrans(7) = chkForceStmtInd
        moTrans(8) = chkState(8)
        moTrans(9) = txtStateUD3

        moTrans(10) = cboDngMsgMstr
        moTrans(11) = chkShowVisitNumber
        moTrans(12) = chkShowLastStatement
        moTrans(13) = chkShowPhoneNumber
        moTrans(14) = chkExcludeZeroEncounter

        ' December 11, 2003 - Property MSP 020265 - Statement exclude void charge added
        moTrans(15) = chkVoidCharge

        moTrans(16) = spnData.Item(12)
        moTrans(17) = spnData.Item(13)
        moTrans(18) = cboPrintOne
        moTrans(19) = chkStmtRemitPhone
        moTrans(20) = chkPrefixPrac
        moTrans(21) = chkState(2)
        moTrans(22) = chkState(1)
        moTrans(23) = txtStmtCountDollar
        mcTrans.FormatCol(23) = TransTypeFormat.SingleNumForeign
        moTrans(24) = txtStmtCountPercent
        mcTrans.FormatCol(24) = TransTypeFormat.SingleNumForeign
        moTrans(25) = chkState(10)
        moTrans(26) = chkState(11)
        moTrans(27) = chkState(12)
        moTrans(28) = txtMaxAmt
        mcTrans.FormatCol(28) = TransTypeFormat.SingleNum
        moTrans(29) = chkSuppressSSN

        iReply = gcMisc.Process(gcOdbc.DBTransSingle(moTrans, mcTrans, Nothing))

        'ADDED + "%" TO STMT PERCENTAGE
        txtStmtCountPercent.Text = txtStmtCountPercent.Text & "%"

        ' A ListIndex of -1 means the stored code matched no item, so the first item is used.
        If cboStmtAging.ListIndex = -1 Then cboStmtAging.ListIndex = 0 'default CC 21481
        If cboPrintOne.ListIndex = -1 Then cboPrintOne.ListIndex = 0

        '---------------------------------------------------------------------------------------------
        ' 08/02/00 #1235 couple of other updates to statement module
        '---------------------------------------------------------------------------------------------
        'added multiple states per statement
        If Trim(mcTrans.Vars(1)) = "P" Then
            ' Vars(1) is stmt_break_type. Trim lets padded values still match "P".
            optBreak(1).Checked = True
        Else
            optBreak(0).Checked = True
        End If

        ' Vars(2) is stmt_min_amt_ind. Only "N" unchecks the box; an empty value checks it.
        If Trim(mcTrans.Vars(2)) = "N" Then
            chkState(0).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkState(0).CheckState = System.Windows.Forms.CheckState.Checked
        End If

        If Trim(mcTrans.Vars(3)) = "N" Then
            ' Vars(3) is stmt_pat_only_ind, and follows the same rule: only "N" selects optBal(1).
            optBal(1).Checked = True
        Else
            optBal(0).Checked = True  'CC28885
        End If

        ' With the minimum-amount box off, the min/max amounts and both balance options are
        ' disabled. EnablePatientBalOnlyEncounters gets False only when the box is on and
        ' optBal(1) is selected.
        If chkState(0).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            txtMinAmt.Enabled = False
            txtMinAmt.BackColor = Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            txtMaxAmt.Enabled = False
            txtMaxAmt.BackColor = Drawing.Color.FromName(gcMisc.mmDisabledBackground)
            optBal(0).Enabled = False
            optBal(1).Enabled = False
            EnablePatientBalOnlyEncounters(True) 'CC28885 
        Else
            If optBal(1).Checked Then
                EnablePatientBalOnlyEncounters(False)
            Else
                EnablePatientBalOnlyEncounters(True) 'CC28885
            End If
        End If

        ' 11/18/99 HMS-13566 - moved from practice defaults to practice forms
        If Trim(mcTrans.Vars(4)) = "N" Then
            ' Vars(4) is stmt_update_dates_ind.
            chkState(3).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkState(3).CheckState = System.Windows.Forms.CheckState.Checked
        End If

        ' 11/18/99 HMS-13566 - Page Statement only by patient balance checkbox - no
        ' longer exists in financial setup so if it has been checked in the past AND saved
        ' then the setting should be off.
        If chkState(3).CheckState = System.Windows.Forms.CheckState.Unchecked Then
            ' chkState(1) is bound to stmt_force_update_date_ind (moTrans(22)). This overrides the
            ' loaded value with unchecked and disabled whenever chkState(3) is off.
            chkState(1).Enabled = False
            chkState(1).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        If mcTrans.Vars(5) = Nothing Then
            ' Vars(5) is stmt_sort_order. A Nothing or empty value picks the last item in cboSort.
            ' Any other value is used as the index, so non-numeric text raises on CShort.
            cboSort.ListIndex = cboSort.ListCount - 1
        Else
            cboSort.ListIndex = CShort(mcTrans.Vars(5))
        End If

        If Trim(mcTrans.Vars(6)) = "B" Then
            ' Vars(6) is stmt_type. Only "B" checks chkState(7).
            chkState(7).CheckState = System.Windows.Forms.CheckState.Checked
        Else
            chkState(7).CheckState = System.Windows.Forms.CheckState.Unchecked
        End If

        ' 03/03/00  #1022 if min amount to print statement is zero then 
        '           disable minimum dollar and clear check minimum dollar checkbox
        If txtStmtCountDollar.Value = 0 Then
            ' A zero dollar threshold disables the field and unchecks chkState(4). A nonzero value
            ' only sets the check and does not enable the field here.
            txtStmtCountDollar.Enabled = False
            chkState(4).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkState(4).CheckState = System.Windows.Forms.CheckState.Checked
        End If

        ' 03/03/00   #1022 if min percent amount to print statement is zero
        '            then disable minimum percent and clear check minimum percent checkbox
        If txtStmtCountPercent.Text = "0.00%" Then
            ' This exact-text test depends on the "%" appended above and on the column being
            ' formatted with two decimals. For example, a stored 0 shows as "0.00%" and disables
            ' the field.
            txtStmtCountPercent.Enabled = False
            chkState(9).CheckState = System.Windows.Forms.CheckState.Unchecked
        Else
            chkState(9).CheckState = System.Windows.Forms.CheckState.Checked
        End If


        ' The state tab's loaded flag uses the literal index 3.
        Me.mabTabLoaded(3) = True
        Me.mabTabDirty(mmTabState) = False
        mbLoading = False

    End Sub

    ''' <summary>
    ''' Joins the three service-code columns and splits the result on ";", then checks every
    ''' lstListing row whose column-1 text in mclstListing equals a code. Any runtime error jumps to
    ''' LabExit with no message.
    ''' </summary>
    Private Sub LoadEligRefServiceCodes()
        '---------------------------------------------------------------------------------
        ' Purpose: gets the eligibility and referral service codes
        '
        ' Inputs:  None
        '
        ' Returns: None
        '---------------------------------------------------------------------------------
        Dim asTemp(,) As String
        Dim asTempServCode() As String = Nothing
        Dim iCount As Integer
        Dim lCntr1 As Integer
        Dim iCntr As Integer
        Dim sServiceCode As String = String.Empty
        Dim iReply As Short
        Dim iAvail As Short
        Dim lNumRows As Integer

        asTemp = Nothing
        On Error GoTo LabError

        With Me.mcTrans
            .Init()
            .Trans = "SELECT"
            .Columns = "elig_ref_service_codes_1, elig_ref_service_codes_2, elig_ref_service_codes_3"
            .Table = "practice_misc "
            .Where = "WHERE practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
        End With
        iReply = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, asTemp, iAvail, lNumRows, Nothing))

        For lCntr1 = 1 To lNumRows
            ' msServiceCodes is overwritten for each row, so only the last row returned is kept.
            ' The columns are joined with no separator before splitting, so a code can span two
            ' columns. For example, "30;1" + "2;" + "" gives "30;12;", which splits to "30", "12"
            ' and "".
            msServiceCodes = asTemp(1, lCntr1)
            msServiceCodes = msServiceCodes & asTemp(2, lCntr1)
            msServiceCodes = msServiceCodes & asTemp(3, lCntr1)
        Next lCntr1

        ' With no rows returned, msServiceCodes keeps whatever value it already had. If it is
        ' Nothing, .Length raises and the error path exits.
        If msServiceCodes.Length = 0 Then
            GoTo LabExit
        Else
            asTempServCode = Split(msServiceCodes, ";")
        End If

        With lstListing
            For iCount = 0 To UBound(asTempServCode)
                ' Only the first matching row is checked, because Exit For leaves the inner loop.
                ' Rows that do not match are never unchecked. A trailing ";" yields an empty code,
                ' which matches only a row with empty column-1 text.
                For iCntr = 0 To (lstListing.ListCount - 1)
                    sServiceCode = mclstListing.TextMatrix(iCntr, 1, Nothing)
                    If asTempServCode(iCount).ToString = sServiceCode Then
                        lstListing.Checked(iCntr) = True
                        Exit For
                    End If
                Next iCntr
            Next
        End With
        ' The resize runs only when at least one code was present, because the empty case jumps
        ' straight to LabExit.
        grpRTS.Height = 460
        lstListing.Height = grpRTS.Height - 30

LabExit:
        asTemp = Nothing
        Exit Sub
' Errors are dropped here without being reported.
LabError:
        GoTo LabExit
    End Sub

    ''' <summary>
    ''' Rebuilds five module DataTables, each with three fixed resource rows, and fills their third
    ''' column with URLs. Rows stored under practice_id '-1' are applied first, then the current
    ''' practice's rows overwrite matching module and resource cells. Finally, copies of all five
    ''' tables are kept in mdsResourcesHistory.
    ''' </summary>
    Private Sub LoadResourcesInfo()
        '---------------------------------------------------------------------------------
        ' Purpose: gets the resources varibles
        '
        ' Inputs:  None
        '
        ' Returns: None
        '---------------------------------------------------------------------------------
        Dim atDefault(,) As String
        Dim iCount As Integer
        Dim iRow As Short
        Dim iReply As Short
        Dim iAvail As Short
        Dim lNumRows As Integer
        Dim ModuleID As String = String.Empty
        Dim PopArray() As String = Nothing
        Dim PopString As String = String.Empty

        atDefault = Nothing
        On Error GoTo LabResume

        ' The table names come from the ResourcesModules enum, and Copy carries them into
        ' mdsResourcesHistory.
        dtResourcesDiagnosis.TableName = PP.ResourcesModules.Diagnosis.ToString()
        dtResourcesDiagnosis.Rows.Clear()
        ' Row position encodes resource_id: resource 1 is row 0, resource 2 is row 1 and resource
        ' 3 is row 2.
        dtResourcesDiagnosis.Rows.Add("External Patient Education", "HL7 Compliant", "")
        dtResourcesDiagnosis.Rows.Add("Clinical Decision Support", "HL7 Compliant", "")
        dtResourcesDiagnosis.Rows.Add("External Provider Reference", "", "")

        dtResourcesProcedure.TableName = PP.ResourcesModules.Procedure.ToString()
        dtResourcesProcedure.Rows.Clear()
        dtResourcesProcedure.Rows.Add("External Patient Education", "HL7 Compliant", "")
        dtResourcesProcedure.Rows.Add("Clinical Decision Support", "HL7 Compliant", "")
        dtResourcesProcedure.Rows.Add("External Provider Reference", "", "")

        dtResourcesAllergy.TableName = PP.ResourcesModules.Allergy.ToString()
        dtResourcesAllergy.Rows.Clear()
        dtResourcesAllergy.Rows.Add("External Patient Education", "HL7 Compliant", "")
        dtResourcesAllergy.Rows.Add("Clinical Decision Support", "HL7 Compliant", "")
        dtResourcesAllergy.Rows.Add("External Provider Reference", "", "")

        dtResourcesMedication.TableName = PP.ResourcesModules.Medication.ToString()
        dtResourcesMedication.Rows.Clear()
        dtResourcesMedication.Rows.Add("External Patient Education", "HL7 Compliant", "")
        dtResourcesMedication.Rows.Add("Clinical Decision Support", "HL7 Compliant", "")
        dtResourcesMedication.Rows.Add("External Provider Reference", "", "")

        dtResourcesLab.TableName = PP.ResourcesModules.Lab.ToString()
        dtResourcesLab.Rows.Clear()
        dtResourcesLab.Rows.Add("External Patient Education", "HL7 Compliant", "")
        dtResourcesLab.Rows.Add("Clinical Decision Support", "HL7 Compliant", "")
        dtResourcesLab.Rows.Add("External Provider Reference", "", "")

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "practice_resources pr WITH(NOLOCK) "
            .Columns = "pr.module_id, pr.resource_id, pr.URL "
            .Where = "WHERE pr.practice_id = '-1' "
            .OrderBy = "ORDER BY pr.module_id ASC, pr.resource_id ASC"
        End With

        iReply = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, atDefault, iAvail, lNumRows, Nothing))

        For iCount = 1 To lNumRows
            ' resource_id becomes a zero-based row. For example, resource_id 2 goes to row 1,
            ' "Clinical Decision Support". An id outside 1 to 3 raises and goes to LabResume.
            iRow = Short.Parse(atDefault(2, iCount)) - 1
            ModuleID = atDefault(3, iCount)
            ' module_id 1 to 5 selects Diagnosis, Procedure, Allergy, Medication or Lab. Any other
            ' id is ignored. The third selected column, pr.URL, is written to table column 2.
            If atDefault(1, iCount) = 1 Then
                dtResourcesDiagnosis.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 2 Then
                dtResourcesProcedure.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 3 Then
                dtResourcesAllergy.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 4 Then
                dtResourcesMedication.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 5 Then
                dtResourcesLab.Rows(iRow)(2) = ModuleID
            End If
        Next iCount

        With mcTrans
            .Init()
            .Trans = "SELECT"
            .Table = "practice_resources pr WITH(NOLOCK) "
            .Columns = "pr.module_id, pr.resource_id, pr.URL "
            .Where = "WHERE pr.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "
            .OrderBy = "ORDER BY pr.module_id ASC, pr.resource_id ASC"
        End With

        ' The practice query reuses atDefault. If it returns no rows, lNumRows is 0 and the '-1'
        ' values stay.
        iReply = gcMisc.Process(gcOdbc.DBLoadArray(mcTrans, atDefault, iAvail, lNumRows, Nothing))

        For iCount = 1 To lNumRows
            iRow = Short.Parse(atDefault(2, iCount)) - 1
            ModuleID = atDefault(3, iCount)
            If atDefault(1, iCount) = 1 Then
                dtResourcesDiagnosis.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 2 Then
                dtResourcesProcedure.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 3 Then
                dtResourcesAllergy.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 4 Then
                dtResourcesMedication.Rows(iRow)(2) = ModuleID
            ElseIf atDefault(1, iCount) = 5 Then
                dtResourcesLab.Rows(iRow)(2) = ModuleID
            End If
        Next iCount

        ' The snapshot is taken only after both passes, so it holds the merged values. Copy makes
        ' tables independent of later edits to the originals. The table order here differs from
        ' the order in which they were built.
        mdsResourcesHistory = New DataSet()
        mdsResourcesHistory.Tables.Add(dtResourcesDiagnosis.Copy)
        mdsResourcesHistory.Tables.Add(dtResourcesAllergy.Copy)
        mdsResourcesHistory.Tables.Add(dtResourcesLab.Copy)
        mdsResourcesHistory.Tables.Add(dtResourcesMedication.Copy)
        mdsResourcesHistory.Tables.Add(dtResourcesProcedure.Copy)
LabExit:
        atDefault = Nothing
        ' This runs on both the normal and the error path.
        gcMisc.ReRaiseError()
        Exit Sub
LabResume:
        ' An error reported here skips the snapshot step if it happens earlier, so
        ' mdsResourcesHistory keeps its previous contents.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "LoadResourcesInfo")
        GoTo LabExit
    End Sub

#End Region

End Class
