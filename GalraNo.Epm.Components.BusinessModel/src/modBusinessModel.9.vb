' Looks up transaction codes in cached code tables, applies an encounter's unapplied credit to a
' charge by building and saving a transaction in a batch, recomputes write-off amounts on
' transaction details, derives the practice closing date from preferences, and checks whether a
' charge's posted details balance. The functions share module-level globals: the active batch
' (gsActiveBatchDate, gsActiveBatchNbr, gsActiveBatchPracID), gbHoldCharge, geSource, and the
' accumulated error text gsErrorMessage. AutoUtilizeCredit saves the active-batch globals,
' switches work to the auto credit batch, and puts the saved values back on its way out. Database
' reads and writes go through gcODBC, and their return codes are passed through gcMisc.Process.
Option Strict Off
Option Explicit On


Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Claims
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.EventSettings
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6



Partial Module modBusinessModel


    '--- Constants --------------------------------------------------------------------------------

    ' - Do not use M-Coder to find variables.  These strings are for sending to BL.

    ' - Do not use M-Coder to find variables.  These strings are for sending to BL.

    '- Do NOT use M-Coder to look for the "Large" string.  It will be too many.


    '--- Module Level Working Variables -----------------------------------------------------------


    ' --Should be moved into somewhere for Caliburn
    '- Set to suppress charge creation on moving Unapplied Credit to Charge

#Region "Business Rules"

#Region "Utilization Critieria"

    ''' <summary>
    ''' Returns True when sTransCode is a known code and, on a cache hit, fills sCodeType, iSign and
    ''' sOverride from the matching cache row. On a cache miss that is still found in
    ''' tran_code_mstr, it returns True but leaves the ByRef outputs as the caller passed them.
    ''' </summary>
    Public Function TransCodeFound(ByVal eTransType As TransactionTypeConstants, ByVal ePayerType As TransactionPayerTypeConstants, ByVal sTransCode As String, ByRef sCodeType As String, ByRef iSign As Short, ByRef sOverride As String) As Boolean
        '--- optimized
        '--- Formats Individual Transaction Code

        Dim rs As MITAREXTransType
        Dim rsResult(,) As String
        Dim aTransCodesCache(,) As String
        Dim i As Short
        Dim iReturnCode As Short
        Dim lRecordCount As Integer

        Dim x As Short

        rs = New MITAREXTransType
        aTransCodesCache = Nothing
        rsResult = Nothing
        ' An empty code returns the default False with the outputs untouched.
        If Len(sTransCode) = 0 Then Exit Function
        '--- Length of string is not used - cannot be used

        If Not eTransType = TransactionTypeConstants.mmTransTypeNone And Not ePayerType = TransactionPayerTypeConstants.mmTransPayerTypeNone Then
            '--- Selected Trans Code Filters

            Call BizGetTranCodeCache(aTransCodesCache, eTransType, ePayerType)


            ' Payment caches carry sign in row 3 and override in row 4, and their code type is
            ' forced to "C". Adjustment caches carry type, sign and override in rows 3, 4 and 5.
            ' Each branch below reads the layout that matches its cache.
            If eTransType = TransactionTypeConstants.mmTransTypePayment Then
                ' The search starts at index 1, so column 0 of each cache is never compared, and
                ' the first matching column wins.
                For i = 1 To UBound(aTransCodesCache, 2) Step 1
                    If sTransCode = Trim(aTransCodesCache(2, i)) Then
                        sCodeType = "C"
                        ' CShort raises on a non-numeric sign cell, and with no error handler in
                        ' this function the error goes to the caller.
                        iSign = CShort(Trim(aTransCodesCache(3, i)))
                        sOverride = Trim(aTransCodesCache(4, i))

                        TransCodeFound = True
                        GoTo CleanUp
                    End If
                Next
            Else
                For i = 1 To UBound(aTransCodesCache, 2) Step 1
                    If sTransCode = Trim(aTransCodesCache(2, i)) Then
                        sCodeType = Trim(aTransCodesCache(3, i))
                        iSign = CShort(Trim(aTransCodesCache(4, i)))
                        sOverride = Trim(aTransCodesCache(5, i))

                        TransCodeFound = True
                        GoTo CleanUp
                    End If
                Next
            End If
        Else
            '--- All allowed Trans Codes
            ' - all valid trans codes for Utilization 
            Call BizGetTranCodeCache(aTransCodesCache, TransactionTypeConstants.mmTransTypePayment, TransactionPayerTypeConstants.mmTransPayerTypeThirdParty)
            ' With either filter set to None, four caches are searched in a fixed order:
            ' third-party payment, third-party adjustment, patient payment, patient adjustment. A
            ' code found in an earlier cache hides the same code in a later one.
            For i = 1 To UBound(aTransCodesCache, 2) Step 1
                If sTransCode = Trim(aTransCodesCache(2, i)) Then
                    sCodeType = "C"
                    iSign = CShort(Trim(aTransCodesCache(3, i)))
                    sOverride = Trim(aTransCodesCache(4, i))

                    TransCodeFound = True
                    GoTo CleanUp
                End If
            Next

            Call BizGetTranCodeCache(aTransCodesCache, TransactionTypeConstants.mmTransTypeAdjustment, TransactionPayerTypeConstants.mmTransPayerTypeThirdParty)
            For i = 1 To UBound(aTransCodesCache, 2) Step 1
                If sTransCode = Trim(aTransCodesCache(2, i)) Then
                    sCodeType = Trim(aTransCodesCache(3, i))
                    iSign = CShort(Trim(aTransCodesCache(4, i)))
                    sOverride = Trim(aTransCodesCache(5, i))

                    TransCodeFound = True
                    GoTo CleanUp
                End If
            Next

            Call BizGetTranCodeCache(aTransCodesCache, TransactionTypeConstants.mmTransTypePayment, TransactionPayerTypeConstants.mmTransPayerTypePatient)
            For i = 1 To UBound(aTransCodesCache, 2) Step 1
                If sTransCode = Trim(aTransCodesCache(2, i)) Then
                    sCodeType = "C"
                    iSign = CShort(Trim(aTransCodesCache(3, i)))
                    sOverride = Trim(aTransCodesCache(4, i))

                    TransCodeFound = True
                    GoTo CleanUp
                End If
            Next

            Call BizGetTranCodeCache(aTransCodesCache, TransactionTypeConstants.mmTransTypeAdjustment, TransactionPayerTypeConstants.mmTransPayerTypePatient)
            For i = 1 To UBound(aTransCodesCache, 2) Step 1
                If sTransCode = Trim(aTransCodesCache(2, i)) Then
                    sCodeType = Trim(aTransCodesCache(3, i))
                    iSign = CShort(Trim(aTransCodesCache(4, i)))
                    sOverride = Trim(aTransCodesCache(5, i))

                    TransCodeFound = True
                    GoTo CleanUp
                End If
            Next
        End If

        ' This is the fallback when no cache holds the code: it runs an existence check on the
        ' master table, so a code that exists but sits outside the cached filters still counts as
        ' found.
        With rs
            .Init()
            .Trans = "select"
            .Table = "tran_code_mstr"
            .Columns = "tran_code_id"
            ' Single quotes are doubled so the code can be embedded in the literal; O'B becomes
            ' 'O''B'.
            .Where = " where tran_code_id = '" & Replace(sTransCode, "'", "''") & "'"

            ' Only lRecordCount, filled by reference, is used; the loaded rows and x are ignored.
            iReturnCode = gcMisc.Process(gcODBC.DBLoadArray(rs, rsResult, x, lRecordCount, Nothing))

            If lRecordCount > 0 Then
                TransCodeFound = True
            Else
                TransCodeFound = False
            End If
        End With

' Both cache hits and the query path arrive here, releasing the cache and result arrays.
CleanUp:
        'UPGRADE_NOTE: Object aTransCodesCache may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        aTransCodesCache = Nothing
        rs = Nothing
        rsResult = Nothing
    End Function

    ''' <summary>
    ''' Applies the encounter's unapplied credit to one charge by adding a transaction with a single
    ''' detail that links the encounter to the charge, then saving it. It returns Success when
    ''' nothing was posted, SuccessWithAutoAdj after a successful save, Save's own code when the
    ''' save fails, and Failure on a runtime error.
    ''' </summary>
    Public Function AutoUtilizeCredit(ByVal objEncounter As MITAREXEncounter, ByVal objCharge As MITAREXCharge) As MITAREXBusinessEnums.ReturnCodeConstants
        '--- optimized
        '--- Auto Apply Unapplied Encounter Credit
        Dim f As MITAREXTransaction
        Dim batchReverse As MITAREXBatchGroups
        Dim batchToReverse As MITAREXBatch
        Dim objReversalDetail As MITAREXTransDetail
        Dim objChargeDetail As MITAREXTransDetail
        Dim Result As Short
        Dim b As MITAREXTransTSType()
        Dim errorLine As String = String.Empty
        Dim sSQL As String = String.Empty

        ' -- SOC-53 New ActiveVariables
        Dim sActiveBatchDate As String = String.Empty
        Dim sActiveBatchNbr As String = String.Empty
        Dim sActiveBatchPracID As String = String.Empty

        Dim sClosingDate As String = String.Empty

        Dim sChargeBatchNbr As String = String.Empty
        Dim sChargeBatchPracID As String = String.Empty

        Dim vUnappliedAmount As Object
        Dim bRestoreActiveBatch As Boolean = False

        ' - Standard Error Handling
        On Error GoTo ERROR_HANDLER

        ' Every early exit to CleanUp therefore reports success even though nothing was posted.
        AutoUtilizeCredit = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess

        Dim objMisc As New MITAREXTransMisc
        With objEncounter
            ' The flag is set before UnappliedAmount is read. It is set again after saving for
            ' defaulted charges.
            .ForceUnappliedAmountSql = True
            vUnappliedAmount = objEncounter.UnappliedAmount
        End With

        ' Work happens only when the credit is non-zero, non-empty, and the charge has a non-zero
        ' patient amount.
        If vUnappliedAmount <> 0 Then
            If Len(vUnappliedAmount) Then
                If objCharge.PatientAmount <> 0 Then
                    '--- Auto encounter utilization criteria found
                    If Not gbHoldCharge And (geSource = SourceApplication.appPayment Or geSource = SourceApplication.appReconciliations Or geSource = SourceApplication.appRefunds) Then
                        ' Automatic path (payment, reconciliation or refund apps, charge not
                        ' held). It stops when the auto credit batch cannot be opened.
                        If Not objMisc.BatchOpenCheck(mmTransAutoUnappCreditBatchNbr, String.Empty, String.Empty) Then
                            GoTo CleanUp
                        End If
                        ' The current active batch is remembered only if it belongs to the current
                        ' practice. Otherwise the saved values stay empty strings, and those are
                        ' what cleanup writes back.
                        If Len(gsActiveBatchDate) <> 0 Or Len(gsActiveBatchNbr) <> 0 Then
                            If Trim(gsActiveBatchPracID) = Trim(gcMisc.PracticeID) Then
                                sActiveBatchDate = gsActiveBatchDate
                                sActiveBatchNbr = gsActiveBatchNbr
                                sActiveBatchPracID = gsActiveBatchPracID
                            End If
                        End If
                        ' The globals are cleared, and bRestoreActiveBatch makes every later exit,
                        ' including the error path, restore them.
                        gsActiveBatchDate = Nothing
                        gsActiveBatchNbr = Nothing
                        gsActiveBatchPracID = Nothing
                        bRestoreActiveBatch = True

                        objMisc.BatchInfo = Nothing

                        '--- create the batch and trans and save
                        ReDim b(2)

                        ' ReDim b(2) gives indexes 0 to 2. Only 1 and 2 are filled, each with one
                        ' SQL statement that CoPayCreateBatchSQL returns through the two ByRef
                        ' strings.
                        b(1) = New MITAREXTransTSType
                        b(2) = New MITAREXTransTSType

                        sChargeBatchNbr = Nothing
                        sChargeBatchPracID = Nothing

                        ' The batch date comes from the database clock in YYYYMMDD form, not from
                        ' the practice closing date.
                        sClosingDate = gcODBC.DBGetDateTime("YYYYMMDD")
                        Call objMisc.CoPayCreateBatchSQL(sChargeBatchNbr, sChargeBatchPracID, mmTransAutoUnappCreditBatchNbr, mmTransAutoUnappCreditBatchDesc, vUnappliedAmount, objCharge.Amount, False)

                        b(1).Sql = sChargeBatchNbr
                        b(2).Sql = sChargeBatchPracID

                        ' The batch SQL result is passed to gcMisc.Process but not checked here.
                        Result = gcMisc.Process(gcODBC.DBExecManyTS(b, False, False))

                        ' The auto credit batch becomes the active batch on objMisc, dated today,
                        ' for the current practice.
                        objMisc.ActiveBatchNbr = mmTransAutoUnappCreditBatchNbr
                        objMisc.ActiveBatchDate = sClosingDate
                        objMisc.ActiveBatchPracID = gcMisc.PracticeID
                    Else
                        ' - Manually called from Charge detail form:
                        ' --         If new Charge - batch and closing dates will be set on this form
                        ' --         If an existing charge - batch and closing dates will be set to the dates on the charge

                        If Len(gsActiveBatchDate) = 0 Or Len(gsActiveBatchNbr) = 0 Then
                            ' Manual path: it needs both an active batch date and number, and the
                            ' batch must belong to the current practice. Otherwise it returns
                            ' Success without posting.
                            GoTo CleanUp
                        Else
                            If Trim(gsActiveBatchPracID) <> Trim(gcMisc.PracticeID) Then
                                GoTo CleanUp
                            End If
                        End If

                        ' In silent mode the credit is applied without asking. Otherwise only a
                        ' Yes answer continues, with the amount shown in currency format.
                        If Not gcMisc.SilentMode Then
                            If Not gcMisc.ShowMessageBox("Would you like to utilize the $" & VB6.Format(vUnappliedAmount, mmCurrencyLarge) & " encounter credit on this charge?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                                GoTo CleanUp
                            End If
                        End If
                    End If

                    '--- get existing batch object - do NOT call batch object's LoadBatch method
                    batchReverse = New MITAREXBatchGroups()
                    ' The active batch group is loaded so the new transaction lands in the batch
                    ' the user is working in.
                    batchReverse.LoadActiveBatch(False)

                    ' No current batch group means nothing can be posted.
                    If batchReverse.Current Is Nothing Then GoTo CleanUp

                    batchToReverse = batchReverse.Current.Batches.Current

                    ' The batch is accepted when either its date or its number matches the active
                    ' batch and its practice matches.
                    If (batchToReverse.BatchDate = gcODBC.DBFormat(gsActiveBatchDate, TransTypeFormat.mmTypeDate, True) Or batchToReverse.BatchNumber = gsActiveBatchNbr) And batchToReverse.PracticeID = Trim(gsActiveBatchPracID) Then

                        ' A failed Add returns Nothing, which ends the attempt quietly.
                        f = batchToReverse.Transactions.Add("", Nothing, Nothing, True)

                        If f Is Nothing Then GoTo CleanUp

                        ' Charges are reloaded unless the call comes from the charges app, which
                        ' already holds them in memory.
                        If geSource <> SourceApplication.appCharges Then
                            Call objEncounter.Charges.Load(objEncounter, Nothing, "", False, "", True)
                        End If

                        With f
                            ' The checkpoint is taken before any property changes, so the
                            ' transaction's prior state is recorded first.
                            .SetCheckPoint(Nothing, "", False)
                            .NewTransaction = True
                            .PracticeID = gcMisc.PracticeID

                            .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                            .SourceID = objEncounter.EncounterID
                            .AssociatedSource = objEncounter
                            .BatchDate = batchToReverse.BatchDate

                            If Not gbHoldCharge And (geSource = SourceApplication.appPayment Or geSource = SourceApplication.appReconciliations Or geSource = SourceApplication.appRefunds) Then
                                ' Uses the same condition as the automatic path: auto-utilized
                                ' credit is posted to the auto credit batch number, and manual use
                                ' goes to the active batch.
                                .BatchNbr = mmTransAutoUnappCreditBatchNbr
                            Else
                                .BatchNbr = batchToReverse.BatchNumber
                            End If

                            .Tracking = batchToReverse.DefaultTracking
                            .TransactionDate = batchToReverse.DefaultDate
                            .PersonID = objEncounter.PersonID

                            ' Caps the credit at the patient amount. With credit -50 and patient
                            ' amount 30, Abs(-50)=50 > 30 gives 30. With credit -20, 20 > 30 is
                            ' false, so 0 is stored.
                            .OverrideUnappliedAmount = IIf(Math.Abs(vUnappliedAmount) > objCharge.PatientAmount, objCharge.PatientAmount, 0)

                            ' The detail key is "transactionId,chargeId", the same format
                            ' CalculateTransDetailAdjustment uses to find a paired detail.
                            objReversalDetail = .Details.Add(.Id & "," & objCharge.Id, Nothing)

                            ' The caller's charge object replaces the collection entry, so later
                            ' balance refreshes work on the instance being edited.
                            If objEncounter.Charges.Count2 > 0 Then objEncounter.Charges.Item(objCharge.Id) = objCharge

                            With objReversalDetail
                                '--- save checkpoint
                                .SetCheckPoint(Nothing)

                                .NewDetail = True
                                .PracticeID = gcMisc.PracticeID
                                .ChargeID = objCharge.Id
                                .KeyID = objEncounter.EncounterID
                                ' Key type "V" ties the detail to the encounter, matching the "V"
                                ' sent with the refresh message below.
                                .KeyType = "V"
                                .ParentTransaction = f
                                .ParentCharge = objCharge

                                ' The charge-side detail is created under the same Id as the
                                ' transaction detail. The Copy call then links the two.
                                objChargeDetail = objCharge.TransactionDetails.Add(.Id, Nothing) 'create a new Charge Detail for Detail object.

                            End With
                            ' Passing the detail reference object as well for link update purpose
                            .Details.Copy(objReversalDetail, objChargeDetail, True)


                            ' Line-item balances are refreshed before UseCredit so the credit is
                            ' applied against current balances.
                            Call objEncounter.Charges.RefreshExpressLineItemBalance(False, "", "", True)

                            .UseCredit(objEncounter)

                            ' Any non-success code from Save is returned as is, and the encounter
                            ' amount is not adjusted.
                            AutoUtilizeCredit = f.Save(False, True)

                            If AutoUtilizeCredit = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                                With objEncounter
                                    ' The in-memory unapplied amount is adjusted by the posted
                                    ' detail amount so it stays consistent without a reload.
                                    .UnappliedAmount = .UnappliedAmount + objReversalDetail.Amount

                                    AutoUtilizeCredit = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccessWithAutoAdj

                                    ' Defaulted charges force the next unapplied-amount read to
                                    ' re-query. Other charges post a checkout refresh message for
                                    ' the encounter instead.
                                    If objCharge.DefaultedCharge Then
                                        .ForceUnappliedAmountSql = True
                                    Else
                                        gcPlayBook.MMPostMessage(QBCalls.qbcCheckOutRefresh, Nothing, "V", objEncounter.PersonID, objEncounter.EncounterID)
                                    End If
                                End With

                            End If
                        End With

                        ' -- SOC-53 Reset Active Batch & Date after Utilize Credit

                        If Not gbHoldCharge And (geSource = SourceApplication.appPayment Or geSource = SourceApplication.appReconciliations Or geSource = SourceApplication.appRefunds) Then
                            ' After posting on the automatic path, the batch SQL is rebuilt with
                            ' the transaction amount and "0" and executed again for the same auto
                            ' credit batch.
                            sChargeBatchNbr = Nothing
                            sChargeBatchPracID = Nothing
                            Call objMisc.CoPayCreateBatchSQL(sChargeBatchNbr, sChargeBatchPracID, mmTransAutoUnappCreditBatchNbr, mmTransAutoUnappCreditBatchDesc, f.Amount, "0", False)

                            b = Nothing
                            ReDim b(2)
                            b(1) = New MITAREXTransTSType
                            b(2) = New MITAREXTransTSType

                            b(1).Sql = sChargeBatchNbr
                            b(2).Sql = sChargeBatchPracID
                            Result = gcMisc.Process(gcODBC.DBExecManyTS(b, False, False))

                            ' The saved batch is put back only when it was not the auto credit
                            ' batch itself. Cleanup repeats these same assignments.
                            If sActiveBatchNbr <> mmTransAutoUnappCreditBatchNbr Then
                                gsActiveBatchNbr = sActiveBatchNbr
                                gsActiveBatchDate = sActiveBatchDate
                                gsActiveBatchPracID = sActiveBatchPracID
                            End If
                        End If
                    End If
                End If
            End If
        End If
        '- End Unapplied

CleanUp:
        ' Runs on every exit after the globals were cleared, including early exits and errors, so
        ' the caller's active batch comes back.
        If bRestoreActiveBatch And sActiveBatchNbr <> mmTransAutoUnappCreditBatchNbr Then
            gsActiveBatchNbr = sActiveBatchNbr
            gsActiveBatchDate = sActiveBatchDate
            gsActiveBatchPracID = sActiveBatchPracID
        End If
        'UPGRADE_NOTE: Object b may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        b = Nothing
        objChargeDetail = Nothing
        objReversalDetail = Nothing

        f = Nothing
        batchToReverse = Nothing
        batchReverse = Nothing
        objMisc = Nothing
        Exit Function

' Errors are reported and appended to gsErrorMessage, and control still passes through CleanUp so
' the active batch is restored.
ERROR_HANDLER:
        AutoUtilizeCredit = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure

        gcMisc.MMErrorMsg(Err, "modBusinessModel", "AutoUtilizeCredit")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  modBusinessModel.AutoUtilizeCredits"

        GoTo CleanUp
    End Function

    '--- Adjustment Criteria

    Public Sub CalculateTransDetailAdjustment(ByVal objDetail As MITAREXTransDetail)
        '--- optimized
        '--- Calculates Automatic Transaction Adjustments
        On Error GoTo ERROR_HANDLER

        ' Turns a detail into a write-off of charge amount minus allowed amount. For payments the
        ' write-off goes on the paired detail of the associated transaction. Otherwise the
        ' detail's own transaction becomes the adjustment.
        Dim objPayDetail As MITAREXTransDetail = Nothing
        Dim hComp As Object
        ' Details without a parent charge are left unchanged.
        With objDetail
            '--- Calc Payer Type Writeoff at Detail Level
            'ATA Aggregate Adjustments are a different animal so they are ommitted from here
            'inclusion of the Greater than 0 condition could be useful for refunds/reversals

            If Not .ParentCharge Is Nothing Then
                'UPGRADE_WARNING: Couldn't resolve default property of object objDetail.ParentCharge.Amount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                'UPGRADE_WARNING: Couldn't resolve default property of object hComp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                hComp = If(.ParentCharge.Amount = 0, Nothing, If(.ParentCharge.Amount - .AllowedAmount <> 0, .ParentCharge.Amount - .AllowedAmount, Nothing))

                ' hComp holds charge amount minus allowed amount, or Nothing when the charge
                ' amount or the difference is zero. Charge 100 with allowed 80 gives 20 and
                ' continues. Charge 100 with allowed 100 gives Nothing and skips.
                If Not hComp = Nothing Then

                    If Not .ParentTransaction.AssociatedTransaction Is Nothing Then
                        ' The paired detail is found by the key
                        ' "associatedTransactionId,chargeId". Without an associated transaction it
                        ' stays Nothing.
                        objPayDetail = .ParentTransaction.AssociatedTransaction.Details.Item(.ParentTransaction.AssociatedTransaction.Id & "," & .ChargeID)
                    End If

                    ' Payment detail: only the associated transaction is retyped and its paired
                    ' detail receives the write-off. This detail only copies the paired DBStatus,
                    ' and nothing changes when no pair exists.
                    If .TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                        If Not objPayDetail Is Nothing Then

                            .ParentTransaction.AssociatedTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment

                            ' A default code is assigned only when none is set, so an existing
                            ' code is kept.
                            If Len(.ParentTransaction.AssociatedTransaction.TransactionCode) = 0 Then
                                Call BizSetDefaultTransCode(.ParentTransaction.AssociatedTransaction)
                            End If

                            'UPGRADE_WARNING: Couldn't resolve default property of object objPayDetail.Amount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            'UPGRADE_WARNING: Couldn't resolve default property of object hComp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            objPayDetail.Amount = hComp

                            ' Detail status is recalculated only when the transaction has an
                            ' associated source.
                            If Not .ParentTransaction.AssociatedTransaction.AssociatedSource Is Nothing Then
                                Call BizSetTransDetailStatus(objPayDetail, True)
                            End If

                            .DBStatus = objPayDetail.DBStatus
                        End If
                    Else
                        ' Non-payment detail: its own transaction is retyped as an adjustment and
                        ' this detail carries the write-off amount.
                        .ParentTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment

                        If Len(.ParentTransaction.TransactionCode) = 0 Then
                            Call BizSetDefaultTransCode(.ParentTransaction)
                        End If

                        'UPGRADE_WARNING: Couldn't resolve default property of object hComp. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        .Amount = hComp

                        If Not .ParentTransaction.AssociatedSource Is Nothing Then
                            Call BizSetTransDetailStatus(objDetail, True)
                        End If

                        ' The paired detail, if any, takes this detail's status so both stay in
                        ' step.
                        If Not objPayDetail Is Nothing Then objPayDetail.DBStatus = .DBStatus
                    End If

                    ' The parent transaction is notified after either branch, even when the
                    ' payment branch found no paired detail.
                    Call .ParentTransaction.RaiseDetailChange(objDetail)
                End If
            End If

        End With

CleanUp:
        objPayDetail = Nothing
        Exit Sub

ERROR_HANDLER:
        ' In silent mode the error is re-raised as 30003 to the caller. A raise inside the handler
        ' leaves the procedure, so the message append below runs only in interactive mode.
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modBusinessModel.CalculateTransDetailAdjustment", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "CalculateTransDetailAdjustment")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  modBusinessModel.CalculateTransDetailAdjustment"
        GoTo CleanUp
    End Sub

    '--- Trans/Deposit Date

    ''' <summary>
    ''' Returns closing date based on user preference if set, otherwise sets date to today's date
    ''' </summary>
    ''' <param name="sFormat">Optional string for format. Default will show date as YYYYMMDD</param>
    Public Function GetPracClosingDate(Optional ByVal sFormat = Nothing) As String

        ' sFormat is an untyped optional value; when it is Nothing the result uses YYYYMMDD.
        Dim sDate As String
        Dim sClosingDate As String
        Dim sFormatStr As String

        If IsNothing(sFormat) Then
            sFormatStr = "YYYYMMDD"
        Else
            sFormatStr = sFormat
        End If

        ' When the practice prefers today's date, the database clock is used and the stored
        ' closing date is ignored.
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.AutoSetCloseDateToToday, False)) Then
            GetPracClosingDate = gcODBC.DBGetDateTime(sFormatStr)
        Else
            sDate = CStr(gcODBC.GetPracticePref(PreferenceKeyID.mmPracticeClosingDate, False))
            ' An empty stored preference also falls back to the database date.
            If sDate = vbNullString Then
                '--- Legacy patch for backward compatibility: Format Date on Null date value.
                GetPracClosingDate = gcODBC.DBGetDateTime(sFormatStr)
            Else
                ' The stored eight-digit value is split into 4, 2 and 2 digits with slashes so it
                ' can be parsed as a date, then reformatted with sFormatStr.
                sClosingDate = VB6.Format(sDate, "####/##/##")
                GetPracClosingDate = VB6.Format(sClosingDate, sFormatStr)
            End If
        End If

    End Function

#End Region

    ''' <summary>
    ''' Returns True when the charge balances, or when the ID is one of the special unapplied,
    ''' credit or debit markers. A query row comes back only when the charge does not balance.
    ''' </summary>
    Public Function BizCheckChargeBalance(ByVal sChargeId As String) As Boolean
        Dim aVar(,) As String = Nothing
        Dim bFound As Boolean = False
        Dim rs As MITAREXTransType
        Dim i As Short
        Dim iReturnCode As Short
        Dim lRecordCount As Integer

        ' These marker IDs skip the query. lRecordCount stays 0, so the result is True.
        If sChargeId = mmTransUnappPay Or sChargeId = mmTransApplAccCredit Or sChargeId = mmTransUnappAdj Or sChargeId = mmTransCredit Or sChargeId = mmTransDebit Or sChargeId = mmTransAutoAdjBatchNbr Or sChargeId = mmTransApplVisCredit Then
            '--- ap transactions always post
        Else
            rs = New MITAREXTransType

            With rs
                .Init()

                .Trans = "SELECT"
                .Columns = "1"
                ' Posting is filtered in the join, not in WHERE, so a charge with no posted
                ' details still forms a group and is compared against its amount alone.
                .Table = "charges c LEFT JOIN trans_detail td "

                '- PM-527:   Only posted trans_details should be considered.
                .Table = .Table & "ON (c.charge_id = td.charge_id "
                .Table = .Table & "AND c.practice_id = td.practice_id "
                .Table = .Table & "AND td.post_ind = 'Y') "

                .Where = "WHERE c.charge_id = '" & Replace(sChargeId, "'", "''") & "' "
                .Where = .Where & "AND c.practice_id = '" & gcMisc.PracticeID & "' "
                .Where = .Where & "GROUP BY c.charge_id, c.amt, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt "
                ' Balanced means cob1+cob2+cob3+pat equals amt plus summed paid and adjusted
                ' amounts. For example, amt 100, pat 30, other cobs 0, paid sum -70 and adj sum 0
                ' gives 30 = 100-70, so no row is returned.
                .Where = .Where & "HAVING (ISNULL(c.cob1_amt, 0) + ISNULL(c.cob2_amt, 0) + ISNULL(c.cob3_amt, 0) + ISNULL(c.pat_amt, 0)) <> (ISNULL(c.amt, 0) + (SUM(ISNULL(td.paid_amt, 0)) + SUM(ISNULL(td.adj_amt, 0))))"

                ' Only the record count, returned by reference, decides the result. The loaded
                ' rows are not used.
                iReturnCode = gcMisc.Process(gcODBC.DBLoadArray(rs, aVar, i, lRecordCount, Nothing))

            End With

        End If

        ' No unbalanced row means the charge is balanced.
        If lRecordCount = 0 Then bFound = True

        BizCheckChargeBalance = bFound

CleanUp:

        ' On the marker-ID path rs was never created, so this only clears an unassigned reference.
        rs = Nothing

    End Function

#End Region

End Module
