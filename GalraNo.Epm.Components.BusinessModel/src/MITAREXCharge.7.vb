Option Strict Off
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.App
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXCharge

#Region "Variables"

#Region "Private variables"

    'private property variables
    Private mbIsSupernumerary As String = "N"
    Private mbIsDefective As String = "N"
    Private mbIsDental As String = "N"
    Private msRxOnFileInd As String = "N"
    Private msRentalInd As String = "N"

#End Region

#Region "Private object variables"

    'private object variables
    Private moTrans As Object = New Object(5) {}
    Private mcTrans As MITAREXTransType = New MITAREXTransType

#End Region

#Region "Private string variables"

    'private string variables
    Private msEncNbr As String = String.Empty
    Private mbEncVoidMode As Boolean = False
    Private mbEditChargeinChgEntry As Boolean = False
    Private mbClearDiscount As Boolean = False
    Private mbReverseTrans As Boolean = False
    Private strMsg As String = String.Empty

#End Region

#End Region

#Region "Private Procedures"

    Private Sub CheckPriceOverride()
        If Len(Amount) > 0 Then  'The amount has been entered
            If IsNumeric(Amount) Then
                If CDec(Amount) <> CDec(If(IsNumeric(UnitPrice), CDec(UnitPrice), 0D) * Quantity) Then
                    If Not mbPriceOverride Then
                        PriceOverride = True
                    End If
                Else
                    'The price is back to what is configured we are good to go
                    If mbPriceOverride Then
                        PriceOverride = False
                    End If
                End If
            End If
        Else
            'Amount has not been entered...
            If mbPriceOverride Then
                PriceOverride = False
            End If
        End If
    End Sub

    ''Initialize the Object
    Private Sub InitializeObject()
        Clear()
        BuildPropertyCollection(mcolProperties)
        BuildPropertyCollection(mcolCompareProperties)
    End Sub

#End Region

#Region "Constructors"

    Public Sub New()
        InitializeObject()
    End Sub

#End Region

#Region "Public Methods"

    '' -------------------- Public Methods-Alphabetized --------------------

    Public Sub Clear()
        ' This sub initializes the class module
        ' First, clear all the objects
        Destroy()

        ' Second, initialize the properties
        InitializeProperties()

        ' Third, instantiate objects
        InstantiateObjects()

        mbDestroy = False
    End Sub
    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Given the supplied TransID, delete the auto adjustments associated with the
    ''' TransID.
    ''' </summary>
    ''' <param name="sTransID"></param>
    ''' <param name="objTransactionSQL"></param>
    ''' <param name="objTransDetailSQL"></param>
    ''' <param name="bDiscAdj"></param>
    ''' <param name="sSourceId"></param>
    ''' <param name="objDiscTrans"></param>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function DeleteAutoAdjustment(Optional ByVal sTransID As String = Nothing,
                                         Optional ByVal objTransactionSQL As MITAREXTransTSType = Nothing,
                                         Optional ByVal objTransDetailSQL As MITAREXTransTSType = Nothing,
                                         Optional ByVal bDiscAdj As Boolean = False,
                                         Optional ByVal sSourceId As String = Nothing,
                                         Optional ByRef objDiscTrans As MITAREXTransTSType() = Nothing,
                                         Optional ByVal bUnposted As Boolean = False) As Boolean
        On Error GoTo ErrorHandler
        Dim vDeleteDiscTrans(,) As String
        Dim vDeleteDiscTran As MITAREXTransTSType()
        Dim lNbrOfTrans As Short
        Dim lNbrOfDiscTrans As Integer
        Dim I As Integer
        Dim lRefCode As Short
        Dim DeleteTrans As MITAREXTransType = New MITAREXTransType
        Dim CreateCOBAdj As Double
        Dim iPatBalCharges As Integer = 0

        'Get the Autoadjustment thats assiciated with this transid
        If Len(sTransID) = 0 Then
            sTransID = AutoAdjustmentID(bDiscAdj, sSourceId)
        End If

        sTransID = Trim(sTransID)
        If Len(sTransID) > 0 Then
            If bDiscAdj And Not bUnposted Then
                'Get all associated contractual/wo transactions
                vDeleteDiscTrans = Nothing
                vDeleteDiscTran = Nothing
                With DeleteTrans
                    .Trans = "SELECT"
                    .Table = "trans_detail td left join charges c on td.charge_id = c.charge_id, transactions t, tran_code_mstr tm"
                    .Columns = "td.charge_id, td.adj_amt, tm.source, c.amt, t.batch_nbr, c.cob1_amt, c.pat_amt, t.payer_id, t.disc_level "
                    .Where = "WHERE td.trans_id = t.trans_id and t.tran_code_id = tm.tran_code_id and td.trans_id in (" & sTransID & ")"
                End With
                'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBLoadArray(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lRefCode = gcMisc.Process(gcODBC.DBLoadArray(DeleteTrans, vDeleteDiscTrans, lNbrOfTrans, lNbrOfDiscTrans))
                If lNbrOfDiscTrans > 0 Then
                    'create amounts to reverse out using contra's if applicable
                    'need to handle created linked charges
                    ReDim vDeleteDiscTran(lNbrOfDiscTrans)
                    For I = 1 To lNbrOfDiscTrans
                        Dim sSourceTranCode As String = Trim(vDeleteDiscTrans(3, I))
                        CreateCOBAdj = Math.Abs(Convert.ToDouble(vDeleteDiscTrans(2, I)))
                        vDeleteDiscTran(I) = New MITAREXTransTSType
                        If vDeleteDiscTrans(8, I).Length = 36 Then  'IF Payer GUID then this mean adjustment is coming from
                            iPatBalCharges = 1
                        Else
                            iPatBalCharges = 0
                        End If
                        If vDeleteDiscTrans(9, I) <> Nothing Then
                            If iPatBalCharges = 0 And CDbl(vDeleteDiscTrans(6, I)) <> 0 And CDbl(vDeleteDiscTrans(7, I)) = 0 Then
                                iPatBalCharges = 1
                            End If
                            If iPatBalCharges = 1 And CDbl(vDeleteDiscTrans(6, I)) = 0 And CDbl(vDeleteDiscTrans(7, I)) <> 0 Then
                                iPatBalCharges = 0
                            End If

                            If iPatBalCharges = 1 Then
                                vDeleteDiscTran(I).Sql = "UPDATE charges SET cob1_amt = cob1_amt + " & CreateCOBAdj & " WHERE charge_id = '" & vDeleteDiscTrans(1, I) & "'"
                            Else
                                vDeleteDiscTran(I).Sql = "UPDATE charges SET pat_amt = pat_amt + " & CreateCOBAdj & " WHERE charge_id = '" & vDeleteDiscTrans(1, I) & "'"
                            End If
                        ElseIf Trim(sSourceTranCode) = "T" Then
                            vDeleteDiscTran(I).Sql = "UPDATE charges SET cob1_amt = cob1_amt + " & CreateCOBAdj & " WHERE charge_id = '" & vDeleteDiscTrans(1, I) & "'"
                        Else
                            vDeleteDiscTran(I).Sql = "UPDATE charges SET pat_amt = pat_amt + " & CreateCOBAdj & " WHERE charge_id = '" & vDeleteDiscTrans(1, I) & "'"
                        End If

                        If objDiscTrans Is Nothing Then
                            ReDim objDiscTrans(1)
                        Else
                            ReDim Preserve objDiscTrans(UBound(objDiscTrans) + 1)
                        End If
                        objDiscTrans(UBound(objDiscTrans)) = New MITAREXTransTSType
                        objDiscTrans(UBound(objDiscTrans)).Sql = vDeleteDiscTran(I).Sql

                        'We also need to add the same Healthcare Amount as bucket
                        Dim objChargeDiscount As New MITAREXChargeDiscount
                        Call objChargeDiscount.ReplenishWIPChargeTaxDiscBucket(vDeleteDiscTrans(1, I), vDeleteDiscTrans(4, I), iPatBalCharges, objDiscTrans)
                    Next

                    'update wipchargediscounts
                    If objDiscTrans IsNot Nothing Then
                        If UBound(objDiscTrans) > 0 Then
                            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBExecMany(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                            lRefCode = gcMisc.Process(gcODBC.DBExecManyTS(objDiscTrans, False))
                        End If
                    End If
                End If
            End If

            If Not objTransactionSQL Is Nothing And Not objTransDetailSQL Is Nothing Then
                objTransactionSQL.Sql = "DELETE trans_detail WHERE practice_id = '" & gcMisc.PracticeID & "' AND trans_id IN (" & sTransID & ")"
                objTransDetailSQL.Sql = "DELETE transactions WHERE practice_id = '" & gcMisc.PracticeID & "' AND trans_id IN (" & sTransID & ")"
            Else
                ReDim vDeleteDiscTran(2)

                vDeleteDiscTran(1) = New MITAREXTransTSType
                vDeleteDiscTran(2) = New MITAREXTransTSType

                vDeleteDiscTran(1).Sql = "DELETE trans_detail WHERE practice_id = '" & gcMisc.PracticeID & "' AND trans_id IN (" & sTransID & ")"
                vDeleteDiscTran(2).Sql = "DELETE transactions WHERE practice_id = '" & gcMisc.PracticeID & "' AND trans_id IN (" & sTransID & ")"
                'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBExecMany(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lRefCode = gcMisc.Process(gcODBC.DBExecManyTS(vDeleteDiscTran, False))

                'update trans obj for delete auto adj
                If lRefCode = -1 AndAlso TransactionDetails.Count2 > 0 Then
                    Dim strTransKey = String.Concat(sTransID.Replace("'", ""), ",", Id)
                    Dim oTxn = TransactionDetails.Item(strTransKey)
                    If oTxn IsNot Nothing Then TransactionDetails.Remove(strTransKey)
                End If
            End If
        Else
            Return True
        End If

DoneProc:
        DeleteAutoAdjustment = lRefCode <> 0
        vDeleteDiscTran = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteAutoAdjustment")
        'This one is not quite right when the error is with the ROLLBACK or BEGIN TRANSACTION
        'when the transaction error is with the ROLLBACK or BEGIN TRANSACTION... then a
        'tie is needed to the ODBC SQL Error String.  This can be tricky in the .dll
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".DeleteAutoAdjustment"
        GoTo DoneProc
    End Function

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Given the Charge ID, return the auto adjustment trans ID
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Friend Function AutoAdjustmentID(Optional ByVal bDiscAdj As Boolean = False, Optional ByVal sSourceId As String = Nothing, Optional ByVal bReverseDisc As Boolean = False) As String

        On Error GoTo ErrorHandler

        Dim vTransArray(,) As String
        Dim sTransID As String
        Dim lRefCode As Short
        Dim lNbrOfTrans As Integer
        Dim I As Integer
        Dim AutoAdjID As MITAREXTransType = New MITAREXTransType

        vTransArray = Nothing
        sTransID = vbNullString

        'Get the Auto adjustment transactions associcated with this charge
        With AutoAdjID
            .Trans = "SELECT"
            .Table = "trans_detail, transactions"
            .Columns = "transactions.trans_id"
            If Not bDiscAdj Then
                .Where = "WHERE trans_detail.practice_id = '" & PracticeID & "' AND charge_id = '" & Id & "'" _
                       & " AND trans_detail.practice_id = transactions.practice_id AND trans_detail.trans_id = transactions.trans_id" _
                       & " AND (transactions.batch_nbr = 'AADJ'" _
                       & "    OR transactions.batch_nbr = 'BEWO'" _
                       & "    OR transactions.batch_nbr = 'SADJ')"
            Else
                .Where = "WHERE trans_detail.practice_id = '" & PracticeID & "' AND charge_id = '" & Id & "'" _
                       & " AND trans_detail.practice_id = transactions.practice_id AND trans_detail.trans_id = transactions.trans_id" _
                       & " AND transactions.disc_level is not null and transactions.disc_reversal_ind = 'N' and transactions.source_id = '" & sSourceId & "' "
                .OrderBy = "order by transactions.create_timestamp desc"
            End If
        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBLoadArray(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        lRefCode = gcMisc.Process(gcODBC.DBLoadArray(AutoAdjID, vTransArray, Nothing, lNbrOfTrans))

        'Save the trans IDs in a string
        If lRefCode = -1 Then
            For I = 1 To lNbrOfTrans
                If sTransID <> vbNullString Then sTransID = sTransID & "," 'A little "house-keeping"
                sTransID = sTransID & "'" & Trim(vTransArray(1, I)) & "'"

                'If its a reverse disc, we should get the latest value related to that particular charge_id and trans_id
                If bDiscAdj And bReverseDisc Then
                    sTransID = sTransID.Substring(1, sTransID.Length - 2)
                    Exit For
                End If
            Next I
        Else
            GoTo ErrorHandler
        End If

DoneProc:
        AutoAdjustmentID = sTransID
        vTransArray = Nothing
        AutoAdjID = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "AutoAdjustmentID")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".AutoAdjustmentID"
        GoTo DoneProc

    End Function

    Private Function NonAutoAdjTransCount() As Short

        On Error GoTo ErrorHandler

        Dim vTransArray(,) As String
        Dim lRefCode As Short
        Dim lNbrOfTrans As Integer
        Dim CountTrans As MITAREXTransType = New MITAREXTransType

        vTransArray = Nothing

        'Get the Auto adjustment transactions associcated with this charge
        With CountTrans
            .Trans = "SELECT"
            .Table = "trans_detail, transactions"
            .Columns = "count(*)"
            .Where = "WHERE trans_detail.practice_id = '" & PracticeID & "' AND charge_id = '" & Id & "'" _
                   & " AND trans_detail.practice_id = transactions.practice_id AND trans_detail.trans_id = transactions.trans_id" _
                   & " AND transactions.batch_nbr <> 'AADJ'" _
                   & " AND transactions.batch_nbr <> 'BEWO'" _
                   & " AND transactions.batch_nbr <> 'SADJ'" _
                   & " AND transactions.disc_level is null "
        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBLoadArray(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        lRefCode = gcMisc.Process(gcODBC.DBLoadArray(CountTrans, vTransArray, Nothing, lNbrOfTrans))

        If lNbrOfTrans = 1 Then
            NonAutoAdjTransCount = CType(vTransArray(1, 1), Short)
        End If

DoneProc:
        CountTrans = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "NonAutoAdjTransCount")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".NonAutoAdjTransCount"
        GoTo DoneProc

    End Function

    Public Sub Destroy()
        ' This is the destructor for the Charge object

        ' First, clear the objects
        If Not mobjSaveDiagnoses Is Nothing Then
            mobjSaveDiagnoses.Destroy()
            'UPGRADE_NOTE: Object mobjSaveDiagnoses may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mobjSaveDiagnoses = Nothing
        End If

        If Not mobjDiagnoses Is Nothing Then
            Diagnoses.Destroy()
            'UPGRADE_NOTE: Object mobjDiagnoses may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mobjDiagnoses = Nothing
        End If

        If Not mobjTransDetails Is Nothing Then
            TransactionDetails.Destroy()
            'UPGRADE_NOTE: Object mobjTransDetails may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            mobjTransDetails = Nothing
        End If

        ' Second, set objects to nothing
        mobjParent = Nothing
        mobjSQL = Nothing
        mobjEMRPatProcSQL = Nothing

        mbDestroy = True

        ' Third end
    End Sub
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    '''  Determine if a link exists between a charge key diag and a taxable charge...
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    '''    Moved the code from the encounter object so that it can be used with any parent object
    '''    This implementatin is still incomplete, as the currently user forms_version I could 
    '''    find did not include diagnosis entry for ancillary charges
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Private Function DiagnosisCheck() As Boolean
        DiagnosisCheck = True
        If Not Parent Is Nothing AndAlso ParentTaxLinkID = String.Empty Then
            If TypeOf Parent Is MITAREXEncounter Then
                If Diagnoses.Count <= 0 Then
                    If Not gcMisc.SilentMode Then DiagnosisCheck = gcMisc.ShowMessageBox("Warning: The diagnosis has not been entered for this charge and could cause reimbursement to be denied.  Do you want to continue?", MsgBoxStyle.OkCancel + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Ok
                End If
            End If
        End If
    End Function

    Private Function GetNextSeqNumber() As Short

        On Error GoTo ErrorHandler

        Dim vSeqNumber(,) As String
        Dim lRefCode As Short
        Dim lNbrOfSeqNumber As Integer
        Dim msNbrOfSeqNumber As String = String.Empty
        Dim ChgSeq As MITAREXTransType = New MITAREXTransType
        Dim msMaxSeqNumber As String = String.Empty

        vSeqNumber = Nothing

        If Parent Is Nothing Then
            GoTo DoneProc
        End If


        'Get current sequence number
        If TypeOf Parent Is MITAREXEncounter Then
            'UPGRADE_WARNING: Couldn't resolve default property of object Parent.EncounterID. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            msMaxSeqNumber = Parent.EncounterID
        Else
            msMaxSeqNumber = Parent.Id
        End If
        With ChgSeq
            .Trans = "SELECT"
            .Table = "charges"
            .Columns = "COUNT(*), MAX(seq_nbr)"
            .Where = "WHERE (practice_id = '" & PracticeID & "' AND source_id = '" & msMaxSeqNumber & "')"
        End With

        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBLoadArray(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        lRefCode = gcMisc.Process(gcODBC.DBLoadArray(ChgSeq, vSeqNumber, Nothing, lNbrOfSeqNumber))

        If lNbrOfSeqNumber = 1 Then
            msNbrOfSeqNumber = Trim(vSeqNumber(2, 1))
            If Len(Trim(vSeqNumber(1, 1))) > 0 And Len(msNbrOfSeqNumber) > 0 Then
                If (CShort(Trim(vSeqNumber(1, 1))) - CShort(msNbrOfSeqNumber)) = 0 Then
                    GetNextSeqNumber = CShort(msNbrOfSeqNumber) + 1
                Else
                    GetNextSeqNumber = CShort(Trim(vSeqNumber(1, 1)))
                End If
            Else
                GetNextSeqNumber = 1
            End If


        End If

DoneProc:
        ChgSeq = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "GetNextSeqNumber")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".GetNextSeqNumber"
        GoTo DoneProc

    End Function

    Private Sub InitializeProperties()

        ' Assign default values to properties
        ' Begin Service Date by default is the current date
        'UPGRADE_WARNING: Format has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3AA9FF4E"'
        'UPGRADE_WARNING: DBGetDate has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="9B7D5ADD-D8FE-4819-A36C-6DEC3AA9FF4E"'
        mdtBeginServiceDate = VB6.Format(gcODBC.DBGetDateTime("MM/DD/YYYY"), "MM/DD/YYYY")
        mdtEndServiceDate = mdtBeginServiceDate

        AmountDestination = ChargeAmountDestinationConstants.mmChargeAmountDestinationDefault
        mvQuantity = 0
        NewCharge = True
        'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBFormat(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
        If IsDate(gcODBC.DBFormat(GetPracClosingDate(Nothing), TransTypeFormat.TransDateOnly, True)) Then
            'UPGRADE_WARNING: Couldn't resolve default property of object gcODBC.DBFormat(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ClosingDate = gcODBC.DBFormat(GetPracClosingDate(Nothing), TransTypeFormat.TransDateOnly, True)
        End If

        Status = ChargeStatusConstants.mmChargeStatusUnbilled

        mvExpressLineItemBalance = Nothing

        msTransferNonParPatPmtInd = "N"
        msTransferNonParBalInd = "N"
        mbPendingPrimaryDiagUpdate = False
        mbLoading = False
        msTaxRateDescription = Nothing
        msTaxRateAlert = Nothing

    End Sub

    Private Sub InstantiateObjects()

        ' Create the property collections
        mcolProperties = New Collection
        mcolCompareProperties = New Collection

        'Create the sql object
        mobjSQL = New MITAREXTransType
        mobjSaveDiagnoses = New MITAREXDiagnoses

    End Sub
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' let?s say DB ODBC triggers are not causing issues with made mistakes.  Adhocs might.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Private Function IntegrityCheck() As Boolean
        ' Rules for integrity check change only for COb Charge
        ' Normal charge Original charge has primary insurance and PR Adjustment follows.  
        'This charge does not follow the rule
        'line-item-balance is now modified value of amount 
        'a) For Update mode
        'Situation#1 with charge being changed - expressBalance should equal the Net charge after
        'subtraction of PR adjustment
        '
        'Situation#2  - when we perform a bad debt - if money came in after the write off, we
        'zero out the charge and create a new 1A for this charge so that rules would
        'always be the same 
        '
        'Reverse charge is an exact reversal of original with different amounts and all these 
        'need to add up to the original exactly 
        '
        'Everything is weird when you go beyond that
        If mbCOBChangeFlag Then
            If SQLTransType = SQLTransTypeConstants.mmSQLTransTypeInsert Then
                If Amount + PendingTransactions <> COB1Amount + COB2Amount + COB3Amount + PatientAmount Then
                    Return False
                End If
            ElseIf SQLTransType = SQLTransTypeConstants.mmSQLTransTypeUpdate Then
                If Dirty("Amount") Then
                    If Amount + OtherLineItemBalance() + PendingTransactions <> COB1Amount + COB2Amount + COB3Amount + PatientAmount Then
                        Return False
                    End If
                Else
                    If mbPostingInProgress Then
                        If LineItemBalance(True, False) + PendingTransactions <> COB1Amount + COB2Amount + COB3Amount + PatientAmount Then
                            Return False
                        End If
                    Else
                        If (LinkID <> Nothing) And (LinkID = Id) Or (LineItemBalance(True, True) = CDec(0)) Then 'Original Charge
                            Return True
                        End If
                        If LineItemBalance(True, True) + PendingTransactions <> COB1Amount + COB2Amount + COB3Amount + PatientAmount Then
                            Return False
                        End If
                    End If
                End If

            End If
        End If
        Return True
    End Function
    ''' --------------------------------------------------------------------------------
    ''' <summary>
    ''' Given that this charge has multiple payment sources, summate all amounts posted
    ''' against each source (excluding the sources stored int his charge object )  
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ''' <history>
    ''' </history>
    ''' --------------------------------------------------------------------------------
    Private Function OtherLineItemBalance() As Decimal
        Dim vOtherPayments(,) As String
        Dim refCode As Short
        Dim lNbrOfPayments As Integer
        Dim ChargePayment As MITAREXTransType = New MITAREXTransType
        vOtherPayments = Nothing
        With ChargePayment
            .Trans = "SELECT"
            .Table = "trans_detail td"
            .Columns = "ISNULL(SUM(td.paid_amt),0), ISNULL(SUM(td.adj_amt),0)"
            .Where = "WHERE (td.practice_id = '" & PracticeID & "' AND td.charge_id = '" & Id _
                   & "' AND td.post_ind = 'Y') GROUP BY td.charge_id"
            .OrderBy = "ORDER BY td.charge_id"
        End With

        refCode = gcMisc.Process(gcODBC.DBLoadArray(ChargePayment, vOtherPayments, Nothing, lNbrOfPayments))

        If lNbrOfPayments = 1 Then
            OtherLineItemBalance = CType(RTrim(vOtherPayments(1, 1)), Decimal) + CType(RTrim(vOtherPayments(2, 1)), Decimal)
        End If
        ChargePayment = Nothing
    End Function

#End Region

End Class
