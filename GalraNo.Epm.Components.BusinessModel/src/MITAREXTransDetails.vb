' Keeps the transaction detail lines of one parent transaction or charge in a keyed collection,
' and offers totals, cursor movement, validation, undo and copying over them. Load queries
' trans_detail through the ODBC layer, creates each row's detail through Add, loads its reason
' codes, and then mirrors every line into the matching charge through AssociateCharges and Copy.
' The Current cursor, moved by First, Next_, Previous and Last, treats a detail's Index as its
' 1-based position, while the collection itself is read by 0-based position. When a load returns
' more rows than gcMisc.PaymentEntryAccountLimit, grande-account mode turns on and the long loops
' raise progress events. The constructor runs Clear, and members that use the collection need that
' to have happened since the last Destroy.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Collections
Imports GalraNo.Epm.Components.Odbc
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Public Class MITAREXTransDetails
    Implements System.Collections.IEnumerable

    Public Event GrandeAccountFound(ByVal iTotalDetails As Integer)
    ''' <summary>
    ''' Load, Destroy and ValidateData raise these progress events only in grande-account mode:
    ''' Started with the total and a message, Incremented with a 1-based row, and Finished after the
    ''' loop.
    ''' </summary>
    Public Event GrandeAccountLoopStarted(ByVal iTotalDetails As Integer, ByVal sMessage As String)
    Public Event GrandeAccountLoopIncremented(ByVal iRow As Integer, ByVal iTotalDetails As Integer)
    Public Event GrandeAccountLoopFinished()

    Private mbDestroy As Boolean
    ''' <summary>
    ''' Shared navigation cursor, read and moved by First, Previous, Next_, Last and Remove, and set
    ''' to the first detail at the end of a successful Load.
    ''' </summary>
    Private mobjCurrentDetail As MITAREXTransDetail
    Private mobjParent As Object
    ''' <summary>
    ''' Load or the GrandeAccount setter sets this flag, and the shown code never clears it, not
    ''' even in Clear. Copy also reads it to decide whether to keep the target's existing reason
    ''' codes.
    ''' </summary>
    Private mbGrandeAccount As Boolean
    ''' <summary>
    ''' Collection-level change flag. Add and Remove set it, and only a successful Load clears it.
    ''' Dirty also asks every detail, so edits made to a single detail are reported even when this
    ''' flag is False.
    ''' </summary>
    Private mbDirty As Boolean
    ''' <summary>
    ''' Read by 0-based integer position and by string key. It is Nothing after Destroy until
    ''' InstantiateObjects replaces it.
    ''' </summary>
    Private mcolDetails As ValueKeyCollection

    Public Property Parent() As Object
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts the count to Short, so it only works up to 32767 details. Count2 returns the same
    ''' number as an Integer.
    ''' </summary>
    Public ReadOnly Property Count() As Short
        Get
            Count = mcolDetails.Count
        End Get
    End Property
    Public ReadOnly Property Count2() As Integer
        Get
            Count2 = mcolDetails.Count
        End Get
    End Property

    Public Property GrandeAccount() As Boolean
        Get
            GrandeAccount = mbGrandeAccount
        End Get
        Set(ByVal bNewValue As Boolean)
            mbGrandeAccount = bNewValue
        End Set
    End Property


    Public Property Current() As MITAREXTransDetail
        Get
            Current = mobjCurrentDetail
        End Get
        Set(ByVal Value As MITAREXTransDetail)
            mobjCurrentDetail = Value
        End Set
    End Property

    ''' <summary>
    ''' Does not move the cursor when items exist. It only clears Current when the collection is
    ''' empty.
    ''' </summary>
    Public ReadOnly Property First() As MITAREXTransDetail
        Get
            If Count > 0 Then
                First = mcolDetails.Item(0)
            Else
                Current = Nothing
                First = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Chooses the lookup by the key's runtime type: Short and Integer keys are 0-based positions,
    ''' and any other type is converted to a string key. So Item(0) is the first detail and
    ''' Item("T1,C5") is a keyed lookup. Any failure, such as a missing key or a position out of
    ''' range, returns Nothing instead of raising.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As MITAREXTransDetail
        Get
            On Error GoTo LocalError

            If VarType(vKey) = VariantType.Short Then
                Item = mcolDetails.Item(CShort(vKey))
            ElseIf VarType(vKey) = VariantType.Integer Then
                Item = mcolDetails.Item(CInt(vKey))
            Else
                Item = mcolDetails.Item(CStr(vKey))
            End If

            Exit Property

LocalError:
            Item = Nothing


        End Get
        Set(ByVal Value As MITAREXTransDetail)


            ' Uses the same type dispatch as Get. Errors are swallowed, so assigning to a missing
            ' key or position leaves the collection unchanged.
            On Error GoTo LocalError

            If VarType(vKey) = VariantType.Short Then
                mcolDetails.Item(CShort(vKey)) = Value
            ElseIf VarType(vKey) = VariantType.Integer Then
                mcolDetails.Item(CInt(vKey)) = Value
            Else
                mcolDetails.Item(CStr(vKey)) = Value
            End If


            Exit Property
LocalError:

        End Set
    End Property

    ''' <summary>
    ''' Enumerates the underlying collection directly, so For Each over this object yields
    ''' MITAREXTransDetail items in collection order.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolDetails.GetEnumerator
    End Function

    ''' <summary>
    ''' Sums DBAmount over every detail, whatever its type. Exit Property on a missing collection
    ''' returns the default 0. For example, an adjustment of 10, a refund of -3 and a payment of 50
    ''' give Total 57, TotalAdjustments 7 and TotalPayments 50.
    ''' </summary>
    Public ReadOnly Property Total() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            If mcolDetails Is Nothing Then Exit Property
            For Each objDetail In mcolDetails
                cTotal = cTotal + objDetail.DBAmount
            Next objDetail
            Total = cTotal
            objDetail = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only adjustment and refund details count here, and non-numeric amounts are skipped.
    ''' ValidateData compares this sum with the parent transaction's amount.
    ''' </summary>
    Public ReadOnly Property TotalAdjustments() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            If mcolDetails Is Nothing Then Exit Property
            For Each objDetail In mcolDetails
                If objDetail.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Or objDetail.TransactionType = TransactionTypeConstants.mmTransTypeRefund Then
                    If IsNumeric(objDetail.DBAmount) Then cTotal = cTotal + CDec(objDetail.DBAmount)
                End If
            Next objDetail
            TotalAdjustments = cTotal
            objDetail = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only payment details count here, and non-numeric amounts are skipped. ValidateData compares
    ''' this sum with the parent's amount on payment transactions.
    ''' </summary>
    Public ReadOnly Property TotalPayments() As Decimal
        Get
            Dim cTotal As Decimal
            Dim objDetail As MITAREXTransDetail
            If mcolDetails Is Nothing Then Exit Property
            For Each objDetail In mcolDetails
                With objDetail
                    If .TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                        If IsNumeric(.DBAmount) Then cTotal = cTotal + CDec(.DBAmount)
                    End If
                End With
            Next objDetail
            TotalPayments = cTotal
            objDetail = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Moves the cursor back one item. Index is 1-based, so the preceding item sits at 0-based
    ''' position Index - 2. For example, a cursor at Index 3 moves to position 1, the item with
    ''' Index 2. At Index 1 it returns Nothing and leaves the cursor where it is. With no cursor, it
    ''' starts at First.
    ''' </summary>
    Public ReadOnly Property Previous() As MITAREXTransDetail
        Get
            If Not mcolDetails Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If Current.Index > 1 Then
                            Previous = mcolDetails.Item(Current.Index - 2)
                            Current = mcolDetails.Item(Current.Index - 2)
                        Else
                            Previous = Nothing
                        End If
                    Else
                        Previous = First
                        Current = First
                    End If
                Else
                    Previous = Nothing
                End If
            Else
                Previous = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Moves the cursor forward one item. Because Index is 1-based, Index itself is the 0-based
    ''' position of the next item. For example, Index 2 of 5 moves to position 2, the third item. At
    ''' Index = Count it returns Nothing and the cursor stays put.
    ''' </summary>
    Public ReadOnly Property Next_() As MITAREXTransDetail
        Get
            If Not mcolDetails Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If Current.Index < Count Then
                            Next_ = mcolDetails.Item(Current.Index)
                            Current = mcolDetails.Item(Current.Index)
                        Else
                            Next_ = Nothing
                        End If
                    Else
                        Next_ = First
                        Current = First
                    End If
                Else
                    Next_ = Nothing
                End If
            Else
                Next_ = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Unlike First, this also moves the cursor, to position Count - 1.
    ''' </summary>
    Public ReadOnly Property Last() As MITAREXTransDetail
        Get
            If Not mcolDetails Is Nothing Then
                If Count > 0 Then
                    Last = mcolDetails.Item(Count - 1)
                    Current = mcolDetails.Item(Count - 1)
                Else
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' True when the collection flag is set or when any detail reports Dirty(""). The loop does not
    ''' stop at the first dirty detail. If an error occurs, it is reported and whatever value was
    ''' assigned so far is returned.
    ''' </summary>
    Public ReadOnly Property Dirty() As Boolean
        Get


            On Error GoTo LocalError

            Dim objDetail As MITAREXTransDetail

            If mbDirty Then
                Dirty = True
            Else
                Dirty = False
                For Each objDetail In mcolDetails
                    If objDetail.Dirty("") Then Dirty = True
                Next objDetail
            End If

            Exit Property

LocalError:
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Dirty")
            gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": " & " " & TypeName(Me) & ".Dirty"
        End Get
    End Property

    ''' <summary>
    ''' Destroy inside Clear has nothing to release here, so the net effect is a fresh empty
    ''' collection.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Clear()
    End Sub

    ''' <summary>
    ''' Creates a new detail unless one is passed in. An empty key adds the detail unkeyed. Any
    ''' other key is also written to the detail's Id and used as its collection key. On success it
    ''' returns the stored detail, and on most failures it returns Nothing.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "", Optional ByVal objValue As MITAREXTransDetail = Nothing) As MITAREXTransDetail

        On Error GoTo LocalError

        Dim objAdd As MITAREXTransDetail

        If objValue Is Nothing Then
            objAdd = New MITAREXTransDetail
        Else
            objAdd = objValue
        End If
        If Len(sKey) = 0 Then
            mcolDetails.Add(objAdd)
        Else
            If Not String.IsNullOrEmpty(sKey) Then
                objAdd.Id = sKey

                mcolDetails.Add(objAdd, sKey)
            Else
                mcolDetails.Add(objAdd)
            End If
        End If
        ' Only a detail with Index 0 is numbered, and it gets its 1-based position after the
        ' append. Adding a third item gives Index 3. A passed-in detail that already has an Index
        ' keeps it.
        If objAdd.Index = 0 Then objAdd.Index = Count
        mbDirty = True
        Add = objAdd

        Exit Function

LocalError:
        ' On error 457 from the keyed add, the handler fetches the detail already stored under
        ' sKey. Resume Next then continues after the failed add, so the caller receives the
        ' existing detail and the new object is dropped. Any other error returns Nothing.
        If Err.Number = 457 Then
            Err.Clear()
            On Error Resume Next
            objAdd = mcolDetails.Item(sKey)
            On Error GoTo LocalError
            Resume Next
        Else
            Add = Nothing
        End If
    End Function

    ''' <summary>
    ''' Releases every detail and starts an empty collection. mbGrandeAccount and mbDestroy are left
    ''' as they are.
    ''' </summary>
    Public Sub Clear()
        Destroy()
        InstantiateObjects()
    End Sub

    ''' <summary>
    ''' Calls Destroy on each detail, with progress events in grande-account mode, and then drops
    ''' the collection to Nothing. Until Clear runs again, members without a null check, such as
    ''' Count, Add and Dirty, cannot use it.
    ''' </summary>
    Public Sub Destroy()
        Dim iRow As Integer
        Dim iTotalDetails As Integer
        Dim objDetail As MITAREXTransDetail

        If Not mcolDetails Is Nothing Then
            If mbGrandeAccount Then
                iTotalDetails = mcolDetails.Count
                RaiseEvent GrandeAccountLoopStarted(iTotalDetails, "Processing Transactions...")
            End If
            For Each objDetail In mcolDetails
                If mbGrandeAccount Then
                    iRow = iRow + 1
                    RaiseEvent GrandeAccountLoopIncremented(iRow, iTotalDetails)
                End If
                objDetail.Destroy()
                objDetail = Nothing
            Next objDetail
            objDetail = Nothing
            If mbGrandeAccount Then RaiseEvent GrandeAccountLoopFinished()
            mcolDetails = Nothing
        End If
        objDetail = Nothing
        mbDestroy = True
    End Sub

    ''' <summary>
    ''' Returns True only when every step succeeds. With no Parent, or when the query does not
    ''' return -1, it returns False. It does not clear existing details first. Because Add hands
    ''' back the stored detail for a key it already holds, reloading refreshes those details in
    ''' place instead of duplicating them.
    ''' </summary>
    Public Function Load(Optional ByVal objSource As Object = Nothing, Optional ByVal objCharges As MITAREXCharges = Nothing) As Boolean
        On Error GoTo LocalError

        Dim sCharge As String
        Dim sKey As String
        Dim aValues(,) As String
        Dim iCount As Short
        Dim iResult As Short
        Dim iTotal As Integer
        Dim iRowCount As Integer
        Dim iRow As Integer
        Dim objDetail As MITAREXTransDetail
        Dim objReasonCodes As MITAREXReasonCodes
        Dim objTransType As GalraNo.Epm.Components.Odbc.MITAREXTransType

        sCharge = String.Empty
        sKey = String.Empty
        aValues = Nothing

        objDetail = New MITAREXTransDetail
        objTransType = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        ' Parent is late bound (Option Strict Off), so PracticeID, Id and Parent.Parent are
        ' resolved at run time.
        If Parent Is Nothing Then GoTo LocalExit
        With objTransType
            .Init()
            .Trans = "SELECT"
            .Table = "trans_Detail td left join patient_encounter pe on td.source_id = pe.enc_id"
            ' The column order sets aValues' first index: 1 charge_id, 2 description, 3
            ' allowed_amt, 4 paid plus adjusted with nulls as 0, 5 trans_status, 6 rebill_ind, 7
            ' row_timestamp, 8 practice_id, 9 source_id, 10 source_type, 11 reason codes, 12
            ' deduct_amt, 13 system_charge_code, 14 outsource agency, 15 optik order, 16 line
            ' remarks, 17 claim reason codes, 18 enc_status, 19 disc_percent.
            .Columns = "td.charge_id, td.description, td.allowed_amt, ISNULL(td.paid_amt, 0) + "
            .Columns = .Columns & "ISNULL(td.adj_amt, 0), td.trans_status, td.rebill_ind, td.row_timestamp, "
            .Columns = .Columns & "td.practice_id, td.source_id, td.source_type, td.reason_codes_display_only, "
            .Columns = .Columns & "td.deduct_amt, td.system_charge_code, td.outsource_agency_id, td.optik_order_id, td.ln_lvl_remarks, td.clm_rsn_cd_display_only, pe.enc_status, td.disc_percent "
            ' The filter depends on the parent type, and single quotes are doubled before being
            ' embedded. For any other parent type, no Where clause is assigned here.
            If TypeOf Parent Is MITAREXTransaction Then
                .Where = "WHERE td.practice_id = '" & Replace(Parent.PracticeID & "", "'", "''") & "' " & " AND td.trans_id = '" & Replace(Parent.Id & "", "'", "''") & "'"
            ElseIf TypeOf Parent Is MITAREXCharge Then
                .Where = "WHERE td.practice_id = '" & Replace(Parent.PracticeID & "", "'", "''") & "' " & " AND td.charge_id = '" & Replace(Parent.Id & "", "'", "''") & "'"
            End If
            .OrderBy = " Order by td.source_id, td.source_type "
        End With
        With gcMisc
            ' aValues is indexed as (column, row), with both indexes starting at 1, as the loop
            ' below reads it. Only a processed result of -1 is treated as success.
            iResult = .Process(gcODBC.DBLoadArray(objTransType, aValues, iCount, iRowCount, Nothing))
        End With
        If iResult <> -1 Then GoTo LocalExit
        ' Above the account limit, the loop below raises one Incremented event per row with iTotal
        ' as the total. Otherwise iTotal stays 0 and no events are raised.
        If iRowCount > gcMisc.PaymentEntryAccountLimit Then
            mbGrandeAccount = True
            RaiseEvent GrandeAccountFound(iRowCount)
            RaiseEvent GrandeAccountLoopStarted(iRowCount, "Loading Transaction Details...")
            iTotal = iRowCount
        End If
        For iRow = 1 To iRowCount
            If mbGrandeAccount Then RaiseEvent GrandeAccountLoopIncremented(iRow, iTotal)
            ' The key joins the parent id and the charge id. For example, parent "T100" and charge
            ' "C7" give "T100,C7", which gives one detail per charge per parent.
            sCharge = aValues(1, iRow)
            sKey = Parent.Id & "," & sCharge
            objDetail = Add(sKey)
            With objDetail
                If TypeOf Parent Is MITAREXTransaction Then
                    .ParentTransaction = Parent
                End If
                .PracticeID = aValues(8, iRow)
                .Id = sKey
                .ChargeID = sCharge
                .KeyID = aValues(9, iRow)
                .KeyType = aValues(10, iRow)
                .SystemChargeCode = aValues(13, iRow)
                .Description = aValues(2, iRow)
                ' LoadingFromDB is True only while the two amounts are assigned, as Copy also
                ' does. An empty column leaves that amount at its current value.
                .LoadingFromDB = True
                If Len(aValues(3, iRow)) > 0 Then .AllowedAmount = aValues(3, iRow)
                If Len(aValues(4, iRow)) > 0 Then .DBAmount = aValues(4, iRow)
                .LoadingFromDB = False
                .DBStatus = aValues(5, iRow)
                .ReasonCodesDisplayOnly = aValues(11, iRow)
                .Deductible = aValues(12, iRow)
                ' Only "Y", in any case, sets Rebill.
                .Rebill = IIf(UCase(aValues(6, iRow)) = "Y", True, False)
                .TimeStamp = aValues(7, iRow)
                .OutsourceAgencyID = aValues(14, iRow)
                .OptikOrderId = aValues(15, iRow)
                .LnLvlRemarks = aValues(16, iRow)
                .ClmLvlRsnCdDispOnly = aValues(17, iRow)
                ' enc_status comes from a left join and can be empty. Any code not listed leaves
                ' EncStatus unchanged.
                Select Case aValues(18, iRow)
                    Case "A"
                        .EncStatus = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt
                    Case "U"
                        .EncStatus = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
                    Case "R"
                        .EncStatus = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled
                    Case "H"
                        .EncStatus = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory
                    Case "B"
                        .EncStatus = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled
                    Case "I"
                        .EncStatus = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                End Select
                ' For a String, the comparison with Nothing also fails for an empty value, so only
                ' a non-empty discount is assigned.
                If aValues(19, iRow) <> Nothing Then
                    .DiscPercent = aValues(19, iRow)
                End If
                ' The checkpoint is taken after all loaded fields are set and before reason codes
                ' are attached.
                .SetCheckPoint(Nothing)
                ' Each detail gets its own reason-code collection, loaded with one extra call per
                ' row.
                objReasonCodes = New MITAREXReasonCodes
                objReasonCodes.Parent = Parent
                objReasonCodes.Load(objDetail)
                .ReasonCodes = objReasonCodes
                objReasonCodes = Nothing
            End With
        Next iRow
        If mbGrandeAccount Then RaiseEvent GrandeAccountLoopFinished()
        ' Charges passed in by the caller take priority. Otherwise the grandparent's Charges are
        ' used, unless the grandparent is a batch.
        If Not objCharges Is Nothing Then
            AssociateCharges(objCharges)
        Else
            If Not Parent.Parent Is Nothing Then
                If Not TypeOf Parent.Parent Is MITAREXBatch Then
                    If Not Parent.Parent.Charges Is Nothing Then AssociateCharges(Parent.Parent.Charges)
                End If
            End If
        End If
        ' mbDirty is cleared because every Add in the loop set it.
        If mcolDetails.Count > 0 Then mobjCurrentDetail = mcolDetails.Item(0)
        mbDirty = False
        Load = True

' Both success and the error path end here, so ReRaiseError runs after every Load that gets past
' its declarations.
LocalExit:
        objTransType = Nothing
        objDetail = Nothing
        objReasonCodes = Nothing
        gcMisc.ReRaiseError()
        Exit Function

LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": " & " " & TypeName(Me) & ".Load"
        GoTo LocalExit
    End Function

    ''' <summary>
    ''' The cursor first moves forward through Next_. Short and Integer values are 0-based positions
    ''' and strings are keys. Any other type removes nothing but still returns True. An empty
    ''' collection also returns True and is marked dirty.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean

        On Error GoTo LocalError

        Dim iIndex As Short
        Dim iLCV As Short
        If mcolDetails.Count > 0 Then
            Current = Next_
            Select Case VarType(vValue)
                Case VariantType.Short, VariantType.Integer
                    iIndex = Me.Item(CShort(vValue)).Index
                    mcolDetails.Item(CShort(vValue)).Destroy()
                    mcolDetails.Remove(CShort(vValue))
                Case VariantType.String
                    iIndex = Me.Item(CStr(vValue)).Index
                    mcolDetails.Item(CStr(vValue)).Destroy()
                    mcolDetails.Remove(CStr(vValue))
            End Select
            ' Renumbers the items that followed the removed one. For example, removing the item
            ' with Index 3 from 5 items leaves Count 4, so the loop runs over positions 2 and 3
            ' and sets their Index to 3 and 4.
            If iIndex Then
                For iLCV = iIndex - 1 To Count - 1
                    Me.Item(iLCV).Index = iLCV + 1
                Next iLCV
            End If
        End If
        mbDirty = True
        Remove = True

LocalExit:
        gcMisc.ReRaiseError()
        Exit Function

LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": " & " " & TypeName(Me) & ".Remove"
        Remove = False
        GoTo LocalExit
    End Function

    Private Sub InstantiateObjects()
        mcolDetails = New ValueKeyCollection
    End Sub

    ''' <summary>
    ''' Returns a bit mask in which each constant is a single bit, so different failures combine and
    ''' a repeated failure adds nothing. Only dirty details are checked, and each of them needs a
    ''' ParentTransaction. An error reaches LocalExit before the result is assigned, so it returns
    ''' 0.
    ''' </summary>
    Public Function ValidateData() As Integer
        On Error GoTo LocalError

        Dim objDetail As MITAREXTransDetail
        Dim iErrorCode As Integer
        Dim iRow As Integer
        Dim iTotal As Integer


        If mbGrandeAccount Then
            iTotal = mcolDetails.Count
            RaiseEvent GrandeAccountLoopStarted(iTotal, "Validating Transaction Details...")
        End If
        For Each objDetail In mcolDetails
            If mbGrandeAccount Then
                iRow = iRow + 1
                RaiseEvent GrandeAccountLoopIncremented(iRow, iTotal)
            End If
            With objDetail
                If .Dirty("") Then
                    If String.IsNullOrEmpty(.Id) Then iErrorCode = iErrorCode Or 2097152
                    If String.IsNullOrEmpty(.PracticeID) Then iErrorCode = iErrorCode Or 2097152
                    If String.IsNullOrEmpty(.KeyID) Then iErrorCode = iErrorCode Or 2097152
                    If String.IsNullOrEmpty(.KeyType) Then iErrorCode = iErrorCode Or 2097152
                    ' For third-party payers, a status is required on every line except the system
                    ' charge codes UNAPPPAY and UNAPPADJ.
                    If .ParentTransaction.PayerType = TransactionPayerTypeConstants.mmTransPayerTypeThirdParty Then
                        If .SystemChargeCode <> "UNAPPPAY" And .SystemChargeCode <> "UNAPPADJ" Then
                            If .Status = 0 Or .Status = TransDetailStatusConstants.mmTransDetailStatusNullString Then iErrorCode = iErrorCode Or 16777216
                        End If
                    End If
                    ' TotalAdjustments is recomputed for every dirty detail. For example, a
                    ' transaction DBAmount of 25 with adjustments of 10 and 15 matches and sets no
                    ' bit, while an empty amount always sets it.
                    If .ParentTransaction.TransactionType = TransactionTypeConstants.mmTransTypeAdjustment Or .ParentTransaction.TransactionType = TransactionTypeConstants.mmTransTypeRefund Then
                        If Len(.ParentTransaction.DBAmount) > 0 Then
                            If .ParentTransaction.DBAmount <> TotalAdjustments Then iErrorCode = iErrorCode Or 4194304
                        Else
                            iErrorCode = iErrorCode Or 4194304
                        End If
                    End If
                    If .ParentTransaction.TransactionType = TransactionTypeConstants.mmTransTypePayment Then
                        If Len(.ParentTransaction.DBAmount) > 0 Then
                            If .ParentTransaction.DBAmount <> TotalPayments Then iErrorCode = iErrorCode Or 8388608
                        Else
                            iErrorCode = iErrorCode Or 8388608
                        End If
                    End If
                    ' Val reads a leading number, so "-5" sets the bit and a non-numeric value
                    ' reads as 0 and passes.
                    If Len(.Deductible) > 0 Then
                        If Val(.Deductible) < 0 Then iErrorCode = iErrorCode Or 32768
                    End If
                    ' A detail with DBStatus "D" requires the parent's Amount to be 0. An empty
                    ' Amount also sets the bit.
                    If .DBStatus = "D" Then
                        If Not String.IsNullOrEmpty(CStr(.ParentTransaction.Amount)) Then
                            If CDec(.ParentTransaction.Amount) <> 0 Then iErrorCode = iErrorCode Or 33554432
                        Else
                            iErrorCode = iErrorCode Or 33554432
                        End If
                    End If
                    If Not BizCheckChargeBalance(.ChargeID) Then iErrorCode = iErrorCode Or 134217728
                End If
            End With
        Next objDetail
        objDetail = Nothing
        If mbGrandeAccount Then RaiseEvent GrandeAccountLoopFinished()
        ValidateData = iErrorCode

LocalExit:
        objDetail = Nothing
        gcMisc.ReRaiseError()
        Exit Function

LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "ValidateData")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": " & " " & TypeName(Me) & ".ValidateData"
        GoTo LocalExit
    End Function

    ''' <summary>
    ''' Passing True skips the rollback entirely. Otherwise each detail's own UndoChanges runs.
    ''' </summary>
    Public Sub UndoChanges(Optional ByVal bDetailExempt As Boolean = False)
        On Error GoTo LocalError

        Dim objDetail As MITAREXTransDetail

        If bDetailExempt Then Exit Sub

        If mcolDetails Is Nothing Then Exit Sub
        For Each objDetail In mcolDetails
            objDetail.UndoChanges()
        Next objDetail
        objDetail = Nothing

LocalExit:
        objDetail = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

LocalError:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "UndoChanges")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": " & " " & TypeName(Me) & ".UndoChanges"
        GoTo LocalExit
    End Sub

    ''' <summary>
    ''' Copies parent links and identifying fields from Source to Target, and copies the amounts
    ''' only when bSystemInfoOnly is False. Id, DBStatus, Deductible and TimeStamp are not copied,
    ''' so the target keeps its own key.
    ''' </summary>
    Public Sub Copy(ByVal Source As MITAREXTransDetail, ByVal Target As MITAREXTransDetail, Optional ByVal bSystemInfoOnly As Boolean = False)
        On Error GoTo LocalError

        Dim objReasonCodeS As MITAREXReasonCode
        Dim objReasonCodeT As MITAREXReasonCode

        If Source Is Nothing Or Target Is Nothing Then
            GoTo LocalExit
        End If
        Target.ParentCharge = Source.ParentCharge
        Target.ParentTransaction = Source.ParentTransaction
        Target.NewDetail = Source.NewDetail
        If Not bSystemInfoOnly Then
            With Target
                .LoadingFromDB = True
                .AllowedAmount = Source.AllowedAmount
                .DBAmount = Source.DBAmount
                .LoadingFromDB = False
                .AllowedPercent = Source.AllowedPercent
            End With
        End If
        With Target
            .ChargeID = Source.ChargeID
            .SystemChargeCode = Source.SystemChargeCode
            .Description = Source.Description
            .KeyID = Source.KeyID
            .KeyType = Source.KeyType
            .PracticeID = Source.PracticeID
            .ReasonCodesDisplayOnly = Source.ReasonCodesDisplayOnly
            .Rebill = Source.Rebill
            .Status = Source.Status
            .OutsourceAgencyID = Source.OutsourceAgencyID
            .PendingApprovalExist = Source.PendingApprovalExist
        End With
        ' Outside grande-account mode, the target's reason codes are replaced. In grande-account
        ' mode, the source's codes are appended to the ones already there. Each copied code gets
        ' TransID set to the target's DBID.
        If Not mbGrandeAccount Then Target.ReasonCodes.Clear()
        For Each objReasonCodeS In Source.ReasonCodes
            objReasonCodeT = Target.ReasonCodes.Add("", Nothing)
            Target.ReasonCodes.Copy(objReasonCodeS, objReasonCodeT)
            objReasonCodeT.TransID = Target.DBID
        Next objReasonCodeS
        objReasonCodeS = Nothing

LocalExit:
        objReasonCodeS = Nothing
        objReasonCodeT = Nothing
        gcMisc.ReRaiseError()
        Exit Sub

LocalError:
        ' Error 380 resumes at the next statement, so a failed assignment skips only that one
        ' field. Any other error abandons the rest of the copy.
        If Err.Number = 380 Then
            Resume Next
        End If
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Copy")
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ": " & " " & TypeName(Me) & ".Copy"
        Resume LocalExit
    End Sub

    ''' <summary>
    ''' For each detail, this finds the charge with the detail's ChargeID and then finds or adds a
    ''' detail under the same Id in that charge's TransactionDetails. It links the source to the
    ''' charge and copies the source into that detail. Details whose charge is not found are left
    ''' unlinked.
    ''' </summary>
    Public Sub AssociateCharges(ByVal objCharges As MITAREXCharges)
        Dim objCharge As MITAREXCharge
        Dim objDetailS As MITAREXTransDetail
        Dim objDetailT As MITAREXTransDetail

        For Each objDetailS In mcolDetails
            objCharge = objCharges.Item(objDetailS.ChargeID)
            If Not objCharge Is Nothing Then
                objDetailT = objCharge.TransactionDetails.Item(objDetailS.Id)
                If objDetailT Is Nothing Then
                    objDetailT = objCharge.TransactionDetails.Add(objDetailS.Id, Nothing)
                End If
                objDetailS.ParentCharge = objCharge
                Copy(objDetailS, objDetailT)
            End If
        Next objDetailS

        objDetailS = Nothing
        objDetailT = Nothing
        objCharge = Nothing
    End Sub

    ''' <summary>
    ''' Builds a zero-padded string SortKey for each detail so that text order follows number order.
    ''' For example, encounter 42 and charge Index 3 give "000000000042003". Details without a
    ''' charge or a charge parent keep their old SortKey. Every detail with a charge needs a
    ''' ParentTransaction.
    ''' </summary>
    Public Sub Sort()

        Dim r As Collection
        Dim objCharge As MITAREXCharge
        Dim objDetail As MITAREXTransDetail
        Dim objTransaction As MITAREXTransaction

        If mcolDetails.Count < 2 Then Exit Sub
        r = New Collection
        For Each objDetail In mcolDetails
            objCharge = objDetail.ParentCharge
            objTransaction = objDetail.ParentTransaction
            If Not objCharge Is Nothing Then
                If Not objCharge.Parent Is Nothing Then
                    If objTransaction.SpreadMethod = TransactionSpreadMethodConstants.mmTransSpreadMethodFIFOPRD Then
                        If TypeOf objCharge.Parent Is MITAREXEncounter Then
                            If Not String.IsNullOrEmpty(CStr(objCharge.Parent.PatientResponsibilityDate)) Then
                                objDetail.SortKey = VB6.Format(objCharge.Parent.PatientResponsibilityDate, "00000000000#") & Format(objCharge.Index, "00#")
                            Else
                                objDetail.SortKey = Format(objCharge.Parent.EncounterNbr, "9999999900#") & Format(objCharge.Index, "00#")
                            End If
                        Else
                            objDetail.SortKey = VB6.Format(objCharge.Parent.InvoiceNbr, "99999999999#") & VB6.Format(objCharge.Index, "00#")
                        End If
                    Else
                        If TypeOf objCharge.Parent Is MITAREXEncounter Then
                            objDetail.SortKey = VB6.Format(objCharge.Parent.EncounterNbr, "00000000000#") & VB6.Format(objCharge.Index, "00#")
                        Else
                            objDetail.SortKey = VB6.Format(objCharge.Parent.InvoiceNbr, "00000000000#") & VB6.Format(objCharge.Index, "00#")
                        End If
                    End If
                End If
            End If
            ' The temporary Collection is 1-based and keyed by Id, because Quicksort addresses it
            ' by position and the reinsert uses Id as the key.
            r.Add(objDetail, objDetail.Id)
        Next

        For Each objDetail In r
            mcolDetails.Remove(objDetail.Id)
        Next

        ' Every detail is removed from mcolDetails before sorting and added back in sorted order
        ' afterwards. Index values are not renumbered.
        Quicksort(r, 1, r.Count)

        If r.Count > 0 Then
            For Each objDetail In r
                mcolDetails.Add(objDetail, objDetail.Id)
            Next
        End If
        objTransaction = Nothing
        objDetail = Nothing
        objCharge = Nothing
    End Sub

    ''' <summary>
    ''' Sorts positions iMin to iMax of the 1-based Collection in place by SortKey around a random
    ''' pivot. A Collection has no swap, so writing a position means Remove followed by Add before
    ''' that position, or after the last item when the position was the end. One stale copy always
    ''' acts as the hole, which keeps the count constant.
    ''' </summary>
    Private Sub Quicksort(ByVal colDetails As Collection, ByVal iMin As Short, ByVal iMax As Short)

        Dim i As Short
        Dim j As Short
        Dim objPivot As MITAREXTransDetail
        Dim objSwap As MITAREXTransDetail


        If colDetails Is Nothing Then Exit Sub
        If iMax <= iMin Then Exit Sub
        ' Picks a random position from iMin to iMax inclusive. For example, with iMin 1 and iMax
        ' 4, Int(4 * Rnd + 1) gives 1 to 4.
        i = Int(((iMax - iMin) + 1) * Rnd() + iMin)

        objPivot = colDetails.Item(i)

        If objPivot Is Nothing Then Exit Sub

        ' The pivot's slot is overwritten with the item at iMin, which leaves position iMin as the
        ' hole that the first right-side scan fills.
        objSwap = colDetails.Item(iMin)

        colDetails.Remove(i)
        ' After Remove, a position one past the new Count was the last slot, so the item is
        ' appended after Count. For example, with 5 items and i = 5, Count drops to 4 and the item
        ' goes back to position 5.
        If i > colDetails.Count Then
            colDetails.Add(objSwap, , , colDetails.Count)
        Else
            colDetails.Add(objSwap, , i)
        End If

        j = iMin
        i = iMax

        Do
            objSwap = colDetails.Item(i)
            ' Scans left from the right end for a key below the pivot. Keys equal to the pivot
            ' stay on the right.
            While objSwap.SortKey >= objPivot.SortKey
                i = i - 1
                If i <= j Then Exit While
                objSwap = colDetails.Item(i)
            End While
            ' When the scans meet, the pivot fills hole j and the partition is finished.
            If i <= j Then
                colDetails.Remove(j)
                colDetails.Add(objPivot, , j)
                Exit Do
            Else
                colDetails.Remove(j)
                colDetails.Add(objSwap, , j)
            End If

            j = j + 1
            objSwap = colDetails.Item(j)
            ' Scans right for a key at or above the pivot, which then moves into hole i.
            While objSwap.SortKey < objPivot.SortKey
                j = j + 1
                If j >= i Then Exit While
                objSwap = colDetails.Item(j)
            End While

            If j >= i Then
                j = i
                colDetails.Remove(i)
                If i > colDetails.Count Then
                    colDetails.Add(objPivot, , , colDetails.Count)
                Else
                    colDetails.Add(objPivot, , i)
                End If
                Exit Do
            Else
                colDetails.Remove(i)
                If i > colDetails.Count Then
                    colDetails.Add(objSwap, , , colDetails.Count)
                Else
                    colDetails.Add(objSwap, , i)
                End If
            End If
        Loop

        ' The pivot now sits at j, and each side is sorted recursively. A range of one item or
        ' less returns immediately.
        Quicksort(colDetails, iMin, j - 1)
        Quicksort(colDetails, j + 1, iMax)
        objSwap = Nothing
        objPivot = Nothing

    End Sub
    ''' <summary>
    ''' Builds a quoted, comma-separated SQL list of charge ids for details without a system charge
    ''' code. For example, C1 and C2 give "('C1','C2')". With no such details it returns an empty
    ''' string. Duplicate charge ids are repeated, and single quotes are doubled.
    ''' </summary>
    Public Function ChargeFilter() As String

        Dim sFilter As String
        Dim bFirst As Boolean
        Dim objDetail As MITAREXTransDetail

        sFilter = "("
        bFirst = True
        For Each objDetail In mcolDetails
            If Len(objDetail.SystemChargeCode) = 0 Then
                If Not bFirst Then
                    sFilter = sFilter & ",'" & Replace(objDetail.ChargeID, "'", "''") & "'"
                Else
                    sFilter = sFilter & "'" & Replace(objDetail.ChargeID, "'", "''") & "'"
                    bFirst = False
                End If
            End If
        Next objDetail
        If Len(sFilter) > 1 Then
            sFilter = sFilter & ")"
        Else
            sFilter = String.Empty
        End If
        ChargeFilter = sFilter
        objDetail = Nothing
    End Function

End Class
