Imports GalraNo.Epm.Components.Odbc

Partial Public Class MITAREXManagedCare

    Public Sub GetSIMAlertMsg(ByVal sServiceItemLibID As String, ByVal sServiceItemID As String,
                                ByVal sPayerIDList As String, ByVal sEncounterID As String)
        '* Purpose ..... Checks to see if a sim alert message exists and displays
        '*             the alert message if necessary.
        '*
        '* Chronology ..
        '*
        On Error GoTo PROC_ERR

        Dim iRowCount As Integer
        Dim eError As Short
        Dim bLogErrors As Boolean
        Dim bDisplayErrors As Boolean
        Dim iBizErrorID As Integer
        Dim asSimPayerSQLData(,) As String = Nothing    'SCR 54400
        Dim irow As Integer             'SCR 54400
        Dim iReturnCode As Short        'SCR 54400
        Dim cTrans As MITAREXTransType

        'Check for empty strings - this will currently happen when
        '  editing entered charges. Ideally, they should be checked at
        '  a higher level.
        If (Len(Trim(sServiceItemLibID)) = 0) Or
            (Len(Trim(sServiceItemID)) = 0) Or
            (Len(Trim(sPayerIDList)) = 0) Or
            (Len(Trim(sEncounterID)) = 0) Then
            ' Any blank argument ends the call without querying or showing anything.
            GoTo PROC_EXIT
        End If

        'Get SIM alert msg(s).
        cTrans = New MITAREXTransType
        With cTrans
            .Init()
            .Trans = "SELECT"
            .Table = "sim_lib_payer_groups slpg, payer_mstr pm, encounter_payer ep"
            .Columns = "slpg.alert_msg, pm.payer_name"
            .Where = "WHERE slpg.service_item_lib_id = '" & Replace(sServiceItemLibID, "'", "''") & "' "
            .Where = .Where & "AND slpg.service_item_id = '" & Replace(sServiceItemID, "'", "''") & "' "
            ' The join to encounter_payer limits alerts to payers on this encounter, and they are
            ' shown in descending cob order.
            .Where = .Where & "AND slpg.payer_id IN (" & QuotePayerIDList(sPayerIDList) & ") "
            .Where = .Where & "AND slpg.payer_id = pm.payer_id "
            .Where = .Where & "AND pm.payer_id = ep.payer_id "
            .Where = .Where & "AND ep.enc_id = '" & Replace(sEncounterID, "'", "''") & "' "
            .OrderBy = "ORDER BY ep.cob DESC"
        End With

        eError = gcMisc.Process(gcODBC.DBLoadArray(cTrans, asSimPayerSQLData, iReturnCode, iRowCount))
        For irow = 1 To iRowCount
            ' The array is indexed (column, row) from 1: column 1 is the alert message and column
            ' 2 the payer name. Rows with a blank message are skipped.
            If Len(Trim(asSimPayerSQLData(1, irow))) > 0 Then
                ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDSIMCodeAlertMsg,
                                    MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry,
                                    iBizErrorID, bLogErrors, bDisplayErrors)
                ' ProcessContEdit sets bDisplayErrors on each row, so whether an alert is shown is
                ' decided row by row.
                If bDisplayErrors Then
                    AddApptError(MITAREXBizModel.ContractEditSeverityConstants.mcwContractEditDispErrorMsg, asSimPayerSQLData(1, irow),
                                    "SIM Code: " & sServiceItemID & " / Payer: " & asSimPayerSQLData(2, irow), iBizErrorID)
                End If
            End If
        Next

PROC_EXIT:
        ' This runs on every exit, including after an error.
        Erase asSimPayerSQLData
        cTrans = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSIMAlertMsg")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".GetSIMAlertMsg"
        GoTo PROC_EXIT

    End Sub
    Private Function QuotePayerIDList(ByVal sList As String) As String
        'Re-quote each comma separated payer id as a SQL string literal.
        Dim asItems() As String = sList.Split(","c)
        Dim i As Integer
        Dim sItem As String
        For i = 0 To asItems.Length - 1
            sItem = asItems(i).Trim()
            ' One surrounding pair of quotes is stripped, so ids that arrive already quoted are
            ' not quoted twice; inner quotes are then doubled. For example, "'A1', B2" becomes
            ' "'A1','B2'".
            If sItem.Length >= 2 AndAlso sItem.StartsWith("'") AndAlso sItem.EndsWith("'") Then
                sItem = sItem.Substring(1, sItem.Length - 2)
            End If
            ' A blank item, such as one left by a trailing comma, becomes ''.
            asItems(i) = "'" & sItem.Replace("'", "''") & "'"
        Next
        Return String.Join(",", asItems)
    End Function
    Private Sub ProcessBillingExemptCharge()
        '*
        '* Called by: ManagedCare.CalculateDetail
        '* 
        '* Purpose: Process Billing Exempt Charge
        '*
        '* Calls: None
        '*
        With Charge
            FillBuckets("No Contract")

            mbAutoAdjFlag = True
            ' This is never positive. For example, amount 100 and patient amount 20 give -80. It
            ' is worked out before the patient amount may be cleared below.
            mcAutoAdjAmt = Math.Abs(.Amount - .PatientAmount) * -1

            'Clear COBs.
            .COB1Amount = 0
            .COB2Amount = 0
            .COB3Amount = 0

            'Clear Patient Resp amount.
            If CoPayAmt = 0 Then
                .PatientAmount = 0
            End If
        End With
    End Sub
    Public Function CalculateDetailInquiry(ByVal sPracticeID As String, ByVal objCharge As MITAREXCharge,
                                    ByVal sPayerID As String, ByVal sExtContractID As String) As Short
        '*
        '* Called by: Inquiry/TransDetail.frmDetLookup.GetChargeDetails()
        '*
        '* Function:  CalculateDetailInquiry
        '*
        '* Purpose: Calculates the breakdown of how much was allowed, reimbursed and adjusted
        '*          off to this particular claim
        '*
        '* Calls: None
        '*
        '

        Dim eError As Short
        Dim iBizErrorID As Integer
        Dim bLogErrors As Boolean
        Dim bDisplayErrors As Boolean
        Dim sParParticip As String

        On Error GoTo PROC_ERR

        'SCR 303699: For SELF-pay resend, 'NO COB found so no authorization is needed.'
        'Stop the process at this point
        If objCharge Is Nothing Then GoTo PROC_EXIT

        Charge = objCharge
        gcODBC.ShowDBMousePointer = False

        PracticeID = sPracticeID
        PayerID = sPayerID


        ' All four results are cleared first. A branch that does not assign one leaves it Nothing,
        ' and every early exit returns with them blank.
        AllowedAmount = Nothing
        AllowedPercent = Nothing
        PaidAmount = Nothing
        AdjustedAmount = Nothing


        'Find out if patient is the 'responsible party'.
        If PatientResponsible() Then
            ' A patient-responsible charge returns 0 with all amounts blank.
            GoTo PROC_EXIT
        End If

        'SCR  214079:Medicare payment not properly validated when self-pay selected.
        'Pay off the charge and del primary ins. Do not error out
        If Me.PayerID = "SELF" Then
            ' For self-pay, the no-default-COB-1 contract edit is reported and the function
            ' returns 0 without calculating.
            ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDNoDefCOB1, meContractEditMod, iBizErrorID, bLogErrors,
                            bDisplayErrors)
            If bDisplayErrors Then AddError(MITAREXBizModel.ContractEditSeverityConstants.mcwContractEditDispErrorMsg,
                                            "No default COB 1 found, no authorizations are required.", iBizErrorID)
            GoTo PROC_EXIT
        End If

        'Reset the Charge Object.
        Charge.Id = objCharge.Id
        'Get Insco Contract
        eError = SQL("Get ContractID")
        If eError = 0 Then
            GoTo PROC_EXIT
        End If

        'Get the valid contract id for the charge
        If Trim(sExtContractID) <> Nothing Then
            msContractID = Trim(sExtContractID)
        End If


        ' With no contract id the function returns 0 and leaves all four amounts Nothing.
        If Len(msContractID) = 0 Then
            eError = 0
        Else
            eError = SQL("Check Contract Validity")
        End If

        ' -1 from the validity check lets the calculation go on; any other value skips it and is
        ' returned as it stands.
        If eError = -1 Then
            'Check to see if contract is of valid form.
            eError = SQL("Check CPT4 Codes")
            If eError = 0 Then
                GoTo PROC_EXIT
            End If

            If eError = 1 Then
                ' In report mode, participation comes from column 48 of row miCount of asSQLData,
                ' where "Y" means participating, instead of from a query. In both modes 9 means
                ' participating and 8 means not.
                If bReportMode Then
                    If (Len(Me.asSQLData(48, miCount)) > 0) AndAlso (Me.asSQLData(48, miCount) = "Y") Then
                        eError = 9
                    Else
                        eError = 8
                    End If
                Else
                    eError = SQL("Is Physician Participating")
                End If

                If eError = 9 Then
                    'Physician Participating
                    'Check to see if contract is percent or fee sched.
                    'C - capitate.
                    If mbContractDefCapitationInd Then
                        AllowedAmount = Nothing
                        AllowedPercent = Nothing
                        PaidAmount = Nothing
                        ' A capitated contract adjusts the whole charge and allows or pays
                        ' nothing.
                        AdjustedAmount = Charge.Amount
                    Else
                        AllowedAmount = Charge.Amount
                        AllowedPercent = msContractDefPercentPar
                        ' A blank percent counts as 0. For example, a charge of 200 at percent
                        ' "80" gives paid 160.
                        PaidAmount = (AllowedAmount * IIf(Len(AllowedPercent) = 0, 0, AllowedPercent)) / 100
                        'Only Create Automatic Adjustments for invoices if Its the Balance of the paid claim
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                            AdjustedAmount = Charge.Amount - AllowedAmount
                        End If
                    End If
                ElseIf eError = 8 Then
                    'Physician Not Participating
                    'Check to see if contract is percent or fee sched.
                    'C - capitate.
                    If mbContractDefCapitationInd Then
                        AllowedAmount = Nothing
                        AllowedPercent = Nothing
                        PaidAmount = Nothing
                        AdjustedAmount = Nothing
                    Else
                        AllowedAmount = mvFeeScheduleAllowedAmtPar
                        sParParticip = Trim(msContractDefPercentNonpar)
                        'CASE 1:
                        'SCR 37648: Can't change paid amount
                        If sParParticip = Nothing Then
                            AllowedAmount = Nothing

                            PaidAmount = Nothing

                            AllowedPercent = msContractDefPercentNonpar

                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                                AdjustedAmount = Charge.Amount - IIf(Len(AllowedAmount) = 0, 0, AllowedAmount)
                            End If

                            'CASE 2:
                        ElseIf sParParticip = "0" Then
                            PaidAmount = 0
                            AdjustedAmount = Nothing
                        Else
                            AllowedPercent = msContractDefPercentNonpar
                            'Added 0 in case charge amount is null.
                            PaidAmount = (IIf(Len(Charge.Amount) = 0, 0, Charge.Amount) * IIf(Len(AllowedPercent) = 0, 0, AllowedPercent)) / 100
                            'Only Create Automatic Adj for invoices if it's the Balance of a paid claim
                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                                AdjustedAmount = Nothing
                            End If
                            'SCR 37648: Get rid of the zero.
                            If AllowedAmount = 0 Then
                                AllowedAmount = Nothing
                            End If

                        End If
                    End If
                ElseIf eError <> 0 Then

                    gcMisc.ShowMessageBox("CalculateDetail: Invalid Physician Participating return code",
                                            MsgBoxStyle.Exclamation, "")
                End If
            ElseIf eError = 2 Then
                If bReportMode Then
                    If (Len(Me.asSQLData(48, miCount)) > 0) AndAlso (Me.asSQLData(48, miCount) = "Y") Then
                        eError = 9
                    Else
                        eError = 8
                    End If
                Else
                    eError = SQL("Is Physician Participating")
                End If

                If eError = 9 Then
                    'Physician Participating

                    'C - capitate.
                    If mbFeeScheduleCapitationInd Then
                        AllowedAmount = Nothing
                        AllowedPercent = Nothing
                        PaidAmount = Nothing
                        ' A capitated fee schedule moves the par reimbursed amount into the
                        ' adjusted amount.
                        AdjustedAmount = mvFeeScheduleReimbursedAmtPar

                    ElseIf (Len(mvFeeScheduleAllowedAmtPar) = 0) And (Len(mvFeeScheduleReimbursedAmtPar) = 0) Then
                        'Case 1

                        AllowedAmount = Charge.Amount
                        'Case 1a - percent is given.
                        AllowedPercent = msContractDefPercentPar

                        PaidAmount = (
                                         (IIf(Len(AllowedAmount) = 0, 0, AllowedAmount) *
                                          IIf(Len(AllowedPercent) = 0, 0, AllowedPercent)) / 100)
                        'Only Create Automatic Adjustments for invoices if Its the Balance of the paid claim
                        '2002.06.03 Replace Calls to BizPayClaim Object with ReadOnly Function
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                            AdjustedAmount = (Charge.Amount - IIf(Len(AllowedAmount) = 0, 0, AllowedAmount))
                        End If
                    ElseIf (Len(mvFeeScheduleAllowedAmtPar) > 0) And (Len(mvFeeScheduleReimbursedAmtPar) = 0) Then
                        'Case 2

                        AllowedAmount = mvFeeScheduleAllowedAmtPar
                        AllowedPercent = Nothing
                        PaidAmount = Nothing
                        'Only Create Automatic Adj for invoices if it's the Balance of a paid claim
                        '2002.06.03 Replace Calls to BizPayClaim Object with ReadOnly Function
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                            AdjustedAmount = (Charge.Amount - AllowedAmount)
                        End If
                    ElseIf (Len(mvFeeScheduleAllowedAmtPar) = 0) And (Len(mvFeeScheduleReimbursedAmtPar) > 0) Then
                        'Case 3
                        AllowedAmount = Nothing
                        AllowedPercent = Nothing
                        PaidAmount = mvFeeScheduleReimbursedAmtPar
                        AdjustedAmount = Nothing
                    ElseIf (Len(mvFeeScheduleAllowedAmtPar) > 0) And (Len(mvFeeScheduleReimbursedAmtPar) > 0) Then
                        'Case 4

                        AllowedAmount = CDec(mvFeeScheduleAllowedAmtPar)
                        'issue # 394369 - Percent was not rounded - have to use integer to round decimal percent to whole number
                        If CDec(mvFeeScheduleAllowedAmtPar) = 0 Then
                            AllowedPercent = 0
                        Else
                            ' The percent is cut to a whole number: reimbursed 75.50 over allowed
                            ' 100.00 gives 75.5, stored as 75. The zero check above keeps this
                            ' from dividing by zero.
                            AllowedPercent = Int((mvFeeScheduleReimbursedAmtPar / mvFeeScheduleAllowedAmtPar) * 100)
                        End If
                        PaidAmount = CDec(mvFeeScheduleReimbursedAmtPar)
                        'Only Create Automatic Adjustments for invoices if Its the Balance of the paid claim
                        '2002.06.03 Replace Calls to BizPayClaim Object with ReadOnly Function
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                            AdjustedAmount = (Charge.Amount - IIf(Len(AllowedAmount) = 0, 0, AllowedAmount))
                        End If
                    End If

                ElseIf eError = 8 Then
                    'Physician Not Participating
                    'C - capitate.
                    If mbFeeScheduleCapitationInd Then
                        AllowedAmount = Nothing
                        AllowedPercent = Nothing
                        PaidAmount = Nothing
                        AdjustedAmount = Nothing
                    Else
                        'Case 1

                        'Clear out % variable if it was zeros.
                        'Handle zeros the same as nothing.
                        '2006.10.30 Research a problem where the nonpar percentage is zero on db and has nuld on screen.
                        If mvFeeSchedulePercentNonpar = 0 Then mvFeeSchedulePercentNonpar = Nothing

                        ' The non-par cases turn on whether the percent is blank and whether the
                        ' non-par reimbursed amount is exactly "0". When the percent is set and
                        ' the reimbursed amount is not "0", no case applies and all amounts stay
                        ' Nothing.
                        If (Len(mvFeeSchedulePercentNonpar) = 0) And (mvFeeScheduleReimbursedAmtNonpar = "0") Then
                            'Case 1a

                            AllowedAmount = Nothing

                            AllowedPercent = 0

                            PaidAmount = Nothing

                            'Only Create Automatic Adj for invoices if it's the Balance of a paid claim
                            '2002.06.03 Replace Calls to BizPayClaim Object with ReadOnly Function
                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                                AdjustedAmount = Nothing
                            End If
                            'SCR 37648: Get rid of the zero.
                            If AllowedAmount = 0 Then
                                AllowedAmount = Nothing
                            End If
                            'SCR 37648: Get rid of the zero.
                            If PaidAmount = 0 Then
                                PaidAmount = Nothing
                            End If

                        ElseIf (Len(mvFeeSchedulePercentNonpar) > 0) And (mvFeeScheduleReimbursedAmtNonpar = "0") Then
                            'Case 2

                            AllowedAmount = mvFeeScheduleAllowedAmtPar
                            AllowedPercent = mvFeeSchedulePercentNonpar
                            'SCR 37648: 
                            'Paid amount was zero for busted back claims.
                            If AllowedAmount = 0 Then
                                PaidAmount = (Charge.Amount) * AllowedPercent / 100
                            Else
                                PaidAmount = AllowedAmount * AllowedPercent / 100
                            End If

                            'Only Create Automatic Adj for invoices if it's the Balance of a paid claim
                            '2002.06.03 Replace Calls to BizPayClaim Object with ReadOnly Function
                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                                AdjustedAmount = Nothing
                            End If
                            'SCR 37648: Get rid of the zero.
                            If AllowedAmount = 0 Then
                                AllowedAmount = Nothing
                            End If
                            'SCR 37648: Get rid of the zero.
                            If PaidAmount = 0 Then
                                PaidAmount = Nothing
                            End If

                        ElseIf (Len(mvFeeSchedulePercentNonpar) = 0) And (mvFeeScheduleReimbursedAmtNonpar <> "0") Then
                            'Case 3

                            AllowedAmount = mvFeeScheduleAllowedAmtPar
                            AllowedPercent = Nothing
                            PaidAmount = mvFeeScheduleReimbursedAmtNonpar
                            'Only Create Automatic Adj for invoices if it's the Balance of a paid claim
                            '2002.06.03 Replace Calls to BizPayClaim Object with ReadOnly Function
                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) Then
                                AdjustedAmount = Nothing
                            End If
                        End If
                    End If
                ElseIf eError <> 0 Then

                    gcMisc.ShowMessageBox("CalculateDetail: Invalid Physician Participating return code",
                                            MsgBoxStyle.Exclamation, "")
                End If
            ElseIf eError = 13 Then
                'Procedure is not covered.
                GoTo PROC_EXIT
            End If

            ' Reaching this point returns -1, even when the participation code was not recognized
            ' and only a message was shown.
            eError = -1
        End If

PROC_EXIT:
        ' The pointer is switched back on for every path, including the early ones.
        gcODBC.ShowDBMousePointer = True
        CalculateDetailInquiry = eError
        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "CalculateDetailInquiry")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".CalculateDetailInquiry"
        GoTo PROC_EXIT

    End Function
    Public Function GetIncludeTaxChargesIndByPayerId(ByVal sPayerID As String) As Boolean
        ' function  enable /disable the tax column  in tc
        '******************************************************************************
        Dim eError As Short
        Dim iRows As Short, iCols As Integer
        On Error GoTo PROC_ERR
        ' asSQLData is the member array that CalculateDetailInquiry reads at column 48 in report
        ' mode. This function resets it here and erases it on exit, so it must not run between
        ' loading that array and reading it.
        asSQLData = Nothing 'reset the array
        Dim cTrans As New MITAREXTransType
        '******************************************************************************
        ' Build SQL Statement to check if payer has taxclaims enablee
        '******************************************************************************
        With cTrans
            .Init()
            .Trans = "SELECT"
            'table
            .Table = "payer_mstr pm "
            'colums
            .Columns = "pm.include_tax_charges_claims_ind "
            .Where = "WHERE pm.payer_id= '" & Replace(sPayerID, "'", "''") & "' "
        End With
        eError = gcMisc.Process(gcODBC.DBLoadArray(cTrans, asSQLData, iRows, iCols))
        '******************************************************************************
        ' if the tax include ind on payer level or not.
        '******************************************************************************
        If iCols > 0 Then
            ' Only "Y" after trimming turns on tax charges. When no payer row comes back, the
            ' result is False.
            If Trim(asSQLData(1, 1)) = "Y" Then
                GetIncludeTaxChargesIndByPayerId = True
            Else
                GetIncludeTaxChargesIndByPayerId = False
            End If
        Else
            GetIncludeTaxChargesIndByPayerId = False
        End If
PROC_EXIT:
        cTrans = Nothing
        Erase asSQLData
        Exit Function
PROC_ERR:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetIncludeTaxChargesIndByPayerId")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " &
                        TypeName(Me) & ".GetIncludeTaxChargesIndByPayerId"
        GoTo PROC_EXIT
    End Function

    Public Function GetSIMZeroDollarChargeInd(ByVal sSimId As String, ByVal sPayerId As String,
                                                ByVal sServiceLibId As String) As Boolean
        '*
        '* Called by: 
        '*
        '* Function: Get active SIM Zero Dollar Ind either based on SIM or Payer
        '*
        '* Calls: 
        '*
        On Error GoTo PROC_ERR

        Dim eError As Short
        Dim iRows As Short
        Dim iCols As Integer
        Dim sPayerZeroDollarInd As String
        Dim sSimZeroDollarInd As String
        Dim asSQLResult(,) As String
        Dim cTrans As New MITAREXTransType

        asSQLResult = Nothing
        Dim PayerGuid As Guid
        GetSIMZeroDollarChargeInd = False

        'Get Zero Dollar Charge Ind from either SIM or Payer config set at table.

        If Guid.TryParse(sPayerId, PayerGuid) Then

            With cTrans
                .Init()
                .Trans = "SELECT"
                ' The left outer join keeps the service item row when the payer has no group row;
                ' column 2 is then blank.
                .Table = " service_item_mstr sim " &
                            "left outer join sim_lib_payer_groups slpg on " &
                            "(sim.service_item_id = slpg.service_item_id AND " &
                            "payer_id = '" & sPayerId & "' AND sim.service_item_lib_id = slpg.service_item_lib_id  )"
                .Columns = "sim.zero_dollar_charge_ind, slpg.zero_dollar_charge_ind "
                .Where = "WHERE sim.service_item_id = '" & Replace(sSimId, "'", "''") & "' " &
                            "AND sim.service_item_lib_id = '" & Replace(sServiceLibId, "'", "''") & "'"
            End With
            eError = gcMisc.Process(gcODBC.DBLoadArray(cTrans, asSQLResult, iRows, iCols))
            ' The result is read only when exactly one row comes back. The service item setting is
            ' checked before the payer group setting, and a "Y" in either gives True.
            If iCols = 1 Then
                sSimZeroDollarInd = Trim(asSQLResult(1, 1))
                sPayerZeroDollarInd = Trim(asSQLResult(2, 1))
                If sSimZeroDollarInd = "Y" Then
                    GetSIMZeroDollarChargeInd = True
                ElseIf sPayerZeroDollarInd = "Y" Then
                    GetSIMZeroDollarChargeInd = True
                End If
            End If
        End If

PROC_EXIT:
        cTrans = Nothing
        gcMisc.ReRaiseError()
        Exit Function

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "NGEPMBusinessModel", "GetSIMZeroDollarChargeInd")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ": " & "NGEPMBusinessModel" &
                            ".GetSIMZeroDollarChargeInd"
        GoTo PROC_EXIT

    End Function

End Class
