' Holds the fields of one charge line and exposes them as properties, most of which simply store
' the value and many of which trim text on the way in. The Quantity setter does the real work
' here: it validates and caps the incoming value, raises QuantityChangedDec, then either rebuilds
' Amount and the two user-defined amounts from their unit prices or, when a price is overridden,
' only flips their signs to match the quantity. UnitPrice calls CheckPriceOverride only when its
' two-decimal text actually changes. The transaction-detail collection is shared state:
' TransactionDetails creates it on first read, while PendingTransactions, TotalPayments and
' TotalAdjustments total its entries. Errors in Quantity and Status are appended to gsErrorMessage
' and either raised, when gcMisc.SilentMode is set, or shown in a message box.
Imports Microsoft.VisualBasic.Compatibility

Partial Public Class MITAREXCharge

    Public Property PrimaryPayer() As String
        Get
            PrimaryPayer = Me.msPrimaryPayer
        End Get
        Set(ByVal Value As String)
            ' Trim returns an empty string when given Nothing, so the stored value is never
            ' Nothing after a set.
            msPrimaryPayer = Trim(Value)
        End Set
    End Property

    Public Property MacroID() As String
        Get
            MacroID = Me.msMacroID
        End Get
        Set(ByVal Value As String)
            msMacroID = Value
        End Set
    End Property

    Public ReadOnly Property MaxDiagnoses() As Short
        Get
            ' Fixed at 4 and not backed by a field.
            MaxDiagnoses = 4
        End Get
    End Property

    Public Property MidLevelID() As String
        Get
            MidLevelID = Me.msMidLevelID
        End Get
        Set(ByVal Value As String)
            msMidLevelID = Trim(Value)
        End Set
    End Property
    Public Property MidLevelName() As String
        Get
            MidLevelName = Me.msMidLevelName
        End Get
        Set(ByVal Value As String)

            msMidLevelName = Trim(Value)
        End Set
    End Property

    Public Property ReferringID() As String
        Get
            ReferringID = Me.msReferringID
        End Get
        Set(ByVal Value As String)
            msReferringID = Trim(Value)
        End Set
    End Property

    Public Property ReferringName() As String
        Get
            ReferringName = Me.msReferringName
        End Get
        Set(ByVal Value As String)

            msReferringName = Trim(Value)
        End Set
    End Property

    Public Property Narrative() As String

        Get
            Narrative = msNarrative
        End Get
        Set(ByVal Value As String)
            msNarrative = Value
        End Set
    End Property

    Public Property StmtAgingDate() As String

        Get
            StmtAgingDate = msStmtAgingDate
        End Get
        Set(ByVal Value As String)
            msStmtAgingDate = Value
        End Set
    End Property

    Public Property CustomDunningMsg() As String

        Get
            CustomDunningMsg = msCustomDunningMsg
        End Get
        Set(ByVal Value As String)
            msCustomDunningMsg = Value
        End Set
    End Property

    Public Property ExtSystemID() As String
        Get
            ExtSystemID = Me.msExtSystemID
        End Get
        Set(ByVal Value As String)
            msExtSystemID = Value
        End Set
    End Property

    Public Property ExtRecID() As String
        Get
            ExtRecID = Me.msExtRecID
        End Get
        Set(ByVal Value As String)
            msExtRecID = Value
        End Set
    End Property

    Public Property BatchPostDunningMsgID() As String
        Get
            BatchPostDunningMsgID = Me.msBatchPostDunningMsgID
        End Get
        Set(ByVal Value As String)
            msBatchPostDunningMsgID = Value
        End Set
    End Property

    Public Property NewCharge() As Boolean
        Get
            NewCharge = Me.mbNewCharge
        End Get
        Set(ByVal Value As Boolean)
            mbNewCharge = Value
        End Set
    End Property

    Public Property Note() As String
        Get
            Note = Me.msNote
        End Get
        Set(ByVal Value As String)
            msNote = Value
        End Set
    End Property

    Public Property Parent() As Object
        Get
            Parent = Me.mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    Public Property PatientAmount() As Decimal
        Get
            PatientAmount = mcPatientAmount
        End Get
        Set(ByVal Value As Decimal)
            ' The value is passed through "#0.00" text before being stored back as a Decimal, so
            ' the field keeps no more than two decimal places; 5 becomes "5.00" and is stored as
            ' 5.
            mcPatientAmount = VB6.Format(Value, "#0.00")
        End Set
    End Property

    Public Property PatientBalIncDate() As String
        Get
            PatientBalIncDate = Me.msPatBalIncDate
        End Get
        Set(ByVal Value As String)
            msPatBalIncDate = Trim(Value)
        End Set
    End Property


    ''' <summary>
    ''' The result is the stored base amount plus the DBAmount of every detail whose parent
    ''' transaction is not yet posted. With a base of 10 and unposted details of 25 and 15 next to a
    ''' posted one of 40, the getter returns 50.
    ''' </summary>
    Public Property PendingTransactions() As Decimal
        Get
            Dim objTemp As MITAREXTransDetail
            Dim cTotal As Decimal

            ' Reads the field directly rather than TransactionDetails, so a charge with no
            ' collection yet returns only the stored base and does not create an empty collection.
            If Not mobjTransDetails Is Nothing Then

                For Each objTemp In mobjTransDetails
                    If Not objTemp.ParentTransaction.Posted Then cTotal = cTotal + objTemp.DBAmount
                Next objTemp
                objTemp = Nothing
                PendingTransactions = cTotal + Me.mcPendingTransactions
            Else
                PendingTransactions = Me.mcPendingTransactions
            End If
            objTemp = Nothing
        End Get
        Set(ByVal Value As Decimal)
            ' Only the base part is stored, so reading the property after setting X returns X plus
            ' any unposted detail amounts.
            Me.mcPendingTransactions = Value
        End Set
    End Property

    Public Property PracticeID() As String
        Get
            PracticeID = Me.msPracticeID
        End Get
        Set(ByVal Value As String)
            msPracticeID = Value
        End Set
    End Property

    Public Property RentalInd() As String
        Get
            RentalInd = Me.msRentalInd
        End Get
        Set(ByVal Value As String)
            ' Only Nothing falls back to "N"; an empty string is stored as it is.
            If Value Is Nothing Then
                msRentalInd = "N"
            Else
                msRentalInd = Value
            End If
        End Set
    End Property

    Public Property RentalDurationPerUnit() As String

        Get
            RentalDurationPerUnit = Me.msRentalDurationPerUnit
        End Get
        Set(ByVal Value As String)
            Me.msRentalDurationPerUnit = Value
        End Set

    End Property

    Public Property EnterpriseID() As String
        Get
            EnterpriseID = Me.msEnterpriseID
        End Get
        Set(ByVal Value As String)
            Me.msEnterpriseID = Value
        End Set
    End Property

    Public Property EMRUniqID() As String
        Get
            EMRUniqID = Me.msEMRUniqID
        End Get
        Set(ByVal Value As String)
            Me.msEMRUniqID = Value
        End Set
    End Property

    Public Property LineItemCtl() As String
        Get
            LineItemCtl = Me.msLineItemCtl
        End Get
        Set(ByVal Value As String)
            Me.msLineItemCtl = Value
        End Set
    End Property

    Public Property PriceOverride() As Boolean
        Get
            PriceOverride = Me.mbPriceOverride
        End Get
        Set(ByVal Value As Boolean)
            Me.mbPriceOverride = Value
        End Set
    End Property

    Public Property ProcClaimCOB1() As Boolean
        Get
            ProcClaimCOB1 = Me.mbProcClaimCOB1
        End Get
        Set(ByVal Value As Boolean)
            Me.mbProcClaimCOB1 = Value
        End Set
    End Property

    Public Property ProcClaimCOB2() As Boolean
        Get
            ProcClaimCOB2 = Me.mbProcClaimCOB2
        End Get
        Set(ByVal Value As Boolean)
            Me.mbProcClaimCOB2 = Value
        End Set
    End Property
    Public Property ProcClaimCOB3() As Boolean

        Get
            ProcClaimCOB3 = Me.mbProcClaimCOB3
        End Get
        Set(ByVal Value As Boolean)
            Me.mbProcClaimCOB3 = Value
        End Set

    End Property

    ''' <summary>
    ''' Hidden from COM; the collection is returned by reference, so callers can change its contents
    ''' but cannot replace it.
    ''' </summary>
    <System.Runtime.InteropServices.ComVisibleAttribute(False)> Public ReadOnly Property Properties() As Collection
        Get
            Properties = Me.mcolProperties
        End Get
    End Property

    Public Property COB1ResubRefNbr() As String
        Get
            COB1ResubRefNbr = Me.msCOB1ResubRefNbr
        End Get
        Set(ByVal Value As String)
            Me.msCOB1ResubRefNbr = Value
        End Set
    End Property

    Public Property COB2ResubRefNbr() As String
        Get
            COB2ResubRefNbr = Me.msCOB2ResubRefNbr
        End Get
        Set(ByVal Value As String)
            Me.msCOB2ResubRefNbr = Value
        End Set
    End Property

    Public Property COB3ResubRefNbr() As String
        Get
            COB3ResubRefNbr = Me.msCOB3ResubRefNbr
        End Get
        Set(ByVal Value As String)
            Me.msCOB3ResubRefNbr = Value
        End Set
    End Property

    Public Property Quantity() As Object

        Get
            ' The backing value may be held as text, so CSng converts it to a number on each read;
            ' an unset quantity reads as Nothing.
            If Not IsNothing(mvQuantity) Then
                Quantity = CSng(mvQuantity)
            Else
                Quantity = Nothing
            End If
        End Get
        Set(ByVal Value As Object)

            Dim sMsg As String = String.Empty
            Dim cOldQty As Single
            Dim cNewQty As Single

            ' Any runtime error below, including the Err.Raise in the invalid-type branch, jumps
            ' to PROC_ERR.
            On Error GoTo PROC_ERR

            ' A lone minus sign leaves before anything changes, so no event, recalculation or
            ' ReRaiseError call happens for it.
            If Trim(Value) = "-" Then Exit Property

            ' The old quantity stays 0 when the stored value is missing or not numeric.
            If IsNumeric((mvQuantity)) Then
                cOldQty = CSng(mvQuantity)
            End If

            ' When the new value matches the stored one, the method skips to PROC_EXIT, so the
            ' event and amount recalculation do not run.
            If (mvQuantity = Value) Then GoTo PROC_EXIT

            ' Short and Integer values above 9999 are stored as 9999; for example 12000 becomes
            ' 9999. If SetValue reports failure, the method leaves without raising the event.
            If VarType(Value) = VariantType.Short Or VarType(Value) = VariantType.Integer Then
                If (Value > 9999) Then
                    If Not SetValue(mvQuantity, 9999, -1) Then
                        GoTo PROC_EXIT
                    End If
                Else
                    If Not SetValue(mvQuantity, Value, -1) Then
                        GoTo PROC_EXIT
                    End If
                End If
            ElseIf VarType(Value) = VariantType.String Or VarType(Value) = VariantType.Single Then
                ' For text or Single input, an empty string becomes 0, a numeric value above 9999
                ' is capped at 9999, and a numeric value SetValue refuses becomes 0 instead of
                ' leaving early.
                If Len(Value) = 0 Then
                    mvQuantity = 0D
                ElseIf IsNumeric(Value) Then
                    If (Value > 9999) Then
                        If Not SetValue(mvQuantity, 9999, -1) Then
                            GoTo PROC_EXIT
                        End If
                    Else
                        If Not SetValue(mvQuantity, Value, -1) Then
                            mvQuantity = 0D
                        End If
                    End If
                Else
                    ' Non-numeric text such as "abc" is stored as 0.
                    If Trim(Value) <> "-" Then
                        mvQuantity = 0D
                    End If
                End If
            Else
                ' Any other variant type, such as Double, Decimal or Long, lands here. In silent
                ' mode the raise transfers control to PROC_ERR, so the reset to 0 and everything
                ' after it are skipped; otherwise the user sees the message and the quantity
                ' becomes 0.
                sMsg = "Invalid quantity value.  The valid range for quantity is -9999 to 9999." & vbNewLine & "Please enter a valid quantity."
                gsErrorMessage &= vbNewLine & sMsg
                If gcMisc.SilentMode Then
                    Err.Raise(30012, TypeName(Me) & ".Quantity")
                Else
                    gcMisc.ShowMessageBox(sMsg, MsgBoxStyle.Exclamation, "")
                End If
                mvQuantity = 0D
            End If

            ' The event carries both quantities as Single, with the old one taken before the new
            ' value was stored.
            If Trim(Value) <> "-" Then
                cNewQty = CSng(mvQuantity)
                RaiseEvent QuantityChangedDec(cOldQty, cNewQty)
            End If

            ' With the price overridden, the amount is kept but its sign is made to follow the
            ' quantity: an Amount of 50 with a new quantity of -2 becomes -50 and AmountChanged is
            ' raised. A zero quantity or an empty Amount leaves it alone.
            If PriceOverride Then
                If cNewQty <> 0 AndAlso Len(Amount) > 0 Then
                    If (System.Math.Sign(cNewQty) <> System.Math.Sign(CDec(Amount))) Then
                        Amount = System.Math.Abs(Amount) * System.Math.Sign(cNewQty)
                        RaiseEvent AmountChanged()
                    End If
                End If
            Else
                ' Without an override the amount is rebuilt as unit price times quantity, e.g.
                ' 12.50 times 3 gives 37.50, and the override flag is cleared. If UnitPrice is
                ' empty, Amount keeps its old value, so the unit price must be set before the
                ' quantity for the product to be used.
                If Len(UnitPrice) > 0 Then
                    Amount = CDec(UnitPrice) * Quantity
                    PriceOverride = False
                End If
            End If

            ' Same sign-following or recalculation rule as for Amount, applied to the first
            ' user-defined amount, but no event is raised for it.
            If UserDefined1PriceOverride Then
                If cNewQty <> 0 AndAlso Len(UserDefined1Amt) > 0 Then
                    If (System.Math.Sign(cNewQty) <> System.Math.Sign(UserDefined1Amt)) Then
                        UserDefined1Amt = System.Math.Abs(UserDefined1Amt) * System.Math.Sign(cNewQty)
                    End If
                End If
            Else
                If Len(UserDefined1UnitPrice) > 0 Then
                    UserDefined1Amt = UserDefined1UnitPrice * Quantity
                    UserDefined1PriceOverride = False
                End If
            End If

            ' Same rule again for the second user-defined amount, also without an event.
            If UserDefined2PriceOverride Then
                If cNewQty <> 0 AndAlso Len(UserDefined2Amt) > 0 Then
                    If (System.Math.Sign(cNewQty) <> System.Math.Sign(UserDefined2Amt)) Then
                        UserDefined2Amt = System.Math.Abs(UserDefined2Amt) * System.Math.Sign(cNewQty)
                    End If
                End If
            Else
                If Len(UserDefined2UnitPrice) > 0 Then
                    UserDefined2Amt = UserDefined2UnitPrice * Quantity
                    UserDefined2PriceOverride = False
                End If
            End If

' Both the normal path and the error path end with gcMisc.ReRaiseError.
PROC_EXIT:
            gcMisc.ReRaiseError()
            Exit Property

' The error is reported through MMErrorMsg and its description is added to gsErrorMessage with the
' property name, then control returns to the common exit.
PROC_ERR:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Quantity")
            gsErrorMessage &= vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Quantity"

            GoTo PROC_EXIT

        End Set
    End Property



    Public Property RenderingID() As String
        Get
            RenderingID = Me.msRenderingID
        End Get
        Set(ByVal Value As String)
            ' The comparison uses the trimmed value but the event receives Value untrimmed. It
            ' fires before the field is updated, so a handler that reads RenderingID still sees
            ' the previous ID.
            If msRenderingID <> Trim(Value) Then
                RaiseEvent RenderingChanged(Value)
            End If
            msRenderingID = Trim(Value)
        End Set
    End Property

    Property RenderingName() As String

        Get
            RenderingName = msRenderingName
        End Get
        Set(ByVal Value As String)
            msRenderingName = Trim(Value)
        End Set
    End Property

    Public Property RevenueCode() As String
        Get
            RevenueCode = Me.msRevenueCode
        End Get
        Set(ByVal Value As String)
            Me.msRevenueCode = Value
        End Set
    End Property


    Public Property PlaceOfService() As String
        Get
            PlaceOfService = Me.msPlaceOfService
        End Get
        Set(ByVal Value As String)
            Me.msPlaceOfService = Trim(Value)
            ' The "(none)" placeholder, after trimming, is stored as Nothing rather than as text.
            If Me.msPlaceOfService = "(none)" Then Me.msPlaceOfService = Nothing
        End Set
    End Property

    Public Property PlaceOfServiceCode() As String
        Get
            PlaceOfServiceCode = Me.msPlaceOfServiceCode
        End Get
        Set(ByVal Value As String)
            Me.msPlaceOfServiceCode = Trim(Value)
            ' Same "(none)" to Nothing rule as PlaceOfService.
            If Me.msPlaceOfServiceCode = "(none)" Then Me.msPlaceOfServiceCode = Nothing
        End Set
    End Property

    Public Property ServiceType() As String
        Get
            ServiceType = Me.msServiceType
        End Get
        Set(ByVal sValue As String)
            Me.msServiceType = Trim(sValue)
        End Set
    End Property

    Public Property BatchInfo() As String
        Get
            BatchInfo = Me.msBatchInfo
        End Get
        Set(ByVal Value As String)
            Me.msBatchInfo = Trim(Value)
        End Set
    End Property

    Public Property SIM() As String
        Get
            SIM = Me.msSIM
        End Get
        Set(ByVal Value As String)
            Me.msSIM = Value
        End Set
    End Property

    Public Property SIMDescription() As String
        Get
            SIMDescription = Me.msSIMDesc
        End Get
        Set(ByVal Value As String)
            msSIMDesc = Trim(Value)
        End Set
    End Property


    Public Property SIMLibraryID() As String
        Get
            SIMLibraryID = Me.msSIMLibraryID
        End Get
        Set(ByVal Value As String)
            msSIMLibraryID = Value
        End Set
    End Property

    Public Property SourceType() As String
        Get
            SourceType = Me.msSourceType
        End Get
        Set(ByVal Value As String)
            Me.msSourceType = Value
        End Set
    End Property

    Public Property LinkID() As String

        Get
            LinkID = Me.msLinkID
        End Get
        Set(ByVal Value As String)

            Me.msLinkID = Value
        End Set
    End Property

    ''' <summary>
    ''' A write-only flag with no getter, so its value is read only inside the class.
    ''' </summary>
    Public WriteOnly Property PostingInProgress() As Boolean
        Set(ByVal Value As Boolean)
            mbPostingInProgress = Value
        End Set
    End Property

    Public WriteOnly Property Loading() As Boolean
        Set(ByVal Value As Boolean)
            mbLoading = Value
        End Set
    End Property

    Public Property SQL() As GalraNo.Epm.Components.Odbc.MITAREXTransType
        Get
            SQL = Me.mobjSQL
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.MITAREXTransType)
            mobjSQL = Value
        End Set
    End Property

    Public Property Status() As MITAREXBusinessEnums.ChargeStatusConstants

        Get
            Status = Me.menumStatus
        End Get

        Set(ByVal Value As MITAREXBusinessEnums.ChargeStatusConstants)
            ' Only the five listed statuses are accepted. Any other value leaves the current
            ' status unchanged and is reported. There is no error handler in this setter, so in
            ' silent mode error 30013 goes straight to the caller.
            Select Case Value
                Case MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBilled, MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusUnbilled, MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusInProgress, MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusBadDebt, MITAREXBusinessEnums.ChargeStatusConstants.mmChargeStatusHistory
                    menumStatus = Value
                Case Else
                    gsErrorMessage &= vbNewLine & "Invalid property setting (MITAREXCharge.Status)."
                    If gcMisc.SilentMode Then
                        Err.Raise(30013, TypeName(Me) & ".Status")
                    Else
                        gcMisc.ShowMessageBox("Invalid property setting (MITAREXCharge.Status).", MsgBoxStyle.Critical, "")
                    End If
            End Select
        End Set
    End Property

    Public Property TransactionDetails() As MITAREXTransDetails

        Get
            ' Created on first read, so this getter never returns Nothing and a new charge starts
            ' with an empty collection.
            If mobjTransDetails Is Nothing Then
                mobjTransDetails = New MITAREXTransDetails()
            End If
            TransactionDetails = mobjTransDetails
        End Get
        Set(ByVal Value As MITAREXTransDetails)
            ' When AllowTransactions is False the assignment is ignored without any error and the
            ' existing collection stays in place.
            If Me.AllowTransactions Then
                mobjTransDetails = Value
            End If
        End Set
    End Property

    Public Property TimeStamp() As String
        Get
            TimeStamp = Me.msTimeStamp
        End Get
        Set(ByVal Value As String)
            Me.msTimeStamp = Value
        End Set
    End Property

    Public Property UnitPrice() As Object


        Get
            UnitPrice = mvUnitPrice
        End Get

        Set(ByVal Value As Object)
            ' Both values are compared as "#0.00" text, so setting 10 over a stored "10.00" counts
            ' as no change and CheckPriceOverride is not called.
            If VB6.Format(mvUnitPrice, "#0.00") <> VB6.Format(Value, "#0.00") Then
                ' A value containing "$" is stored as its "#0.00" formatted text; any other value
                ' is stored exactly as passed.
                If InStr(Value, "$") > 0 Then
                    mvUnitPrice = VB6.Format(Value, "#0.00")
                Else
                    mvUnitPrice = Value
                End If

                Me.CheckPriceOverride()
            End If
        End Set

    End Property

    Public Property ZeroBalanceDate() As Date

        Get
            ZeroBalanceDate = Me.mdtZeroBalDate
        End Get
        Set(ByVal Value As Date)
            Me.mdtZeroBalDate = Value
        End Set
    End Property

    Public Property CreditDate() As Date

        Get
            CreditDate = Me.mdtCreditDate
        End Get
        Set(ByVal Value As Date)
            Me.mdtCreditDate = Value
        End Set
    End Property

    Public Property EMRPatProcSQL() As GalraNo.Epm.Components.Odbc.MITAREXTransTSType
        Get
            EMRPatProcSQL = Me.mobjEMRPatProcSQL
        End Get
        Set(ByVal Value As GalraNo.Epm.Components.Odbc.MITAREXTransTSType)
            Me.mobjEMRPatProcSQL = Value
        End Set
    End Property


    Public ReadOnly Property TotalPayments() As Decimal
        Get
            Dim objTransDetail As MITAREXTransDetail
            Dim cTotal As Decimal

            ' Goes through the TransactionDetails getter, so reading this total creates an empty
            ' collection if none exists. Unlike PendingTransactions, it adds Amount for every
            ' payment regardless of posting.
            For Each objTransDetail In TransactionDetails
                If objTransDetail.TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                    cTotal = cTotal + objTransDetail.Amount
                End If
            Next objTransDetail
            objTransDetail = Nothing
            TotalPayments = cTotal
            objTransDetail = Nothing
        End Get
    End Property


    Public ReadOnly Property TotalAdjustments() As Decimal
        Get
            Dim objTransDetail As MITAREXTransDetail
            Dim cTotal As Decimal

            For Each objTransDetail In TransactionDetails
                ' Refunds are counted together with adjustments in this total, using Amount for
                ' all of them whether or not they are posted.
                If objTransDetail.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Or objTransDetail.TransactionType = TransactionTypeConstants.mmTransTypeRefund Then
                    cTotal = cTotal + objTransDetail.Amount
                End If
            Next objTransDetail
            objTransDetail = Nothing
            TotalAdjustments = cTotal
            objTransDetail = Nothing
        End Get
    End Property

    Public Property CreateDate() As String
        Get
            CreateDate = Me.msCreateDate
        End Get
        Set(ByVal Value As String)
            ' RTrim removes only trailing spaces, so leading spaces are kept, unlike the
            ' properties above that use Trim.
            msCreateDate = RTrim(Value)
        End Set
    End Property

    Public Property Creator() As String
        Get
            Creator = Me.msCreator
        End Get
        Set(ByVal Value As String)
            msCreator = RTrim(Value)
        End Set
    End Property

    Public Property ModDate() As String
        Get
            ModDate = Me.msModDate
        End Get
        Set(ByVal Value As String)
            msModDate = RTrim(Value)
        End Set
    End Property

    Public Property Signature() As String
        Get
            Signature = Me.msSignature
        End Get
        Set(ByVal Value As String)
            msSignature = RTrim(Value)
        End Set
    End Property


    Public Property RevenueCodeDescription() As String
        Get
            RevenueCodeDescription = Me.msRevenueCodeDescription
        End Get
        Set(ByVal Value As String)
            Me.msRevenueCodeDescription = Value
        End Set
    End Property

    Public Property OccurrenceCode() As String

        Get
            OccurrenceCode = Me.msOccurrenceCode
        End Get
        Set(ByVal Value As String)

            Me.msOccurrenceCode = Value
        End Set

    End Property

    Public Property ValueCode() As String

        Get
            ValueCode = Me.msValueCode
        End Get
        Set(ByVal Value As String)

            Me.msValueCode = Value
        End Set

    End Property

    Public Property Tooth() As String

        Get
            Tooth = Me.msTooth
        End Get
        Set(ByVal Value As String)
            msTooth = Trim(Value)
        End Set

    End Property

    Public Property Surface() As String
        Get
            Surface = Me.msSurface
        End Get
        Set(ByVal Value As String)
            msSurface = Trim(Value)
        End Set
    End Property
    Public Property OutsourceAgencyID() As String
        Get
            OutsourceAgencyID = Me.msOutsourceAgencyID
        End Get
        Set(ByVal Value As String)
            msOutsourceAgencyID = Trim(Value)
        End Set
    End Property

    Public Property SurfaceDescription() As String

        Get
            SurfaceDescription = Me.msSurfaceDescription
        End Get
        Set(ByVal Value As String)
            Me.msSurfaceDescription = Trim(Value)
        End Set

    End Property
    Public Property ServiceItemGroupName() As String

        Get
            ServiceItemGroupName = Me.msServiceItemGroupName
        End Get
        Set(ByVal Value As String)

            Me.msServiceItemGroupName = Trim(Value)
        End Set

    End Property

    Public Property ServiceItemGroupSeqNbr() As String

        Get
            ServiceItemGroupSeqNbr = Me.msServiceItemGroupSeqNbr
        End Get
        Set(ByVal Value As String)
            Me.msServiceItemGroupSeqNbr = Trim(Value)
        End Set
    End Property


    Public Property Quadrant() As String
        Get
            Quadrant = Me.msQuadrant
        End Get
        Set(ByVal sValue As String)
            Me.msQuadrant = Trim(sValue)
        End Set
    End Property

    Public Property EDRSurfaceDescriptor() As Integer
        Get
            EDRSurfaceDescriptor = Me.mlEDRSurfaceDescriptor
        End Get
        Set(ByVal Value As Integer)
            Me.mlEDRSurfaceDescriptor = Value
        End Set
    End Property

    Public Property IsSupernumerary() As String
        Get
            ' Despite the field prefix, this is a String property whose value is stored as given.
            IsSupernumerary = Me.mbIsSupernumerary
        End Get
        Set(ByVal Value As String)
            ' Only Nothing defaults to "N"; an empty string is kept as it is.
            If Value Is Nothing Then
                Value = "N"
            End If
            Me.mbIsSupernumerary = Value
        End Set
    End Property

    Public Property IsDefective() As String
        Get
            IsDefective = Me.mbIsDefective
        End Get
        Set(ByVal Value As String)
            ' Same Nothing-to-"N" default as IsSupernumerary.
            If Value Is Nothing Then
                Value = "N"
            End If
            Me.mbIsDefective = Value
        End Set
    End Property

    Public Property NotApplicableDate() As String
        Get
            NotApplicableDate = Me.msNotApplicableDate
        End Get
        Set(ByVal Value As String)
            Me.msNotApplicableDate = Value
        End Set
    End Property

    Public Property ApprovedDate() As String
        Get
            ApprovedDate = Me.msApprovedDate
        End Get
        Set(ByVal Value As String)
            Me.msApprovedDate = Value
        End Set
    End Property

    Public Property IsDental() As String
        Get
            IsDental = Me.mbIsDental
        End Get
        Set(ByVal Value As String)
            ' Same Nothing-to-"N" default as IsSupernumerary.
            If Value Is Nothing Then
                Value = "N"
            End If
            Me.mbIsDental = Value
        End Set

    End Property

    Public Property SIMForm() As String
        Get
            SIMForm = Me.msSIMForm
        End Get
        Set(ByVal Value As String)
            Me.msSIMForm = Trim(Value)
        End Set
    End Property

    Public Property OverrideChargeEntryContractEdits() As Boolean

        Get
            OverrideChargeEntryContractEdits = Me.mbOverrideChargeEntryContractEdits
        End Get

        Set(ByVal Value As Boolean)

            Me.mbOverrideChargeEntryContractEdits = Value
        End Set

    End Property

    Property EMRChargeConflict() As Boolean
        Get
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    Public Property ExtChargeConflict() As Boolean
        Get
            ExtChargeConflict = Me.mbExtChargeConflict
        End Get
        Set(ByVal Value As Boolean)
            Me.mbExtChargeConflict = Value
        End Set
    End Property

    Public Property EMRRecordID() As Integer

        Get
            EMRRecordID = Me.mlEMRRecordID
        End Get
        Set(ByVal Value As Integer)

            Me.mlEMRRecordID = Value
        End Set
    End Property

    Public Property EMRStatus() As String
        Get
            EMRStatus = Me.msEMRStatus
        End Get
        Set(ByVal Value As String)
            Me.msEMRStatus = Value
        End Set
    End Property

    Public Property DefaultedCharge() As Boolean
        Get
            DefaultedCharge = Me.mbDefaultedCharge
        End Get
        Set(ByVal Value As Boolean)
            Me.mbDefaultedCharge = Value
        End Set
    End Property

    Public Property EMRErrorDescription() As String
        Get
            EMRErrorDescription = Me.msEMRErrorDescription
        End Get
        Set(ByVal Value As String)
            Me.msEMRErrorDescription = Value
        End Set
    End Property

    Public Property StartTime() As String
        Get
            StartTime = Me.msStartTime
        End Get
        Set(ByVal Value As String)
            msStartTime = Trim(Value)
        End Set
    End Property

    Public Property StopTime() As String
        Get
            StopTime = Me.msStopTime
        End Get
        Set(ByVal Value As String)
            msStopTime = Trim(Value)
        End Set
    End Property
    Public Property TotalTime() As String


        Get
            TotalTime = Me.msTotalTime
        End Get
        Set(ByVal Value As String)
            msTotalTime = Trim(Value)
        End Set
    End Property

    Public Property BaseUnit() As Object

        Get
            BaseUnit = mvBaseUnit
        End Get
        Set(ByVal Value As Object)
            ' Trim turns the object into text, so the base unit is always held as a string, and
            ' Nothing becomes an empty string.
            mvBaseUnit = Trim(Value)
        End Set
    End Property

End Class
