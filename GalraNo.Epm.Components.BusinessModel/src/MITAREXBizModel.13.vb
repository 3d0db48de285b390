' Builds and tears down the business-model object that posts patient payments. The constructors
' and InitCom store the shared misc, ODBC, playbook, security, license, significant-events and
' app-helper objects, then run Class_Initialize_Renamed to reset per-instance flags.
' CreateAccountPayment finds or creates a batch, loads an account's charges, spreads one payment
' transaction over its encounters and invoices, and saves it. CreateOptikCheckPayment creates an
' Optik payment, then builds an electronic check sale, validates and posts it through
' MITAREXProcessEtran, and on approval resets the transaction code and saves. Once past setup,
' both payment methods disconnect the database and clear the shared globals, so those must be
' supplied again before another call.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports GalraNo.Epm.Components.Misc

Imports GalraNo.Shared.Licensing.License

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.SignificantEvents
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Images
Imports GalraNo.Contract.FinancialTransaction
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums

Partial Public Class MITAREXBizModel

   'Global Class Variables

   Private Sub Class_Initialize_Renamed()
      ' Every destroy flag starts False, so Class_Terminate_Renamed releases a shared object only
      ' if some other code has set its flag to True. Because InitCom and both constructors call
      ' this routine last, any flags set before it are reset here.
      mbPrompt = True
      mbSuppressAlerts = False
      mbDestroyMisc = False
      mbDestroyODBC = False
      mbDestroyPlaybook = False
      mbDestroySecurity = False
      mbDestroyAppHelper = False
      mbDestroySigEvents = False
      mbDestroyLicense = False
      ' The encounter and invoice IDs are cleared each time this runs, including when InitCom
      ' calls it on an existing instance.
      msEncID = Nothing
      msInvoiceID = Nothing

      ' gbSkipMasters and gbDebugMode live in modules, not in the instance, so this reset affects
      ' every user of those modules. It also undoes the gbDebugMode = True set by a previous
      ' CreateAccountPayment call.
      modODBCLayer.gbSkipMasters = True

      modBusinessModel.gbDebugMode = False
      ' The guard keeps an existing MITAREXTransMisc when InitCom re-runs initialization on a live
      ' instance, instead of replacing it.
      If mcTransMisc Is Nothing Then
         mcTransMisc = New MITAREXTransMisc
      End If
   End Sub

   ''' <summary>
   ''' Undoes what initialization and the payment methods set up. It disconnects only when
   ''' mbDisconnect is set, and drops each shared global only when its matching mbDestroy flag is
   ''' True. Child objects that expose Destroy are told to release their own state before the
   ''' reference is dropped.
   ''' </summary>
   Private Sub Class_Terminate_Renamed()
      ' Only InvalidOperationException is swallowed here; any other exception raised during
      ' cleanup propagates to the caller.
      Try

         ' The connection is closed before gcODBC may be set to Nothing below, because once the
         ' reference is cleared there is no way left to reach DBDisconnect.
         If mbDisconnect Then
            If Not gcODBC Is Nothing Then
               gcODBC.DBDisconnect()
            End If
         End If

         ' Clearing a global here affects every other object that reads the same module variable,
         ' which is why each release is gated by its own flag.
         If mbDestroyODBC Then gcODBC = Nothing
         'UPGRADE_NOTE: Object gcODBC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
         If mbDestroySecurity Then gcSecurity = Nothing
         If mbDestroyAppHelper Then gcAppHelper = Nothing
         If mbDestroyPlaybook Then gcPlayBook = Nothing
         If mbDestroySigEvents Then gcSigEvents = Nothing
         If mbDestroyMisc Then gcMisc = Nothing
         'UPGRADE_NOTE: Object gcMisc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
         If mbDestroyLicense Then gcLicense = Nothing

         'Object variables were not being cleaned up
         mcPatProc = Nothing
         mcException = Nothing
         mcDBPatProc = Nothing
         ' Charge, patient, charge-collection and encounter objects get Destroy called before
         ' being set to Nothing. The procedure and exception references further up are simply
         ' dropped without it.
         If Not mcCharge Is Nothing Then
            mcCharge.Destroy()
            mcCharge = Nothing
         End If
         If Not mcPatient Is Nothing Then
            mcPatient.Destroy()
            mcPatient = Nothing
         End If
         If Not mcCharges Is Nothing Then
            mcCharges.Destroy()
            mcCharges = Nothing
         End If
         If Not mcEncounter Is Nothing Then
            mcEncounter.Destroy()
            mcEncounter = Nothing
         End If
         ' The session closing date is a shared global, so clearing it further down resets it for
         ' the whole session, not only for this instance.
         mcTransMisc = Nothing
         msUniqID = Nothing
         msEncID = Nothing
         msInvoiceID = Nothing

         'Added to set closing date to nothing
         gsSessionSettingsClosingDate = Nothing

      Catch ex As InvalidOperationException
         'Throw away any errors here, since what are we going to do with them at this point?!?!
      End Try
   End Sub

   ''' <summary>
   ''' Re-points an existing instance at new shared objects, for example after a payment method has
   ''' cleared them. gcMisc and gcODBC are written through modPass by name, while the other objects
   ''' go to the unqualified globals.
   ''' </summary>
   Public Sub InitCom(ByVal oMisc As Misc.MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oSecurity As Security.MITAREXSecurity, ByVal oLicense As GalraNo.Shared.Licensing.License.ZENREROLicense, ByVal oSigEvents As SignificantEvents.MITAREXSigEvents, ByVal oAppHelper As AppHelper.MITAREXAppHelper)

      modPass.gcMisc = oMisc
      modPass.gcODBC = oODBC
      gcPlayBook = oPlaybook
      gcSecurity = oSecurity
      gcLicense = oLicense
      gcSigEvents = oSigEvents
      gcAppHelper = oAppHelper

      ' Running initialization after the assignments resets the destroy flags and gbDebugMode, and
      ' sets gbSkipMasters to True.
      Class_Initialize_Renamed()

   End Sub

   ''' <summary>
   ''' Creates an instance without shared objects. A caller must supply them through InitCom before
   ''' calling either payment method, since both methods rely on gcMisc and gcODBC.
   ''' </summary>
   Public Sub New()
      mcPatient = New MITAREXPatient
      ' ReDim (0, 0) leaves masSQLData as a one-by-one array rather than Nothing, so later
      ' indexing at (0, 0) does not fail.
      ReDim masSQLData(0, 0)

      Class_Initialize_Renamed()

   End Sub

   ''' <summary>
   ''' Same setup as the parameterless constructor, but it also stores the supplied shared objects
   ''' in the globals before initialization runs.
   ''' </summary>
   Public Sub New(ByVal oMisc As MITAREXMisc, ByVal oODBC As Odbc.NGEPMCDB, ByVal oPlaybook As MITAREXPlayBook, ByVal oSecurity As Security.MITAREXSecurity, ByVal oLicense As GalraNo.Shared.Licensing.License.ZENREROLicense, ByVal oSigEvents As SignificantEvents.MITAREXSigEvents, ByVal oAppHelper As AppHelper.MITAREXAppHelper)
      mcPatient = New MITAREXPatient
      ReDim masSQLData(0, 0)

      gcMisc = oMisc
      gcODBC = oODBC
      gcPlayBook = oPlaybook
      gcSecurity = oSecurity
      gcLicense = oLicense
      gcSigEvents = oSigEvents
      gcAppHelper = oAppHelper

      ' mbDestroyObjectsVarSet is set False only in this overload, not in New() or InitCom.
      mbDestroyObjectsVarSet = False

      Class_Initialize_Renamed()

   End Sub

   ''' <summary>
   ''' Hides all but the last four characters of a value before it goes to the debug log. Nothing or
   ''' empty input comes back unchanged. Other input is trimmed first, so " 1234567890 " becomes
   ''' "******7890", " 12345 " becomes "*2345", and "abc" becomes "***" because four or fewer
   ''' characters are fully masked.
   ''' </summary>
   Private Shared Function MaskForDebugLog(ByVal value As String) As String
      If String.IsNullOrEmpty(value) Then Return value
      Dim trimmed As String = value.Trim()
      If trimmed.Length <= 4 Then Return New String("*"c, trimmed.Length)
      Return New String("*"c, trimmed.Length - 4) & trimmed.Substring(trimmed.Length - 4)
   End Function

   ''' <summary>
   ''' Posts one self-pay payment against an account and returns the transaction's save result. On
   ''' exception, rc keeps whatever value it had, and the error text is appended to gsErrorMessage.
   ''' </summary>
   Public Function CreateAccountPayment(ByVal gAccountID As Guid, ByVal sAuthorizationNum As String, ByVal sPaymentType As String, ByVal sCardNumber As String, ByVal dPaymentAmount As Decimal) As ReturnCodeConstants
      ' Debug mode is turned on for the rest of the session's module state until
      ' Class_Initialize_Renamed runs again and resets it to False.
      gbDebugMode = True
      ' When VerifyObjects fails, the method returns mmReturnCodeFatal right away and skips the
      ' disconnect and global teardown at the end.
      If Not VerifyObjects() Then
         gcMisc.ShowMessageBox("Internal error loading business model.  Could not instance required objects.", MsgBoxStyle.Exclamation, "")
         CreateAccountPayment = ReturnCodeConstants.mmReturnCodeFatal
      Else
         Dim rc As ReturnCodeConstants         'Result of API Calls
         Dim objBatchGroup As MITAREXBatchGroup 'Current BatchGroup object
         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- START")
         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- gAccountID = " & gAccountID.ToString)
         ' The authorization and card numbers pass through MaskForDebugLog, so only their last
         ' four characters reach the log. The payment type and amount are logged as given.
         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- sAuthorizationNum = " & MaskForDebugLog(sAuthorizationNum))
         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- sPaymentType = " & sPaymentType)
         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- sCardNumber = " & MaskForDebugLog(sCardNumber))
         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- dPaymentAmount = " & dPaymentAmount.ToString)

         Try
            Dim objAccount As MITAREXAccount
            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- Try")

            ' The batch takes the database server's current date, in the "MM/DD/YYYY" format, as
            ' its date. That date then becomes the group date, the transaction's batch date and,
            ' through DefaultDate, the transaction date.
            Dim objBatch As New MITAREXBatch                 'Current Batch Object
            With objBatch
               .BatchDate = gCODBC.DBGetDateTime("MM/DD/YYYY")
               .Type = "X"
            End With

            ' Date.MinValue means the database date could not be read. The method then
            ' disconnects, clears every shared global, and returns before any batch, account or
            ' transaction is touched.
            If objBatch.BatchDate = Date.MinValue Then
               gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- Unable to set BatchDate")

               If Not gcODBC Is Nothing Then
                  gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- gcODBC.DBDisconnect()")
                  Try
                     gCODBC.DBDisconnect()
                  Catch exDB As Exception
                     gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- gcODBC.DBDisconnect() ex.Message" & exDB.Message)
                  End Try
               End If

               'UPGRADE_NOTE: Object gcODBC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
               gcODBC = Nothing
               'UPGRADE_NOTE: Object gcMisc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
               gcMisc = Nothing
               gcPlayBook = Nothing
               gcSecurity = Nothing
               gcSigEvents = Nothing
               gcAppHelper = Nothing
               gcLicense = Nothing
               gcTransMisc = Nothing
               geSource = Nothing
               BizClearTranCodeCache()
               CreateAccountPayment = rc
               Exit Function
            End If

            ' The group is keyed by the batch date alone at this point. LoadBatch either fills it
            ' and the batch from an existing record, or returns False so new ones are created.
            objBatchGroup = New MITAREXBatchGroup
            With objBatchGroup
               .BatchGroupDate = objBatch.BatchDate
            End With

            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- LoadBatch")
            If Not LoadBatch(objBatchGroup, objBatch) Then
               With objBatchGroup
                  ' Numbers come from the group date and the batch date, which are equal here. The
                  ' new group is given a count of 1 because it will hold only the batch being
                  ' created.
                  .BatchGroupNumber = GetNextBatchGroupNbr(.BatchGroupDate)
                  .BatchCount = 1 'include this batch
                  .Description = "NextMD Patient Pay Batch"
                  .DefaultTracking = "NextMD Patient Pay Batch"
                  .DefaultDate = .BatchGroupDate
               End With

               With objBatch
                  .BatchGroupNumber = objBatchGroup.BatchGroupNumber
                  .BatchGroupDate = objBatchGroup.BatchGroupDate
                  .BatchNumber = GetNextBatchNbr(.BatchDate)
                  .Description = "NextMD Patient Pay Batch"
                  .DefaultTracking = "NextMD Patient Pay Batch"
                  .DefaultDate = .BatchDate
               End With

               Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- CreateBatch ")
               CreateBatch(objBatchGroup, objBatch)
            End If

            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- objBatch.BatchDate " & CStr(objBatch.BatchDate))
            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- objBatch.Index " & CStr(objBatch.BatchNumber))

            ' LoadProperties must run before ExpressLoadCharges and before the transaction reads
            ' Guarantor, Encounters and Invoices. Without it those members have nothing loaded to
            ' return.
            objAccount = New MITAREXAccount
            With objAccount
               .Id = gAccountID.ToString()
               .LoadProperties()
               Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- ExpressLoadCharges ")
               .ExpressLoadCharges(False, , True)
            End With

            Dim objTrans As MITAREXTransaction
            ' SetCheckPoint is the first call on the new transaction, before any property is
            ' assigned. A second checkpoint is taken later, just before an unapplied amount is
            ' created.
            objTrans = New MITAREXTransaction
            With objTrans
               .SetCheckPoint()
               .PracticeID = gcMisc.PracticeID
               .Parent = objBatch
               .NewTransaction = True
               ' The transaction code comes from the practice preference for default electronic
               ' payment codes, and the practice comes from gcMisc. No parameter of this method
               ' selects either.
               .TransactionCode = CStr(gCODBC.GetPracticePref(PreferenceKeyID.mmPref_GOV_DefaultEtranPayTranCode))
               .TransactionType = TransactionTypeConstants.mmTransTypePayment
               .SourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
               .SourceID = gAccountID.ToString()
               .PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
               .SelfPay = True

               .AssociatedSource = objAccount
               .BatchDate = objBatch.BatchDate
               .BatchNbr = objBatch.BatchNumber

               ' The tracking text is "NextMD", two spaces, then the payment type, card number and
               ' authorization number, trimmed and joined by single spaces. A Nothing value in any
               ' of the three makes Trim throw, and the Catch block below handles it.
               .Tracking = "NextMD  " & sPaymentType.Trim() & " " & sCardNumber.Trim() & " " & sAuthorizationNum.Trim()
               .TransactionDate = objBatch.DefaultDate
               .PersonID = objAccount.Guarantor.Id
               .Amount = dPaymentAmount
            End With

            Dim objEncounter As MITAREXEncounter
            Dim objInvoice As MITAREXInvoice
            Dim dUnapplied As Decimal
            ' Every encounter's charges, and then every invoice's charges, are added to the same
            ' transaction. BizTransactionSpread can only allocate the amount across charges added
            ' here.
            For Each objEncounter In objAccount.Encounters
               Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- AddTransChargesInternal(Encounter) ")
               AddTransChargesInternal(objEncounter, objTrans, Nothing)
            Next objEncounter

            For Each objInvoice In objAccount.Invoices
               Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- AddTransChargesInternal(Invoice) ")
               AddTransChargesInternal(objInvoice, objTrans, Nothing)
            Next objInvoice

            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- BizTransactionSpread ")
            BizTransactionSpread(objTrans)

            ' The unapplied amount is read through its text form. If UnappliedAmount reads
            ' "20.00", it parses to 20, which is greater than zero, so a checkpoint is taken and
            ' an unapplied record is created. Zero, negative or non-numeric text skips this step.
            If Not String.IsNullOrEmpty(objTrans.UnappliedAmount.ToString) _
           AndAlso Decimal.TryParse(objTrans.UnappliedAmount.ToString(), dUnapplied) Then
               If dUnapplied > Decimal.Zero Then
                  objTrans.SetCheckPoint()
                  objTrans.CreateUnapplied()
               End If
            End If

            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- objTrans.Save ")
            ' rc is assigned only here on the success path, so an exception anywhere earlier in
            ' the Try leaves it at its prior value.
            rc = objTrans.Save(False, True)
            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- rc " & CStr(rc))
         Catch ex As Exception
            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- Try Catch routine -- Exception " & ex.Message)
            ' MMErrorMsg receives the VB Err object, not the caught exception, while the log line
            ' above records ex.Message.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateAccountPayment")

            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".CreateAccountPayment"
         End Try

         ' This teardown runs whether or not the Try succeeded. The disconnect has its own Try, so
         ' a failure to disconnect is logged and does not stop the globals from being cleared.
         If Not gcODBC Is Nothing Then
            Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- gcODBC.DBDisconnect()")
            Try
               gCODBC.DBDisconnect()
            Catch exDB As Exception
               Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- gcODBC.DBDisconnect() ex.Message" & exDB.Message)
            End Try
         End If

         Gcmisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateAccountPayment -- END")
         'UPGRADE_NOTE: Object gcODBC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
         gcODBC = Nothing
         'UPGRADE_NOTE: Object gcMisc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
         gcMisc = Nothing
         ' After this point every shared global used by this class is Nothing. Another payment
         ' call on this instance needs InitCom, or equivalent assignments, first.
         gcPlayBook = Nothing
         gcSecurity = Nothing
         gcSigEvents = Nothing
         gcAppHelper = Nothing
         gcLicense = Nothing
         gcTransMisc = Nothing
         geSource = Nothing
         BizClearTranCodeCache()
         ' The tran-code cache is cleared before the return on both exit paths that reach
         ' teardown, the early date failure and the normal end.
         CreateAccountPayment = rc
      End If
   End Function

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingMerchantId() As String
      Get
         ' These payment-processing properties only store and return their backing fields. No
         ' shown method reads them.
         Return payProcMerchantId
      End Get
      Set(ByVal value As String)
         payProcMerchantId = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingRegKey() As String
      Get
         Return payProcRegKey
      End Get
      Set(ByVal value As String)
         payProcRegKey = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingRefId() As String
      Get
         Return payProcRefId
      End Get
      Set(ByVal value As String)
         payProcRefId = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingAddress() As String
      Get
         Return payProcAddress
      End Get
      Set(ByVal value As String)
         payProcAddress = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingTrackData() As String
      Get
         Return payProcTrackData
      End Get
      Set(ByVal value As String)
         payProcTrackData = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingCVV2() As String
      Get
         Return payProcCVV2
      End Get
      Set(ByVal value As String)
         payProcCVV2 = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingBankAccountType() As String
      Get
         Return payProcBankAcctType
      End Get
      Set(ByVal value As String)
         payProcBankAcctType = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingProcessDate() As Date
      Get
         Return payProcProcessDate
      End Get
      Set(ByVal value As Date)
         payProcProcessDate = value
      End Set
   End Property

   ''' <summary>
   ''' P=Personal B=Business
   ''' </summary>
   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingCheckType() As String
      Get
         ' The setter stores any string as given and does not check it against P or B.
         Return payProcCheckType
      End Get
      Set(ByVal value As String)
         payProcCheckType = value
      End Set
   End Property

   ''' <remarks>GalraNoMD - PatPay/Online Capabilities</remarks>
   Public Property PaymentProcessingDescription() As String
      Get
         Return payProcDesc
      End Get
      Set(ByVal value As String)
         payProcDesc = value

      End Set
   End Property

   ''' <summary>
   ''' Get optik and create account payment and updates optik order tran code to selected tran code
   ''' </summary>
   ''' <param name="EncounterID">The account GUID</param>
   ''' <param name="OptikOrderID">The optik order id</param>
   ''' <param name="PaymentAmount">The payment amount retrieved from optik</param>
   ''' <param name="BankRoutingNumber">Bank routing number</param>
   ''' <param name="BankAccountNumber">Bank account number</param>
   ''' <param name="Name">Account holder name</param>
   ''' <param name="Address">Account holder address</param>
   ''' <param name="ZipCode">Account holder zip</param>
   ''' <returns>ReturnCodeConstants indicating the result</returns>
   Public Function CreateOptikCheckPayment(ByVal EncounterID As Guid, ByVal OptikOrderID As Guid, ByVal PaymentAmount As Decimal, _
                                           ByVal BankAccountNumber As String, ByVal BankRoutingNumber As String, ByVal Name As String, _
                                           ByVal Address As String, ByVal ZipCode As String) As ReturnCodeConstants

      ' retrieve the ETran information posted by Optik, create payment for the account, process this new payment
      ' udate the optik tran code

      ' Initialize objects and variables.
      Dim eTranObj As NGEPMCETransaction
      ' rc stays at its default value unless the approved path reaches OptikPayTrans.Save. Every
      ' early Exit Try, a failed CreateOptikPayment, and a declined sale all return that default.
      Dim rc As ReturnCodeConstants
      Dim oEtran As MITAREXProcessEtran

      ' The parameters are account number and then routing number, in that order, so callers must
      ' follow the signature rather than the parameter list in the doc comment above.
      Try
         ' create a sale payment for that patient
         If CreateOptikPayment(EncounterID, OptikOrderID, PaymentAmount, True) = ReturnCodeConstants.mmReturnCodeSuccess Then

            ' process the payment
            oEtran = New MITAREXProcessEtran(gcMisc, gCODBC, gcSigEvents)
            ' Continuing past this point depends on CreateOptikPayment having left OptikPayTrans
            ' set. The check below leaves quietly when it has not.
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikPayment -- END")

            If OptikPayTrans Is Nothing Then
               Exit Try
            End If

            ' check for the settings on the transaction that we are about to process
            ' retrieve the merchant id and regkey from either the user's or the practice's preferences
            If Not oEtran.IConnectionAvail Then
               ' Without an available connection, nothing is built or posted, and the method falls
               ' through to teardown.
               Exit Try
            End If

            ' Exits when either check fails: card processing or ACH must both allow the
            ' transaction's DBAmount for the check sale to proceed.
            If Not oEtran.AllowCCProcessing(OptikPayTrans.DBAmount) Or Not oEtran.AllowACH(OptikPayTrans.DBAmount) Then
               gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment -- " + _
                           "It appears a payment method(s) in Practice Preference has been recently unchecked Or There is no" + _
                           " value for Merchant ID/RegKey.  At least one payment method must be checked and" + _
                           " Merchant ID/RegKey must have values in order to process electronic payments")
               Exit Try
            End If

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment --  creating Etran Object ")

            ' update the payment processing information on the ETran record
            eTranObj = New NGEPMCETransaction(gcMisc, gCODBC, gcSigEvents)
            ' NewETransaction and the payer fields describe a check sale tied to OptikPayTrans as
            ' its parent. The transaction ID, practice and amount are all copied from that parent.
            With eTranObj
               .NewETransaction = True
               .PracticeID = OptikPayTrans.PracticeID
               ' A merchant ID or registration key set in the user preferences takes priority. The
               ' practice's patient-pay preference is used only when the user value is Nothing.
               If Not gCODBC.GetUserPref(PreferenceKeyID.mmPref_GOV_EtranPayMerchantID) = Nothing Then
                  .MerchantID = CStr(gCODBC.GetUserPref(PreferenceKeyID.mmPref_GOV_EtranPayMerchantID))
               Else
                  .MerchantID = CStr(gCODBC.GetPracticePref(PreferenceKeyID.mmPref_GOV_PatPayMerchantId))
               End If
               If Not gCODBC.GetUserPref(PreferenceKeyID.mmPref_GOV_EtranPayRegKeyID) = Nothing Then
                  .RegKeyID = CStr(gCODBC.GetUserPref(PreferenceKeyID.mmPref_GOV_EtranPayRegKeyID))
               Else
                  .RegKeyID = CStr(gCODBC.GetPracticePref(PreferenceKeyID.mmPref_GOV_PatPayRegKey))
               End If

               ' The sale amount is taken from OptikPayTrans.Amount, not from the PaymentAmount
               ' parameter, which is passed only to CreateOptikPayment.
               .Amount = CType(Me.OptikPayTrans.Amount, Decimal)
               .BankAcctNbr = BankAccountNumber
               .RoutingNbr = BankRoutingNumber
               .AcctholderName = Name
               .Address = Address
               .TransactionID = Me.OptikPayTrans.Id
               .ZipCode = ZipCode
               .PayMethod = PayMethods.mmPayMethodCheck
               .ETranType = ETranTypes.mmETranTypeSale
               .Parent = OptikPayTrans

               ' The checkpoint is taken after every field is set, so it captures the fully
               ' populated sale before validation and posting.
               .SetCheckPoint()
            End With

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment --   Etran Object created")

            ' Check to see if the etran object passes all screens for processing.
            If oEtran.ValidateParentTran(eTranObj) <> ETReturnCodeConstants.mmEtranTransactionProcess Then
               ' Anything other than mmEtranTransactionProcess from ValidateParentTran stops the
               ' method before the web service is called.
               Exit Try
            End If

            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment --   OptikPayTrans validated")

            ' process the payment via the web service
            oEtran.WebSvcPost(eTranObj)

            ' WebSvcPost reports its outcome by setting Success on eTranObj, which the next check
            ' reads; its own return value is not used here.
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment --   Return from WebSvcPost call")

            ' If the transaction is approved
            If eTranObj.Success = 1 Then

               ' Only Success = 1 counts as approval. Any other value skips the transaction-code
               ' update and the save, leaving rc at its default.
               gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment --   Etran Sale successfully created")

               ' update the optik tran code
               BizSetDefaultETransCode(OptikPayTrans)

               ' BizSetDefaultETransCode changes OptikPayTrans in memory; the change is persisted
               ' only by the Save that follows.
               gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment --  Optik tran code changed")

               ' The save result becomes the method's return value. A failed save is logged but
               ' not retried.
               rc = OptikPayTrans.Save(False, True)

               If rc = ReturnCodeConstants.mmReturnCodeSuccess Then
                  gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --  Optik tran saved successfully")
               Else
                  gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCreditCardPayment --  Optik tran NOT saved successfully")
               End If
            End If

         End If

      Catch exp As Exception
         gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment -- Try Catch routine -- Exception " & exp.Message)
         gcMisc.MMErrorMsg(Err, TypeName(Me), "CreateOptikCheckPayment")

         gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".CreateOptikCheckPayment"
      End Try

      ' As in CreateAccountPayment, teardown runs after both success and exceptions. A failing
      ' disconnect is logged without stopping the release of the shared globals.
      If Not gcODBC Is Nothing Then
         gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment -- gcODBC.DBDisconnect()")
         Try
            gCODBC.DBDisconnect()
         Catch exDB As Exception
            gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment -- gcODBC.DBDisconnect() ex.Message" & exDB.Message)
         End Try
      End If

      gcMisc.WriteToDebugLogFile("      In MITAREXBizModel::CreateOptikCheckPayment -- END")
      'UPGRADE_NOTE: Object gcODBC may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
      gcODBC = Nothing
      'UPGRADE_NOTE: Object gcMisc may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
      gcMisc = Nothing
      ' After these assignments this instance has no shared objects. CreateOptikPayment or any
      ' other method on it needs them supplied again.
      gcPlayBook = Nothing
      gcSecurity = Nothing
      gcSigEvents = Nothing
      gcAppHelper = Nothing
      gcLicense = Nothing
      gcTransMisc = Nothing
      geSource = Nothing
      BizClearTranCodeCache()

      ' The return value is either the default of rc or the result of saving the approved Optik
      ' transaction.
      Return rc

   End Function

End Class
