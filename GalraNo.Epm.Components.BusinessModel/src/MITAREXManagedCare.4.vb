' Splits one charge's amount across the primary, secondary and tertiary insurance buckets and the
' patient bucket. FillBuckets works on the charge held in Charge and uses contract and
' fee-schedule state already stored on MITAREXManagedCare: participation, percentages, allowed and
' reimbursed amounts, capitation, prorating, secondary insurance and auto-adjust totals. For an
' encounter charge it first runs the dental and non-coordinated SIM checks, which can force the
' whole amount into a single bucket. It then fills the buckets by the requested type. For
' default-destination charges it finally takes the copay out of the insurer buckets and moves it
' to the patient bucket, drawing on GetPatOwedAmt and the fee-schedule copay amount.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.CompMgr
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports Odbc = GalraNo.Epm.Components.Odbc.NGODBC
Imports CPI = GalraNo.Epm.Components.CompMgr.Common.Public
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims.Misc
Imports NGL = GalraNo.Epm.Components.SignificantEvents.MITAREXObjClass
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXManagedCare

#Region " Private Methods "

    ''' <summary>
    ''' sType chooses the rule: "Dump This", "Self Pay", "No Contract", "Use Contract Defaults" or
    ''' "Use Fee Schedule". It returns failure only when "Use Contract Defaults" finds a
    ''' participation code of 0; every other path, including an unknown type, returns success.
    ''' </summary>
    Private Function FillBuckets(ByVal sType As String) As MITAREXBusinessEnums.ReturnCodeConstants
        'this function fills the amount in the buckets according to the particular type	
        Dim cLineItemCopay As Decimal, cPatientAmt As Decimal, cCOBTotal As Decimal
        Dim cPatResp As Decimal, cPatRespTemp As Decimal
        Dim cTemp As Decimal 'random temp variable
        Dim iPhysPar As Short
        Dim bIncludeTaxChargesInd As Boolean
        Dim dTempTaxAmount As Double
        Dim objCharge As MITAREXCharge
        Dim vtCopayPaid As Object = Nothing
        Dim iShowContractCPReasonCodeCB5Guideline As Short
        Dim iLineItemCopayIfSec As Integer
        Dim sEncounterID As String


        ' Success is set first, so only the GoTo in the contract-defaults branch changes the
        ' result.
        FillBuckets = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

        ' Stays False for charges that are not tax children and for SELF or blank payers, so those
        ' tax children go to the patient in the branches below.
        bIncludeTaxChargesInd = False

        'If charge is Tax-Child, then find out include tax charges
        If Not (Charge.ParentTaxLinkID = vbNullString) Then
            ' A tax child is marked by a non-empty ParentTaxLinkID, and the payer's setting
            ' decides whether the insurer is billed for it.
            If (PayerID <> "SELF") And (PayerID <> vbNullString) Then
                bIncludeTaxChargesInd = GetIncludeTaxChargesIndByPayerId(PayerID)
            End If
        End If

        ' objCharge refers to the same charge object as Charge, so every bucket written through it
        ' changes that charge.
        objCharge = Charge

        'If the charge received in the FillBuckets function is within the Encounter AND the SIM is implemented AND the self-pay call is not being made, then
        'calculate the correct amount based on the primary, secondary, or tertiary SIM type defined in the contract tbl
        If TypeOf objCharge.Parent Is MITAREXEncounter Then
            ' A caller that already asked to dump the amount skips the SIM lookup.
            If sType <> "Dump This" Then
                ' The dental SIM result is used unless it is -1, which hands the choice to
                ' MMProcessNonCoordSIM with -1 passed in.
                iShowContractCPReasonCodeCB5Guideline = MMProcessDentalSIM()

                If iShowContractCPReasonCodeCB5Guideline = -1 Then
                    iShowContractCPReasonCodeCB5Guideline = MMProcessNonCoordSIM(iShowContractCPReasonCodeCB5Guideline)
                End If

                ' 1 keeps the requested type. 2, 3, 0 and -2 set a destination, switch to "Dump
                ' This" and clear mbContractCreateZeroClaimInd. Any other code also keeps the
                ' requested type.
                Select Case iShowContractCPReasonCodeCB5Guideline
                    Case 1
                        'don't do anything
                    Case 2
                        objCharge.AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationCOB2
                        sType = "Dump This"
                        mbContractCreateZeroClaimInd = False
                    Case 3
                        objCharge.AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationCOB3
                        sType = "Dump This"
                        mbContractCreateZeroClaimInd = False
                    Case 0
                        objCharge.AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationPatient
                        sType = "Dump This"
                        mbContractCreateZeroClaimInd = False
                    Case -2
                        ' With the Default destination, "Dump This" leaves every bucket at zero,
                        ' and the copay section below still runs for this charge.
                        objCharge.AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationDefault 'Or check for no contract
                        sType = "Dump This"
                        mbContractCreateZeroClaimInd = False
                    Case Else
                        'This shouldn't happen
                End Select
            End If
        End If

        ' Each branch below sets all four buckets itself, so a bucket value from an earlier call
        ' is not carried into the result.
        Select Case sType 'select the correct type of bucket
            Case "Dump This"
                ' clear all buckets  should set the primary 
                objCharge.COB1Amount = 0
                objCharge.COB2Amount = 0
                objCharge.COB3Amount = 0
                objCharge.PatientAmount = 0

                ' put the total into the appropriate bucket, and currently default to the patient bucket
                Select Case objCharge.AmountDestination
                    Case MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationCOB2
                        objCharge.COB2Amount = objCharge.Amount
                    Case MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationCOB3
                        objCharge.COB3Amount = objCharge.Amount
                    Case MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationPatient
                        objCharge.PatientAmount = objCharge.Amount
                End Select

            ' Self pay always moves the full amount to the patient and ignores tax and contract
            ' settings.
            Case "Self Pay"
                'clear all buckets except patient bucket gets total
                objCharge.COB1Amount = 0
                objCharge.COB2Amount = 0
                objCharge.COB3Amount = 0
                objCharge.PatientAmount = objCharge.Amount

            ' The net result: if the patient is not responsible, COB1 gets the full amount unless
            ' the charge is a tax child whose tax is not included, in which case the patient gets
            ' it. If the patient is responsible, only an included tax child goes to COB1 and
            ' everything else goes to the patient.
            Case "No Contract"
                ''Start Modification for Tax as line item' 
                If (mbPatientResponsible = False) And (objCharge.ParentTaxLinkID = vbNullString) Then
                    objCharge.COB1Amount = objCharge.Amount
                    objCharge.COB2Amount = 0
                    objCharge.COB3Amount = 0
                    objCharge.PatientAmount = 0
                End If

                If (mbPatientResponsible = True) Then
                    If (Not (objCharge.ParentTaxLinkID = vbNullString) And bIncludeTaxChargesInd = True) Then
                        objCharge.COB1Amount = objCharge.Amount
                        objCharge.COB2Amount = 0
                        objCharge.COB3Amount = 0
                        objCharge.PatientAmount = 0
                    Else
                        objCharge.COB1Amount = 0
                        objCharge.COB2Amount = 0
                        objCharge.COB3Amount = 0
                        objCharge.PatientAmount = objCharge.Amount
                    End If
                Else
                    If objCharge.ParentTaxLinkID = vbNullString Or (objCharge.ParentTaxLinkID <> vbNullString And bIncludeTaxChargesInd = True) Then
                        objCharge.COB1Amount = objCharge.Amount
                        objCharge.COB2Amount = 0
                        objCharge.COB3Amount = 0
                        objCharge.PatientAmount = 0
                    Else
                        objCharge.COB1Amount = 0
                        objCharge.COB2Amount = 0
                        objCharge.COB3Amount = 0
                        objCharge.PatientAmount = objCharge.Amount
                    End If
                End If
                ''End Modification for Tax as line item'

            Case "Use Contract Defaults"
                ' 9 takes the par contract settings and 8 the nonpar ones. 0 stops the method with
                ' failure and skips the copay section.
                iPhysPar = ParticipatingProvider
                If iPhysPar = 0 Then
                    FillBuckets = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure
                    GoTo EndOfFillBuckets_Procedure
                End If

                ''Start Modification for Tax as line item' 
                If (mbPatientResponsible = False) And (objCharge.ParentTaxLinkID = vbNullString) Then

                    objCharge.COB1Amount = objCharge.Amount
                    objCharge.COB2Amount = 0
                    objCharge.COB3Amount = 0
                    objCharge.PatientAmount = 0

                End If


                ' A responsible patient pays everything except a tax child whose payer includes
                ' tax charges; that one goes to COB1.
                If (mbPatientResponsible = True) Then
                    If (Not (objCharge.ParentTaxLinkID = vbNullString) And bIncludeTaxChargesInd = True) Then
                        objCharge.COB1Amount = objCharge.Amount
                        objCharge.COB2Amount = 0
                        objCharge.COB3Amount = 0
                        objCharge.PatientAmount = 0

                    Else
                        objCharge.COB1Amount = 0
                        objCharge.COB2Amount = 0
                        objCharge.COB3Amount = 0
                        objCharge.PatientAmount = objCharge.Amount


                    End If
                Else
                    ' With a price override or no prorating, no percentage is applied: the full
                    ' amount goes to COB1, except a tax child with tax excluded, which goes to the
                    ' patient.
                    If objCharge.PriceOverride = True Or mbProrateInd = False Then
                        If Not (Charge.ParentTaxLinkID = vbNullString) And bIncludeTaxChargesInd = False Then
                            objCharge.COB1Amount = 0
                            objCharge.COB2Amount = 0
                            objCharge.COB3Amount = 0
                            objCharge.PatientAmount = objCharge.Amount
                        Else
                            objCharge.COB1Amount = objCharge.Amount
                            objCharge.COB2Amount = 0
                            objCharge.COB3Amount = 0
                            objCharge.PatientAmount = 0
                        End If

                    Else
                        If iPhysPar = 9 Then
                            ' Capitation puts the whole par charge on the primary insurer. COB3 is
                            ' cleared after the If.
                            If mbContractDefCapitationInd Then
                                objCharge.COB1Amount = objCharge.Amount
                                objCharge.COB2Amount = 0
                                objCharge.PatientAmount = 0
                            Else
                                ' Example: Amount 100 with msContractDefPercentPar "80" gives COB1
                                ' = 80.00 and cPatResp = 20.00. The 20 goes to COB2 with secondary
                                ' insurance, otherwise to the patient.
                                If Len(msContractDefPercentPar) > 0 Then 'percent par
                                    cLineItemCopay = objCharge.Amount * (IIf(Len(msContractDefPercentPar) = 0, 0, msContractDefPercentPar) / 100)
                                    ' The amount is rounded to two decimals by formatting it as
                                    ' text and converting the text back to Decimal.
                                    cLineItemCopay = CDec(VB6.Format(Str(cLineItemCopay), "0000000.00"))
                                    cCOBTotal = objCharge.Amount - cLineItemCopay
                                    cPatResp = objCharge.Amount - cLineItemCopay
                                    objCharge.COB1Amount = cLineItemCopay
                                Else
                                    ' With no percentage, cPatResp stays 0, so the COB2 or patient
                                    ' bucket set below gets 0.
                                    objCharge.COB1Amount = objCharge.Amount
                                End If

                                If mbSecondaryInsurance Then
                                    objCharge.COB2Amount = cPatResp
                                    objCharge.PatientAmount = 0
                                Else
                                    objCharge.COB2Amount = 0
                                    objCharge.PatientAmount = cPatResp
                                End If
                            End If
                            objCharge.COB3Amount = 0
                        Else
                            If iPhysPar = 8 Then
                                ' A capitated nonpar charge is billed wholly to the patient.
                                If mbContractDefCapitationInd Then
                                    objCharge.COB1Amount = 0
                                    objCharge.COB2Amount = 0
                                    objCharge.PatientAmount = objCharge.Amount
                                Else
                                    ' The same percentage split as par, using
                                    ' msContractDefPercentNonpar. Example: Amount 200 at "50" puts
                                    ' 100.00 in COB1 and 100.00 in cPatResp.
                                    If Len(msContractDefPercentNonpar) > 0 Then 'percent par
                                        cLineItemCopay = objCharge.Amount * (IIf(Len(msContractDefPercentNonpar) = 0, 0, msContractDefPercentNonpar) / 100)
                                        cLineItemCopay = CDec(VB6.Format(Str(cLineItemCopay), "0000000.00"))
                                        cCOBTotal = objCharge.Amount - cLineItemCopay
                                        cPatResp = objCharge.Amount - cLineItemCopay
                                        objCharge.COB1Amount = cLineItemCopay
                                        objCharge.COB1Amount = CDec(VB6.Format(Str(objCharge.COB1Amount), "0000000.00"))
                                        If mbSecondaryInsurance Then
                                            ' TransferNonParBalInd "Y" sends the nonpar remainder
                                            ' to the patient even when there is secondary
                                            ' insurance.
                                            If objCharge.TransferNonParBalInd = "Y" Then
                                                objCharge.COB2Amount = 0
                                                objCharge.PatientAmount = cPatResp
                                            Else
                                                objCharge.COB2Amount = cPatResp
                                                objCharge.PatientAmount = 0
                                            End If
                                        Else
                                            objCharge.COB2Amount = 0
                                            objCharge.PatientAmount = cPatResp
                                        End If
                                    Else
                                        ' With no nonpar percentage, the primary pays nothing and
                                        ' the full amount goes to secondary or to the patient
                                        ' under the same transfer rule.
                                        objCharge.COB1Amount = 0
                                        If mbSecondaryInsurance Then
                                            If objCharge.TransferNonParBalInd = "Y" Then
                                                objCharge.COB2Amount = 0
                                                objCharge.PatientAmount = objCharge.Amount
                                            Else
                                                objCharge.COB2Amount = objCharge.Amount
                                                objCharge.PatientAmount = 0
                                            End If
                                        Else
                                            objCharge.COB2Amount = 0
                                            objCharge.PatientAmount = objCharge.Amount
                                        End If
                                    End If
                                End If
                                objCharge.COB3Amount = 0
                            Else
                                ' 0 cannot reach this point because it returned failure above.
                                ' Codes other than 8 and 9 only show a message and leave the
                                ' buckets from the earlier steps.
                                If iPhysPar = 0 Then
                                Else
                                    modPass.gcMisc.ShowMessageBox("FillBuckets: Invalid Physician Participating return code", MsgBoxStyle.Exclamation, "")
                                End If
                            End If
                        End If
                    End If
                End If
            Case "Use Fee Schedule"
                With objCharge
                    ' Unlike contract defaults, a code of 0 here is not a failure: it just leaves
                    ' the buckets cleared at the zeroing step below.
                    iPhysPar = ParticipatingProvider
                    If (mbPatientResponsible = False) And (objCharge.ParentTaxLinkID = vbNullString) Then

                        .COB1Amount = .Amount
                        .COB2Amount = 0
                        .COB3Amount = 0
                        .PatientAmount = 0

                    End If

                    If (mbPatientResponsible = True) Then
                        If (Not (objCharge.ParentTaxLinkID = vbNullString) And bIncludeTaxChargesInd = True) Then
                            .COB1Amount = .Amount
                            .COB2Amount = 0
                            .COB3Amount = 0
                            .PatientAmount = 0

                        Else
                            .COB1Amount = 0
                            .COB2Amount = 0
                            .COB3Amount = 0
                            .PatientAmount = .Amount
                        End If
                    Else
                        ' A price override with the practice preference AdjustFeeSchedObligation
                        ' off bypasses the fee schedule and bills the full amount to COB1, or to
                        ' the patient for an excluded tax child.
                        If (.PriceOverride _
                            And Not modPass.gcODBC.GetPracticePref(PreferenceKeyID.AdjustFeeSchedObligation, False)) Then
                            If .ParentTaxLinkID = vbNullString Or (.ParentTaxLinkID <> vbNullString And bIncludeTaxChargesInd = True) _
                                Then
                                .COB1Amount = .Amount
                                .COB2Amount = 0
                                .COB3Amount = 0
                                .PatientAmount = 0
                            Else
                                .COB1Amount = 0
                                .COB2Amount = 0
                                .COB3Amount = 0
                                .PatientAmount = .Amount
                            End If
                        Else
                            ' Buckets are zeroed here so that branches which set only some of them
                            ' still leave a consistent total.
                            .COB1Amount = 0
                            .COB2Amount = 0
                            .COB3Amount = 0
                            ' A blank rendering provider counts as participating when the contract
                            ' flag msContractBlankRenderingAsPar is "Y".
                            If iPhysPar = 9 Or (msContractBlankRenderingAsPar = "Y" And Len(Trim(.RenderingID)) = 0) Then
                                If mbFeeScheduleCapitationInd Then
                                    .COB1Amount = .Amount
                                    .COB2Amount = 0
                                    .PatientAmount = 0
                                Else
                                    ' Example with the reimbursed amount set: Amount 150, allowed
                                    ' 100 and reimbursed 80 give cTemp 50 over allowed, cPatResp
                                    ' 20, and COB1 = 130 before AutoAdjPrep.
                                    If Len(mvFeeScheduleReimbursedAmtPar) > 0 Then 'Fee Schedule Reimbursement (Participating)
                                        cLineItemCopay = mvFeeScheduleReimbursedAmtPar
                                        cTemp = .Amount - mvFeeScheduleAllowedAmtPar
                                        cPatResp = mvFeeScheduleAllowedAmtPar - cLineItemCopay
                                        .COB1Amount = cLineItemCopay + cTemp
                                        ' AutoAdjPrep is applied only to a positive amount with a
                                        ' positive quantity; otherwise COB1 keeps the raw sum.
                                        If .Amount > 0 And .Quantity > 0 Then
                                            .COB1Amount = AutoAdjPrep(.COB1Amount, cTemp, CDbl(mvFeeScheduleAllowedAmtPar))
                                        End If
                                    Else
                                        ' Without a reimbursed amount, the primary share is the
                                        ' contract par percentage of the allowed amount, not of
                                        ' the charge. Example: allowed 100 at "80" gives 80.00.
                                        cLineItemCopay = mvFeeScheduleAllowedAmtPar * (IIf(Len(msContractDefPercentPar) = 0, 0, msContractDefPercentPar) / 100)
                                        cLineItemCopay = CDec(VB6.Format(Str(cLineItemCopay), "0000000.00"))
                                        cTemp = .Amount - mvFeeScheduleAllowedAmtPar
                                        cPatResp = mvFeeScheduleAllowedAmtPar - cLineItemCopay
                                        .COB1Amount = cLineItemCopay + cTemp
                                        .COB1Amount = CDec(VB6.Format(Str(.COB1Amount), "0000000.00"))
                                        If .Amount > 0 And .Quantity > 0 Then
                                            .COB1Amount = AutoAdjPrep(.COB1Amount, cTemp, CDbl(mvFeeScheduleAllowedAmtPar))
                                        End If
                                    End If
                                    ' Without prorating, the patient share is folded into COB1 and
                                    ' the patient bucket is recomputed from what is left.
                                    If mbProrateInd = False Then
                                        .COB1Amount = .COB1Amount + cPatResp
                                        If mcAutoAdjAmt > 0 Then
                                            ' Both branches work out to Amount minus the three
                                            ' insurer buckets plus mcAutoAdjAmt. Example: Amount
                                            ' 150, COB1 150 and mcAutoAdjAmt -10 give -10.
                                            .PatientAmount = .Amount - .COB1Amount - .COB2Amount - .COB3Amount - (mcAutoAdjAmt * -1)
                                        Else
                                            .PatientAmount = .Amount - .COB1Amount - .COB2Amount - .COB3Amount - Math.Abs(mcAutoAdjAmt)
                                        End If
                                    Else
                                        If mbSecondaryInsurance Then
                                            .COB2Amount = cPatResp
                                            .PatientAmount = 0
                                        Else
                                            .COB2Amount = 0
                                            .PatientAmount = cPatResp
                                        End If
                                    End If
                                End If
                                .COB3Amount = 0
                            ElseIf iPhysPar = 8 Then
                                If mbFeeScheduleCapitationInd Then
                                    'copay patient
                                    .COB1Amount = 0
                                    .COB2Amount = 0
                                    .PatientAmount = .Amount
                                ElseIf (Len(mvFeeSchedulePercentNonpar) = 0 And Len(mvFeeScheduleReimbursedAmtNonpar) = 0) Or (mvFeeSchedulePercentNonpar = 0 And mvFeeScheduleReimbursedAmtNonpar = 0) Then
                                    'copay patient
                                    cLineItemCopay = 0
                                    cTemp = .Amount
                                    cPatResp = mvFeeScheduleAllowedAmtPar - cLineItemCopay
                                    .COB1Amount = cLineItemCopay + cTemp
                                    If mbProrateInd = False Then
                                        If mcAutoAdjAmt > 0 Then
                                            ' Both branches give Amount plus mcAutoAdjAmt. With
                                            ' COB2 and COB3 still zero from the clearing step, the
                                            ' patient line below then comes to 0.
                                            .COB1Amount = .Amount - (mcAutoAdjAmt * -1)
                                        Else
                                            .COB1Amount = .Amount - Math.Abs(mcAutoAdjAmt)
                                        End If
                                        If mcAutoAdjAmt > 0 Then
                                            .PatientAmount = .Amount - .COB1Amount - .COB2Amount - .COB3Amount - (mcAutoAdjAmt * -1)
                                        Else
                                            .PatientAmount = .Amount - .COB1Amount - .COB2Amount - .COB3Amount - Math.Abs(mcAutoAdjAmt)
                                        End If
                                    Else
                                        If mbSecondaryInsurance Then
                                            .COB2Amount = cPatResp
                                            .PatientAmount = 0
                                        Else
                                            .COB2Amount = 0
                                            .PatientAmount = cPatResp
                                        End If
                                    End If
                                ElseIf mvFeeSchedulePercentNonpar <> 0 And mvFeeScheduleReimbursedAmtNonpar = 0 Then
                                    'percent par
                                    cLineItemCopay = mvFeeScheduleAllowedAmtPar * (mvFeeSchedulePercentNonpar / 100)
                                    cLineItemCopay = CDec(VB6.Format(Str(cLineItemCopay), "0000000.00"))
                                    cTemp = .Amount - mvFeeScheduleAllowedAmtPar
                                    cPatResp = mvFeeScheduleAllowedAmtPar - cLineItemCopay
                                    .COB1Amount = cLineItemCopay + cTemp
                                    .COB1Amount = CDec(VB6.Format(Str(.COB1Amount), "0000000.00"))
                                    If .Amount > 0 And .Quantity > 0 Then
                                        .COB1Amount = AutoAdjPrep(.COB1Amount, cTemp, CDbl(mvFeeScheduleAllowedAmtPar))
                                    End If
                                    If mbProrateInd = False Then
                                        If mcAutoAdjAmt > 0 Then
                                            ' Without prorating, COB1 is replaced by Amount plus
                                            ' mcAutoAdjAmt, which discards the percentage result
                                            ' computed above.
                                            .COB1Amount = .Amount - (mcAutoAdjAmt * -1)
                                        Else
                                            .COB1Amount = .Amount - Math.Abs(mcAutoAdjAmt)
                                            ' This holds when mcAutoAdjAmt is 0. The whole charge
                                            ' then stays on the primary, and COB2 and the patient
                                            ' bucket are zeroed.
                                            If ((.COB1Amount = .Amount)) Then
                                                .COB2Amount = 0
                                                .PatientAmount = 0
                                            End If
                                        End If
                                    Else
                                        If mbSecondaryInsurance Then
                                            .COB2Amount = cPatResp
                                            .PatientAmount = 0
                                        Else
                                            .COB2Amount = 0
                                            .PatientAmount = cPatResp
                                        End If
                                    End If
                                ElseIf mvFeeSchedulePercentNonpar = 0 And mvFeeScheduleReimbursedAmtNonpar <> 0 Then
                                    'reimbursed amount
                                    cLineItemCopay = mvFeeScheduleReimbursedAmtNonpar
                                    cTemp = .Amount - mvFeeScheduleAllowedAmtPar
                                    cPatResp = mvFeeScheduleAllowedAmtPar - cLineItemCopay
                                    .COB1Amount = cLineItemCopay + cTemp
                                    If .Amount > 0 And .Quantity > 0 Then
                                        .COB1Amount = AutoAdjPrep(.COB1Amount, cTemp, CDbl(mvFeeScheduleAllowedAmtPar))
                                    End If
                                    If mbProrateInd = False Then
                                        If mcAutoAdjAmt > 0 Then
                                            .COB1Amount = .Amount - (mcAutoAdjAmt * -1)
                                        Else
                                            .COB1Amount = .Amount - Math.Abs(mcAutoAdjAmt)
                                            If ((.COB1Amount = .Amount)) Then
                                                .COB2Amount = 0
                                                .PatientAmount = 0
                                            End If
                                        End If
                                    Else
                                        If mbSecondaryInsurance Then
                                            .COB2Amount = cPatResp
                                            .PatientAmount = 0
                                        Else
                                            .COB2Amount = 0
                                            .PatientAmount = cPatResp
                                        End If
                                    End If
                                End If
                                .COB3Amount = 0
                            Else
                                ' A code of 0 leaves all four buckets at the zeros set above.
                                If iPhysPar = 0 Then 'no contract as of now
                                Else
                                    modPass.gcMisc.ShowMessageBox("FillBuckets: Invalid Physician Participating return code", MsgBoxStyle.Exclamation, "")
                                End If
                            End If
                        End If
                    End If
                End With

            Case Else
                ' An unknown type only shows a message. The buckets keep their earlier values and
                ' the copay section still runs.
                modPass.gcMisc.ShowMessageBox("FillBuckets: Invalid Type", MsgBoxStyle.Exclamation, "")
        End Select

        'File in buckets for copay
        If (objCharge.AmountDestination = MITAREXBusinessEnums.ChargeAmountDestinationConstants.mmChargeAmountDestinationDefault) And (((objCharge.PriceOverride = False) Or (mbProrateInd = True))) Then 'and there is a charge of copay
            ' there is a charge of copay

            'Select case copay origin to answer the following validation:
            'IF Contract Copmt tbl   ContrCopmtSigCopayOriginCd <> Not 'REIM'
            'AND
            'IF mbAdjustAllowed <> Not checked
            '   Apply Copay to Allowed Amt
            'ELSE
            '   Apply Copay  to Reimbursed Amt
            If msCopayOrigin = "REIM" Or mbAdjustAllowed = True Then
                cLineItemCopay = mvFeeScheduleReimbursedAmtPar
            Else
                cLineItemCopay = mvFeeScheduleAllowedAmtPar
            End If


            ' An encounter charge takes its parent's EncounterID, and any other parent supplies
            ' its Id.
            If TypeOf objCharge.Parent Is MITAREXEncounter Then
                sEncounterID = objCharge.Parent.EncounterID
            Else
                sEncounterID = objCharge.Parent.Id
            End If

            GetPatOwedAmt(sEncounterID, cPatientAmt, cPatRespTemp, True, vtCopayPaid, myContractLineItemCopay, cLineItemCopay)

            'ITS ONE Copayment
            If myContractLineItemCopay = 2 Then

                If mbMultiplyCoPayByQuantity Then
                    cPatientAmt = mvFeeScheduleCoPayAmt * objCharge.Quantity
                Else
                    cPatientAmt = mvFeeScheduleCoPayAmt
                End If

            End If

            ' A copay is taken only if it is positive and one of these holds: the insurance or
            ' balance-control modules on the first line; no copay paid yet ("0"); copay on every
            ' line item; or charge entry on the first line or on the first non-void charge
            ' strFirstNVChg, where an empty strFirstNVChg matches any line.
            If cPatientAmt > 0 And ((((ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod Or (ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModBalCntrl)) And objCharge.Index = 1) Or (Trim(CStr(vtCopayPaid)) = "0") Or (mbCopayAllLineItems = True) Or ((ContractEditModule = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModChgEntry) And Not (Trim(CStr(vtCopayPaid)) = "0") And (objCharge.Index = 1) Or ((objCharge.Index > 1) And ((objCharge.Id = strFirstNVChg) Or (String.IsNullOrEmpty(strFirstNVChg))))))) Then
                ' The value 1 marks cases where the copay applies to this line on its own grounds:
                ' a later line that is the first non-void charge, no copay paid yet, or copay on
                ' all lines.
                If ((objCharge.Index > 1) And ((objCharge.Id = strFirstNVChg) Or (String.IsNullOrEmpty(strFirstNVChg)))) Or (Trim(CStr(vtCopayPaid)) = "0") Or (mbCopayAllLineItems = True) Then
                    iLineItemCopayIfSec = 1
                Else
                    iLineItemCopayIfSec = 0
                End If


                ' Charge edits, the encounter change modes, or a match with strFirstNVChg let the
                ' first line take the copay even when the flag above is 0.
                If (iLineItemCopayIfSec Or (objCharge.EditChargeinChgEntry = True And objCharge.Index = 1) Or ((EncChgMode And objCharge.Index = 1) Or (EncChgModeCopay And objCharge.Index = 1)) Or ((objCharge.Id = strFirstNVChg)) _
                    Or (String.IsNullOrEmpty(strFirstNVChg))) Then

                    ' The copay is taken from COB1, then COB2, then COB3. Example: copay 25 with
                    ' COB1 20 and COB2 10 gives COB1 0 and COB2 5, and cTemp ends at 0.
                    If (((objCharge.COB1Amount + objCharge.COB2Amount) + objCharge.COB3Amount) + objCharge.PatientAmount) >= cPatientAmt Then
                        cTemp = cPatientAmt
                        If (objCharge.COB1Amount - cTemp) < 0 Then
                            cTemp = cTemp - objCharge.COB1Amount
                            objCharge.COB1Amount = 0
                        Else
                            objCharge.COB1Amount = objCharge.COB1Amount - cTemp
                            cTemp = 0
                        End If
                        If (objCharge.COB2Amount - cTemp) < 0 Then
                            cTemp = cTemp - objCharge.COB2Amount
                            objCharge.COB2Amount = 0
                        Else
                            ' With secondary copay responsibility, secondary keeps its amount and
                            ' takes on the copay. In the example, COB2 becomes 10 + 25 - 5 = 30
                            ' and nothing moves to the patient.
                            If mbSecondaryCoPayResponsibility = True And mbFeeScheduleCapitationInd = False And objCharge.PriceOverride = False Then
                                objCharge.COB2Amount = (objCharge.COB2Amount + cPatientAmt) - cTemp
                                cPatientAmt = 0
                            Else
                                objCharge.COB2Amount = objCharge.COB2Amount - cTemp
                            End If
                            cTemp = 0
                        End If
                        If (objCharge.COB3Amount - cTemp) < 0 Then
                            cTemp = cTemp - objCharge.COB3Amount
                            objCharge.COB3Amount = 0
                        Else
                            objCharge.COB3Amount = objCharge.COB3Amount - cTemp
                            cTemp = 0
                        End If
                        ' The patient's share is whatever part of the line balance is not already
                        ' in a bucket, rounded to cents through a currency-formatted string.
                        cPatResp = CDec(VB6.Format(objCharge.LineItemBalance(False, False) - objCharge.COB1Amount - objCharge.COB2Amount - objCharge.COB3Amount - objCharge.PatientAmount, "$##,##0.00"))
                        ' When cTemp is not 0, the copay was larger than the insurer buckets could
                        ' cover and the patient bucket is left unchanged.
                        If cTemp = 0 Then
                            objCharge.PatientAmount = objCharge.PatientAmount + cPatResp + mcAutoAdjAmt

                        End If
                        'Auto Adjustment of the balance difference
                    ElseIf objCharge.COB1Amount = 0 And objCharge.COB2Amount = 0 And objCharge.COB3Amount = 0 And mcAutoAdjAmt <> 0 And cPatientAmt > objCharge.PatientAmount Then
                        dTempTaxAmount = cPatientAmt - objCharge.PatientAmount
                        ' Example: mcAutoAdjAmt -10 with copay 25 and patient 5 gives a shortfall
                        ' of 20. The sum 10 is positive, so it is allowed only when
                        ' mbContractPosAdjInd is set.
                        If (mcAutoAdjAmt + dTempTaxAmount > 0 And mbContractPosAdjInd = True) Or (mcAutoAdjAmt + dTempTaxAmount <= 0) Then
                            If mbSecondaryCoPayResponsibility = True And mbFeeScheduleCapitationInd = False And objCharge.PriceOverride = False Then
                                objCharge.COB2Amount = objCharge.COB2Amount + cPatientAmt
                                cPatientAmt = 0
                            Else
                                objCharge.PatientAmount = objCharge.PatientAmount + dTempTaxAmount
                            End If
                            mcAutoAdjAmt = mcAutoAdjAmt + dTempTaxAmount
                        Else
                            'Keep Ins resp. within Parameters to be set up in contract Tab
                            mbAutoAdjFlag = False
                            mcAutoAdjAmt = 0
                            objCharge.PatientAmount = objCharge.Amount
                        End If
                    End If

                Else
                    'don't give them a copayment


                End If
            End If

            ' A second copay pass uses the fee-schedule copay text when secondary carries no
            ' copay, the copay is more than the patient bucket, and the buckets can cover it.
            If ((Trim(mvFeeScheduleCoPayAmt) <> vbNullString) And (mbSecondaryCoPayResponsibility = False) AndAlso (Val(mvFeeScheduleCoPayAmt) > objCharge.PatientAmount) AndAlso ((objCharge.COB1Amount + objCharge.COB2Amount) + objCharge.COB3Amount) + objCharge.PatientAmount >= Val(mvFeeScheduleCoPayAmt)) Then

                ' The same COB1, COB2, COB3 order as above, and the copay is added to the patient
                ' only when the insurer buckets covered it in full.
                cTemp = Val(mvFeeScheduleCoPayAmt)
                If (objCharge.COB1Amount - cTemp) < 0 Then
                    cTemp = cTemp - objCharge.COB1Amount
                    objCharge.COB1Amount = 0
                Else
                    objCharge.COB1Amount = objCharge.COB1Amount - cTemp
                    cTemp = 0
                End If
                If (objCharge.COB2Amount - cTemp) < 0 Then
                    cTemp = cTemp - objCharge.COB2Amount
                    objCharge.COB2Amount = 0
                Else
                    objCharge.COB2Amount = objCharge.COB2Amount - cTemp
                    cTemp = 0
                End If
                If (objCharge.COB3Amount - cTemp) < 0 Then
                    cTemp = cTemp - objCharge.COB3Amount
                    objCharge.COB3Amount = 0
                Else
                    objCharge.COB3Amount = objCharge.COB3Amount - cTemp
                    cTemp = 0
                End If
                If cTemp = 0 Then
                    objCharge.PatientAmount = objCharge.PatientAmount + Val(mvFeeScheduleCoPayAmt)
                End If
            End If

        End If


' The contract-defaults failure jumps here and skips both the bucket fill and the copay section.
EndOfFillBuckets_Procedure:
        ' Only the local reference is cleared. The charge keeps the bucket values written to it.
        objCharge = Nothing
    End Function

#End Region


End Class
