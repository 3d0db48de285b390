' Builds and saves the system-generated ledger entries that follow a business event, with the work
' chosen by the SystemTransactionTypeConstants value passed to CreateSystemTransaction. Usage of
' an unapplied credit adds one new transaction to the source's parent. A transfer of an unapplied
' amount adds a linked pair: one on the encounter or invoice and one on its account. A charge void
' rewrites the passed transaction with two offsetting details, and a credit-card credit offset
' only adds a detail without saving. The saved paths leave their SQL statements in the caller's
' aobjTransTS array and mark chosen positions in it, and the usage and transfer paths also
' register batch records on the parent's transaction collection. Option Strict Off lets the code
' reach members of objSource, typed Object, by late binding.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Alerts.AlertBox
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Insurance.AuthMaint
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Tasks.Action
Imports GalraNo.Manager.EPM.FinancialTransaction
Imports tEvents = GalraNo.Contract.FinancialTransaction

Partial Module modBusinessModel

    ''' <summary>
    ''' Returns mmReturnCodeFailure unless the chosen branch reaches its own success point. avParms
    ''' carries values that depend on the case. For a void, avParms(0) is the charge id of the
    ''' reversing detail, avParms(1) is the amount, and the optional avParms(2) is the
    ''' unapplied-charge flag. For a transfer, avParms(0) selects the kind of credit moved. For the
    ''' credit-card offset, avParms(0) is an optional preset amount. aobjTransTS is ByRef, and after
    ''' each Save the code reads positions up to the count SQLTS returns.
    ''' </summary>
    Public Function CreateSystemTransaction(objTrans As MITAREXTransaction, enumValue As SystemTransactionTypeConstants, _
                                            objSource As Object, ByRef aobjTransTS() As MITAREXTransTSType, ParamArray avParms() As Object) As ReturnCodeConstants

        'business task:         Create a system transaction based on a previously existing transaction
        '                                        or detail
        'data parms:            objTrans - a pointer to the transaction from which a system tran
        '                                                  will be generated
        '                                enumValue - enumerated constant which identifies the type
        '                                                  of system transaction to be generated
        '                                objSource - a pointer to the event causing the generation
        '                                                  of the system transaction
        'data returned:         system generated transaction
        'error codes returned:  mmReturnCodeSuccess -      no problem
        '                                mmReturnCodeFailure -      ODBC or other error
        '                                mmReturnCodeKillAction -   Usually returned requesting the
        '                                                                                       user to go setup a specific item. Method has
        '                                                                                       advised user of this.

        Dim strDtlKey As String = String.Empty
        ' Holds the database date as MM/DD/YYYY text, read once in the void path so the batch
        ' date, transaction date and posted date all share one value.
        Dim strSysTransDate As String = String.Empty
        ' Filled only in the void path, after BizAutoAdjCreateBatch, and copied into slot 6 of
        ' aobjTransTS.
        Dim strActiveBatchNbr As String = String.Empty
        ' Filled only in the void path, after BizAutoAdjCreateBatch, and copied into slot 7 of
        ' aobjTransTS.
        Dim strActiveBatchDesc As String = String.Empty
        ' Holds "V" for an encounter parent or "I" for an invoice parent. In the void path it
        ' later becomes the KeyType of both details.
        Dim strTransCodeType As String = String.Empty
        ' A single GUID shared as LinkID by both transactions of a transfer, so the pair can be
        ' matched later.
        Dim strTransDtlLinkID As String = String.Empty
        ' Holds the batch item number of the first new transaction. The transfer path numbers its
        ' second transaction one past it, so a first item of "0013" gives "0014".
        Dim strInitialBatchItemNbr As String = String.Empty
        ' Filled and registered by the usage path. The transfer path replaces it with a fresh
        ' instance before each registration, so the two batch records are separate objects.
        Dim objBatchTrans As New MITAREXBatchTransaction
        Dim strReturnCode As String = String.Empty
        Dim strRemoveDtlKey As String = String.Empty
        ' Keeps the first transfer transaction after objParentTrans is reused for the second one.
        ' It is needed for the two-way link and for removing both transactions on failure.
        Dim objTmpTrans As MITAREXTransaction
        Dim objTransDtl As MITAREXTransDetail
        ' Holds the new transaction being built in the usage and transfer paths. It is released at
        ' proc_exit on every exit.
        Dim objParentTrans As MITAREXTransaction
        ' Stays False unless a third argument is passed. When True, it keeps a voided charge
        ' unposted.
        Dim UnappliedChargeVoid As Boolean

        UnappliedChargeVoid = False

        ' Every runtime error, including the Err.Raise calls made in silent mode below, jumps to
        ' proc_err.
        On Error GoTo proc_err

        ' With no extra arguments UBound is -1. The flag is read only when index 2 exists, which
        ' means at least three arguments were passed.
        If UBound(avParms) > 1 Then
            UnappliedChargeVoid = CBool(avParms(2))
        End If

        'Begin building the starting point for our business event that triggers our adjusting entries
        CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeFailure

        ' Failure has already been preset, so a null transaction or source leaves through
        ' proc_exit and returns Failure without any message.
        If objTrans Is Nothing Then
            GoTo proc_exit
        End If

        If objSource Is Nothing Then
            GoTo proc_exit
        End If


        ' mmSystemTransNone and any value not listed here do no work and return the preset
        ' Failure.
        Select Case enumValue
            Case SystemTransactionTypeConstants.mmSystemTransNone
                GoTo proc_exit

            ' Usage of a credit balance: adds one unposted transaction that debits the account,
            ' encounter or invoice holding the credit, and links it both ways to objTrans.
            Case SystemTransactionTypeConstants.mmSystemTransUnappUsage
                ' The new transaction sits in objSource.Parent's collection from this point. It is
                ' removed again below if Save fails.
                objParentTrans = objSource.Parent.Transactions.Add
                With objParentTrans
                    .NewTransaction = True
                    .SystemGenerated = True
                    .Parent = objSource.Parent
                    .TransactionDate = objTrans.TransactionDate
                    ' UtilizedCreditSource chooses where the credit came from. An account source
                    ' resolves SourceID through whatever AssociatedSource object is present; the
                    ' encounter and invoice sources take the id straight from it.
                    If objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcAccount Then
                        .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
                        'Look at the type of AssociatedSource instead of using .PayerType since the call that
                        ' triggers this sub sets the PayerType to Patient regardless of whether the AssociatedSource
                        ' is an account or an encounter.
                        If TypeOf objSource.AssociatedSource Is MITAREXAccount Then
                            .SourceID = objSource.AssociatedSource.Id
                        ElseIf TypeOf objSource.AssociatedSource Is MITAREXEncounter Then
                            ' For an encounter, the id is that of the encounter's account. For an
                            ' invoice, the id is that of the invoice's Parent.
                            .SourceID = objSource.AssociatedSource.Account.Id
                        ElseIf TypeOf objSource.AssociatedSource Is MITAREXInvoice Then
                            .SourceID = objSource.AssociatedSource.Parent.Id
                        End If
                    ElseIf objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcEncounter Then
                        .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                        .SourceID = objSource.AssociatedSource.EncounterID
                    ElseIf objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcInvoice Then
                        .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                        .SourceID = objSource.AssociatedSource.Id
                    End If
                    .PracticeID = objTrans.PracticeID
                    .PersonID = objTrans.PersonID
                    .InsuredHIN = objTrans.PersonID
                    'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If gcODBC.GetPracticePref(1640, False) Then
                        .TransactionType = TransactionTypeConstants.mmTransTypePayment
                    Else
                        .TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
                    End If
                    .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                    .Posted = False
                    ' This applies only to encounter credits when geSource is 1, 7 or 9. In that
                    ' case gbHoldCharge keeps the entry in the original batch; without it, the
                    ' entry goes to the auto unapplied-credit batch, dated from the active batch
                    ' date.
                    If objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcEncounter And (geSource = CType(1, SourceApplication) Or geSource = CType(7, SourceApplication) Or geSource = CType(9, SourceApplication)) Then
                        If gbHoldCharge Then
                            .BatchNbr = objTrans.BatchNbr
                            .BatchDate = objTrans.BatchDate
                        Else
                            .BatchNbr = mmTransAutoUnappCreditBatchNbr
                            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBFormat(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            .BatchDate = gcODBC.DBFormat(gsActiveBatchDate, CType(15, TransTypeFormat), True)
                        End If
                    Else
                        .BatchNbr = objTrans.BatchNbr
                        .BatchDate = objTrans.BatchDate
                    End If
                    ' The new entry takes the next batch item after the source, padded to four
                    ' digits. For example, a source item "0007" gives CShort 7, plus 1 is 8,
                    ' formatted as "0008". A non-numeric item number raises here and goes to
                    ' proc_err.
                    strInitialBatchItemNbr = VB6.Format((CShort(objTrans.BatchItemNbr) + 1), "0000")
                    .BatchItemNbr = strInitialBatchItemNbr
                    If objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcAccount Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        .TransactionCode = gcODBC.GetPracticePref(1608, False)
                        .Tracking = "Debit to acct for usage of a credit bal"
                    ElseIf objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcEncounter Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        .TransactionCode = gcODBC.GetPracticePref(1606, False)
                        ' The Tracking text follows objTrans.SourceType, so an encounter credit
                        ' used on an invoice is described as an invoice debit.
                        If objTrans.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                            .Tracking = "Debit to enc for usage of a credit bal"
                        ElseIf objTrans.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice Then
                            .Tracking = "Debit to inv for usage of a credit bal"
                        End If
                    ElseIf objTrans.UtilizedCreditSource = UtilizedCreditSourceConstants.mmUtilCreditSrcInvoice Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        .TransactionCode = gcODBC.GetPracticePref(1606, False)
                        .Tracking = "Debit to inv for usage of a credit bal"
                    End If
                    'Temporarily change the sign on the DBAmount because there will never be a situation where we
                    ' have to debit the Account for more than the balance of the Encounter Invoice.
                    If Math.Abs(System.Convert.ToDecimal(objTrans.DBAmount)) > objTrans.UtilizedCreditAmount Then
                        .DBAmount = Math.Abs(System.Convert.ToDecimal(objTrans.UtilizedCreditAmount))
                    Else
                        .DBAmount = Math.Abs(System.Convert.ToDecimal(objTrans.DBAmount))
                    End If
                    ' SignType 1 matches the positive DBAmount set just above.
                    .SignType = 1
                    .PayerID = "SELF"
                    .LinkID = objTrans.LinkID
                    ' Links both ways: the new entry points at objTrans and objTrans points back
                    ' at it. Later code can then walk from either side.
                    .LinkedTransaction = objTrans
                    objTrans.LinkedTransaction = objParentTrans
                    .TransferID = objTrans.SourceID
                    ' TransferType records where objTrans lives: "A" for account, "I" for invoice,
                    ' "V" for encounter. Any other SourceType leaves it unset.
                    Select Case objTrans.SourceType
                        Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                            .TransferType = "A"

                        Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                            .TransferType = "I"

                        Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                            .TransferType = "V"

                    End Select
                End With
                ' The detail key suffix tells an account credit (APACREDIT) from an encounter or
                ' invoice credit (APVCREDIT). The same test chooses the system charge code below.
                If objParentTrans.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount Then
                    strDtlKey = objParentTrans.Id & ",APACREDIT"
                Else
                    strDtlKey = objParentTrans.Id & ",APVCREDIT"
                End If
                ' The detail is added empty under its key and then filled through the same key.
                ' The key must be unique within Details.
                objParentTrans.Details.Add(strDtlKey, Nothing)
                With objParentTrans.Details(strDtlKey)
                    ' SetCheckPoint is called before any field is set, so the values below count
                    ' as changes to the new detail.
                    .SetCheckPoint(Nothing)
                    .ParentTransaction = objParentTrans
                    ' Here the detail Id equals the transaction Id, not the composite key used to
                    ' store it.
                    .Id = objParentTrans.Id
                    .ChargeID = gcODBC.CreateGUID
                    If objParentTrans.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount Then
                        .SystemChargeCode = mmTransApplAccCredit
                    Else
                        .SystemChargeCode = mmTransApplVisCredit
                    End If
                    .PracticeID = objParentTrans.PracticeID
                    .KeyID = objParentTrans.SourceID
                    .KeyType = objParentTrans.DBSourceType
                    ' The single detail carries the whole transaction amount, so the transaction
                    ' and its detail agree.
                    .DBAmount = objParentTrans.DBAmount
                    .Rebill = False
                    Select Case objTrans.SourceType
                        Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                            ' The description number comes from objSource.AssociatedSource, while
                            ' the branch is chosen by objTrans.SourceType. Both must refer to the
                            ' same kind of object, or the late-bound member lookup raises.
                            .Description = "Credit received from account " & objSource.AssociatedSource.AccountNbr

                        Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                            .Description = "Credit received from invoice " & objSource.AssociatedSource.InvoiceNbr

                        Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                            .Description = "Credit received from encounter " & objSource.AssociatedSource.EncounterNbr

                    End Select
                End With
                ' Save is called with both flags False. Its return code decides whether the entry
                ' is kept or removed.
                If objParentTrans.Save(False, False) = ReturnCodeConstants.mmReturnCodeSuccess Then
                    ' Success is returned only when SQLTS reports four statements. Of those,
                    ' positions 1 and 4 get signature -2.
                    If objParentTrans.SQLTS(aobjTransTS) = 4 Then
                        'Adjust the checking criteria on the SQL to ensure the proper one gets recorded.
                        aobjTransTS(1).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(4).Signature = CType(-2, SignatureFormat)
                        CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeSuccess
                    End If
                    ' The batch record is built and registered whenever Save succeeds, whatever
                    ' count SQLTS returned.
                    With objBatchTrans
                        .BatchDate = CStr(objParentTrans.BatchDate)
                        .BatchItemNumber = objParentTrans.BatchItemNbr
                        .BatchNumber = objParentTrans.BatchNbr
                        .TransID = objParentTrans.Id
                        If Not (objParentTrans.AssociatedTransaction Is Nothing) Then
                            .AssociatedTransID = objParentTrans.AssociatedTransaction.Id
                        End If
                    End With
                    objSource.Parent.Transactions.AddBatchTrans(objBatchTrans)
                Else

                    ' Takes the unsaved entry back out of the parent's collection by its Index, so
                    ' no orphan transaction remains. The result stays Failure.
                    objSource.Parent.Transactions.Remove(objParentTrans.Index)

                End If
                objParentTrans = Nothing

            ' Voids a posted charge. objTrans itself is turned into the void adjustment, and no
            ' new transaction is added to the collection.
            Case SystemTransactionTypeConstants.mmSystemTransVoid
                'Perform the void of a posted charge
                If Not TypeOf objSource Is MITAREXCharge Then
                    strReturnCode = "Unexpected source passed into CreateSystemTransaction for the void of a charge."
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                    If gcMisc.SilentMode Then
                        Err.Raise(30100, "modBusinessModel.CreateSystemTransaction")
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                    End If
                    GoTo proc_exit
                End If
                ' Only encounter and invoice parents are accepted. The letter set here drives
                ' SourceType, SourceID and each detail's KeyID and KeyType.
                If TypeOf objSource.Parent Is MITAREXEncounter Then
                    strTransCodeType = "V"
                ElseIf TypeOf objSource.Parent Is MITAREXInvoice Then
                    strTransCodeType = "I"
                Else
                    strReturnCode = "Unexpected source parent passed into CreateSystemTransaction for the void of a charge."
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                    If gcMisc.SilentMode Then
                        Err.Raise(30101, "modBusinessModel.CreateSystemTransaction")
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                    End If
                    GoTo proc_exit
                End If
                ' Reads the database date once, as MM/DD/YYYY text. It is converted with CDate
                ' wherever a Date is needed.
                strSysTransDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
                'now let's actually create the system transactions that we want
                'First, define a credit that will reverse the debit, and a debit that will reverse the charge
                With objTrans
                    .NewTransaction = True
                    .SystemGenerated = True
                    .SystemTransType = SystemTransactionTypeConstants.mmSystemTransVoid
                    .Parent = objSource.Parent
                    .PracticeID = objSource.PracticeID
                    If strTransCodeType = "V" Then
                        .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                        ' Encounters are keyed by EncounterID, while invoices are keyed by their
                        ' Id. The details below follow the same rule.
                        .SourceID = objSource.Parent.EncounterID
                    Else
                        .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                        .SourceID = objSource.Parent.Id
                    End If
                    ' Void entries always go to the fixed void-charge batch, which
                    ' BizAutoAdjCreateBatch handles after a successful save.
                    .BatchNbr = mmTransVoidChgBatchNbr
                    .BatchDate = CDate(strSysTransDate)
                    ' Only an encounter carries a person, taken from its own Parent. Invoice voids
                    ' get empty PersonID and InsuredHIN.
                    If TypeOf objSource.Parent Is MITAREXEncounter Then
                        .PersonID = objSource.Parent.Parent.PersonID
                        .InsuredHIN = .PersonID
                    Else
                        .PersonID = vbNullString
                        .InsuredHIN = vbNullString
                    End If
                    .TransactionDate = CDate(strSysTransDate)
                    .TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
                    ' Both amounts are zero because the two details below offset each other
                    ' exactly.
                    .DBAmount = 0
                    .Amount = 0
                    'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .TransactionCode = gcODBC.GetPracticePref(1621, False)
                    ' If practice preference 1621 is empty, the code returns KillAction after an
                    ' information message. In silent mode the raise goes through proc_err, so the
                    ' caller gets error 30003 instead of KillAction.
                    If Len(.TransactionCode) = 0 Then
                        strReturnCode = "A Default Void Charge Transaction Code has not been set. Please goto Practice Preferences and select a Default Void Charge Transaction Code."
                        'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                        If gcMisc.SilentMode Then
                            Err.Raise(30030, "modBusinessModel.CreateSystemTransaction")
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Information, "")
                        End If
                        CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeKillAction
                        GoTo proc_exit
                    End If
                    .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                    ' An unapplied-charge void stays unposted with empty posted and process dates.
                    ' Otherwise it is posted on the database date.
                    If UnappliedChargeVoid Then
                        .Posted = False
                        .PostedDate = mmEmptyDate
                    Else
                        .Posted = True
                        .PostedDate = CDate(strSysTransDate)
                    End If
                    .Tracking = mmTransVoidChgBatchDesc
                    If UnappliedChargeVoid Then
                        .ProcessDate = mmEmptyDate
                    Else
                        With objTrans
                            'Are we dealing with a charge in process?
                            If objSource.Parent.Status = EncounterStatusConstants.mmEncounterStatusInProgress Then
                                .ProcessDate = mmEmptyDate
                            Else
                                .ProcessDate = CDate(GetPracClosingDate("MM/DD/YYYY"))
                            End If
                        End With
                    End If
                    ' The first detail is keyed by the transaction Id plus the charge Id, and it
                    ' carries the voided charge's amount as positive.
                    strDtlKey = .Id & "," & objSource.Id
                    .Details.Add(strDtlKey, Nothing)
                    With .Details(strDtlKey)
                        .SetCheckPoint(Nothing)
                        .ParentTransaction = objTrans
                        .Id = strDtlKey
                        .ChargeID = objSource.Id
                        .PracticeID = objSource.PracticeID
                        If strTransCodeType = "V" Then
                            .KeyID = objSource.Parent.EncounterID
                        Else
                            .KeyID = objSource.Parent.Id
                        End If
                        .KeyType = strTransCodeType
                        ' avParms(1) must convert to Decimal. A missing or non-numeric value
                        ' raises and goes to proc_err.
                        .DBAmount = CDec(avParms(1))
                        .Rebill = False
                    End With
                    ' The second detail is keyed by avParms(0) and carries the negated amount, so
                    ' the pair nets to zero. For example, avParms(1) = 45 gives +45 and -45.
                    strDtlKey = .Id & "," & avParms(0)
                    .Details.Add(strDtlKey, Nothing)
                    With .Details(strDtlKey)
                        .SetCheckPoint(Nothing)
                        .ParentTransaction = objTrans
                        .Id = strDtlKey
                        .ChargeID = avParms(0)
                        ' The system charge code is cleared explicitly on the reversing detail.
                        ' The first detail leaves it as created.
                        .SystemChargeCode = vbNullString ' a NULL value
                        .PracticeID = objSource.PracticeID
                        If strTransCodeType = "V" Then
                            .KeyID = objSource.Parent.EncounterID
                        Else
                            .KeyID = objSource.Parent.Id
                        End If
                        .KeyType = strTransCodeType
                        .DBAmount = -CDec(avParms(1))
                        .Rebill = False
                    End With
                End With
                ' A failed Save exits with Failure. objTrans keeps the void fields set above,
                ' because it belongs to the caller.
                If objTrans.Save(False, False) = ReturnCodeConstants.mmReturnCodeSuccess Then
                    ' Five statements are expected here, and all five get signature -2. Any other
                    ' count leaves the batch step undone and returns Failure.
                    If objTrans.SQLTS(aobjTransTS) = 5 Then
                        'Adjust the checking criteria on the SQL to ensure the proper one gets recorded.
                        aobjTransTS(1).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(2).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(3).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(4).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(5).Signature = CType(-2, SignatureFormat)
                        ' After this call, the two strings read below hold the batch text that
                        ' goes into slots 6 and 7.
                        BizAutoAdjCreateBatch(mmTransVoidChgBatchNbr, strActiveBatchNbr, strActiveBatchDesc, mmTransVoidChgBatchDesc)
                        ' The array grows by two while keeping its contents. Writing to indices 6
                        ' and 7 relies on the upper bound being 5 after SQLTS.
                        ReDim Preserve aobjTransTS(UBound(aobjTransTS) + 2)
                        aobjTransTS(6) = New MITAREXTransTSType
                        aobjTransTS(7) = New MITAREXTransTSType
                        ' Only when both strings are empty do the two extra slots carry no SQL.
                        ' Otherwise both slots are set and marked with signature -2.
                        If strActiveBatchNbr = vbNullString And strActiveBatchDesc = vbNullString Then
                            aobjTransTS(6).Sql = vbNullString
                            aobjTransTS(7).Sql = vbNullString
                        Else
                            aobjTransTS(6).Sql = strActiveBatchNbr
                            aobjTransTS(6).Signature = CType(-2, SignatureFormat)
                            aobjTransTS(7).Sql = strActiveBatchDesc
                            aobjTransTS(7).Signature = CType(-2, SignatureFormat)
                        End If
                        CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeSuccess
                    End If
                Else
                    GoTo proc_exit
                End If

            ' Moves an unapplied encounter or invoice credit to its account as two linked
            ' transactions: a debit on the encounter or invoice, then a credit on the account.
            Case SystemTransactionTypeConstants.mmSystemTransUnappTransfer
                ' The letter is only used here, to reject any source type other than encounter or
                ' invoice.
                If objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                    strTransCodeType = "V"
                ElseIf objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice Then
                    strTransCodeType = "I"
                Else
                    strReturnCode = "Unexpected source parent passed into CreateSystemTransaction for the transfer of an unapplied amount."
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                    If gcMisc.SilentMode Then
                        Err.Raise(30103, "modBusinessModel.CreateSystemTransaction")
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                    End If
                    GoTo proc_exit
                End If
                'Credit the source selected for the encounter or invoice amount in order to add
                objParentTrans = objSource.Parent.Transactions.Add
                With objParentTrans
                    .NewTransaction = True
                    .SystemGenerated = True
                    .Parent = objSource.Parent
                    .TransactionDate = objSource.TransactionDate
                    .PracticeID = objSource.PracticeID
                    .SourceID = objSource.SourceID
                    .SourceType = objSource.SourceType
                    .PersonID = objSource.PersonID
                    .InsuredHIN = objSource.PersonID
                    'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If gcODBC.GetPracticePref(1640, False) Then
                        .TransactionType = TransactionTypeConstants.mmTransTypePayment
                    Else
                        .TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
                    End If
                    .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                    'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .TransactionCode = gcODBC.GetPracticePref(1603, False)
                    .Posted = False
                    .BatchNbr = objSource.BatchNbr
                    .BatchDate = objSource.BatchDate
                    ' avParms(0) must equal one of the two transfer constants. Any other value
                    ' leaves strInitialBatchItemNbr empty, and CShort of that below raises and
                    ' goes to proc_err.
                    If avParms(0) = mmTransXferCurEICredit Then
                        strInitialBatchItemNbr = VB6.Format((CShort(objSource.BatchItemNbr) + 1), "0000")
                        .SignType = 1
                        ' The amount of the source's unapplied-pay detail is used when that detail
                        ' exists. Otherwise the associated source's UnappliedAmount is used, made
                        ' positive in both cases.
                        If objSource.Details(objSource.Id & "," & mmTransUnappPay) IsNot Nothing Then
                            .DBAmount = Math.Abs(CDec(objSource.Details(objSource.Id & "," & mmTransUnappPay).DBAmount))
                        Else
                            .DBAmount = Math.Abs(CDec(objSource.AssociatedSource.UnappliedAmount))
                        End If
                    ElseIf avParms(0) = mmTransXferEICredit Then
                        ' This kind asks for the next free item number in objTrans's batch, not in
                        ' objSource's batch.
                        strInitialBatchItemNbr = MMGetNextBatchItemNbr(objTrans.BatchDate, objTrans.BatchNbr)
                        .SignType = 1
                        .DBAmount = Math.Abs(CDec(objSource.AssociatedSource.UnappliedAmount))
                    End If
                    .BatchItemNbr = strInitialBatchItemNbr
                    .PayerID = "SELF"
                    If objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice Then
                        .Tracking = "Credit moved to account " & objSource.AssociatedSource.Parent.AccountNbr
                    ElseIf objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                        .Tracking = "Credit moved to account " & objSource.AssociatedSource.Account.AccountNbr
                    End If
                    ' The new GUID is shared as LinkID by both transactions of the pair, and it is
                    ' copied into each batch record.
                    strTransDtlLinkID = gcODBC.CreateGUID
                    .LinkID = strTransDtlLinkID
                    If objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice Then
                        ' TransferID names the account that receives the credit: the Parent of an
                        ' invoice, or the Account of an encounter.
                        .TransferID = objSource.AssociatedSource.Parent.Id
                    ElseIf objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                        .TransferID = objSource.AssociatedSource.Account.Id
                    End If
                    .TransferType = "A"
                    ' The detail key ends in ",DEBIT", and it holds the whole transaction amount
                    ' under the system debit charge code.
                    strDtlKey = .Id & ",DEBIT"
                    .Details.Add(strDtlKey, Nothing)
                End With
                With objParentTrans.Details(strDtlKey)
                    .SetCheckPoint(Nothing)
                    .ParentTransaction = objParentTrans
                    .Id = objParentTrans.Id
                    .ChargeID = gcODBC.CreateGUID
                    .SystemChargeCode = mmTransDebit
                    .PracticeID = objParentTrans.PracticeID
                    .KeyID = objParentTrans.SourceID
                    .KeyType = objParentTrans.DBSourceType
                    .DBAmount = objParentTrans.DBAmount
                    .Rebill = False
                    .Description = objParentTrans.Tracking
                End With
                If objParentTrans.Save(False, False) = ReturnCodeConstants.mmReturnCodeSuccess Then
                    ' The first transaction must produce exactly four statements, and positions 1
                    ' and 4 are marked with signature -2. Otherwise the transaction is removed and
                    ' the method exits with Failure.
                    If objParentTrans.SQLTS(aobjTransTS) = 4 Then
                        'Adjust the checking criteria on the SQL to ensure the proper one gets recorded.
                        aobjTransTS(1).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(4).Signature = CType(-2, SignatureFormat)
                        ' A new batch object is used, so this record does not share state with one
                        ' registered earlier.
                        objBatchTrans = Nothing
                        objBatchTrans = New MITAREXBatchTransaction
                        With objBatchTrans
                            .BatchDate = CStr(objParentTrans.BatchDate)
                            .BatchItemNumber = objParentTrans.BatchItemNbr
                            .BatchNumber = objParentTrans.BatchNbr
                            .TransID = objParentTrans.Id
                            .LinkID = objParentTrans.LinkID
                            If Not (objParentTrans.AssociatedTransaction Is Nothing) Then
                                .AssociatedTransID = objParentTrans.AssociatedTransaction.Id
                            End If
                        End With
                        objSource.Parent.Transactions.AddBatchTrans(objBatchTrans)
                    Else
                        ' In silent mode the raised 30104 reaches proc_err and is re-raised as
                        ' 30003. The Remove and GoTo below then run only when a message box was
                        ' shown.
                        strReturnCode = "Internal error: Unexpected number of SQL transactions returned generating Encounter/Invoice Debit SQL (modBusinessModel.CreateSystemTransaction)." & vbNewLine & gcMisc.ErrorContactMsg
                        'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                        If gcMisc.SilentMode Then
                            Err.Raise(30104, "modBusinessModel.CreateSystemTransaction")
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                        End If
                        objSource.Parent.Transactions.Remove(objParentTrans.Index)
                        GoTo proc_exit
                    End If
                Else
                    strReturnCode = "Internal error: Error generating Encounter/Invoice Debit SQL (modBusinessModel.CreateSystemTransaction)." & vbNewLine & gcMisc.ErrorContactMsg
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                    If gcMisc.SilentMode Then
                        Err.Raise(30105, "modBusinessModel.CreateSystemTransaction", Err.Description)
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                    End If
                    ' The unsaved debit is removed before exit, so a failed transfer leaves no
                    ' half-built transaction.
                    objSource.Parent.Transactions.Remove(objParentTrans.Index)
                    GoTo proc_exit
                End If
                ' The saved debit is kept in objTmpTrans so that the second transaction can link
                ' to it, and so both can be removed if the second one fails.
                objTmpTrans = objParentTrans
                objParentTrans = Nothing
                'Now define the debit to the Encounter/Invoice which will apply the credit to the balance of the
                ' Encounter/Invoice
                objParentTrans = objSource.Parent.Transactions.Add
                With objParentTrans
                    .NewTransaction = True
                    .SystemGenerated = True
                    .Parent = objSource.Parent
                    .TransactionDate = objSource.TransactionDate
                    .PracticeID = objSource.PracticeID
                    .PayerID = "SELF"
                    If objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice Then
                        .SourceID = objSource.AssociatedSource.Parent.Id
                    ElseIf objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                        .SourceID = objSource.AssociatedSource.Account.Id
                    End If
                    .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
                    ' Account-level entries carry no person, unlike the first transaction, which
                    ' copies PersonID from the source.
                    .PersonID = vbNullString
                    .InsuredHIN = vbNullString
                    'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    If gcODBC.GetPracticePref(1640, False) Then
                        .TransactionType = TransactionTypeConstants.mmTransTypePayment
                    Else
                        .TransactionType = TransactionTypeConstants.mmTransTypeAdjustment
                    End If
                    .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                    'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.GetPracticePref(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    .TransactionCode = gcODBC.GetPracticePref(1604, False)
                    .Posted = False
                    .BatchNbr = objSource.BatchNbr
                    .BatchDate = objSource.BatchDate
                    ' The credit takes the item after the debit. For example, a debit at "0013"
                    ' gives a credit at "0014".
                    .BatchItemNbr = VB6.Format(CShort(strInitialBatchItemNbr) + 1, "0000")
                    If avParms(0) = mmTransXferCurEICredit Then
                        ' The sign is flipped against the first transaction. For example, an
                        ' unapplied amount of 75 gives +75 on the debit and -75 here.
                        .SignType = -1
                        If objSource.Details(objSource.Id & "," & mmTransUnappPay) IsNot Nothing Then
                            .DBAmount = Math.Abs(CDec(objSource.Details(objSource.Id & "," & mmTransUnappPay).DBAmount)) * -1
                        Else
                            .DBAmount = Math.Abs(CDec(objSource.AssociatedSource.UnappliedAmount)) * -1
                        End If
                    ElseIf avParms(0) = mmTransXferEICredit Then
                        .SignType = -1
                        .DBAmount = Math.Abs(CDec(objSource.AssociatedSource.UnappliedAmount)) * -1
                    End If
                    .PayerID = "SELF"
                    If objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice Then
                        .Tracking = "Credit received from invoice " & objSource.AssociatedSource.InvoiceNbr
                    ElseIf objSource.SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter Then
                        .Tracking = "Credit received from encounter " & objSource.AssociatedSource.EncounterNbr
                    End If
                    .LinkID = strTransDtlLinkID
                    ' Both transactions share strTransDtlLinkID and point at each other through
                    ' LinkedTransaction.
                    .LinkedTransaction = objTmpTrans
                    objTmpTrans.LinkedTransaction = objParentTrans
                    ' The transfer fields point back to the encounter or invoice the credit came
                    ' from.
                    .TransferID = objSource.SourceID
                    .TransferType = objSource.DBSourceType
                End With
                ' The detail key ends in ",CREDIT". The detail copies the transaction's negative
                ' amount and its Tracking text.
                strDtlKey = objParentTrans.Id & ",CREDIT"
                objParentTrans.Details.Add(strDtlKey, Nothing)
                With objParentTrans.Details(strDtlKey)
                    .SetCheckPoint(Nothing)
                    .ParentTransaction = objParentTrans
                    .Id = objParentTrans.Id
                    .ChargeID = gcODBC.CreateGUID
                    .SystemChargeCode = mmTransCredit
                    .PracticeID = objParentTrans.PracticeID
                    .KeyID = objParentTrans.SourceID
                    .KeyType = objParentTrans.DBSourceType
                    .DBAmount = objParentTrans.DBAmount
                    .Rebill = False
                    .Description = objParentTrans.Tracking
                End With
                If objParentTrans.Save(False, False) = ReturnCodeConstants.mmReturnCodeSuccess Then
                    ' The count is cumulative across both saves, so eight means four more
                    ' statements after the first four. Positions 5 and 8 are the second
                    ' transaction's equivalents of 1 and 4.
                    If objParentTrans.SQLTS(aobjTransTS) = 8 Then
                        'Adjust the checking criteria on the SQL to ensure the proper one gets recorded.
                        aobjTransTS(5).Signature = CType(-2, SignatureFormat)
                        aobjTransTS(8).Signature = CType(-2, SignatureFormat)
                        ' objTrans keeps a reference to the debit side, so the caller can reach
                        ' the pair through it.
                        objTrans.NonLinkedSysTrans = objTmpTrans
                        CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeSuccess
                        objBatchTrans = Nothing
                        objBatchTrans = New MITAREXBatchTransaction
                        With objBatchTrans
                            .BatchDate = CStr(objParentTrans.BatchDate)
                            .BatchItemNumber = objParentTrans.BatchItemNbr
                            .BatchNumber = objParentTrans.BatchNbr
                            .TransID = objParentTrans.Id
                            .LinkID = objParentTrans.LinkID
                            If Not (objParentTrans.AssociatedTransaction Is Nothing) Then
                                .AssociatedTransID = objParentTrans.AssociatedTransaction.Id
                            End If
                        End With
                        objSource.Parent.Transactions.AddBatchTrans(objBatchTrans)
                    Else
                        strReturnCode = "Internal error: Unexpected number of SQL transactions returned generating Encounter/Invoice Credit SQL (modBusinessModel.CreateSystemTransaction)." & vbNewLine & gcMisc.ErrorContactMsg
                        'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                        If gcMisc.SilentMode Then
                            Err.Raise(30106, "modBusinessModel.CreateSystemTransaction")
                        Else
                            'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                        End If
                        ' Both transactions are removed, because the debit was already saved into
                        ' the collection and must not stay without its credit.
                        objSource.Parent.Transactions.Remove(objParentTrans.Index)
                        objSource.Parent.Transactions.Remove(objTmpTrans.Index)
                        GoTo proc_exit
                    End If
                Else
                    strReturnCode = "Internal error: Error generating Encounter/Invoice Credit SQL (modBusinessModel.CreateSystemTransaction)." & vbNewLine & gcMisc.ErrorContactMsg
                    'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                    gsErrorMessage = gsErrorMessage & vbNewLine & strReturnCode
                    If gcMisc.SilentMode Then
                        Err.Raise(30107, "modBusinessModel.CreateSystemTransaction")
                    Else
                        'UPGRADE_WARNING: Couldn't resolve default property of object gcMisc.ShowMessageBox(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        gcMisc.ShowMessageBox(strReturnCode, MsgBoxStyle.Critical, "")
                    End If
                    objSource.Parent.Transactions.Remove(objParentTrans.Index)
                    objSource.Parent.Transactions.Remove(objTmpTrans.Index)
                    GoTo proc_exit
                End If
                objTmpTrans = Nothing
                objParentTrans = Nothing

            ' Adds a credit-offset detail to objTrans for an electronic credit-card transaction.
            ' This path neither saves nor writes to aobjTransTS.
            Case SystemTransactionTypeConstants.mmSystemTransUnappCCcreditOffset

                ' Without an ETransaction there is nothing to offset against, so the method
                ' returns Failure.
                If objTrans.ETransaction Is Nothing Then
                    GoTo proc_exit
                End If
                'Cannot assume the Amount field is properly set. The Amount field has been based upon prior system adjust-
                'ing entries associated with the transaction and may be outdated and not representative of the amount of
                'all debits and credits within this transaction. Check that all the transaction detail amounts are up to-date.
                For Each objTransDtl In objTrans.Details
                    With objTransDtl
                        If .TransactionType <> TransactionTypeConstants.mmTransTypeAdjustment Then
                            If (.DBAmount Is Nothing And avParms(0) Is Nothing) Or (Not .ParentCharge Is Nothing) Then
                                strRemoveDtlKey = .Id
                                objTrans.Details.Remove(strRemoveDtlKey)
                            End If
                        End If
                    End With
                Next
                ' The offset detail is keyed by the bare transaction Id, so only one such detail
                ' can be added per transaction.
                strDtlKey = objTrans.Id
                objTrans.Details.Add(strDtlKey, Nothing)
                With objTrans.Details(strDtlKey)
                    .SetCheckPoint(Nothing)
                    .ParentTransaction = objTrans
                    .Id = objTrans.Id
                    .ChargeID = gcODBC.CreateGUID
                    .SystemChargeCode = mmTransETCredOffset
                    .PracticeID = objTrans.PracticeID
                    .KeyID = objTrans.SourceID
                    .KeyType = objTrans.DBSourceType
                    ' A preset amount in avParms(0) is used as it stands. Otherwise the amount is
                    ' worked out from the parent's unapplied amount.
                    If Not avParms(0) Is Nothing Then
                        'The amount of the original credit left to be applied within the encounter/invoice has
                        ' already been determined and is being passed in here
                        .DBAmount = avParms(0)
                    Else
                        'Determine if part of the original credit from the CC transaction has already been utilized.
                        '   This might occur during a rebilling.
                        If IsNumeric(.ParentTransaction.UnappliedAmount) Then
                            ' The offset is the unapplied amount, made positive, less what has
                            ' already been voided. For example, UnappliedAmount -200 and
                            ' SumCredVoid 50 give 200 - 50 = 150. A non-numeric UnappliedAmount
                            ' leaves DBAmount unset.
                            .DBAmount = CDec(Math.Abs(.ParentTransaction.UnappliedAmount)) - objTrans.ETransaction.SumCredVoid
                        End If
                    End If
                    .Rebill = False
                    .Description = objTrans.Tracking
                End With
                ' Success only means the detail was added to objTrans. Saving it is left to the
                ' caller.
                CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeSuccess

        End Select
' This is the single exit for every path. It releases the working references and keeps whatever
' return code was last set.
proc_exit:

        'UPGRADE_NOTE: Object objParentTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objParentTrans = Nothing
        objTmpTrans = Nothing
        'UPGRADE_NOTE: Object objBatchTrans may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        objBatchTrans = Nothing
        Exit Function

' In silent mode the error is re-raised to the caller as 30003 with the original description, so
' the lines after it do not run. Otherwise the error is shown, added to gsErrorMessage, and
' Failure is returned.
proc_err:
        If gcMisc.SilentMode Then
            Err.Raise(30003, "modBusinessModel.CreateSystemTransaction", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, "modBusinessModel", "CreateSystemTransaction")
        End If
        'UPGRADE_WARNING: Couldn't resolve default property of object gsErrorMessage. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.CreateSystemTransaction"
        ' Failure is set again here because a branch may already have set Success before the error
        ' occurred.
        CreateSystemTransaction = ReturnCodeConstants.mmReturnCodeFailure
        GoTo proc_exit

    End Function

End Module
