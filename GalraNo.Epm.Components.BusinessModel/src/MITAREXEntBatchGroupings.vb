''' <summary>
''' Ordered collection of MITAREXEntBatchGrouping objects keyed by "date,number", with a Current
''' cursor that First, Previous, Next_ and Last move as a side effect of being read.
''' </summary>
Public Class MITAREXEntBatchGroupings
    Implements System.Collections.IEnumerable
    ''' <summary>
    ''' Created on demand by InstantiateObjects and set to Nothing by Destroy. Count, First,
    ''' Previous, Next_ and Last treat a missing collection as empty, while Add, Remove and
    ''' GetEnumerator expect it to exist, so Load or Clear must run after Destroy. Positions used
    ''' against it are zero-based, whereas each stored grouping's Index holds its one-based position
    ''' as text.
    ''' </summary>
    Private mcolEntBatchGroupings As Collections.ValueKeyCollection 'holds Enterprise Batch Grouping objects
    ''' <summary>
    ''' Cursor moved by First, Previous, Next_ and Last; Previous and Next_ find the neighbour from
    ''' its Index, so it must point at an item whose Index matches its position.
    ''' </summary>
    Private mobjCurrent As MITAREXEntBatchGrouping
    ''' <summary>
    ''' Reused by every Load, which overwrites Trans, Table, Columns and Where before handing it to
    ''' gcODBC.DBLoadArray.
    ''' </summary>
    Private mcTrans As New Odbc.MITAREXTransType
    Private macTransTS() As Odbc.MITAREXTransTSType
    Private miNumCols As Short
    ''' <summary>
    ''' Filled by DBLoadArray; Load reads masSQLData(column, row) with both counted from 1, for rows
    ''' 1 through mlNumRows.
    ''' </summary>
    Private mlNumRows As Integer
    Private masSQLData(,) As String
    ''' <summary>
    ''' Load treats only -1 from gcMisc.Process as success.
    ''' </summary>
    Private miRC As Short

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolEntBatchGroupings.GetEnumerator
    End Function

    Public ReadOnly Property Count() As Short
        Get
            If Not mcolEntBatchGroupings Is Nothing Then Count = mcolEntBatchGroupings.Count
        End Get
    End Property

    ''' <summary>
    ''' A Short or Integer key selects by zero-based position, and any other key is turned into text
    ''' and used as a "date,number" key. A missing key, a bad position or a missing collection gives
    ''' Nothing instead of an error.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As MITAREXEntBatchGrouping
        Get
            On Error GoTo ErrHandler
            If VarType(vKey) = VariantType.Short Then
                Item = mcolEntBatchGroupings(CShort(vKey))
            ElseIf VarType(vKey) = VariantType.Integer Then
                Item = mcolEntBatchGroupings(CInt(vKey))
            Else
                Item = mcolEntBatchGroupings(CStr(vKey))
            End If
            Exit Property
ErrHandler:
            Item = Nothing
        End Get
        Set(ByVal Value As MITAREXEntBatchGrouping)
            ' Any failure while storing is swallowed and nothing changes.
            On Error GoTo ErrHandler
            If VarType(vKey) = VariantType.Short Then
                mcolEntBatchGroupings(CShort(vKey)) = Value
            ElseIf VarType(vKey) = VariantType.Integer Then
                mcolEntBatchGroupings(CInt(vKey)) = Value
            Else
                mcolEntBatchGroupings(CStr(vKey)) = Value
            End If
            Exit Property
ErrHandler:
        End Set
    End Property

    Public ReadOnly Property EnterpriseID() As String
        Get
            'UPGRADE_WARNING: Couldn't resolve default property of object modPass.gcMisc.EnterpriseID. Click for more: 'ms-help://MS.VSCC.v95/dv_commoner/local/redirect.htm?keyword="6A50421D-15FE-4896-8A1B-2EC21E9037B2"'
            EnterpriseID = gcMisc.EnterpriseID
        End Get
    End Property

    ''' <summary>
    ''' Set accepts any object without checking that it belongs to this collection; Previous and
    ''' Next_ then rely on its Index.
    ''' </summary>
    Public Property Current() As MITAREXEntBatchGrouping
        Get
            Current = mobjCurrent
        End Get
        Set(ByVal Value As MITAREXEntBatchGrouping)
            mobjCurrent = Value
        End Set
    End Property

    ''' <summary>
    ''' Reading this property also moves Current to position 0.
    ''' </summary>
    Public ReadOnly Property First() As MITAREXEntBatchGrouping
        Get
            'returns first object in the collection
            If Not mcolEntBatchGroupings Is Nothing Then
                If Count > 0 Then
                    First = mcolEntBatchGroupings.Item(0)
                    Current = mcolEntBatchGroupings.Item(0)
                Else
                    First = Nothing
                End If
            Else
                First = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Current.Index is one-based, so position Index - 2 is the item before it; Index "3" yields
    ''' position 1, whose Index is "2". At Index 1 it returns Nothing and leaves Current in place,
    ''' and with no Current it starts at First.
    ''' </summary>
    Public ReadOnly Property Previous() As MITAREXEntBatchGrouping
        Get
            'returns the previous object in the collection
            If Not mcolEntBatchGroupings Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If CInt(Current.Index) > 1 Then
                            Previous = mcolEntBatchGroupings.Item(CInt(Current.Index) - 2)
                            Current = mcolEntBatchGroupings.Item(CInt(Current.Index) - 2)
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
    ''' Position Current.Index is the item after Current; Index "2" in a three-item collection
    ''' yields position 2, whose Index is "3". When Index equals Count it returns Nothing and
    ''' Current stays put, and with no Current it starts at First.
    ''' </summary>
    Public ReadOnly Property Next_() As MITAREXEntBatchGrouping
        Get
            'returns the next object in the collection
            If Not mcolEntBatchGroupings Is Nothing Then
                If Count > 0 Then
                    If Not Current Is Nothing Then
                        If CInt(Current.Index) < Count Then
                            Next_ = mcolEntBatchGroupings.Item(CInt(Current.Index))
                            Current = mcolEntBatchGroupings.Item(CInt(Current.Index))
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
    ''' Reading this property also moves Current to position Count - 1.
    ''' </summary>
    Public ReadOnly Property Last() As MITAREXEntBatchGrouping
        Get
            'returns the last object in the collection
            If Not mcolEntBatchGroupings Is Nothing Then
                If Count > 0 Then
                    Last = mcolEntBatchGroupings.Item(Count - 1)
                    Current = mcolEntBatchGroupings.Item(Count - 1)
                Else
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The new grouping's Index is set to the new Count, its one-based position, e.g. "4" when it
    ''' becomes the fourth item. An empty sKey stores it without a key, so only its position reaches
    ''' it.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXEntBatchGrouping
        On Error GoTo ErrHandler

        Dim objNew As MITAREXEntBatchGrouping

        objNew = New MITAREXEntBatchGrouping
        If Len(sKey) > 0 Then
            mcolEntBatchGroupings.Add(objNew, sKey)
        Else
            mcolEntBatchGroupings.Add(objNew, Nothing)
        End If

        'set the properties passed into the method
        objNew.Index = CStr(Count)
        Add = objNew

Proc_Exit:
        objNew = Nothing
        gcMisc.ReRaiseError()
        Exit Function

ErrHandler:
        ' Error 457 is handled as a duplicate key: the grouping already stored under sKey is
        ' returned instead of a new one, which lets Load refresh an existing entry.
        If Err.Number = 457 Then
            objNew = mcolEntBatchGroupings(sKey)
            Add = objNew
            Resume Proc_Exit
        End If

        ' Any other error is reported and the caller gets Nothing.
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        Add = Nothing
        GoTo Proc_Exit
    End Function

    ''' <summary>
    ''' Leaves an existing collection untouched, so Load adds to what is already held instead of
    ''' replacing it.
    ''' </summary>
    Private Sub InstantiateObjects()

        If mcolEntBatchGroupings Is Nothing Then
            mcolEntBatchGroupings = New Collections.ValueKeyCollection
        End If

    End Sub

    ''' <summary>
    ''' Leaves an empty, usable collection with no Current.
    ''' </summary>
    Public Sub Clear()
        'remove all members
        Destroy()
        'recreate the members collection
        InstantiateObjects()
    End Sub

    ''' <summary>
    ''' Each grouping's own Destroy runs before the collection is dropped.
    ''' </summary>
    Public Sub Destroy()
        Dim objEntBatchGrouping As MITAREXEntBatchGrouping

        mobjCurrent = Nothing

        If Not mcolEntBatchGroupings Is Nothing Then
            For Each objEntBatchGrouping In mcolEntBatchGroupings
                objEntBatchGrouping.Destroy()
                objEntBatchGrouping = Nothing
            Next objEntBatchGrouping
        End If
        mcolEntBatchGroupings = Nothing

    End Sub

    ''' <summary>
    ''' Builds one query over enterprise groupings joined to their batch groups and batches, then
    ''' adds or refreshes one grouping per result row. Returns True only when at least one row was
    ''' loaded; a failed query, no rows or an error all return False.
    ''' </summary>
    Public Function Load(ByVal batchGroupingDate As String, ByVal batchGroupingNbr As String, ByVal bLoadBatchGroups As Boolean, ByVal bLoadMemberBatchList As Boolean, ByVal bSecuredToUser As Boolean) As Boolean
        Dim objEntBatchGrouping As MITAREXEntBatchGrouping = Nothing
        Dim alMemberPractices() As String
        Dim lCounter As Integer
        Dim objParent As MITAREXBatchGroup
        Dim sBatchGroupingDate, sBatchGroupingNbr As String
        Dim sBatchGroupingIndex As String

        'BUILD ENTERPRISE BATCH GROUPING OBJECT
        InstantiateObjects()

        On Error GoTo ErrHandler

        masSQLData = Nothing

        'Format SELECT statement
        With mcTrans
            .Trans = "SELECT"
            .Table = "enterprise_batch_groupings ent LEFT JOIN batch_groups bg ON bg.enterprise_id = ent.enterprise_id AND bg.ent_batch_nbr = ent.ent_batch_nbr AND bg.ent_batch_date = ent.ent_batch_date "
            .Table = .Table & "LEFT JOIN batches bt ON bt.ent_batch_nbr = bg.ent_batch_nbr AND bt.ent_batch_date = bg.ent_batch_date AND bt.practice_id = bg.practice_id AND bt.batch_group_date = bg.batch_group_date AND bt.batch_group_nbr = bg.batch_group_nbr "
            ' Result columns in order: 1 date, 2 number, 3 description, 4 tracking, 5 default
            ' date, 6 adjudication date, 7 BBP flag, 8 timestamp, 9 owner flag, 10 creator, 11
            ' batch group count, and 12 only when bSecuredToUser adds it below.
            .Columns = "ent.ent_batch_date, ent.ent_batch_nbr, ent.description, ent.def_tracking_desc, ent.def_tran_date, ent.def_adjudication_date, ent.bbp_post_ind, ent.row_timestamp, ent.ent_batch_owner_ind, ent.created_by, count(bg.practice_id) "
            If bSecuredToUser Then
                ' bt2 matches only batches owned by gcMisc.User, so column 12 counts that user's
                ' batches in each grouping.
                .Table = .Table & " LEFT JOIN batches bt2 ON bt2.ent_batch_nbr = bg.ent_batch_nbr AND bt2.ent_batch_date = bg.ent_batch_date AND bt2.practice_id = bg.practice_id AND bt2.batch_group_date = bg.batch_group_date AND bt2.batch_group_nbr = bg.batch_group_nbr AND bt2.batch_owner = " & gcMisc.User
                .Columns = .Columns & ", count(bt2.batch_owner) "
            End If
            .Where = "WHERE ent.enterprise_id = '" & gcMisc.EnterpriseID & "' and ent.batch_status is null"
            ' Both values must be non-blank to narrow to one grouping; if either is blank or
            ' Nothing, every open grouping of the enterprise is loaded.
            If Len(Trim(batchGroupingDate)) > 0 And Len(Trim(batchGroupingNbr)) > 0 Then
                .Where = .Where & " AND ent.ent_batch_date = '" & Replace(batchGroupingDate, "'", "''") & "'" & " AND ent.ent_batch_nbr = '" & Replace(batchGroupingNbr, "'", "''") & "'"
            End If
            ' Unmatched LEFT JOIN rows carry a null status, so groupings without batch groups or
            ' batches still pass this filter.
            .Where = .Where & " AND (bt.batch_status = '' OR bt.batch_status is null OR bt.batch_status = '01' OR bt.batch_status = '02') AND (bg.batch_status = '' OR bg.batch_status is null OR bg.batch_status = '01' OR bg.batch_status = '02') "
            ' The GROUP BY travels in the Where text, which makes the counts in columns 11 and 12
            ' per grouping.
            .Where = .Where & "GROUP BY ent.ent_batch_date, ent.ent_batch_nbr, ent.description, ent.def_tracking_desc, ent.def_tran_date, ent.def_adjudication_date, ent.bbp_post_ind, ent.row_timestamp, ent.ent_batch_owner_ind, ent.created_by "
            .FormatCol(5) = Odbc.TransTypeFormat.eClientDate
            .FormatCol(6) = Odbc.TransTypeFormat.eClientDate
        End With

        'load an array of all objects
        miRC = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, masSQLData, miNumCols, mlNumRows, Nothing))

        ' A return code other than -1 falls through with Load still False and nothing added.
        If miRC <> -1 Then
        ElseIf mlNumRows = 0 Then
            'no records meet the where clause (where clause is determined by the argument)
            GoTo Proc_Exit
        Else
            For lCounter = 1 To mlNumRows
                sBatchGroupingDate = masSQLData(1, lCounter)
                sBatchGroupingNbr = masSQLData(2, lCounter)
                ' The key joins the raw date text and the number with a comma and is also stored
                ' as Id, so Item(.Id) finds the grouping again.
                sBatchGroupingIndex = sBatchGroupingDate & "," & sBatchGroupingNbr
                ' If the key already exists, Add returns the stored grouping and the fields below
                ' overwrite it.
                objEntBatchGrouping = Add(sBatchGroupingIndex)
                With objEntBatchGrouping
                    .Id = sBatchGroupingIndex
                    .EnterpriseID = gcMisc.EnterpriseID
                    ' The shown date is reformatted, while SEntBatchGroupingDate below keeps the
                    ' raw text used in the key.
                    .EntBatchGrpDate = gcODBC.DBFormat(sBatchGroupingDate, Odbc.TransTypeFormat.eClientDate, True)
                    .EntBatchGrpNbr = masSQLData(2, lCounter)
                    .Description = masSQLData(3, lCounter)
                    .DefaultTracking = masSQLData(4, lCounter)
                    ' Empty date columns leave DefaultDate and AdjudicationDate unset.
                    If Len(masSQLData(5, lCounter)) > 0 Then
                        .DefaultDate = CDate(masSQLData(5, lCounter))
                    End If
                    If Len(masSQLData(6, lCounter)) > 0 Then
                        .AdjudicationDate = CDate(Format(Left(masSQLData(6, lCounter), 19), "mm/dd/yyyy hh:mm:ss"))
                    End If
                    ' Only "Y" gives True; any other value, empty included, gives False.
                    .BBP = CBool(IIf(masSQLData(7, lCounter) = "Y", True, False))
                    If Len(masSQLData(8, lCounter)) > 0 Then
                        .TimeStamp = masSQLData(8, lCounter)
                    End If
                    .BatchOwner = CBool(IIf(masSQLData(9, lCounter) = "Y", True, False))
                    If bSecuredToUser Then
                        ' Column 12 exists only in the secured query; any positive count of the
                        ' user's batches sets the flag.
                        .MemberBatchesSecuredToUser = IIf(System.Int32.Parse(masSQLData(12, lCounter)) > 0, True, False)
                    Else
                        .MemberBatchesSecuredToUser = False
                    End If
                    .CreatedBy = masSQLData(10, lCounter)
                    .SEntBatchGroupingDate = sBatchGroupingDate
                    If bLoadBatchGroups = True Then
                        .BatchGroups.Load(sBatchGroupingDate)
                    End If
                    ' The member batch list is loaded only when batch groups were not.
                    If bLoadMemberBatchList = True And bLoadBatchGroups = False Then
                        .LoadMemberBatchList()
                    End If
                    ' A non-empty MemberPractices wins: "A,B,C" splits into three entries, UBound
                    ' 2, so BatchCount is 3; otherwise the batch group count from column 11 is
                    ' used.
                    If Len(.MemberPractices) > 0 Then
                        alMemberPractices = Split(.MemberPractices, ",")
                        .BatchCount = UBound(alMemberPractices) + 1
                    Else
                        .BatchCount = System.Int32.Parse(masSQLData(11, lCounter))
                    End If
                End With
            Next lCounter

            Load = True 'keep setting the return value to True each time through a valid loop

        End If

' Shared exit for success, no rows and errors; the result grid is released each time.
Proc_Exit:
        masSQLData = Nothing
        gcMisc.ReRaiseError()
        objEntBatchGrouping = Nothing
        objParent = Nothing
        gcMisc.ReRaiseError()
        Exit Function

' The error is reported and appended to gsErrorMessage, and Load returns False.
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        gsErrorMessage = gsErrorMessage & System.Environment.NewLine & Err.Description & ":  " & TypeName(Me) & ".Load"
        GoTo Proc_Exit

    End Function

    ''' <summary>
    ''' Loads batch groups, which suppresses the member batch list, and skips the per-user count;
    ''' omitted arguments load every open grouping.
    ''' </summary>
    Public Function Load(Optional ByVal sBatchGroupingDate As String = Nothing, Optional ByVal sBatchGroupingNbr As String = Nothing) As Boolean
        Return Load(sBatchGroupingDate, sBatchGroupingNbr, True, True, False)
    End Function

    Public Function Load(ByVal batchGroupingDate As String, ByVal batchGroupingNbr As String, ByVal loadBatchGroups As Boolean, ByVal loadMemberBatchList As Boolean) As Boolean
        Return Load(batchGroupingDate, batchGroupingNbr, loadBatchGroups, loadMemberBatchList, False)
    End Function

    ''' <summary>
    ''' A Short selects by zero-based position and a String by key; any other type removes nothing
    ''' yet still returns True.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean
        Dim i As Short
        Dim lItemIndex As Short

        On Error GoTo ErrHandler

        ' An empty collection removes nothing and returns True. If the item to remove is Current,
        ' Current moves to Next_, which is Nothing when the removed item was last.
        If mcolEntBatchGroupings.Count > 0 Then

            'Move Current Off The Object Before Removing It From Collection
            If Current Is Item(vValue) Then Current = Next_

            If VarType(vValue) = VariantType.Short Then
                ' Keeps the removed item's one-based Index for the renumbering below.
                lItemIndex = CShort(Item(CShort(vValue)).Index)
                'Clean Up Batch Grouping Object Before Removing From Collection
                mcolEntBatchGroupings.Item(CShort(vValue)).Destroy()
                mcolEntBatchGroupings.Remove(CShort(vValue))
            ElseIf VarType(vValue) = VariantType.String Then
                lItemIndex = CShort(Item(CStr(vValue)).Index)
                'Clean Up Batch Grouping Object Before Removing From Collection
                mcolEntBatchGroupings.Item(CStr(vValue)).Destroy()
                mcolEntBatchGroupings.Remove(CStr(vValue))
            End If

            ' Later items shift down one position, so their Index is rewritten: removing Index "2"
            ' from three items leaves Count 2, and the loop runs once with i = 1, changing that
            ' item's Index from "3" to "2".
            If lItemIndex Then
                For i = lItemIndex - 1 To Count - 1 Step 1
                    Item(i).Index = CStr(i + 1)
                Next i
            End If
        End If

        Remove = True

Proc_Exit:
        gcMisc.ReRaiseError()
        Exit Function

' Errors are reported, appended to gsErrorMessage and make Remove return False.
ErrHandler:
        gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        gsErrorMessage = gsErrorMessage & System.Environment.NewLine & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False
        Resume Proc_Exit

    End Function
End Class
