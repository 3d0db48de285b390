' Extends the charge with SQL against the charges, transactions and trans_detail tables. It lists
' the IDs of this charge's R, A and unposted C transactions, counts or deletes tax charges tied to
' a parent charge through parent_tax_link_id, and copies selected fields of this charge onto its
' tax charges. Most methods only write SQL text into MITAREXTransTSType objects for the caller to
' run later. The two lookups and the one-argument DeleteTaxCharges go to the database at once
' through gcODBC. The file also declares event delegates, the user-defined unit prices with their
' override checks, and plain stored properties.
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Partial Public Class MITAREXCharge

    '** Price Override

    '***************
    '** Events
    '***************

    Public Delegate Sub AmountChangedEventHandler()
    ''' <summary>
    ''' Date and quantity delegates pass both the old and the new value so handlers can compare
    ''' them. Location, rendering and payer delegates pass only the new value.
    ''' </summary>
    Public Delegate Sub BeginServiceDateChangedEventHandler(ByVal OldValue As Date, ByVal NewValue As Date)
    Public Delegate Sub COBBalanceChangedEventHandler(ByVal COB As Short, ByVal NewValue As Decimal)
    Public Delegate Sub CPT4ModifierChangedEventHandler(ByVal iIndex As Short, ByVal Value As String)
    Public Delegate Sub DiagnosisChangeEventHandler(ByVal ICD9Code As String, ByVal iIndex As Short)
    Public Delegate Sub EndServiceDateChangedEventHandler(ByVal OldValue As Date, ByVal NewValue As Date)
    Public Delegate Sub LocationChangedEventHandler(ByVal NewValue As String)
    Public Delegate Sub PayerChangedEventHandler(ByVal NewValue As MITAREXBusinessEnums.ChargeAmountDestinationConstants)
    Public Delegate Sub QuantityChangedDecEventHandler(ByVal OldValue As Single, ByVal NewValue As Single)
    Public Delegate Sub QuantitySignChangedEventHandler()
    Public Delegate Sub RenderingChangedEventHandler(ByVal NewValue As String)
    Public Delegate Sub ValidationErrorEventHandler(ByVal ErrorCode As MITAREXBusinessEnums.ChargeErrorConstants)

    ''' <summary>
    ''' Returns a comma-separated list of single-quoted transaction IDs, ready to go inside an SQL
    ''' IN (...) clause. It returns Nothing when no rows match. Example: rows (T1,R,Y), (T2,C,Y),
    ''' (T3,C,N) give "'T1','T3'".
    ''' </summary>
    Friend Function InProgressAdjustmentID() As String
        Dim sSQL, sTransID(,) As String
        Dim lCount As Integer
        Dim lRet As Short
        Dim iLoadOption As Short
        Dim x As Integer
        On Error GoTo Block_Err
        Dim goTransSingle As New MITAREXTransType
        sTransID = Nothing
        InProgressAdjustmentID = Nothing

        With goTransSingle
            .Trans = "SELECT"
            .Table = "trans_detail, transactions"
            .Columns = "transactions.trans_id, transactions.type,trans_detail.POST_IND"
            ' The join on practice_id and trans_id ties each transaction header to its detail rows
            ' for this charge. A transaction can therefore come back once per matching detail row.
            .Where = "WHERE (transactions.type = 'R' or transactions.type = 'A' or transactions.type = 'C') AND trans_detail.practice_id = '" & gcODBC.DBCheckSingleQuotes(PracticeID) & "' AND charge_id = '" & gcODBC.DBCheckSingleQuotes(Id) & "' AND trans_detail.practice_id = transactions.practice_id AND trans_detail.trans_id = transactions.trans_id "
        End With

        ' DBLoadArray fills sTransID as (column, row) with 1-based indexes. Column 1 is trans_id,
        ' column 2 is type and column 3 is POST_IND. lCount is the row count.
        lRet = gcMisc.Process(gcODBC.DBLoadArray(goTransSingle, sTransID, iLoadOption, lCount, Nothing))

        ' gcMisc.Process returns -1 on success. Any other value goes to the error handler and
        ' leaves the result as Nothing.
        If lRet = -1 Then
            For x = 1 To lCount
                ' Type C rows are added only while POST_IND is "N". Types R and A are added
                ' whatever their posting state.
                If Trim(sTransID(2, x)) = "C" Then
                    If Trim(sTransID(3, x)) = "N" Then
                        ' A comma is put in only once the list is non-empty, so the list never
                        ' starts with a separator.
                        If InProgressAdjustmentID <> vbNullString Then InProgressAdjustmentID = InProgressAdjustmentID & ","
                        InProgressAdjustmentID = InProgressAdjustmentID & "'" & gcODBC.DBCheckSingleQuotes(Trim(sTransID(1, x))) & "'"
                    End If
                Else
                    If InProgressAdjustmentID <> vbNullString Then InProgressAdjustmentID = InProgressAdjustmentID & ","
                    InProgressAdjustmentID = InProgressAdjustmentID & "'" & gcODBC.DBCheckSingleQuotes(Trim(sTransID(1, x))) & "'"
                End If
            Next
        Else
            GoTo Block_Err
        End If

' Both the success and the error paths reach Block_Exit, so ReRaiseError runs on every exit.
Block_Exit:
        sTransID = Nothing
        goTransSingle = Nothing
        gcMisc.ReRaiseError()
        Exit Function

' On error, the failure is logged, the description is added to the shared gsErrorMessage, and
' control jumps back to Block_Exit.
Block_Err:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "InProgressAdjustmentID")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".InProgressAdjustmentID"
        GoTo Block_Exit

    End Function

    ''' <summary>
    ''' Returns True when at least one trans_detail row exists for a tax charge of this charge's
    ''' parent whose parent_tax_link_id equals sParentCharge. The source is matched on Parent.ID for
    ''' an invoice and on Parent.EncounterID for an encounter.
    ''' </summary>
    Private Function CheckTransExistforTaxCharges(ByVal sParentCharge As String) As Boolean
        Dim sSQL, sCharges(,) As String
        Dim lNumRecords As Integer, lRet As Short
        Dim iLoadOption As Short
        Dim goTransSingle As New MITAREXTransType
        sCharges = Nothing
        CheckTransExistforTaxCharges = False
        With goTransSingle
            .Init()
            .Trans = "select"
            .Columns = "count(*)"
            .Table = "charges c, trans_detail td"

            ' If Parent is neither an invoice nor an encounter, no Where is set after Init.
            If TypeOf Parent Is MITAREXInvoice Then
                .Where = "WHERE c.charge_id = td.charge_id and c.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND " & " c.source_id = '" & gcODBC.DBCheckSingleQuotes(Parent.ID) & "' AND c.parent_tax_link_id = '" & gcODBC.DBCheckSingleQuotes(sParentCharge) & "'"
            ElseIf TypeOf Parent Is MITAREXEncounter Then
                .Where = "WHERE c.charge_id = td.charge_id and c.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND " & " c.source_id = '" & gcODBC.DBCheckSingleQuotes(Parent.EncounterID) & "' AND c.parent_tax_link_id = '" & gcODBC.DBCheckSingleQuotes(sParentCharge) & "'"
            End If
        End With
        lRet = gcMisc.Process(gcODBC.DBLoadArray(goTransSingle, sCharges, iLoadOption, lNumRecords, Nothing))

        ' The single cell (1,1) holds the count(*) value. The lNumRecords and Nothing checks guard
        ' that index before the text is compared with 1.
        If lNumRecords > 0 AndAlso Not IsNothing(sCharges) AndAlso sCharges(1, 1) >= 1 Then
            CheckTransExistforTaxCharges = True
        End If
    End Function

    ''' <summary>
    ''' Writes DELETE statements into the two SQL objects supplied and does not run them. When no ID
    ''' list is passed, it takes one from InProgressAdjustmentID.
    ''' </summary>
    Public Function DeleteInProgressAdjustment(Optional ByVal sTransID As String = vbNullString, Optional ByVal objTransactionSQL As MITAREXTransTSType = Nothing, Optional ByVal objTransDetailSQL As MITAREXTransTSType = Nothing) As Boolean
        Dim lRet As Short
        On Error GoTo Block_Err

        If Len(sTransID) = 0 Then
            sTransID = InProgressAdjustmentID()
        End If

        sTransID = Trim(sTransID)

        ' Nothing is written unless the ID list is non-empty and both SQL objects are supplied. An
        ' empty list would otherwise produce an invalid "IN ()".
        If Len(sTransID) > 0 AndAlso Not objTransactionSQL Is Nothing And Not objTransDetailSQL Is Nothing Then

            'DELETE DETAIL
            objTransactionSQL.Sql = "DELETE trans_detail WHERE practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND trans_id IN (" & sTransID & ")"


            'DELETE HEADER
            objTransDetailSQL.Sql = "DELETE transactions WHERE practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND trans_id IN (" & sTransID & ")"

        End If

Block_Exit:
        DeleteInProgressAdjustment = lRet
        gcMisc.ReRaiseError()
        Exit Function

Block_Err:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteAutoAdjustment")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DeleteAutoAdjustment"
        GoTo Block_Exit

    End Function

    ''' <summary>
    ''' Writes a DELETE for the tax charges linked to sParentCharge into the caller's SQL object for
    ''' later execution. The delete is limited to this practice and to the current invoice or
    ''' encounter as source_id.
    ''' </summary>
    Public Function DeleteTaxCharges(ByVal sParentCharge As String, ByVal objTransactionSQL As MITAREXTransTSType) As Boolean
        Dim lRet As Short

        On Error GoTo Block_Err

        sParentCharge = Trim(sParentCharge)

        If Len(sParentCharge) > 0 AndAlso Not objTransactionSQL Is Nothing Then

            ' The source ID comes from Parent.ID for an invoice and from Parent.EncounterID for an
            ' encounter. Any other parent leaves Sql unchanged.
            If TypeOf Parent Is MITAREXInvoice Then
                objTransactionSQL.Sql = "DELETE charges WHERE practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND " & " source_id = '" & gcODBC.DBCheckSingleQuotes(Parent.ID) & "' AND parent_tax_link_id = '" & gcODBC.DBCheckSingleQuotes(sParentCharge) & "'"
            ElseIf TypeOf Parent Is MITAREXEncounter Then
                objTransactionSQL.Sql = "DELETE charges WHERE practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' AND " & " source_id = '" & gcODBC.DBCheckSingleQuotes(Parent.EncounterID) & "' AND parent_tax_link_id = '" & gcODBC.DBCheckSingleQuotes(sParentCharge) & "'"
            End If
        End If

Block_Exit:
        DeleteTaxCharges = lRet
        gcMisc.ReRaiseError()
        Exit Function

Block_Err:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteTaxCharges")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DeleteTaxCharges"
        GoTo Block_Exit

    End Function

    ''' <summary>
    ''' Runs the delete at once through DBTransSingle. Unlike the other overload, it filters only on
    ''' parent_tax_link_id. A blank sParentCharge skips the call, so the result is False.
    ''' </summary>
    Public Function DeleteTaxCharges(ByVal sParentCharge As String) As Boolean
        Dim lRet As Short

        On Error GoTo Block_Err
        Dim goTransSingle As New MITAREXTransType
        Dim goTransaction() As Object = Nothing

        sParentCharge = Trim(sParentCharge)

        If Len(sParentCharge) > 0 Then

            With goTransSingle
                .Init()
                .Trans = "DELETE"
                .Table = "charges"
                .Where = "WHERE parent_tax_link_id = '" & gcODBC.DBCheckSingleQuotes(sParentCharge) & "'"
            End With
            lRet = gcMisc.Process(gcODBC.DBTransSingle(goTransaction, goTransSingle, Nothing))
        End If
        goTransSingle = Nothing
        goTransaction = Nothing

Block_Exit:
        DeleteTaxCharges = lRet
        gcMisc.ReRaiseError()
        Exit Function

Block_Err:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "DeleteTaxCharges")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".DeleteTaxCharges"
        GoTo Block_Exit

    End Function

    ''' <summary>
    ''' Appends one UPDATE to retaobjTransTS. The UPDATE copies this charge's location, service
    ''' dates, rendering, place of service and referring values onto every charge whose
    ''' parent_tax_link_id is this charge's Id. The caller must pass an allocated array, because
    ''' UBound is read from it.
    ''' </summary>
    Public Function ProcessTaxChildCharge(Optional ByRef retaobjTransTS() As MITAREXTransTSType = Nothing) As Boolean
        Dim iIndex As Short
        Dim oProp As MITAREXProperty
        Dim sChildSQL, sSQL As String
        Dim i As Integer
        Dim lTSUbound As Short

        On Error GoTo Block_Err

        sChildSQL = String.Empty
        sSQL = String.Empty
        i = 0
        iIndex = 1

        ' mcolCompareProperties and Properties are walked in step by the 1-based position iIndex.
        ' The name is read from one collection and the column and format from the other, so both
        ' must keep the same order.
        For Each oProp In mcolCompareProperties
            With oProp
                Select Case .Name
                    Case "LocationID", "BeginServiceDate", "EndServiceDate", "RenderingID", "PlaceOfServiceCode", "ReferringID", "ReferringName"
                        Select Case Properties.Item(iIndex).SQLColFormat
                            Case TransTypeFormat.sqlColIsChar, TransTypeFormat.sqlColIsVar, TransTypeFormat.sqlColIsText
                                ' An empty text value becomes SQL null rather than an empty
                                ' string. Numeric values go in unquoted, and a column of any other
                                ' format adds nothing.
                                If Len(.DBValue) = 0 Then
                                    sChildSQL = sChildSQL & Properties.Item(iIndex).SQLColumn & " = null, "
                                Else
                                    sChildSQL = sChildSQL & Properties.Item(iIndex).SQLColumn & " = '" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                                End If
                            Case TransTypeFormat.sqlColIsInteger, TransTypeFormat.sqlColIsFloat
                                sChildSQL = sChildSQL & Properties.Item(iIndex).SQLColumn & " = " & .DBValue & ", "
                        End Select
                End Select
            End With
            iIndex = iIndex + 1
        Next
        oProp = Nothing
        ' The new statement goes one past the current upper bound. For example, an array with
        ' bounds 0 to 2 gets its new element at index 3.
        lTSUbound = UBound(retaobjTransTS) + 1

        ReDim Preserve retaobjTransTS(lTSUbound)
        retaobjTransTS(lTSUbound) = New MITAREXTransTSType
        retaobjTransTS(lTSUbound).Sql = "update charges "
        ' The update signature is added like the other fragments, so the final Left cut removes
        ' exactly the last ", " it adds. For example, "col = 'X', sig, " becomes "col = 'X', sig".
        sChildSQL = sChildSQL & gcODBC.DBGetUpdateSignature() & ", "
        sChildSQL = Left(sChildSQL, Len(sChildSQL) - 2)
        retaobjTransTS(lTSUbound).Sql = retaobjTransTS(lTSUbound).Sql & "SET " & sChildSQL
        ' sigNone applies because the signature columns are already written into the SET list by
        ' hand.
        retaobjTransTS(lTSUbound).Signature = SignatureFormat.sigNone
        retaobjTransTS(lTSUbound).Sql = retaobjTransTS(lTSUbound).Sql & "  where practice_id = '" & gcODBC.DBCheckSingleQuotes(PracticeID) & "' and parent_tax_link_id = '" & gcODBC.DBCheckSingleQuotes(Id) & "'"

        ProcessTaxChildCharge = True

Block_Exit:
        oProp = Nothing
        gcMisc.ReRaiseError()
        Exit Function

Block_Err:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ProcessTaxChildCharge")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".ProcessTaxChildCharge"
        GoTo Block_Exit

    End Function

    Public Property UserDefined1UnitPrice() As Decimal
        Get
            UserDefined1UnitPrice = mcUserDefined1UnitPrice
        End Get

        Set(ByVal Value As Decimal)
            ' The value is stored only when its two-decimal text differs from the stored one. For
            ' example, stored 1.00 and set 2.345 format as "1.00" and "2.35", so 2.345 is stored
            ' unrounded. Setting 1.004 would format as "1.00" and change nothing.
            If CStr(VB6.Format(mcUserDefined1UnitPrice, "#0.00")) <> CStr(VB6.Format(Value, "#0.00")) Then
                If InStr(Value, "$") > 0 Then
                    mcUserDefined1UnitPrice = CDec(VB6.Format(Value, "#0.00"))
                Else
                    mcUserDefined1UnitPrice = Value
                End If
            End If
        End Set
    End Property

    Public Property UserDefined2UnitPrice() As Decimal
        Get
            UserDefined2UnitPrice = mcUserDefined2UnitPrice
        End Get

        Set(ByVal Value As Decimal)
            ' Uses the same two-decimal compare as UserDefined1UnitPrice. A change that only shows
            ' past the second decimal is ignored.
            If CStr(VB6.Format(mcUserDefined2UnitPrice, "#0.00")) <> CStr(VB6.Format(Value, "#0.00")) Then
                If InStr(Value, "$") > 0 Then
                    mcUserDefined2UnitPrice = CDec(VB6.Format(Value, "#0.00"))
                Else
                    mcUserDefined2UnitPrice = Value
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Keeps the override flag in step with whether UserDefined1Amt differs from unit price times
    ''' Quantity. For example, unit 10 and quantity 2 with amount 25 set the flag, and amount 20
    ''' clears it.
    ''' </summary>
    Private Sub CheckUserDefined1PriceOverride()
        If Len(UserDefined1Amt) > 0 Then
            ' A non-empty but non-numeric amount leaves the flag as it is. An empty amount always
            ' clears it.
            If IsNumeric(UserDefined1Amt) Then
                If UserDefined1Amt <> CDec(IIf(IsNumeric(UserDefined1UnitPrice), UserDefined1UnitPrice, 0) * Quantity) Then
                    ' The property is assigned only when the flag would actually change, so its
                    ' setter runs only on a real transition.
                    If Not mbUserDefined1PriceOverride Then
                        UserDefined1PriceOverride = True
                    End If
                Else
                    If mbUserDefined1PriceOverride Then
                        UserDefined1PriceOverride = False
                    End If
                End If
            End If
        Else
            If mbUserDefined1PriceOverride Then
                UserDefined1PriceOverride = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same rule as CheckUserDefined1PriceOverride, applied to the second user-defined amount and
    ''' unit price.
    ''' </summary>
    Private Sub CheckUserDefined2PriceOverride()
        If Len(UserDefined2Amt) > 0 Then
            If IsNumeric(UserDefined2Amt) Then
                If UserDefined2Amt <> CDec(IIf(IsNumeric(UserDefined2UnitPrice), UserDefined2UnitPrice, 0) * Quantity) Then
                    If Not mbUserDefined2PriceOverride Then
                        UserDefined2PriceOverride = True
                    End If
                Else
                    If mbUserDefined2PriceOverride Then
                        UserDefined2PriceOverride = False
                    End If
                End If
            End If
        Else
            If mbUserDefined2PriceOverride Then
                UserDefined2PriceOverride = False
            End If
        End If
    End Sub

    Public Property ASACrosswalkLibId() As String
        Get
            ASACrosswalkLibId = msASACrosswalkLibId
        End Get
        Set(ByVal Value As String)
            msASACrosswalkLibId = Value
        End Set

    End Property


    Public Property SurgicalCPT4Cd() As String
        Get
            SurgicalCPT4Cd = msSurgicalCPT4Cd
        End Get
        Set(ByVal Value As String)
            msSurgicalCPT4Cd = Value
        End Set
    End Property

    Public Property SurgicalCPT4Desc() As String
        Get
            SurgicalCPT4Desc = msSurgicalCPT4Desc
        End Get
        Set(ByVal Value As String)
            msSurgicalCPT4Desc = Value
        End Set
    End Property

    Public Property ParentMDALinkID() As String
        Get
            ParentMDALinkID = msParentMDALinkID
        End Get
        Set(ByVal Value As String)
            msParentMDALinkID = Value
        End Set
    End Property

    Public Property MDAProviderID() As String
        Get
            MDAProviderID = msMDAProviderID
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are removed, so the stored ID never carries padding into
            ' the SQL built from it.
            msMDAProviderID = Trim(Value)
        End Set
    End Property
End Class
