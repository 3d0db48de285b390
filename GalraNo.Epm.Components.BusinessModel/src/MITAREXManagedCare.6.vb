Imports Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Manager.EPM.FinancialTransaction

Partial Public Class MITAREXManagedCare
    '**********************************************************************************
    'Method:
    '   ProrateEncounter
    'Purpose:
    '   This method prorate the specified Encounter
    'Input:
    '   sEncounterID 
    '   forceRecalc 
    '   sMode 
    'Output:
    '   Side Affect: Contract related values are updated 
    'Created:
    '   9/15/2004
    '**********************************************************************************
    Public Sub ProrateEncounter(ByVal sEncounterID As String, ByVal forceRecalc As Boolean, Optional ByVal sMode As String = Nothing, Optional bLineItemAuthMsg As Boolean = False, Optional ByVal sPayerId As String = Nothing, Optional bEncChangePayer As Boolean = False)
        Dim cCharge As MITAREXCharge
        Dim oEncounter As MITAREXEncounter
        Dim oPatient As MITAREXPatient
        Dim failuresFound As Boolean = False  'used to hold results from Web Recalc 
        Dim sError As String = String.Empty
        Dim bAllowedChange As Boolean = False
        Dim bTransferBal As Boolean = False

        ' Each load failure shows the same message and stops the whole prorate. No charge is
        ' repriced in that case.
        oPatient = New MITAREXPatient
        If oPatient.LoadGeographicInfo(sEncounterID) = False Then 'Get Geographic Info
            gcMisc.ShowMessageBox("Unexpected condition:  ProrateEncounter Routine", vbOKOnly + vbCritical, "")
            GoTo CleanUp
        End If
        'Set Encounter Object
        If oPatient.Encounters.Load(PracticeID, oPatient, , , ) Then
            oEncounter = oPatient.Encounters.Item(sEncounterID)
        Else
            gcMisc.ShowMessageBox("Unexpected condition:  ProrateEncounter Routine", vbOKOnly + vbCritical, "")
            GoTo CleanUp
        End If

        If oEncounter Is Nothing Then
            gcMisc.ShowMessageBox("Unexpected condition:  ProrateEncounter Routine", vbOKOnly + vbCritical, "")
            GoTo CleanUp
        End If
        oEncounter.Parent = oPatient
        oEncounter.Prorate = True
        If forceRecalc = True Then
            Dim recalcResults As List(Of FinancialTransactionResult) = RecalcEncounterForProrate(oEncounter.EncounterID, bLineItemAuthMsg, sPayerId, bEncChangePayer)
            failuresFound = False
            If recalcResults Is Nothing Then
                gcMisc.ShowMessageBox("Unexpected condition:  ProrateEncounter Routine - Recalc", vbOKOnly + vbCritical, "")
            ElseIf recalcResults.Any() Then
                If recalcResults.Exists(Function(x) x.IsContractMissing() = True) Then
                    bAllowedChange = True
                End If
                Dim errorMessages As String = String.Empty
                ' Results that share an EncounterId are merged into one result, so the message
                ' carries one status line per encounter instead of one per result.
                For Each fpResult As FinancialTransactionResult In (From r As FinancialTransactionResult In recalcResults
                                                                    Group r By key = r.EncounterId.ToString Into keyResults = Group
                                                                    Select New FinancialTransactionResult(keyResults.AsEnumerable()))
                    If fpResult.Failure Then
                        failuresFound = True
                    End If
                    errorMessages &= Environment.NewLine & fpResult.StatusMessage
                Next
                'Check if Alter Contract context error in case Biz Recalc is NG3
                If failuresFound Then
                    gcMisc.ShowMessageBox("Recalculation Failure:  Prorate Encounter Routine " & errorMessages, vbOKOnly + vbCritical, "")
                ElseIf mbEncChgMode = False Then
                    If bAllowedChange And bLineItemAuthMsg Then
                        gcMisc.ShowMessageBox("Recalculation Warning: " & errorMessages, vbOKOnly + vbInformation, "")
                    Else
                        gcMisc.ShowMessageBox("Recalculation Warning: Prorate Encounter Routine " & errorMessages, vbOKOnly + vbInformation, "")
                    End If
                End If
            End If
        End If

        If oEncounter.Charges.Load(oEncounter, , msChargeID, True) Then
        Else
            gcMisc.ShowMessageBox("Unexpected condition:  ProrateEncounter Routine", vbOKOnly + vbCritical, "")
            GoTo CleanUp
        End If

        If oEncounter.Payers.Load(oEncounter) = False Then
            gcMisc.ShowMessageBox("Unexpected condition:  ProrateEncounter Routine", vbOKOnly + vbCritical, "")
            GoTo CleanUp
        End If

        Charge.Parent = oEncounter  'this is to reset charge key buckets
        For Each cCharge In oEncounter.Charges
            ' Contract values and the error list are cleared for each charge. Without this,
            ' the previous charge's contract, auto-adjustment state and errors would carry
            ' into this one.
            InitContractVars()
            masErrors = Nothing
            miNumErrors = 0
            ' The shared Charge is destroyed before the current charge is swapped in.
            ' CalculateBuckets and ProcessCharge both work on Charge, not on cCharge.
            Charge.Destroy()
            Charge = Nothing
            Charge = cCharge
            ' CalculateBuckets runs only when SQLUpdateCharge returns True or in encounter
            ' change mode. A zero result jumps to CleanUp, which abandons the remaining
            ' charges and also skips discount reapplication, MMCheckPatRespDate and the
            ' invoice status update.
            If SQLUpdateCharge() Or mbEncChgMode Then
                If CalculateBuckets(sMode) = 0 Then GoTo CleanUp 'error
            End If

            'Set for COB claims and create if necessary
            If Charge.COB1Amount > 0 Then
                Charge.ProcClaimCOB1 = True
                If mbFlagSecondaryToBill = True Then Charge.ProcClaimCOB2 = True Else Charge.ProcClaimCOB2 = False
                If mbFlagTertiaryToBill = True Then Charge.ProcClaimCOB3 = True Else Charge.ProcClaimCOB3 = False
            ElseIf Charge.COB2Amount > 0 Then
                Charge.ProcClaimCOB1 = False
                Charge.ProcClaimCOB2 = True
            ElseIf mbContractCreateZeroClaimInd And Charge.ParentTaxLinkID = Nothing Then
                Charge.ProcClaimCOB1 = True
                If mbFlagSecondaryToBill = True Then Charge.ProcClaimCOB2 = True Else Charge.ProcClaimCOB2 = False
                If mbFlagTertiaryToBill = True Then Charge.ProcClaimCOB3 = True Else Charge.ProcClaimCOB3 = False
            Else
                Charge.ProcClaimCOB1 = False
                Charge.ProcClaimCOB2 = False
            End If

            ' Prorate is cleared before the first ProcessCharge call and stays False for every
            ' later charge in the loop.
            oEncounter.Prorate = False
            'ContractMgt does not delete claims when it modifies contract information
            'so MITAREXManagedCare.ProcessCharge doesn't create them
            ProcessCharge(MITAREXBusinessEnums.ManagedCareProcessTypeConstants.mmManagedCareProcessClaim, cCharge.Parent.DBSourceKeyType)

        Next

        If forceRecalc And failuresFound = False Then
            'refetch TaxRate, 'SmartBalMove is not run on WebContract prorate
            Dim smartDiscount As MITAREXChargeDiscount
            smartDiscount = New MITAREXChargeDiscount
            If oEncounter.Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress Then
                ' sError carries a status code here, not an error text. In-progress is sent as
                ' "I" and any other status as its numeric value converted to a string.
                sError = "I"
            Else
                sError = CStr(oEncounter.Status)
            End If
            ' A failed WIP tax discount verification sets WIPTaxDiscProrate to True before the
            ' discounts are reapplied.
            If smartDiscount.VerifyWIPTaxDiscountCharge(sEncounterID, sError) = False Then bTransferBal = True
            smartDiscount.WIPTaxDiscProrate = bTransferBal
            smartDiscount.ReapplyDiscounts(sEncounterID)
            smartDiscount = Nothing
        End If

        ' This runs whether or not a recalculation was forced. Only the CleanUp jumps skip it.
        MMCheckPatRespDate(sEncounterID)
        If meContractEditMod = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod Then
            ' The invoice is set to status "V" only in the insurance module and only when an
            ' auto-adjustment is pending.
            If mbAutoAdjFlag Then
                'Changed methhod name BizUpdateEncounterInvoiceStatusVoid to BizUpdateEncounterInvoiceStatus for 746417.
                BizUpdateEncounterInvoiceStatus(sEncounterID, "V", vbNullString)
            End If
        End If
' Every failure path lands here after showing a message. Only the local references are released.
CleanUp:
        oPatient = Nothing
        oEncounter = Nothing
        cCharge = Nothing
    End Sub
    Private Function RecalcEncounterForProrate(ByVal encounterID As String, Optional bEncChange As Boolean = False, Optional ByVal sPayerId As String = Nothing, Optional bEncChangePayer As Boolean = False) As List(Of FinancialTransactionResult)
        Dim recalcResults As New List(Of FinancialTransactionResult)()
        ' Returns an empty list, not Nothing, outside the insurance and balance control
        ' modules. The caller treats an empty list as nothing to report and carries on without
        ' a message.
        If meContractEditMod <> MITAREXBizModel.ContractEditModuleConstants.mmContractEditModInsMod _
            AndAlso meContractEditMod <> MITAREXBizModel.ContractEditModuleConstants.mmContractEditModBalCntrl Then
            Return recalcResults
        End If
        ' A pending auto-adjustment also returns an empty list, so no recalculation happens in
        ' that case.
        If (mbAutoAdjFlag = True) Then    'is this method called before the auto adjustment creation so that a recalculation will be done?
            Return recalcResults
        End If

        Dim encounterIDs() As Guid
        Dim guidToAdd As Guid
        If Guid.TryParse(encounterID, guidToAdd) Then
            encounterIDs = {guidToAdd}
        Else
            ' Nothing is returned only for an unparseable ID. The caller reports that as an
            ' unexpected condition but still goes on to reprice the charges.
            Return Nothing
        End If

        ' Call Biz Recalc
        Dim financialManager = New EpmFinancialTransactionManager()
        If IsNothing(financialManager) Then
            Return Nothing
        End If
        recalcResults.AddRange(financialManager.RecalculateEncounters(encounterIDs, True, sPayerId, bEncChangePayer))
        ' Callers pass their line-item authorization flag here. When it is True, only results
        ' that have a contract are kept; otherwise only contract-missing and failed results are
        ' kept. All other results are dropped, so the caller sees only the filtered subset.
        If bEncChange Then
            Return recalcResults.FindAll(Function(x) x.IsContractMissing() = False)
        End If
        Return recalcResults.FindAll(Function(x) x.IsContractMissing() = True OrElse x.Failure)
    End Function

    '**********************************************************************************
    'Method:
    '   EditCharge
    'Purpose:
    '   Called from VB to test a charge
    'Input:
    '   sPersonID 
    '   sInsuredPersonID 
    '   sPayerID 
    '   sCPT4 
    '   sPhysID 
    '   sBeginServiceDate 
    '   sPrice1 
    '   sPrice2 
    '   sQty 
    '   sTransGroup 
    '   sPlaceOfServiceCode 
    '   sError 
    'Output:
    '   sError 
    'Notes:
    ' if we make any changes to the contents of the array the
    ' calling application (VB) will not see these changes (arrays
    ' are reference counted below VB, so dimming a new array inside
    ' the routine will not make the change public to the calling VB
    ' application
    'Created:
    '   1/1/99
    '**********************************************************************************
    Public Sub EditCharge(ByVal sPersonID As String, ByVal sInsuredPersonID As String, ByVal sPayerID As String, ByVal sCPT4 As String, ByVal sPhysID As String, ByVal sBeginServiceDate As String, ByRef sReturnErrors(,) As String, ByVal sMod1 As String, ByVal sMod2 As String, ByVal sEncounterID As String, ByVal sICD9CM As String)
        ' Any error exits through ErrHandler without resizing sReturnErrors, so the caller's
        ' array keeps its previous contents.
        On Error GoTo ErrHandler

        Dim iRetVal As Short
        '-------------------------------------------------------------
        'Alias objects (for increased code readability and performance
        '-------------------------------------------------------------
        Dim cCharge As MITAREXCharge
        Dim cDiagnosis As MITAREXDiagnosis
        Dim idx1 As Short
        Dim idx2 As Short

        cCharge = Charge

        masErrors = Nothing
        miNumErrors = 0

        PersonID = sPersonID
        'Use same conversion here as in dbfix so that dates don't shift when applied to a charge.
        cCharge.BeginServiceDate = CDate(gcODBC.DBFormat(sBeginServiceDate, TransTypeFormat.tmDate, True))
        If Len(sMod1) > 0 Then cCharge.CPT4Modifier1 = Trim(sMod1)
        If Len(sMod2) > 0 Then cCharge.CPT4Modifier2 = Trim(sMod2)
        ' The encounter ID is written to EncounterID when the parent is an encounter, and to
        ' Id for any other parent type.
        If TypeOf Charge.Parent Is MITAREXEncounter Then
            If Len(sEncounterID) > 0 Then Charge.Parent.EncounterID = Trim(sEncounterID)
        Else
            If Len(sEncounterID) > 0 Then Charge.Parent.Id = Trim(sEncounterID)
        End If

        ' Only the first diagnosis is overwritten. If there is none, one is added. When
        ' Diagnoses is Nothing, the ICD code is ignored.
        If Len(sICD9CM) > 0 Then
            If Not cCharge.Diagnoses Is Nothing Then
                If cCharge.Diagnoses.Count = 0 Then
                    cDiagnosis = cCharge.Diagnoses.Add(Trim(sICD9CM), False)
                Else
                    cDiagnosis = cCharge.Diagnoses.Item(1)
                End If

                cDiagnosis.ICD9 = Trim(sICD9CM)
            End If
        End If

        If Len(sPayerID) = 0 Then
            'get off cob1 of pat if there
            If Len(sPersonID) > 0 And Len(sInsuredPersonID) = 0 Then
                iRetVal = SQL("Get Default COB1")
                If iRetVal = 0 Then GoTo CleanUp
                If Len(msDefCOB1PayerID) = 0 Then GoTo CleanUp
                msPayerID = msDefCOB1PayerID
                iRetVal = SQL("Get PayerID")
            End If
        Else
            msPayerID = sPayerID
            iRetVal = SQL("Get PayerID")
        End If
        'OK. We have the payer ID. Now set the Contract ID.
        iRetVal = SQL("Get ContractID")
        SQL("Get Build Level Edits")
        If iRetVal = 0 Then GoTo CleanUp

        ' A missing contract is not an error here. The caller receives the empty (0, 0) error
        ' array.
        If Len(msContractID) = 0 Then GoTo CleanUp
        'set the code on the charge header -- this will be set
        'on the charge line item level when charges begin
        'to be managed at that level
        cCharge.CPT4 = sCPT4
        iRetVal = SQL("Check Contract Validity")
        If iRetVal = 0 Then GoTo CleanUp
        If Len(sCPT4) = 0 Then GoTo CleanUp
        'set the code on the charge header -- this will be set
        'on the charge line item level when charges begin
        'to be managed at that level
        cCharge.CPT4 = sCPT4
        'set the correct cpt on charge and all code fields
        iRetVal = SQL("Check CPT4 Codes")
        ' Any nonzero result triggers the authorization check. A result of 2 additionally
        ' triggers the ICD9 check.
        If iRetVal <> 0 Then CheckAuthorizations(iRetVal)
        If iRetVal = 2 Then
            'This routine is only required when ICD9 dates are used
            iRetVal = SQL("Check ICD9 Codes")
        End If
        cCharge = Nothing
        iRetVal = CheckModifiers()

CleanUp:
        If Not cDiagnosis Is Nothing Then cDiagnosis = Nothing
        'Do we have any errors. If so copy into source
        If miNumErrors = 0 Then
            ReDim sReturnErrors(0, 0)
            Exit Sub
        End If
        ' Only indices from 1 upward are copied. Row 0 and column 0 of the returned array stay
        ' empty.
        ReDim sReturnErrors(UBound(masErrors, 1), UBound(masErrors, 2))
        For idx1 = 1 To UBound(masErrors, 1)
            For idx2 = 1 To UBound(masErrors, 2)
                sReturnErrors(idx1, idx2) = masErrors(idx1, idx2)
            Next
        Next
        Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "EditCharge")

        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".EditCharge"
        Exit Sub
    End Sub
    '**********************************************************************************
    'Method:
    '   InitializeObjects
    'Purpose:
    '   Initialize the charge object(s)
    'Input:
    '   none
    'Output:
    '   none
    'Notes:
    '   If mbInitializeObjects is True, this mtehod is called
    'Created:
    '   6/30/99
    '**********************************************************************************
    Private Sub InitializeObjects()
        'destroy the charge and create a new one (this is neccessary to ensure
        ' that the is no data left over from the last charge)
        If Not mobjCharge Is Nothing Then
            mobjCharge.Destroy()
            mobjCharge = Nothing
        End If
        'destroy and create a new encounter so that we use the
        ' encounter's charges collection variable to create
        ' a charge.
        If Not mobjEncounter Is Nothing Then
            mobjEncounter.Destroy()
            mobjEncounter = Nothing
        End If

        'create a new encounter object
        mobjEncounter = New MITAREXEncounter
        'add one empty charge
        Charge = mobjEncounter.Charges.Add()
        'set the parent of charge to encounter (this is necessary since
        'sqlupdatecharge() uses the ChargeTransaction object which requires that the
        'charge's parent be at least an encounter)
        Charge.Parent = mobjEncounter

    End Sub
    '**********************************************************************************
    'Method:
    '   Initialize
    'Purpose:
    '   Initialize vars so that we know that we destroyed an object
    'Input:
    '   none
    'Output:
    '   none
    'Notes:
    '   Initialize is used along with DisplayErrors if this is a manager
    '   object that is destroyed based on borland code to re-set all
    '   of the variables so that a quick restart can be done without
    '   recreating the object.
    'Created:
    '   6/30/99
    '   1/21/00 Can't create a new cCharge object if one doesn't exist,
    '               that is done in MMCreate in cmpgen.bas(And we don't have
    '               that kind of dependency here in the business class.
    '   12/02/02 added mbProrate as part of the Prorate project. This variable
    '           only needs to be global because in some amil processing code there
    '           was no way to pass the prorate value to the ContractBillingError call.
    '   10/27/05 BEG - Added mbSecondaryInsurance.  This flag distiguishes between primary and secondary insurance Copay values
    '**********************************************************************************
    Public Sub Initialize()
        ' The first call does not rebuild the objects. Every later call destroys and recreates
        ' the encounter and charge.
        If mbInitializeObjects = True Then
            InitializeObjects()
        End If
        mbInitializeObjects = True

        'set the practiceID
        PracticeID = gcMisc.PracticeID

        'set some standard initial values
        msContractID = Nothing
        mbProrateInd = False
        PayerID = Nothing
        mbSecondaryInsurance = False
        mbPatientResponsible = False
        '------------------------------------------------------------------------------
        'Clear out all of the components of or (re)create them as necessary (ReDim's)
        '------------------------------------------------------------------------------
        InitContractVars()
        'should be done by the above routine
        'Globals that are set inside CalculateLineItems- but we want to clear them anyways)
        mcCoPayAmt = Nothing
        mcAllowedAmount = Nothing
        mvAllowedPercent = Nothing
        mcPaidAmount = Nothing
        mcAdjustedAmount = Nothing
        '
        msPersonID = Nothing
        msDefCOB1PayerID = Nothing
        mbFlagSecondaryToBill = False
        mbFlagTertiaryToBill = False
        mbSuppressAlerts = False
        miNumErrors = 0
        mbAuthorization = False
        mbProrateInd = False
        mbAltCPT4s = False
        msChargeID = Nothing
        masAltCPT4s = Nothing
        meMCSourceType = eMCSourceType.mmMCSourceCharge
        meContractEditMod = MITAREXBizModel.ContractEditModuleConstants.mmContractEditModNone
    End Sub
    '**********************************************************************************
    'Method:
    '   InitContractVars
    'Purpose:
    '   Clear Contract variables
    'Input:
    '   none
    'Output:
    '   none
    'Created:
    '   12/30/04
    '***********************************************************************************
    Private Sub InitContractVars()
        msContractDesc = Nothing
        msSlidingFeeDesc = Nothing
        msTaxRateDesc = Nothing
        msContractEffDate = Nothing
        msContractExpDate = Nothing
        msContractDefPercentPar = Nothing
        msContractDefPercentNonpar = Nothing
        mbContractDefReferInd = False
        mbContractDefAuthInd = False
        mbContractDefCapitationInd = False
        mbContractDefHcfaInd = False
        mbContractDefCoPayInd = False
        mbContractDefDeductibleInd = False
        mbContractAutoAdjInd = False
        msContractDefAutoAdjTransID = Nothing
        mbContractPosAdjInd = False
        msContractBlankRenderingAsPar = Nothing
        ' This defaults to "N" rather than Nothing, so the non-par balance transfer stays off
        ' unless a contract sets it.
        msTransferNonParBalToPatInd = "N"
        msFeeScheduleEffDate = Nothing
        msFeeScheduleExpDate = Nothing
        mvFeeScheduleAllowedAmtPar = Nothing
        mvFeeScheduleReimbursedAmtNonpar = Nothing
        mvFeeSchedulePercentNonpar = Nothing
        mbFeeScheduleCapitationInd = False
        mbFeeScheduleHcfaInd = False
        mbFeeScheduleReferInd = False
        mbFeeScheduleAuthInd = False
        mvFeeScheduleCoPayAmt = Nothing
        myContractLineItemCopay = 4
        'These globals are set in CheckAdjustments, but need to be cleared for Contract Changes (Prorate) also
        mbAutoAdjFlag = False
        mcAutoAdjAmt = Nothing
        msAutoBatchDate = Nothing
        msAutoBatchNbr = Nothing
        mcAutoAdjAllowed = Nothing
        msAutoAdjInsuredPersonID = Nothing
        msAutoAdjPersonPayerID = Nothing
        'These globals are set in CheckNCAdjustments, but need to be cleared for Contract Changes (Prorate) also
        mbNCAutoAdjFlag = False             'Boolean flag
        msNCAutoAdjTransID = Nothing        'Trans Code ID
        mbNCBalMoved = False                'Boolean flag
        mbNCFlagBalMovedForBilling = False   'Boolean flag
    End Sub
    '**********************************************************************************
    'Method:
    '   AutoAdjPrep
    'Purpose:
    'Input:
    '   cCob1Amt - changes at each line item
    '   cLineItemAdjAmt
    'Output:
    '   cCob1Amt
    'Notes:
    '   Called from CheckAdjustments to prep variables for AutoAdjustment creation.
    'Created:
    '   3/5/04
    '   11/22/13 - TFS 58737 - Moved Auto Adjustments to Charge level
    '***********************************************************************************

    Private Function AutoAdjPrep(ByVal cCob1Amt As Decimal, ByVal cLineItemAdjAmt As Decimal, ByVal cAllowed As Decimal) As Decimal
        On Error GoTo ErrHandler

        'TFS 58737
        AutoAdjPrep = cCob1Amt

        ' A price override blocks the auto-adjustment unless the practice preference allows
        ' it. cCob1Amt is then returned unchanged and no flag is set.
        If Not gcODBC.GetPracticePref(PreferenceKeyID.mmPreference_AllowAutoAdjOverride, False) AndAlso Charge.PriceOverride = True Then Exit Function
        If mbContractAutoAdjInd = False Then Exit Function 'Insured auto-adjustments must be turned on.
        'Auto adjustment may occur on the 1st processing of a line item or the 1st time an encounter is accessed after SmartVoid
        '(EMR created encounters are not checked for auto-adjustments until the 1st access--usually from PracticeData.

        Select Case cLineItemAdjAmt
            Case Is > 0  'Auto-approved/positive adjustment
                'Change the sign of the adjustment to be subtracted from the charge.
                mcAutoAdjAmt = cLineItemAdjAmt * -1
                AutoAdjPrep = cCob1Amt - cLineItemAdjAmt
                mcAutoAdjAllowed = cAllowed
                mbAutoAdjFlag = True
            Case Is < 0  'Additional Payment/Negative adjustment
                If mbContractPosAdjInd Then 'Allow a negative adjustment if allowed by contract.
                    mcAutoAdjAmt = cLineItemAdjAmt * -1
                    AutoAdjPrep = cCob1Amt - cLineItemAdjAmt
                    mcAutoAdjAllowed = cAllowed
                    mbAutoAdjFlag = True
                End If
        End Select

CleanUp:
        Exit Function
' On error the function still returns cCob1Amt, because the return value was set before any other
' step.
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AutoAdjPrep")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".AutoAdjPrep"
        Exit Function
    End Function
    '**********************************************************************************
    'Method:
    '   AutoAdjCreate
    'Purpose:
    '   Create Auto Adjustment Transaction
    'Input:
    'Output:
    'Notes:
    '   Called from ProcessCharge
    'Created:
    '   3/5/04
    '   11/22/13 - TFS 58737 - Moved Auto Adjustments to Charge level
    '   02/03/2015 TFS Case 172164 BEG - Correct processing of Auto Approve/Positive Adjustment
    '***********************************************************************************
    Private Sub AutoAdjCreate(ByRef sTransactionSQL As String, ByRef sTransDetailSQL As String)
        On Error GoTo ErrHandler
        'TFS 58737
        Dim vAdjustmentClosingDate, vTransactionClosingDT As String
        Dim lSourceID As String
        Dim sSourceType As String
        Dim eChargeStatus As MITAREXBusinessEnums.ChargeStatusConstants
        Dim sTrueSource As String
        '
        Dim cCharge As MITAREXCharge
        cCharge = Charge
        sTrueSource = String.Empty
        ' The flag is set by AutoAdjPrep. Without it, no SQL is built and both SQL strings
        ' stay as passed.
        If Not mbAutoAdjFlag Then Exit Sub
        'Check for all other conditions under which we won't process this charge.
        If cCharge.Amount <= 0 Or cCharge.Quantity < 0 Then Exit Sub 'No auto-adjustments on void lines, etc.
        'TFS Case 172164 END
        If msPersonID = Nothing AndAlso Len(cCharge.Parent.PersonID) > 0 Then msPersonID = cCharge.Parent.PersonID
        'TFS 64368 + 64370
        'With the changes from TFS 64368, auto adjustment behaviour has been changed and these checks should be internal
        'to our code - if charge is in process(Void Encounter) or Auto Adjusted Encounter (EMR) or is already AUTO ADJ-ed
        'then do not process AUTO ADJ-ments for the approved lines

        If Charge.Status = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress _
                    OrElse Charge.ClosingDate = mmEmptyDate Then
            vAdjustmentClosingDate = Nothing
            vTransactionClosingDT = Nothing
        Else
            ' The adjustment uses the practice closing date and the transaction date stays
            ' empty, unless the charge has an override closing date and is in full edit state.
            ' In that case the adjustment takes the charge closing date and the transaction
            ' takes the practice closing date.
            If cCharge.OverrideClosingDate = mmEmptyDate Or Not cCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull Then
                vAdjustmentClosingDate = GetPracClosingDate()
            Else
                vAdjustmentClosingDate = gcODBC.DBFormat(Support.Format(cCharge.ClosingDate, "mm/dd/yyyy"), TransTypeFormat.tmDate, False)
            End If
            'The transaction closing date is a real date, not a DBDate.
            If cCharge.OverrideClosingDate = mmEmptyDate Or Not cCharge.EditState = MITAREXBusinessEnums.ChargeEditStateConstants.mmChargeEditStateFull Then
                vTransactionClosingDT = Nothing ' OK, what pray tell should be done if we have an empty transaction closing date; e.g. a blank field for transations on invoice?
            Else
                vTransactionClosingDT = GetPracClosingDate()
            End If
        End If

        'Auto-adjustments that are present when a line item is changed from EMR created status to Voidable status result in Auto Posted status.
        If cCharge.EMRStatus = "A" Then
            If Len(gsSessionSettingsClosingDate) > 0 Then
                vAdjustmentClosingDate = gcODBC.DBFormat(Support.Format(cCharge.ClosingDate, "mm/dd/yyyy"), TransTypeFormat.tmDate, False)
                vTransactionClosingDT = GetPracClosingDate()
            End If
        End If
        sTrueSource = UCase(Trim(msSourceType))
        Select Case sTrueSource
            Case "A", "B" 'Original ManageCare Business Transaction
            Case "I" 'In-Progress
            Case "V"
                sTrueSource = "V" 'TFS 58737
            Case Else
                Exit Sub
        End Select
        ' Void sources are keyed by the encounter ID; all other source types use the parent's
        ' Id.
        If sTrueSource = "V" Then
            lSourceID = cCharge.Parent.EncounterID
        Else
            lSourceID = cCharge.Parent.Id
        End If

        'To support reversal of On Hold transaction code, create Auto Adj for On-hold status if this is a void
        eChargeStatus = IIf(cCharge.EncVoidMode, MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress, cCharge.Status)
        'ENCCHGTFSDEF 294  If we're in Enc Change, temporarily set Status to "P" so it goes into cpt_charge_header
        If EncChgMode Then eChargeStatus = MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress

        'EPM 10209- add conditon for NC
        If mbNCAutoAdjFlag Then
            If Len(msNCAutoAdjTransID) = 0 Then
                GoTo CleanUp
            End If
            BizAutoAdjCreateSQL(sTransactionSQL, sTransDetailSQL, CType(mcAutoAdjAmt, String), lSourceID, _
                msSourceType, msPersonID, cCharge.Id, "SELF", msPersonID, msNCAutoAdjTransID, vbNullString, vbNullString, _
                vAdjustmentClosingDate, vTransactionClosingDT, vbNullString, "AADJ", "Auto Adjustment Batch", , , , , , _
                eChargeStatus)
        Else
            'GLOC 54032 - add condition for billing excempt transaction.
            If cCharge.EncBillingExemptInd <> "Y" Then
                'GLOC 59253 & 59308 - dont create autoadjs, if insurance auto adjustment is not defined in contract setup for today date of prorate.
                If Len(msContractDefAutoAdjTransID) = 0 Then    'IF WE DON'T HAVE A DEFAULT AA TRANSACTION, JUST GET OUT.
                    GoTo CleanUp
                End If
                BizAutoAdjCreateSQL(sTransactionSQL, sTransDetailSQL, mcAutoAdjAmt, lSourceID, _
                    msSourceType, msPersonID, cCharge.Id, msPayerID, msAutoAdjInsuredPersonID, msContractDefAutoAdjTransID, cCharge.Amount, mcAutoAdjAllowed, _
                    vAdjustmentClosingDate, vTransactionClosingDT, msAutoAdjPersonPayerID, "AADJ", "Auto Adjustment Batch", , , , , , _
                    eChargeStatus)
                'GLOC 54032
            Else
                If Len(cCharge.ExemptPatAdjTranCodeID) = 0 Then   'IF WE DON'T HAVE A DEFAULT AA TRANSACTION FOR THE BillingExempt transaction, JUST GET OUT.
                    GoTo CleanUp
                End If
                BizAutoAdjCreateSQL(sTransactionSQL, sTransDetailSQL, mcAutoAdjAmt, lSourceID, _
                    msSourceType, msPersonID, cCharge.Id, "SELF", msPersonID, cCharge.ExemptPatAdjTranCodeID, vbNullString, vbNullString, _
                    vAdjustmentClosingDate, vTransactionClosingDT, vbNullString, "BEWO", "Billing Exempt Write Off Batch", , , , , , _
                    eChargeStatus)
            End If
        End If
CleanUp:
        If Not cCharge Is Nothing Then cCharge = Nothing
        Exit Sub
' Errors fall through to CleanUp, so the caller gets no error return beyond gsErrorMessage.
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AutoAdjCreate")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".AutoAdjCreate"
        GoTo CleanUp
    End Sub
End Class
