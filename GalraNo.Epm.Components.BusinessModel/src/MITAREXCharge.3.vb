' Represents one charge line item: its fields are exposed as properties whose setters trim values,
' validate them, or raise change events for the modifiers, the end service date and the location.
' Status is converted between the numeric constants, display text and the one-letter database
' codes. Some getters build a MITAREXTransType query and run it through gcODBC.DBLoadArray: CPT4
' can swap in a payer-specific alternate code, and LineItemBalance can re-read totals from the
' charges and trans_detail tables instead of summing in-memory details. The type of Parent changes
' what CPT4 and LocationID return, and ControlEnabled maps a field number and EditState to whether
' an edit control may be used.
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.App

Partial Public Class MITAREXCharge

    'Local variable(s) to hold property value(s)

    Public ReadOnly Property ConstantDescription(ByVal sConstant As String) As String
        Get
            ' Status codes are matched as strings, so "1" matches but "01" or " 1" does not, and
            ' "5" falls to the Else branch. In silent mode Err.Raise throws at once, so the error
            ' text is appended and an empty string returned only after the message box path.
            Select Case sConstant
                Case CStr(1)
                    ConstantDescription = "Billed"
                Case CStr(2)
                    ConstantDescription = "Unbilled"
                Case CStr(3)
                    ConstantDescription = "Bad Debt"
                Case CStr(4)
                    ConstantDescription = "History"
                Case CStr(6)
                    ConstantDescription = "In Progress"
                Case Else
                    If gcMisc.SilentMode Then
                        Err.Raise(30009, TypeName(Me), ".ConstantDescription")
                    Else
                        gcMisc.ShowMessageBox("Programmer Error! Invalid argument passed to mmConstantDescription.", MsgBoxStyle.Critical, "")
                    End If
                    gsErrorMessage = gsErrorMessage & vbNewLine & "Programmer Error! Invalid argument passed to mmConstantDescription."
                    ConstantDescription = String.Empty
            End Select
        End Get
    End Property

    Public Property ExceptionOrigin As String
        Get
            ExceptionOrigin = msExceptionOrigin
        End Get
        Set(ByVal Value As String)
            msExceptionOrigin = Value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns the stored code unless Parent is an encounter whose current payer is
    ''' flagged AltCPTCandidate. In that case it looks for one alternate code in
    ''' sim_lib_payer_defaults for this library item, payer and service item, with the begin date
    ''' inside the effective range and a form other than UB92.
    ''' </summary>
    Public Overloads Property CPT4() As String
        Get
            Dim s_Codes(,) As String = Nothing
            Dim i_Cols As Short
            Dim l_Count As Integer
            Dim i_Return As Short
            Dim c_Trans As New MITAREXTransType

            ' Set first so that every early Exit Property returns the stored code.
            CPT4 = msCPT4

            If Parent Is Nothing Then Exit Property

            If TypeOf Parent Is MITAREXEncounter Then
                If CType(Parent, MITAREXEncounter).CurrentPayer Is Nothing Then Exit Property
                If Not CType(Parent, MITAREXEncounter).CurrentPayer.AltCPTCandidate Then Exit Property

                With c_Trans
                    .Trans = "select"
                    .Table = "sim_lib_payer_defaults sl"
                    .Columns = "alt_cpt4_code_id"

                    ' Each embedded value has single quotes doubled, and the begin service date is
                    ' formatted as YYYYMMDD for the between test against eff_date and exp_date.
                    .Where = "where sl.service_item_lib_id = '" & Replace(SIMLibraryID, "'", "''") & "'" & " and payer_id = '" & Replace(CType(Parent, MITAREXEncounter).CurrentPayer.Id, "'", "''") & "'" & " and '" & VB6.Format(BeginServiceDate, "YYYYMMDD") & "'" & " between eff_date and exp_date " & "and service_item_id = '" & Replace(SIM, "'", "''") & "' and isnull(sl.form,'') <> 'UB92'"
                End With

                'Call DB with constructed SQL
                i_Return = gcMisc.Process(gcODBC.DBLoadArray(c_Trans, s_Codes, i_Cols, l_Count, Nothing))

                ' Both zero and several matching rows fall back to the stored code, and the return
                ' status in i_Return is not consulted.
                If l_Count <> 1 Then Return msCPT4

                ' s_Codes is read as (column, row) starting at 1; a blank alternate code also
                ' falls back to the stored one.
                If Trim(s_Codes(1, 1)) = Nothing Then Return msCPT4

                CPT4 = Trim(s_Codes(1, 1))
            End If

        End Get
        Set(ByVal Value As String)
            ' The value read back may differ from the value set, because the getter can return a
            ' payer alternate.
            msCPT4 = Trim(Value)
        End Set
    End Property

    Public Property CPT4Description() As String
        Get
            CPT4Description = msCPT4Desc
        End Get
        Set(ByVal Value As String)
            msCPT4Desc = Trim(Value)
        End Set
    End Property

    Public Property CPT4Modifier1() As String
        Get
            CPT4Modifier1 = msModifier1
        End Get
        Set(ByVal Value As String)
            ' The validated value is stored, and CPT4ModifierChanged is raised with the position
            ' (1 to 4 across the four setters) even when the value did not change.
            msModifier1 = ValidateCPT4Modifier(Value)
            RaiseEvent CPT4ModifierChanged(1, msModifier1)
        End Set
    End Property

    Public Property CPT4Modifier2() As String
        Get
            CPT4Modifier2 = msModifier2
        End Get
        Set(ByVal Value As String)
            msModifier2 = ValidateCPT4Modifier(Value)
            RaiseEvent CPT4ModifierChanged(2, msModifier2)
        End Set
    End Property

    Public Property CPT4Modifier3() As String
        Get
            CPT4Modifier3 = msModifier3
        End Get
        Set(ByVal Value As String)
            msModifier3 = ValidateCPT4Modifier(Value)
            RaiseEvent CPT4ModifierChanged(3, msModifier3)
        End Set
    End Property

    Public Property CPT4Modifier4() As String
        Get
            CPT4Modifier4 = msModifier4
        End Get
        Set(ByVal Value As String)
            msModifier4 = ValidateCPT4Modifier(Value)
            RaiseEvent CPT4ModifierChanged(4, msModifier4)
        End Set
    End Property

    Public Property DBStatus() As String
        'Conversion for external comparability
        Get
            ' Statuses with no letter mapping give an empty string; bad debt is stored as "A".
            Select Case menumStatus
                Case ChargeStatusConstants.mmChargeStatusBilled
                    DBStatus = "B"
                Case ChargeStatusConstants.mmChargeStatusUnbilled
                    DBStatus = "U"
                Case ChargeStatusConstants.mmChargeStatusBadDebt
                    DBStatus = "A"
                Case ChargeStatusConstants.mmChargeStatusHistory
                    DBStatus = "H"
                Case ChargeStatusConstants.mmChargeStatusInProgress
                    DBStatus = "I"
                Case Else
                    DBStatus = String.Empty
            End Select
        End Get
        Set(ByVal Value As String)
            ' Matching ignores case and assigns through the Status property rather than the field;
            ' any other letter, including an empty string, raises error 380. For example, "b" sets
            ' Billed, and the getter then returns "B".
            Select Case UCase(Value)
                Case "B" : Status = ChargeStatusConstants.mmChargeStatusBilled
                Case "U" : Status = ChargeStatusConstants.mmChargeStatusUnbilled
                Case "A" : Status = ChargeStatusConstants.mmChargeStatusBadDebt
                Case "H" : Status = ChargeStatusConstants.mmChargeStatusHistory
                Case "I" : Status = ChargeStatusConstants.mmChargeStatusInProgress
                Case Else
                    Err.Raise(380, TypeName(Me), ".DBStatus")
            End Select
        End Set
    End Property

    Public Property Description1() As String
        Get
            Description1 = msDescription1
        End Get
        Set(ByVal Value As String)
            msDescription1 = Value
        End Set
    End Property

    Public Property Description2() As String
        Get
            Description2 = msDescription2
        End Get
        Set(ByVal Value As String)
            msDescription2 = Value
        End Set
    End Property

    Public Property ExternalID() As String
        Get
            ExternalID = msExternalID
        End Get
        Set(ByVal Value As String)
            msExternalID = Value
        End Set
    End Property

    Public Property Diagnoses As MITAREXDiagnoses
        Get
            ' Created on first read, so callers never get Nothing back.
            If mobjDiagnoses Is Nothing Then mobjDiagnoses = New MITAREXDiagnoses
            Diagnoses = mobjDiagnoses
        End Get
        Set(ByVal Value As MITAREXDiagnoses)
            ' Every diagnosis in the assigned collection is re-parented to this charge.
            mobjDiagnoses = Value
            For Each objDiagnosis As MITAREXDiagnosis In mobjDiagnoses
                objDiagnosis.Parent = Me
            Next
        End Set
    End Property

    Public Property EndServiceDate() As Date
        Get
            ' Reading has a side effect: an empty end date is replaced by the begin date and
            ' stored.
            If mdtEndServiceDate = mmEmptyDate Then mdtEndServiceDate = mdtBeginServiceDate 'Default to Begin Service Date
            EndServiceDate = mdtEndServiceDate
        End Get
        Set(ByVal Value As Date)
            Dim dtOldEndServiceDate As Date = mdtEndServiceDate
            ' Both dates are formatted and parsed back to drop the time of day before the
            ' difference is taken in days. A difference of 0 to 32767 is kept; anything else is
            ' replaced by the begin date, e.g. begin 3/10 and value 3/8 give -2, so the end
            ' becomes 3/10. The event fires in every branch.
            Select Case CInt(DateDiff(DateInterval.Day, CDate(VB6.Format(mdtBeginServiceDate, "mm/dd/yyyy")), CDate(VB6.Format(Value, "mm/dd/yyyy"))))
                Case 1 To 32767 'valid
                    mdtEndServiceDate = Value
                    RaiseEvent EndServiceDateChanged(dtOldEndServiceDate, mdtEndServiceDate)
                Case 0      'valid: begin & end dates are equal
                    mdtEndServiceDate = Value
                    RaiseEvent EndServiceDateChanged(dtOldEndServiceDate, mdtEndServiceDate)
                Case Else   'Default to Begin Service Date
                    mdtEndServiceDate = mdtBeginServiceDate
                    RaiseEvent EndServiceDateChanged(dtOldEndServiceDate, mdtEndServiceDate)
            End Select
        End Set
    End Property

    Public ReadOnly Property Extended() As Decimal
        Get
            ' A non-numeric unit price leaves the result at 0; 12.50 and quantity 3 give 37.50.
            If IsNumeric(UnitPrice) Then Extended = CDec(UnitPrice) * Quantity
        End Get
    End Property

    Public Property Id() As String
        Get
            Id = msID
        End Get
        Set(ByVal Value As String)
            msID = Value
        End Set
    End Property

    Public Property SystemChargeCode() As String 'local copy
        Get
            SystemChargeCode = msSystemChargeCode 'local copy
        End Get
        Set(ByVal Value As String)
            msSystemChargeCode = Trim(Value) 'local copy
        End Set
    End Property

    Public Property Index() As Short
        Get
            Index = miIndex
        End Get
        Set(ByVal Value As Short)
            miIndex = Value
        End Set
    End Property

    ''' <summary>
    ''' Without bSQLRefresh, the result is Amount plus every numeric in-memory detail amount, and
    ''' Balanced compares Amount plus only the posted details with BucketTotal. With bSQLRefresh,
    ''' both totals come from the database and bIncludeUnpostedTrans decides whether unposted
    ''' details count.
    ''' </summary>
    Public ReadOnly Property LineItemBalance(Optional ByVal bSQLRefresh As Boolean = False, Optional ByVal bIncludeUnpostedTrans As Boolean = False) As Decimal
        Get
            On Error GoTo ErrorHandler

            Dim sMessage As String = String.Empty,
            cTransDetail As MITAREXTransDetail,
            dHistoricAmount As Decimal,
            dHistoricPostedDetailsAmount As Decimal,
            dBucketTotal As Decimal

            Dim s_Bal(,) As String = Nothing
            Dim i_Cols As Short
            Dim l_Count As Integer
            Dim i_Return As Short
            Dim c_Trans As New MITAREXTransType

            If Not bSQLRefresh Then
                ' Get transaction detail total
                If Not mobjTransDetails Is Nothing Then
                    For Each cTransDetail In mobjTransDetails
                        If IsNumeric(cTransDetail.DBAmount) Then
                            dHistoricAmount += CDec(cTransDetail.DBAmount)
                            If cTransDetail.ParentTransaction IsNot Nothing Then
                                If cTransDetail.ParentTransaction.Posted Then dHistoricPostedDetailsAmount += CDec(cTransDetail.DBAmount)
                            End If
                        End If
                    Next
                    cTransDetail = Nothing
                End If
                dBucketTotal = BucketTotal
                ' The returned figure includes unposted details even though only posted ones are
                ' used for the Balanced test below.
                dHistoricAmount = Amount + dHistoricAmount
            Else

                With c_Trans
                    .Init()
                    .Trans = "SELECT"
                    .Table = "charges c (nolock) LEFT JOIN trans_detail td (nolock)"
                    .Table &= "ON (c.charge_id = td.charge_id "
                    .Table &= "AND td.practice_id = '" & Replace(PracticeID, "'", "''") & "' "
                    ' The post_ind filter sits in the join condition rather than the WHERE clause,
                    ' so a charge with no posted details still returns one row with zero sums.
                    .Table = .Table & IIf(bIncludeUnpostedTrans, vbNullString, "AND td.post_ind = 'Y' ") & ") "
                    .Columns = "c.charge_id, ISNULL(c.amt,0), ISNULL(SUM(td.paid_amt),0), ISNULL(SUM(td.adj_amt),0), ISNULL(c.cob1_amt,0), ISNULL(c.cob2_amt,0), ISNULL(c.cob3_amt,0), ISNULL(c.pat_amt,0)"
                    .Where = "WHERE c.practice_id = '" & Replace(PracticeID, "'", "''") & "' "
                    .Where = String.Concat(.Where, "AND c.charge_id = '", Replace(Id, "'", "''"), "' ")
                    ' GROUP BY is carried inside the Where text so that it comes before the ORDER
                    ' BY clause.
                    .Where = .Where & "GROUP BY c.charge_id, c.amt, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt "
                    .OrderBy = "ORDER BY c.charge_id, c.amt, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt"
                End With

                'Call DB with constructed SQL
                i_Return = gcMisc.Process(gcODBC.DBLoadArray(c_Trans, s_Bal, i_Cols, l_Count, Nothing))

                If l_Count = 1 Then
                    ' Column 1 is charge_id; columns 2 to 4 are amount, paid and adjusted sums,
                    ' and 5 to 8 are the three COB amounts and the patient amount. For example,
                    ' 100 + -60 + -10 = 30 against 20 + 0 + 0 + 10 = 30 counts as balanced.
                    dHistoricAmount = CDec(RTrim(s_Bal(2, 1))) + CDec(RTrim(s_Bal(3, 1))) + CDec(RTrim(s_Bal(4, 1)))
                    dBucketTotal = CDec(RTrim(s_Bal(5, 1))) + CDec(RTrim(s_Bal(6, 1))) + CDec(RTrim(s_Bal(7, 1))) + CDec(RTrim(s_Bal(8, 1)))

                ElseIf l_Count = 0 Then
                    ' In silent mode the raised error is caught by the active On Error handler,
                    ' which reports it again and returns 0; otherwise a message box is shown and
                    ' the default 0 is returned through CleanUp.
                    sMessage = "Database Integrity Issue: Charge_ID not found!  Charge_ID = " & Id
                    gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                    If gcMisc.SilentMode Then
                        Err.Raise(30010, TypeName(Me) & ".LineItemBalance")
                    Else
                        gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Critical, "")
                    End If
                    GoTo CleanUp
                Else
                    sMessage = "Database Integrity Issue: More than one Charge_ID not found!  Charge_ID = " & Id
                    gsErrorMessage = gsErrorMessage & vbNewLine & sMessage
                    If gcMisc.SilentMode Then
                        Err.Raise(30011, TypeName(Me) & ".LineItemBalance")
                    Else
                        gcMisc.ShowMessageBox(sMessage, MsgBoxStyle.Critical, "")
                    End If
                    GoTo CleanUp
                End If
            End If

            If Not bSQLRefresh Then
                ' Only the charge amount and the posted detail amounts are compared with the
                ' buckets. For example, Amount 100 with a posted detail of -30 and an unposted one of
                ' -20 gives 100 + -30 = 70, which is compared against BucketTotal.
                If (dHistoricPostedDetailsAmount + Amount) <> dBucketTotal Then
                    Balanced = False
                Else
                    Balanced = True
                End If
                LineItemBalance = dHistoricAmount
            Else
                ' With posted details only, a mismatch returns 0 and clears Balanced. When
                ' unposted details are included, Balanced is left as it was.
                If Not bIncludeUnpostedTrans Then
                    If dHistoricAmount <> dBucketTotal Then
                        Balanced = False
                        LineItemBalance = 0
                    Else
                        Balanced = True
                        LineItemBalance = dHistoricAmount
                    End If
                Else
                    LineItemBalance = dHistoricAmount
                End If
            End If
' Reached on every path, including after ErrorHandler, so ReRaiseError always runs before the
' property exits.
CleanUp:
            cTransDetail = Nothing
            c_Trans = Nothing
            gcMisc.ReRaiseError()
            Exit Property
ErrorHandler:
            ' Any runtime error here, including the silent-mode raises above or a failed CDec on a
            ' returned column, is reported, logged and returns 0.
            gcMisc.MMErrorMsg(Err, TypeName(Me), "LineItemBalance")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".LineItemBalance"
            LineItemBalance = 0
            GoTo CleanUp
        End Get
    End Property

    ''' <summary>
    ''' Adds the stored value to the details that are new or belong to an unposted parent
    ''' transaction. For example, stored "50" and a new detail of -20 give 30. Details that are not
    ''' new and have no parent transaction are skipped.
    ''' </summary>
    Public Property ExpressLineItemBalance() As Object
        Get
            Dim dDetailTotal As Decimal
            Dim cTransDetail As MITAREXTransDetail
            If Not mobjTransDetails Is Nothing Then
                For Each cTransDetail In mobjTransDetails
                    If cTransDetail.NewDetail Then
                        If IsNumeric(cTransDetail.DBAmount) Then
                            dDetailTotal += CDec(cTransDetail.DBAmount)
                        End If
                    ElseIf cTransDetail.ParentTransaction IsNot Nothing Then
                        If Not cTransDetail.ParentTransaction.Posted AndAlso IsNumeric(cTransDetail.DBAmount) Then
                            dDetailTotal += CDec(cTransDetail.DBAmount)
                        End If
                    End If
                Next
                cTransDetail = Nothing
            End If
            ' A detail total of zero, including offsetting +10 and -10, returns the stored object
            ' unchanged, which may be non-numeric or empty.
            If dDetailTotal <> 0 Then
                If (Len(mvExpressLineItemBalance) > 0) AndAlso IsNumeric(mvExpressLineItemBalance) Then
                    dDetailTotal = CDec(mvExpressLineItemBalance) + dDetailTotal
                End If
                Return dDetailTotal
            End If
            Return mvExpressLineItemBalance
        End Get
        Set(value As Object)
            mvExpressLineItemBalance = value
        End Set
    End Property

    ''' <summary>
    ''' The result starts from bEdit and is only ever set to False, so a control can be disabled
    ''' here but never enabled when bEdit is False. An EditState not named in a group leaves bEdit
    ''' unchanged for that group.
    ''' </summary>
    Public ReadOnly Property ControlEnabled(ByVal bEdit As Boolean, ByVal iField As Short, Optional ByVal bPanelEntry As Boolean = False) As Boolean
        Get
            ControlEnabled = bEdit
            Select Case iField
                ' These fields remain editable only in the Full edit state.
                Case 4, 5, 53, 54
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStatePartial, ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                        Case ChargeEditStateConstants.mmChargeEditStateFull
                    End Select
                ' These fields remain editable in both the Full and Partial states.
                Case 2, 3, 30
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStateFull, ChargeEditStateConstants.mmChargeEditStatePartial
                        Case ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                    End Select
                ' Editable only in the Full state, for a new charge not entered from a panel.
                Case 31 'BillingProvider
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStatePartial, ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                        Case ChargeEditStateConstants.mmChargeEditStateFull
                            If bPanelEntry Then
                                ControlEnabled = False
                            ElseIf Not NewCharge Then
                                ControlEnabled = False
                            End If
                    End Select
                ' Partial keeps bEdit, while Full disables these fields for panel entry.
                Case 25, 39, 40, 41, 42, 43, 46 'Begin Date, EndDate, Ref Provider, FacProID, Location, Units, Length Of Time
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStatePartial
                        Case ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                        Case ChargeEditStateConstants.mmChargeEditStateFull
                            If bPanelEntry Then
                                ControlEnabled = False
                            End If
                    End Select
                Case 44, 45 : ControlEnabled = False 'Extend & Change
                ' In the Partial state a practice preference can lock the field; it is read on
                ' each call.
                Case 23, 56 'Rev Code
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStatePartial
                            If gcODBC.GetPracticePref(CType(1736, PreferenceKeyID), False) Then
                                ControlEnabled = False
                            End If
                        Case ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                        Case ChargeEditStateConstants.mmChargeEditStateFull
                    End Select
                Case 47 'NDC Code
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStatePartial
                            If gcODBC.GetPracticePref(CType(1911, PreferenceKeyID), False) Then
                                ControlEnabled = False
                            End If
                        Case ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                        Case ChargeEditStateConstants.mmChargeEditStateFull
                    End Select
                Case 24 'ServType
                    Select Case EditState
                        Case ChargeEditStateConstants.mmChargeEditStatePartial
                            If gcODBC.GetPracticePref(CType(2167, PreferenceKeyID), False) Then
                                ControlEnabled = False
                            End If
                        Case ChargeEditStateConstants.mmChargeEditStateReadOnly, ChargeEditStateConstants.mmChargeEditStateNoteOnly : ControlEnabled = False
                        Case ChargeEditStateConstants.mmChargeEditStateFull
                    End Select
                ' The listed fields and any number not matched above, such as 7, 27, 33 or 49, are
                ' always disabled.
                Case 6, 8 To 22, 26, 28, 29, 32, 34 To 38, 48, 50 To 52, 55 : ControlEnabled = False
                Case Else : ControlEnabled = False
            End Select
        End Get
    End Property

    Public Property LocationID() As String
        'charge object side
        Get
            ' With no Parent, or a Parent of another type, the result is empty even if a value is
            ' stored. For an invoice, an empty stored value is replaced by the single-location ID.
            If Parent Is Nothing Then
                LocationID = String.Empty
            ElseIf TypeOf Parent Is MITAREXEncounter Then
                LocationID = msLocationID
            ElseIf TypeOf Parent Is MITAREXInvoice Then
                LocationID = IIf(Len(msLocationID) = 0, gcAppHelper.SingleLocationID, msLocationID)
            Else
                LocationID = String.Empty
            End If
        End Get
        Set(ByVal Value As String)
            ' The trimmed value is compared, so setting " L1 " over "L1" raises no event; when it
            ' does fire, the event receives the untrimmed Value.
            If msLocationID <> Trim(Value) Then
                msLocationID = Trim(Value)
                RaiseEvent LocationChanged(Value)
            End If
        End Set
    End Property

    Public Property LocationName() As String
        Get
            LocationName = msLocation
        End Get
        Set(ByVal Value As String)
            ' Trimmed on store; unlike LocationID, no change event is raised.
            msLocation = Trim(Value)
        End Set
    End Property

End Class
