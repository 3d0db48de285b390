' Reverses a posted transaction and reads balances and charge state from the charges and
' trans_detail tables. BizReverseTransaction loads the account and then the source encounter or
' invoice. It finds the requested transaction and copies it into a new, system-generated
' transaction with negated amounts. It saves that transaction and then either returns its SQL to
' the caller or applies the negated detail amounts to the matching charges.
' BizSQLEncounterInvoiceBal and IsChargeVoided run aggregate selects through gcODBC.DBLoadArray,
' and the module-level row and column counters are overwritten on every call.
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.DtoComponents.Insurance
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.Odbc
Partial Module modBusinessModel
    'Reversal Batch Settings

#Region " Enumerations "


#End Region

#Region " Business Functions "

    ''' <summary>
    ''' Returns True only after the reversal saves successfully, and after charges are updated when
    ''' ExceuteChargeRecal is True. Bad ID lengths, a transaction ID not found, a failed save or an
    ''' exception all leave it False. When ExceuteChargeRecal is False, no charges are touched and
    ''' the save SQL is handed back through RetobjTransTS.
    ''' </summary>
    Public Function BizReverseTransaction(ByVal sAcctID As String, ByVal sSourceID As String, ByVal sSourceType As String, ByVal sTransID As String, Optional ByVal bExecuteSQL As Boolean = True, Optional ByVal ExceuteChargeRecal As Boolean = True, Optional ByRef RetobjTransTS() As MITAREXTransTSType = Nothing, Optional ByVal bPopulateClosingDate As Boolean = True, Optional ByVal bClearDiscount As Boolean = False, Optional ByVal bReverseTrans As Boolean = False) As Boolean
        Dim enuMITAREXTrans As MITAREXTransaction
        Dim enuDBTransactionList As MITAREXTransaction
        Dim objTransTS() As MITAREXTransTSType
        Dim bSilentModeToggled As Boolean
        Dim iTotalBills, iCount, iRecordPatientCOB As Integer
        Dim enuDBAccount As MITAREXAccount
        Dim enuDBCharge As MITAREXCharge
        Dim enuDBTransaction As Object
        Dim enuMITAREXPatient As New MITAREXPatient
        Dim enuMITAREXTransaction As Object
        Dim colMITAREXTransactions As MITAREXTransactions
        Dim enuMITAREXTransDetail As MITAREXTransDetail
        Dim enuMITAREXPayer As MITAREXPayer
        iCount = 0
        iRecordPatientCOB = 0
        Dim batchNumber As String = Nothing
        Dim batchItemNumber As String = Nothing
        Dim objMITAREXTransMisc As New MITAREXTransMisc
        bSilentModeToggled = False

        Try
            BizReverseTransaction = False
            ' Proceeds only when the account ID is exactly 36 characters and the source ID is at
            ' least 36. For example, a 35-character account ID skips all work and returns False.
            If Not (Len(sAcctID) <> 36 Or Len(sSourceID) < 36) Then
                'TFS Bug 4050 prepare batch number
                Call BizAutoAdjCreateBatch(mmTransReversalBatchNbr, batchNumber,
                                           batchItemNumber, mmTransReversalBatchDesc)
                ' The batch SQL goes into slots 1 and 2, and slot 0 of the array is left empty.
                ' These statements run here only when bExecuteSQL is True.
                If Len(batchNumber) > 0 And Len(batchItemNumber) > 0 Then
                    ReDim objTransTS(2)
                    objTransTS(1) = New MITAREXTransTSType
                    objTransTS(1).Sql = batchNumber
                    objTransTS(2) = New MITAREXTransTSType
                    objTransTS(2).Sql = batchItemNumber
                    If bExecuteSQL Then
                        iTotalBills = gcMisc.Process(gcODBC.DBExecManyTS(objTransTS, False, False))
                    End If
                End If

                ' The account is loaded first because both source loaders below take it as an
                ' argument.
                enuDBAccount = New MITAREXAccount
                enuDBAccount.Id = sAcctID
                enuDBAccount.LoadProperties("", Nothing)
                colMITAREXTransactions = New MITAREXTransactions
                ' The source type "V" selects the encounter path, which attaches a patient with
                ' geographic info as the parent. Any other value is treated as an invoice, whose
                ' parent is the account.
                If sSourceType = "V" Then
                    enuMITAREXTransaction = New MITAREXEncounters
                    enuMITAREXTransaction.load(gcMisc.PracticeID, enuDBAccount, sSourceID)
                    enuDBTransaction = enuMITAREXTransaction.Current
                    colMITAREXTransactions.Load(enuDBTransaction, False)
                    enuMITAREXPatient.PersonID = enuDBTransaction.personid
                    enuMITAREXPatient.LoadGeographicInfo(enuDBTransaction.EncounterID)
                    enuDBTransaction.parent = enuMITAREXPatient
                Else
                    enuMITAREXTransaction = New MITAREXInvoices
                    enuMITAREXTransaction.load(gcMisc.PracticeID, enuDBAccount, sSourceID)
                    enuDBTransaction = enuMITAREXTransaction.Current
                    colMITAREXTransactions.Load(enuDBTransaction, True)
                    enuDBTransaction.parent = enuDBAccount
                End If
                enuMITAREXTrans = New MITAREXTransaction
                Dim bTransFound As Boolean = False
                ' A linear search by Id. The match is copied into a fresh transaction object,
                ' while enuDBTransactionList keeps pointing at the original after Exit For and
                ' supplies the amounts used below.
                For Each enuDBTransactionList In colMITAREXTransactions
                    If enuDBTransactionList.Id = sTransID Then
                        colMITAREXTransactions.Copy(enuDBTransactionList, enuMITAREXTrans, False)
                        bTransFound = True
                        Exit For
                    End If
                Next
                ' When the ID is not found, the function returns False without an error message,
                ' although the batch SQL above may already have run.
                If Not bTransFound Then Exit Function
                With enuMITAREXTrans
                    .SetCheckPoint(Nothing, "", False)
                    .NewTransaction = True
                    .SystemGenerated = True
                    .TransactionType = enuDBTransactionList.TransactionType
                    .Parent = enuDBTransaction
                    ' The practice closing date is used only when bPopulateClosingDate is set and
                    ' the source is not in progress. Otherwise the empty date is stored.
                    If bPopulateClosingDate And enuDBTransaction.Status <> MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress Then
                        .ProcessDate = objMITAREXTransMisc.MMGetPracClosingDate("MM/DD/YYYY")
                    Else
                        .ProcessDate = mmEmptyDate
                    End If
                    ' Negating the amount makes the pair net to zero. For example, an original of
                    ' 50.00 yields -50.00, and LinkID ties the reversal back to the original.
                    .DBAmount = -enuDBTransactionList.DBAmount
                    'TFS Bug 610 Billed Amount
                    .BilledAmount = enuDBTransactionList.BilledAmount
                    .LinkID = enuDBTransactionList.ID
                    .BatchDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
                    .PostedDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
                    .TransactionDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
                    'TFS Bug 4050 set batch number.
                    .BatchNbr = mmTransReversalBatchNbr
                    ' The item number is drawn from the reversal batch prepared above, so it
                    ' matches BatchNbr.
                    .BatchItemNbr = BizAutoAdjGetBatchItemNbr(mmTransReversalBatchNbr, False, "")
                    .Tracking = mmTransReversalBatchDesc
                    .DiscReversalInd = enuDBTransactionList.DiscReversalInd
                    .DiscLevel = TransDiscLevelConstants.mmTransDiscLevelNone
                    .DiscPercent = Nothing
                    .InsuredHIN = enuDBTransactionList.InsuredHIN
                End With
                'UPDATE Charge's amounts
                'create a string of charge ids
                Dim chargeID As String = Nothing
                ' The original's detail objects are reused in place. Each one is re-keyed to the
                ' new transaction Id, its amount is negated, and it is added under the key
                ' "transId,chargeId". The original's in-memory details are therefore altered as
                ' well.
                For Each enuDBDetail As MITAREXTransDetail In enuDBTransactionList.Details
                    With enuDBDetail
                        .NewDetail = True
                        .ParentTransaction = enuMITAREXTrans
                        .Id = enuMITAREXTrans.Id
                        .DBAmount = -.DBAmount
                        .DiscPercent = Nothing
                        enuMITAREXTrans.Details.Add(.Id & "," & enuDBDetail.ChargeID, enuDBDetail)
                        ' Builds a quoted list for the charge query. For example, charges A and B
                        ' give "'A','B',", and the trailing comma is removed below to give
                        ' "'A','B'". With no details the value stays Nothing and no charges are
                        ' recalculated.
                        chargeID = chargeID & "'" & enuDBDetail.ChargeID & "',"
                        .SetCheckPoint(Nothing)
                    End With
                Next
                If Not chargeID = Nothing Then chargeID = Mid(chargeID, 1, Len(chargeID) - 1)
                If enuMITAREXTrans.Save(False, bExecuteSQL) = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                    If Not ExceuteChargeRecal Then
                        enuMITAREXTrans.SQLTS(RetobjTransTS)
                    Else
                        ' The loop reuses enuDBTransaction to walk the loaded source collection.
                        For Each enuDBTransaction In enuMITAREXTransaction
                            If chargeID <> Nothing Then
                                'come here only if parent is encounter
                                If sSourceType = "V" Then
                                    enuDBTransaction.Charges.Load(enuDBTransaction, enuMITAREXTrans.Details, chargeID)
                                    enuDBTransaction.Payers.Load(enuDBTransaction)
                                    iCount = 0
                                    ' For encounters, iCount becomes the COB level of the payer on
                                    ' the reversed transaction. A PayerID that is not a
                                    ' 36-character ID leaves the level at 0, which routes the
                                    ' amount to the patient.
                                    If Len(enuMITAREXTrans.PayerID) = 36 Then
                                        For Each enuMITAREXPayer In enuDBTransaction.Payers
                                            If enuMITAREXPayer.Id = enuMITAREXTrans.PayerID Then iCount = enuMITAREXPayer.COB
                                        Next
                                    Else
                                        iCount = 0
                                    End If
                                Else
                                    enuDBTransaction.Charges.Load(enuDBTransaction, enuMITAREXTrans.Details, chargeID)
                                End If
                                ' The level is saved because the discount logic below may change
                                ' iCount for one charge. It is restored after each charge is
                                ' updated.
                                iRecordPatientCOB = iCount ' to be used for restoring
                                For Each enuDBDetail As MITAREXTransDetail In enuMITAREXTrans.Details
                                    For Each enuDBCharge In enuDBTransaction.Charges
                                        ' Pairs each detail with its charge. The InStr test
                                        ' requires the detail Id to contain the reversal
                                        ' transaction's Id.
                                        If enuDBCharge.Id = enuDBDetail.ChargeID And InStr(enuDBDetail.Id, enuMITAREXTrans.Id) > 0 Then
                                            enuMITAREXPatient.PersonID = enuDBTransaction.personid
                                            enuMITAREXPatient.LoadGeographicInfo(enuDBTransaction.EncounterID)
                                            enuDBTransaction.parent = enuMITAREXPatient
                                            enuDBTransaction.Diagnoses.Load(enuDBTransaction)
                                            enuDBCharge.Diagnoses.Load(enuDBCharge)
                                            enuDBCharge.SetCheckPoint(Nothing)
                                            '*** Special logic for discounts
                                            If enuDBTransactionList.BatchNbr = mmTransDiscountBatchNbr Then
                                                If iCount = 0 And enuDBCharge.COB1Amount <> 0 And enuDBCharge.PatientAmount = 0 Then iCount = 1
                                                If iCount = 1 And enuDBCharge.COB1Amount = 0 And enuDBCharge.PatientAmount <> 0 Then iCount = 0
                                            End If
                                            '*** End of special logic for discounts
                                            If (iCount = 1) And (enuDBCharge.COB1Amount <> 0) Then
                                                enuDBCharge.COB1Amount = enuDBCharge.COB1Amount + enuDBDetail.DBAmount
                                            ElseIf iCount = 2 And enuDBCharge.COB2Amount <> 0 Then
                                                enuDBCharge.COB2Amount = enuDBCharge.COB2Amount + enuDBDetail.DBAmount
                                            ElseIf iCount = 3 And enuDBCharge.COB3Amount <> 0 Then
                                                enuDBCharge.COB3Amount = enuDBCharge.COB3Amount + enuDBDetail.DBAmount
                                            Else
                                                enuDBCharge.PatientAmount = enuDBCharge.PatientAmount + enuDBDetail.DBAmount
                                            End If
                                            iCount = iRecordPatientCOB

                                            ' Silent mode is switched on only if it was off, and
                                            ' it is switched back off after the save only in that
                                            ' case.
                                            If Not gcMisc.SilentMode Then
                                                bSilentModeToggled = True
                                                gcMisc.SilentMode = True
                                            End If
                                            enuDBCharge.ClearDiscount = bClearDiscount
                                            enuDBCharge.ReverseTrans = bReverseTrans
                                            enuDBCharge.Save(False, True, True)
                                            If bSilentModeToggled Then
                                                gcMisc.SilentMode = False
                                            End If
                                            ' Only the first matching charge for each detail is
                                            ' updated.
                                            Exit For
                                        End If
                                    Next
                                Next

                            End If
                        Next
                    End If
                    BizReverseTransaction = True
                End If
            End If
        Catch ex As Exception
            ' Errors are logged and appended to gsErrorMessage, and the result stays False because
            ' it is set to True only at the end.
            gcMisc.MMErrorMsg(ex, "modBusinessModel", "BizReverseTransaction")
            gsErrorMessage = gsErrorMessage & vbCrLf & ex.Message & ":  modBusinessModel.BizReverseTransaction"
        End Try
    End Function

    ''' <summary>
    ''' The balance is the sum of charge amounts plus posted paid and adjustment amounts from
    ''' trans_detail. For example, sums of 100, -60 and -10 give 30. Only rows for the current
    ''' practice and with post_ind 'Y' count toward the detail totals.
    ''' </summary>
    Public Function BizSQLEncounterInvoiceBal(ByVal sSourceID As String, ByVal sSourceType As String) As Double

        Dim objMITAREXTransType As New MITAREXTransType, CholdTransTSSQL(,), vData(,) As String
        Dim iRes As Short
        Dim dAmount, dTrans, dAdj As Double
        With objMITAREXTransType
            .Init()
            .Trans = "Select"
            .Table = "charges ch"
            .Columns = "ISNULL(sum(ch.amt),0)"
            ' Single quotes in the source ID and type are doubled so the values stay inside their
            ' SQL string literals.
            .Where = "where (ch.practice_id = '" & gcMisc.PracticeID & _
                            "' and ch.source_id = '" & Replace(sSourceID, "'", "''") & _
                            "' and ch.source_type = '" & Replace(sSourceType, "'", "''") & "')"

        End With
        ' An aggregate without GROUP BY returns one row, and ISNULL turns an empty match into 0.
        ' mlNumRows and miNumCols are module-level and are overwritten by each query.
        iRes = gcMisc.Process(gcODBC.DBLoadArray(objMITAREXTransType, CholdTransTSSQL, miNumCols, mlNumRows, Nothing))
        Select Case mlNumRows
            Case 1
                ' The result array is read as (column, row) starting at 1, so (1, 1) is the single
                ' summed value.
                dAmount = Val(Trim(CholdTransTSSQL(1, 1)))
            Case 0
                dAmount = 0.0
            Case Else
                ' For any row count other than 0 or 1, a message is shown and dAmount keeps its
                ' default of 0.
                gcMisc.ShowMessageBox("Unexpected condition.  Expecting at least one row back when trying to sum charges for an invoice/encounter and had zero rows returned.", vbExclamation, "")
        End Select
        With objMITAREXTransType
            .Init()
            .Trans = "Select"
            .Table = "trans_detail td"
            .Columns = "ISNULL(sum(td.paid_amt),0), ISNULL(sum(td.adj_amt),0)"
            .Where = "where (td.practice_id = '" & gcMisc.PracticeID & _
                            "' and td.source_id = '" & Replace(sSourceID, "'", "''") & _
                            "' and td.source_type = '" & Replace(sSourceType, "'", "''") & _
                            "' and td.post_ind = 'Y') "

        End With
        iRes = gcMisc.Process(gcODBC.DBLoadArray(objMITAREXTransType, vData, miNumCols, mlNumRows, Nothing))
        Select Case mlNumRows
            Case 1
                dTrans = Val(Trim(vData(1, 1)))
                ' The second column holds the adjustment sum, matching the order in the Columns
                ' list.
                dAdj = Val(Trim(vData(2, 1)))
            Case 0
                dTrans = 0.0 : dAdj = 0.0
            Case Else
                gcMisc.ShowMessageBox("Unexpected condition.  Expecting at least one row back when trying to sum transactions/adjustments for an invoice/encounter and had zero rows returned.", vbExclamation, "")
        End Select
        ' The sum is done in Decimal so that binary rounding of the three doubles does not leak
        ' into the balance, and it is converted back to Double for the return.
        BizSQLEncounterInvoiceBal = CDbl(CDec(dAmount) + CDec(dTrans) + CDec(dAdj))
        objMITAREXTransType = Nothing

    End Function

    ''' <summary>
    ''' Returns False when at least one row with this charge ID in the practice has a null link_id.
    ''' It returns True when the count is zero, including when the charge does not exist at all.
    ''' </summary>
    Private Function IsChargeVoided(ByVal sCharge As String) As Boolean

        Dim objMITAREXTransType As New MITAREXTransType, CholdTransTSSQL(,) As String
        Dim iNumCols As Short
        Dim iRes As Short
        Dim i As Integer

        With objMITAREXTransType
            .Init()
            .Trans = "Select"
            .Table = "charges"
            .Columns = "count(*)"
            .Where = "where practice_id = '" & gcMisc.PracticeID & "' and charge_id = '" & Replace(sCharge, "'", "''") & "' and link_id is null"
        End With
        iRes = gcMisc.Process(gcODBC.DBLoadArray(objMITAREXTransType, CholdTransTSSQL, iNumCols, i, Nothing))
        ' The count arrives as text in cell (1, 1). CShort raises an error for a count beyond the
        ' Short range, and with no Try block that error reaches the caller.
        If CShort(RTrim(CholdTransTSSQL(1, 1))) > 0 Then
            IsChargeVoided = False
        Else
            IsChargeVoided = True
        End If

        objMITAREXTransType = Nothing

    End Function

#End Region

End Module
