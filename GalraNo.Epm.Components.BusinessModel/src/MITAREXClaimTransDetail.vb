' Holds one service line of a claim transaction: procedure code, four modifiers, revenue code,
' quantity and billed, payer-paid and allowed amounts, plus links to its parent charge,
' transaction, claim transaction and its adjustment collection. Change tracking uses two
' collections of MITAREXProperty laid out in the same thirteen-column order. Properties holds the
' values captured by SetCheckPoint, and the compare collection is refreshed with current values on
' every Dirty call. Dirty compares the two, and UndoChanges writes checkpoint values back through
' the property setters. Process turns the compare collection into an insert statement for
' claim_trans_detail and exposes it through SQL without running it.
Imports GalraNo.Epm.Components.Odbc
Public Class MITAREXClaimTransDetail
    Private msClaimTransID As String
    Private msTransID As String
    Private msChargeID As String
    Private msHCPCSProcedureCode As String
    Private msModifier1 As String
    Private msModifier2 As String
    Private msModifier3 As String
    Private msModifier4 As String
    Private mcBilledAmount As Decimal
    Private mcPayerPaidAmount As Decimal
    Private msRevenueCode As String
    ''' <summary>
    ''' Quantity is kept as text; the Quantity property converts it with CInt on read and CStr on
    ''' write.
    ''' </summary>
    Private msQuantity As String
    Private mcAllowedAmount As Decimal
    Private miIndex As Short
    Private mbNewDetail As Boolean
    Private msKey As String
    ''' <summary>
    ''' Text of the last insert statement built by Process; it stays unset until Process reaches its
    ''' success path.
    ''' </summary>
    Private msSQL As String
    ''' <summary>
    ''' Set to True by Destroy and back to False at the end of construction, so
    ''' Class_Terminate_Renamed skips a second Destroy.
    ''' </summary>
    Private mbDestroy As Boolean
    Private mobjCharge As MITAREXCharge
    Private mobjTransaction As MITAREXTransaction
    Private mobjClaimTransaction As MITAREXClaimTransaction
    Private mobjClaimTransAdjustments As MITAREXClaimTransAdjs
    ''' <summary>
    ''' Baseline snapshot set by SetCheckPoint; it also carries each column's SQL name and format,
    ''' which Process reads.
    ''' </summary>
    Private mcolProperties As Collection
    ''' <summary>
    ''' Snapshot of current values, refreshed by Dirty; it holds only names and values, not SQL
    ''' metadata.
    ''' </summary>
    Private mcolCompareProperties As Collection

    Public Property Key() As String
        Get
            Key = msKey
        End Get
        Set(ByVal Value As String)
            msKey = Value
        End Set
    End Property

    Public Property Quantity() As Integer

        Get
            Quantity = CInt(msQuantity)
        End Get
        Set(ByVal Value As Integer)
            msQuantity = CStr(Value)
        End Set
    End Property

    Public Property RevenueCode() As String
        Get
            RevenueCode = msRevenueCode
        End Get
        Set(ByVal Value As String)
            msRevenueCode = Value
        End Set
    End Property

    Public Property PayerPaidAmount() As Decimal
        Get
            PayerPaidAmount = mcPayerPaidAmount
        End Get
        Set(ByVal Value As Decimal)
            mcPayerPaidAmount = Value
        End Set
    End Property

    Public Property BilledAmount() As Decimal
        Get
            BilledAmount = mcBilledAmount
        End Get
        Set(ByVal Value As Decimal)
            mcBilledAmount = Value
        End Set
    End Property

    Public Property Modifier1() As String
        Get
            Modifier1 = msModifier1
        End Get
        Set(ByVal Value As String)
            msModifier1 = Value
        End Set
    End Property

    Public Property Modifier2() As String
        Get
            Modifier2 = msModifier2
        End Get
        Set(ByVal Value As String)
            msModifier2 = Value
        End Set
    End Property

    Public Property Modifier3() As String
        Get
            Modifier3 = msModifier3
        End Get
        Set(ByVal Value As String)
            msModifier3 = Value
        End Set
    End Property

    Public Property Modifier4() As String
        Get
            Modifier4 = msModifier4
        End Get
        Set(ByVal Value As String)
            msModifier4 = Value
        End Set
    End Property

    Public Property HCPCSProcedureCode() As String
        Get
            HCPCSProcedureCode = msHCPCSProcedureCode
        End Get
        Set(ByVal Value As String)
            msHCPCSProcedureCode = Value
        End Set
    End Property

    Public Property AllowedAmount() As Decimal
        Get
            AllowedAmount = mcAllowedAmount
        End Get
        Set(ByVal Value As Decimal)
            mcAllowedAmount = Value
        End Set
    End Property

    Public Property TransID() As String
        Get
            TransID = msTransID
        End Get
        Set(ByVal Value As String)
            msTransID = Value
        End Set
    End Property

    Public Property ParentCharge() As MITAREXCharge
        Get
            ParentCharge = mobjCharge
        End Get
        Set(ByVal Value As MITAREXCharge)
            mobjCharge = Value
        End Set
    End Property

    Public Property ParentTransaction() As MITAREXTransaction
        Get
            ParentTransaction = mobjTransaction
        End Get
        Set(ByVal Value As MITAREXTransaction)
            mobjTransaction = Value
        End Set
    End Property

    Public Property ParentClaimTransaction() As MITAREXClaimTransaction
        Get
            ParentClaimTransaction = mobjClaimTransaction
        End Get
        Set(ByVal Value As MITAREXClaimTransaction)
            mobjClaimTransaction = Value
        End Set
    End Property

    Public ReadOnly Property SQL() As String
        Get
            SQL = msSQL
        End Get
    End Property

    Public Property ClaimTransId() As String
        Get
            ClaimTransId = msClaimTransID
        End Get
        Set(ByVal Value As String)
            msClaimTransID = Value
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

    Public Property ChargeID() As String
        Get
            ChargeID = msChargeID
        End Get
        Set(ByVal Value As String)
            ' Leading and trailing spaces are removed, and this also applies to values UndoChanges
            ' restores, since it assigns through this setter.
            msChargeID = Trim(Value)
        End Set
    End Property

    Public ReadOnly Property Properties() As Collection
        Get
            Properties = mcolProperties
        End Get
    End Property

    Public Property NewDetail() As Boolean
        Get
            NewDetail = mbNewDetail
        End Get
        Set(ByVal Value As Boolean)
            mbNewDetail = Value
        End Set
    End Property

    Public Property ClaimTransAdjustments() As MITAREXClaimTransAdjs
        Get
            ' Created on first read with Parent set to this detail; after Clear or Destroy the
            ' next read builds a fresh, empty collection.
            If mobjClaimTransAdjustments Is Nothing Then
                mobjClaimTransAdjustments = New MITAREXClaimTransAdjs
                mobjClaimTransAdjustments.Parent = Me
            End If
            ClaimTransAdjustments = mobjClaimTransAdjustments
        End Get
        Set(ByVal Value As MITAREXClaimTransAdjs)
            mobjClaimTransAdjustments = Value
        End Set
    End Property

    ''' <summary>
    ''' Works in three modes. A non-empty collection has its values refreshed by position. An empty
    ''' collection that is not mcolProperties gets name-only entries. An empty mcolProperties gets
    ''' entries that also carry index, SQL column and format.
    ''' </summary>
    Private Sub BuildPropertyCollection(ByVal colProperties As Collection)
        Dim iCount As Short
        Dim oProperty As MITAREXProperty
        Dim vCPValues As Object
        Dim vValues As Object
        Dim vColumns As Object
        Dim vSQLColumns As Object
        Dim vTypes As Object

        If Not colProperties Is Nothing AndAlso colProperties.Count > 0 Then
            ' The order must match vColumns, because items are addressed by position: array slot
            ' iCount maps to collection item iCount + 1, so slot 0 (ClaimTransId) fills item 1.
            ' Value and DBValue receive the same snapshot.
            vCPValues = {ClaimTransId, TransID, ChargeID, HCPCSProcedureCode, _
                                Modifier1, Modifier2, Modifier3, _
                                Modifier4, BilledAmount, PayerPaidAmount, RevenueCode, Quantity, AllowedAmount}
            vValues = {ClaimTransId, TransID, ChargeID, HCPCSProcedureCode, _
                                Modifier1, Modifier2, Modifier3, _
                                Modifier4, BilledAmount, PayerPaidAmount, RevenueCode, Quantity, AllowedAmount}
            For iCount = LBound(vCPValues) To UBound(vCPValues)
                colProperties.Item(iCount + 1).Value = vCPValues(iCount)
                colProperties.Item(iCount + 1).DBValue = vValues(iCount)
            Next
        Else
            vColumns = {"ClaimTransID", "TransID", "ChargeID", "HCPCSProcedureCode", _
                             "Modifier1", "Modifier2", "Modifier3", _
                             "Modifier4", "BilledAmount", "PayerPaidAmount", "RevenueCode", "Quantity", "AllowedAmount"}

            ' Comparing references is the only thing that tells the baseline collection from the
            ' compare collection, so only the baseline gets SQL metadata.
            If Not colProperties Is mcolProperties Then
                For iCount = LBound(vColumns) To UBound(vColumns)
                    oProperty = New MITAREXProperty
                    oProperty.Name = vColumns(iCount)
                    colProperties.Add(oProperty, oProperty.Name)
                    oProperty = Nothing
                Next iCount
            Else
                ' Aligned position by position with vColumns; for example, HCPCSProcedureCode
                ' (slot 3) maps to svc01_2 and Quantity (slot 11) maps to svc05.
                vSQLColumns = {"claim_trans_id", "trans_id", "charge_id", "svc01_2", "svc01_3", "svc01_4", "svc01_5", "svc01_6", "svc02", "svc03", "svc04", "svc05", "allowed_amt"}
                vTypes = {TransTypeFormat.None, TransTypeFormat.None, TransTypeFormat.None, _
                    TransTypeFormat.None, _
                    TransTypeFormat.None, TransTypeFormat.None, TransTypeFormat.None, TransTypeFormat.None, TransTypeFormat.Decimal2, TransTypeFormat.Decimal2, TransTypeFormat.None, TransTypeFormat.None, TransTypeFormat.Decimal2}

                For iCount = LBound(vColumns) To UBound(vColumns)
                    oProperty = New MITAREXProperty
                    With oProperty
                        .Name = vColumns(iCount)
                        ' Index is zero-based here, so ClaimTransID gets 0 and AllowedAmount gets
                        ' 12, while the collection itself is one-based.
                        .Index = iCount
                        .SQLColumn = vSQLColumns(iCount)
                        ' The format enum is stored as text, and Process compares it against
                        ' TransTypeFormat values.
                        .SQLColFormat = CStr(vTypes(iCount))
                    End With
                    colProperties.Add(oProperty, oProperty.Name)
                    oProperty = Nothing
                Next iCount
            End If
        End If
        oProperty = Nothing
    End Sub

    ''' <summary>
    ''' Destroy clears any earlier state, InstantiateObjects makes two empty collections, and both
    ''' builds then see empty collections, so only the column layout exists until SetCheckPoint or
    ''' Dirty fills in values.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        Destroy()
        InitializeProperties()
        InstantiateObjects()
        mbDestroy = False
        BuildPropertyCollection(mcolProperties)
        BuildPropertyCollection(mcolCompareProperties)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Terminate_Renamed()
        If Not mbDestroy Then
            Call Destroy()
        End If
    End Sub

    Private Sub InstantiateObjects()
        ' Replaces both collections with new empty ones and discards any checkpoint they held.
        If Not mcolProperties Is Nothing Then mcolProperties = Nothing
        If Not mcolCompareProperties Is Nothing Then mcolCompareProperties = Nothing
        mcolProperties = New Collection
        mcolCompareProperties = New Collection
    End Sub

    Private Sub InitializeProperties()
    End Sub

    ''' <summary>
    ''' Returns True when any column differs between the baseline and the freshly refreshed current
    ''' snapshot, or when the adjustments report dirty. The final check reads ClaimTransAdjustments,
    ''' which creates an empty adjustment collection if none exists yet.
    ''' </summary>
    Public Function Dirty(Optional ByVal sProperty As String = "") As Boolean
        ' **PURPOSE: This funtion determines if any property or a specific
        '            property has changed

        Dim iLoop As Short

        ' **LOGIC:   If the sProperty is not spaces then check if it changed
        '            compared to the copy in the CompareProperties collection
        '            Otherwise, check if any property has changed

        If mcolCompareProperties Is Nothing Then InstantiateObjects()

        ' * Update compare collection values
        BuildPropertyCollection(mcolCompareProperties)

        ' **PASS 1: Check data in the collection

        If Len(sProperty) = 0 Then
            ' A count mismatch means the two layouts no longer line up, so the call records an
            ' error and returns False without checking the adjustments.
            If mcolCompareProperties.Count <> mcolProperties.Count Then
                Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
                gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Dirty"
                Exit Function
            Else
                ' * Check every property to determine changes
                For iLoop = 1 To mcolProperties.Count
                    ' Values are compared by position, which relies on both collections having
                    ' been built in the same column order.
                    If mcolCompareProperties.Item(iLoop).Value <> mcolProperties.Item(iLoop).Value Then
                        Dirty = True
                        Exit For
                    End If
                Next
            End If
            If Not Dirty Then
                If Not mobjClaimTransAdjustments Is Nothing Then   ' * Check claim trans adjust
                    Dirty = mobjClaimTransAdjustments.Dirty
                End If
            End If

        Else
            ' * Check only the requiested property
            If mcolCompareProperties.Item(sProperty).Value <> mcolProperties.Item(sProperty).Value Then
                Dirty = True
            End If
        End If

        ' **PASS 2: Check data in the contained objects
        '           "Dirty" is also true if any of these objects are dirty
        '            If they collections had dirty objects then they
        '            were marked as dirty in the previous code before
        '            we got to this point

        If ClaimTransAdjustments.Dirty Then Dirty = True

    End Function

    ''' <summary>
    ''' With no argument, it captures the current field values into the baseline that Dirty and
    ''' UndoChanges compare against.
    ''' </summary>
    Public Sub SetCheckPoint(Optional ByVal colPropertyValues As Collection = Nothing)
        ' ** PURPOSE: This procedure assigns and checkpoints the calling collection object's
        '             data, so that the data can be compared to the Compare properties
        '             later to determine the Dirty state of the object

        If IsNothing(colPropertyValues) Or colPropertyValues Is Nothing Then
            ' If the baseline was released by Destroy, both collections are recreated empty, so
            ' this call lays out the columns only and a further call is needed to capture values.
            If mcolProperties Is Nothing Then InstantiateObjects()
            BuildPropertyCollection(mcolProperties)
        Else
            ' A caller-supplied collection is filled instead of the baseline; if it is empty, it
            ' receives name-only entries.
            BuildPropertyCollection(colPropertyValues)
        End If

    End Sub

    ''' <summary>
    ''' Restores each changed column from the baseline snapshot, then asks each dirty adjustment to
    ''' undo itself. It does nothing when Dirty reports no change.
    ''' </summary>
    Public Sub UndoChanges()

        ' ** PURPOSE: This procedure undos any changes made to the object data
        '             by reseting the Compare collection values back into the
        '             Properties collection

        On Error GoTo UndoChanges_Err

        Dim oClaimTransAdj As MITAREXClaimTransAdj
        Dim oProperty As MITAREXProperty

        If Not Dirty() Then
            ' ** Do nothing
        Else
            '   Check properties for changes and undo any changes
            For Each oProperty In Properties
                ' Each call to Dirty with a name refreshes the whole compare snapshot, then
                ' compares only the named entry.
                If Dirty(oProperty.Name) Then
                    Select Case oProperty.Name
                        Case "ClaimTransID"
                            ' Restoring through the public setters means any setter rules, such as
                            ' trimming in ChargeID, also apply to the restored value.
                            Me.ClaimTransId = oProperty.Value
                        Case "TransID"
                            Me.TransID = oProperty.Value
                        Case "ChargeID"
                            Me.ChargeID = oProperty.Value
                        Case "HCPCSProcedureCode"
                            Me.HCPCSProcedureCode = oProperty.Value
                        Case "Modifier1"
                            Me.Modifier1 = oProperty.Value
                        Case "Modifier2"
                            Me.Modifier2 = oProperty.Value
                        Case "Modifier3"
                            Me.Modifier3 = oProperty.Value
                        Case "Modifier4"
                            Me.Modifier4 = oProperty.Value
                        Case "BilledAmount"
                            Me.BilledAmount = oProperty.Value
                        Case "PayerPaidAmount"
                            Me.PayerPaidAmount = oProperty.Value
                        Case "RevenueCode"
                            Me.RevenueCode = oProperty.Value
                        Case "Quantity"
                            ' The baseline holds the Integer that Quantity returned at checkpoint
                            ' time, so it passes straight back to the setter.
                            Me.Quantity = oProperty.Value
                        Case "AllowedAmount"
                            Me.AllowedAmount = oProperty.Value
                    End Select
                End If
            Next oProperty
            oProperty = Nothing

            ' ** Reset Claim Tran adjustment
            ' ** Only if DIRTY
            If Not mobjClaimTransAdjustments Is Nothing Then
                ' Only adjustments that report dirty are undone; the collection itself is not
                ' replaced.
                If mobjClaimTransAdjustments.Dirty Then
                    For Each oClaimTransAdj In mobjClaimTransAdjustments
                        If oClaimTransAdj.Dirty Then
                            oClaimTransAdj.UndoChanges()
                        End If
                    Next oClaimTransAdj
                End If
            End If

        End If

' Both the normal path and the error path end here, so ReRaiseError runs after every call.
UndoChanges_Exit:
        oProperty = Nothing
        Call gcMisc.ReRaiseError()
        Exit Sub
UndoChanges_Err:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".UndoChanges"
        Resume UndoChanges_Exit

    End Sub

    ''' <summary>
    ''' Drops only the adjustment collection; the parent links, field values and both property
    ''' collections stay in place.
    ''' </summary>
    Public Sub Clear()
        'Keep references to the Parent

        On Error GoTo Clear_Err

        If mobjClaimTransAdjustments IsNot Nothing Then
            mobjClaimTransAdjustments.Destroy()
            mobjClaimTransAdjustments = Nothing
        End If

Clear_Exit:
        Call gcMisc.ReRaiseError()
        Exit Sub
Clear_Err:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Clear")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Clear"
        GoTo Clear_Exit

    End Sub

    ''' <summary>
    ''' Releases the charge and transaction links, the adjustments and both property collections.
    ''' ParentClaimTransaction and the scalar fields are left untouched.
    ''' </summary>
    Public Sub Destroy()


        mobjCharge = Nothing
        mobjTransaction = Nothing

        If mobjClaimTransAdjustments IsNot Nothing Then
            mobjClaimTransAdjustments.Destroy()
            mobjClaimTransAdjustments = Nothing
        End If

        mcolProperties = Nothing
        mcolCompareProperties = Nothing

        mbDestroy = True
    End Sub

    ''' <summary>
    ''' Builds, but does not run, an insert for this detail and stores it in SQL. It returns success
    ''' once the statement is built, and failure when ClaimTransId is empty or an error is raised.
    ''' </summary>
    Public Function Process() As MITAREXBusinessEnums.ReturnCodeConstants

        On Error GoTo Process_Err

        Dim vTransSQL() As MITAREXTransTSType
        Dim sFields As String = Nothing
        Dim sValues As String = Nothing
        Dim oProperty As MITAREXProperty

        Dim iLoop As Short
        Dim iType As MITAREXTransType
        Dim iReturnCode As MITAREXBusinessEnums.ReturnCodeConstants

        iReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeFailure


        ' A claim transaction id is required before any SQL is built; without one, the error is
        ' logged and the failure code is returned.
        If Len(ClaimTransId) = 0 Then
            Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
            gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
            GoTo Process_Exit
        End If

        ' Build an Insert query
        ' ------------------------------------------
        iLoop = 1
        ' Values come from the compare snapshot, which only Dirty refreshes, so Dirty must run
        ' after the last property change for the insert to carry current values. Column name and
        ' format come from the baseline entry at the same position.
        For Each oProperty In mcolCompareProperties
            With oProperty
                sFields = sFields & Properties(iLoop).SQLColumn & ", "
                ' A value of zero length, such as an unset or empty string, is written as NULL
                ' rather than as an empty quoted string.
                If Len(.DBValue) = 0 Then
                    sValues = sValues & "NULL, "
                Else
                    Select Case Properties(iLoop).SQLColFormat
                        Case TransTypeFormat.None, TransTypeFormat.DateFormat
                            ' Text and date columns are quoted, with embedded single quotes
                            ' handled by DBCheckSingleQuotes.
                            sValues = sValues & "'" & gcODBC.DBCheckSingleQuotes(.DBValue) & "', "
                        Case TransTypeFormat.Integer, TransTypeFormat.Decimal2
                            ' Integer and two-decimal columns are inserted unquoted.
                            sValues = sValues & .DBValue & ", "
                    End Select
                End If
            End With
            iLoop = iLoop + 1
        Next oProperty
        oProperty = Nothing

        ReDim vTransSQL(1)
        vTransSQL(1) = New MITAREXTransTSType

        ' Removes the trailing ", " left by the loop; for example, "trans_id, charge_id, " becomes
        ' "trans_id, charge_id".
        sFields = Left(sFields, Len(sFields) - 2)
        sValues = Left(sValues, Len(sValues) - 2)

        With vTransSQL(1)
            .Sql = "insert into claim_trans_detail "
            ' svc01_1 is always written as the literal 'HC', ahead of the thirteen mapped columns,
            ' giving for example: insert into claim_trans_detail (svc01_1, claim_trans_id, ...)
            ' VALUES ('HC', 'A1', ...).
            .Sql = vTransSQL(1).Sql & "(svc01_1, " & sFields & ") VALUES ('HC', " & sValues & ")"
            ' Kept so callers can read the statement through the SQL property; only slot 1 of
            ' vTransSQL is used.
            msSQL = vTransSQL(1).Sql
            iReturnCode = MITAREXBusinessEnums.ReturnCodeConstants.mmReturnCodeSuccess
        End With

' Reached on success, on the missing-id check and after errors; the current return code is passed
' back and ReRaiseError runs each time.
Process_Exit:
        iType = Nothing
        vTransSQL = Nothing
        Process = iReturnCode
        Call gcMisc.ReRaiseError()
        Exit Function

Process_Err:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Process")
        gsErrorMessage = gsErrorMessage & vbNewLine & Err.Description & ":  " & TypeName(Me) & ".Process"
        GoTo Process_Exit

    End Function
End Class
