#Region "  REVISIONS "

#End Region

Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.EventSettings.Froms
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Core
Imports GalraNo.Data
Imports GalraNo.Contract
Imports GalraNo.Manager
Imports GalraNo.Shared.Licensing.License
Imports GalraNo.Epm.Components.Tasks.Action.Enums
Imports Microsoft.VisualBasic.Compatibility

Partial Module modBusinessModel
    ''' <summary>
    ''' This spreads the transaction's amount over its enabled details using the transaction's
    ''' spread method, or the practice preference when none is set. Details are cleared and rebuilt,
    ''' and DetailChange is raised once the spread has started.
    ''' </summary>
    Function BizTransactionSpread(ByVal objTransaction As MITAREXTransaction) As Boolean

        'set up standard error handling for business objects
        On Error GoTo BadError

        Dim iTransactionSpreadMethod As TransactionSpreadMethodConstants, bTransactionChanged As Boolean, sPrefValue As String = String.Empty
        Dim bChargeAmountChanged As Boolean

        Dim dSpreadAmount As Decimal, dPercent As Double, dTotalAvailAmount As Decimal, dTransactionAmount As Decimal
        Dim dCurrentSpreadTransDetailAmount As Decimal, dTransDetailAvailAmount As Decimal
        ' This holds 1 or -1, taken from the sign of Amount. Every stored detail share is
        ' multiplied by it.
        Dim lSignedNumFactor As Short
        Dim objDefTran As MITAREXTransDetail
        Dim sMessage As String = String.Empty, sSpreadBy As String = String.Empty

        ' A missing transaction or detail collection leaves everything unchanged.
        If objTransaction Is Nothing Then
            Exit Function
        End If

        If objTransaction.Details Is Nothing Then
            Exit Function
        End If

        ' An Amount with no length exits before any detail is touched and without raising
        ' DetailChange.
        If Len(objTransaction.Amount) = 0 Then
            Exit Function
        Else
            'Fix for 2292//
            If objTransaction.Amount = 0 Then
                ' A zero amount is only spread when SpreadZeroDollarAmount returns True. That path
                ' skips the spread below and only raises DetailChange. Otherwise nothing changes
                ' and no event fires.
                If objTransaction.SpreadZeroDollarAmount() Then
                    bTransactionChanged = True
                    GoTo BadSub
                Else
                    Exit Function
                End If
            End If

            ' With no explicit method, the method comes from a practice preference chosen by payer
            ' type.
            If objTransaction.SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodNone Then
                If objTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty Then
                    ' A third-party transaction without a payer, or whose payer has an alternate
                    ' payer, is not spread at all.
                    If IsNothing(objTransaction.Payer) Then
                        Exit Function
                    End If

                    If objTransaction.Payer.AltPayerExist Then
                        Exit Function
                    End If
                    sPrefValue = gcODBC.GetPracticePref(PreferenceKeyID.SpreadMarking, False) ' BMD365-166
                End If

                If objTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                    sPrefValue = gcODBC.GetPracticePref(PreferenceKeyID.PatientAdjustmentSpread, False) ' BMD365-166
                End If

                Select Case sPrefValue
                    Case "F"
                        iTransactionSpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodFIFO
                    Case "P"
                        iTransactionSpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodFIFOPRD
                    Case "W"
                        iTransactionSpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodWeightDist
                    ' This is also reached when the preference is empty, or when the payer type is
                    ' neither patient nor third party, since sPrefValue then stays empty. Percent
                    ' of charge cannot be chosen through the preference.
                    Case Else
                        sMessage = "Internal error: This transaction spread method is not yet supported.  " & _
                                    "modBusinessModel.BizTransactionSpread"
                        gsErrorMessage = gsErrorMessage & vbCrLf & sMessage
                        If gcMisc.SilentMode Then
                            ' With On Error GoTo BadError active, this raise lands in the local
                            ' handler, which passes it on to the caller as 30003.
                            Err.Raise(30108, "modBusinessModel.BizTransactionSpread")
                        Else
                            gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Critical)
                        End If
                        GoTo BadSub
                End Select

                'Just in case someone tries it from the default ivars
            Else
                ' An explicit method is used as-is, including percent of charge.
                iTransactionSpreadMethod = objTransaction.SpreadMethod
            End If

            ' A non-numeric DBAmount leaves dSpreadAmount at 0. Math.Abs makes every spread work
            ' on a positive amount, and lSignedNumFactor applies the sign per detail.
            If IsNumeric(objTransaction.DBAmount) Then
                'dbamount is always what is going to be spread
                dSpreadAmount = Math.Abs(CDec(objTransaction.DBAmount))
            End If

            'SNIP-1013 - set transaction's dbamount to zero before re-spread starts
            If objTransaction.SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodPctOfCharge Then
                objTransaction.DBAmount = 0
            End If

            'Check to see if we have a negative transaction
            '----------------------------------------------
            If objTransaction.Amount < 0 Then
                'Multiply all our detail amount by -1, when calculating for a negative transaction
                lSignedNumFactor = -1
            Else
                lSignedNumFactor = 1
            End If

nSpread:

            'this will clear all amounts of the transaction details
            'and dbamounts
            objTransaction.ClearDetailAmount()

            'Set the "transaction changed" flag to true,
            'so we'll be sure that the transaction gets recalculated after
            'the spread occurs.
            '---------------------------------------------------------
            bTransactionChanged = True

            ' This also covers a non-numeric DBAmount. The details were already cleared above, so
            ' the transaction is left with no detail amounts and still raises DetailChange.
            If dSpreadAmount = 0 Then GoTo BadSub

            Select Case iTransactionSpreadMethod

                Case TransactionSpreadMethodConstants.mmTransSpreadMethodFIFO

                    For Each objDefTran In objTransaction.Details

                        ' Transaction type "C" skips details flagged PaymentNonPrefLocation, and
                        ' "A" skips details flagged AdjustmentNonPrefLocation. Other types apply
                        ' neither check.
                        If objTransaction.DBTransactionType = "C" Then
                            If objDefTran.PaymentNonPrefLocation Then
                                GoTo NextItem
                            End If
                        ElseIf objTransaction.DBTransactionType = "A" Then
                            If objDefTran.AdjustmentNonPrefLocation Then
                                GoTo NextItem
                            End If
                        End If

                        'If in a Pending Approval status, don't spread to this one.
                        If objDefTran.PendingApprovalExist Then
                            GoTo NextItem
                        End If

                        ' dTransDetailAvailAmount is reset inside this block. A detail with no
                        ' balance or no patient amount then subtracts nothing from the remaining
                        ' spread, instead of repeating the previous detail's share.
                        If objDefTran.Enabled Then
                            'Set the transdetailavailable amount to zero, so we know we don't
                            'have to update the amount of the detail
                            '-----------------------------------------------------------------
                            dTransDetailAvailAmount = 0

                            'if parent charge exist
                            '----------------------
                            If Not (objDefTran.ParentCharge Is Nothing) Then
                                ' Details take from the remaining amount in collection order. Once
                                ' it reaches 0, the loop stops at the next detail that has a
                                ' parent charge. Example: 100.00 over available amounts of 30.00,
                                ' 50.00 and 100.00 gives 30.00, 50.00 and 20.00.
                                If dSpreadAmount > 0 Then
                                    If objDefTran.ParentCharge.ExpressLineItemBalance > 0 Then
                                        Select Case objTransaction.PayerType
                                            Case TransactionPayerTypeConstants.mmTransPayerTypePatient
                                                'remember, dbamount property of the transaction
                                                'represent wat's gonna be spread in the transaction

                                                If objDefTran.ParentCharge.PatientAmount > 0 Then
                                                    '----------------------------------------------
                                                    'we need to make sure we're not taking more than
                                                    'patient amount, or more than balance


                                                    'Add changes related to SNIP-1016
                                                    '--------------------------------

                                                    If objDefTran.ParentCharge.PatientAmount > objDefTran.ParentCharge.ExpressLineItemBalance Then
                                                        ' The available amount is the smaller of the patient
                                                        ' amount and the balance. Example: a patient amount
                                                        ' of 80.00 with a balance of 50.00 gives 50.00.
                                                        dTotalAvailAmount = objDefTran.ParentCharge.ExpressLineItemBalance
                                                    Else
                                                        dTotalAvailAmount = objDefTran.ParentCharge.PatientAmount
                                                    End If

                                                    ' The detail takes the smaller of the remaining
                                                    ' spread and the available amount.
                                                    If dSpreadAmount - dTotalAvailAmount >= 0 Then
                                                        dTransDetailAvailAmount = dTotalAvailAmount
                                                    Else
                                                        dTransDetailAvailAmount = dSpreadAmount
                                                    End If

                                                    ' Totals under a tenth of a cent leave the detail
                                                    ' amount empty instead of storing a fraction.
                                                    If dTotalAvailAmount + dTransDetailAvailAmount < 0.001 Then
                                                        objDefTran.Amount = Nothing
                                                    Else
                                                        If IsNumeric(objDefTran.Amount) Then
                                                            ' The unsigned share is signed here, so a negative
                                                            ' transaction produces negative detail amounts.
                                                            objDefTran.Amount = CDec(objDefTran.Amount) + (dTransDetailAvailAmount * lSignedNumFactor)
                                                        Else
                                                            'remember lSignnumfactor could turn the value a negative or stay the same
                                                            'depends on the whether transaction is positive or negative
                                                            objDefTran.Amount = dTransDetailAvailAmount * lSignedNumFactor
                                                        End If
                                                    End If

                                                End If
                                            Case TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
                                                'Load dTotalAvailAmount with the current dblineitembalance
                                                '---------------------------------------------------------
                                                dTotalAvailAmount = objDefTran.ParentCharge.ExpressLineItemBalance

                                                If dSpreadAmount - dTotalAvailAmount >= 0 Then
                                                    dTransDetailAvailAmount = dTotalAvailAmount
                                                Else
                                                    dTransDetailAvailAmount = dSpreadAmount
                                                End If

                                                If dTotalAvailAmount + dTransDetailAvailAmount < 0.001 Then
                                                    objDefTran.Amount = Nothing
                                                Else
                                                    If IsNumeric(objDefTran.Amount) Then
                                                        objDefTran.Amount = CDec(objDefTran.Amount) + (dTransDetailAvailAmount * lSignedNumFactor)
                                                    Else
                                                        objDefTran.Amount = dTransDetailAvailAmount * lSignedNumFactor
                                                    End If
                                                End If

                                                objDefTran.DBStatus = Nothing
                                                BizSetTransDetailStatus(objDefTran, True)

                                            ' Other payer types receive nothing and leave the
                                            ' remaining spread unchanged.
                                            Case Else
                                        End Select
                                    End If
                                Else
                                    Exit For
                                End If

                                'Need to subtract the changes from the dblineitembalance
                                'regardless if there are changes.
                                '-------------------------------------------------------

                                dSpreadAmount = dSpreadAmount - dTransDetailAvailAmount
                            End If
                        End If
' Every skip jumps here, so the loop still advances to the next detail.
NextItem:
                        objDefTran = Nothing
                    Next

                Case TransactionSpreadMethodConstants.mmTransSpreadMethodFIFOPRD

                    ' The chosen method is stored on the transaction, which matters when it came
                    ' from the practice preference. The loop walks Details in the order Sort
                    ' leaves them, so details earlier in that order are paid first.
                    objTransaction.SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodFIFOPRD
                    objTransaction.Details.Sort()


                    For Each objDefTran In objTransaction.Details

                        If objTransaction.DBTransactionType = "C" Then
                            If objDefTran.PaymentNonPrefLocation Then
                                GoTo NextItem2
                            End If
                        ElseIf objTransaction.DBTransactionType = "A" Then
                            If objDefTran.AdjustmentNonPrefLocation Then
                                GoTo NextItem2
                            End If
                        End If

                        'If in a Pending Approval status, don't spread to this one.
                        If objDefTran.PendingApprovalExist Then
                            GoTo NextItem2
                        End If

                        If objDefTran.Enabled Then
                            'Set the transdetailavailable amount to zero, so we know we don't
                            'have to update the amount of the detail
                            '-----------------------------------------------------------------
                            dTransDetailAvailAmount = 0

                            'if parent charge exist
                            '----------------------
                            If Not (objDefTran.ParentCharge Is Nothing) Then
                                ' The same remaining-amount rules as FIFO apply, but in sorted
                                ' order.
                                If dSpreadAmount > 0 Then
                                    If objDefTran.ParentCharge.ExpressLineItemBalance > 0 Then
                                        Select Case objTransaction.PayerType
                                            Case TransactionPayerTypeConstants.mmTransPayerTypePatient
                                                'remember, dbamount property of the transaction
                                                'represent wat's gonna be spread in the transaction

                                                If objDefTran.ParentCharge.PatientAmount > 0 Then
                                                    '----------------------------------------------
                                                    'we need to make sure we're not taking more than
                                                    'patient amount, or more than balance


                                                    'Add changes related to SNIP-1016
                                                    '--------------------------------

                                                    If objDefTran.ParentCharge.PatientAmount > objDefTran.ParentCharge.ExpressLineItemBalance Then
                                                        dTotalAvailAmount = objDefTran.ParentCharge.ExpressLineItemBalance
                                                    Else
                                                        dTotalAvailAmount = objDefTran.ParentCharge.PatientAmount
                                                    End If

                                                    If dSpreadAmount - dTotalAvailAmount >= 0 Then
                                                        dTransDetailAvailAmount = dTotalAvailAmount
                                                    Else
                                                        dTransDetailAvailAmount = dSpreadAmount
                                                    End If

                                                    If dTotalAvailAmount + dTransDetailAvailAmount < 0.001 Then
                                                        objDefTran.Amount = Nothing
                                                    Else
                                                        If IsNumeric(objDefTran.Amount) Then
                                                            objDefTran.Amount = CDec(objDefTran.Amount) + (dTransDetailAvailAmount * lSignedNumFactor)
                                                        Else
                                                            'remember lSignnumfactor could turn the value a negative or stay the same
                                                            'depends on the whether transaction is positive or negative
                                                            objDefTran.Amount = dTransDetailAvailAmount * lSignedNumFactor
                                                        End If
                                                    End If

                                                End If
                                            ' Only the patient path is supported for this method.
                                            ' ClearDetailAmount has already run, so the
                                            ' transaction is left without spread amounts, and
                                            ' BadSub still raises DetailChange.
                                            Case TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
                                                gcMisc.ShowMessageBox("FIFO - Pat Resp Date spread not allowed with Third Party Payer", MsgBoxStyle.Information)
                                                GoTo BadSub
                                            Case Else
                                        End Select
                                    End If
                                Else
                                    Exit For
                                End If

                                'Need to subtract the changes from the dblineitembalance
                                'regardless if there are changes.
                                '-------------------------------------------------------

                                dSpreadAmount = dSpreadAmount - dTransDetailAvailAmount
                            End If
                        End If
NextItem2:
                        objDefTran = Nothing
                    Next

                ' Each detail's share is the charge Amount times the transaction's SpreadAmount,
                ' rounded to cents. It is not a part of dSpreadAmount. Example: a charge of 125.00
                ' with a SpreadAmount of 0.2 gives 25.00.
                Case TransactionSpreadMethodConstants.mmTransSpreadMethodPctOfCharge

                    'Initialize the local variable that stores the cumulative value
                    'of the amount that goes into the transaction's amount.
                    '------------------------------------------------------------
                    dTransactionAmount = 0

                    'Go through the transaction's collection of detail objects
                    '--------------------------------------------------------
                    For Each objDefTran In objTransaction.Details

                        'See whether this detail should be skipped over:
                        'The first two cases should be 'locked out' currently,
                        'since we're not allowing any changes on Prepayments (yet).
                        '----------------------------------------------------------
                        If objTransaction.DBTransactionType = "C" Then
                            If objDefTran.PaymentNonPrefLocation Then
                                GoTo SkipToNextDefTran3
                            End If
                        ElseIf objTransaction.DBTransactionType = "A" Then
                            If objDefTran.AdjustmentNonPrefLocation Then
                                GoTo SkipToNextDefTran3
                            End If
                        End If

                        'If in a Pending Approval status, don't spread to this one.
                        If objDefTran.PendingApprovalExist Then
                            GoTo SkipToNextDefTran3
                        End If

                        'If this detail is enabled (active), proceed with the spread:
                        '------------------------------------------------------------
                        If objDefTran.Enabled Then

                            'Ensure that the local variable that will hold the amount
                            'of the current detail amount is left initialized.
                            '--------------------------------------------------------
                            dTransDetailAvailAmount = 0

                            'This detail should only remain part of the spread if the parent charge:
                            'a) Exists, and
                            'b) Has an amount to which we can apply the percentage.
                            '-----------------------------------------------------
                            If Not (objDefTran.ParentCharge Is Nothing) Then
                                If dSpreadAmount > 0 Then

                                    'A parent charge exists, so determine whether it has an ELI balance:
                                    '------------------------------------------------------------------
                                    If objDefTran.ParentCharge.ExpressLineItemBalance > 0 Then

                                        'Set the cummulative dTransactionAmount return variable
                                        'to be just the amount of the current ParentCharge's
                                        'appropriate amount (pat amt/insur est. amt/envelope amt),
                                        'modified by the % of charge.
                                        '--------------------------------------------------------

                                        If objTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient Then

                                            'remember, dbamount property of the transaction
                                            'represent wat's gonna be spread in the transaction

                                            If objDefTran.ParentCharge.PatientAmount > 0 Then
                                                '----------------------------------------------
                                                'we need to make sure we're not taking more than
                                                'patient amount, or more than balance

                                                'Add changes related to SNIP-1016
                                                '--------------------------------
                                                dTransDetailAvailAmount = CDec(VB6.Format((objDefTran.ParentCharge.Amount * (objTransaction.SpreadAmount)), "000000.00"))

                                                ' A share above the patient amount is replaced by
                                                ' the smaller of the patient amount and the balance.
                                                ' Example: a share of 25.00, a patient amount of
                                                ' 20.00 and a balance of 15.00 give 15.00.
                                                If dTransDetailAvailAmount > objDefTran.ParentCharge.PatientAmount Then
                                                    If objDefTran.ParentCharge.PatientAmount > objDefTran.ParentCharge.ExpressLineItemBalance Then
                                                        dTransDetailAvailAmount = objDefTran.ParentCharge.ExpressLineItemBalance
                                                    Else
                                                        dTransDetailAvailAmount = objDefTran.ParentCharge.PatientAmount
                                                    End If
                                                End If

                                                dTransactionAmount = dTransactionAmount + dTransDetailAvailAmount

                                                'If trans detail amount, plus the current transdetavail amount >= -.001
                                                'set transdetail amount nothing
                                                'else
                                                'add the value to the current transdetail amount
                                                If IsNumeric(objDefTran.Amount) Then
                                                    'Don't change amounts if trying to change to less than .01
                                                    '---------------------------------------------------------
                                                    If CDec(objDefTran.Amount) + dTransDetailAvailAmount < 0.001 Then
                                                        objDefTran.Amount = Nothing
                                                    Else
                                                        'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                        'not Amount, so we need this signed number factor
                                                        '---------------------------------------------------------
                                                        objDefTran.Amount = CDec(objDefTran.Amount) + (dTransDetailAvailAmount * lSignedNumFactor)

                                                        'Set bAmountChanged to True
                                                        '--------------------------
                                                        bChargeAmountChanged = True
                                                    End If
                                                Else
                                                    'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                    'not Amount, so we need this signed number factor
                                                    '----------------------------------------------------
                                                    objDefTran.Amount = dTransDetailAvailAmount * lSignedNumFactor

                                                    'Set bAmountChanged to True
                                                    '--------------------------
                                                    bChargeAmountChanged = True
                                                End If

                                                objDefTran.DBStatus = Nothing
                                            End If

                                        Else
                                            'Assign dTransDetailAvailAmount to be the
                                            'current parent charge's envelope amount, modified
                                            'by the percentage of the charge to be spread.
                                            '-------------------------------------------------
                                            dTransDetailAvailAmount = CDec(VB6.Format((objDefTran.ParentCharge.Amount * (objTransaction.SpreadAmount)), "000000.00"))

                                            'Check to see that the current percentage of the charge's
                                            'envelope amount do not exceed the current parent charge's
                                            'balance.  If the percentage of charge value is bigger than
                                            'the ELI Balance for this parent charge, then simply use
                                            'the ELI Balance and move on to the next charge
                                            '-------------------------------------------------
                                            If dTransDetailAvailAmount > objDefTran.ParentCharge.ExpressLineItemBalance Then
                                                dTransDetailAvailAmount = objDefTran.ParentCharge.ExpressLineItemBalance
                                            End If

                                            'Adjust the return var accordingly
                                            '---------------------------------
                                            dTransactionAmount = dTransactionAmount + dTransDetailAvailAmount

                                            If IsNumeric(objDefTran.Amount) Then
                                                'Don't change amounts if trying to change to less than .01
                                                '---------------------------------------------------------
                                                If CDec(objDefTran.Amount) + dTransDetailAvailAmount < 0.001 Then
                                                    objDefTran.Amount = Nothing
                                                Else
                                                    'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                    'not Amount, so we need this signed number factor
                                                    '-----------------------------------------------------
                                                    objDefTran.Amount = CDec(objDefTran.Amount) + (dTransDetailAvailAmount * lSignedNumFactor)

                                                    'Set bAmountChanged to True
                                                    '--------------------------
                                                    bChargeAmountChanged = True
                                                End If
                                            Else
                                                'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                'not Amount, so we need this signed number factor
                                                '-----------------------------------------------------
                                                objDefTran.Amount = dTransDetailAvailAmount * lSignedNumFactor

                                                'Set bAmountChanged to True
                                                '--------------------------
                                                bChargeAmountChanged = True
                                            End If

                                            objDefTran.DBStatus = Nothing
                                            BizSetTransDetailStatus(objDefTran, True)
                                        End If
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
SkipToNextDefTran3:
                        'Clean up
                        '--------
                        objDefTran = Nothing
                    Next

                    'Reassign the transaction amount to be the dTransactionAmount value
                    'returned by the spread.
                    '-----------------------------------------------------------------
                    If dTransactionAmount > 0 Then
                        objTransaction.Amount = dTransactionAmount
                    End If

                ' Weighted distribution makes two passes. The first pass sums what every eligible
                ' detail can take. The second gives each detail its proportion of the spread
                ' amount.
                Case TransactionSpreadMethodConstants.mmTransSpreadMethodWeightDist

                    'Initialize the total amount available to the spread.
                    '-----------------------------------------------------------
                    dTotalAvailAmount = 0

                    ' sSpreadBy stays Nothing if no detail receives a share, which turns off the
                    ' leftover step at the end.
                    sSpreadBy = Nothing

                    'Go through the transaction's collection of detail objects
                    '--------------------------------------------------------
                    For Each objDefTran In objTransaction.Details

                        'See whether this detail should be skipped over:
                        'The first two cases should be 'locked out' currently,
                        'since we're not allowing any changes on Prepayments (yet).
                        '----------------------------------------------------------
                        If objTransaction.DBTransactionType = "C" Then
                            If objDefTran.PaymentNonPrefLocation Then
                                GoTo SkipToNextDefTran4
                            End If
                        ElseIf objTransaction.DBTransactionType = "A" Then
                            If objDefTran.AdjustmentNonPrefLocation Then
                                GoTo SkipToNextDefTran4
                            End If
                        End If

                        'If in a Pending Approval status, don't spread to this one.
                        If objDefTran.PendingApprovalExist Then
                            GoTo SkipToNextDefTran4
                        End If

                        'If this detail is enabled (active), proceed with the spread:
                        '------------------------------------------------------------
                        If objDefTran.Enabled Then
                            'This detail should only remain part of the spread if the parent charge:
                            'a) Exists, and
                            'b) Has an amount to which we can apply the percentage.
                            '-----------------------------------------------------
                            If Not (objDefTran.ParentCharge Is Nothing) Then

                                'A parent charge exists, so determine whether it has an ELI balance:
                                '------------------------------------------------------------------
                                If objDefTran.ParentCharge.ExpressLineItemBalance > 0 Then

                                    'Add the amount of this detail to the total available amount.
                                    '-----------------------------------------------------------
                                    Select Case objTransaction.PayerType

                                        ' Payer types other than patient and third party add
                                        ' nothing, so their details get no share.
                                        Case TransactionPayerTypeConstants.mmTransPayerTypePatient

                                            If objDefTran.ParentCharge.PatientAmount > 0 Then

                                                '-------------------------
                                                'This detail should only remain part of the spread if the parent charge
                                                'Has an amount to which we can apply the percentage.
                                                'Here, the smaller of the pat amt and the eli bal will be added
                                                'to the total available amount.
                                                '-------------------------
                                                If objDefTran.ParentCharge.PatientAmount > objDefTran.ParentCharge.ExpressLineItemBalance Then
                                                    ' This is the same smaller-of rule as the FIFO
                                                    ' patient path. Example: a patient amount of 80.00
                                                    ' and a balance of 50.00 add 50.00.
                                                    dTotalAvailAmount = dTotalAvailAmount + objDefTran.ParentCharge.ExpressLineItemBalance
                                                Else
                                                    dTotalAvailAmount = dTotalAvailAmount + objDefTran.ParentCharge.PatientAmount
                                                End If
                                            End If

                                        Case TransactionPayerTypeConstants.mmTransPayerTypeThirdParty

                                            '--------------------------
                                            'This detail should only remain part of dTotalAvailAmount if the parent charge
                                            'Has an amount to which we can apply the percentage.
                                            '--------------------------
                                            dTotalAvailAmount = dTotalAvailAmount + objDefTran.ParentCharge.ExpressLineItemBalance

                                    End Select
                                End If
                            End If
                        End If
SkipToNextDefTran4:
                        'Clean up
                        '--------
                        objDefTran = Nothing
                    Next


                    'A patient spread never exceeds the total available amount.
                    '------------------------------------------------------------
                    If objTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                        ' Third-party spreads are not capped here, so weighted shares can exceed
                        ' individual balances. Example: third-party balances of 60.00 and 40.00
                        ' with a spread of 150.00 give 90.00 and 60.00.
                        If dSpreadAmount > dTotalAvailAmount Then
                            dSpreadAmount = dTotalAvailAmount
                        End If
                    End If

                    'Reinitialize the local variable that stores the cumulative value
                    'of the amount that goes into the transaction's amount.
                    '------------------------------------------------------------
                    dTransactionAmount = 0

                    'Go through the transaction's collection of detail objects
                    '--------------------------------------------------------
                    For Each objDefTran In objTransaction.Details
                        'See whether this detail should be skipped over:
                        'The first two cases should be 'locked out' currently,
                        'since we're not allowing any changes on Prepayments (yet).
                        '----------------------------------------------------------
                        If objTransaction.DBTransactionType = "C" Then
                            If objDefTran.PaymentNonPrefLocation Then
                                GoTo SkipToNextDefTran5
                            End If
                        ElseIf objTransaction.DBTransactionType = "A" Then
                            If objDefTran.AdjustmentNonPrefLocation Then
                                GoTo SkipToNextDefTran5
                            End If
                        End If

                        'If in a Pending Approval status, don't spread to this one.
                        If objDefTran.PendingApprovalExist Then
                            GoTo SkipToNextDefTran5
                        End If

                        'If this detail is enabled (active), proceed with the spread:
                        '------------------------------------------------------------
                        If objDefTran.Enabled Then
                            'Ensure that the local variable that will hold the amount
                            'of the current detail amount is left initialized.
                            '--------------------------------------------------------
                            dCurrentSpreadTransDetailAmount = 0

                            'This detail should only remain part of the spread if the parent charge:
                            'a) Exists, and
                            'b) Has an amount to which we can apply the percentage.
                            '-----------------------------------------------------
                            If Not objDefTran.ParentCharge Is Nothing Then

                                ' dSpreadAmount is not reduced in this pass. This only ends the
                                ' loop when the patient cap above set it to 0 because nothing was
                                ' available.
                                If dSpreadAmount > 0 Then
                                    'A parent charge exists, so determine whether it has an ELI balance:
                                    '------------------------------------------------------------------
                                    If objDefTran.ParentCharge.ExpressLineItemBalance > 0 AndAlso dTotalAvailAmount <> 0 Then
                                        If objTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                                            If objDefTran.ParentCharge.PatientAmount > 0 Then
                                                If objDefTran.ParentCharge.PatientAmount > objDefTran.ParentCharge.ExpressLineItemBalance Then
                                                    ' The weight uses the same
                                                    ' smaller-of-patient-amount-and-balance value that
                                                    ' the first pass summed, so the weights of all
                                                    ' eligible details add up to about 1. It is rounded
                                                    ' to six decimals.
                                                    dPercent = CDbl(VB6.Format((objDefTran.ParentCharge.ExpressLineItemBalance / dTotalAvailAmount), "000.000000"))
                                                Else
                                                    'select whatever amount that came first
                                                    dPercent = CDbl(VB6.Format((objDefTran.ParentCharge.PatientAmount / dTotalAvailAmount), "000.000000"))
                                                End If
                                                ' Example: a spread of 90.00 and a weight of 0.25
                                                ' give a share of 22.50. The format rounds the
                                                ' product to two decimals before it is converted
                                                ' back to Decimal.
                                                dCurrentSpreadTransDetailAmount = CDec(VB6.Format((CDbl(dSpreadAmount) * dPercent), "000000.00"))

                                                'Adjust the return var accordingly
                                                '---------------------------------
                                                dTransactionAmount = dTransactionAmount + dCurrentSpreadTransDetailAmount

                                                'If trans detail amount, plus the current transdetavail amount >= -.001
                                                'set transdetail amount nothing
                                                'else
                                                'add the value to the current transdetail amount                            
                                                If IsNumeric(objDefTran.Amount) Then
                                                    'Don't change amounts if trying to change to less than .01
                                                    '---------------------------------------------------------
                                                    If CDec(objDefTran.Amount) + dCurrentSpreadTransDetailAmount < 0.001 Then
                                                        objDefTran.Amount = Nothing
                                                    Else
                                                        'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                        'not Amount, so we need this signed number factor
                                                        '----------------------------------------------------
                                                        objDefTran.Amount = CDec(objDefTran.Amount) + (dCurrentSpreadTransDetailAmount * lSignedNumFactor)

                                                        'Set bAmountChanged to True
                                                        '--------------------------
                                                        bChargeAmountChanged = True
                                                    End If
                                                Else
                                                    'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                    'not Amount, so we need this signed number factor
                                                    '----------------------------------------------------
                                                    objDefTran.Amount = dCurrentSpreadTransDetailAmount * lSignedNumFactor

                                                    'Set bAmountChanged to True
                                                    '--------------------------
                                                    bChargeAmountChanged = True
                                                End If

                                                objDefTran.DBStatus = Nothing
                                                ' This records the Id of the last detail given a
                                                ' share. The leftover step looks that detail up by
                                                ' this key.
                                                sSpreadBy = objDefTran.Id
                                            End If
                                        Else
                                            ' Third-party weights use the full balance, matching
                                            ' the first pass. Example: balances of 60.00 and 40.00
                                            ' give weights of 0.6 and 0.4.
                                            dPercent = CDbl(VB6.Format((objDefTran.ParentCharge.ExpressLineItemBalance / dTotalAvailAmount), "000.000000"))
                                            dCurrentSpreadTransDetailAmount = CDec(VB6.Format((CDbl(dSpreadAmount) * dPercent), "000000.00"))

                                            'Adjust the return var accordingly
                                            '---------------------------------
                                            dTransactionAmount = dTransactionAmount + dCurrentSpreadTransDetailAmount

                                            'If trans detail amount, plus the current transdetavail amount >= -.001
                                            'set transdetail amount nothing
                                            'else
                                            'add the value to the current transdetail amount                            
                                            If IsNumeric(objDefTran.Amount) Then
                                                'Don't change amounts if trying to change to less than .01
                                                '---------------------------------------------------------
                                                If CDec(objDefTran.Amount) + dCurrentSpreadTransDetailAmount < 0.001 Then
                                                    objDefTran.Amount = Nothing
                                                Else
                                                    'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                    'not Amount, so we need this signed number factor
                                                    '----------------------------------------------------
                                                    objDefTran.Amount = CDec(objDefTran.Amount) + (dCurrentSpreadTransDetailAmount * lSignedNumFactor)

                                                    'Set bAmountChanged to True
                                                    '--------------------------
                                                    bChargeAmountChanged = True
                                                End If
                                            Else
                                                'In a copy transaction, only DBAmount (Unsigned) will have a value,
                                                'not Amount, so we need this signed number factor
                                                '----------------------------------------------------
                                                objDefTran.Amount = dCurrentSpreadTransDetailAmount * lSignedNumFactor

                                                'Set bAmountChanged to True
                                                '--------------------------
                                                bChargeAmountChanged = True
                                            End If

                                            objDefTran.DBStatus = Nothing
                                            BizSetTransDetailStatus(objDefTran, True)
                                            sSpreadBy = objDefTran.Id
                                        End If
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
SkipToNextDefTran5:
                        'Clean up
                        '--------
                        objDefTran = Nothing
                    Next

                    'If leftovers exist, then add the leftovers to the last item we
                    'apportioned to.
                    '---
                    If dSpreadAmount >= 0 And dSpreadAmount <> dTransactionAmount And bChargeAmountChanged Then
                        If sSpreadBy <> Nothing Then
                            objTransaction.Details(sSpreadBy).Amount = _
                                objTransaction.Details(sSpreadBy).Amount + ((dSpreadAmount - dTransactionAmount) * lSignedNumFactor)
                        End If
                    End If

                ' An unrecognised method leaves the cleared details in place and still raises
                ' DetailChange.
                Case Else
                    GoTo BadSub
            End Select

        End If

' This is the shared exit for a finished spread, the zero-amount case, an unsupported method and
' the interactive error path. The earlier Exit Function returns skip it, so those cases raise no
' event.
BadSub:
        If bTransactionChanged Then
            'Fire DetailChange event so status property will be changed to mIU
            '---------------------------------------------------------
            objTransaction.RaiseDetailChange(Nothing)
        End If

        'Clean up
        '--------
        objDefTran = Nothing

        Exit Function

' In silent mode, the error is raised from inside the handler. It goes to the caller as 30003 with
' the original description, and neither gsErrorMessage nor BadSub is reached. Otherwise the error
' is shown and added to gsErrorMessage, and BadSub still raises DetailChange if the spread had
' begun.
BadError:
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modBusinessModel.BizTransactionSpread", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizTransactionSpread")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & "modBusinessModel.BizTransactionSpread"
        GoTo BadSub
    End Function
End Module
