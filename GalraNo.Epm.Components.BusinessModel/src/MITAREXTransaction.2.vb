' Holds the property layer of a transaction: setters trim strings, derive the payer type and
' source type from database codes, and build child objects (details, claim transaction, reason
' codes) only when they are first read. Totals and the unapplied amount are worked out on each
' read by walking Details, and EditState combines posted, new, system-generated and credit-use
' state into one edit permission. Several setters share state: PayerID, PayerType and
' DBPayerSource all write menumTransPayerType, and any payer change sets mbShowInactivePayerMsg
' again. SQL must be assigned before SQLTransType, because that setter writes SQL.Trans.
Imports GalraNo.Epm.Components.Claims.Misc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports HC = GalraNo.Epm.Components.Images.HLPContextsConstants
Imports System.Windows.Forms
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Data

Partial Public Class MITAREXTransaction

    '************************************************************************************
    '* PROPERTY GROUPS (PERSISTENT AND DERIVED/READONLY/TEMPORARY)
    '************************************************************************************

    Public Property SourceNumber() As String
        Get
            Return msSourceNumber
        End Get
        Set(ByVal Value As String)
            ' SourceNumber removes spaces at both ends, while most identifiers below use RTrim and
            ' keep leading blanks; for example " 12 " is stored here as "12" but would be stored
            ' as " 12" by the Id setter.
            msSourceNumber = Trim(Value)
        End Set
    End Property

    Public Property Id() As String
        Get
            Return msID
        End Get
        Set(ByVal Value As String)
            ' Only trailing spaces are removed, so a key read from a fixed-width column such as
            ' "ABC   " compares equal to "ABC" once stored.
            msID = RTrim(Value)
        End Set
    End Property

    Public Property PracticeID() As String
        Get
            Return msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = RTrim(Value)
        End Set
    End Property

    Public Property BatchItemNbr() As String
        Get
            Return msBatchItemNbr
        End Get
        Set(ByVal Value As String)
            msBatchItemNbr = RTrim(Value)
        End Set
    End Property

    Public Property Index() As Short
        Get
            Return miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property

    Public Property InsuredHIN() As String
        Get
            Return msInsuredHIN
        End Get
        Set(ByVal Value As String)
            msInsuredHIN = RTrim(Value)
        End Set
    End Property

    Public Property PayerID() As String
        Get
            Dim sPayerID As String = String.Empty
            If msPayerID = "NULL" Then
                msPayerID = "SELF"
            Else
                sPayerID = msPayerID
            End If
            Return sPayerID
        End Get
        Set(ByVal Value As String)
            ' The payer type is classified from the trimmed id: "SELF" and "NULL" mean patient,
            ' any other non-empty text means third party, and an empty value means none. The last
            ' branch is the only case left once the first two fail.
            msPayerID = RTrim(Value)
            If msPayerID = "SELF" Or msPayerID = "NULL" Then
                ' This writes the payer-type field directly instead of going through PayerType, so
                ' the SelfPay setter is not run and any attached Payer object stays in place.
                menumTransPayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
            ElseIf Not String.IsNullOrEmpty(msPayerID) Then
                menumTransPayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
            ElseIf String.IsNullOrEmpty(msPayerID) Then
                menumTransPayerType = TransactionPayerTypeConstants.mmTransPayerTypeNone
            End If
            ' Every assignment sets the flag again, even when the id is unchanged, so the
            ' inactive-payer message can be shown for the new value.
            mbShowInactivePayerMsg = True
        End Set
    End Property

    Public Property NetworkPayerID() As String
        Get
            Return msNetworkPayerID
        End Get
        Set(ByVal Value As String)
            msNetworkPayerID = RTrim(Value)
        End Set
    End Property

    Public Property BatchNbr() As String
        Get
            Return msBatchNbr
        End Get
        Set(ByVal Value As String)
            msBatchNbr = RTrim(Value)
        End Set
    End Property

    Public Property BatchDate() As Date
        Get
            Return mdBatchDate
        End Get
        Set(ByVal Value As Date)
            mdBatchDate = Value
        End Set
    End Property

    Public Property PersonID() As String
        Get
            Return msPersonID
        End Get
        Set(ByVal Value As String)
            msPersonID = RTrim(Value)
        End Set
    End Property

    Public Property CreateDate() As String
        Get
            Return msCreateDate
        End Get
        Set(ByVal Value As String)
            msCreateDate = RTrim(Value)
        End Set
    End Property

    Public Property Creator() As String
        Get
            Return msCreator
        End Get
        Set(ByVal Value As String)
            msCreator = RTrim(Value)
        End Set
    End Property

    Public Property ModDate() As String
        Get
            Return msModDate
        End Get
        Set(ByVal Value As String)
            msModDate = RTrim(Value)
        End Set
    End Property

    Public Property Signature() As String
        Get
            Return msSignature
        End Get
        Set(ByVal Value As String)
            msSignature = RTrim(Value)
        End Set
    End Property

    Public Property SourceID() As String
        Get
            Return msSourceID
        End Get
        Set(ByVal Value As String)
            msSourceID = RTrim(Value)
        End Set
    End Property

    Public Property DBSourceType() As String
        Get
            Dim sSourceType As String
            ' Maps the source enum to the one-letter database code. Any enum value outside the
            ' four listed, including none, is written as an empty string.
            Select Case menumTransactionSourceType
                Case TransactionSourceTypeConstants.mmTransSourceTypeAccount
                    sSourceType = "A"
                Case TransactionSourceTypeConstants.mmTransSourceTypeBudget
                    sSourceType = "B"
                Case TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                    sSourceType = "I"
                Case TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                    sSourceType = "V"
                Case Else
                    sSourceType = String.Empty
            End Select
            Return sSourceType
        End Get
        Set(ByVal Value As String)
            Select Case Value
                Case "A"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeAccount
                Case "B"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeBudget
                Case "I"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeInvoice
                Case "V"
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeEncounter
                Case Else
                    menumTransactionSourceType = TransactionSourceTypeConstants.mmTransSourceTypeNone
            End Select
        End Set
    End Property

    Public Property SourceType() As TransactionSourceTypeConstants
        Get
            Return menumTransactionSourceType
        End Get
        Set(ByVal Value As TransactionSourceTypeConstants)
            menumTransactionSourceType = Value
        End Set
    End Property

    Public Property NewTransaction() As Boolean
        Get
            Return mbNewTransaction
        End Get
        Set(ByVal Value As Boolean)
            mbNewTransaction = Value
            ' The identifier is created on any assignment, True or False, when Id is still empty.
            ' An existing Id is never replaced, so reloading a saved transaction keeps its key.
            If Len(Id) = 0 Then
                Id = modPass.gcODBC.CreateGUID()
            End If
        End Set
    End Property

    '--------------------------------------------------------------------------------------
    '* PARENTS AND CHILDREN
    '--------------------------------------------------------------------------------------

    Public Property Parent() As Object
        Get
            Return mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    Public Property Payer() As MITAREXPayer
        Get
            Return mobjPayer
        End Get
        Set(ByVal Value As MITAREXPayer)
            ' Objects are compared by reference first. Assigning the same instance again does
            ' nothing, and the inactive-payer flag is not set.
            If mobjPayer IsNot Value Then
                If mobjPayer IsNot Nothing And Value IsNot Nothing Then
                    ' PayerChanged is raised before mobjPayer is replaced, so handlers still see
                    ' the old payer on this transaction and get both ids as arguments.
                    If mobjPayer.Id <> Value.Id Then
                        RaiseEvent PayerChanged(mobjPayer.Id, Value.Id)
                    Else
                        ' A different object with the same Id replaces the stored one silently. No
                        ' event is raised and the inactive-payer flag is left unchanged.
                        If mobjPayer IsNot Value Then
                            mobjPayer = Value
                        End If
                        Exit Property
                    End If
                End If
                ' When either side is Nothing no event is raised; clearing or first setting the
                ' payer simply stores the value and sets the message flag again.
                mobjPayer = Value
                mbShowInactivePayerMsg = True
            End If
        End Set
    End Property

    Public ReadOnly Property UnappliedAmount() As Object
        Get
            On Error GoTo ErrorHandler
            Dim cDetailBalance As Decimal
            ' The result is an Object so it can carry either an empty string, meaning nothing to
            ' report, or a numeric amount.
            UnappliedAmount = String.Empty
            Dim vUnapplied As Object = String.Empty
            ' Only transactions with no system transaction type get a figure; every other type
            ' returns the empty string.
            If meSystemTransType = SystemTransactionTypeConstants.mmSystemTransNone Then
                If IsNumeric(DBAmount) Then
                    cDetailBalance = DetailBalance
                    ' Magnitudes are compared so that sign does not matter. For example, DBAmount
                    ' -100 and DetailBalance 60 give an unapplied amount of 40, while an amount of
                    ' 50 against a balance of 50 returns the empty string.
                    If Math.Abs(CDec(DBAmount)) > Math.Abs(cDetailBalance) Then
                        vUnapplied = Math.Abs(CDec(DBAmount)) - Math.Abs(cDetailBalance)
                    ElseIf CDec(DBAmount) = 0 And Not DetailAmountsExist Then
                        vUnapplied = 0
                    End If
                End If
                UnappliedAmount = vUnapplied
            End If
' The normal path also falls through here, so ReRaiseError runs whether or not an error occurred.
ExitProperty:
            modPass.gcMisc.ReRaiseError()
            Exit Property
ErrorHandler:
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "UnappliedAmount")
            GoTo ExitProperty
        End Get
    End Property

    Public ReadOnly Property UnappliedDetail() As MITAREXTransDetail
        Get
            Dim objDetail As MITAREXTransDetail
            Dim objUnapplied As MITAREXTransDetail = Nothing
            Dim objResult As MITAREXTransDetail = Nothing
            ' Only patient-paid payments and adjustments are searched. Third-party and other
            ' transaction types always return Nothing.
            If menumTransPayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                If menumTransactionType = TransactionTypeConstants.mmTransTypePayment Or menumTransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                    For Each objDetail In Details
                        ' The first detail carrying either unapplied system charge code is
                        ' returned, and the loop stops there.
                        If objDetail.SystemChargeCode = "UNAPPPAY" Or objDetail.SystemChargeCode = "UNAPPADJ" Then
                            objUnapplied = objDetail
                            Exit For
                        End If
                    Next
                    objDetail = Nothing
                End If
                objResult = objUnapplied
                objDetail = Nothing
                objUnapplied = Nothing
            End If
            Return objResult
        End Get
    End Property

    Public Property Posted() As Boolean
        Get
            Return mbPosted
        End Get
        Set(ByVal Value As Boolean)
            mbPosted = Value
        End Set
    End Property

    Public Property PostedDate() As Date
        Get
            Return mdtPostedDate
        End Get
        Set(ByVal Value As Date)
            mdtPostedDate = Value
        End Set
    End Property

    Public Property ProcessDate() As Date
        Get
            Return mdtProcessDate
        End Get
        Set(ByVal Value As Date)
            ' The error handler wraps a plain assignment and routes any failure through MMErrorMsg
            ' and then ReRaiseError, in the same way as the other guarded setters.
            On Error GoTo ErrorHandler
            mdtProcessDate = Value
ExitProperty:
            modPass.gcMisc.ReRaiseError()
            Exit Property
ErrorHandler:
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessDate")
            GoTo ExitProperty
        End Set
    End Property

    Public Property OverrideProcessDate() As Date
        Get
            Return mdtOverrideProcessDate
        End Get
        Set(ByVal Value As Date)
            On Error GoTo ErrorHandler
            mdtOverrideProcessDate = Value
ExitProperty:
            modPass.gcMisc.ReRaiseError()
            Exit Property
ErrorHandler:
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "OverrideProcessDate")
            GoTo ExitProperty
        End Set
    End Property

    Public ReadOnly Property Properties() As Object
        Get
            Return mcolProperties
        End Get
    End Property

    Public Property SelfPay() As Boolean
        Get
            ' The getter ignores the stored flag and recomputes it from PayerType on every read.
            ' The stored flag is overwritten as a side effect.
            If PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                mbSelfPay = True
            Else
                mbSelfPay = False
            End If
            Return mbSelfPay
        End Get
        Set(ByVal Value As Boolean)
            ' Setting True drops the payer object directly, bypassing the Payer setter, so
            ' PayerChanged is not raised and the inactive-payer flag is untouched. PayerType is
            ' not changed, so a later read of SelfPay can still return False.
            If Value AndAlso mobjPayer IsNot Nothing Then
                mobjPayer = Nothing
            End If
            mbSelfPay = Value
        End Set
    End Property

    Public Property SignType() As Short
        Get
            Return miSignType
        End Get
        Set(ByVal Value As Short)
            miSignType = Value
        End Set
    End Property

    Public Property SpreadMethod() As TransactionSpreadMethodConstants
        Get
            Return CType(mlSpreadMethod, TransactionSpreadMethodConstants)
        End Get
        Set(ByVal Value As TransactionSpreadMethodConstants)
            ' Five methods are stored as their integer value. The out-of-balance method is
            ' rejected and leaves the current method unchanged, and any other value raises error
            ' 380.
            Select Case Value
                Case TransactionSpreadMethodConstants.mmTransSpreadMethodNone,
                     TransactionSpreadMethodConstants.mmTransSpreadMethodFIFO,
                     TransactionSpreadMethodConstants.mmTransSpreadMethodWeightDist,
                     TransactionSpreadMethodConstants.mmTransSpreadMethodPctOfCharge,
                     TransactionSpreadMethodConstants.mmTransSpreadMethodFIFOPRD
                    mlSpreadMethod = CInt(Value)
                Case TransactionSpreadMethodConstants.mmTransSpreadMethodOutBal
                    ' In silent mode the rejection becomes error 30108 for the caller; otherwise
                    ' the user only sees a message box and execution continues.
                    If modPass.gcMisc.SilentMode Then
                        Err.Raise(30108, TypeName(Me) & ".SpreadMethod")
                    Else
                        modPass.gcMisc.ShowMessageBox("Internal error: This transaction spread method is not yet supported.", MsgBoxStyle.Critical, "")
                    End If
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property

    Public Property SystemGenerated() As Boolean
        Get
            Return mbSystemGenerated
        End Get
        Set(ByVal Value As Boolean)
            mbSystemGenerated = Value
        End Set
    End Property

    Public Property TimeStamp() As String
        Get
            Return msTimeStamp
        End Get
        Set(ByVal Value As String)
            msTimeStamp = Trim(Value)
        End Set
    End Property

    Public Property Tracking() As String
        Get
            Return msTracking
        End Get
        Set(ByVal Value As String)
            msTracking = Value
            ' Only values longer than 80 characters are trimmed, so shorter values keep their
            ' surrounding spaces. For example, 85 characters that include 10 trailing spaces
            ' become 75 characters, and 90 non-space characters are cut to the first 80.
            If Not IsNothing(msTracking) AndAlso msTracking.Length > 80 Then
                msTracking = msTracking.Trim()
                If msTracking.Length > 80 Then
                    msTracking = msTracking.Substring(0, 80)
                End If
            End If
        End Set
    End Property

    Public Property TransactionNotes() As String
        Get
            Return msTransactionNotes
        End Get
        Set(ByVal Value As String)
            msTransactionNotes = Value
        End Set
    End Property

    Public Property TransactionCode() As String
        Get
            Return msTransactionCode
        End Get
        Set(ByVal Value As String)
            ' The comparison uses the untrimmed incoming value, so a code that differs only by
            ' trailing spaces still counts as a change.
            If msTransactionCode <> Value Then
                Dim sOldCode As String = msTransactionCode
                msTransactionCode = RTrim(Value)
                ' The field is updated before SetTranCodeSpecifics runs and before the event is
                ' raised, so both the code-specific settings and the handlers see the new code,
                ' and handlers also receive the old one.
                SetTranCodeSpecifics()
                RaiseEvent TransCodeChanged(sOldCode, msTransactionCode)
            End If
        End Set
    End Property

    Public Property TransferID() As String
        Get
            Return msTransferID
        End Get
        Set(ByVal Value As String)
            msTransferID = RTrim(Value)
        End Set
    End Property

    Public Property TransferType() As String
        Get
            Return msTransferType
        End Get
        Set(ByVal Value As String)
            msTransferType = RTrim(Value)
        End Set
    End Property

    Public Property TransactionDate() As Date
        Get
            Return mdtTransactionDate
        End Get
        Set(ByVal Value As Date)
            mdtTransactionDate = Value
        End Set
    End Property

    Public Property ClaimTransaction() As MITAREXClaimTransaction
        Get
            ' The claim transaction is created on first read, and its parent is set before Load is
            ' called with this transaction. Assigning Nothing makes the next read create and load
            ' a fresh one.
            If mobjClaimTransaction Is Nothing Then
                mobjClaimTransaction = New MITAREXClaimTransaction()
                mobjClaimTransaction.Parent = Me
                mobjClaimTransaction.Load(Me, True, Nothing)
            End If
            Return mobjClaimTransaction
        End Get
        Set(ByVal Value As MITAREXClaimTransaction)
            mobjClaimTransaction = Value
        End Set
    End Property

    Public Property Details() As MITAREXTransDetails
        Get
            ' Reading Details never returns Nothing, so the loops in this class can always
            ' enumerate it; an empty collection simply yields zero totals.
            If mobjDetails Is Nothing Then
                mobjDetails = New MITAREXTransDetails()
                mobjDetails.Parent = Me
            End If
            Return mobjDetails
        End Get
        Set(ByVal Value As MITAREXTransDetails)
            On Error GoTo ErrorHandler
            Dim objDetail As MITAREXTransDetail
            ' Each detail in the current collection is destroyed before the new one is stored.
            ' Assigning the same collection back therefore destroys its own details.
            If mobjDetails IsNot Nothing Then
                For Each objDetail In Details
                    objDetail.Destroy()
                Next
                objDetail = Nothing
            End If
            mobjDetails = Value
ExitProperty:
            objDetail = Nothing
            modPass.gcMisc.ReRaiseError()
            Exit Property
' A failure in Destroy jumps past the assignment. In that case the old collection stays in place
' and the error is passed on to the caller.
ErrorHandler:
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "Details")
            GoTo ExitProperty
        End Set
    End Property

    Public Property Transfer() As Object
        Get
            Return mobjTransfer
        End Get
        Set(ByVal Value As Object)
            mobjTransfer = Value
        End Set
    End Property

    Public Property AssociatedSource() As Object
        Get
            Return mobjAssociatedSource
        End Get
        Set(ByVal Value As Object)
            mobjAssociatedSource = Value
            ' The new source is stored before GetExpectedBudgetPayment runs, so that call sees it.
            ' Sources of other types are stored without further work.
            If Value IsNot Nothing AndAlso TypeOf Value Is MITAREXBudget Then
                GetExpectedBudgetPayment()
            End If
        End Set
    End Property

    Public Property ShowInactivePayerMsg() As Boolean
        Get
            Return mbShowInactivePayerMsg
        End Get
        Set(ByVal Value As Boolean)
            mbShowInactivePayerMsg = Value
        End Set
    End Property

    Public Property BadDebt() As Boolean
        Get
            Return mbBadDebt
        End Get
        Set(ByVal Value As Boolean)
            mbBadDebt = Value
        End Set
    End Property

    Public Property ProcessedManagedCare() As Boolean
        Get
            Return mbProcessedManagedCare
        End Get
        Set(ByVal Value As Boolean)
            mbProcessedManagedCare = Value
        End Set
    End Property

    Public ReadOnly Property DetailAmountsExist() As Boolean
        Get
            On Error GoTo ErrorHandler
            DetailAmountsExist = False
            Dim objDetail As MITAREXTransDetail
            For Each objDetail In Details
                ' A detail counts when its DBAmount converts to a non-empty string, so a zero
                ' amount counts but an empty one does not.
                If Not String.IsNullOrEmpty(CStr(objDetail.DBAmount)) Then
                    DetailAmountsExist = True
                    Exit For
                End If
            Next
            objDetail = Nothing
ExitProperty:
            objDetail = Nothing
            modPass.gcMisc.ReRaiseError()
            Exit Property
ErrorHandler:
            modPass.gcMisc.MMErrorMsg(Err, TypeName(Me), "DetailAmountsExist")
            GoTo ExitProperty
        End Get
    End Property

    Public Property TransactionSpecificPayer() As TransactionPayerSpecificConstants
        Get
            Return menumTransSpecificPayer
        End Get
        Set(ByVal Value As TransactionPayerSpecificConstants)
            ' Only the three coordination-of-benefits levels, patient and other are accepted; any
            ' other value raises error 380 and the stored value is kept.
            Select Case Value
                Case TransactionPayerSpecificConstants.mmTransPayerCOB1,
                     TransactionPayerSpecificConstants.mmTransPayerCOB2,
                     TransactionPayerSpecificConstants.mmTransPayerCOB3,
                     TransactionPayerSpecificConstants.mmTransPayerPatient,
                     TransactionPayerSpecificConstants.mmTransPayerOther
                    menumTransSpecificPayer = Value
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property

    Public Property PayerType() As TransactionPayerTypeConstants
        Get
            Return menumTransPayerType
        End Get
        Set(ByVal Value As TransactionPayerTypeConstants)
            menumTransPayerType = Value
            ' Setting patient also sets SelfPay, which drops any attached Payer object. Other
            ' payer types leave SelfPay and Payer as they are.
            If Value = TransactionPayerTypeConstants.mmTransPayerTypePatient Then
                SelfPay = True
            End If
        End Set
    End Property

    Private Property SQLTransType() As MITAREXBusinessEnums.SQLTransTypeConstants
        Get
            Return menumSQLTransType
        End Get
        Set(ByVal Value As MITAREXBusinessEnums.SQLTransTypeConstants)
            ' Only insert and update are accepted, and each writes its matching verb into
            ' SQL.Trans, so SQL must already be assigned. Any other value raises error 380.
            Select Case Value
                Case MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert,
                     MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeUpdate
                    menumSQLTransType = Value
                    If Value = MITAREXBusinessEnums.SQLTransTypeConstants.mmSQLTransTypeInsert Then
                        SQL.Trans = "INSERT"
                    Else
                        SQL.Trans = "UPDATE"
                    End If
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property

    Public Property SQL() As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Get
            Return mobjSQL
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.MITAREXTransType)
            mobjSQL = Value
        End Set
    End Property

    Private Property DBPayerSource() As String
        Get
            Dim sPayerSource As String
            ' Patient becomes "P" and third party becomes "T"; none and any other value become an
            ' empty string.
            Select Case PayerType
                Case TransactionPayerTypeConstants.mmTransPayerTypePatient
                    sPayerSource = "P"
                Case TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
                    sPayerSource = "T"
                Case TransactionPayerTypeConstants.mmTransPayerTypeNone
                    sPayerSource = String.Empty
                Case Else
                    sPayerSource = String.Empty
            End Select
            Return sPayerSource
        End Get
        Set(ByVal Value As String)
            ' "P", "T" and empty go through the PayerType setter, so loading "P" also clears the
            ' Payer object. Any other code is ignored and leaves the payer type unchanged.
            Select Case Value
                Case "P"
                    PayerType = TransactionPayerTypeConstants.mmTransPayerTypePatient
                Case "T"
                    PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty
                Case String.Empty
                    PayerType = TransactionPayerTypeConstants.mmTransPayerTypeNone
            End Select
        End Set
    End Property

    Public Property DBDiscLevel() As String
        Get
            Return msDBDiscLevel
        End Get
        Set(ByVal Value As String)
            msDBDiscLevel = Value
        End Set
    End Property

    Public Property DBTransactionType() As String
        Get
            Return msDBTransactionType
        End Get
        Set(ByVal Value As String)
            msDBTransactionType = Value
        End Set
    End Property

    Public ReadOnly Property EditState() As TransEditStateConstants
        Get
            Dim eEditState As TransEditStateConstants
            Dim sCreditMsg As String = String.Empty
            Dim sCreditSource As String = String.Empty
            ' Full editing is the default, and each branch below only narrows it. The numeric
            ' states 8194 and 16386 are cast directly to the enum.
            eEditState = TransEditStateConstants.mmTransEditStateFull
            If NewTransaction Then
                ' A new transaction that uses a credit source gets the fixed state 8194; otherwise
                ' it stays fully editable.
                If meUtilCreditSrc <> UtilizedCreditSourceConstants.mmUtilCreditSrcNone Then
                    eEditState = CType(8194, TransEditStateConstants)
                Else
                    eEditState = TransEditStateConstants.mmTransEditStateFull
                End If
            ElseIf Posted Then
                ' A posted transaction that is not new cannot be edited at all, whatever its type
                ' or credit use.
                eEditState = TransEditStateConstants.mmTransEditStateNone
            Else
                ' Adjustments are checked before SystemGenerated and CreditUtilized and return
                ' early, so an adjustment with an unapplied detail never reaches the credit check.
                If TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                    If UnappliedDetail IsNot Nothing Then
                        eEditState = CType(16386, TransEditStateConstants)
                        Return eEditState
                    End If
                    If AllowUnappliedAdjustment Then
                        eEditState = CType(16386, TransEditStateConstants)
                        Return eEditState
                    End If
                End If
                If SystemGenerated Then
                    eEditState = CType(16386, TransEditStateConstants)
                ElseIf CreditUtilized(sCreditMsg, sCreditSource) Then
                    eEditState = TransEditStateConstants.mmTransEditStateDeleteOnly
                End If
            End If
            Return eEditState
        End Get
    End Property

    Public ReadOnly Property TotalCharges() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            ' Details without a parent charge are skipped, so a transaction whose details are all
            ' unapplied entries totals 0.
            For Each objDetail In Details
                If objDetail.ParentCharge IsNot Nothing Then
                    cTotal = CDec(cTotal + objDetail.ParentCharge.Amount)
                End If
            Next
            TotalCharges = cTotal
            objDetail = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalLineItemBalance() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            ' Each detail's charge adds its ExpressLineItemBalance, so this sums current balances,
            ' while TotalCharges sums original charge amounts.
            For Each objDetail In Details
                If objDetail.ParentCharge IsNot Nothing Then
                    cTotal = CDec(cTotal + objDetail.ParentCharge.ExpressLineItemBalance)
                End If
            Next
            TotalLineItemBalance = cTotal
            objDetail = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalDetailAmount() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            For Each objDetail In Details
                ' Unapplied system details and non-numeric amounts are left out. For example,
                ' details of 30, 20 and an UNAPPPAY of 50 give 50.
                If objDetail.SystemChargeCode <> "UNAPPPAY" And objDetail.SystemChargeCode <> "UNAPPADJ" AndAlso IsNumeric(objDetail.Amount) Then
                    cTotal = cTotal + CDec(objDetail.Amount)
                End If
            Next
            TotalDetailAmount = cTotal
            objDetail = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalDetailAllowed() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            For Each objDetail In Details
                ' Uses the same filter as TotalDetailAmount but sums allowed amounts, so a detail
                ' with a blank allowed amount adds nothing.
                If objDetail.SystemChargeCode <> "UNAPPPAY" And objDetail.SystemChargeCode <> "UNAPPADJ" AndAlso IsNumeric(objDetail.AllowedAmount) Then
                    cTotal = cTotal + CDec(objDetail.AllowedAmount)
                End If
            Next
            TotalDetailAllowed = cTotal
            objDetail = Nothing
        End Get
    End Property

    Public ReadOnly Property TotalUnappliedAmount() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            For Each objDetail In Details
                ' Which details count is decided by modBusinessModel.SystemGeneratedDetail rather
                ' than the charge codes used in the totals above.
                If modBusinessModel.SystemGeneratedDetail(objDetail) AndAlso IsNumeric(objDetail.Amount) Then
                    cTotal = cTotal + CDec(objDetail.Amount)
                End If
            Next
            TotalUnappliedAmount = cTotal
            objDetail = Nothing
        End Get
    End Property

    Public Property ReasonCodes() As MITAREXReasonCodes
        Get
            ' Created empty on first read, so callers can add reason codes without checking for
            ' Nothing.
            If mobjReasonCodes Is Nothing Then
                mobjReasonCodes = New MITAREXReasonCodes()
            End If
            Return mobjReasonCodes
        End Get
        Set(ByVal Value As MITAREXReasonCodes)
            mobjReasonCodes = Value
        End Set
    End Property

    Public Property ReasonCodesDisplayOnly() As String
        Get
            Return msReasonsDisplay
        End Get
        Set(ByVal Value As String)
            msReasonsDisplay = Value
        End Set
    End Property

    Public Property BatchIndex() As Short
        Get
            Return miBatchIndex
        End Get
        Set(ByVal Value As Short)
            miBatchIndex = Value
        End Set
    End Property

    Public Property ERAPostInd() As String
        Get
            Return msERAPostInd
        End Get
        Set(ByVal Value As String)
            msERAPostInd = Value
        End Set
    End Property

    Public Property ResubRefNbr() As String
        Get
            Return msResubRefNbr
        End Get
        Set(ByVal Value As String)
            msResubRefNbr = Value
        End Set
    End Property

    Public Property ETransaction() As GalraNo.Epm.Components.PaymentProcessing.NGEPMCETransaction
        Get
            Return mobjETransaction
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.PaymentProcessing.NGEPMCETransaction)
            mobjETransaction = Value
        End Set
    End Property

    Public Property ClaimLvlRemarks() As String
        Get
            ' The getter applies the same 1000-character cap as the setter, so a value written to
            ' the field without the setter is still cut when read.
            If msClaimLvlRemarks IsNot Nothing AndAlso msClaimLvlRemarks.Length > 1000 Then
                msClaimLvlRemarks = msClaimLvlRemarks.Substring(0, 1000)
            End If
            Return msClaimLvlRemarks
        End Get
        Set(ByVal Value As String)
            msClaimLvlRemarks = Value
            If Not IsNothing(msClaimLvlRemarks) Then
                ' Unlike Tracking, remarks are always trimmed before the length check, so trailing
                ' spaces never count toward the 1000-character limit.
                msClaimLvlRemarks = msClaimLvlRemarks.Trim()
                If msClaimLvlRemarks.Length > 1000 Then
                    msClaimLvlRemarks = msClaimLvlRemarks.Substring(0, 1000)
                End If
            End If
        End Set
    End Property

    Public Property RefundAddressLine1() As String
        Get
            Return msRefundAddressLine1
        End Get
        Set(ByVal Value As String)
            ' The refund address parts remove spaces at both ends, as SourceNumber does.
            msRefundAddressLine1 = Trim(Value)
        End Set
    End Property

    Public Property RefundAddressLine2() As String
        Get
            Return msRefundAddressLine2
        End Get
        Set(ByVal Value As String)
            msRefundAddressLine2 = Trim(Value)
        End Set
    End Property

    Public Property RefundAddressCity() As String
        Get
            Return msRefundAddressCity
        End Get
        Set(ByVal Value As String)
            msRefundAddressCity = Trim(Value)
        End Set
    End Property

    Public Property RefundAddressState() As String
        Get
            Return msRefundAddressState
        End Get
        Set(ByVal Value As String)
            msRefundAddressState = Trim(Value)
        End Set
    End Property

End Class
