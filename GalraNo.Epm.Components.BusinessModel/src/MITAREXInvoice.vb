' Represents one invoice in memory: dates, status, identifiers, and lazily created collections of
' charges and transactions from which totals are derived. Dates are kept as Date values but read
' and written as text, with getters producing yyyymmdd digits and most of them returning blank
' text for the empty-date marker. The unapplied amount comes from a summing query on the
' transactions tables. That query runs on the first read after construction or Clear, or whenever
' ForceUnappliedAmountSql is set, and the result is cached afterwards. Construction runs Clear,
' which calls Destroy to release child objects, then restores defaults and creates a fresh
' property bag.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc

Public Class MITAREXInvoice


    Private mbPreListed As Boolean
    Private msDescription As String
    Private msDetails As String
    Private msID As String
    Private msInvoiceNbr As String
    Private msStatus As String
    Private msTimeStamp As String
    Private miIndex As Short

#Region "Private Properties"
    '-------------------------------------------------------------------------------------
    'Private properties.  These are only accessible within this class
    '-------------------------------------------------------------------------------------
    Private msCreateDate As String
    ''' <summary>
    ''' Date fields start at the Date default. Every date getter except BeginDate compares against
    ''' mmEmptyDate to decide whether to return blank text.
    ''' </summary>
    Private mdtBeginDate As Date
    Private mdtEndDate As Date
    Private mdtFinalBillDate As Date
    Private mdtLastBillDate As Date
    Private mdtPreListDate As Date
    ''' <summary>
    ''' Holds only the five statuses that the Status setter accepts. DBStatus maps each of them to a
    ''' one-letter database code.
    ''' </summary>
    Private menumStatus As MITAREXBusinessEnums.InvoiceStatusConstants
    Private mbReinstate As Boolean
    ''' <summary>
    ''' Cached unapplied total as a boxed Decimal. It is Nothing when the last query gave empty or
    ''' non-numeric text. The UnappliedAmount setter writes it directly.
    ''' </summary>
    Private mvUnappliedAmount As Object
    ''' <summary>
    ''' When True, the next read of UnappliedAmount queries the database and then clears this flag.
    ''' InitializeProperties sets it True, so the first read after Clear always queries.
    ''' </summary>
    Private mbForceUnappAmtSql As Boolean
    Private msCurrentBatchDate As String
    Private msCurrentBatchNbr As String
    ' Need a flag to turn off invoice source tax rate change auditing.
    ' See comments in InvoiceResource.store for details.
    Private mbTaxRateInd, mbSourceTaxRateInd As Boolean


#End Region

    '-------------------------------------------------------------------------------------
    'Member Variables:
    '-------------------------------------------------------------------------------------
    Private mbDestroy As Boolean
    ''' <summary>
    ''' The charge and transaction collections are created on first access through their properties
    ''' and are set back to Nothing by Destroy.
    ''' </summary>
    Private mobjCharges As MITAREXCharges
    Private mobjParent As MITAREXAccount
    Private mobjTransactions As MITAREXTransactions
    Private mobjCurrentCharge As MITAREXCharge
    Private mobjCurrentTransaction As MITAREXTransaction
    Private mobjGuarantor As MITAREXEmployer
    ''' <summary>
    ''' Keyed bag returned by Properties. Every Clear recreates it, which discards earlier entries.
    ''' </summary>
    Private mcolProperties As Collection

    Public ReadOnly Property LineItemBalance() As Decimal
        Get
            ' Control leaves at Exit Property before any assignment, so the getter returns the
            ' Decimal default of zero. The handler runs only if an error is raised in between.
            On Error GoTo ErrorHandler
            Exit Property
ErrorHandler:
            ' In silent mode the error is re-raised to the caller with the object error base plus
            ' 3. Raising from inside the handler leaves the property at once, so the append to
            ' gsErrorMessage below runs only on the message-box path.
            If gcMisc.SilentMode Then
                Err.Raise(MMOBJECT_ERROR + 3, TypeName(Me) & ".LineItemBalance", Err.Description)
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "LineItemBalance")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LineItemBalance"
            LineItemBalance = 0
        End Get
    End Property

    Public ReadOnly Property TotalAdjustments() As Decimal
        Get
            Dim lCount As Decimal

            Dim objTransaction As MITAREXTransaction
            Dim dTotalAdjustments As Decimal

            ' Reading Transactions creates an empty collection if none exists, so an invoice
            ' without transactions totals zero. Only adjustment amounts are added, with their
            ' stored signs: adjustments of -10 and -5 plus a payment of -50 give -15.
            For Each objTransaction In Transactions
                If objTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Then
                    lCount += objTransaction.Amount
                End If
            Next

            dTotalAdjustments = lCount

            objTransaction = Nothing

            Return dTotalAdjustments
        End Get
    End Property

    Public ReadOnly Property TotalPayments() As Decimal
        Get
            Dim lCount As Decimal

            Dim objTransaction As MITAREXTransaction
            Dim dTotalPayments As Decimal

            ' Same pass as TotalAdjustments, but it keeps only payment-type amounts. With the same
            ' three transactions the result is -50.
            For Each objTransaction In Transactions
                If objTransaction.TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                    lCount += objTransaction.Amount
                End If
            Next

            dTotalPayments = lCount

            objTransaction = Nothing

            Return dTotalPayments
        End Get
    End Property

    Public Property CreateDate() As String
        Get
            CreateDate = msCreateDate
        End Get
        Set(ByVal sNewValue As String)
            msCreateDate = sNewValue
        End Set
    End Property

    Public Property BeginDate() As String
        Get
            ' No empty-date check is made here, so an unset begin date is still formatted as eight
            ' digits.
            BeginDate = VB6.Format(mdtBeginDate, "yyyymmdd")
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            ' With Option Strict Off the text is converted to a Date implicitly. Text that cannot
            ' be converted raises an error and jumps to the handler, and the previous date stays
            ' in place.
            mdtBeginDate = Value
            Exit Property
ErrorHandler:
            If gcMisc.SilentMode Then
                Err.Raise(MMOBJECT_ERROR + 3, TypeName(Me) & ".BeginDate", Err.Description)
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "BeginDate")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".BeginDate"
        End Set
    End Property

    Public Property Guarantor() As _IGuarantor
        Get
            Guarantor = mobjGuarantor
        End Get
        Set(ByVal value As _IGuarantor)
            mobjGuarantor = value
        End Set
    End Property

    'UPGRADE_INFO (): The default property has not been mapped. Click for more.
    Public Property Charges() As MITAREXCharges
        Get

            ' Because of this lazy creation the getter never returns Nothing.
            If mobjCharges Is Nothing Then
                mobjCharges = New MITAREXCharges
            End If

            Charges = mobjCharges
        End Get
        Set(ByVal Col As MITAREXCharges)
            ' An existing collection is told to release its contents before its reference is
            ' replaced by the incoming one.
            If Not mobjCharges Is Nothing Then
                Me.Charges.Destroy()
            Else
                mobjCharges = New MITAREXCharges
            End If

            mobjCharges = Col
        End Set
    End Property

    Public ReadOnly Property DBSourceKeyType() As String
        Get
            ' This single letter matches the source_type = 'I' filter used by the UnappliedAmount
            ' query.
            DBSourceKeyType = "I"
        End Get
    End Property

    Public ReadOnly Property DBStatus() As String
        Get
            ' Bad debt is stored as A, and any status outside the five mapped values yields blank
            ' text.
            Select Case menumStatus
                Case MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBilled
                    DBStatus = "B"
                Case MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusUnbilled
                    DBStatus = "U"
                Case MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusRebilled
                    DBStatus = "R"
                Case MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBadDebt
                    DBStatus = "A"
                Case MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusHistory
                    DBStatus = "H"
                Case Else
                    DBStatus = ""
            End Select
        End Get
    End Property

    Public Property Description() As String
        Get
            Description = msDescription
        End Get
        Set(ByVal sNewValue As String)
            msDescription = sNewValue
        End Set
    End Property

    Public Property Details() As String
        Get
            Details = msDetails
        End Get
        Set(ByVal sNewValue As String)
            msDetails = sNewValue
        End Set
    End Property

    Public Property TaxRate() As Boolean
        Get
            TaxRate = mbTaxRateInd
        End Get
        Set(ByVal bNewValue As Boolean)
            mbTaxRateInd = bNewValue
        End Set
    End Property

    Public Property SourceTaxRate() As Boolean
        Get
            SourceTaxRate = mbSourceTaxRateInd
        End Get
        Set(ByVal bNewValue As Boolean)
            mbSourceTaxRateInd = bNewValue
        End Set
    End Property

    Public Property EndDate() As String
        Get
            ' A date equal to mmEmptyDate reads back as blank text. Any other date becomes eight
            ' yyyymmdd digits.
            If mdtEndDate <> mmEmptyDate Then
                EndDate = VB6.Format(mdtEndDate, "yyyymmdd")
            Else
                EndDate = ""
            End If
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            ' Same implicit conversion and error path as BeginDate. Unconvertible text leaves the
            ' old end date.
            mdtEndDate = Value
            Exit Property
ErrorHandler:
            If gcMisc.SilentMode Then
                Err.Raise(MMOBJECT_ERROR + 3, TypeName(Me) & ".EndDate", Err.Description)
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "EndDate")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".EndDate"
        End Set
    End Property

    Public Property FinalBillDate() As String
        Get
            ' Same empty-date rule as EndDate.
            If mdtFinalBillDate <> mmEmptyDate Then
                FinalBillDate = VB6.Format(mdtFinalBillDate, "yyyymmdd")
            Else
                FinalBillDate = ""
            End If
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            ' Same conversion and error path as BeginDate.
            mdtFinalBillDate = Value
            Exit Property
ErrorHandler:
            If gcMisc.SilentMode Then
                Err.Raise(MMOBJECT_ERROR + 3, TypeName(Me) & ".FinalBillDate", Err.Description)
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "FinalBillDate")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".FinalBillDate"
        End Set
    End Property

    Public Property Id() As String
        Get
            Id = msID
        End Get
        Set(ByVal sNewValue As String)
            ' Surrounding spaces are trimmed on input. The trimmed id is later embedded in the
            ' unapplied-amount query as the detail source id.
            msID = Trim(sNewValue)
        End Set
    End Property

    Public Property InvoiceNbr() As String
        Get
            InvoiceNbr = msInvoiceNbr
        End Get
        Set(ByVal sNewValue As String)
            ' Trimmed on input. This value is what appears in the positive-unapplied-amount
            ' message.
            msInvoiceNbr = Trim(sNewValue)
        End Set
    End Property

    Public Property Index() As Short
        Get
            Index = miIndex
        End Get
        Set(ByVal iNewValue As Short)
            miIndex = iNewValue
        End Set
    End Property

    Public Property LastBillDate() As String
        Get
            ' Same empty-date rule as EndDate.
            If mdtLastBillDate <> mmEmptyDate Then
                LastBillDate = VB6.Format(mdtLastBillDate, "yyyymmdd")
            Else
                LastBillDate = ""
            End If
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            ' Same conversion and error path as BeginDate.
            mdtLastBillDate = Value
            Exit Property
ErrorHandler:
            If gcMisc.SilentMode Then
                Err.Raise(MMOBJECT_ERROR + 3, TypeName(Me) & ".LastBillDate", Err.Description)
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "LastBillDate")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".LastBillDate"
        End Set
    End Property

    Public Property Parent() As MITAREXAccount
        Get
            ' Destroy clears this reference but does nothing to the account it points to.
            Parent = mobjParent
        End Get
        Set(ByVal vNewValue As MITAREXAccount)
            ' Backward-pointing reference - ok to assign without Set keyword.
            mobjParent = vNewValue
        End Set
    End Property

    Public ReadOnly Property PracticeID() As String
        Get
            On Error GoTo ErrorHandler
            ' The practice id is taken from the shared gcMisc object. Any error raised while
            ' reading it is caught below, appended to gsErrorMessage and turned into blank text.
            If Not gcMisc Is Nothing Then
                PracticeID = gcMisc.PracticeID
            Else
                If gcMisc.SilentMode Then
                    Err.Raise(MMOBJECT_ERROR, TypeName(Me) & ".PracticeID")
                Else
                    Call gcMisc.MMErrorMsg(Err, TypeName(Me), "PracticeID")
                End If
                gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".PracticeID"

                ' Return a ZLN string to avoid Null-unsafe concatenations downstream...
                PracticeID = ""
            End If
            Exit Property
ErrorHandler:
            ' Unlike the other handlers in this class, this one never re-raises or shows a
            ' message. It only records the error text.
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".PracticeID"
            PracticeID = ""
        End Get
    End Property

    Public Property PreListDate() As String
        Get
#If DEBUG Then
            ' Debug and release builds give the same result: the empty-date marker becomes blank
            ' text and other dates become yyyymmdd digits.
            If mdtPreListDate = mmEmptyDate Then
                '------------------------------------------------------
                ' Don't store it, but "return" it to avoid back-end hassle
                '------------------------------------------------------
                PreListDate = ""
            Else
                PreListDate = VB6.Format(mdtPreListDate, "yyyymmdd")
            End If
#Else
            ' IIf evaluates both branches, so the format call runs even when blank text is
            ' returned.
            PreListDate = IIf(mdtPreListDate = mmEmptyDate, "", VB6.Format(mdtPreListDate, "yyyymmdd"))
#End If
        End Get
        Set(ByVal Value As String)
            On Error GoTo ErrorHandler
            ' Same conversion and error path as BeginDate. InitializeProperties also passes
            ' through here when it resets the date.
            mdtPreListDate = Value
            Exit Property
ErrorHandler:
            If gcMisc.SilentMode Then
                Err.Raise(MMOBJECT_ERROR + 3, TypeName(Me) & ".PreListDate", Err.Description)
            Else
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "PreListDate")
            End If
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".PreListDate"
        End Set
    End Property

    Public Property PreListed() As Boolean
        Get
            PreListed = mbPreListed
        End Get
        Set(ByVal bNewValue As Boolean)
            mbPreListed = bNewValue
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' Property Properties
    ' purpose: To allow other objects (and the act of storage) to store "dirty work".
    '------------------------------------------------------------------------------------
    Public ReadOnly Property Properties(Optional ByVal sKey As String = "") As Object
        Get
            ' A non-empty key returns that single entry, and a key not in the bag makes
            ' Collection.Item raise an error. An empty key returns the whole Collection.
            If Len(sKey) > 0 Then
                Properties = mcolProperties.Item(sKey)
            Else
                Properties = mcolProperties
            End If
        End Get
    End Property

    Public Property Reinstate() As Boolean
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mbReinstate. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            Reinstate = mbReinstate
        End Get
        Set(ByVal bNewValue As Boolean)
            mbReinstate = bNewValue
        End Set
    End Property

    Public Property Status() As MITAREXBusinessEnums.InvoiceStatusConstants
        Get
            Status = menumStatus
        End Get
        Set(ByVal enumNewValue As MITAREXBusinessEnums.InvoiceStatusConstants)
            ' Only the five known statuses are accepted. Any other value raises run-time error 380
            ' and leaves the current status unchanged.
            Select Case enumNewValue
                Case MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBilled, MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusUnbilled, MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusRebilled, MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusBadDebt, MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusHistory
                    menumStatus = enumNewValue
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property

    Public Property TimeStamp() As String
        Get
            TimeStamp = msTimeStamp
        End Get
        Set(ByVal sNewValue As String)
            msTimeStamp = sNewValue
        End Set
    End Property

    Public Property Transactions() As MITAREXTransactions
        'Purpose: Used to store coll transactions on a invoice.
        Get

            If mobjTransactions Is Nothing Then
                mobjTransactions = New MITAREXTransactions
            End If

            Transactions = mobjTransactions
        End Get
        Set(ByVal Col As MITAREXTransactions)
            If Not mobjTransactions Is Nothing Then
                Me.Transactions.Destroy()
            Else
                mobjTransactions = New MITAREXTransactions
            End If

            mobjTransactions = Col


        End Set
    End Property

    Public Property CurrentCharge() As MITAREXCharge
        Get
            CurrentCharge = mobjCurrentCharge
        End Get
        Set(ByVal vNewValue As MITAREXCharge)
            ' Reading Charges creates an empty collection when none exists. With no charges, the
            ' count test fails and error 380 is raised. The assigned charge is not checked for
            ' membership in the collection.
            If Not Charges Is Nothing Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Charges.Count. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Charges.Count > 0 Then
                    ' Backward-pointing reference - ok to assign without Set keyword.
                    mobjCurrentCharge = vNewValue
                Else
                    Err.Raise(380)
                End If
            Else
                Err.Raise(380)
            End If
        End Set
    End Property

    Public Property CurrentTransaction() As MITAREXTransaction
        Get
            CurrentTransaction = mobjCurrentTransaction
        End Get
        Set(ByVal vNewValue As MITAREXTransaction)
            ' Same rule as CurrentCharge, applied to the transactions collection: at least one
            ' transaction must exist or error 380 is raised.
            If Not Transactions Is Nothing Then
                'UPGRADE_WARNING: Couldn't resolve default property of object Transactions.Count. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                If Transactions.Count > 0 Then
                    ' Backward-pointing reference - ok to assign without Set keyword.
                    mobjCurrentTransaction = vNewValue
                Else
                    Err.Raise(380)
                End If
            Else
                Err.Raise(380)
            End If
        End Set
    End Property

    Public Property CurrentBatchDate() As String
        Get
            CurrentBatchDate = msCurrentBatchDate
        End Get
        Set(ByVal Value As String)
            ' The text is passed through the yyyymmdd format pattern before it is stored, so the
            ' getter returns the formatted form rather than the raw input.
            msCurrentBatchDate = VB6.Format(Value, "yyyymmdd")
        End Set
    End Property

    Public Property CurrentBatchNbr() As String
        Get
            CurrentBatchNbr = msCurrentBatchNbr
        End Get
        Set(ByVal Value As String)
            ' Values shorter than four characters are left-padded with zeros, so 7 becomes 0007
            ' and 42 becomes 0042. Empty text and values of four or more characters are stored as
            ' given.
            Select Case Len(Value)
                Case 1
                    msCurrentBatchNbr = "000" & Value
                Case 2
                    msCurrentBatchNbr = "00" & Value
                Case 3
                    msCurrentBatchNbr = "0" & Value
                Case Else
                    msCurrentBatchNbr = Value
            End Select
        End Set
    End Property

    Public Property UnappliedAmount() As Object
        Get
            Dim saDBData(,) As String, iRows As Short, iReturn As Short, iIndex As Integer
            Dim objTransType As MITAREXTransType

            ' If the amount has not been loaded from the database as yet,
            '  or we are instructed to do so, go to database for totals only.
            If mbForceUnappAmtSql Then
                ' The cache is emptied first, so a query result that is empty or non-numeric makes
                ' the property return Nothing rather than an older total.
                mvUnappliedAmount = Nothing
                objTransType = New MITAREXTransType
                With objTransType
                    .Init()
                    .Trans = "select"
                    .Columns = "sum(isnull(adj_amt, 0) + isnull(paid_amt, 0))"
                    .Table = "transactions t, trans_detail td"
                    ' Single quotes in the practice id and invoice id are doubled so each value
                    ' stays inside its quoted SQL literal.
                    .Where = "where t.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                    "' and td.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & _
                    "' and t.trans_id = td.trans_id " & _
                      "  and system_charge_code in ('UNAPPPAY', 'UNAPPADJ', 'DEBIT', 'CREDIT', 'APVCREDIT') " & _
                     " and td.source_id = '" & Replace(Id, "'", "''") & _
                      "'  and t.source_type = 'I'"
                End With
                ' DBLoadArray fills saDBData with the result, and its return code is handed to
                ' gcMisc.Process. The single sum is then read from row 1, column 1.
                iReturn = gcMisc.Process(gcODBC.DBLoadArray(objTransType, saDBData, iRows, iIndex, Nothing))
                ' Only non-empty numeric text is converted to Decimal. Anything else leaves the
                ' cache at Nothing.
                If Len(saDBData(1, 1)) > 0 Then
                    If IsNumeric(saDBData(1, 1)) Then
                        'UPGRADE_WARNING: Couldn't resolve default property of object UnappliedAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        mvUnappliedAmount = CDec(saDBData(1, 1))
                        'UPGRADE_WARNING: Couldn't resolve default property of object UnappliedAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                        If mvUnappliedAmount > 0 Then
                            ' A positive sum is reported in a critical message box. The value is
                            ' still cached and returned.
                            gcMisc.ShowMessageBox("Internal error: Positive unapplied amount found for invoice " & InvoiceNbr & ".", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "")
                        End If
                    End If
                End If
                ' With the flag cleared, later reads return the cached value without querying
                ' until ForceUnappliedAmountSql is set again or Clear runs.
                mbForceUnappAmtSql = False
            End If

            'UPGRADE_WARNING: Couldn't resolve default property of object mvUnappliedAmount. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            UnappliedAmount = mvUnappliedAmount
            saDBData = Nothing
            objTransType = Nothing
        End Get
        Set(ByVal Value As Object)
            ' Setting the value directly does not clear the force flag. If the flag is still True,
            ' the next read replaces this value with the queried total.
            mvUnappliedAmount = Value
        End Set
    End Property

    Public ReadOnly Property TotalCharges() As Decimal
        'Purpose: Returned the sum of all Charges
        Get
            Dim lCount As Decimal
            Dim objCharge As MITAREXCharge
            Dim dTotalCharges As Decimal

            ' Sums every charge amount. The lazy Charges getter makes an invoice without charges
            ' total zero.
            For Each objCharge In Charges
                lCount += objCharge.Amount
            Next
            dTotalCharges = lCount

            objCharge = Nothing
            Return dTotalCharges
        End Get
    End Property

    Public ReadOnly Property TotalLineItemBalance() As Decimal
        'Purpose: Returned the sum of all Charges LineItemBalance
        Get
            Dim lCount As Decimal
            Dim objCharge As MITAREXCharge
            Dim dTotalLineItemBalance As Decimal

            ' Adds each charge's own LineItemBalance, not the invoice-level LineItemBalance
            ' property defined above.
            For Each objCharge In Charges
                'UPGRADE_WARNING: Couldn't resolve default property of object objCharge.LineItemBalance(). Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
                lCount = lCount + objCharge.LineItemBalance
            Next
            dTotalLineItemBalance = lCount

            objCharge = Nothing
            Return dTotalLineItemBalance
        End Get
    End Property

    Public Property ForceUnappliedAmountSql() As Boolean
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object mbForceUnappAmtSql. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            ForceUnappliedAmountSql = mbForceUnappAmtSql
        End Get
        Set(ByVal bNewValue As Boolean)
            ' Setting True makes the next UnappliedAmount read run the query again. The getter
            ' clears the flag after that query.
            mbForceUnappAmtSql = bNewValue
        End Set
    End Property

    '------------------------------------------------------------------------------------
    ' Class_Initialize
    ' purpose: Take care of initialization when being instantiated
    '------------------------------------------------------------------------------------
    Public Sub New()
        ' The constructor delegates to Clear, so a new invoice and a cleared one start from the
        ' same state. Destroy's Nothing checks let it run before anything has been assigned.
        Call Clear()
    End Sub
    '------------------------------------------------------------------------------------
    ' Sub InitializeProperties
    ' purpose: Initialize internal variables for class
    '------------------------------------------------------------------------------------
    Private Sub InitializeProperties()
        ' This goes through the PreListDate setter, so that setter's conversion and error handling
        ' apply. The getter then reports the marker as blank text.
        PreListDate = mmEmptyDate

        PreListed = False

        ' Uses the validating Status setter, so Unbilled is stored and DBStatus reports U.
        Status = MITAREXBusinessEnums.InvoiceStatusConstants.mmInvoiceStatusUnbilled

        ' Makes the first UnappliedAmount read after construction or Clear query the database.
        mbForceUnappAmtSql = True
    End Sub

    '------------------------------------------------------------------------------------
    ' Sub InstantiateObjects
    ' purpose: Instantiate the sub objects
    '------------------------------------------------------------------------------------
    Private Sub InstantiateObjects()
        mcolProperties = New Collection
    End Sub

    '------------------------------------------------------------------------------------
    ' Sub Clear
    ' purpose: To clear all internal variables for this class
    '------------------------------------------------------------------------------------
    Public Sub Clear()
        'UPGRADE_NOTE: Do not destroy Object method until Class_Terminate is raised. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        Call Destroy()
        ' Runs after Destroy has released the children. Defaults are restored next, and then a
        ' fresh property bag is created. Id, invoice number, description, details, index and the
        ' dates other than PreListDate keep their values through Clear.
        Call InitializeProperties()
        Call InstantiateObjects()
        ' Destroy sets mbDestroy True, and it is reset here so a cleared invoice is no longer
        ' flagged as destroyed.
        mbDestroy = False
    End Sub

    '------------------------------------------------------------------------------------
    ' Sub Destroy
    ' purpose: To deallocate all objects that this object is holding onto.
    '------------------------------------------------------------------------------------
    Public Sub Destroy()
        ' Drops the guarantor and the current charge and transaction pointers. The objects
        ' themselves are not destroyed.
        mobjGuarantor = Nothing
        mobjCurrentCharge = Nothing
        mobjCurrentTransaction = Nothing

        ' Deallocate string references - reverts to deferred allocation.
        msCurrentBatchDate = Nothing
        ' Both batch fields read back as Nothing until they are set again.
        msCurrentBatchNbr = Nothing

        'UPGRADE_NOTE: Object Transactions may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not mobjTransactions Is Nothing Then
            ' The Nothing check keeps the lazy getter from creating a collection just to destroy
            ' it. The collection releases its contents before the reference is dropped, and the
            ' next access creates a new empty one.
            Me.Transactions.Destroy()
            mobjTransactions = Nothing
        End If

        'UPGRADE_NOTE: Object Charges may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        If Not mobjCharges Is Nothing Then
            ' Same release-then-drop sequence for the charges collection.
            Me.Charges.Destroy()
            mobjCharges = Nothing
        End If
        ' Drops the back reference to the owning account without destroying it.
        mobjParent = Nothing

        mbDestroy = True
    End Sub

End Class
