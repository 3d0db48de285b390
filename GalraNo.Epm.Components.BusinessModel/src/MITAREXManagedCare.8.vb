' Computes managed-care amounts for one charge, looks up a payer contract's participating provider
' and authorizations, and keeps an encounter's patient responsibility date in step with its
' balances. CalculateDetail, GetParticipatingProvider and GetAuthorizations all first call SQL
' with "Get ContractID" and then "Check Contract Validity", reading msContractID in between, so
' that order must hold. CalculateDetail then branches on the "Check CPT4 Codes" and "Is Physician
' Participating" results. These read the msContractDef* or mvFeeSchedule* fields and set the
' shared AllowedAmount, AllowedPercent, PaidAmount and AdjustedAmount. MMCheckPatRespDate works on
' its own: it sums the encounter's charge balances and issues one UPDATE to patient_encounter.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.SigEvents
Imports GalraNo.Epm.Components.Tasks
Imports GalraNo.Epm.Components.Playbook

Partial Public Class MITAREXManagedCare

#Region " Private Data Members"

#End Region

    ''' <summary>
    ''' CalculateDetail - Translated from MMProcessChrgWithModifier, MMProcessChrgUnit and MMProcessChrgCorr
    ''' </summary>
    Public Function CalculateDetail(ByVal sPracticeID As String, ByVal objCharge As MITAREXCharge, ByVal sPayerID As String) As Short
        ' Returns -1 after pricing finishes, 13 when the CPT4 check returns 13, the validity
        ' result when it is not -1, and 0 on an error or on any other early exit, including SELF
        ' pay and patient responsibility.
        Dim bHasUA As Boolean
        Dim nContractEditNum As Integer
        Dim bAutoAdjust As Boolean
        Dim nRetVal As Short
        Dim sTempValue As String

        ' An error jumps to PccCD, which logs it and falls through EndSub back to PccCDRetValue,
        ' so the pointer is still restored and alerts are still shown.
        On Error GoTo PccCD

        If objCharge Is Nothing Then GoTo EndSub

        'Set class-wide variables
        Charge = objCharge

        ' Turned back on at PccCDRetValue, which every exit path reaches through EndSub.
        gcODBC.ShowDBMousePointer = False

        PracticeID = sPracticeID
        PayerID = sPayerID

        ' Set all variables to Null
        AllowedAmount = Nothing
        ' The four results are reset before any early exit, so a charge that stops early never
        ' keeps amounts from an earlier call; any branch below that does not set a result leaves
        ' it Nothing.
        AllowedPercent = Nothing
        PaidAmount = Nothing
        AdjustedAmount = Nothing

        ' Checks if the patient is responsible
        If PatientResponsible() Then GoTo EndSub

        ' Checks to see if SELF pay
        If PayerID = "SELF" Then

            ' For SELF pay, only the no-default-COB1 contract edit is checked; bHasUA comes back
            ' by reference and, if set, adds a bill-attention alert tagged with the edit number.
            ' The function returns 0 on this path.
            ProcessContEdit(MITAREXBizModel.ContractEditIDConstants.mmContractEditIDNoDefCOB1, meContractEditMod, nContractEditNum, bAutoAdjust, bHasUA)

            If bHasUA = True Then
                AddError(ErrCodeMessageTypeEnum.mmErrCodeMessageBillAttention, "No default COB 1 found, no authorizations are required.", nContractEditNum)
            End If

            GoTo EndSub
        End If

        Charge.Id = objCharge.Id
        'Get Payer's ContractID
        nRetVal = SQL("Get ContractID")
        ' A zero result from the contract lookup ends processing with 0.
        If nRetVal = 0 Then GoTo EndSub

        ' If a contract is not assigned (contract def view) then exit
        If Len(msContractID) = 0 Then
            ' No contract assigned is not an error, but it still returns 0 so no amounts are taken
            ' as computed.
            nRetVal = 0
            GoTo EndSub
        End If

        'Check Contract Validity
        nRetVal = SQL("Check Contract Validity")
        ' Continues only when the validity check returns exactly -1; any other value becomes the
        ' function's result.
        If nRetVal <> -1 Then GoTo EndSub

        'Check CPT4 Codes
        nRetVal = SQL("Check CPT4 Codes")
        ' 1 prices from the contract definition, 2 from the fee schedule, and 13 exits returning
        ' 13. Any other nonzero value skips pricing and still returns -1.
        If nRetVal = 0 Then GoTo EndSub
        If nRetVal = 1 Then
            'Is Physician Participating
            nRetVal = SQL("Is Physician Participating")
            ' Participating under the contract default. If capitated, the whole charge is adjusted
            ' and nothing is allowed or paid. Otherwise the allowed amount is the charge and paid
            ' is charge × percent / 100; for example 200 at "80" pays 160, and an empty percent
            ' pays 0.
            If nRetVal = PhysParticipatingEnum.Participating Then
                If mbContractDefCapitationInd = True Then
                    ' Provider is Participating
                    AllowedAmount = Nothing
                    AllowedPercent = Nothing
                    PaidAmount = Nothing
                    AdjustedAmount = Charge.Amount
                Else   'IsCapitatedInd = False
                    AllowedAmount = Charge.Amount
                    AllowedPercent = msContractDefPercentPar
                    PaidAmount = (AllowedAmount * IIf(Len(AllowedPercent) = 0, 0, AllowedPercent)) / 100

                    ' AdjustedAmount is set only when BizNoAutoAdjExists is true; here allowed
                    ' equals the charge, so it comes out 0. Otherwise it stays Nothing from the
                    ' reset.
                    If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                        ' AutoAdjust is NO
                        AdjustedAmount = Charge.Amount - AllowedAmount
                    End If
                End If

            ElseIf nRetVal = PhysParticipatingEnum.NotParticipating Then

                'Provider is Non Participating
                If mbContractDefCapitationInd = True Then
                    ' Physician is non-participating and the contract against
                    ' which the charge is processing is capitated
                    AllowedAmount = Nothing
                    AllowedPercent = Nothing
                    PaidAmount = Nothing
                    AdjustedAmount = Nothing
                Else
                    ' Must trim the percent value, because this is the only way to consistently
                    ' tell the difference between 0 and null, and 0 and the empty string
                    AllowedAmount = mvFeeScheduleAllowedAmtPar
                    sTempValue = Trim(msContractDefPercentNonpar)
                    Select Case sTempValue
                        ' An empty percent clears allowed and paid. Because Len of Nothing is 0,
                        ' the adjustment becomes the full charge, and AllowedPercent keeps the
                        ' untrimmed string.
                        Case vbNullString
                            AllowedAmount = Nothing
                            PaidAmount = Nothing
                            AllowedPercent = msContractDefPercentNonpar
                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                                ' AutoAdjust is NO
                                AdjustedAmount = Charge.Amount - IIf(Len(AllowedAmount) = 0, 0, AllowedAmount)
                            End If
                        ' A "0" percent pays 0 and clears the adjustment; AllowedAmount keeps the
                        ' fee schedule value and AllowedPercent stays Nothing.
                        Case "0"
                            PaidAmount = 0
                            AdjustedAmount = Nothing
                        ' Paid is based on the charge, not the allowed amount; for example charge
                        ' 150 at "60" pays 90. A zero allowed amount is then turned into Nothing.
                        Case Else
                            AllowedPercent = msContractDefPercentNonpar
                            PaidAmount = (IIf(Len(Charge.Amount) = 0, 0, Charge.Amount) * _
                            IIf(Len(AllowedPercent) = 0, 0, AllowedPercent)) / 100
                            If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                                ' AutoAdjust is NO
                                AdjustedAmount = Nothing
                            End If
                            If AllowedAmount = 0 Then
                                AllowedAmount = Nothing
                            End If
                    End Select
                End If
            Else
                ' A participation result of 0 is passed over silently; any other unknown code
                ' shows a message, and the function still returns -1.
                If nRetVal <> 0 Then
                    'error show alert message
                    gcMisc.ShowMessageBox("CalculateDetail: Invalid Physician Participating return code", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                End If
            End If

        ElseIf nRetVal = 2 Then
            'Is Physician Participating
            nRetVal = SQL("Is Physician Participating")
            If nRetVal = PhysParticipatingEnum.Participating Then
                ' Fee schedule, participating: capitation first, then four cases depending on
                ' which of the par allowed and reimbursed amounts are non-empty.
                If mbFeeScheduleCapitationInd = True Then

                    AllowedAmount = Nothing
                    AllowedPercent = Nothing
                    PaidAmount = Nothing
                    ' Capitated: the par reimbursed amount is recorded as the adjustment.
                    AdjustedAmount = mvFeeScheduleReimbursedAmtPar
                ElseIf Len(mvFeeScheduleAllowedAmtPar) = 0 And Len(mvFeeScheduleReimbursedAmtPar) = 0 Then

                    ' With neither fee schedule amount present, this falls back to the contract
                    ' default percent, using the same arithmetic as the CPT4 result 1 path.
                    AllowedAmount = Charge.Amount
                    AllowedPercent = msContractDefPercentPar
                    PaidAmount = (IIf(Len(AllowedAmount) = 0, 0, AllowedAmount) _
                    * IIf(Len(AllowedPercent) = 0, 0, AllowedPercent)) / 100

                    If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                        ' AutoAdjust is NO
                        AdjustedAmount = Charge.Amount - IIf(Len(AllowedAmount) = 0, 0, AllowedAmount)
                    End If
                ElseIf Len(mvFeeScheduleAllowedAmtPar) > 0 And Len(mvFeeScheduleReimbursedAmtPar) = 0 Then
                    ' Only an allowed amount is present, so paid stays unknown; the adjustment is
                    ' charge minus allowed when auto-adjust is off.
                    AllowedAmount = mvFeeScheduleAllowedAmtPar
                    AllowedPercent = Nothing
                    PaidAmount = Nothing
                    If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                        ' AutoAdjust is NO
                        AdjustedAmount = Charge.Amount - AllowedAmount
                    End If
                ElseIf Len(mvFeeScheduleAllowedAmtPar) = 0 And Len(mvFeeScheduleReimbursedAmtPar) > 0 Then
                    ' Only a reimbursed amount is present, so it becomes the paid amount.
                    AllowedAmount = Nothing
                    AllowedPercent = Nothing
                    PaidAmount = mvFeeScheduleReimbursedAmtPar
                    AdjustedAmount = Nothing
                ElseIf Len(mvFeeScheduleAllowedAmtPar) > 0 And Len(mvFeeScheduleReimbursedAmtPar) > 0 Then
                    ' With both present, the percent is reimbursed/allowed truncated by Int; for
                    ' example allowed 120 and reimbursed 90 give 75. An allowed amount of 0 sets
                    ' the percent to 0 and skips the division.
                    AllowedAmount = CDec(mvFeeScheduleAllowedAmtPar)
                    If CDec(mvFeeScheduleAllowedAmtPar) = 0 Then
                        AllowedPercent = 0
                    Else
                        AllowedPercent = Int((mvFeeScheduleReimbursedAmtPar / mvFeeScheduleAllowedAmtPar) * 100)
                    End If
                    PaidAmount = CDec(mvFeeScheduleReimbursedAmtPar)
                    If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                        ' AutoAdjust is NO
                        AdjustedAmount = Charge.Amount - IIf(Len(AllowedAmount) = 0, 0, AllowedAmount)
                    End If
                End If

            ElseIf nRetVal = PhysParticipatingEnum.NotParticipating Then
                'Provider is Non Participating
                If mbFeeScheduleCapitationInd = True Then
                    AllowedAmount = Nothing
                    AllowedPercent = Nothing
                    PaidAmount = Nothing
                    AdjustedAmount = Nothing
                Else
                    ' A non-par percent of 0 is treated as missing, so the Len tests below see it
                    ' as empty.
                    If mvFeeSchedulePercentNonpar = 0 Then mvFeeSchedulePercentNonpar = Nothing
                    ' The cases depend on whether a percent is present and whether the non-par
                    ' reimbursed amount is "0". A present percent with a nonzero reimbursed amount
                    ' matches none of them and leaves all four results Nothing.
                    If Len(mvFeeSchedulePercentNonpar) = 0 And _
                        mvFeeScheduleReimbursedAmtNonpar = "0" Then
                        ' No percent and zero reimbursement: AllowedPercent is 0 and the other
                        ' results end up Nothing.
                        AllowedAmount = Nothing
                        AllowedPercent = 0
                        PaidAmount = Nothing
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                            ' AutoAdjust is NO
                            AdjustedAmount = Nothing
                        End If
                        If AllowedAmount = 0 Then
                            AllowedAmount = Nothing
                        End If
                        If PaidAmount = 0 Then
                            PaidAmount = Nothing
                        End If
                    ElseIf Len(mvFeeSchedulePercentNonpar) > 0 And _
                        mvFeeScheduleReimbursedAmtNonpar = "0" Then
                        ' The percent applies to the par allowed amount, or to the charge when
                        ' that amount is 0; for example allowed 0, charge 100 and percent 40 pay
                        ' 40. Zero results are then turned into Nothing.
                        AllowedAmount = mvFeeScheduleAllowedAmtPar
                        AllowedPercent = mvFeeSchedulePercentNonpar
                        If AllowedAmount = 0 Then
                            PaidAmount = (Charge.Amount * AllowedPercent) / 100
                        Else
                            PaidAmount = (AllowedAmount * AllowedPercent) / 100
                        End If
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                            AdjustedAmount = Nothing
                        End If
                        If AllowedAmount = 0 Then
                            AllowedAmount = Nothing
                        End If
                        If PaidAmount = 0 Then
                            PaidAmount = Nothing
                        End If
                    ElseIf Len(mvFeeSchedulePercentNonpar) = 0 And _
                        mvFeeScheduleReimbursedAmtNonpar <> "0" Then
                        ' No percent but a nonzero non-par reimbursement: that amount is paid as
                        ' is.
                        AllowedAmount = mvFeeScheduleAllowedAmtPar
                        AllowedPercent = Nothing
                        PaidAmount = mvFeeScheduleReimbursedAmtNonpar
                        If BizNoAutoAdjExists(gcMisc.PracticeID, Charge.Id) = True Then
                            ' AutoAdjust is NO
                            AdjustedAmount = Nothing
                        End If
                    End If

                End If

            Else
                ' Same handling of unexpected participation codes as the CPT4 result 1 path.
                If nRetVal <> 0 Then
                    'error show alert message
                    gcMisc.ShowMessageBox("CalculateDetail: Invalid Physician Participating return code", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "")
                End If
            End If

        ElseIf nRetVal = 13 Then
            ' Result 13 returns 13 without touching the amounts.
            GoTo EndSub
        End If

        'contract, contract type = 222 & capitation = no

        nRetVal = -1

PccCDRetValue:
        ' Reached by every exit, including the error handler, so the pointer and the alerts are
        ' always handled once.
        gcODBC.ShowDBMousePointer = True

        'Add alerts to the screen
        ShowAlerts()

        CalculateDetail = nRetVal
        Exit Function

PccCD:
        ' Logs the error and appends its description to the shared gsErrorMessage, then returns 0
        ' through EndSub.
        gcMisc.MMErrorMsg(Err(), TypeName(Me), "CalculateDetail")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".CalculateDetail"
        nRetVal = 0
EndSub:
        GoTo PccCDRetValue
    End Function

    ''' <summary>
    ''' Stores person and payer in msPersonID and msPayerID rather than PayerID, and stops quietly
    ''' at each failed step. Validity stops only on 0 here, unlike the -1 test in CalculateDetail,
    ''' and the result of ParticipatingPhysician is not returned.
    ''' </summary>
    Public Sub GetParticipatingProvider(ByVal sPersonID As String, ByVal sPayerID As String, ByVal sRenderingID As String)

        Dim nRetVal As Short

        msPersonID = sPersonID
        msPayerID = sPayerID

        ' Get Payer's ContractID
        nRetVal = SQL("Get ContractID")
        If nRetVal = 0 Then Exit Sub

        ' If a contract is not assigned (contract def view) then exit
        If Len(msContractID) = 0 Then Exit Sub

        ' Check Contract Validity
        nRetVal = SQL("Check Contract Validity")
        If nRetVal = 0 Then Exit Sub

        nRetVal = ParticipatingPhysician(sRenderingID)

    End Sub

    ''' <summary>
    ''' asSIMs holds the library ID in row 1 and the SIM in row 2, for columns 1 to UBound. It
    ''' returns -1 after the loop, 0 when a lookup returns 0, and otherwise the last lookup result
    ''' when it exits early.
    ''' </summary>
    Public Function GetAuthorizations(ByVal sPersonID As String, ByRef asSIMs(,) As String, ByVal sBeginServiceDate As String) As Short
        Dim nSimSub As Short
        Dim nRetVal As Short

        ' Set the return value. If return value is still -1 then code has ran
        ' thru charges successfully.
        nRetVal = -1
        msPersonID = sPersonID
        ' Charge must already refer to a charge object. Each SIM processed below overwrites its
        ' SIM fields, so afterwards Charge holds the last column's SIM.
        Charge.BeginServiceDate = gcODBC.DBFormat(sBeginServiceDate, TransTypeFormat.tmDate, True)

        ' Get Patient Responsibility scenario
        nRetVal = SQL("Get Default COB1")
        If nRetVal = 0 Then
            Exit Function
        End If
        If Len(msDefCOB1PayerID) > 0 Then
            msPayerID = msDefCOB1PayerID
        Else
            ' No default COB1 payer means the patient is responsible, and the function returns the
            ' COB1 lookup result.
            GoTo EndSub 'patient is responsible, no more processing is needed
        End If
        nRetVal = SQL("Get ContractID")

        If nRetVal = 0 Then GoTo EndSub

        ' If a contract is not assigned (contract def view) then exit
        If Len(msContractID) = 0 Then GoTo EndSub
        ' Check Contract Validity
        nRetVal = SQL("Check Contract Validity")
        ' Make the call to get authorization.
        ' If the call to GetAuthorization returns GoodCode and the price was valid,
        ' then display the units available in the detail grid.
        If nRetVal = 0 Then GoTo EndSub

        With Charge
            For nSimSub = 1 To UBound(asSIMs, 2)
                ' Call the common function to process authorizations
                .SIMLibraryID = asSIMs(1, nSimSub)
                .SIM = asSIMs(2, nSimSub)

                ' Authorizations are checked only when a price was found and the CPT4 check is
                ' nonzero; that check's code is passed on to CheckAuthorizations.
                nRetVal = GetPriceForCharge(Nothing)
                If nRetVal <> 0 Then
                    'Check CPT4 Codes
                    nRetVal = SQL("Check CPT4 Codes")
                    If nRetVal <> 0 Then
                        CheckAuthorizations(nRetVal)
                    End If
                End If
            Next nSimSub
        End With
        nRetVal = -1

EndSub:
        Return nRetVal

    End Function

    Public Sub MMCheckPatRespDate(ByVal sEncounterID As String)

        Dim atOpenType(1) As MITAREXTransTSType
        Dim asBalArr(,) As String
        Dim tTransType As MITAREXTransType
        Dim nRetVal As Short
        Dim lRowsReturned As Integer, nItem As Short
        Dim lTimezoneReference As Integer = 0
        ' Doubling single quotes keeps the encounter ID inside its SQL string literal.
        Dim sSafeEncounterID As String = Replace(sEncounterID, "'", "''")
        ' The time zone reference is written to modify_timestamp_tz. Without a DSN the default
        ' helper is used; otherwise a helper is built from the DSN credentials. It stays 0 when
        ' time zones are disabled.
        If gsDSN = vbNullString Then
            If GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled Then
                Dim serverTimeZone As New GalraNo.Data.ServerDateTime()
                lTimezoneReference = serverTimeZone.ReferenceId
                serverTimeZone = Nothing
            End If
        Else
            Dim tzHelper As GalraNo.Data.TimeZoneDbHelper.Instance = GalraNo.Data.TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim serverTimeZone As GalraNo.Data.ServerDateTime = New GalraNo.Data.ServerDateTime(tzHelper)

            If tzHelper.TimeZonesEnabled Then
                lTimezoneReference = serverTimeZone.ReferenceId
                serverTimeZone = Nothing
            End If
        End If

        asBalArr = Nothing
        tTransType = New MITAREXTransType
        With tTransType
            .Trans = "SELECT"
            .Table = "charges"
            ' dtl.cob1_amt, dtl.cob2_amt, dtl.cob3_amt, enc.pat_amt
            .Columns = "ISNULL(SUM(cob1_amt),0) + ISNULL(SUM(cob2_amt),0) + ISNULL(SUM(cob3_amt),0), ISNULL(SUM(pat_amt),0)"
            .Where = "WHERE practice_id = '" & gcMisc.PracticeID & "' AND source_id = '" & sSafeEncounterID & "'" & " AND source_type = 'V'"
        End With

        ' asBalArr is indexed (column, row) from 1, as read below.
        nRetVal = gcMisc.Process(gcODBC.DBLoadArray(tTransType, asBalArr, nItem, lRowsReturned, Nothing))

        ' The aggregate query is expected to return one row; otherwise nothing is updated.
        If lRowsReturned = 1 Then
            atOpenType(1) = New MITAREXTransTSType
            ' A nonzero insurer balance, or a zero patient balance, clears the date. Only a zero
            ' insurer balance with a nonzero patient balance stamps today's date, and only where
            ' the date is blank, so an existing date is kept.
            If Val(asBalArr(1, 1)) <> 0 Then
                ' claim balance is not 0, check for patient balance
                With atOpenType(1)
                    .Sql = "UPDATE patient_encounter SET pat_resp_date = NULL, modify_timestamp_tz = " & lTimezoneReference & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & sSafeEncounterID & "'"
                End With
            ElseIf Val(asBalArr(2, 1)) = 0 Then
                ' patient balance is 0
                With atOpenType(1)
                    .Sql = "UPDATE patient_encounter SET pat_resp_date = NULL, modify_timestamp_tz = " & lTimezoneReference & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & sSafeEncounterID & "'"
                End With
            Else
                With atOpenType(1)
                    .Sql = "UPDATE patient_encounter SET pat_resp_date = '" & gcODBC.DBGetDateTime("YYYYMMDD") & "', modify_timestamp_tz = " & lTimezoneReference & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND enc_id = '" & sSafeEncounterID & "' AND " & gcODBC.GetDBIsBlankOrNull("pat_resp_date") & ""
                End With
            End If
            ' Only element 1 is filled; element 0 of the two-element array stays Nothing when the
            ' batch is executed.
            atOpenType(1).Signature = SignatureFormat.mmSigPartial
            nRetVal = gcMisc.Process(gcODBC.DBExecManyTS(atOpenType, False, False))
        End If

        Array.Clear(atOpenType, 0, atOpenType.Length)

        tTransType = Nothing
        asBalArr = Nothing
    End Sub

End Class
