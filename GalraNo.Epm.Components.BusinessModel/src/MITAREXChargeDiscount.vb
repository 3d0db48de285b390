Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Tasks.Action

Partial Public Class MITAREXChargeDiscount
    Private mbNoRecalcMode As Boolean = False
    Private mbIsWipConversion As Boolean = False
    Private mbDiscTransAppr As Boolean = False
    Private mbAllowRecreateDiscAdjTask As Boolean = True
    Private msTaskId As String = Nothing
    Private mbWIPTaxDiscProrate As Boolean = False

    Public Property NoRecalcMode() As Boolean
        Get
            Return mbNoRecalcMode
        End Get
        Set(ByVal Value As Boolean)
            mbNoRecalcMode = Value
        End Set
    End Property

    Public Property IsWIPConversion() As Boolean
        Get
            Return mbIsWipConversion
        End Get
        Set(ByVal Value As Boolean)
            mbIsWipConversion = Value
        End Set
    End Property

    Public Property DiscTransAppr() As Boolean
        Get
            Return mbDiscTransAppr
        End Get
        Set(ByVal Value As Boolean)
            mbDiscTransAppr = Value
        End Set
    End Property

    Public Property WIPTaxDiscProrate() As Boolean
        Get
            Return mbWIPTaxDiscProrate
        End Get
        Set(ByVal Value As Boolean)
            mbWIPTaxDiscProrate = Value
        End Set
    End Property

    Public Sub SpreadChargesDiscAmt(ByRef colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal dSpreadAmt As Double)
        Dim dblChargeTotalAmts As Double
        Dim decDiscBucketPercent As Decimal
        Dim dblTotalDisc As Double
        Dim dblRunningTotal As Double
        Dim asChargeKeys As List(Of String)
        Dim sChargeKey As String
        Dim pChargeEntry As KeyValuePair(Of String, MITAREXCharge)
        Dim pBucketUpdateEntry As KeyValuePair(Of String, MITAREXCharge)
        Dim oCharge As MITAREXCharge

        Try
            'Grab the total amount for all charges
            For Each pChargeEntry In colCharges
                oCharge = pChargeEntry.Value
                dblChargeTotalAmts += oCharge.Amount
            Next pChargeEntry

            'Exit the subroutine if the discount amount is greater than the total charge amount
            If dblChargeTotalAmts < dSpreadAmt Then
                Exit Sub
            End If

            dblRunningTotal = dSpreadAmt
            dSpreadAmt = dSpreadAmt * -1

            For Each pBucketUpdateEntry In colCharges
                oCharge = pBucketUpdateEntry.Value
                decDiscBucketPercent = Format(oCharge.Amount / dblChargeTotalAmts, "000.000000")
                oCharge.DiscAmt = Format(dSpreadAmt * decDiscBucketPercent, "000000.00")
                dblTotalDisc = dblTotalDisc + oCharge.DiscAmt
                dblRunningTotal = dblRunningTotal + oCharge.DiscAmt
                If dblRunningTotal = 0 Then
                    Exit For
                End If
            Next pBucketUpdateEntry

            If dblTotalDisc <> dSpreadAmt Then
                asChargeKeys = New List(Of String)(colCharges.Keys)
                sChargeKey = asChargeKeys(colCharges.Count - 1)
                oCharge = colCharges.Item(sChargeKey)
                oCharge.DiscAmt = oCharge.DiscAmt + (dSpreadAmt - dblTotalDisc)
            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "SpreadChargesDiscAmt")
        End Try
    End Sub

    Public Function RemoveChargeDiscAdj(ByVal sEncID As String, ByVal sChargeID As String) As Boolean
        Return RemoveChargeDiscAdj(sEncID, sChargeID, Nothing)
    End Function

    Public Function RemoveChargeDiscAdj(ByVal sEncID As String, ByVal sChargeID As String, ByVal sTransID As String) As Boolean
        Dim ssql As MITAREXTransType = New MITAREXTransType
        Dim iRtn As Short
        Dim objCharge As MITAREXCharge
        Dim btransReturn As Boolean
        Dim asPatID(,) As String
        Dim iPatIDRows As Integer
        Dim iPatIDCount As Short
        Dim sEvent As String = String.Empty
        Dim oTrans As MITAREXTransType = New MITAREXTransType
        Dim sTransIdCheck(,) As String
        Dim sTransIdCount As Integer
        Dim sTransIdRows As Short
        Dim iChgCounttls As Integer
        Dim ioRows_tls As Integer
        Dim ioRows As Short
        Dim iOChgCount As Short

        If Len(sEncID) <= 0 Then Exit Function

        Dim COCS() As MITAREXTransTSType
        btransReturn = False
        asPatID = Nothing
        sEvent = "V"
        Try
            With ssql
                .Trans = "Select"
                .Columns = "pe.enc_status, a.acct_id,pe.person_id"
                .Table = "patient_encounter pe LEFT JOIN accounts a ON pe.guar_id = a.guar_id and pe.guar_type = a.guar_type and pe.practice_id = a.practice_id"
                .Where = ("where enc_id = '" & sEncID & "'")
            End With

            iRtn = gcMisc.Process(gcODBC.DBLoadArray(ssql, asPatID, iPatIDCount, iPatIDRows, Nothing))
            If iPatIDRows > 0 Then
                objCharge = New MITAREXCharge
                objCharge.Id = sChargeID
                objCharge.PracticeID = gcMisc.PracticeID
                If mbIsWipConversion Then
                    asPatID(1, 1) = "I"
                End If
                If mbWIPTaxDiscProrate Then
                    asPatID(1, 1) = "I"
                End If
                Select Case Trim$(asPatID(1, 1))
                    Case "I"

                        sTransID = objCharge.AutoAdjustmentID(True, sEncID, True)

                        With oTrans
                            .Init()
                            .Trans = "Select"
                            .Columns = "task_status,ta.task_id"
                            .Table = "task_mstr t join task_trans_approval_xref ta on t.task_id = ta.task_id and  t.practice_id = ta.practice_id  "
                            .Where = "where t.practice_id ='" & gcMisc.PracticeID & "' and person_id ='" & asPatID(3, 1) & "' and source_id = '" & sEncID & "'  and trans_id = '" & sTransID & "'  and task_source_type = 'JJ'"
                        End With
                        iRtn = gcMisc.Process(gcODBC.DBLoadArray(oTrans, sTransIdCheck, sTransIdRows, sTransIdCount, Nothing))
                        If sTransIdCount > 0 Then
                            If sTransIdCheck(1, 1) <> 2 And Len(sTransID) > 0 Then
                                ReDim COCS(1)
                                COCS(1) = New MITAREXTransTSType
                                If objCharge.DeleteAutoAdjustment(Nothing, Nothing, Nothing, True, sEncID, COCS, mbDiscTransAppr) Then btransReturn = True

                            ElseIf Len(sTransID) > 0 Then
                                ReDim COCS(1)
                                COCS(1) = New MITAREXTransTSType
                                If objCharge.DeleteAutoAdjustment(Nothing, Nothing, Nothing, True, sEncID, COCS, mbDiscTransAppr) Then btransReturn = True
                                btransReturn = True
                                mbAllowRecreateDiscAdjTask = False
                                msTaskId = sTransIdCheck(2, 1)

                            Else
                                btransReturn = True
                            End If
                        ElseIf mbIsWipConversion Or Not mbNoRecalcMode Then
                            If Len(sTransID) > 0 Then
                                ReDim COCS(1)
                                COCS(1) = New MITAREXTransTSType
                                If objCharge.DeleteAutoAdjustment(Nothing, Nothing, Nothing, True, sEncID, COCS, mbDiscTransAppr) Then btransReturn = True
                                btransReturn = True
                                mbAllowRecreateDiscAdjTask = False
                            Else
                                btransReturn = True
                            End If
                        Else
                            If Len(sTransID) > 0 Then
                                ReDim COCS(1)
                                COCS(1) = New MITAREXTransTSType
                                If objCharge.DeleteAutoAdjustment(Nothing, Nothing, Nothing, True, sEncID, COCS, mbDiscTransAppr) Then btransReturn = True
                            Else
                                btransReturn = True
                            End If
                        End If

                    Case Else

                        If sTransID = Nothing Then
                            sTransID = objCharge.AutoAdjustmentID(True, sEncID, True)
                        End If

                        If sTransID <> Nothing Then
                            Dim ochkdata(,) As String = Nothing
                            Dim oCheckpost As MITAREXTransType = New MITAREXTransType

                            If Not mbNoRecalcMode Then
                                mbAllowRecreateDiscAdjTask = False
                                Dim otaskTranst As MITAREXTransType = New MITAREXTransType
                                Dim aotaskjob(,) As String = Nothing

                                With otaskTranst
                                    .Init()
                                    .Trans = "Select"
                                    .Columns = " top 1 ta.task_id"
                                    .Table = "task_mstr t join task_trans_approval_xref ta on t.task_id = ta.task_id and  t.practice_id = ta.practice_id  "
                                    .Where = "where t.practice_id ='" & gcMisc.PracticeID & "' and person_id ='" & asPatID(3, 1) & "' and source_id = '" & sEncID & "' and task_source_type = 'JJ' and task_status=2  order by ta.create_timestamp desc "
                                End With
                                iRtn = gcMisc.Process(gcODBC.DBLoadArray(otaskTranst, aotaskjob, ioRows, ioRows_tls, Nothing))
                                If ioRows_tls > 0 Then
                                    btransReturn = True
                                    msTaskId = aotaskjob(1, 1)
                                End If
                            End If
                            With oCheckpost
                                .Init()
                                .Trans = "Select"
                                .Columns = "post_ind"
                                .Table = "transactions"
                                .Where = "where trans_id = '" & sTransID & "' and post_ind = 'Y'"
                            End With
                            iRtn = gcMisc.Process(gcODBC.DBLoadArray(oCheckpost, ochkdata, iOChgCount, iChgCounttls, Nothing))
                            If iChgCounttls = 0 Then
                                ReDim COCS(1)
                                COCS(1) = New MITAREXTransTSType
                                If objCharge.DeleteAutoAdjustment(Nothing, Nothing, Nothing, True, sEncID, COCS, True) Then btransReturn = True
                            Else
                                If BizReverseTransaction(Trim(asPatID(2, 1)), sEncID, sEvent, sTransID, True, True, Nothing, True, True, False) Then
                                    btransReturn = True
                                    UpdateTransDiscReverseInd(sTransID)
                                End If
                            End If
                        End If

                End Select

            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "RemoveChargeDiscAdj")
        Finally
            objCharge = Nothing
        End Try

        Return btransReturn
    End Function

    Public Overloads Sub ReplenishWIPChargeTaxDiscBucket(ByVal sChargeId As String, ByVal sChargeAmt As String, ByVal iCob As Integer, ByRef objDiscTrans() As MITAREXTransTSType)
        Dim objCommitSql() As MITAREXTransTSType
        Dim asSqlChgTaxData(,) As String
        Dim asSqlChgData(,) As String
        Dim objChargeTax As MITAREXTransType = New MITAREXTransType
        Dim iChgTaxRows As Integer
        Dim iChgTaxCount As Short
        Dim sChgTaxCommitSql As String
        Dim aChgTaxValues(0) As Object
        Dim iChgCount As Short
        Dim dTmpPatAmt As Decimal
        Dim dTmpCob1Amt As Decimal
        Dim dTmpCob2Amt As Decimal
        Dim dTmpCob3Amt As Decimal
        Dim iRtn As Short
        Dim iChgTaxTxRows As Integer
        Dim iCount As Integer
        Dim dblChargeAmt As Double
        Dim decChargeDiscAmt As Decimal
        ReDim asSqlChgTaxData(0, 0)
        ReDim asSqlChgData(0, 0)
        iCount = 0
        Try
            With objChargeTax
                .Trans = "Select "
                .Columns = "c.charge_id, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt, c.amt "
                .Table = "charges c "
                .Where = "where c.parent_tax_link_id = '" & sChargeId & "'"
            End With

            iRtn = gcMisc.Process(gcODBC.DBLoadArray(objChargeTax, asSqlChgTaxData, iChgTaxCount, iChgTaxRows, Nothing))
            If iChgTaxRows > 0 Then
                For i As Integer = 1 To iChgTaxRows
                    dTmpCob1Amt = asSqlChgTaxData(2, i)
                    dTmpCob2Amt = asSqlChgTaxData(3, i)
                    dTmpCob3Amt = asSqlChgTaxData(4, i)
                    dTmpPatAmt = asSqlChgTaxData(5, i)
                    decChargeDiscAmt = asSqlChgTaxData(6, i)
                    With objChargeTax
                        .Trans = "Select "
                        .Columns = "charge_amt "
                        .Table = "tax_rate_log "
                        .Where = "where charge_id = '" & asSqlChgTaxData(1, i) & "'"
                    End With
                    iRtn = gcMisc.Process(gcODBC.DBLoadArray(objChargeTax, asSqlChgData, iChgCount, iChgTaxTxRows, Nothing))
                    If iChgTaxTxRows > 0 Then
                        dblChargeAmt = Convert.ToDouble(asSqlChgData(1, 1))
                        decChargeDiscAmt = dblChargeAmt - decChargeDiscAmt
                        If iCob = 0 And dTmpCob1Amt <> 0 And dTmpPatAmt = 0 Then
                            iCob = 1
                        End If

                        If iCob = 1 And dTmpCob1Amt = 0 And dTmpPatAmt <> 0 Then
                            iCob = 0
                        End If

                        If iCob = 1 And asSqlChgTaxData(2, i) <> 0 Then
                            dTmpCob1Amt = dTmpCob1Amt + decChargeDiscAmt
                        ElseIf iCob = 2 And dTmpCob2Amt <> 0 Then
                            dTmpCob2Amt = dTmpCob2Amt + decChargeDiscAmt
                        ElseIf iCob = 3 And dTmpCob3Amt <> 0 Then
                            dTmpCob3Amt = dTmpCob3Amt + decChargeDiscAmt
                        Else
                            dTmpPatAmt = dTmpPatAmt + decChargeDiscAmt
                        End If

                        objCommitSql = Nothing
                        ReDim objCommitSql(1)
                        objCommitSql(1) = New MITAREXTransTSType
                        sChgTaxCommitSql = "UPDATE charges SET amt = '" & dblChargeAmt & "', pat_amt = '" & dTmpPatAmt & "', cob1_amt = '" & dTmpCob1Amt & "', cob2_amt = '" & dTmpCob2Amt & "', cob3_amt = '" & dTmpCob3Amt & "' WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & asSqlChgTaxData(1, i) & "'"
                        objCommitSql(1).Sql = sChgTaxCommitSql

                        If Not objDiscTrans Is Nothing AndAlso UBound(objDiscTrans, 1) > 0 Then
                            iCount = UBound(objDiscTrans, 1)
                            iCount = iCount + 1
                            ReDim Preserve objDiscTrans(iCount)
                            objDiscTrans(iCount) = New MITAREXTransTSType
                            objDiscTrans(iCount).Sql = objCommitSql(1).Sql
                        Else
                            iRtn = gcMisc.Process(gcODBC.DBExecManyTS(objCommitSql, False, False))
                        End If
                    End If
                Next i
            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "ReplenishWIPChargeTaxDiscBucket")
        End Try
    End Sub

    Public Overloads Sub ReplenishWIPChargeTaxDiscBucket(ByVal sChargeId As String, ByVal sChargeAmt As String)
        ReplenishWIPChargeTaxDiscBucket(sChargeId, sChargeAmt, 1, Nothing)
    End Sub

    Public Overloads Sub ReplenishWIPChargeTaxDiscBucket(ByVal sChargeId As String, ByVal sChargeAmt As String, ByRef objDiscTrans() As MITAREXTransTSType)
        ReplenishWIPChargeTaxDiscBucket(sChargeId, sChargeAmt, 1, objDiscTrans)
    End Sub

    Private Sub UpdateTransDiscReverseInd(ByVal sTransID As String)
        Dim objCommitSql() As MITAREXTransTSType
        Dim iRtn As Short

        If Len(sTransID) <= 0 Then Exit Sub

        Try

            objCommitSql = Nothing
            ReDim objCommitSql(1)
            objCommitSql(1) = New MITAREXTransTSType
            Dim sSqlAdjusStmt As String = "UPDATE transactions SET disc_reversal_ind = 'Y' WHERE practice_id = '" & gcMisc.PracticeID & "' AND trans_id = '" & sTransID & "'"
            objCommitSql(1).Sql = sSqlAdjusStmt
            iRtn = gcMisc.Process(gcODBC.DBExecManyTS(objCommitSql, False, False))

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "UpdateTransDiscReverseInd")
        End Try
    End Sub

    Public Function CreateChargesDiscTrans(ByVal colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sPayerID As String, ByVal sInsuredPersonID As String, ByVal sPersonPayerID As String,
                   ByVal sTotalDiscountAmt As String, ByVal sDiscSpreadType As TransDiscSpreadTypeConstants,
                   ByVal sTranCodeID As String, ByVal sTranSourceType As String,
                   ByVal sTranPercent As String, ByVal sEncStatusCd As String,
                   ByRef sTransID As String, ByVal sDiscLevel As TransDiscLevelConstants, ByVal sPersonID As String, ByVal sOriginalDiscountAmt As String) As String

        Return CreateChargesDiscTrans(colCharges, sPayerID, sInsuredPersonID, sPersonPayerID, sTotalDiscountAmt,
                   sDiscSpreadType, sTranCodeID, sTranSourceType,
                   sTranPercent, sEncStatusCd, sTransID, sDiscLevel, sPersonID, False, sOriginalDiscountAmt)
    End Function


    Public Function CreateChargesDiscTrans(ByVal colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sPayerID As String, ByVal sInsuredPersonID As String, ByVal sPersonPayerID As String,
                   ByVal sTotalDiscountAmt As String, ByVal sDiscSpreadType As TransDiscSpreadTypeConstants,
                   ByVal sTranCodeID As String, ByVal sTranSourceType As String,
                   ByVal sTranPercent As String, ByVal sEncStatusCd As String,
                   ByRef sTransID As String, ByVal sDiscLevel As TransDiscLevelConstants, ByVal sPersonID As String, ByVal bSilent As Boolean, ByVal sOriginalDiscountAmt As String) As String

        Dim iRtn As MITAREXBusinessEnums.ReturnCodeConstants
        Dim objCharge As MITAREXCharge
        Dim colMTDTrans As Microsoft.VisualBasic.Collection
        Dim asMTDTrans As List(Of String)
        Dim sMTDTrans As String
        Dim bFirstPass As Boolean
        Dim oDiscTransTS() As MITAREXTransTSType
        Dim OTaskTS() As MITAREXTransTSType
        Dim sDisc_BatchSql As String = String.Empty
        Dim sDisc_BatchSql_payer As String = String.Empty
        Dim sTransSourceType As String = String.Empty
        Dim sDStamp_Patient As String = String.Empty
        Dim sTransSpreadType As String = String.Empty
        Dim sTransSpreadPercent As String = String.Empty
        Dim sSql_cg As String = String.Empty
        Dim sSql_rev As String = String.Empty
        Dim sdiscamt As String = String.Empty
        Dim dTotalDiscAmt As Decimal = Nothing
        Dim bStartMTDTransApp As Boolean = False
        Dim dblChargeBilledAmt As Double
        Dim sDiscSpreadRefreshType As String
        Dim bTaskApprovalcheck As Boolean
        Dim btaskhold As Boolean
        Dim oTaskAction As MITAREXTaskAction
        Dim odisctranApproval As MITAREXTransApproval
        Dim sDischTranTaskID As String
        Dim osinglechargeInit As MITAREXCharge

        Try

            sTransSpreadType = CInt(sDiscSpreadType)
            sTransSpreadPercent = sTranPercent

            colMTDTrans = New Microsoft.VisualBasic.Collection
            asMTDTrans = New List(Of String)
            Dim colsingleCharges As Dictionary(Of String, MITAREXCharge) = New Dictionary(Of String, MITAREXCharge)
            ReDim oDiscTransTS((colCharges.Count + 1) * 2 + 2)

            If (colCharges Is Nothing) Or colCharges.Count = 0 Then
                Exit Try
            End If
            If sTotalDiscountAmt = 0 Then
                Exit Try
            End If
            oDiscTransTS(1) = New MITAREXTransTSType
            oDiscTransTS(2) = New MITAREXTransTSType
            oDiscTransTS(3) = New MITAREXTransTSType
            oDiscTransTS(4) = New MITAREXTransTSType

            For Each osinglechargeInit In colCharges.Values
                CalculateDiscTaxes(osinglechargeInit)
            Next
            dTotalDiscAmt = 0

            For Each pChargeEntry As KeyValuePair(Of String, MITAREXCharge) In colCharges

                If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem Then
                    sTotalDiscountAmt = pChargeEntry.Value.DiscAmt
                End If

                If Not pChargeEntry.Value.DiscAmt Is Nothing AndAlso pChargeEntry.Value.DiscAmt <> 0 Then

                    objCharge = pChargeEntry.Value

                    If Not bFirstPass Then
                        sDisc_BatchSql = Nothing
                        sDisc_BatchSql_payer = Nothing
                        BizAutoAdjCreateBatch("ADIS", sDisc_BatchSql, sDisc_BatchSql_payer, "Auto Discount Batch")
                        oDiscTransTS(1).Sql = sDisc_BatchSql
                        oDiscTransTS(2).Sql = sDisc_BatchSql_payer
                        bFirstPass = True
                    Else
                        oDiscTransTS(1).Sql = Nothing
                        oDiscTransTS(2).Sql = Nothing
                    End If

                    sSql_cg = Nothing
                    sSql_rev = Nothing
                    sDiscSpreadRefreshType = objCharge.DiscpreadType
                    sDiscAmt = objCharge.DiscAmt
                    If sDiscSpreadRefreshType <> Nothing Then
                        sDiscSpreadType = sDiscSpreadRefreshType
                        sTranPercent = Nothing
                    Else
                        sDiscSpreadType = sTransSpreadType
                        If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem And sDiscSpreadRefreshType <> Nothing Then
                            sTranPercent = Nothing
                        ElseIf objCharge.DiscPercent <> Nothing Then
                            sTranPercent = objCharge.DiscPercent
                        Else
                            sTranPercent = Nothing
                        End If
                    End If
                    If mbIsWipConversion Then
                        sDStamp_Patient = gcODBC.DBFormat(GetPracClosingDate("mm/dd/yyyy"), TransTypeFormat.DateType, False)
                        sTransSourceType = Nothing
                    Else
                        Select Case sEncStatusCd
                            Case "I"
                                sDStamp_Patient = Nothing
                                sTransSourceType = Nothing
                            Case Else
                                sDStamp_Patient = gcODBC.DBFormat(GetPracClosingDate("mm/dd/yyyy"), TransTypeFormat.DateType, False)
                                sTransSourceType = Nothing
                        End Select
                    End If
                    If Not bStartMTDTransApp Then
                        sTotalDiscountAmt = SumChargesTaxesDiscAmt(colCharges, IIf(sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem, pChargeEntry.Value.Id, Nothing), sEncStatusCd = "I")
                        dblChargeBilledAmt = SumChargesBilledAmt(colCharges, IIf(sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem, pChargeEntry.Value.Id, Nothing), sEncStatusCd = "I")

                        If sDiscLevel <> TransDiscLevelConstants.mmTransDiscLevelLineItem Then
                            bStartMTDTransApp = True
                        End If
                    End If
                    If objCharge.PersonID = Nothing Then
                        objCharge.PersonID = sPersonID
                    End If
                    If sEncStatusCd = "I" And Not mbIsWipConversion Then
                        sDStamp_Patient = Nothing
                        sTransSourceType = Nothing
                    End If
                    If sPayerID = "SELF" Then
                        sInsuredPersonID = objCharge.PersonID
                    End If

                    BizAutoAdjCreateSQL(sSql_cg, sSql_rev, sDiscAmt, objCharge.Parent.EncounterID, "V", objCharge.PersonID, objCharge.Id, sPayerID, sInsuredPersonID, sTranCodeID, CStr(dblChargeBilledAmt), "",
                                       sDStamp_Patient, sTransSourceType, sPersonPayerID, "ADIS", "Auto Discount Batch", sTransID, sTotalDiscountAmt, sDiscSpreadType, objCharge.DiscPercent, sTranPercent, objCharge.Status, sDiscLevel)

                    If Len(sSql_cg) = 0 And Len(sTransID) = 0 Then
                        Exit For
                    End If
                    If Not sSql_cg Is Nothing Then
                        If Not colMTDTrans.Contains(sTransID) Then
                            asMTDTrans.Add(sTransID)
                            colMTDTrans.Add(New Generic.List(Of MITAREXCharge), sTransID)
                        End If
                    End If

                    If Not sSql_rev Is Nothing Then
                        colMTDTrans.Item(sTransID).Add(objCharge)
                    End If

                    oDiscTransTS(3).Sql = sSql_cg
                    oDiscTransTS(4).Sql = sSql_rev

                    iRtn = gcMisc.Process(gcODBC.DBExecManyTS(oDiscTransTS, False, False))
                    If iRtn <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeActionInitiated Then
                        Select Case sEncStatusCd
                            Case "I"
                                RecalcWIPTaxChargeAmt(objCharge.ChargeTaxes)
                            Case Else
                                CreateChargeTaxesDiscTrans(objCharge, sPayerID, sInsuredPersonID, sPersonPayerID, sTotalDiscountAmt, sDiscSpreadType, sTranCodeID, sTranSourceType, sTranPercent, sEncStatusCd, sTransID)
                        End Select
                    End If
                End If
                If sDiscAmt.Length = 0 Then
                    sDiscAmt = "0"
                End If
                dTotalDiscAmt = dTotalDiscAmt + Convert.ToDecimal(sDiscAmt)
                sDiscAmt = String.Empty

            Next pChargeEntry


            btaskhold = False
            sdiscamt = Nothing
            If (Convert.ToDecimal(sOriginalDiscountAmt) <= Convert.ToDecimal(sTotalDiscountAmt) And Not mbAllowRecreateDiscAdjTask) And sEncStatusCd = "I" Or (Convert.ToDecimal(sOriginalDiscountAmt) <= (dTotalDiscAmt * -1) And Not mbAllowRecreateDiscAdjTask) Then
                Try
                    ReDim OTaskTS(1)

                    OTaskTS(1) = New MITAREXTransTSType
                    If msTaskId <> Nothing Then
                        sdiscamt = "UPDATE task_trans_approval_xref " & " SET trans_id = '" & sTransID & "' " & "WHERE practice_id = '" & gcMisc.PracticeID & "' " & "AND  source_id = '" & objCharge.Parent.EncounterID & "' " & " AND  task_id = '" & msTaskId & "' "
                    End If

                    OTaskTS(1).Sql = sdiscamt
                    iRtn = gcMisc.Process(gcODBC.DBExecManyTS(OTaskTS, False, False))
                Catch ex As Exception
                    gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CreateChargesDiscTrans")
                End Try

                For Each sMTDTrans In asMTDTrans
                    BuildRecalcChargesList(colMTDTrans, sMTDTrans, colsingleCharges, sEncStatusCd)
                Next sMTDTrans
            Else
                For Each sDischTranTaskID In asMTDTrans
                    oTaskAction = New MITAREXTaskAction(gcMisc, gcODBC)
                    bTaskApprovalcheck = oTaskAction.CheckTransactionApproval(sDischTranTaskID, 4, False, False)
                    If bTaskApprovalcheck = True Then
                        odisctranApproval = New MITAREXTransApproval
                        odisctranApproval.LoadSingleTransApprovalTask(sDischTranTaskID)
                        If odisctranApproval.HoldBatch Then
                            btaskhold = odisctranApproval.CreateTransApprovalHoldBatch(sTotalDiscountAmt, Nothing, False)
                            If btaskhold Then
                                odisctranApproval.CarveOutTransforApproval(sDischTranTaskID, True, False, "", "", "", "")
                            End If
                        Else
                            BuildRecalcChargesList(colMTDTrans, sDischTranTaskID, colsingleCharges, sEncStatusCd)
                        End If
                    Else
                        BuildRecalcChargesList(colMTDTrans, sDischTranTaskID, colsingleCharges, sEncStatusCd)
                    End If
                Next
            End If
            RecalcChargeBucket(colsingleCharges, sTranSourceType, False)

            If btaskhold Then
                gcMisc.ShowMessageBox("The discount transaction requires approval and will be automatically carved out to separate batch and placed on hold.", MsgBoxStyle.Information, "")
            End If
            If iRtn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess AndAlso Not bSilent Then
                gcMisc.ShowMessageBox("Discount adjustments applied successfully", MsgBoxStyle.Information, "Patient Discount")
            End If
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CreateChargesDiscTrans")
        End Try

        Return sTransID
    End Function

    Public Function VerifyWIPTaxDiscountCharge(ByVal msEncounterID As String, ByVal msEncStatusCode As String) As Boolean
        Dim sTaxDiscountDataSQL As MITAREXTransType = New MITAREXTransType
        Dim sTaxDiscountData(,) As String
        Dim sChargeDataSQL As MITAREXTransType = New MITAREXTransType
        Dim sChargeData(,) As String
        Dim iRtn As Short
        Dim iRtn2 As Short
        Dim iTaxDiscountRows As Integer
        Dim iTaxDiscountCount As Short
        Dim iChargeRows As Integer
        Dim iChargeCount As Short
        Dim bSCAlerts As Boolean = False
        ReDim sTaxDiscountData(0, 0)
        ReDim sChargeData(0, 0)

        If msEncStatusCode = "I" Then Exit Function

        If Not CBool(gcODBC.GetPracticePref(PreferenceKeyID.PatientTaxTransfer, False)) Then Exit Function

        With sTaxDiscountDataSQL
            .Trans = "Select "
            .Columns = "count(1) "
            .Table = "financial_trans_result "
            .Where = "where code = 'AG' AND source_id = '" & msEncounterID & "'"
        End With

        iRtn = gcMisc.Process(gcODBC.DBLoadArray(sTaxDiscountDataSQL, sTaxDiscountData, iTaxDiscountCount, iTaxDiscountRows, Nothing))
        If iRtn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
            If sTaxDiscountData(1, 1) > 0 Then
                With sChargeDataSQL
                    .Trans = "Select "
                    .Columns = "count(1) "
                    .Table = "charges c, trans_detail td, transactions tr "
                    .Where = "where c.practice_id = '" & gcMisc.PracticeID & "' and c.charge_id = td.charge_id and td.trans_id = tr.trans_id and not c.parent_tax_link_id is null and tr.post_ind = 'Y' and batch_nbr = 'ADIS' and c.source_id = '" & msEncounterID & "'"
                End With
                iRtn2 = gcMisc.Process(gcODBC.DBLoadArray(sChargeDataSQL, sChargeData, iChargeCount, iChargeRows, Nothing))

                If iRtn2 = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess Then
                    If sChargeData(1, 1) > 0 Then
                        bSCAlerts = False
                    Else
                        bSCAlerts = True
                    End If
                End If
            End If
        End If
        Return bSCAlerts

    End Function

    Public Function CreateTaxChargesDiscTrans(ByVal colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sPayerID As String, ByVal sInsuredPersonID As String, ByVal sPersonPayerID As String,
                   ByVal sTotalDiscountAmt As String, ByVal sDiscSpreadType As TransDiscSpreadTypeConstants,
                   ByVal sTranCodeID As String, ByVal sTranSourceType As String,
                   ByVal sTranPercent As String, ByVal sEncStatusCd As String,
                   ByRef sTransID As String, ByVal sDiscLevel As TransDiscLevelConstants, ByVal sPersonID As String, ByVal bSilent As Boolean) As String

        Dim iRtn As MITAREXBusinessEnums.ReturnCodeConstants
        Dim objCharge As MITAREXCharge
        Dim colMTDTrans As Microsoft.VisualBasic.Collection
        Dim asMTDTrans As List(Of String)
        Dim bFirstPass As Boolean
        Dim oDiscTransTS() As MITAREXTransTSType
        Dim sDisc_BatchSql As String = String.Empty
        Dim sDisc_BatchSql_payer As String = String.Empty
        Dim sTransSourceType As String = String.Empty
        Dim sDStamp_Patient As String = String.Empty
        Dim sTransSpreadType As String = String.Empty
        Dim sTransSpreadPercent As String = String.Empty
        Dim sSql_cg As String = String.Empty
        Dim sSql_rev As String = String.Empty
        Dim dTotalDiscAmt As Double
        Dim sDiscAmt As String = String.Empty
        Dim sDiscSpreadRefreshType As String
        Dim bTaskApprovalcheck As Boolean
        Dim btaskhold As Boolean
        Dim oTaskAction As MITAREXTaskAction
        Dim odisctranApproval As MITAREXTransApproval
        Dim sDischTranTaskID As String

        Try

            sTransSpreadType = CInt(sDiscSpreadType)
            sTransSpreadPercent = sTranPercent

            colMTDTrans = New Microsoft.VisualBasic.Collection
            asMTDTrans = New List(Of String)
            Dim colsingleCharges As Dictionary(Of String, MITAREXCharge) = New Dictionary(Of String, MITAREXCharge)
            ReDim oDiscTransTS((colCharges.Count + 1) * 2 + 2)

            If (colCharges Is Nothing) Or colCharges.Count = 0 Then
                Exit Try
            End If
            oDiscTransTS(1) = New MITAREXTransTSType
            oDiscTransTS(2) = New MITAREXTransTSType
            oDiscTransTS(3) = New MITAREXTransTSType
            oDiscTransTS(4) = New MITAREXTransTSType

            dTotalDiscAmt = 0
            For Each pChargeEntry As KeyValuePair(Of String, MITAREXCharge) In colCharges
                dTotalDiscAmt = CalculateWIPDiscTaxes(pChargeEntry.Value)
                sTotalDiscountAmt = Convert.ToString(dTotalDiscAmt)

                If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem Then
                    sTotalDiscountAmt = pChargeEntry.Value.DiscAmt
                End If

                objCharge = pChargeEntry.Value

                If Not bFirstPass Then
                    sDisc_BatchSql = Nothing
                    sDisc_BatchSql_payer = Nothing
                    BizAutoAdjCreateBatch("ADIS", sDisc_BatchSql, sDisc_BatchSql_payer, "Auto Discount Batch")
                    oDiscTransTS(1).Sql = sDisc_BatchSql
                    oDiscTransTS(2).Sql = sDisc_BatchSql_payer
                    bFirstPass = True
                Else
                    oDiscTransTS(1).Sql = Nothing
                    oDiscTransTS(2).Sql = Nothing
                End If

                sSql_cg = Nothing
                sSql_rev = Nothing
                sDiscSpreadRefreshType = objCharge.DiscpreadType
                sDiscAmt = objCharge.DiscAmt
                If sDiscSpreadRefreshType <> Nothing Then
                    sDiscSpreadType = sDiscSpreadRefreshType
                    sTranPercent = Nothing
                Else
                    sDiscSpreadType = sTransSpreadType
                    If sDiscLevel = TransDiscLevelConstants.mmTransDiscLevelLineItem And sDiscSpreadRefreshType <> Nothing Then
                        sTranPercent = Nothing
                    ElseIf objCharge.DiscPercent <> Nothing Then
                        sTranPercent = objCharge.DiscPercent
                    Else
                        sTranPercent = Nothing
                    End If
                End If

                If mbIsWipConversion Then
                    sDStamp_Patient = gcODBC.DBFormat(GetPracClosingDate("mm/dd/yyyy"), TransTypeFormat.DateType, False)
                    sTransSourceType = Nothing
                Else
                    Select Case sEncStatusCd
                        Case "I"
                            sDStamp_Patient = Nothing
                            sTransSourceType = Nothing
                        Case Else
                            sDStamp_Patient = gcODBC.DBFormat(GetPracClosingDate("mm/dd/yyyy"), TransTypeFormat.DateType, False)
                            sTransSourceType = Nothing
                    End Select
                End If

                If objCharge.PersonID = Nothing Then
                    objCharge.PersonID = sPersonID
                End If
                If sEncStatusCd = "I" And Not mbIsWipConversion Then
                    sDStamp_Patient = Nothing
                    sTransSourceType = Nothing
                End If

                If sPayerID = "SELF" Then
                    sInsuredPersonID = objCharge.PersonID
                End If

                BizAutoAdjCreateSQL(sSql_cg, sSql_rev, sDiscAmt, objCharge.Parent.EncounterID, "V", objCharge.PersonID, objCharge.Id, sPayerID, sInsuredPersonID, sTranCodeID, CStr(pChargeEntry.Value.Amount), "",
                                   sDStamp_Patient, sTransSourceType, sPersonPayerID, "ADIS", "Auto Discount Batch", sTransID, sTotalDiscountAmt, sDiscSpreadType, objCharge.DiscPercent, sTranPercent, objCharge.Status, sDiscLevel)


                If Len(sSql_cg) = 0 And Len(sTransID) = 0 Then
                    Exit For
                End If
                If Not sSql_cg Is Nothing Then

                    If Not colMTDTrans.Contains(sTransID) Then
                        asMTDTrans.Add(sTransID)
                        colMTDTrans.Add(New Generic.List(Of MITAREXCharge), sTransID)
                    End If
                End If

                If Not sSql_rev Is Nothing Then
                    colMTDTrans.Item(sTransID).Add(objCharge)
                End If

                oDiscTransTS(3).Sql = sSql_cg
                oDiscTransTS(4).Sql = sSql_rev

                iRtn = gcMisc.Process(gcODBC.DBExecManyTS(oDiscTransTS, False, False))
                If iRtn <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeActionInitiated Then
                    Select Case sEncStatusCd
                        Case "I"
                            RecalcWIPTaxChargeAmt(objCharge.ChargeTaxes)
                        Case Else
                            CreateChargeTaxesDiscTrans(objCharge, sPayerID, sInsuredPersonID, sPersonPayerID, sTotalDiscountAmt, sDiscSpreadType, sTranCodeID, sTranSourceType, sTranPercent, sEncStatusCd, sTransID)
                    End Select
                End If
            Next pChargeEntry


            btaskhold = False
            For Each sDischTranTaskID In asMTDTrans
                oTaskAction = New MITAREXTaskAction(gcMisc, gcODBC)
                bTaskApprovalcheck = oTaskAction.CheckTransactionApproval(sDischTranTaskID, 4, False, False)
                If bTaskApprovalcheck = True Then
                    odisctranApproval = New MITAREXTransApproval
                    odisctranApproval.LoadSingleTransApprovalTask(sDischTranTaskID)
                    If odisctranApproval.HoldBatch Then
                        btaskhold = odisctranApproval.CreateTransApprovalHoldBatch(sTotalDiscountAmt, Nothing, False)
                        If btaskhold Then
                            odisctranApproval.CarveOutTransforApproval(sDischTranTaskID, True, False, "", "", "", "")
                        End If
                    Else
                        BuildRecalcChargesList(colMTDTrans, sDischTranTaskID, colsingleCharges, sEncStatusCd)
                    End If
                Else
                    BuildRecalcChargesList(colMTDTrans, sDischTranTaskID, colsingleCharges, sEncStatusCd)
                End If
            Next
            RecalcChargeBucket(colCharges, sTranSourceType, True)

            If btaskhold Then
                gcMisc.ShowMessageBox("The discount transaction requires approval and will be automatically carved out to separate batch and placed on hold.", MsgBoxStyle.Information, "")
            End If
            If iRtn = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess AndAlso Not bSilent Then
                gcMisc.ShowMessageBox("Discount adjustments applied successfully", MsgBoxStyle.Information, "Patient Discount")
            End If
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CreateChargesDiscTrans")
        End Try

        Return sTransID
    End Function

    Private Function SumChargesTaxesDiscAmt(ByVal colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sChargeID As String, ByVal bIsWIP As Boolean) As Double
        Dim pCharge As KeyValuePair(Of String, MITAREXCharge)
        Dim pChargeTax As KeyValuePair(Of String, MITAREXCharge)
        Dim dChargeTaxTotal As Double
        Dim dChargesDiscTotal As Double
        Dim dChargesAmt As Double

        Try
            For Each pCharge In colCharges
                dChargeTaxTotal = 0
                If pCharge.Value.Id = sChargeID Or sChargeID = Nothing Then
                    If Not bIsWIP Then
                        For Each pChargeTax In pCharge.Value.ChargeTaxes
                            dChargeTaxTotal += Math.Round(Convert.ToDecimal(pChargeTax.Value.DiscAmt), 2, MidpointRounding.AwayFromZero)
                        Next pChargeTax
                    End If
                    dChargesDiscTotal += dChargeTaxTotal + Math.Round(Convert.ToDecimal(pCharge.Value.DiscAmt), 2, MidpointRounding.AwayFromZero)
                End If
            Next pCharge
            dChargesAmt = dChargesDiscTotal
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "SumChargesTaxesDiscAmt")
        End Try

        Return dChargesAmt
    End Function

    Private Function SumChargesBilledAmt(ByVal colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sChargeID As String, ByVal bIsWIP As Boolean) As Double
        Dim pCharge As KeyValuePair(Of String, MITAREXCharge)
        Dim pChargeTax As KeyValuePair(Of String, MITAREXCharge)
        Dim dChargeTaxTotal As Double
        Dim dChargesTotal As Double
        Dim dChargesBilledAmt As Double

        Try
            For Each pCharge In colCharges
                dChargeTaxTotal = 0
                If pCharge.Value.Id = sChargeID Or sChargeID = Nothing Then
                    If Not bIsWIP Then
                        For Each pChargeTax In pCharge.Value.ChargeTaxes
                            dChargeTaxTotal += Math.Round(Convert.ToDecimal(pChargeTax.Value.Amount), 2, MidpointRounding.AwayFromZero)
                        Next pChargeTax
                    End If
                    dChargesTotal += dChargeTaxTotal + Math.Round(Convert.ToDecimal(pCharge.Value.Amount), 2, MidpointRounding.AwayFromZero)
                End If
            Next pCharge
            dChargesBilledAmt = dChargesTotal
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "SumChargesBilledAmt")
        End Try

        Return dChargesBilledAmt
    End Function

    Private Function CreateChargeTaxesDiscTrans(ByVal objCharge As MITAREXCharge, ByVal sPayerID As String, ByVal sInsuredPersonID As String, ByVal sPersonPayerID As String,
                   ByVal sTotalDiscountAmt As String, ByVal sDiscSpreadType As TransDiscSpreadTypeConstants,
                   ByVal sTranCodeID As String, ByVal sTranSourceType As String,
                   ByVal sTranPercent As String, ByVal sEncStatusCd As String,
                   ByVal sTransID As String) As Boolean

        Dim iRtn As MITAREXBusinessEnums.ReturnCodeConstants
        Dim pKeyValuePair_charge As KeyValuePair(Of String, MITAREXCharge)
        Dim oDiscTransTS_tax() As MITAREXTransTSType
        Dim sDStamp_Patient As String = String.Empty
        Dim sTransSourceType As String = String.Empty
        Dim sSqlSqltax As String = String.Empty


        Try
            CreateChargeTaxesDiscTrans = False

            ReDim oDiscTransTS_tax((objCharge.ChargeTaxes.Count + 1) * 2)

            If (objCharge.ChargeTaxes Is Nothing) Or objCharge.ChargeTaxes.Count = 0 Then
                Exit Function
            End If

            If Len(sTransID) <= 0 Then
                Exit Function
            End If

            For Each pKeyValuePair_charge In objCharge.ChargeTaxes
                If pKeyValuePair_charge.Value.DiscAmt <> 0 Then
                    sSqlSqltax = Nothing
                    oDiscTransTS_tax(1) = New MITAREXTransTSType
                    Select Case sEncStatusCd
                        Case "I"
                            sDStamp_Patient = Nothing
                            sTransSourceType = Nothing

                        Case Else
                            sDStamp_Patient = gcODBC.DBFormat(GetPracClosingDate("mm/dd/yyyy"), TransTypeFormat.DateType, False)
                            sTransSourceType = Nothing
                    End Select

                    BizAutoAdjCreateSQL(Nothing, sSqlSqltax, pKeyValuePair_charge.Value.DiscAmt, objCharge.Parent.EncounterID, "V", objCharge.PersonID, pKeyValuePair_charge.Value.Id, sPayerID, sInsuredPersonID, sTranCodeID,
                                         CStr(pKeyValuePair_charge.Value.Amount), "", sDStamp_Patient, sTransSourceType, sPersonPayerID, "ADIS", "Auto Discount Batch", sTransID, pKeyValuePair_charge.Value.DiscAmt, TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodNone, "", "", objCharge.Status, TransDiscLevelConstants.mmTransDiscLevelNone)
                    oDiscTransTS_tax(1).Sql = sSqlSqltax
                    iRtn = gcMisc.Process(gcODBC.DBExecManyTS(oDiscTransTS_tax, False, False))
                End If
            Next pKeyValuePair_charge

            CreateChargeTaxesDiscTrans = (iRtn <> MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeActionInitiated)

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CreateChargeTaxesDiscTrans")
        End Try
    End Function

    Public Sub RecalcWIPTaxChargeAmt(ByVal colChargeTaxes As Generic.Dictionary(Of String, MITAREXCharge))
        Dim objChargeTS() As MITAREXTransTSType
        Dim dChargeAmt As Double
        Dim iRtn As Short
        Dim objCharge As MITAREXCharge
        Dim pKeyValuePairTax As KeyValuePair(Of String, MITAREXCharge)
        Dim sChargeAmt As String
        Dim sInsuredColAmt As String

        Try
            For Each pKeyValuePairTax In colChargeTaxes
                sInsuredColAmt = String.Empty
                objCharge = pKeyValuePairTax.Value
                dChargeAmt = objCharge.Amount + objCharge.DiscAmt
                ReDim objChargeTS(1)
                objChargeTS(1) = New MITAREXTransTSType

                If Decimal.Compare(pKeyValuePairTax.Value.COB1Amount, 0) > 0 Then
                    sInsuredColAmt = ", cob1_amt = " & CStr(dChargeAmt)
                ElseIf Decimal.Compare(pKeyValuePairTax.Value.PatientAmount, 0) > 0 Then
                    sInsuredColAmt = ", pat_amt = " & CStr(dChargeAmt)
                End If

                sChargeAmt = "UPDATE charges SET amt = " & CStr(dChargeAmt) & sInsuredColAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & objCharge.Id & "'"
                objChargeTS(1).Sql = sChargeAmt
                iRtn = gcMisc.Process(gcODBC.DBExecManyTS(objChargeTS, False, False))
            Next pKeyValuePairTax
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "RecalcTaxChargeAmt")
        End Try

    End Sub

    Public Sub RecalcChargeBucket(ByVal colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sTranSourceType As String, Optional ByVal bTaxDiscCharges As Boolean = False)
        Dim objChargeTS() As MITAREXTransTSType
        Dim oChargesTaxType As MITAREXTransType = New MITAREXTransType
        Dim asSQLData(,) As String
        Dim dCobAmt As Double
        Dim dPatAmt As Double
        Dim dChargeDiscAmt As Double
        Dim iRtn As Short
        Dim pChargeEntry As KeyValuePair(Of String, MITAREXCharge)
        Dim oCharge As MITAREXCharge
        Dim oCharges As MITAREXCharges
        Dim sChargeAmt As String
        Dim pChargeTaxEntry As KeyValuePair(Of String, MITAREXCharge)
        Dim pChargeTaxesRows As Integer
        Dim chargeTaxCount As Short
        ReDim asSQLData(0, 0)

        Try
            For Each pChargeEntry In colCharges
                oCharges = New MITAREXCharges()
                If Not bTaxDiscCharges Then
                    If pChargeEntry.Value.DiscAmt >= 0 Or Len(pChargeEntry.Value.DiscAmt) = 0 Then
                        Continue For
                    End If
                End If
                If pChargeEntry.Value.Parent.Parent IsNot Nothing Then
                    oCharges.Load(pChargeEntry.Value.Parent, Nothing, "'" & pChargeEntry.Value.Id & "'", True, "", True)
                    oCharge = oCharges.Item(pChargeEntry.Value.Id)
                Else
                    oCharge = pChargeEntry.Value
                End If
                dChargeDiscAmt = pChargeEntry.Value.DiscAmt
                ReDim objChargeTS(1)
                objChargeTS(1) = New MITAREXTransTSType
                If Trim(sTranSourceType) = "T" Then
                    If (oCharge.COB1Amount > 0) Then
                        If Not bTaxDiscCharges Then
                            dCobAmt = oCharge.COB1Amount / (dChargeDiscAmt * -1)
                        Else
                            dCobAmt = oCharge.COB1Amount / dChargeDiscAmt
                        End If
                        If dCobAmt >= 1 Then
                            sChargeAmt = "UPDATE charges SET cob1_amt = cob1_amt + " & dChargeDiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                        Else
                            dCobAmt = oCharge.COB1Amount
                            dCobAmt = dCobAmt - dChargeDiscAmt
                            If dCobAmt > oCharge.Amount Then
                                dPatAmt = dCobAmt - oCharge.Amount
                                dPatAmt = oCharge.PatientAmount + dPatAmt
                                dCobAmt = oCharge.Amount
                            Else
                                dPatAmt = oCharge.PatientAmount
                            End If
                            sChargeAmt = "UPDATE charges SET cob1_amt = " & dCobAmt & ", pat_amt = " & dPatAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                        End If
                    Else
                        If Not bTaxDiscCharges Then
                            sChargeAmt = "UPDATE charges SET pat_amt = pat_amt + " & dChargeDiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                        Else
                            sChargeAmt = "UPDATE charges SET pat_amt = pat_amt + " & dChargeDiscAmt * -1 & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                        End If
                    End If
                Else
                    If oCharge.COB1Amount > 0 Then
                        If Decimal.Compare(oCharge.PatientAmount, 0) > 0 Then
                            If Not bTaxDiscCharges Then
                                dCobAmt = oCharge.PatientAmount / (dChargeDiscAmt * -1)
                            Else
                                dCobAmt = oCharge.PatientAmount / dChargeDiscAmt
                            End If
                        Else
                            If Not bTaxDiscCharges Then
                                dCobAmt = (oCharge.COB1Amount) / (dChargeDiscAmt * -1)
                            Else
                                dCobAmt = (oCharge.COB1Amount) / dChargeDiscAmt
                            End If
                        End If
                        If dCobAmt >= 1 Then
                            If (Decimal.Compare(oCharge.PatientAmount, 0) > 0) Then
                                sChargeAmt = "UPDATE charges SET pat_amt = pat_amt + " & dChargeDiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                            Else
                                sChargeAmt = "UPDATE charges SET cob1_amt = cob1_amt + " & dChargeDiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                            End If
                        Else
                            If Decimal.Compare(oCharge.PatientAmount, 0) > 0 Then
                                dPatAmt = oCharge.PatientAmount - dChargeDiscAmt
                                If dPatAmt > oCharge.Amount Then
                                    dCobAmt = dPatAmt - oCharge.Amount
                                    dCobAmt = oCharge.COB1Amount + dCobAmt
                                    dPatAmt = oCharge.Amount
                                ElseIf dPatAmt < 0 Then
                                    dCobAmt = dPatAmt
                                    dPatAmt = 0
                                    dCobAmt = oCharge.COB1Amount + dCobAmt
                                Else
                                    dCobAmt = oCharge.COB1Amount
                                End If
                                sChargeAmt = "UPDATE charges SET cob1_amt = " & dCobAmt & ", pat_amt = " & dPatAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                            Else
                                dCobAmt = oCharge.COB1Amount
                                dCobAmt = dCobAmt - dChargeDiscAmt
                                If dCobAmt > oCharge.Amount Then
                                    dPatAmt = dCobAmt - oCharge.Amount
                                    dPatAmt = oCharge.PatientAmount + dPatAmt
                                    dCobAmt = oCharge.Amount
                                Else
                                    dPatAmt = oCharge.PatientAmount
                                End If
                                sChargeAmt = "UPDATE charges SET cob1_amt = " & dCobAmt & ", pat_amt = " & dPatAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                            End If
                        End If
                    Else
                        If Not bTaxDiscCharges Then
                            sChargeAmt = "UPDATE charges SET pat_amt = pat_amt + " & dChargeDiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                        Else
                            sChargeAmt = "UPDATE charges SET pat_amt = pat_amt + " & dChargeDiscAmt * -1 & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & oCharge.Id & "'"
                        End If
                    End If
                End If
                objChargeTS(1).Sql = sChargeAmt

                iRtn = gcMisc.Process(gcODBC.DBExecManyTS(objChargeTS, False, False))
                If iRtn <> 0 Then
                    For Each pChargeTaxEntry In pChargeEntry.Value.ChargeTaxes
                        If Not mbIsWipConversion AndAlso pChargeTaxEntry.Value.Status <> MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress Then
                            If mbWIPTaxDiscProrate = True Then
                                Continue For
                            End If
                            With oChargesTaxType
                                .Trans = "Select "
                                .Columns = "cob1_amt "
                                .Table = "charges "
                                .Where = "where practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & pChargeTaxEntry.Value.Id & "' "
                            End With
                            iRtn = gcMisc.Process(gcODBC.DBLoadArray(oChargesTaxType, asSQLData, chargeTaxCount, pChargeTaxesRows, Nothing))
                            If pChargeTaxesRows > 0 Then
                                ReDim objChargeTS(1)
                                objChargeTS(1) = New MITAREXTransTSType

                                If asSQLData(1, 1) > 0 Then
                                    If Not bTaxDiscCharges Then
                                        dCobAmt = asSQLData(1, 1) / (pChargeTaxEntry.Value.DiscAmt * -1)
                                    Else
                                        dCobAmt = asSQLData(1, 1) / pChargeTaxEntry.Value.DiscAmt
                                    End If

                                    If dCobAmt >= 1 Then
                                        sChargeAmt = "UPDATE charges SET cob1_amt = cob1_amt + " & pChargeTaxEntry.Value.DiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & pChargeTaxEntry.Value.Id & "'"
                                    Else
                                        dCobAmt = CDbl(asSQLData(1, 1))
                                        If Not bTaxDiscCharges Then
                                            dPatAmt = (pChargeTaxEntry.Value.DiscAmt * -1) - asSQLData(1, 1)
                                        Else
                                            dPatAmt = pChargeTaxEntry.Value.DiscAmt - asSQLData(1, 1)
                                        End If
                                        sChargeAmt = "UPDATE charges SET cob1_amt = cob1_amt - " & dCobAmt & ", pat_amt = pat_amt - " & dPatAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & pChargeTaxEntry.Value.Id & "'"
                                    End If
                                Else
                                    sChargeAmt = "UPDATE charges SET pat_amt = pat_amt + " & pChargeTaxEntry.Value.DiscAmt & " WHERE practice_id = '" & gcMisc.PracticeID & "' AND charge_id = '" & pChargeTaxEntry.Value.Id & "'"
                                End If
                                objChargeTS(1).Sql = sChargeAmt
                                iRtn = gcMisc.Process(gcODBC.DBExecManyTS(objChargeTS, False, False))
                            End If
                        End If
                    Next pChargeTaxEntry
                End If
                oCharges = Nothing
            Next pChargeEntry

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "RecalculateChargeBuckets")
        End Try
    End Sub

    Public Function CalculateWIPDiscTaxes(ByRef objCharge As MITAREXCharge) As Double
        Dim asSQLData(,) As String
        Dim asSQLDataCharge(,) As String
        Dim objChargeTax As MITAREXTransType = New MITAREXTransType
        Dim iCount As Integer
        Dim iRtn As Short
        Dim pChargeTax As KeyValuePair(Of String, MITAREXCharge)
        Dim chargeTaxCount As Short
        Dim pChargeTaxesRows As Integer
        Dim chargeCount As Integer
        Dim dblTotalDiscTaxAmt As Double
        ReDim asSQLData(0, 0)
        ReDim asSQLDataCharge(0, 0)
        iCount = 0
        Try
            dblTotalDiscTaxAmt = 0
            For Each pChargeTax In objCharge.ChargeTaxes
                With objChargeTax
                    .Trans = "Select "
                    .Columns = "charge_amt "
                    .Table = "tax_rate_log "
                    .Where = "where charge_id = '" & objCharge.ChargeTaxes.Keys(iCount) & "'"
                End With
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(objChargeTax, asSQLData, chargeTaxCount, pChargeTaxesRows, Nothing))

                'Retrieve newly adjusted tax amount after WIP
                With objChargeTax
                    .Trans = "Select "
                    .Columns = "amt "
                    .Table = "charges "
                    .Where = "where charge_id = '" & objCharge.ChargeTaxes.Keys(iCount) & "'"
                End With
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(objChargeTax, asSQLDataCharge, chargeTaxCount, chargeCount, Nothing))
                If pChargeTaxesRows > 0 And chargeCount > 0 Then
                    pChargeTax.Value.DiscAmt = CStr(Convert.ToDouble(asSQLDataCharge(1, 1)) - Convert.ToDouble(asSQLData(1, 1)))
                End If
                pChargeTax.Value.DiscAmt = CDbl(Format(Convert.ToDouble(pChargeTax.Value.DiscAmt), "000000.00")) * -1

                dblTotalDiscTaxAmt = dblTotalDiscTaxAmt + pChargeTax.Value.DiscAmt
                iCount = iCount + 1
            Next pChargeTax

            CalculateWIPDiscTaxes = dblTotalDiscTaxAmt
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CalculateWIPDiscTaxes")
        End Try

    End Function

    Public Sub CalculateDiscTaxes(ByRef objCharge As MITAREXCharge)
        Dim asSQLData(,) As String
        Dim objChargeTax As MITAREXTransType = New MITAREXTransType
        Dim dblTaxRate As Double
        Dim iCount As Integer
        Dim iRtn As Short
        Dim pChargeTax As KeyValuePair(Of String, MITAREXCharge)
        Dim chargeTaxCount As Short
        Dim pChargeTaxesRows As Integer
        ReDim asSQLData(0, 0)
        iCount = 0
        Try
            For Each pChargeTax In objCharge.ChargeTaxes
                With objChargeTax
                    .Trans = "Select "
                    .Columns = "charge_amt "
                    .Table = "tax_rate_log "
                    .Where = "where charge_id = '" & objCharge.ChargeTaxes.Keys(iCount) & "'"
                End With
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(objChargeTax, asSQLData, chargeTaxCount, pChargeTaxesRows, Nothing))
                If pChargeTaxesRows > 0 Then
                    pChargeTax.Value.Amount = Convert.ToDouble(asSQLData(1, 1))
                End If
                dblTaxRate = pChargeTax.Value.Amount / objCharge.Amount
                pChargeTax.Value.DiscAmt = dblTaxRate * (objCharge.DiscAmt * -1)
                pChargeTax.Value.DiscAmt = CDbl(Format(Convert.ToDouble(pChargeTax.Value.DiscAmt), "000000.00")) * -1
                iCount = iCount + 1
            Next pChargeTax


        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CalculateDiscTaxes")
        End Try
    End Sub

    Public Function CalculateDiscAmtbyPercent(ByVal dDiscPer As Double, ByVal dChargeAmt As Double) As Double
        Try
            CalculateDiscAmtbyPercent = Math.Round(Convert.ToDecimal(dChargeAmt * dDiscPer / 100), 2, MidpointRounding.AwayFromZero)
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CalculateDiscAmtbyPercent")
        End Try
    End Function

    Public Sub CalculateDiscAmtbyPercent(ByRef colCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal dDiscPer As Double)
        Dim objCharge As MITAREXCharge
        Dim pChargeEntry As KeyValuePair(Of String, MITAREXCharge)

        Try
            For Each pChargeEntry In colCharges
                objCharge = pChargeEntry.Value
                With objCharge
                    .DiscAmt = Math.Round(Convert.ToDecimal(.Amount * dDiscPer / 100), 2, MidpointRounding.AwayFromZero)
                End With
            Next pChargeEntry

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CalculateDiscAmtbyPercent")
        End Try
    End Sub

    Public Function CalculateDiscPercentage(ByVal dChargeAmt As Double, ByVal dDiscAmt As Double) As Double
        Try
            If dChargeAmt > 0 Then
                CalculateDiscPercentage = dDiscAmt * 100 / dChargeAmt
            End If
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CalculateDiscPercentage")
        End Try
    End Function

    Public Function CalculateFinalChargeAmt(ByVal dChargeAmt As Double, ByVal dDiscAmt As Double) As Double
        Try
            CalculateFinalChargeAmt = dChargeAmt - dDiscAmt
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "CalculateFinalChargeAmt")
        End Try
    End Function

    Public Function GetActiveDiscount(ByVal sEncounterID As String, ByRef asSQLData(,) As String) As Integer
        Dim objTrans As MITAREXTransType
        Dim iRs As Integer
        Dim iRtn As Short
        Dim dberrnumber As Short
        Dim aValues() As Object
        Try
            objTrans = New MITAREXTransType
            ReDim aValues(0)
            GetActiveDiscount = 0
            With objTrans
                .Init()
                .Trans = "Select"
                .Columns = "t.trans_id, td.charge_id, td.adj_amt, td.disc_percent, t.disc_spread_type, t.tran_code_id, t.tran_amt, t.disc_spread_percent, c.parent_tax_link_id, c.amt, t.disc_level, t.source_id, t.payer_id, t.person_payer_id, t.insured_person_id, pe.enc_status, pe.person_id, t.source, c.cpt4_code_id "
                .Table = "trans_detail td left join transactions t on t.trans_id = td.trans_id left join charges c on td.charge_id = c.charge_id left join patient_encounter pe on t.source_id = pe.enc_id "
                .Where = "where t.disc_reversal_ind = 'N' and td.source_id = '" & sEncounterID & "' and t.disc_level is not null and c.parent_tax_link_id is null"
            End With
            iRtn = gcMisc.Process(gcODBC.DBLoadArray(objTrans, asSQLData, dberrnumber, iRs, Nothing))
            GetActiveDiscount = iRs

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "GetActiveDiscount")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Function

    Public Function ReapplyDiscounts(ByVal sEncounterID As String) As Boolean
        Dim mRows As Integer
        Dim sSQLData(,) As String
        Dim bTransReVal As Boolean = False
        Dim rtnStatus As Boolean = False
        Try
            Dim objTrans As New MITAREXTransType
            Dim aValues(0) As Object
            ReDim sSQLData(0, 0)

            mRows = GetActiveDiscount(sEncounterID, sSQLData)

            If mRows > 0 Then
                rtnStatus = ReapplyDiscounts(sSQLData, mRows, sEncounterID, True)
            End If

        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "ReapplyDiscounts")
        Finally
            gcMisc.ReRaiseError()
        End Try

        Return rtnStatus

    End Function

    Public Function ReapplyDiscounts(ByVal objEncounter As MITAREXEncounter) As Boolean
        Return ReapplyDiscounts(objEncounter.EncounterID)
    End Function

    Public Function ReapplyDiscounts(ByVal lstEncounter As List(Of Guid)) As Boolean
        For Each gEncounterID As Guid In lstEncounter
            ReapplyDiscounts(gEncounterID.ToString)
        Next gEncounterID
        Return True
    End Function

    Public Function ReapplyDiscounts(ByVal sData(,) As String, ByVal mRows As Integer, ByVal sEncounterID As String) As Boolean
        Return ReapplyDiscounts(sData, mRows, sEncounterID, True)
    End Function

    Public Sub LogCreateSigEvent(ByVal sEncounterID As String, ByRef sTranCode As String, Optional ByRef sType As String = "")
        Dim colSigEvents As MITAREXEvents
        Dim objSigEvent As MITAREXEvent
        Dim objLayer As MITAREXLayer
        Dim sPatientID As String = String.Empty

        On Error GoTo ErrorHandler

        sPatientID = GetPersonID(sEncounterID)

        With gcSigEvents.MMLayers
            objLayer = .Add
        End With

        With objLayer
            colSigEvents = .MMEvents
        End With

        With colSigEvents.MMSourceIDs
            .Item(SourceIDConstants.mmSourceIDPatient).ID = sPatientID
            .Item(SourceIDConstants.mmSourceIDEncounter).ID = sEncounterID
        End With

        objSigEvent = colSigEvents.Add(Nothing)

        With objSigEvent
            Select Case sType
                Case "Create"
                    .ID = EventIDConstants.mmEventIDChargeDiscountCreated
                    .Message = "Patient Discount " & Chr(34) & gcODBC.DBGetCodeFileDesc("mf_tran_code_mstr,description,tran_code_id", sTranCode, 0, Nothing) & Chr(34) & " created"
                Case "Edit"
                    .ID = EventIDConstants.mmEventIDChargeDiscountEdited
                    .Message = "Patient Discount " & Chr(34) & gcODBC.DBGetCodeFileDesc("mf_tran_code_mstr,description,tran_code_id", sTranCode, 0, Nothing) & Chr(34) & " edited"
                Case "Delete"
                    .ID = EventIDConstants.mmEventIDChargeDiscountDeleted
                    .Message = "Patient Discount " & Chr(34) & gcODBC.DBGetCodeFileDesc("mf_tran_code_mstr,description,tran_code_id", sTranCode, 0, Nothing) & Chr(34) & " deleted (In Progress)"
            End Select
        End With

        With colSigEvents
            .Save()
            .Clear()
        End With

        With gcSigEvents.MMLayers
            .Remove(objLayer.Index)
        End With

ErrorHandler:
        If Err.Number <> 0 Then
            gcMisc.MMErrorMsg(Err.GetException(), "ChargeDiscount", "LogCreateSigEvent")
            On Error Resume Next
            If Not objLayer Is Nothing Then gcSigEvents.MMLayers.Remove(objLayer.Index)
        End If
        objSigEvent = Nothing
        colSigEvents = Nothing
        objLayer = Nothing
    End Sub

    Private Function GetPersonID(ByVal sEncID As String) As String
        Dim objTrans As New MITAREXTransType
        Dim iRows As Integer
        Dim iCount As Long
        Dim iRs As Integer
        Dim asSQLData(,) As String

        On Error GoTo ErrorHandler
        Erase asSQLData

        With objTrans
            .Init()
            .Trans = "select"
            .Columns = "person_id"
            .Table = "charges"
            .Where = "where source_id = '" & sEncID & "'"
        End With

        iRs = gcMisc.Process(gcODBC.DBLoadArray(objTrans, asSQLData, iRows, iCount, Nothing))

        Return asSQLData(1, 1)

ErrorHandler:
        objTrans = Nothing
        Erase asSQLData

    End Function

    Public Function RemoveOffsettingTransactionsForEncChange(ByVal oEncounter As MITAREXEncounter, ByVal lstCharges As List(Of Guid)) As String
        Dim objTrans As New MITAREXTransType
        Dim asSqlTransData(,) As String
        Dim iRtn As Integer
        Dim aobjTransTS() As MITAREXTransTSType
        Dim lRowscount As Integer
        Dim lTransRows As Long
        Dim lCount As Long
        Dim sEncIDoxfrom As String = String.Empty
        Dim bRemoveOffsetting As Boolean = False
        Dim smOrChargeID As String = String.Empty

        Try
            If lstCharges.Count > 0 Then

                For Each gChargeID As Guid In lstCharges
                    If smOrChargeID <> String.Empty Then
                        smOrChargeID &= "','"
                    End If

                    smOrChargeID &= gChargeID.ToString
                Next gChargeID

                sEncIDoxfrom = oEncounter.EncounterID
                Erase asSqlTransData

                With objTrans
                    .Init()
                    .Trans = "select"
                    .Columns = "t1.trans_id, t2.trans_id"
                    .Table = "transactions t1, transactions t2"
                    .Where = "where t2.link_id = t1.trans_id and t1.disc_level is not null and t2.batch_nbr = 'RVSL' and t1.disc_reversal_ind = 'Y' and t1.closing_date = t2.closing_date and t1.tran_amt = -1 * t2.tran_amt and t1.source_id = t2.source_id and exists (select 1 from trans_detail where trans_detail.trans_id = t1.trans_id and trans_detail.charge_id in ('" & smOrChargeID & "')) and t1.practice_id = t2.practice_id and t1.source_id = '" & sEncIDoxfrom & "' and t1.closing_date = '" & gcODBC.DBGetDateTime("YYYYMMDD") & "'"
                End With
                iRtn = gcMisc.Process(gcODBC.DBLoadArray(objTrans, asSqlTransData, lRowscount, lTransRows, Nothing))

                'Backout discout offset to avoid leaving 0 balance orphaned discount trans
                For lCount = 1 To lTransRows
                    ReDim aobjTransTS(2)
                    aobjTransTS(1) = New MITAREXTransTSType
                    aobjTransTS(1).Sql = "DELETE FROM trans_detail WHERE trans_id in ('" & asSqlTransData(1, lCount) & "', '" & asSqlTransData(2, lCount) & "')"
                    aobjTransTS(2) = New MITAREXTransTSType
                    aobjTransTS(2).Sql = "DELETE FROM transactions WHERE trans_id in ('" & asSqlTransData(1, lCount) & "', '" & asSqlTransData(2, lCount) & "')"
                    iRtn = gcMisc.Process(gcODBC.DBExecManyTS(aobjTransTS, False, False))
                Next

                If iRtn = -1 Then
                    bRemoveOffsetting = True
                End If
            Else
                bRemoveOffsetting = True
            End If
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "RemoveOffsettingTransactionsForEncChange")
        Finally
            gcMisc.ReRaiseError()
        End Try
        Return bRemoveOffsetting
    End Function

    Private Sub BuildRecalcChargesList(ByVal colTrans As Microsoft.VisualBasic.Collection, ByVal sTrans As String, ByVal colRecalcCharges As Generic.Dictionary(Of String, MITAREXCharge), ByVal sEncStatusCd As String)
        Dim objCharge As MITAREXCharge

        Try
            For Each objCharge In colTrans.Item(sTrans)
                With objCharge
                    If Not (CDbl(.DiscAmt) >= 0 Or Len(.DiscAmt) = 0) Then
                        colRecalcCharges.Add(.Id, objCharge)
                        If Trim(sEncStatusCd) = "I" Then
                            RecalcWIPTaxChargeAmt(.ChargeTaxes)
                        End If
                    End If
                End With
            Next objCharge
        Catch ex As Exception
            gcMisc.MMErrorMsg(ex, "ChargeDiscount", "BuildRecalcChargesList")
        Finally
            gcMisc.ReRaiseError()
        End Try
    End Sub
End Class
