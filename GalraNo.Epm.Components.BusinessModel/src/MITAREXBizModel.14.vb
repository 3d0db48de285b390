' Records a patient payment against an encounter's order charges and, for card payments, posts a
' sale through an electronic transaction processor before saving; it also runs a managed care
' contract calculation for one charge. CreateOptikCreditCardPayment first calls CreateOptikPayment
' with the electronic flag set. That call builds the batch, transaction and charge spread but
' leaves the unsaved transaction in the shared OptikPayTrans field and keeps the library objects
' alive. The card method then posts the sale and saves OptikPayTrans only if the sale succeeds.
' Whichever method is the outermost caller disconnects the database and sets the shared library
' object fields to Nothing, so later calls depend on VerifyObjects succeeding again.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.BusinessModel.modPass
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.AppHelper.MITAREXLibrary
Imports GalraNo.Epm.Components.SignificantEvents

Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports GalraNo.Epm.Components.BusinessModel.modBusinessModel
Imports GalraNo.Epm.Components.BusinessModel.cgcManagedCare
Imports GalraNo.Manager.EPM
Imports GalraNo.Epm.Components.PaymentProcessing

Partial Public Class MITAREXBizModel

#Region "Optik Project"
#Region "Private Variables"
#Region "New Variables"

#End Region
#End Region

    ''' <summary>
    ''' rc is assigned only by the final save of OptikPayTrans, so every early exit returns rc's
    ''' default value: a failed payment build, a missing connection, disallowed processing, failed
    ''' parent validation or a sale whose status is not success.
    ''' </summary>
    Public Function CreateOptikCreditCardPayment(ByVal EncounterID As Guid, ByVal OptikOrderID As Guid, ByVal PaymentAmount As Decimal, ByVal CardNumber As String, ByVal CardHolderName As String, ByVal ExpMonth As String, ByVal ExpYear As String, ByVal ZipCode As String) As ReturnCodeConstants
        Dim rc As ReturnCodeConstants
        Try
            ' Passing True makes CreateOptikPayment store its transaction in OptikPayTrans instead
            ' of saving it, and skip its own cleanup, so gcODBC and gcMisc are still usable for
            ' the steps below.
            If CreateOptikPayment(EncounterID, OptikOrderID, PaymentAmount, True) = ReturnCodeConstants.mmReturnCodeSuccess Then
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- END")
                Dim oPayProc As New MITAREXProcessEtran(gcMisc, gcODBC, gcSigEvents)
                If OptikPayTrans Is Nothing Then Exit Try
                If oPayProc.IConnectionAvail = False Then Exit Try
                ' Or (not OrElse) evaluates both checks every time; the amount tested is the
                ' payment's DBAmount, and either check returning False stops processing before any
                ' eTran is built.
                If oPayProc.AllowCCProcessing(OptikPayTrans.DBAmount) = False Or oPayProc.AllowCC(OptikPayTrans.DBAmount) = False Then
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment -- It appears a payment method(s) in Practice Preference has been recently unchecked Or There is no value for Merchant ID/RegKey.  At least one payment method must be checked and Merchant ID/RegKey must have values in order to process electronic payments")
                    Exit Try
                End If

                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --  creating Etran Object ")
                Dim eTran As New NGEPMCETransaction(gcMisc, gcODBC, gcSigEvents)
                With eTran
                    .NewETransaction = True
                    .PracticeID = OptikPayTrans.PracticeID
                    ' A user-level merchant ID takes precedence; only when that preference comes
                    ' back as Nothing is the practice-level merchant ID used.
                    If Not gcODBC.GetUserPref(PreferenceKeyID.gcePrefkeyCardPointeMerchantID, False) = Nothing Then
                        .MerchantID = gcODBC.GetUserPref(PreferenceKeyID.gcePrefkeyCardPointeMerchantID, False)
                    Else
                        .MerchantID = gcODBC.GetPracticePref(PreferenceKeyID.gcePrefkeyPracticeMerchantID, False)
                    End If
                    ' Same user-then-practice fallback as the merchant ID, applied to the
                    ' registration key.
                    If Not gcODBC.GetUserPref(PreferenceKeyID.gcePrefkeyCardPointeRegKey, False) = Nothing Then
                        .RegKeyID = gcODBC.GetUserPref(PreferenceKeyID.gcePrefkeyCardPointeRegKey, False)
                    Else
                        .RegKeyID = gcODBC.GetPracticePref(PreferenceKeyID.gcePrefkeyPracticeRegKey, False)
                    End If
                    .Amount = OptikPayTrans.Amount
                    .CardNbr = CardNumber
                    .CardholderName = CardHolderName
                    .TransactionID = OptikPayTrans.Id
                    .ExpMonth = ExpMonth
                    .ExpYear = ExpYear
                    .ZipCode = ZipCode
                    .PayMethod = PayMethods.gcePayMethodCreditCard
                    ' GetCardType reads eTran.CardNbr, so the card number must already be assigned
                    ' above within this With block.
                    .Vendor = oPayProc.GetCardType(eTran.CardNbr, eTran)
                    .ETranType = ETranTypes.gceETTSale
                    ' Parent links the sale to the unsaved payment transaction; ValidateParentTran
                    ' checks this link before anything is posted.
                    .Parent = OptikPayTrans
                    .SetCheckPoint(Nothing, "", False)
                End With
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --   Etran Object created")
                ' Any result other than gcERCSuccess exits without posting, leaving OptikPayTrans
                ' unsaved.
                If oPayProc.ValidateParentTran(eTran) <> ETReturnCodeConstants.gcERCSuccess Then Exit Try
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --   OptikPayTrans validated")

                ' WebSvcPost's outcome is read from eTran.Status afterwards rather than from a
                ' return value.
                oPayProc.WebSvcPost(eTran)
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --   Return from WebSvcPost call")

                If eTran.Status = ReturnCodeConstants.mmReturnCodeSuccess Then
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --   Etran Sale successfully created")
                    ' Only after a successful sale is the payment's transaction code switched and
                    ' the payment saved; a declined or failed sale leaves OptikPayTrans unsaved,
                    ' and rc keeps its default.
                    BizSetDefaultETransCode(OptikPayTrans)
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --  Optik tran code changed")
                    rc = OptikPayTrans.Save(False, True)
                    If rc = ReturnCodeConstants.mmReturnCodeSuccess Then
                        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --  Optik tran saved successfully")
                    Else
                        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --  Optik tran NOT saved successfully")
                    End If
                End If
            End If
        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment -- Try Catch routine -- Exception " & ex.Message)
            ' Err is the Visual Basic error object that the Catch fills; gsErrorMessage
            ' accumulates one line per failure across calls rather than being reset.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateOptikCreditCardPayment")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".CreateOptikCreditCardPayment"
        End Try
        ' Cleanup runs after the Try whether it succeeded, threw or used Exit Try; a disconnect
        ' failure is logged and swallowed so the references below are still cleared.
        If gcODBC IsNot Nothing Then
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment -- gcODBC.DBDisconnect()")
            Try
                gcODBC.DBDisconnect()
            Catch ex As Exception
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment -- gcODBC.DBDisconnect() ex.Message" & ex.Message)
            End Try
        End If
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment -- END")
        'Clear all GCC object references in library.


        gcODBC = Nothing
        ' gcMisc is set to Nothing after the final log line, so no logging can follow in this
        ' call.
        gcMisc = Nothing
        gcPlayBook = Nothing
        gcSecurity = Nothing
        gcSigEvents = Nothing
        gcAppHelper = Nothing
        gcLicense = Nothing
        gcTransMisc = Nothing

        geSource = Nothing

        'Clear the private global var collection.
        BizClearTranCodeCache()
        ' Returns the save result, or rc's default if no save was attempted.
        CreateOptikCreditCardPayment = rc
    End Function

    ''' <summary>
    ''' Finds or creates a batch for the database's current date, loads the encounter's charges
    ''' filtered by the order ID, and builds a self-pay payment spread across them with any
    ''' remainder made unapplied. When bETransPay is False the payment is saved and the library
    ''' objects are released. When it is True the payment is handed over unsaved through
    ''' OptikPayTrans, and release is left to the caller.
    ''' </summary>
    Public Function CreateOptikPayment(ByVal EncounterID As Guid, ByVal OptikOrderID As Guid, ByVal PaymentAmount As Decimal, Optional ByVal bETransPay As Boolean = False) As ReturnCodeConstants
        ' Set unconditionally on every call and never restored before returning.
        gbDebugMode = True
        ' Fails with mmReturnCodeFatal before any logging or database work is attempted.
        If Not VerifyObjects() Then
            gcMisc.ShowMessageBox("Internal error loading business model.  Could not instance required objects.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")
            CreateOptikPayment = ReturnCodeConstants.mmReturnCodeFatal
            Exit Function
        End If
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- START")
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- gEncounterID = " & EncounterID.ToString)
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- gOptikOrderID = " & OptikOrderID.ToString)
        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- dPaymentAmount = " & PaymentAmount.ToString)

        Dim rc As ReturnCodeConstants
        Try
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- Try")
            Dim objBatch As New MITAREXBatch
            With objBatch
                ' The batch date comes from the database server's clock, formatted as MM/DD/YYYY,
                ' so payments group by the server's date rather than the client's.
                .BatchDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
                .Type = "O" 'Patient Pay
            End With
            ' Without a batch date nothing is created and rc is returned unassigned; in electronic
            ' mode the cleanup is left to CreateOptikCreditCardPayment, which also tears down
            ' after this returns.
            If objBatch.BatchDate = Nothing Then
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- Unable to set BatchDate")
                If bETransPay = False Then
                    If gcODBC IsNot Nothing Then
                        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- gcODBC.DBDisconnect()")
                        Try
                            gcODBC.DBDisconnect()
                        Catch ex As Exception
                            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- gcODBC.DBDisconnect() ex.Message" & ex.Message)
                        End Try
                    End If

                    'Clear all GCC object references in library.


                    gcODBC = Nothing
                    gcMisc = Nothing
                    gcPlayBook = Nothing
                    gcSecurity = Nothing
                    gcSigEvents = Nothing
                    gcAppHelper = Nothing
                    gcLicense = Nothing
                    gcTransMisc = Nothing

                    geSource = Nothing

                    'Clear the private global var collection.
                    BizClearTranCodeCache()
                End If
                Return rc
            End If
            Dim objBatchGroup As New MITAREXBatchGroup
            With objBatchGroup
                .BatchGroupDate = objBatch.BatchDate
            End With
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- LoadBatch")
            ' When LoadBatch finds no existing batch for the date, a new group and batch are
            ' numbered from GetNextBatchGroupNbr and GetNextBatchNbr for that date and then
            ' created; otherwise the loaded batch is reused.
            If LoadBatch(objBatchGroup, objBatch) = False Then
                With objBatchGroup
                    .BatchGroupNumber = GetNextBatchGroupNbr(objBatchGroup.BatchGroupDate)
                    .BatchCount = 1
                    .Description = "Optik Patient Pay Batch"
                    .DefaultTracking = "Optik Patient Pay Batch"
                    .DefaultDate = .BatchGroupDate
                End With
                With objBatch
                    ' Copying the group's number and date onto the batch ties the new batch to the
                    ' new group before CreateBatch persists both.
                    .BatchGroupNumber = objBatchGroup.BatchGroupNumber
                    .BatchGroupDate = objBatchGroup.BatchGroupDate
                    .BatchNumber = GetNextBatchNbr(objBatch.BatchDate)
                    .Description = "Optik Patient Pay Batch"
                    .DefaultTracking = "Optik Patient Pay Batch"
                    .DefaultDate = .BatchDate
                End With
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- CreateBatch ")
                CreateBatch(objBatchGroup, objBatch)
            End If
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- objBatch.BatchDate " & objBatch.BatchDate)
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- objBatch.Index " & objBatch.BatchNumber)

            Dim OptikPatient As New MITAREXPatient
            Dim OptikEncounter As MITAREXEncounter = Nothing
            With OptikPatient
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- objPatient.LoadGeographicInfo ")
                ' Patient geographic information is loaded by the encounter ID, not by a person
                ' ID.
                .LoadGeographicInfo(EncounterID.ToString)
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- objPatient.Encounters.Load ")
                ' Only the Current encounter after loading by this encounter ID is used; if the
                ' load fails or Current is Nothing, no transaction is built.
                If .Encounters.Load(gcMisc.PracticeID, OptikPatient, EncounterID.ToString, False, "") Then
                    OptikEncounter = .Encounters.Current
                    If OptikEncounter IsNot Nothing Then
                        gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- objEncounter.Charges.Load ")
                        ' Charges are loaded filtered to the order ID, and balances are refreshed
                        ' for that same order only when at least one charge was loaded.
                        OptikEncounter.Charges.Load(OptikEncounter, Nothing, "", True, OptikOrderID.ToString, True)
                        If OptikEncounter.Charges.Count2 > 0 Then
                            OptikEncounter.Charges.RefreshExpressLineItemBalance(False, "", OptikOrderID.ToString, True)
                        End If
                    End If
                End If
            End With


            ' With no encounter, rc keeps its default, and in electronic mode OptikPayTrans is not
            ' assigned by this call.
            If OptikEncounter IsNot Nothing Then
                Dim objTrans As New MITAREXTransaction
                With objTrans
                    .SetCheckPoint(Nothing, "", False)
                    .PracticeID = gcMisc.PracticeID
                    .Parent = objBatch
                    .NewTransaction = True
                    ' The transaction code starts as the practice's default ecommerce code; the
                    ' card path later replaces it through BizSetDefaultETransCode after a
                    ' successful sale.
                    .TransactionCode = gcODBC.GetPracticePref(PreferenceKeyID.gcePrefkeyPracticeDefaultEcommTransCode, False)
                    .TransactionType = TransactionTypeConstants.mmTransTypePayment
                    .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                    .SourceID = EncounterID.ToString
                    .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                    .PayerID = "SELF"
                    .SelfPay = True
                    ' Self-pay payments use the encounter guarantor's ID as the insured
                    ' identifier.
                    .InsuredHIN = OptikEncounter.Guarantor.ID
                    .AssociatedSource = OptikEncounter
                    ' Batch date and number link the transaction to the batch found or created
                    ' above; for a new batch, DefaultDate equals BatchDate, so the transaction
                    ' date matches the batch date.
                    .BatchDate = objBatch.BatchDate
                    .BatchNbr = objBatch.BatchNumber
                    .Tracking = "Optik Patient Pay Batch"
                    .TransactionDate = objBatch.DefaultDate
                    .PersonID = OptikEncounter.PersonID
                    .Amount = PaymentAmount

                End With


                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- AddTransChargesInternal(Encounter) ")

                ' Charges must be attached before BizTransactionSpread runs, since the spread
                ' distributes the amount across whatever charges the transaction holds at that
                ' point.
                Call AddTransChargesInternal(OptikEncounter, objTrans, Nothing)


                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- BizTransactionSpread ")


                Call BizTransactionSpread(objTrans)


                ' UnappliedAmount is turned into text and parsed back; for example, if the spread
                ' leaves 20.00 unapplied, it parses to 20 > 0 and CreateUnapplied runs, while 0 or
                ' text that does not parse skips it.
                If Not String.IsNullOrEmpty(objTrans.UnappliedAmount.ToString) Then
                    Dim dUnappliedAmt As Decimal
                    If Decimal.TryParse(objTrans.UnappliedAmount.ToString, dUnappliedAmt) Then
                        If dUnappliedAmt > 0 Then
                            ' A checkpoint is taken immediately before the unapplied portion is
                            ' created, matching the checkpoint set when the transaction was first
                            ' built.
                            objTrans.SetCheckPoint(Nothing, "", False)
                            objTrans.CreateUnapplied()
                        End If
                    End If
                End If

                ' The non-electronic path saves immediately. The electronic path reports success
                ' without saving so that the caller can post the card sale first and save only if
                ' it succeeds.
                If bETransPay = False Then
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- objTrans.Save ")
                    rc = objTrans.Save(False, True)
                Else
                    OptikPayTrans = objTrans
                    rc = ReturnCodeConstants.mmReturnCodeSuccess
                End If

                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- rc " & rc)

            End If

        Catch ex As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- Try Catch routine -- Exception " & ex.Message)
            gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateOptikPayment")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".CreateOptikPayment"

        End Try

        ' Teardown happens only when this method is the outermost caller, including after an
        ' exception; in electronic mode CreateOptikCreditCardPayment owns disconnect and clearing.
        If bETransPay = False Then
            If gcODBC IsNot Nothing Then
                gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- gcODBC.DBDisconnect()")
                Try
                    gcODBC.DBDisconnect()
                Catch ex As Exception
                    gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- gcODBC.DBDisconnect() ex.Message" & ex.Message)
                End Try
            End If

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- END")

            'Clear all GCC object references in library.


            gcODBC = Nothing
            gcMisc = Nothing
            gcPlayBook = Nothing
            gcSecurity = Nothing
            gcSigEvents = Nothing
            gcAppHelper = Nothing
            gcLicense = Nothing
            gcTransMisc = Nothing

            geSource = Nothing

            'Clear the private global var collection.
            BizClearTranCodeCache()
        End If
        CreateOptikPayment = rc
    End Function

    ''' <summary>
    ''' Uses the member fields msPersonID, msEncID, msCoPayAmt and msTransCodeID, which must be set
    ''' before calling; no charge ID is passed, and the final flag is True.
    ''' </summary>
    Public Sub CreateInterfaceUnappliedTrans()
        If Not VerifyObjects() Then
            gcMisc.ShowMessageBox("Internal error loading business model.  Could not instance required objects.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If
        CreateInterfaceTrans(msPersonID, msEncID, msCoPayAmt, Nothing, msTransCodeID, True)
    End Sub
    ''' <summary>
    ''' Same member fields as CreateInterfaceUnappliedTrans plus msChargeID, with the final flag
    ''' False.
    ''' </summary>
    Public Sub CreateTransFromCoPay()
        If Not VerifyObjects() Then
            gcMisc.ShowMessageBox("Internal error loading business model.  Could not instance required objects.", MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, "")
            Exit Sub
        End If
        CreateInterfaceTrans(msPersonID, msEncID, msCoPayAmt, msChargeID, msTransCodeID, False)
    End Sub

#End Region

    ''' <summary>
    ''' On success returns True with aReturn holding five strings in order: charge amount, allowed,
    ''' adjusted, paid and contract exception ID. Returns False, leaving aReturn untouched, when no
    ''' charge data is found or the calculation status is not -1.
    ''' </summary>
    Public Function GetContractCalculation(ByVal scharge_id As String, ByVal scontract_id As String, ByRef aReturn() As String) As Boolean

        Const sFunctionName As String = "GetContractCalculation"

        ' Verify everything is ready to go.
        If Not VerifyObjects() Then
            GetContractCalculation = False
            Exit Function
        End If

        Dim oTransType As New MITAREXTransType
        Dim iCount As Integer
        Dim sReturn(4) As String
        Dim lCount As Long
        Dim aResults(0, 0) As String
        Dim eStatus As Short

        Dim sSource_id, sBegin_date_of_service, sPerson_id, sRendering_id, sCpt4_code_id, sAdjustment_coid As String
        Dim sCpt4_modifier1, sCpt4_modifier2, sCpt4_modifier3, sCpt4_modifier4 As String
        Dim sQuantity, sPrice, sPractice_id, sServiceItemLibID, sSeqNbr, sLocationID As String

        ' In report mode, row miCount of the cached masSQLData supplies columns 7 through 22; an
        ' empty column 7 means the row has no charge data.
        If Me.bReportMode Then
            If Len(masSQLData(7, miCount)) > 0 Then
                sSource_id = masSQLData(7, miCount)
                sBegin_date_of_service = masSQLData(8, miCount)
                sPerson_id = masSQLData(9, miCount)
                sRendering_id = masSQLData(10, miCount)
                sCpt4_code_id = masSQLData(11, miCount)
                sAdjustment_coid = masSQLData(12, miCount)
                sCpt4_modifier1 = masSQLData(13, miCount)
                sCpt4_modifier2 = masSQLData(14, miCount)
                sCpt4_modifier3 = masSQLData(15, miCount)
                sCpt4_modifier4 = masSQLData(16, miCount)
                sQuantity = masSQLData(17, miCount)
                sPrice = masSQLData(18, miCount)
                sPractice_id = masSQLData(19, miCount)
                sServiceItemLibID = masSQLData(20, miCount)
                sSeqNbr = masSQLData(21, miCount)
                sLocationID = masSQLData(22, miCount)
            Else
                GetContractCalculation = False
                ' ErrorHandler reports through MMErrorMsg with whatever Err currently holds, then
                ' falls out of the function returning False.
                GoTo ErrorHandler
            End If
        Else 'we are not in reportmode, we need to get data from the database

            'get the insurance company ID
            'get the CPT4 code ID

            With oTransType
                .Init()
                .Trans = "SELECT"
                .Table = "charges c inner join encounter_payer ep on (c.source_id = ep.enc_id)"
                .Columns = "c.source_id, c.begin_date_of_service, c.person_id, c.rendering_id, " & _
                           "c.cpt4_code_id,ep.payer_id,c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, c.quantity, c.unit_price, c.practice_id, " & _
                            "c.service_item_lib_id, c.seq_nbr, c.location_id "
                ' Single quotes in the charge ID are doubled for the SQL literal; the join keeps
                ' only the encounter payer row with cob = 1, whose payer_id becomes
                ' sAdjustment_coid.
                .Where = "WHERE c.charge_id = '" & Replace(scharge_id, "'", "''") & "' and ep.cob = 1"
            End With


            eStatus = gcMisc.Process(gcODBC.DBLoadArray(oTransType, aResults, iCount, lCount, Nothing))

            ' Only row 1 of the result is used, and result columns start at 1; c.source_id is
            ' column 1 here but column 7 in masSQLData, a fixed offset of 6 between the two
            ' sources.
            If lCount > 0 Then
                sSource_id = aResults(1, 1)
                sBegin_date_of_service = aResults(2, 1)
                sPerson_id = aResults(3, 1)
                sRendering_id = aResults(4, 1)
                sCpt4_code_id = aResults(5, 1)
                sAdjustment_coid = aResults(6, 1)
                sCpt4_modifier1 = aResults(7, 1)
                sCpt4_modifier2 = aResults(8, 1)
                sCpt4_modifier3 = aResults(9, 1)
                sCpt4_modifier4 = aResults(10, 1)
                sQuantity = aResults(11, 1)
                sPrice = aResults(12, 1)
                sPractice_id = aResults(13, 1)
                sServiceItemLibID = aResults(14, 1)
                sSeqNbr = aResults(15, 1)
                sLocationID = aResults(16, 1)

            Else '<-- Seems like it should blow up
                GetContractCalculation = False
                GoTo ErrorHandler
            End If

        End If

        'Create a new instance of the managed care object
        Dim oManagedCare As MITAREXManagedCare
        oManagedCare = New MITAREXManagedCare(gcMisc, gcODBC, gcPlayBook, gcSigEvents)

        ' Make sure we have all the variables we need to calculate this.
        With oManagedCare
            .PersonID = sPerson_id
            .Charge.CPT4 = sCpt4_code_id
            ' The raw date-of-service text is normalised through DBFormat as a date before being
            ' assigned to the charge.
            .Charge.BeginServiceDate = gcODBC.DBFormat(sBegin_date_of_service, TransTypeFormat.gceTTFDate, True)
            .Charge.Amount = sPrice
            .Charge.Quantity = sQuantity
            .Charge.SIMLibraryID = sServiceItemLibID
            .Charge.RenderingID = sRendering_id
            .Charge.Index = CInt(sSeqNbr)
            .Charge.LocationID = sLocationID


            ' This field should never be null because we REQUIRE a primary insurance in order to add a charge.
            .Charge.PrimaryPayer = sAdjustment_coid

            ' set each modifier separately because of In Clause bug in 5.0.x
            If Len(sCpt4_modifier1) > 0 Then .Charge.CPT4Modifier1 = Trim(sCpt4_modifier1)
            If Len(sCpt4_modifier2) > 0 Then .Charge.CPT4Modifier2 = Trim(sCpt4_modifier2)
            If Len(sCpt4_modifier3) > 0 Then .Charge.CPT4Modifier3 = Trim(sCpt4_modifier3)
            If Len(sCpt4_modifier4) > 0 Then .Charge.CPT4Modifier4 = Trim(sCpt4_modifier4)

            ' The charge's parent type decides whether the source ID is written as the encounter
            ' ID or as a generic ID.
            If TypeOf .Charge.Parent Is MITAREXEncounter Then 'Which should be true
                If Len(sSource_id) > 0 Then .Charge.Parent.EncounterID = Trim(sSource_id)
            Else
                If Len(sSource_id) > 0 Then .Charge.Parent.ID = Trim(sSource_id)
            End If

            ' Be sure to pass the sql data... this is passed fleetingly but is used heavily within the calculate logic
            .asSQLData = masSQLData
            .iCount = miCount
            .bReportMode = Me.bReportMode


            ' Perform the calculation
            eStatus = .CalculateDetailInquiry(sPractice_id, .Charge, sAdjustment_coid, scontract_id)


            ' Only status -1 fills aReturn; any other status returns False immediately without
            ' resetting the calculator's report mode.
            If eStatus = -1 Then

                sReturn(0) = .Charge.Amount
                sReturn(1) = .AllowedAmount
                sReturn(2) = .AdjustedAmount
                sReturn(3) = .PaidAmount
                sReturn(4) = .ContractExcID
                aReturn = sReturn
            Else
                GetContractCalculation = False
                Exit Function
            End If
            ' Report mode is cleared on the calculator only on the success path.
            .bReportMode = False
        End With 'oManagedCare

        GetContractCalculation = True

        Exit Function
ErrorHandler:
        ' Errors are reported under the name modBusinessModel, not under this class's type name.
        gcMisc.MMErrorMsg(Err, "modBusinessModel", sFunctionName)
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  modBusinessModel." & sFunctionName

    End Function

End Class
