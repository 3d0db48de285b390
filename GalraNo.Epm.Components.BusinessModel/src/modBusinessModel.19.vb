Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Shared.Crypto
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Partial Module modBusinessModel

    'MOVED from clsMITAREXPatient
    Public Function BizNoAutoAdjExists(ByVal sPracticeID As String, ByVal sChargeId As String) As Boolean
        Dim vSQL As MITAREXTransType = New MITAREXTransType
        Dim lNumRows As Integer
        Dim asSQLData(,) As String
        Dim iCol As Short
        Dim iRet As Short
        Dim lRow As Integer
        Dim bExists As Boolean

        On Error GoTo ErrorHandler
        asSQLData = Nothing

        With vSQL
            .Init()
            .Trans = "Select"
            .Table = "trans_detail td, transactions tr"
            .Columns = ("td.trans_id")
            .Where = ("where td.practice_id = '" & sPracticeID & "' and " & "td.practice_id = tr.practice_id and " & "td.trans_id = tr.trans_id and " & "td.charge_id = '" & sChargeId & "' and " & "tr.batch_nbr = 'AADJ'")
        End With
        iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lRow))
        bExists = (lRow = 0)
Resume_Done:
        vSQL = Nothing
        BizNoAutoAdjExists = bExists
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "ThirdPartyPaymentExist")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.ThirdPartyPaymentExists"
        GoTo Resume_Done
    End Function

    '** Creates a copay interface batch if it does not exist and creates the interface transaction for the copay amount.
    Public Sub CreateInterfaceTrans(ByVal sPersonID As String, ByVal sEncounterID As String, ByVal sCoPayAmt As String, ByVal sChargeId As String, Optional ByVal sTransCodeID1 As String = "", Optional bUnapplied As Boolean = False)
        On Error GoTo ErrorHandler

        Dim asSQLData(,) As String
        Dim vSQLArray() As MITAREXTransTSType
        Dim vSQL As MITAREXTransType = New MITAREXTransType
        Dim vMisc As MITAREXTransMisc
        Dim lNumRows As Integer
        Dim iCol As Short
        Dim iRet As Short
        Dim sPayBatchSQL As String = String.Empty
        Dim sPayBatNumber As String = String.Empty
        Dim sVoidBatchSQL As String
        Dim sVoidBatNumber As String = String.Empty
        Dim Trans_Code_ID As String = String.Empty
        Dim iCtr As Integer
        Dim sBilledAmt As String = vbNullString
        Dim RevDat As String = String.Empty
        Dim sBilledAmtSQL As String
        Dim InvoiceSQL As String = String.Empty
        Dim PayTransSQL As String

        sVoidBatchSQL = String.Empty
        PayTransSQL = String.Empty
        sBilledAmtSQL = String.Empty

        vMisc = New MITAREXTransMisc
        ReDim vSQLArray(4)
        For iCtr = 0 To 4
            vSQLArray(iCtr) = New MITAREXTransTSType
        Next

        asSQLData = Nothing

        With vSQL
            .Init()
            .Trans = "SELECT"
            .Columns = "CONVERT(varchar(8), getdate(), 112)"
        End With
        iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))
        RevDat = asSQLData(1, 1)

        asSQLData = Nothing

        If bUnapplied = False Then
            With vSQL
                .Init()
                .Trans = "SELECT"
                .Table = "charges"
                .Columns = "amt"
                .Where = "WHERE charge_id = '" & sChargeId & "'"
            End With
            iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))
            If lNumRows > 0 Then
                sBilledAmt = asSQLData(1, 1)
            Else
                sBilledAmt = "0.00"
            End If

        End If

        If sTransCodeID1 <> Nothing And Len(Trim(sTransCodeID1)) = 36 Then
            Trans_Code_ID = sTransCodeID1
        Else
            Trans_Code_ID = gcODBC.GetPracticePref(PreferenceKeyID.CockpitCopayTransCode)
        End If

        If Trans_Code_ID = "" Then
            GoTo Done
        End If

        If bUnapplied = False Then
            vMisc.CoPayCreateBatchSQL(sPayBatchSQL, sPayBatNumber, mmTransInterfaceCoPaymentBatchNbr, mmTransInterfaceCoPaymentBatchDesc, sCoPayAmt, sBilledAmt, False)
        Else
            vMisc.CoPayCreateBatchSQL(sPayBatchSQL, sPayBatNumber, mmTransInterfaceUnappliedBatchNbr, mmTransInterfaceUnappliedPayment, sCoPayAmt, CStr(0), False)
        End If
        vSQLArray(1).Sql = sPayBatchSQL

        vSQLArray(2).Sql = sPayBatNumber

        If bUnapplied = False Then
            vMisc.CoPayCreateTransSQL(PayTransSQL, sBilledAmtSQL, sCoPayAmt, sEncounterID, "V", sPersonID, sChargeId, "SELF", sPersonID, Trans_Code_ID, sBilledAmt, vMisc.MMGetPracClosingDate(), mmTransInterfaceCoPaymentBatchNbr, mmTransInterfaceCoPaymentBatchDesc)
        Else
            vMisc.CoPayCreateTransSQL(PayTransSQL, sBilledAmtSQL, sCoPayAmt, sEncounterID, "V", sPersonID, gcODBC.CreateGUID(), "SELF", sPersonID, Trans_Code_ID, CStr(0), vMisc.MMGetPracClosingDate(), mmTransInterfaceUnappliedBatchNbr, mmTransInterfaceUnappliedPayment)
        End If

        If Trim(PayTransSQL) <> vbNullString Then
            vSQLArray(3).Sql = PayTransSQL
        Else
            Err.Raise(30001, "modBusinessModel.CreateTransactionFromCoPay", "Missing Transaction SQL.")
            GoTo ErrHandler
        End If

        If Trim(sBilledAmtSQL) <> vbNullString Then
            vSQLArray(4).Sql = sBilledAmtSQL
        Else
            Err.Raise(30001, "modBusinessModel.CreateTransactionFromCoPay", "Missing Transaction Detail SQL.")
            GoTo ErrHandler
        End If

        iRet = gcMisc.Process(gcODBC.DBExecManyTS(vSQLArray))
        If iRet = -1 Then
            GoTo ErrHandler
        End If

Done:
ErrHandler:
Resume_Done:
        asSQLData = Nothing
        vSQLArray = Nothing
        vSQL = Nothing
        vMisc = Nothing
        Return
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "CreateTransactionFromCoPay")
        GoTo Resume_Done
    End Sub

    Public Function BizGetPOSFacilityInd(ByVal sSimPlaceOfService As String, ByVal sEncLocationID As String, ByVal sEncFacilityLocID As String, ByRef sPlaceOfService As String) As Boolean
        'Moved to clsMITAREXCharges

        'SP 9363 Returns whether facility indicator set for charge place of service
        'code in code_tables.attribute1.  This determines whether charge will create facility bill.
        Dim vSQL As MITAREXTransType = Nothing
        Dim asSQLData(,) As String
        Dim lNumRows As Long
        Dim iCol As Integer
        Dim iRet As Integer
        Dim sTempPlaceOfService As String = String.Empty
        On Error GoTo ErrorHandler

        BizGetPOSFacilityInd = False
        asSQLData = Nothing
        sSimPlaceOfService = Trim(sSimPlaceOfService)

        If Len(sSimPlaceOfService) = 0 Then
            'POS empty, use facility if it exists
            If CBool(gcODBC.GetPracticePref(PreferenceKeyID.FacilityBillingEnabled)) AndAlso
                Len(Trim(sEncFacilityLocID)) > 0 Then
                sTempPlaceOfService = sEncFacilityLocID
            Else
                sTempPlaceOfService = sEncLocationID
            End If

            If Len(sTempPlaceOfService) > 0 Then
                If vSQL Is Nothing Then
                    vSQL = New MITAREXTransType
                End If
                With vSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "location_mstr "
                    .Columns = "place_of_service "
                    .Where = "WHERE location_id = '" & sTempPlaceOfService & "' "
                End With
                iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))
                If lNumRows > 0 Then
                    sSimPlaceOfService = Trim(asSQLData(1, 1))
                End If
            End If
        End If

        If Len(sSimPlaceOfService) > 0 Then
            If geSource = SourceApplication.eRCM Then
                If gcODBC.DBGetCodeTableAttribute1("place_serv", sSimPlaceOfService) = "Y" Then BizGetPOSFacilityInd = True
            Else
                If vSQL Is Nothing Then
                    vSQL = New MITAREXTransType
                End If
                With vSQL
                    .Init()
                    .Trans = "SELECT"
                    .Table = "code_tables "
                    .Columns = "attribute1 "
                    .Where = "WHERE code = '" & sSimPlaceOfService _
                             & "' AND code_type = 'place_serv'"
                End With
                iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))
                If lNumRows > 0 Then
                    If Trim(asSQLData(1, 1)) = "Y" Then BizGetPOSFacilityInd = True
                End If
            End If
            sPlaceOfService = sSimPlaceOfService
        End If
Resume_Done:
        vSQL = Nothing
        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, "modBusinessModel", "BizGetPOSFacilityInd")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel.BizGetPOSFacilityInd"
        GoTo Resume_Done
    End Function

    'Moved from modClaims
    Public Sub AddTransChargesInternal(objParent As Object, objCurrentPayTrans As MITAREXTransaction, objCurrentAdjTrans As MITAREXTransaction)
        On Error GoTo ErrHandler
        Dim objCurrentCharge As MITAREXCharge
        Dim objCurrentPayDetail As MITAREXTransDetail
        Dim objCurrentDetail As MITAREXTransDetail
        Dim objCurrentADDetail As MITAREXTransDetail

        Dim sKey As String
        Dim sADKey As String
        For Each objCurrentCharge In objParent.Charges

            '*********************************************************************
            ' Process the Payment Transaction
            '*********************************************************************
            If objCurrentPayTrans IsNot Nothing Then

                sKey = objCurrentPayTrans.ID & "," & objCurrentCharge.ID

                objCurrentDetail = objCurrentPayTrans.Details.Item(sKey)

                If objCurrentDetail Is Nothing Then
                    objCurrentDetail = objCurrentPayTrans.Details.Add(sKey)
                    With objCurrentDetail
                        .NewDetail = True
                        .ParentTransaction = objCurrentPayTrans
                        .ParentCharge = objCurrentCharge
                        .PracticeID = objCurrentPayTrans.PracticeID
                        .ChargeID = objCurrentCharge.ID

                        If TypeOf objCurrentCharge.Parent Is MITAREXEncounter Then
                            .KeyType = "V"
                            .KeyID = objCurrentCharge.Parent.EncounterID
                        ElseIf TypeOf objCurrentCharge.Parent Is MITAREXInvoice Then
                            .KeyType = "I"
                            .KeyID = objCurrentCharge.Parent.ID
                        ElseIf TypeOf objCurrentCharge.Parent Is MITAREXAccount Then
                            .KeyType = "A"
                            .KeyID = objCurrentCharge.Parent.ID
                        End If

                        .OutsourceAgencyID = objCurrentCharge.OutsourceAgencyID
                        .OptikOrderId = objCurrentCharge.OptikOrderId
                        .SetCheckPoint()

                    End With
                End If

                If objCurrentDetail IsNot Nothing Then
                    objCurrentPayDetail = objCurrentCharge.TransactionDetails.Item(objCurrentDetail.ID)
                    If objCurrentPayDetail Is Nothing Then
                        If objCurrentDetail.ParentCharge Is Nothing Then
                            objCurrentDetail.ParentCharge = objCurrentCharge
                        End If
                        objCurrentPayDetail = objCurrentCharge.TransactionDetails.Add(objCurrentDetail.ID)
                        objCurrentPayTrans.Details.Copy(objCurrentDetail, objCurrentPayDetail, False)
                    End If
                End If

            End If

            If objCurrentAdjTrans IsNot Nothing Then

                sADKey = objCurrentAdjTrans.ID & "," & objCurrentCharge.ID

                objCurrentADDetail = objCurrentAdjTrans.Details.Item(sADKey)

                If objCurrentADDetail Is Nothing Then
                    objCurrentADDetail = objCurrentAdjTrans.Details.Add(sADKey)
                    With objCurrentADDetail
                        .NewDetail = True
                        .ParentTransaction = objCurrentAdjTrans
                        .ParentCharge = objCurrentCharge
                        .PracticeID = objCurrentAdjTrans.PracticeID
                        .ChargeID = objCurrentCharge.ID

                        If TypeOf objCurrentCharge.Parent Is MITAREXEncounter Then
                            .KeyType = "V"
                            .KeyID = objCurrentCharge.Parent.EncounterID
                        ElseIf TypeOf objCurrentCharge.Parent Is MITAREXInvoice Then
                            .KeyType = "I"
                            .KeyID = objCurrentCharge.Parent.ID
                        ElseIf TypeOf objCurrentCharge.Parent Is MITAREXAccount Then
                            .KeyType = "A"
                            .KeyID = objCurrentCharge.Parent.ID
                        End If

                        .OutsourceAgencyID = objCurrentCharge.OutsourceAgencyID
                        .OptikOrderId = objCurrentCharge.OptikOrderId
                        .SetCheckPoint()

                    End With
                End If

                If objCurrentADDetail IsNot Nothing Then
                    objCurrentPayDetail = objCurrentCharge.TransactionDetails.Item(objCurrentADDetail.ID)
                    If objCurrentPayDetail Is Nothing Then
                        If objCurrentADDetail.ParentCharge Is Nothing Then
                            objCurrentADDetail.ParentCharge = objCurrentCharge
                        End If
                        objCurrentPayDetail = objCurrentCharge.TransactionDetails.Add(objCurrentADDetail.ID)
                        objCurrentAdjTrans.Details.Copy(objCurrentADDetail, objCurrentPayDetail, False)
                    End If
                End If

            End If

        Next
        objCurrentCharge = Nothing

        If objCurrentPayTrans IsNot Nothing Then
            With objCurrentPayTrans
                If Not .NewTransaction Then
                    'If it's a changed object then reset the billed
                    'amount so that it will be recalculated.
                    If .Dirty("BilledAmount") Then
                        .ResetBilledAmount()
                    End If
                End If
                .SetCheckPoint(, , False)
            End With
        End If

        If objCurrentAdjTrans IsNot Nothing Then
            With objCurrentAdjTrans
                If Not .NewTransaction Then
                    'If it's a changed object then reset the billed
                    'amount so that it will be recalculated.
                    If .Dirty("BilledAmount") Then
                        .ResetBilledAmount()
                    End If
                End If
                .SetCheckPoint(, , False)
            End With
        End If

ExitHere:
        objCurrentCharge = Nothing
        objCurrentDetail = Nothing
        objCurrentADDetail = Nothing
        objCurrentPayDetail = Nothing

Exit Sub
ErrHandler:
        gcMisc.MMErrorMsg(Err, Err.Description, "AddTransChargesInternal")
        GoTo ExitHere

    End Sub 'AddTransChargesInternal


    '*********************VB2008CE***********************
    Public Function ManualUpdateChargeBuckets(ByRef sEncId As String, ByRef sChargeId As String, ByRef sCOB As String, ByRef dAmount As Double, Optional bProcess As Boolean = True) As MITAREXTransTSType()
        On Error GoTo ErrorHandler

        Dim vSQLarray(1) As MITAREXTransTSType

        vSQLarray(1) = New MITAREXTransTSType

        If bProcess = True AndAlso sCOB > GetLastCOB(sChargeId) Then sCOB = 4

        If sCOB = 4 Then
            vSQLarray(1).Sql = "UPDATE CHARGES set pat_amt =  " & CStr(dAmount) & " "
        Else
            vSQLarray(1).Sql = "UPDATE CHARGES set cob" & sCOB & "_amt =  " & CStr(dAmount) & " "
        End If

        vSQLarray(1).Sql = vSQLarray(1).Sql & " where practice_id = '" & gcMisc.PracticeID & _
         "' and source_id = '" & sEncId & "' and source_type = 'V' AND (enc_rate_ind = 'N' OR (enc_rate_ind = 'Y' AND charge_id <> '" & sChargeId & "')) "
        vSQLarray(1).Sql = vSQLarray(1).Sql & " AND charge_id = '" & sChargeId & "'"
        vSQLarray(1).Signature = SignatureFormat.ePMC
        If bProcess = True Then
            Dim iRet As Short
            iRet = gcMisc.Process(gcODBC.DBExecManyTS(vSQLarray))
        End If
Resume_Done:
        gcMisc.ReRaiseError()
        ManualUpdateChargeBuckets = vSQLarray

        Exit Function
ErrorHandler:
        gcMisc.MMErrorMsg(Err, Err.Description, "ManualUpdateChargeBuckets")
        GoTo Resume_Done
    End Function

    'Moved to MITAREXCharges - this is a direct copy of that method
    Public Sub GetERRateEncounterCharges(ByVal sEncounter As String, ByVal sPersonID As String, ByRef asSQLData As String(,), ByRef lNumRows As Integer, ByVal iCob As Integer, ByVal sLocation_id As String, ByVal sClaimPayer_id As String)
        On Error GoTo ErrorHandler


        Dim vSQL As MITAREXTransType = New MITAREXTransType
        Dim sEncRateLibID As String = GetEncRateBillingLibID(sClaimPayer_id)
        Dim iCol As Short
        Dim iRet As Short


        If iCob = "1" Or iCob = "2" Or iCob = "3" Then
            With vSQL
                .Init()
                .Trans = "select"
                .Table = "charges"
                .Columns = "location_id, rendering_id, seq_nbr, service_item_lib_id, service_item_id, closing_date, icd9cm_code_id, referring_id, cob" & CStr(iCob) & "_amt, charge_id, cpt4_code_id "
                .Where = "where practice_id = '" & gcMisc.PracticeID & "' and source_id = '" & sEncounter & "' and source_type = 'V' and person_id = '" & sPersonID & "' and link_id is null "
                .Where &= "AND service_item_id NOT IN (SELECT c.service_item_id FROM charges c, practice_location_alt_payer ap WHERE c.enterprise_id = '" & gcMisc.EnterpriseID & "' AND c.practice_id = '" & gcMisc.PracticeID & "' AND c.source_id = '" & sEncounter & "' AND c.practice_id = ap.practice_id AND ap.location_id = '" & sLocation_id & "' AND ap.payer_id = '" & sClaimPayer_id & "' AND c.service_item_id BETWEEN from_sim AND to_sim)"
                .Where &= "AND NOT EXISTS (SELECT 1 from enc_rate_claim_sim_opts WHERE library_id = '" & sEncRateLibID & "' and from_sim < = charges.service_item_id and to_sim > = charges.service_item_id and ex_from_cob_adjustments_ind = 'Y')"
                .OrderBy = "order by seq_nbr"
            End With

            iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))

        End If

Resume_Done:
        vSQL = Nothing
        gcMisc.ReRaiseError()

        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, Err.Description, "GetERRateEncounterCharges")
        GoTo Resume_Done

    End Sub

    'Moved to MITAREXClaim - this is a direct copy of that method
    Public Sub GetClaimInfo(ByRef sEncounter As String, ByRef iCob As Integer, ByRef asSQLData As String(,), ByRef lNumRows As Integer)
        On Error GoTo ErrorHandler

        Dim vSQL As MITAREXTransType = New MITAREXTransType

        Dim iCol As Short
        Dim iRet As Short

        With vSQL
            .Init()
            .Trans = "select"
            .Table = "encounter_payer ep join patient_encounter pe on ep.enc_id = pe.enc_id"
            .Columns = "ep.insured_person_id, ep.person_id, ep.payer_id, ep.person_payer_id, pe.location_id"
            .Where = "where ep.cob = " & CStr(iCob) & " and ep.enc_id = '" & sEncounter & "'"
        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))

Resume_Done:
        vSQL = Nothing
        gcMisc.ReRaiseError() 'GL 9957

        Exit Sub

ErrorHandler:
        gcMisc.MMErrorMsg(Err, Err.Description, "GetClaimInfo")
        GoTo Resume_Done

    End Sub

    'Moved to bizEncounterRate - this is a direct copy of that method
    Public Function GetEncRateBillingLibID(ByVal sPayerID As String) As String
        Dim vSQL As MITAREXTransType = New MITAREXTransType
        Dim asSQLData(0, 0) As String
        Dim lNumRows As Long
        Dim iCol As Short
        Dim iRet As Short
        Dim sLibID As String

        On Error GoTo ErrorHandler
        With vSQL
            .Init()
            .Trans = "select"
            .Table = "practice_payers"
            .Columns = "enc_rate_billing_lib_id"
            .Where = "where payer_id = '" & sPayerID & "' and practice_id = '" & gcMisc.PracticeID & "'"
        End With

        iRet = gcMisc.Process(gcODBC.DBLoadArray(vSQL, asSQLData, iCol, lNumRows))

        If lNumRows = 1 Then
            sLibID = asSQLData(1, 1)
            If Trim(sLibID) = vbNullString Then
                'Return the Guid.Empty constant
                sLibID = Guid.Empty.ToString()
            End If
        Else
            'Return the Guid.Empty constant
            sLibID = Guid.Empty.ToString()
        End If

Resume_Done:
        'Return value
        GetEncRateBillingLibID = sLibID
        vSQL = Nothing
        gcMisc.ReRaiseError() 'GL 9957

        Exit Function

ErrorHandler:
        gcMisc.MMErrorMsg(Err, Err.Description, "GetEncRateBillingLibID")
        GoTo Resume_Done

    End Function

End Module
