' Holds the data of one payment, adjustment or refund transaction and converts user-entered values
' into the codes and formats saved to the database. The Amount and DBAmount setters ignore
' unchanged values, clear both amounts together on blank input, and pass numeric input to a
' formatter. After each change they raise AmountChanged with the old and new Amount. The Amount
' setter also re-spreads the transaction through BizTransactionSpread when AutoCalculate is on.
' The TransactionType, DiscLevel and DiscSpreadType setters each store the enum and a matching
' one-character database code at the same time. BilledAmount and DetailBalance are recalculated
' from the details collection on every read. Bad input either raises error 30098 when
' gcMisc.SilentMode is set or is reported through gcMisc.MMErrorMsg.
Imports Microsoft.VisualBasic.Collection
Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PaymentProcessing
Imports GalraNo.Epm.Components.Properties
Imports GalraNo.Epm.Components.Validation.Types

Partial Public Class MITAREXTransaction

    Private Const mmCoachMsgDebitVisCreditAcct As Short = 1
    Private Const mmCoachMsgDebitInvCreditAcct As Short = 1
    Private Const mmCoachMsgCreditEncounter As Short = 0
    Private Const mmCoachMsgCreditInvoice As Short = 0
    Private Const mmCoachMsgCreateUnappPay As Short = 1003
    Private Const mmUnappAdjMessage As String = "Positive Unapplied Reversal"

    Private mbPosted As Boolean
    Private mbSystemGenerated As Boolean
    Private mbAllowSignOverride As Boolean
    Private mbSelfPay As Boolean
    Private mbNewTransaction As Boolean
    Private mbAutoCalculate As Boolean
    Private meUtilCreditSrc As UtilizedCreditSourceConstants
    Private mbAutoAdjustment As Boolean
    Private mbBadDebt As Boolean
    Private msID As String
    Private msPracticeID As String
    Private msSourceID As String
    Private msSourceType As String
    Private msBatchNbr As String
    Private mdBatchDate As Date
    Private msPersonID As String
    Private msPayerID As String
    Private msPayerName As String
    Private msDescription As String
    Private msTransactionCode As String
    Private msTransferID As String
    Private msTransferType As String
    Private msTracking As String
    Private msTransactionNotes As String
    Private msTimeStamp As String
    Private msInsuredHIN As String
    Private msBatchItemNbr As String
    Private miSignType As Short
    Private miIndex As Short
    Private mlSpreadMethod As Integer
    Private mdtTransactionDate As Date
    Private mdtProcessDate As Date
    Private mdtOverrideProcessDate As Date
    Private mbUpdateAADJProcessDate As Boolean
    Private mdtPostedDate As Date
    Private mcApprovedAmount As Decimal
    ''' <summary>
    ''' Holds the sum of the details' parent charge amounts. The BilledAmount getter recomputes and
    ''' overwrites it on every read, so a value written through the setter lasts only until the next
    ''' read.
    ''' </summary>
    Private mcBilledAmount As Decimal
    ''' <summary>
    ''' Kept as Object so it can hold either a formatted number or an empty string. The Amount and
    ''' DBAmount setters always clear this field and mvDBAmount together when given blank input.
    ''' </summary>
    Private mvAmount As Object
    Private mvDBAmount As Object
    Private mcCreditAmt As Decimal

    ''' <summary>
    ''' When the spread method is percent of charge, this holds a fraction rather than the typed
    ''' percentage, so "25%" is stored as 0.25.
    ''' </summary>
    Private mcSpreadAmount As Decimal
    Private mcUnappliedCreditAmount As Decimal

    Private msLinkID As String
    Private msCreateDate As String
    Private msCreator As String
    Private msModDate As String
    Private msSignature As String
    Private menumTransactionType As TransactionTypeConstants
    Private menumTransSpecificPayer As TransactionPayerSpecificConstants

    Private menumTransPayerType As TransactionPayerTypeConstants
    Private menumTransactionSourceType As TransactionSourceTypeConstants
    Private menumSQLType As MITAREXBusinessEnums.SQLTransTypeConstants
    Private menumDiscSpreadType As TransDiscSpreadTypeConstants
    ''' <summary>
    ''' These database codes are written by the setters of DiscSpreadType, TransactionType and
    ''' DiscLevel, so they stay in step with the enums only when those setters are used.
    ''' </summary>
    Private msDBDiscSpreadType As String
    Private msDBTransactionType As String
    Private menumDiscLevel As TransDiscLevelConstants
    Private msDBDiscLevel As String
    Private mbProcessedManagedCare As Boolean
    Private miDisplayIndex As Short
    Private miBatchIndex As Short
    Private msInvoiceNbr As String
    Private msEncounterNbr As String

    Private msSourceNumber As String
    Private msDocumentId As String
    Private msERAPostInd As String   '  DR 20964

    Private msResubRefNbr As String

    Private msClaimLvlRemarks As String
    Private msRefundAddressLine1 As String
    Private msRefundAddressLine2 As String
    Private msRefundAddressCity As String
    Private msRefundAddressState As String
    Private msRefundAddressZip As String
    Private msRefundAddressCountry As String
    Private msRefundAddressCounty As String
    Private msUpdatePatInsSqlQuery As String
    Private msRefundName As String    'DR 20848
    Private msRefundPatType As String 'DR 20848
    Private msVendorExtID1 As String
    Private msVendorExtID2 As String
    Private msReasonsDisplay As String
    Private msNetworkPayerID As String
    Private mbAllowUnappliedAdj As Boolean
    Private mbAltPayer As Boolean
    Private msAltReqBothPayID As String
    Private mcOverrideUnappliedAmt As Decimal
    Private msEncNbr As String
    Private msAcctNbr As String
    Private msInvNbr As String
    Private mbTranApprovalTaskExists As Boolean
    Private mbDiscReversalInd As Boolean


    Private mvDiscPercent As Object
    Private msDBDiscPercent As String
    Private mbDestroy As Boolean
    Private mbShowInactivePayerMsg As Boolean
    Private mbGrandeAccount As Boolean

    Private mbNewCredTran As Boolean     '  DR 25348
    Private mbUpdatePatientInsurance As Boolean

    Private mobjAssociatedTransaction As MITAREXTransaction
    Private mobjSaveAssocTrans As MITAREXTransaction
    Private mobjLinkedTransaction As MITAREXTransaction
    Private mobjSaveLinkedTransaction As MITAREXTransaction

    'mobjDetails is typed local to avoid handling the TransDetail collection routines.
    Private WithEvents mobjDetails As MITAREXTransDetails

    Private mobjPayer As MITAREXPayer
    Private mobjSavePayer As MITAREXPayer
    Private mobjBatch As MITAREXBatch
    Private mobjTransfer As Object
    Private mobjAssociatedSource As Object

    Private mobjTransferTransaction As MITAREXTransaction
    Private mobjSaveTransferTrans As MITAREXTransaction
    Private mobjParent As Object
    Private mobjNonLinkedSysTrans As MITAREXTransaction
    Private mobjReasonCodes As MITAREXReasonCodes
    Private mobjClaimTransaction As MITAREXClaimTransaction
    Private meSystemTransType As SystemTransactionTypeConstants
    Private mobjETransaction As NGEPMCETransaction
    Private menumSQLTransType As MITAREXBusinessEnums.SQLTransTypeConstants
    Private mobjTransTS() As MITAREXTransTSType
    Private mobjSQL As MITAREXTransType
    Private mobjTimeStamp As MITAREXTransTSType
    Private mcolProperties As Collection
    Private mcolCompareProperties As Collection

    ''' <summary>
    ''' AmountChanged is raised by both the Amount and DBAmount setters, always with the Amount
    ''' value from before and after the change.
    ''' </summary>
    Public Event TransactionDetailChanged As TransactionDetailChangedEventHandler
    Public Event PayerChanged As PayerChangedEventHandler
    Public Event AmountChanged As AmountChangedEventHandler
    Public Event TransCodeChanged As TransCodeChangedEventHandler
    Public Event ValidationError As ValidationErrorEventHandler
    Public Event TDGrandeAccountFound As TDGrandeAccountFoundEventHandler  ' DR 22380
    Public Event TDGrandeAccountLoopStarted As TDGrandeAccountLoopStartedEventHandler
    Public Event TDGrandeAccountLoopIncremented As TDGrandeAccountLoopIncrementedEventHandler
    Public Event TDGrandeAccountLoopFinished As TDGrandeAccountLoopFinishedEventHandler

#Region "TRAN_NOTIMPL"

    'Es.Trans User Story 29892 changes |Start
    Public Property AltReqBothPaymentsID() As String
        Get
            AltReqBothPaymentsID = msAltReqBothPayID
        End Get
        Set(ByVal value As String)
            msAltReqBothPayID = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the same field that the DiscSpreadType setter fills, so setting this
    ''' directly changes the saved code without touching the enum.
    ''' </summary>
    Private Property DBDiscSpreadType() As String
        Get
            DBDiscSpreadType = msDBDiscSpreadType
        End Get
        Set(ByVal value As String)
            msDBDiscSpreadType = value
        End Set
    End Property

    'Es.Trans User Story 29892 changes |End
    Public Property GrandeAccount() As Boolean
        Get
            Return mbGrandeAccount
        End Get
        Set(ByVal Value As Boolean)
            mbGrandeAccount = Value
        End Set
    End Property
    Public Property AlternatePayer() As Boolean
        Get
            Return mbAltPayer
        End Get
        Set(ByVal Value As Boolean)
            mbAltPayer = Value
        End Set
    End Property
    Public Property AllowUnappliedAdjustment() As Boolean
        Get
            Return mbAllowUnappliedAdj
        End Get
        Set(ByVal Value As Boolean)
            mbAllowUnappliedAdj = Value
        End Set
    End Property
    Public Property OverrideUnappliedAmount() As Decimal
        Get
            Return mcOverrideUnappliedAmt
        End Get
        Set(ByVal Value As Decimal)
            mcOverrideUnappliedAmt = Value
        End Set
    End Property
    Public Property UtilizedCreditAmount() As Decimal
        Get
            Return mcCreditAmt
        End Get
        Set(ByVal value As Decimal)
            mcCreditAmt = value
        End Set
    End Property

    'dr 29472 changes |Start
    Public Property UtilizedCreditSource() As UtilizedCreditSourceConstants
        Get
            Return meUtilCreditSrc
        End Get
        Set(ByVal Value As UtilizedCreditSourceConstants)
            meUtilCreditSrc = Value
        End Set
    End Property
    'dr 29472 changes |End
    'Dr 30509 Changes |Start
    Public Property SystemTransType() As SystemTransactionTypeConstants
        Get
            Return meSystemTransType
        End Get
        Set(ByVal Value As SystemTransactionTypeConstants)
            meSystemTransType = Value
        End Set
    End Property
    'Dr 30509 Changes |End

    Public Property NonLinkedSysTrans() As MITAREXTransaction
        Get
            Return mobjNonLinkedSysTrans
        End Get
        Set(ByVal Value As MITAREXTransaction)
            mobjNonLinkedSysTrans = Value
        End Set
    End Property
    Public Property AssociatedTransaction() As MITAREXTransaction
        Get
            Return mobjAssociatedTransaction
        End Get
        Set(ByVal Value As MITAREXTransaction)
            mobjAssociatedTransaction = Value
            If Not Value Is Nothing Then
            End If
        End Set
    End Property
    Public Property LinkedTransaction() As MITAREXTransaction
        Get
            Return mobjLinkedTransaction
        End Get
        Set(ByVal Value As MITAREXTransaction)
            mobjLinkedTransaction = Value
            If Not Value Is Nothing Then
            End If
        End Set
    End Property

#End Region

    Public ReadOnly Property AllowSignOverride() As Boolean
        Get
            Return mbAllowSignOverride
        End Get
    End Property

    ''' <summary>
    ''' Either amount setter keeps the two stored amounts consistent. This one receives the database
    ''' form of the value.
    ''' </summary>
    Public Overloads Property DBAmount() As Object
        Get
            Return mvDBAmount
        End Get
        Set(ByVal Value As Object)
            Dim vOrig As Object
            'Make sure the format is consistent with what's expected..

            'If new amount is the same as the old one, do nothing
            If Not String.IsNullOrEmpty(mvDBAmount) And Not String.IsNullOrEmpty(Value) Then
                ' Returns early without raising AmountChanged only when both the stored database
                ' amount and the new value are non-empty and compare equal.
                If mvDBAmount = Value Then
                    Return
                End If
            End If

            ' Blank or whitespace-only input clears both stored amounts, and listeners receive the
            ' previous Amount and an empty string.
            If String.IsNullOrEmpty(VB.Trim(Value)) Then
                vOrig = mvAmount
                mvDBAmount = vbNullString
                mvAmount = vbNullString
                RaiseEvent AmountChanged(vOrig, mvAmount)
            ElseIf IsNumeric(Value) Then
                vOrig = mvAmount
                ' The original Amount is captured before FormatDBAmount runs, so the event reports
                ' the values from before and after formatting.
                Call FormatDBAmount(Value)
                RaiseEvent AmountChanged(vOrig, mvAmount)
            Else
                ' In silent mode the invalid value raises error 30098 to the caller. Otherwise a
                ' message is shown and the stored amounts keep their previous values.
                If gcMisc.SilentMode Then
                    Err.Raise(30098, TypeName(Me) & ".DBAmount") 'Invalid Property Value
                Else
                    Call gcMisc.MMErrorMsg(Err, TypeName(Me), "DBAmount")
                End If
            End If
        End Set
    End Property

    Public Property DBDiscPercent() As String
        Get
            If (msDBDiscPercent Is Nothing) Then
                DBDiscPercent = Nothing
            Else
                DBDiscPercent = msDBDiscPercent
            End If
        End Get
        Set(ByVal Value As String)
            msDBDiscPercent = Value
        End Set
    End Property

    Public Property DocumentId() As String
        Get
            DocumentId = msDocumentId
        End Get
        Set(ByVal Value As String)
            msDocumentId = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns a Decimal, whichever form was assigned to the setter.
    ''' </summary>
    Public Property SpreadAmount() As Object
        Get
            Return mcSpreadAmount
        End Get
        Set(ByVal Value As Object)
            ' A trailing "%" switches SpreadMethod to percent of charge before the value is
            ' checked. For example, "25%" is cut at the first "%" to "25".
            If Right(Value, 1) = "%" Then
                SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodPctOfCharge
                Value = Left(Value, InStr(1, Value, "%") - 1)
            End If
            If IsNumeric(Value) Then
                mcSpreadAmount = CDec(Value)
                ' This check reads SpreadMethod, so a plain "25" is also treated as a percentage
                ' if the method was already set to percent of charge.
                If SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodPctOfCharge Then
                    ' Percentages must lie between 1 and 100 inclusive. For example, "0.5%" fails
                    ' here, while "100%" passes and becomes 1.
                    If mcSpreadAmount > 100 Or mcSpreadAmount < 1 Then
                        If gcMisc.SilentMode Then
                            Err.Raise(30098, TypeName(Me) & ".SpreadAmount") 'Invalid Property Value
                        Else
                            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SpreadAmount")
                            ' Assigning Nothing to a Decimal sets it to 0. In silent mode the
                            ' raised error leaves the setter before any reset happens.
                            mcSpreadAmount = Nothing
                        End If
                    Else
                        ' This turns the percentage into a fraction, so 25 becomes 0.25.
                        mcSpreadAmount = mcSpreadAmount / 100
                    End If
                End If
            Else
                If gcMisc.SilentMode Then
                    Err.Raise(30098, TypeName(Me) & ".SpreadAmount") 'Invalid Property Value
                Else
                    Call gcMisc.MMErrorMsg(Err, TypeName(Me), "SpreadAmount")
                End If
                ' Non-numeric input always leaves the spread amount at 0 in non-silent mode. In
                ' silent mode the raised error exits the setter first.
                mcSpreadAmount = Nothing
            End If
        End Set
    End Property

    ''' <summary>
    ''' This setter follows the same steps as DBAmount but passes numeric input to FormatAmount, and
    ''' it can also start an automatic spread.
    ''' </summary>
    Public Overloads Property Amount() As Object
        Get
            Return mvAmount
        End Get
        Set(ByVal Value As Object)
            Dim vOrig As Object
            'Make sure the format is consistent with what's expected..

            'If new amount is the same as the old one, do nothing
            If Not String.IsNullOrEmpty(mvDBAmount) And Not String.IsNullOrEmpty(Value) Then
                ' The emptiness test looks at mvDBAmount while the equality test compares
                ' mvAmount, so an unchanged value is only skipped when the database amount is also
                ' non-empty.
                If mvAmount = Value Then
                    Return
                End If
            End If

            ' Blank input clears both amounts, just as in DBAmount.
            If String.IsNullOrEmpty(VB.Trim(Value)) Then
                vOrig = mvAmount
                mvAmount = vbNullString
                mvDBAmount = vbNullString
                RaiseEvent AmountChanged(vOrig, mvAmount)
            ElseIf IsNumeric(Value) Then
                vOrig = mvAmount
                Call FormatAmount(Value)
                RaiseEvent AmountChanged(vOrig, mvAmount)
            Else
                If gcMisc.SilentMode Then
                    Err.Raise(30098, TypeName(Me) & ".Amount") 'Invalid Property Value
                Else
                    Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Amount")
                End If
            End If
            ' This step runs after every branch above except the early return, including after an
            ' invalid value that was only reported in non-silent mode.
            If AutoCalculate Then
                'mbAutoCalculate flag prevents AutoSpread during initial load of a deposit (batch)
                Call BizTransactionSpread(Me)
            End If
        End Set
    End Property
    Public Property ApprovedAmount() As Decimal
        Get
            Return mcApprovedAmount
        End Get
        Set(ByVal Value As Decimal)
            mcApprovedAmount = Value
        End Set
    End Property
    Public Property AutoAdjustment() As Boolean
        Get
            Return mbAutoAdjustment
        End Get
        Set(ByVal Value As Boolean)
            mbAutoAdjustment = Value
        End Set
    End Property
    Public Property UpdateAADJProcessDate() As Boolean
        Get
            Return mbUpdateAADJProcessDate
        End Get
        Set(ByVal Value As Boolean)
            mbUpdateAADJProcessDate = Value
        End Set
    End Property
    Public Property AutoCalculate() As Boolean
        Get
            Return mbAutoCalculate
        End Get
        Set(ByVal Value As Boolean)
            mbAutoCalculate = Value
        End Set
    End Property
    Public Property Batch() As MITAREXBatch
        Get
            Return mobjBatch
        End Get
        Set(ByVal Value As MITAREXBatch)
            mobjBatch = Value
        End Set
    End Property
    Public Property LinkID() As String
        Get
            LinkID = msLinkID
        End Get
        Set(ByVal Value As String)
            msLinkID = Value
        End Set
    End Property
    ''' <summary>
    ''' The getter totals the amounts of the details' parent charges rather than returning the last
    ''' assigned value.
    ''' </summary>
    Public Property BilledAmount() As Decimal
        Get
            On Error GoTo ErrHndlr
            Dim mobjDetail As MITAREXTransDetail
            ' The total is reset before the loop so that repeated reads do not add to an earlier
            ' result.
            mcBilledAmount = 0
            If Not mobjDetails Is Nothing Then
                For Each mobjDetail In mobjDetails
                    'TranDetails should always have charges
                    'but if Grande cleared out the collection and
                    'I haven't destroyed the object cause the
                    'screen is live, then...
                    If Not mobjDetail.ParentCharge Is Nothing Then
                        ' For example, details with parent charges of 40 and 60 plus one detail
                        ' whose charge was cleared give a result of 100.
                        mcBilledAmount = mcBilledAmount + mobjDetail.ParentCharge.Amount
                    End If
                Next
            Else
                mcBilledAmount = 0
            End If
ErrHndlrExit:
            ' Both the normal path and the error path end here. The result is assigned before
            ' gcMisc.ReRaiseError is called and the property exits.
            BilledAmount = mcBilledAmount
            mobjDetail = Nothing
            Call gcMisc.ReRaiseError()
            Exit Property
' Any failure during the summing is reported and the property returns 0.
ErrHndlr:
            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "BilledAmount")
            mcBilledAmount = 0
            GoTo ErrHndlrExit
        End Get
        Set(ByVal Value As Decimal)
            mcBilledAmount = Value
        End Set
    End Property
    ''' <summary>
    ''' Both date properties produce an eight-character year, month and day string with zero
    ''' padding. A default, unset Date is also formatted this way.
    ''' </summary>
    Public ReadOnly Property DBPostDate() As String
        Get
            DBPostDate = VB6.Format(mdtPostedDate, "yyyymmdd")
        End Get
    End Property
    Public ReadOnly Property DBTransactionDate() As String
        Get
            DBTransactionDate = VB6.Format(mdtTransactionDate, "yyyymmdd")
        End Get
    End Property
    Public Property TransactionType() As TransactionTypeConstants
        Get
            TransactionType = menumTransactionType
        End Get
        Set(ByVal Value As TransactionTypeConstants)
            ' The enum is stored first. The database code is then chosen from it: payment maps to
            ' "C", adjustment to "A", refund to "R", and any other type to an empty string.
            menumTransactionType = Value
            '***********************************************************
            'Assign database value(s) for object
            '***********************************************************
            Select Case menumTransactionType
                Case TransactionTypeConstants.mmTransTypePayment
                    DBTransactionType = "C"
                Case TransactionTypeConstants.mmTransTypeAdjustment
                    DBTransactionType = "A"
                Case TransactionTypeConstants.mmTransTypeRefund
                    DBTransactionType = "R"
                Case Else
                    DBTransactionType = String.Empty
            End Select
        End Set
    End Property


    Public Property DiscLevel() As TransDiscLevelConstants
        Get
            'DiscLevel values are lost When database is saved/Loaded Then
            'System Default IsNone reinstated, Then only User Updates Or Distribution
            'changes are respected using this property
            DiscLevel = menumDiscLevel
        End Get
        Set(ByVal Value As TransDiscLevelConstants)
            ' Only encounter and line-item levels have codes ("E" and "L"). Every other level
            ' saves an empty code.
            menumDiscLevel = Value
            '***********************************************************
            'Assign database value(s) for object
            '***********************************************************
            Select Case Value
                Case TransDiscLevelConstants.mmTransDiscLevelEncounter
                    DBDiscLevel = "E"
                Case TransDiscLevelConstants.mmTransDiscLevelLineItem
                    DBDiscLevel = "L"
                Case Else
                    DBDiscLevel = String.Empty
            End Select
        End Set
    End Property
    Public Property DiscSpreadType() As TransDiscSpreadTypeConstants
        Get
            DiscSpreadType = menumDiscSpreadType
        End Get
        Set(ByVal Value As TransDiscSpreadTypeConstants)
            ' The code is written straight to the field rather than through DBDiscSpreadType:
            ' manual maps to "3", percent to "2", weighted to "1", and anything else to an empty
            ' string.
            menumDiscSpreadType = Value
            '***********************************************************
            'Assign database value(s) for object
            '***********************************************************
            Select Case menumDiscSpreadType
                Case TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodManual
                    msDBDiscSpreadType = "3"
                Case TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodPercent
                    msDBDiscSpreadType = "2"
                Case TransDiscSpreadTypeConstants.mmTransDiscSpreadMethodWeighted
                    msDBDiscSpreadType = "1"
                Case Else
                    msDBDiscSpreadType = String.Empty
            End Select
        End Set
    End Property


    Public Property NewCredEtran() As Boolean
        Get
            Return mbNewCredTran
        End Get
        Set(ByVal value As Boolean)  'DR 25348
            mbNewCredTran = value
        End Set
    End Property
    Public Property Description() As String
        Get
            Description = msDescription
        End Get
        Set(ByVal Value As String)
            ' The value is cut to 40 characters before it is trimmed. Leading spaces therefore
            ' count toward the limit, and the stored text can be shorter than 40 characters.
            If Len(Value) > 40 Then
                Value = Left(Value, 40)
            End If
            msDescription = VB.Trim(Value)
        End Set
    End Property
    ''' <summary>
    ''' This sums the database amounts of the details for comparison with the transaction total.
    ''' Details whose DBAmount is not numeric, such as blank ones, are skipped.
    ''' </summary>
    Private ReadOnly Property DetailBalance() As Decimal
        Get
            Dim mcBalance As Decimal
            Dim mobjDetail As MITAREXTransDetail
            On Error GoTo ErrHandler
            If Not mobjDetails Is Nothing Then
                For Each mobjDetail In mobjDetails
                    ' Blank amounts are skipped here. For example, details with "10.00", "" and
                    ' "5.50" give 15.50.
                    If IsNumeric(mobjDetail.DBAmount) Then
                        mcBalance = mcBalance + CDec(mobjDetail.DBAmount)
                    End If
                Next
            Else
                mcBalance = 0
            End If
ErrHandlerExit:
            DetailBalance = mcBalance
            mobjDetail = Nothing
            Call gcMisc.ReRaiseError()
            Exit Property
' On any error the failure is reported and the balance returned is 0.
ErrHandler:
            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "DetailBalance")
            mcBalance = 0
            GoTo ErrHandlerExit
        End Get
    End Property
    Public Property DisplayIndex() As Short
        Get
            DisplayIndex = miDisplayIndex
        End Get
        Set(ByVal Value As Short)
            miDisplayIndex = Value
        End Set
    End Property


    Public Property InvoiceNbr() As String
        Get
            InvoiceNbr = msInvoiceNbr
        End Get
        Set(ByVal Value As String)
            ' Invoice and encounter numbers are stored trimmed, so values that differ only in
            ' surrounding spaces are stored identically.
            msInvoiceNbr = VB.Trim(Value)
        End Set
    End Property

    Public Property EncounterNbr() As String
        Get
            EncounterNbr = msEncounterNbr
        End Get
        Set(ByVal Value As String)

            msEncounterNbr = VB.Trim(Value)

        End Set
    End Property

End Class
