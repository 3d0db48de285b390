' Holds the encounters of one patient or one guarantor account, loaded from patient_encounter, and
' keeps a movable cursor over them. Load builds a SELECT through MITAREXTransType from the filter
' properties (status letters, budget, billable, explicit encounter IDs). It reads the rows into a
' string array through gcODBC and turns each row into a MITAREXEncounter, keyed by encounter ID,
' with an account and a guarantor. Current, First, Next_, Previous and Last share the mobjCurrent
' cursor and move by each encounter's Index property, while Item, Add and Remove work by position
' or by key. Load queries only once until Clear resets the loaded flag, and Destroy leaves the
' collection Nothing until Clear or the constructor creates a new one.
#Region "Imports Block"
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports System.Runtime.InteropServices
Imports GalraNo.Epm.Collections

Imports ValusCol = GalraNo.Epm.Collections.ValueKeyCollection

#End Region

#Region "MITAREXEncounters Object"
Public Class MITAREXEncounters
    Implements IEnumerable

    ''' <summary>
    ''' The status filter and the budget filter are applied only when Load builds its WHERE clause.
    ''' Changing them after a load has no effect until Clear is called and Load runs again.
    ''' </summary>
    Private menumFilter As MITAREXBusinessEnums.EncounterFilterConstants, menumBudgetFilter As MITAREXBusinessEnums.EncounterBudgetFilterConstants
    ''' <summary>
    ''' Set by a successful Load and reset by Clear. While it is True, Load returns True at once
    ''' without querying.
    ''' </summary>
    Private mbLoaded As Boolean
    Private mbDestroy As Boolean
    ''' <summary>
    ''' When True, Load restricts the query to encounters with billable_ind = 'Y', the same as when
    ''' the source application is charge entry.
    ''' </summary>
    Private mbBillableEncs As Boolean
    ''' <summary>
    ''' The cursor shared by Current, Next_, Previous, Last and Remove. Nothing means "not
    ''' positioned", and Current then reports First.
    ''' </summary>
    Private mobjCurrent As MITAREXEncounter
    ''' <summary>
    ''' Handed to every encounter created by Add or Load. Load replaces it with the patient or
    ''' account it was given, and Destroy and Clear reset it to Nothing.
    ''' </summary>
    Private mobjParent As Object
    ''' <summary>
    ''' Holds the encounters in query order. It is Nothing after Destroy, which is why most members
    ''' test it before use.
    ''' </summary>
    Private mcolEncounters As ValusCol
    Public _gbSourceApplication As String = Nothing

#Region "Encounters Properties"
    ''' <summary>
    ''' Reads the collection directly, so it fails if the collection is Nothing after Destroy.
    ''' Count2 returns 0 in that case instead.
    ''' </summary>
    Public ReadOnly Property Count() As Short
        Get
            Count = mcolEncounters.Count
        End Get
    End Property
    Public ReadOnly Property Count2() As Integer
        Get
            If mcolEncounters Is Nothing = False Then
                Count2 = mcolEncounters.Count
            End If
        End Get
    End Property
    Public Property Current() As MITAREXEncounter
        Get
            ' With no cursor set, the getter returns First but does not store it. mobjCurrent
            ' therefore stays Nothing until a navigation member or the setter assigns it.
            If mobjCurrent Is Nothing Then
                If Count2 > 0 Then
                    Current = Me.First
                Else
                    Current = Nothing
                End If
            Else
                Current = mobjCurrent
            End If
        End Get
        Set(ByVal Value As MITAREXEncounter)
            mobjCurrent = Value
        End Set
    End Property
    ''' <summary>
    ''' Turns the status filter into a quoted, comma-separated list for an SQL IN clause. Each flag
    ''' that is set adds one letter: B, U, R, A or H. For example, with only the Unbilled flag the
    ''' result is 'U'.
    ''' </summary>
    Public ReadOnly Property DBFilter() As String
        Get
            DBFilter = ""
            ' The None filter yields Nothing, and Load then adds no enc_status condition at all.
            If menumFilter = MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterNone Then
                DBFilter = Nothing
            Else
                If (menumFilter And MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterBilled) Then
                    DBFilter = "'B'"
                End If
                If (menumFilter And MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterUnbilled) Then
                    ' A separator is added only when an earlier letter is already present, so the
                    ' list never starts with a comma.
                    DBFilter = IIf(Len(DBFilter) > 0, DBFilter & ", 'U'", "'U'")
                End If
                If (menumFilter And MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterRebilled) Then
                    DBFilter = IIf(Len(DBFilter) > 0, DBFilter & ", 'R'", "'R'")
                End If
                If (menumFilter And MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterBadDebt) Then
                    DBFilter = IIf(Len(DBFilter) > 0, DBFilter & ", 'A'", "'A'")
                End If
                If (menumFilter And MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterHistory) Then
                    DBFilter = IIf(Len(DBFilter) > 0, DBFilter & ", 'H'", "'H'")
                End If
            End If
        End Get
    End Property
    Public Property Filter_Renamed() As MITAREXBusinessEnums.EncounterFilterConstants
        Get
            Filter_Renamed = menumFilter
        End Get
        Set(ByVal Value As MITAREXBusinessEnums.EncounterFilterConstants)
            ' Only values equal to one of the listed constants are accepted. Anything else,
            ' including a value that combines several of them, raises error 380 and leaves the
            ' filter unchanged.
            Select Case Value
                Case MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterNone, MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterBilled, MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterUnbilled, MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterRebilled, MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterBadDebt, MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterHistory
                    menumFilter = Value
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing both when the collection is Nothing and when it is empty.
    ''' </summary>
    Public ReadOnly Property First() As MITAREXEncounter
        Get
            If mcolEncounters Is Nothing = False Then
                If Count2 > 0 Then
                    First = CType(mcolEncounters(0), MITAREXEncounter)
                Else
                    First = Nothing
                End If
            Else
                First = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The key's runtime type decides the lookup. Short and Integer keys select by position, and
    ''' any other type is converted to a string key.
    ''' </summary>
    Default Public Property Item(ByVal vKey As Object) As MITAREXEncounter

        Get
            'Create On Error Routine
            On Error GoTo DeclError
            ' The Count check also runs inside the error handler's scope, so a Nothing collection,
            ' a bad position or an unknown key all end with Nothing rather than an error.
            If mcolEncounters.Count > 0 Then
                If VarType(vKey) = VariantType.Short Then
                    Item = CType(mcolEncounters(CShort(vKey)), MITAREXEncounter)
                ElseIf VarType(vKey) = VariantType.Integer Then
                    Item = CType(mcolEncounters(CInt(vKey)), MITAREXEncounter)
                Else
                    Item = CType(mcolEncounters(CStr(vKey)), MITAREXEncounter)
                End If
            Else
                Item = Nothing
            End If
            On Error GoTo 0
            Exit Property
DeclError:
            ' Every lookup failure returns Nothing, so callers cannot tell a missing key from an
            ' empty collection.
            Item = Nothing

        End Get

        Set(ByVal Value As MITAREXEncounter)

            'Create On Error Routine
            On Error GoTo DeclError
            ' The setter uses the same type rules as the getter. Any error is swallowed and the
            ' collection stays as it was.
            If VarType(vKey) = VariantType.Short Then
                mcolEncounters(CShort(vKey)) = Value
            ElseIf VarType(vKey) = VariantType.Integer Then
                mcolEncounters(CInt(vKey)) = Value
            Else
                mcolEncounters(CStr(vKey)) = Value
            End If
            On Error GoTo 0
            Exit Property
DeclError:

        End Set

    End Property
    ''' <summary>
    ''' Returns Nothing when Current is already the entry at position Count2 - 1. Otherwise it returns
    ''' that entry and makes it current.
    ''' </summary>
    Public ReadOnly Property Last() As MITAREXEncounter
        Get
            If mcolEncounters Is Nothing = False Then
                If Count2 > 0 Then
                    ' Current falls back to First when no cursor is set. With three entries and no
                    ' cursor, the first call returns the entry at position 2 and moves the cursor
                    ' there, and a second call returns Nothing.
                    If Current.Equals(mcolEncounters(Count2 - 1)) = False Then
                        Last = CType(mcolEncounters(Count2 - 1), MITAREXEncounter)
                        mobjCurrent = CType(mcolEncounters(Count2 - 1), MITAREXEncounter)
                    Else
                        Last = Nothing
                    End If
                Else
                    Last = Nothing
                End If
            Else
                Last = Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Enumerates the underlying collection directly, so For Each sees entries in collection order
    ''' regardless of the cursor. It fails while the collection is Nothing.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        GetEnumerator = mcolEncounters.GetEnumerator()
    End Function
    ''' <summary>
    ''' Moves the cursor one place forward using the current entry's Index property, so that Index
    ''' must match the entry's position in the collection.
    ''' </summary>
    Public ReadOnly Property Next_() As MITAREXEncounter
        Get
            If mcolEncounters Is Nothing = False Then
                If Count2 > 0 Then
                    If Current Is Nothing = False Then
                        ' Position 1 in a 3-entry list gives 1 < 2, so the entry at position 2 is
                        ' returned and becomes current.
                        If Current.Index < (Count2 - 1) Then
                            Next_ = CType(mcolEncounters(Current.Index + 1), MITAREXEncounter)
                            Current = CType(mcolEncounters(Current.Index + 1), MITAREXEncounter)
                        Else
                            ' Past the end the cursor is cleared. Current then falls back to
                            ' First, so with three entries another call to Next_ returns the entry
                            ' at position 1, not the one at position 0.
                            Current = Nothing
                            Next_ = Nothing
                        End If
                    Else
                        Next_ = Me.First
                    End If
                Else
                    Next_ = Nothing
                End If
            Else
                Next_ = Nothing
            End If
        End Get
    End Property
    Public Property Parent() As Object
        Get
            Parent = mobjParent
        End Get
        Set(ByVal Value As Object)
            mobjParent = Value
        End Set
    End Property
    ''' <summary>
    ''' Moves the cursor one place back using the current entry's Index property.
    ''' </summary>
    Public ReadOnly Property Previous() As MITAREXEncounter
        Get
            If mcolEncounters Is Nothing = False Then
                If Count2 > 0 Then
                    If Current Is Nothing = False Then
                        If Current.Index > 0 Then
                            Previous = CType(mcolEncounters(Current.Index - 1), MITAREXEncounter)
                            Current = CType(mcolEncounters(Current.Index - 1), MITAREXEncounter)
                        Else
                            ' At position 0 it returns Nothing but leaves the cursor on the first
                            ' entry, unlike Next_, which clears the cursor at the end.
                            Previous = Nothing
                        End If
                    Else
                        Previous = First
                    End If
                Else
                    Previous = Nothing
                End If
            Else
                Previous = Nothing
            End If
        End Get
    End Property
    Public Property BudgetFilter() As MITAREXBusinessEnums.EncounterBudgetFilterConstants
        Get
            BudgetFilter = menumBudgetFilter
        End Get
        Set(ByVal Value As MITAREXBusinessEnums.EncounterBudgetFilterConstants)
            ' Only the three listed budget constants are accepted. Any other value raises error
            ' 380.
            Select Case Value
                Case MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterAll, MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterNon, MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterOnly
                    menumBudgetFilter = Value
                Case Else
                    Err.Raise(380)
            End Select
        End Set
    End Property
    Public Property BillableEncounters() As Boolean
        Get
            BillableEncounters = mbBillableEncs
        End Get
        Set(ByVal Value As Boolean)
            mbBillableEncs = Value
        End Set
    End Property
    Public Property gbSourceApplication As String
        Get
            ' A Nothing value is stored back as an empty string, so the getter never returns
            ' Nothing. Writing directly to the public field can still set Nothing again.
            If _gbSourceApplication Is Nothing Then _gbSourceApplication = String.Empty
            Return _gbSourceApplication
        End Get
        Set(value As String)
            _gbSourceApplication = value
        End Set
    End Property

#End Region

#Region "Encounters Methods"

#Region "Encounters Initialization/Destroy"
    ''' <summary>
    ''' Clear creates the empty collection. The budget filter is then set to All because Clear does
    ''' not touch either filter.
    ''' </summary>
    Sub New()
        Me.Clear()
        menumBudgetFilter = MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterAll
    End Sub
    Private Sub InstantiateObjects()
        ' Initialize any child collection objects
        mcolEncounters = New ValusCol()
    End Sub
#End Region

    ''' <summary>
    ''' With a key, the new encounter's EncounterID is set to that key and the key is used in the
    ''' collection. Without a key, the entry can be reached only by position or by enumeration.
    ''' </summary>
    Public Function Add(Optional ByVal sKey As String = "") As MITAREXEncounter
        'Create On Error Routine
        On Error GoTo DeclError

        'Create a variable to collect the newly created object
        Dim objNew As New MITAREXEncounter

        'If a key is specified then create key for the new object
        If Len(sKey) > 0 Then
            objNew.EncounterID = sKey
            mcolEncounters.Add(objNew, sKey)
        Else
            mcolEncounters.Add(objNew, Nothing)
        End If

        'If the parent object is not empty, set a reference for the new object.
        If Parent Is Nothing = False Then
            objNew.Parent = Parent
        End If

        'Return the object created
        Add = objNew
        objNew = Nothing
        On Error GoTo 0
        Exit Function
DeclError:
        'This procedure is designed to fail if you attempt to add a record with the same Key
        If Err.Number = 457 Then
            objNew = CType(mcolEncounters(sKey), MITAREXEncounter)
            Resume Next
        End If
        ' Error - trap errors here.
        ' If the property is set to silent mode then raise error to caller.
        If gcMisc.SilentMode = True Then
            Err.Raise(30003, TypeName(Me) & ".Add", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Add")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Add"
        Add = Nothing

    End Function
    ''' <summary>
    ''' Destroy first releases the cursor, the parent and every child encounter. A new empty
    ''' collection is then created and the loaded flag is cleared so the next Load queries again.
    ''' The status and budget filters are kept.
    ''' </summary>
    Public Sub Clear()
        Me.Destroy()
        mbDestroy = False
        InstantiateObjects()
        mbDestroy = False
        mbLoaded = False
        mbBillableEncs = False
    End Sub
    ''' <summary>
    ''' Calls Destroy on each encounter before dropping the collection. After this, Count and
    ''' GetEnumerator fail until Clear creates a new collection.
    ''' </summary>
    Public Sub Destroy()
        mobjCurrent = Nothing
        mobjParent = Nothing
        Dim Encounter As MITAREXEncounter
        If (mcolEncounters Is Nothing) = False Then
            For Each Encounter In mcolEncounters
                ' Terminate any Child collection objects
                Encounter.Destroy()
                Encounter = Nothing
            Next
            ' Terminate any Child collection objects
            mcolEncounters = Nothing
        End If
        Encounter = Nothing
        mbDestroy = True
    End Sub
    ''' <summary>
    ''' A Short argument removes by position and a String argument removes by key. The cursor is
    ''' first moved to the following entry, so removing the current entry leaves the cursor on its
    ''' successor, or on Nothing if it was last.
    ''' </summary>
    Public Function Remove(ByVal vValue As Object) As Boolean
        'Create On Error Routine
        On Error GoTo DeclError
        Dim nwIndex As Short, nCount As Short
        If mcolEncounters.Count > 0 Then
            Current = Next_
            If VarType(vValue) = VariantType.Short Then
                ' The removed entry's Index is read first because renumbering starts from that
                ' position.
                nCount = Item(CShort(vValue)).Index
                mcolEncounters(CShort(vValue)).Destroy()
                mcolEncounters.Remove(CShort(vValue))
            ElseIf VarType(vValue) = vbString Then
                nCount = Item(CStr(vValue)).Index
                mcolEncounters(CStr(vValue)).Destroy()
                mcolEncounters.Remove(CStr(vValue))
            End If
            If VarType(vValue) = VariantType.Short Or VarType(vValue) = vbString Then
                ' Renumbers the entries that moved up after the removal. With four entries,
                ' removing position 1 gives a start of 1 and a Count2 of 3, so the entries now at
                ' positions 1 and 2 get Index 1 and 2.
                For nwIndex = nCount To (Count2 - 1)
                    Item(nwIndex).Index = nwIndex
                Next
            End If
        End If
        ' Also returns True when the collection is empty or the argument is neither Short nor
        ' String, even though nothing was removed.
        Remove = True
        On Error GoTo 0
        Exit Function
DeclError:
        ' Error - trap errors here.
        ' If the property is set to silent mode then raise error to caller.
        If gcMisc.SilentMode = True Then
            Err.Raise(30003, TypeName(Me) & ".Remove", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Remove"
        Remove = False
    End Function
#End Region

#Region "Encounters Data Methods"

    ''' <summary>
    ''' objSource decides the query. A MITAREXPatient filters by its PersonID, a MITAREXAccount
    ''' filters by its Id, and either one becomes the Parent. sEncounterFilter is an optional
    ''' comma-separated list of encounter IDs, and bChargeEntry allows the row limit taken from
    ''' practice preferences.
    ''' </summary>
    Public Function Load(ByVal sPracticeID As String, ByVal objSource As Object, Optional ByVal sEncounterFilter As String = "", Optional ByVal bChargeEntry As Boolean = False, Optional ByVal sourceApp As String = "") As Boolean
        'Create On Error Routine
        On Error GoTo DeclError
        Dim sEncounters(,) As String, sTemp As String = String.Empty, sPatientID As String = String.Empty, nCount As Short, nCount2 As Integer, nIndex As Short
        Dim oTransType As MITAREXTransType, oEncounter As MITAREXEncounter, oGuarantor As _IGuarantor = Nothing, oAccount As MITAREXAccount, pbUnique As Boolean
        Dim nRowFetch As Integer
        ' Repeated calls return True without querying until Clear resets the flag, even if the
        ' source or the filters have changed.
        If mbLoaded Then
            Load = True
        Else
            pbUnique = False 'set this property to false to simulate bulletin board logic
            If objSource Is Nothing = False Then
                If TypeOf objSource Is MITAREXPatient Then
                    sPatientID = objSource.PersonID
                    Parent = objSource
                ElseIf TypeOf objSource Is MITAREXAccount Then
                    sTemp = objSource.Id
                    Parent = objSource
                Else
                    ' Error - error code here.
                    ' If the property is set to silent mode then raise error to caller.
                    If gcMisc.SilentMode = True Then
                        Err.Raise(30057, TypeName(Me) & ".Load")
                    Else
                        gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
                    End If
                    gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
                    Load = False
                    Exit Function
                End If
            Else
                ' Error - error code here.
                ' If the property is set to silent mode then raise error to caller.
                If gcMisc.SilentMode = True Then
                    Err.Raise(30003, TypeName(Me) & ".Load", Err.Description)
                Else
                    gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
                End If
                gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
                Load = False
                Exit Function
            End If
            Dim ncnt As Integer
            oTransType = New MITAREXTransType
            ' A practice preference gives the row limit. It is used only in charge-entry mode and
            ' only when it is above zero.
            ncnt = gcODBC.GetPracticePref(PreferenceKeyID.WebAccountUnappliedEncounterQueryCount, False)

            If sPatientID <> "" Then
                With oTransType
                    .Init()
                    .Trans = "SELECT"
                    .Table = "patient_encounter pe LEFT OUTER JOIN person per ON pe.guar_id = per.person_id LEFT OUTER JOIN employer_mstr em ON pe.guar_id = em.employer_id LEFT OUTER JOIN provider_mstr pm ON pe.rendering_provider_id = pm.provider_id LEFT OUTER JOIN provider_mstr pm2 ON pe.refer_provider_id = pm2.provider_id LEFT OUTER JOIN location_mstr lm ON pe.location_id = lm.location_id LEFT OUTER JOIN location_mstr flm ON pe.facility_location_id = flm.location_id LEFT OUTER JOIN accounts a ON pe.guar_id = a.guar_id and pe.guar_type = a.guar_type and pe.practice_id = a.practice_id "
                    If bChargeEntry Then
                        ' A limit of 0 leaves Columns as Nothing, which the next line joins to the
                        ' column list, so no TOP clause appears.
                        .Columns = IIf(ncnt > 0, "TOP " & ncnt & " ", Nothing)
                    End If

                    ' Rows come back as a string array read by fixed position further down, so
                    ' this column list, the FormatCol positions and the indexes read in the loop
                    ' must be kept in step. Inserting or removing a column shifts every later
                    ' index.
                    .Columns = .Columns & "pe.enc_id,  pe.billable_timestamp, pe.billable_timestamp_tz, pe.billable_timestamp, pe.billable_timestamp_tz, pe.enc_status, pe.pre_list_ind, pe.location_id, lm.location_name, pe.budget_ind, pe.guar_type, pe.guar_id, pe.rendering_provider_id, pm.description, per.first_name, per.middle_name, per.last_name, em.name, a.acct_id, pe.person_id, pe.sim_prompt_ind, pe.ub92_enc_ind, pe.sim_emr_prompt_ind, pe.enc_nbr, pe.refer_provider_id, pm2.description, pe.sim_ext_prompt_ind, pe.pat_resp_date, pe.facility_location_id, flm.place_of_service, pe.tax_rate_ind, lm.place_of_service, pe.enc_tax_rate_ind, pe.rental_ind, pe.medical_director_id, pe.anes_types_cd, pe.anes_phys_status_cd, pe.anes_med_dir_cd, pe.exempt_enc_concur_ind, pe.present_induction_ind "
                    .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmdbDateShort
                    .FormatCol(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmdbTime
                    .FormatCol(20) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmdbString

                    ' Quotes in the IDs are doubled so they stay inside the SQL string literals.
                    .Where = "WHERE pe.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND pe.person_id = '" & Replace(sPatientID, "'", "''") & "'"

                    ' Charge-entry source or the BillableEncounters property limits the result to
                    ' billable encounters.
                    If geSource = SourceApplication.NgChargeEntry Or mbBillableEncs Then '1.7.17
                        .Where = .Where & " AND (pe.billable_ind = 'Y') "
                    End If

                    If BudgetFilter = MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterNon Then
                        .Where = .Where & " AND (pe.budget_ind = 'N') "
                    ElseIf BudgetFilter = MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterOnly Then
                        .Where = .Where & " AND (pe.budget_ind = 'Y') "
                    End If

                    If Len(sEncounterFilter) > 0 Then
                        ' InStr returns 0 when there is no comma, which compares equal to False
                        ' here. A single ID is matched with =, and several IDs use IN with the
                        ' list quoted by EncounterIdList.
                        If InStr(1, sEncounterFilter, ",") = False Then
                            .Where = .Where & " AND pe.enc_id = " & EncounterIdList(sEncounterFilter) & " "
                        Else
                            .Where = .Where & " AND pe.enc_id IN (" & EncounterIdList(sEncounterFilter) & ") "
                        End If
                    End If

                    ' enc_status is written without a table alias. The IN list comes from
                    ' DBFilter.
                    If Filter_Renamed <> MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterNone Then
                        .Where = .Where & " AND enc_status IN (" & DBFilter & ")"
                    End If

                    ' A user preference of "D" sorts by encounter date first. Any other value
                    ' sorts by encounter number first, and both orders are descending.
                    If gcODBC.GetUserPref(PreferenceKeyID.SortEncountersBy, False) = "D" Then
                        .OrderBy = "order by pe.billable_timestamp DESC, pe.enc_nbr DESC, pe.create_timestamp DESC"
                    Else
                        .OrderBy = "order by pe.enc_nbr DESC, pe.billable_timestamp DESC, pe.create_timestamp DESC"
                    End If
                End With
            Else
                With oTransType
                    .Init()
                    .Trans = "SELECT"
                    ' The account branch inner-joins accounts, while the patient branch uses a
                    ' left outer join. Here only encounters that have a matching account row can
                    ' match the acct_id condition.
                    .Table = "patient_encounter pe LEFT OUTER JOIN person per ON pe.guar_id = per.person_id LEFT OUTER JOIN employer_mstr em ON pe.guar_id = em.employer_id LEFT OUTER JOIN provider_mstr pm ON pe.rendering_provider_id = pm.provider_id LEFT OUTER JOIN provider_mstr pm2 ON pe.refer_provider_id = pm2.provider_id LEFT OUTER JOIN location_mstr lm ON pe.location_id = lm.location_id LEFT OUTER JOIN location_mstr flm ON pe.facility_location_id = flm.location_id JOIN accounts a ON pe.guar_id = a.guar_id AND pe.guar_type = a.guar_type AND pe.practice_id = a.practice_id "
                    If bChargeEntry Then
                        .Columns = IIf(ncnt > 0, "TOP " & ncnt & " ", Nothing)
                    End If

                    .Columns = .Columns & "pe.enc_id, pe.billable_timestamp, pe.billable_timestamp_tz, pe.billable_timestamp, pe.billable_timestamp_tz, pe.enc_status, pe.pre_list_ind, pe.location_id, lm.location_name, pe.budget_ind, pe.guar_type, pe.guar_id, pe.rendering_provider_id, pm.description, per.first_name, per.middle_name, per.last_name, em.name, a.acct_id, pe.person_id, pe.sim_prompt_ind, pe.ub92_enc_ind, pe.sim_emr_prompt_ind, pe.enc_nbr, pe.refer_provider_id, pm2.description, pe.sim_ext_prompt_ind, pe.pat_resp_date, pe.facility_location_id, flm.place_of_service, pe.tax_rate_ind, lm.place_of_service, pe.enc_tax_rate_ind, pe.rental_ind, pe.medical_director_id, pe.anes_types_cd, pe.anes_phys_status_cd, pe.anes_med_dir_cd, pe.exempt_enc_concur_ind, pe.present_induction_ind "
                    .FormatCol(2) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmdbDateShort
                    .FormatCol(3) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmdbTime
                    .FormatCol(20) = GalraNo.Epm.Components.Odbc.TransTypeFormat.mmdbString

                    .Where = "WHERE pe.practice_id = '" & Replace(sPracticeID, "'", "''") & "' AND a.acct_id = '" & Replace(sTemp, "'", "''") & "'"

                    If geSource = SourceApplication.NgChargeEntry Or mbBillableEncs Then
                        .Where = .Where & " AND (pe.billable_ind = 'Y') "
                    End If

                    If BudgetFilter = MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterNon Then
                        .Where = .Where & " AND (pe.budget_ind = 'N') "
                    ElseIf BudgetFilter = MITAREXBusinessEnums.EncounterBudgetFilterConstants.mmEncounterBudgetFilterOnly Then
                        .Where = .Where & " AND (pe.budget_ind = 'Y') "
                    End If

                    If Len(sEncounterFilter) > 0 Then
                        If InStr(1, sEncounterFilter, ",") = False Then
                            .Where = .Where & " AND pe.enc_id = " & EncounterIdList(sEncounterFilter) & " "
                        Else
                            .Where = .Where & " AND pe.enc_id IN (" & EncounterIdList(sEncounterFilter) & ") "
                        End If
                    End If

                    If Filter_Renamed <> MITAREXBusinessEnums.EncounterFilterConstants.mmEncounterFilterNone Then
                        .Where = .Where & " AND enc_status IN(" & DBFilter & ")"
                    End If

                    If gcODBC.GetUserPref(PreferenceKeyID.SortEncountersBy, False) = "D" Then
                        .OrderBy = "order by pe.billable_timestamp DESC, pe.enc_nbr DESC, pe.create_timestamp DESC"
                    Else
                        .OrderBy = "order by pe.enc_nbr DESC, pe.billable_timestamp DESC, pe.create_timestamp DESC"
                    End If

                End With
            End If
            ' DBLoadArray fills sEncounters with one column of the second dimension per row and
            ' sets nRowFetch. Rows are then read from 1 to nRowFetch.
            Load = gcMisc.Process(gcODBC.DBLoadArray(oTransType, sEncounters, nCount, nRowFetch, Nothing))
            For nCount2 = 1 To nRowFetch
                oEncounter = New MITAREXEncounter
                With oEncounter
                    .EncounterID = sEncounters(1, nCount2)
                    ' The date and time values are joined and tried as one value. RTrim removes
                    ' the trailing space when the time is blank. If that fails, the date alone is
                    ' tried, and if that fails too, mmEmptyDate is used.
                    If Len(sEncounters(2, nCount2)) > 0 Then
                        If IsDate(RTrim(sEncounters(2, nCount2) & " " & sEncounters(3, nCount2))) = True Then
                            .DateTime = CDate(RTrim(sEncounters(2, nCount2) & " " & sEncounters(3, nCount2)))
                        ElseIf IsDate(RTrim(sEncounters(2, nCount2))) = True Then
                            .DateTime = CDate(RTrim(sEncounters(2, nCount2)))
                        Else
                            .DateTime = mmEmptyDate
                        End If
                    Else
                        .DateTime = mmEmptyDate
                    End If

                    ' Status letters are compared in upper case. Any letter not listed leaves
                    ' Status at whatever the new encounter starts with.
                    Select Case UCase(sEncounters(4, nCount2))
                        Case "B"
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBilled
                        Case "U"
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusUnbilled
                        Case "R"
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusRebilled
                        Case "A"
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusBadDebt
                        Case "H"
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusHistory
                        Case "I"
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusInProgress
                        ' In Visual Basic string comparison, Nothing equals the empty string, so a
                        ' blank status maps to None.
                        Case Nothing
                            .Status = MITAREXBusinessEnums.EncounterStatusConstants.mmEncounterStatusNone
                    End Select

                    .PreListed = CBool(IIf(UCase(sEncounters(5, nCount2)) = "Y", True, False))
                    .LocationID = sEncounters(6, nCount2)
                    .LocationName = sEncounters(7, nCount2)
                    .PersonID = sEncounters(18, nCount2)
                    ' Budgeted is only ever set to True here. Any value other than "Y" leaves the
                    ' encounter's own default.
                    If Len(sEncounters(8, nCount2)) > 0 Then
                        If UCase(sEncounters(8, nCount2)) = "Y" Then
                            .Budgeted = True
                        End If
                    End If

                    ' The guarantor type picks the object. "E" builds an employer with its company
                    ' name, and "P" builds a patient with its name parts. Any other type leaves
                    ' Guarantor as Nothing, because oGuarantor is reset after each row.
                    Select Case UCase(sEncounters(9, nCount2))
                        Case "E"
                            oGuarantor = New MITAREXEmployer
                            With oGuarantor
                                .Id = sEncounters(10, nCount2)
                                .CompanyName = sEncounters(16, nCount2)
                            End With
                        Case "P"
                            oGuarantor = New MITAREXPatient
                            With oGuarantor
                                .Id = sEncounters(10, nCount2)
                                .FirstName = sEncounters(13, nCount2)
                                .MiddleName = sEncounters(14, nCount2)
                                .LastName = sEncounters(15, nCount2)
                            End With
                    End Select

                    .RenderingID = sEncounters(11, nCount2)
                    .RenderingName = sEncounters(12, nCount2)
                    ' Each encounter gets its own account object carrying only the account ID from
                    ' the row.
                    oAccount = New MITAREXAccount
                    With oAccount
                        .Id = sEncounters(17, nCount2)
                    End With

                    .DefaultChargesPrompted = CBool(IIf(UCase(sEncounters(19, nCount2)) = "Y", True, False))
                    .UB92Encounter = CBool(IIf(UCase(sEncounters(20, nCount2)) = "Y", True, False))

                    .EMRChargesPrompted = CBool(IIf(UCase(sEncounters(21, nCount2)) = "Y", True, False))
                    .EncounterNbr = Trim(sEncounters(22, nCount2))
                    .ReferringID = sEncounters(23, nCount2)
                    .ReferringName = sEncounters(24, nCount2)
                    .ExtChargesPrompted = CBool(IIf(UCase(sEncounters(25, nCount2)) = "Y", True, False))
                    .Account = oAccount
                    .Guarantor = oGuarantor
                    .Parent = Parent
                    ' The encounter is stored under its EncounterID. Because it is a reference
                    ' type, the properties set after this line still reach the stored entry.
                    mcolEncounters.Add(oEncounter, .EncounterID)
                    For nIndex = 0 To mcolEncounters.Count - 1
                        If mcolEncounters(nIndex).EncounterID = .EncounterID Then
                            pbUnique = True
                        End If
                    Next
                    If pbUnique = False Then
                        mcolEncounters.Add(oEncounter, .EncounterID)
                    End If
                    ' These values are copied as raw strings. Only the tax-rate and rental flags
                    ' are turned into Booleans.
                    .PatientResponsibilityDate = sEncounters(26, nCount2)
                    .FacilityLocationID = sEncounters(27, nCount2)
                    .FacilityLocationPOS = sEncounters(28, nCount2)
                    .TaxRate = CBool(IIf(UCase(sEncounters(29, nCount2)) = "Y", True, False))
                    .LocationPOS = sEncounters(30, nCount2)
                    .SourceTaxRate = CBool(IIf(UCase(sEncounters(31, nCount2)) = "Y", True, False))
                    .RentalInd = CBool(IIf(UCase(sEncounters(32, nCount2)) = "Y", True, False))
                    .MDAProviderId = sEncounters(33, nCount2)
                    .AnesTypesCd = sEncounters(34, nCount2)
                    .AnesPhyStatusCd = sEncounters(35, nCount2)
                    .AnesMedDirCd = sEncounters(36, nCount2)
                    .AnesExemptEnc = sEncounters(37, nCount2)
                    .AnesPresentInduction = sEncounters(38, nCount2)
                End With
                oEncounter = Nothing
                oGuarantor = Nothing
            Next
            ' After loading, the cursor starts on the first row, which is the first row in the
            ' chosen sort order.
            If mcolEncounters.Count > 0 Then
                mobjCurrent = CType(mcolEncounters(0), MITAREXEncounter)
            End If

            ' Set even when no rows were returned, so an empty result is not queried again until
            ' Clear.
            mbLoaded = True
        End If

' Reached only through the error path. The normal path leaves through the End If and the end of
' the function.
DeclExit:
        oTransType = Nothing
        oEncounter = Nothing
        oGuarantor = Nothing
        oAccount = Nothing
        Exit Function
' In silent mode the error is raised to the caller as 30003 and the rest of the handler does not
' run. Otherwise it is reported through MMErrorMsg and appended to gsErrorMessage, and Load
' returns False.
DeclError:
        ' Error - error code here.
        ' If the property is set to silent mode then raise error to caller.
        If gcMisc.SilentMode = True Then
            Err.Raise(30003, TypeName(Me) & ".Load", Err.Description)
        Else
            gcMisc.MMErrorMsg(Err, TypeName(Me), "Load")
        End If
        gsErrorMessage = gsErrorMessage & vbCrLf & Err.Description & ":  " & TypeName(Me) & ".Load"
        Load = False
        GoTo DeclExit
    End Function

    ''' <summary>
    ''' Rebuilds a comma-separated ID list as uniformly quoted SQL literals. For example, 12, 'a''b'
    ''' becomes '12', 'a''b'. Empty items between commas become ''.
    ''' </summary>
    Private Function EncounterIdList(ByVal sFilter As String) As String
        Dim sResult As String = String.Empty
        Dim sItem As String
        For Each sItem In Split(sFilter, ",")
            sItem = Trim(sItem)
            ' Items that are already quoted are unwrapped and their doubled quotes undone, so the
            ' re-quoting below does not double them twice.
            If Len(sItem) >= 2 AndAlso Left(sItem, 1) = "'" AndAlso Right(sItem, 1) = "'" Then
                sItem = Replace(Mid(sItem, 2, Len(sItem) - 2), "''", "'")
            End If
            If Len(sResult) > 0 Then sResult = sResult & ", "
            ' Every item is wrapped in single quotes with any inner quotes doubled. Items are
            ' joined with ", ", and no separator comes before the first one.
            sResult = sResult & "'" & Replace(sItem, "'", "''") & "'"
        Next
        Return sResult
    End Function


#End Region

End Class
#End Region
