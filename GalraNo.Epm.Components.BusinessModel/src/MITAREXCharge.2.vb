Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel.FixFactory
Imports GalraNo.Epm.Components.BusinessModel.OPTIK
Imports GalraNo.Epm.Components.BusinessModel.MITAREXBusinessEnums
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MITAREXCharge

#Region "Charge Status and Edit State Functionality"
   ' To allow the editing of individual charge fields the following business logic has been implemented
   ' Permissions have been established according to the different charge statuses.
   ' Optik (Discrete Sub) determines what the charge status is and sets the edit state for the UserControl


    ''' <summary>
    ''' Returns the current delete state of the charge.  Possible values are mmChargeNoDelete,
    ''' mmChargeVoidState, and mmChargeDeleteState.  Possible error conditions include
    ''' mmReturnOptikCodeVoidWithExistingTransactions and
    ''' mmReturnOptikCodeDeleteFailedUnpostedTrans.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DeleteState() As ChargeDeleteStateConstants
        Get

            Dim laTrans(,) As String
            Dim loTrans As New MITAREXTransType()
            Dim i As Short
            Dim liRows As Integer
            Dim liTransRows As Integer
            Dim eStatus As Short
            Dim lbTransfer As Boolean

            On Error GoTo PROC_ERR

            laTrans = Nothing
            ' The default is NoDelete, so any early exit or error returns that unless a later step
            ' has already changed it.
            DeleteState = ChargeDeleteStateConstants.mmChargeNoDelete

            ' A charge not yet saved can always be deleted, and no database lookup is done.
            If NewCharge Then
                DeleteState = ChargeDeleteStateConstants.mmChargeDeleteState
            Else 'charge has been balanced and can't be voided/deleted.

                ' Only unlinked charges are examined; a charge with a LinkID is never deletable
                ' here.
                If LinkID = vbNullString Then
                    With loTrans
                        .Init()
                        .Trans = "SELECT"
                        .Table = "transactions t INNER JOIN trans_detail td on t.trans_id = " _
                               & "td.trans_id and t.practice_id = td.practice_id "
                        ' The column order fixes the first index of laTrans read below. Reordering
                        ' these columns changes which value each test sees.
                        .Columns = "t.post_ind, t.batch_nbr,type, t.disc_level"
                        ' Single quotes are doubled so the IDs stay inside the SQL string
                        ' literals.
                        .Where = "WHERE t.practice_id = '" & Replace(PracticeID, "'", "''") & "' AND td.charge_id = '" & Replace(Id, "'", "''") & "'"
                    End With

                    ' laTrans is read as (column, row) for rows 1 to liRows. With zero rows the
                    ' loop is skipped and lbTransfer stays False.
                    eStatus = gcMisc.Process(gcODBC.DBLoadArray(loTrans, laTrans, i, liRows, Nothing))

                    For liTransRows = 1 To liRows

                        ' Any row whose first-column value is not "Y" ends the whole check as
                        ' NoDelete with the unposted-transactions error, even if earlier rows had
                        ' already chosen void or delete.
                        If laTrans(1, liTransRows) <> "Y" Then
                            DeleteState = ChargeDeleteStateConstants.mmChargeNoDelete
                            gsErrorMessage = gsErrorMessage & vbCrLf & "There are unposted transactions against this charge.  The charge can't be voided/deleted."
                            geOptikReturnStatus = OptikReturnCodeConstants.mmReturnOptikCodeDeleteFailedUnpostedTrans
                            GoTo PROC_EXIT
                        Else

                            ' A history charge, or an in-progress charge whose third-column value
                            ' is not "A", is voidable. On the last row this exits at once, so the
                            ' edit-state and security checks below are skipped.
                            If (Status = ChargeStatusConstants.mmChargeStatusInProgress And laTrans(3, liTransRows) <> "A") _
                            Or (Status = ChargeStatusConstants.mmChargeStatusHistory) Then
                                DeleteState = ChargeDeleteStateConstants.mmChargeVoidState

                                ' Only the last row exits early, so that a later unposted row can
                                ' still block the whole charge.
                                If liTransRows = liRows Then
                                    GoTo PROC_EXIT
                                End If
                            End If

                            If Status = ChargeStatusConstants.mmChargeStatusInProgress And laTrans(3, liTransRows) = "A" Then

                                ' A void chosen from an earlier row is never downgraded to a plain
                                ' delete by a later row.
                                If DeleteState <> ChargeDeleteStateConstants.mmChargeVoidState Then
                                    DeleteState = ChargeDeleteStateConstants.mmChargeDeleteState
                                End If

                                If liTransRows = liRows Then
                                    GoTo PROC_EXIT
                                End If
                            End If

                            ' This is set for every posted row that gets this far and is left in
                            ' place even when the final result allows a void or delete.
                            geOptikReturnStatus = OptikReturnCodeConstants.mmReturnOptikCodeVoidWithExistingTransactions

                            ' Once any row is neither AADJ, BEWO nor SADJ and has an empty
                            ' fourth-column value, lbTransfer stays True for the rest of the loop.
                            If (laTrans(2, liTransRows) <> "AADJ" And laTrans(2, liTransRows) <> "BEWO" And laTrans(2, liTransRows) <> "SADJ") _
                            And laTrans(4, liTransRows) = vbNullString Then
                                lbTransfer = True
                            End If
                        End If
                    Next

                    ' This is reached only when there are no rows or the last row did not trigger
                    ' an early exit.
                    Select Case EditState

                        Case ChargeEditStateConstants.mmChargeEditStateFull
                            If Status = ChargeStatusConstants.mmChargeStatusBilled _
                               Or Status = ChargeStatusConstants.mmChargeStatusUnbilled _
                               Or Status = ChargeStatusConstants.mmChargeStatusRebilled _
                                Or Status = ChargeStatusConstants.mmChargeStatusInProgress Then
                                ' A full-edit charge carrying such a transaction must be voided,
                                ' which needs transfer-charge permission. Without one, it can
                                ' simply be deleted.
                                If lbTransfer Then
                                    If gcSecurity.CheckOperation(PermPosOperation.mmPermPosOperationTransferCharge) Then
                                        DeleteState = ChargeDeleteStateConstants.mmChargeVoidState
                                    Else
                                        gsErrorMessage = gsErrorMessage & vbCrLf & "This user does not have security to void a charge."

                                        gsOptikMessage = gsErrorMessage
                                        geOptikReturnStatus = OptikReturnCodeConstants.mmReturnOptikCodeFailure

                                        DeleteState = ChargeDeleteStateConstants.mmChargeNoDelete
                                    End If
                                Else
                                    DeleteState = ChargeDeleteStateConstants.mmChargeDeleteState
                                End If
                            Else
                                gsErrorMessage = gsErrorMessage & vbCrLf & "The charge status is not in a billed, unbilled or rebill status."

                                DeleteState = ChargeDeleteStateConstants.mmChargeNoDelete

                                gsOptikMessage = SIM & " - The charge status is not in a billed, unbilled or rebill status."
                                geOptikReturnStatus = OptikReturnCodeConstants.mmReturnOptikCodeFailure
                            End If

                        ' In partial or read-only edit states, a billed, unbilled or rebilled
                        ' charge can only be voided, and only with transfer permission. Other
                        ' statuses keep whatever DeleteState the row loop left.
                        Case ChargeEditStateConstants.mmChargeEditStatePartial, ChargeEditStateConstants.mmChargeEditStateReadOnly

                            If Status = ChargeStatusConstants.mmChargeStatusBilled _
                                Or Status = ChargeStatusConstants.mmChargeStatusUnbilled _
                                    Or Status = ChargeStatusConstants.mmChargeStatusRebilled Then

                                If gcSecurity.CheckOperation(PermPosOperation.mmPermPosOperationTransferCharge) Then
                                    DeleteState = ChargeDeleteStateConstants.mmChargeVoidState
                                Else
                                    gsErrorMessage = gsErrorMessage & vbCrLf & "This user does not have security to void a charge."

                                    DeleteState = ChargeDeleteStateConstants.mmChargeNoDelete

                                    gsOptikMessage = gsErrorMessage
                                    geOptikReturnStatus = OptikReturnCodeConstants.mmReturnOptikCodeFailure
                                End If
                            End If

                    End Select
                Else
                    DeleteState = ChargeDeleteStateConstants.mmChargeNoDelete
                End If
            End If

' Both the normal path and the error path pass through here.
PROC_EXIT:
            loTrans = Nothing
            gcMisc.ReRaiseError()

            Exit Property

PROC_ERR:

            ' After an error, DeleteState keeps the value it had when the error was raised.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteState")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DeleteState"

            GoTo PROC_EXIT

        End Get
    End Property

    ''' <summary>
    '''  This Function returns True if the charge has EMR Patient Procedures, if not, False
    '''  At this time this function has not been utilized.
    ''' </summary>
    ''' <value>True/False</value>
    ''' <remarks></remarks>
    Public Property EMRPatProc() As Boolean
        Get
            EMRPatProc = mbEMRPatProc
        End Get
        Set(ByVal vData As Boolean)
            mbEMRPatProc = vData
        End Set
    End Property

    ''' <summary>
    ''' This property sets or retrieves the charge person in case a different person
    ''' has been assigned to this charge
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PersonID() As String
        Get
            PersonID = msPersonID
        End Get
        Set(Value As String)
            msPersonID = Value
        End Set
    End Property

    ''' <summary>
    ''' This property sets or retrieves a Tax Rate alert description
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TaxRateAlert() As String
        Get
            TaxRateAlert = msTaxRateAlert
        End Get
        Set(Value As String)
            msTaxRateAlert = Value
        End Set
    End Property

    ''' <summary>
    ''' This property sets or retrieves a Tax Rate description
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TaxRateDescription() As String
        Get
            TaxRateDescription = msTaxRateDescription
        End Get
        Set(Value As String)
            msTaxRateDescription = Value
        End Set
    End Property

    ''' <summary>
    ''' This property sets or retrieves whether the price can be overriden
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AllowOverride() As Boolean
        Get
            ' Return whether the user has override permissions
            AllowOverride = gcSecurity.CheckOperation(PermPosOperation.mmPermPosOperationOverridePrice)

        End Get
        Set(Value As Boolean)
            mbAllowOverride = Value
        End Set
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the flag that indicates that this charge has been
    ''' added to the list of charges to have the diagnosis of the primary payer updated
    ''' when the next insurance claim is created.  This functionality is applicable only
    ''' for a patient CMS1500 claim with the charge and the primary payer holding the same
    ''' diagnosis link
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PendingPrimaryDiagUpdate() As Boolean
        Get
            PendingPrimaryDiagUpdate = mbPendingPrimaryDiagUpdate
        End Get
        Set(Value As Boolean)
            mbPendingPrimaryDiagUpdate = Value
        End Set
    End Property

    ''' <summary>
    ''' Determines whether a claim change is eligible for further processing of contents, transactions are posted,  Adjustments may be posted and deleted, but no others.
    ''' </summary>
    ''' <param name="iCOB">
    ''' The COB level claim.
    ''' </param>
    ''' <value>Boolean</value>
    ''' <returns>
    ''' True or False
    ''' </returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllowProcClaimChange(ByVal iCOB As Short) As Boolean
        Get

            Dim loTrans As MITAREXTransaction
            Dim lbValue As Boolean

            On Error GoTo PROC_ERR

            ' Every exit before the Select returns False.
            lbValue = False
            loTrans = Nothing

            ' Invoices are never eligible.
            If TypeOf Parent Is MITAREXInvoice Then
                ' Invoices are not eligible
            Else
                If Parent.Payers IsNot Nothing Then

                    If Not Parent.Payers.Load(Parent) Then
                        GoTo PROC_EXIT
                    End If
                End If

                If Parent.Transactions Is Nothing Then

                    If Not Parent.Transactions.Load(Parent) Then
                        GoTo PROC_EXIT
                    End If
                End If


                ' A single unposted transaction on the parent makes every COB level ineligible.
                For Each loTrans In Parent.Transactions
                    If loTrans.Posted = False Then
                        GoTo PROC_EXIT
                    End If
                Next


                ' A COB level from 1 to 3 is eligible only when the parent has at least that many
                ' payers. For example, level 2 needs 2 payers. Any other level returns False.
                Select Case iCOB

                    Case Is = 1
                        lbValue = Parent.Payers.Count > 0

                    Case Is = 2
                        lbValue = Parent.Payers.Count > 1

                    Case Is = 3
                        lbValue = Parent.Payers.Count > 2

                    Case Else
                        lbValue = False

                End Select
            End If

PROC_EXIT:
            ' Release the transaction reference
            loTrans = Nothing
            ' This is assigned at the exit label, so the error path returns whatever lbValue held
            ' when the error was raised.
            AllowProcClaimChange = lbValue
            Exit Property

PROC_ERR:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "AllowProcClaimChange")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".AllowProcClaimChange"

            GoTo PROC_EXIT
        End Get
    End Property

    ''' <summary>
    ''' Returns whether the charge is in a state in which transactions can be processed
    ''' against it
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property AllowTransactions() As Boolean
        Get
            ' Transactions are allowed only for billed charges.
            AllowTransactions = IIf(Status = ChargeStatusConstants.mmChargeStatusBilled, True, False)
        End Get
    End Property

    Public Property AlternateCPT4() As String
        Get

            AlternateCPT4 = msAlternateCPT4

        End Get
        Set(Value As String)

            msAlternateCPT4 = Value

        End Set
    End Property

    Public Property AmountDestination() As ChargeAmountDestinationConstants
        Get
            'This property is being used as the Adjustment/Refund screen's plan selection
            AmountDestination = meAmountDestination

        End Get
        Set(Value As ChargeAmountDestinationConstants)
            If CStr(meAmountDestination) <> CStr(Trim$(Value)) Then
                ' PayerChanged fires before the field is updated, so handlers reading
                ' AmountDestination see the old value.
                RaiseEvent PayerChanged(Value)
            End If

            meAmountDestination = Value

        End Set
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the original amount of the charge.  The
    ''' original amount indicates the gross charge amount that was entered, and the
    ''' Quantity and Unit price were multiplied to get the amount.  If a discount
    ''' was taken for the original entry, or the quantity is different from
    ''' the unit price * service units, the original amount could be different from
    ''' the transactional portion of the charge.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Amount() As Object
        Get
            ' decimal value of original amount should be 2 places.
            If mvAmount Is Nothing Then
                Amount = CDec("0")
            Else

                If IsNumeric(mvAmount) And Not String.IsNullOrEmpty(CStr(mvAmount)) Then

                    ' Reading the amount replaces the stored value with a two-decimal formatted
                    ' string. For example, 1234.5 is stored back as "1,234.50".
                    mvAmount = VB6.Format(mvAmount, "###,###,##0.00")
                    Amount = CDec(mvAmount)
                Else
                    Amount = CDec("0")
                End If
            End If

        End Get

        Set(Value As Object)
            Dim lbChange As Boolean

            On Error GoTo PROC_ERR

            ' Input that is not numeric, not "-" and not empty is ignored.
            If IsNumeric(Value) Or Trim(Value.ToString()) = "-" Then

                ' A lone "-" only forces the quantity negative and leaves the amount unchanged.
                ' QuantitySignChanged fires even if the quantity was already negative.
                If Trim(Value.ToString()) <> "-" Then


                    'Remove price override record if line item price
                    'and original price are the same.

                    If Not IsNothing(mvAmount) Then

                        ' Override detection and AmountChanged happen only when a numeric amount
                        ' is already stored, so the first assignment raises no event.
                        If IsNumeric(mvAmount) Then

                            ' Setting the same value again exits without storing anything or
                            ' raising any event.
                            If CDec(mvAmount) <> CDec(Value) Then
                                ' An override is any amount other than |UnitPrice × Quantity|,
                                ' with an empty UnitPrice counting as 0. For example, with
                                ' UnitPrice 25 and Quantity 2, setting 40 marks an override, while
                                ' setting 50 clears it.
                                If CDec(Value) <> System.Math.Abs(IIf(Len(UnitPrice) > 0, CDec(UnitPrice), 0) * Quantity) Then
                                    mbPriceOverride = True
                                    'Make the units follow the sign of the amount
                                    If CDec(Value) > 0 Then
                                        If Math.Sign(CDec(mvAmount)) <> Math.Sign(CDec(Value)) Then
                                            If Quantity <> 0 Then
                                                mvQuantity = System.Math.Abs(Quantity) * Math.Sign(CDec(Value))
                                                RaiseEvent QuantitySignChanged()
                                            End If
                                        End If
                                    End If
                                Else
                                    mbPriceOverride = False
                                End If

                                lbChange = True

                            Else
                                Exit Property
                            End If
                        End If

                    End If

                    ' If SetValue reports failure, the method exits before AmountChanged. The
                    ' override flag and quantity sign may already have been changed by then.
                    If Not SetValue(mvAmount, Value, 14) Then
                        Exit Property
                    End If
                Else
                    mvQuantity = System.Math.Abs(Quantity) * -1
                    RaiseEvent QuantitySignChanged()
                    Exit Property
                End If

            ElseIf Len(Value) = 0 Then

                ' An empty value resets the amount to UnitPrice and clears the override. No
                ' AmountChanged is raised because lbChange stays False.
                If SetValue(mvAmount, UnitPrice, 14) Then
                    mbPriceOverride = False
                Else
                    Exit Property
                End If
            End If

            If lbChange Then
                RaiseEvent AmountChanged()
            End If

PROC_EXIT:

            Exit Property

PROC_ERR:

            ' Errors in the setter are swallowed without logging, and any state already changed
            ' stays changed.
            GoTo PROC_EXIT

        End Set
    End Property


    ''' <summary>
    ''' This Property retrieves and sets the User defined 1 Amount
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserDefined1Amt() As Decimal
        Get
            ' The stored amount is returned rounded to two places.
            UserDefined1Amt = VB6.Format(mcUserDefined1Amt, "#0.00")
        End Get

        Set(Value As Decimal)

            'Set the new amount
            If Not mbUserDefined1PriceOverride Then
                ' Without an override, the passed Value is ignored and the amount is recomputed as
                ' unit price × quantity. For example, 12.50 × 3 = 37.50.
                Dim mcUserDefinedAmt As Decimal = UserDefined1UnitPrice * Decimal.Parse(Quantity.ToString)
                mcUserDefined1Amt = VB6.Format(mcUserDefinedAmt, "#0.00")
            Else
                'user is overriding value so dont calculate just set value (case 44480)
                mcUserDefined1Amt = VB6.Format(Value, "#0.00")
            End If

            'Check whether the new amount represents a price override
            CheckUserDefined1PriceOverride()

        End Set
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the User defined 2 Amount
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserDefined2Amt() As Decimal
        Get
            ' The stored amount is returned rounded to two places.
            UserDefined2Amt = VB6.Format(mcUserDefined2Amt, "#0.00")
        End Get

        Set(Value As Decimal)

            'Set the new amount
            If Not mbUserDefined2PriceOverride Then
                ' The amount is computed from the stored unit price field, and the passed Value is
                ' ignored unless an override is set.
                Dim mcUserDefinedAmt As Decimal = mcUserDefined2UnitPrice * Decimal.Parse(Quantity.ToString)
                mcUserDefined2Amt = VB6.Format(mcUserDefinedAmt, "#0.00")
            Else
                'user is overriding value so dont calculate just set value (case 44480)
                mcUserDefined2Amt = VB6.Format(Value, "#0.00")
            End If

            'Check whether the new amount represents a price override
            CheckUserDefined2PriceOverride()

        End Set
    End Property

    ''' <summary>
    ''' Returns whether the User defined 1 amount represents a price override 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserDefined1PriceOverride() As Boolean
        Get
            UserDefined1PriceOverride = mbUserDefined1PriceOverride
        End Get
        Set(Value As Boolean)
            mbUserDefined1PriceOverride = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns whether the User defined 2 amount represents a price override 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property UserDefined2PriceOverride() As Boolean
        Get
            UserDefined2PriceOverride = mbUserDefined2PriceOverride
        End Get
        Set(Value As Boolean)
            mbUserDefined2PriceOverride = Value
        End Set
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the flag that indicates that this charge has been
    ''' balanced (its transactional portion equals its original amount).  Converted
    ''' from NBS Doc 6.3 CS-FR 1630 Timely Filing With a Balanced Charge Security
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Balanced() As Boolean
        Get
            Balanced = mbBalanced
        End Get
        Set(Value As Boolean)
            mbBalanced = Value
        End Set
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the begin date of service of the charge.
    ''' Setting a begin date after the end date moves the end date along with it.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property BeginServiceDate() As Date
        Get
            BeginServiceDate = mdtBeginServiceDate

        End Get
        Set(Value As Date)

            'Check whether the date has changed
            If mdtBeginServiceDate = Value Then
                Exit Property
            Else
                Dim liDateDiff As Integer

                ' The time of day is stripped, so this counts whole days from the new begin date
                ' to the current end date. For example, a begin on the 10th with an end on the 8th
                ' gives -2.
                liDateDiff = DateDiff(DateInterval.Day, CDate(VB6.Format(Value, "mm/dd/yyyy")), CDate(VB6.Format(EndServiceDate, "mm/dd/yyyy")))
                Dim ldtOldBeginServiceDate As Date

                ldtOldBeginServiceDate = mdtBeginServiceDate
                mdtBeginServiceDate = Value

                ' The event fires before the end date is moved, so handlers still see the old end
                ' date.
                RaiseEvent BeginServiceDateChanged(ldtOldBeginServiceDate, mdtBeginServiceDate)

                'When a new begin service date is entered
                If liDateDiff < 0 Then
                    EndServiceDate = mdtBeginServiceDate
                End If

            End If

        End Set
    End Property


    ''' <summary>
    ''' Returns the one-time only property that represents the sum of each of the charge bucket amounts as known by the system
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property BucketTotal() As Decimal
        Get
            ' TFS#11038
            BucketTotal = COB1Amount + COB2Amount + COB3Amount + PatientAmount
        End Get
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the Close Date Override value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property OverrideClosingDate() As Date
        Get
            OverrideClosingDate = mdtOverrideClosingDate
        End Get
        Set(Value As Date)
            mdtOverrideClosingDate = Value
        End Set
    End Property

    ''' <summary>
    ''' This Property retrieves and sets the Charge/Payment Estimated Close Date value.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ClosingDate() As Date
        Get
            ClosingDate = mdtClosingDate
        End Get
        Set(Value As Date)
            mdtClosingDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Get the Primary Responsibilty Amount: NOTE - Only here for backward compatibility; this should be removed in the future
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property COB1Amount() As Decimal
        Get
            COB1Amount = mcCOB1Amount
        End Get
        Set(NewValue As Decimal)
            'TFS #11257 [object CDbl is nothing ] had resulted on case37164 during playback (this has to do because it was comparing null values)
            If Not CDbl(mcCOB1Amount) = CDbl(VB6.Format(NewValue, "#0.00")) Then
                ' The event carries the unrounded value and fires before the field is updated.
                RaiseEvent COBBalanceChanged(1, NewValue)
                mcCOB1Amount = VB6.Format(NewValue, "#0.00")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get the Secondary Responsibilty Amount; NOTE - Only here for backward compatibility; this should be removed in the future
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property COB2Amount() As Decimal
        Get
            COB2Amount = mcCOB2Amount
        End Get
        Set(NewValue As Decimal)
            'TFS #11257 [object CDbl is nothing ] had resulted on case37164 during playback (this has to do because it was comparing null values)
            If Not CDbl(mcCOB2Amount) = CDbl(VB6.Format(NewValue, "#0.00")) Then
                ' The event carries the unrounded value and fires before the field is updated.
                RaiseEvent COBBalanceChanged(2, NewValue)
                mcCOB2Amount = VB6.Format(NewValue, "#0.00")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets the Tertiary Responsibility Amount
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property COB3Amount() As Decimal
        Get
            COB3Amount = mcCOB3Amount
        End Get
        Set(NewValue As Decimal)
            'TFS #11257 [object CDbl is nothing ] had resulted on case37164 during playback (this has to do because it was comparing null values)
            If Not CDbl(mcCOB3Amount) = CDbl(VB6.Format(NewValue, "#0.00")) Then
                ' The event carries the unrounded value and fires before the field is updated.
                RaiseEvent COBBalanceChanged(3, NewValue)
                mcCOB3Amount = VB6.Format(NewValue, "#0.00")
            End If
        End Set
    End Property


#End Region


End Class
