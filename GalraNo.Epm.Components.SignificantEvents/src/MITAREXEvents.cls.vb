' Keeps a list of significant events for one practice or enterprise. It loads them from
' sig_events, filtered by an ordered list of source IDs, and writes new ones through the
' ng_add_sig_events procedure and the AuditLog client. Refresh and Exist build their queries on
' the shared mcTrans descriptor, and BuildWhereClause supplies the filter from EnterpriseEvents
' and the MMSourceIDs list; GetSourceData reuses the same descriptor for name and number lookups.
' The parameterless Save resolves a time-zone reference ID and pads the source IDs with
' ForceSourceIDs. It then inserts each dirty, active event and passes every dirty event with a
' positive ID to AdvancedAuditingSave, which maps the event ID to one AuditLog call. The other
' Save overload only builds the insert statements and appends them to a caller's array; the
' connection properties decide which connection either Save uses for the time-zone lookup.
Imports GalraNo.Contract.Audit.Common

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Audit.Client
Imports GalraNo.Data

''' <summary>
''' Implements IEnumerable over the inner Collection so callers can For Each over the events. Items
''' sit at 1-based positions, and each event's Index is meant to equal its position; Add and Append
''' set it on insertion, and Remove rewrites it for the events that shift down.
''' </summary>
Public Class MITAREXEvents
    Implements System.Collections.IEnumerable

    ''' <summary>
    ''' Query descriptor shared by Exist, Refresh and every GetSourceData lookup. Each use calls
    ''' Init and then sets Trans, Table, Columns and Where, so the object reflects whichever query
    ''' ran last on this instance.
    ''' </summary>
    Private mcTrans As MITAREXTransType
    Private moTrans() As Object
    ''' <summary>
    ''' Ordered source IDs that scope the events. BuildWhereClause turns entry N into a condition on
    ''' sourceN_id, and both Save overloads send entry N as the pi_sourceN_id parameter.
    ''' ForceSourceIDs pads this list in place, so the padding stays for later queries on the same
    ''' instance.
    ''' </summary>
    Private mcSourceIDs As New MITAREXSourceIDs
    ''' <summary>
    ''' Set through EnterpriseEvents; when True, BuildWhereClause filters sig_events on the
    ''' session's enterprise ID instead of its practice ID.
    ''' </summary>
    Private mbEnterpriseEvents As Boolean
    ''' <summary>
    ''' Events in insertion order, addressed by 1-based position or by the optional string key given
    ''' to Add.
    ''' </summary>
    Private mcolEvents As New Collection

    ''' <summary>
    ''' Affects only queries built after it is set, through Exist and Refresh; events already loaded
    ''' are not reloaded or filtered again.
    ''' </summary>
    Public WriteOnly Property EnterpriseEvents() As Boolean
        Set(ByVal pVal As Boolean)
            mbEnterpriseEvents = pVal
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = mcolEvents.Count
        End Get
    End Property

    ''' <summary>
    ''' Delegates to the inner Collection, so For Each over this class yields the events in position
    ''' order, which is also the order both Save overloads walk them.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = mcolEvents.GetEnumerator()
    End Function

    ''' <summary>
    ''' Kept in gsDSN for the data layer. Save also reads it: when no connection string is set, a
    ''' non-empty DSN makes the time-zone helper connect with DSN, DBUser and DBPassword, and an
    ''' empty one sends Save to the session-level helper.
    ''' </summary>
    Public WriteOnly Property DSN() As String
        Set(ByVal pVal As String)
            '*** Cache for data layer
            gsDSN = pVal
        End Set
    End Property

    ''' <summary>
    ''' Read by Save only on the DSN path of the time-zone lookup, together with DBPassword; with an
    ''' empty DSN or a connection string set, Save does not use it.
    ''' </summary>
    Public WriteOnly Property DBUser() As String
        Set(ByVal pVal As String)
            '*** Cache for data layer
            gsDBUser = pVal
        End Set
    End Property

    Public WriteOnly Property DBPassword() As String
        Set(ByVal pVal As String)
            '*** Cache for data layer
            gsDBPassword = pVal
        End Set
    End Property

    ''' <summary>
    ''' When non-empty, this takes priority in the parameterless Save: the time-zone helper is
    ''' created on the SqlClient driver from this string and DSN is not consulted. The overload that
    ''' fills a caller's statement array never reads it.
    ''' </summary>
    Public WriteOnly Property DBConnectionString() As String
        Set(value As String)
            '*** Cache for data layer
            gsDBConnectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Short and Integer keys select by 1-based position. Every other value, Long included, is
    ''' converted to text and used as a Collection key, so the string "3" is looked up as key "3",
    ''' not position 3. Any lookup failure, such as a missing key or a position out of range,
    ''' returns Nothing instead of raising.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vKey As Object) As MITAREXEvent
        Get
            On Error GoTo L1
            Select Case VarType(vKey)
                Case VariantType.Short
                    Item = mcolEvents.Item(CShort(vKey))
                Case VariantType.Integer
                    Item = mcolEvents.Item(CInt(vKey))
                Case Else
                    Item = mcolEvents.Item(CStr(vKey))
            End Select
L0:
            Exit Property
L1:
            Item = Nothing
            Resume L0
        End Get
    End Property

    ''' <summary>
    ''' Exposes mcSourceIDs; callers fill the source IDs through it before Refresh, Exist or Save,
    ''' because the filter and the insert parameters are built from its entries.
    ''' </summary>
    Public ReadOnly Property MMSourceIDs() As MITAREXSourceIDs
        Get
            MMSourceIDs = mcSourceIDs
        End Get
    End Property

    ''' <summary>
    ''' Runs count(sig_id) over sig_events with the same filter Refresh uses, without loading the
    ''' rows. The result stays False unless a row came back and its first cell is above zero. The
    ''' cell is text and is compared to zero through VB's implicit conversion, so "3" gives True and
    ''' "0" gives False.
    ''' </summary>
    Public ReadOnly Property Exist() As Boolean
        Get
            Dim lErrNumber As Short
            Dim lRecsAffected As Integer
            Dim varData(,) As String
            Dim iRslt As Short

            With mcTrans
                .Init()
                .Trans = "select"
                .Table = "sig_events s"
                .Columns = "count(sig_id)"
                .Where = BuildWhereClause()
            End With

            ' The count arrives in varData(1, 1): column 1 of row 1, because the array is indexed
            ' (column, row) from 1.
            iRslt = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, varData, lErrNumber, lRecsAffected, Nothing))
            If (lRecsAffected > 0) Then
                If varData(1, 1) > 0 Then Exist = True
            End If
            varData = Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only mcTrans is created here; the source-ID list and the event Collection are created by
    ''' their declarations.
    ''' </summary>
    Public Sub New()
        mcTrans = New MITAREXTransType
    End Sub

    ''' <summary>
    ''' Creates an event and stores it under vKey when one is given, or unkeyed otherwise. It then
    ''' sets the event's Index to the new Count and points its Parent at this collection. When vKey
    ''' is already in use, the Collection raises error 457 and the handler returns the event already
    ''' held under that key instead of a new one. Any other error returns Nothing.
    ''' </summary>
    Public Function Add(Optional ByVal vKey As Object = Nothing) As MITAREXEvent
        On Error GoTo L1
        Dim cNew As New MITAREXEvent
        If Not IsNothing(vKey) Then
            mcolEvents.Add(cNew, vKey)
        Else
            mcolEvents.Add(cNew)
        End If
        cNew.Index = mcolEvents.Count
        cNew.Parent = Me
        Add = cNew
L0:
        cNew = Nothing
        Exit Function
L1:
        If Err.Number = 457 Then
            cNew = mcolEvents.Item(vKey)
            Resume Next
        End If
        Add = Nothing
        Resume L0
    End Function

    ''' <summary>
    ''' Adds an existing event at the end without a key and sets its Index and Parent the same way
    ''' Add does. Errors are not reported to the caller; the event is simply not added.
    ''' </summary>
    Public Sub Append(ByVal aEvent As MITAREXEvent)
        On Error GoTo L1
        mcolEvents.Add(aEvent)
        aEvent.Index = mcolEvents.Count
        aEvent.Parent = Me
L0:
        Exit Sub
L1:
        If Err.Number = 457 Then Resume Next
        Resume L0
    End Sub

    ''' <summary>
    ''' Always removes position 1, once for each item counted at the start, so the loop never
    ''' indexes past the shrinking collection. Each event's Parent is cleared before removal so it
    ''' no longer refers back to this collection.
    ''' </summary>
    Public Sub Clear()
        Dim cEvent As MITAREXEvent
        Dim iLoop As Integer

        If (mcolEvents Is Nothing) = False Then
            For iLoop = 1 To mcolEvents.Count
                cEvent = mcolEvents.Item(1)
                cEvent.Parent = Nothing
                cEvent = Nothing
                mcolEvents.Remove(1)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Calls Refresh and does nothing else.
    ''' </summary>
    Public Sub Load()
        Refresh()
    End Sub

    ''' <summary>
    ''' Reads sig_events joined to user_mstr for the current filter and appends one event per row.
    ''' The collection is not cleared first, so a second Refresh on the same instance adds every row
    ''' again unless Clear is called in between.
    ''' </summary>
    Public Sub Refresh()
        On Error GoTo L1
        Dim lErrNumber As Short
        Dim lRecsAffected As Integer
        Dim vData(,) As String
        Dim lLoop As Integer
        Dim cEvent As MITAREXEvent
        Dim iRslt As Short

        With mcTrans
            .Init()
            .Trans = "select"
            ' The (nolock) hints make SQL Server read both tables without taking shared locks, so
            ' rows from inserts that are not yet committed can be returned.
            .Table = "sig_events s (nolock), user_mstr u (nolock)"
            .Columns = "s.create_timestamp, s.create_timestamp, s.create_timestamp_tz, s.row_timestamp, sig_msg, pre_mod, post_mod, u.first_name, u.mi, u.last_name, sig_id"
            .Where = BuildWhereClause()
            ' The join condition s.created_by = u.user_id is appended after the source-ID filter.
            ' Without it, every event row would pair with every user row.
            If .Where = vbNullString Then
                .Where = " WHERE s.created_by = u.user_id "
            Else
                .Where = .Where & " and s.created_by = u.user_id "
            End If
            ' FormatCol asks the data layer to format columns 7, 6 and 2 before they reach vData;
            ' the trailing comments name the data layer's format constants for each code.
            .FormatCol(7) = 16      'TRANSTYPE_STRING_UPPERCASE
            .FormatCol(6) = 53      'TRANSTYPE_STRING_FULLTEXT
            .FormatCol(2) = 103     'TRANSTYPE_TIMEDATE_DDHHMMSS

        End With

        iRslt = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, vData, lErrNumber, lRecsAffected, Nothing))
        ' vData is indexed (column, row), with rows running from 1 to lRecsAffected. Each row
        ' becomes a new unkeyed event through Add, so its Index equals its position in the
        ' collection.
        If (lRecsAffected > 0) Then
            For lLoop = 1 To lRecsAffected
                cEvent = Add()
                With cEvent
                    .PracticeID = gcMisc.PracticeID
                    .ID = vData(8, lLoop)
                    .CreateDate = vData(1, lLoop)
                    ' DateStamp holds the same create timestamp reformatted by DBFormat with
                    ' format 27, while TimeStamp comes from the column that FormatCol(2)
                    ' formatted.
                    .DateStamp = gcODBC.DBFormat(vData(1, lLoop), 27, True)
                    .TimeStamp = vData(2, lLoop)
                    .Creator = vData(7, lLoop)
                    .Message = vData(4, lLoop)
                    .OldData = vData(5, lLoop)
                    .NewData = vData(6, lLoop)
                    ' Dirty is set False only after every field is filled. Both Save overloads
                    ' write only dirty events, so loaded rows are not inserted again.
                    .Dirty = False
                End With
            Next
        End If

L0:
        vData = Nothing
        cEvent = Nothing
        Exit Sub
L1:
        ' Errors are reported through MMErrorMsg and are not re-raised; events added before the
        ' failure stay in the collection.
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Refresh")
        Resume L0
    End Sub

    ''' <summary>
    ''' Returns False only when the first sig_events_admin row returned has active_ind "N". No row,
    ''' any other value, or an error all leave the result True, so events without admin
    ''' configuration are still saved. Callers pass an integer, which VB converts to the string
    ''' parameter.
    ''' </summary>
    Private Function EventStatus(ByVal sSigID As String) As Boolean
        On Error GoTo L1
        Dim iRslt As Short
        Dim lErrNumber As Short
        Dim lRecsAffected As Integer
        Dim vData(,) As String
        Dim oTrans As New MITAREXTransType

        vData = Nothing
        EventStatus = True

        With oTrans
            .Init()
            .Trans = "SELECT"
            .Table = "sig_events_admin"
            .Columns = "active_ind"
            ' Rows for the current practice and rows with practice ID '#EN' or '#SY' all match,
            ' whatever the current practice is. Only the first row returned is examined, so when
            ' several match, row order decides the result.
            .Where = "WHERE (practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' OR practice_id = '#EN'" & " OR practice_id = '#SY')" & " AND sig_id = '" & SqlEscape(sSigID) & "' "
        End With

        ' Unlike the other loads in this class, this result is not passed through gcMisc.Process.
        iRslt = gcODBC.DBLoadArray(oTrans, vData, lErrNumber, lRecsAffected, Nothing)
        If (lRecsAffected <= 0) Then
            EventStatus = True
        Else
            If vData(1, 1) = "N" Then EventStatus = False
        End If

L0:
        oTrans = Nothing
        vData = Nothing
        Exit Function

L1:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "EventStatus")
        Resume L0

    End Function

    ''' <summary>
    ''' Writes each dirty event whose ID converts to a positive integer and which EventStatus
    ''' reports active, with one stored-procedure call per event. Every dirty event with a positive
    ''' ID is then passed to the audit log. The time-zone reference ID is resolved once before the
    ''' loop and sent with every row.
    ''' </summary>
    Public Sub Save()
        Dim oEvent As MITAREXEvent
        Dim oSourceID As MITAREXSourceID
        Dim lLoop2 As Integer
        Dim cpStatement() As MITAREXTransTSType
        Dim iRslt As Short
        Dim lErrCode As Short
        Dim sErrMessage As String = String.Empty
        Dim sssErrMessage As String = String.Empty
        ' Stays 0 unless time zones are enabled. The branches below choose the connection for that
        ' lookup in priority order: an explicit connection string on the SqlClient driver, then
        ' the session-level helper when no DSN is set, otherwise a helper built from DSN, DBUser
        ' and DBPassword. Only ReferenceId is kept.
        Dim iTimeZoneID As Integer = 0


        '*** Get the reference ID for the current practice
        If (gsDBConnectionString <> vbNullString) Then
            Dim tzhInstance As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, data.DatabaseDriver.SqlClient, gsDBConnectionString)
            Dim server As ServerDateTime = New ServerDateTime(tzhInstance)
            If (tzhInstance.TimeZonesEnabled) Then
                iTimeZoneID = server.ReferenceId
                server = Nothing
            End If
        ElseIf gsDSN = vbNullString Then    '*** From session?
            If (TimeZoneDbHelper.TimeZonesEnabled) Then
                Dim server As ServerDateTime = New ServerDateTime()
                iTimeZoneID = server.ReferenceId
                server = Nothing
            End If
        Else
            Dim tzhInstance As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim server As ServerDateTime = New ServerDateTime(tzhInstance)
            If (tzhInstance.TimeZonesEnabled) Then
                iTimeZoneID = server.ReferenceId
                server = Nothing
            End If
        End If

        moTrans = Nothing
        For Each oEvent In mcolEvents
            With oEvent
                If .Dirty = True Then
                    ' The ID must convert with CInt. Save has no error handler, so a conversion
                    ' failure ends Save and propagates to the caller, leaving later events
                    ' unsaved. IDs of 0 or below skip both the insert and the audit call.
                    If CInt(.ID) > 0 Then
                        If EventStatus(CInt(.ID)) = True Then
                            ' Pads the shared source-ID list up to its maximum before the
                            ' parameters are built, so the loop below emits every pi_sourceN_id
                            ' parameter. The padding stays in mcSourceIDs afterwards and affects
                            ' later Refresh and Exist filters.
                            ForceSourceIDs()
                            lLoop2 = 0
                            sErrMessage = Nothing
                            ' ReDim cpStatement(1) creates slots 0 and 1; only slot 1 is filled,
                            ' and the whole array is handed to DBExecManyTS.
                            ReDim cpStatement(1)
                            cpStatement(1) = New MITAREXTransTSType
                            With cpStatement(1).Procedure
                                .ProcedureName = "ng_add_sig_events"
                                ' IIf evaluates both arms, so gcMisc.PracticeID is read even when
                                ' the event carries its own. The event's practice and enterprise
                                ' IDs are used unless they are empty, in which case the session's
                                ' values are sent.
                                Call .AddParmVar("pi_practice_id", IIf(oEvent.PracticeID = vbNullString, gcMisc.PracticeID, oEvent.PracticeID), 0)
                                Call .AddParmVar("pi_enterprise_id", IIf(oEvent.EnterpriseID = vbNullString, gcMisc.EnterpriseID, oEvent.EnterpriseID), 0)
                                ' Each inserted row gets a newly generated identifier from
                                ' CreateGUID rather than anything stored on the event.
                                Call .AddParmVar("pi_sig_event_id", gcODBC.CreateGUID, 0)
                                ' Parameter names come from the position counter. With three
                                ' source IDs the procedure receives pi_source1_id, pi_source2_id
                                ' and pi_source3_id, in list order, so the list order must match
                                ' the procedure's source columns.
                                For Each oSourceID In mcSourceIDs
                                    lLoop2 = lLoop2 + 1
                                    Call .AddParmVar("pi_source" & lLoop2 & "_id", oSourceID.ID, 82)
                                Next
                                oSourceID = Nothing
                                Call .AddParmVar("pi_event_source_type", oEvent.SourceType, 0)
                                Call .AddParmVar("pi_sig_id", oEvent.ID, 0)
                                ' The message sent is DBMessage, not Message; Refresh fills
                                ' Message from the stored sig_msg column.
                                Call .AddParmVar("pi_sig_msg", oEvent.DBMessage, 0)
                                Call .AddParmVar("pi_pre_mod", oEvent.OldData, 0)
                                Call .AddParmVar("pi_post_mod", oEvent.NewData, 0)
                                ' Val reads the leading number from the session user text, giving
                                ' 0 when the text does not start with digits.
                                Call .AddParmVar("pi_user_id", Val(gcMisc.User), 0)
                                Call .AddParmVar("pi_group_id", oEvent.GroupID, 82)
                                Call .AddParmVar("pi_check_sig_admin_ind", "N", 0)

                                Call .AddParmVar("pi_create_timestamp_tz", iTimeZoneID, 9)

                            End With
                            'Inform API to use @PM_SYSTEM_DB instead (because of linked server usage)
                            iRslt = gcODBC.DBExecManyTS(cpStatement, False, False)
                            ' A return of -1 is the only result for which the output parameters
                            ' are read. For any other result the event stays dirty.
                            If iRslt = -1 Then
                                ' Val turns an empty or non-numeric result code into 0, and 0 is
                                ' what clears Dirty below.
                                lErrCode = Val(cpStatement(1).Procedure.Parm("po_result_code").ParmValue)
                                sssErrMessage = cpStatement(1).Procedure.Parm("po_result_message").ParmValue
                                ' Dirty is cleared only when the insert succeeded, so a later
                                ' Save does not resend this event.
                                If lErrCode = 0 Then .Dirty = False
                            End If
                        End If
                        ' Runs for every dirty event with a positive ID, outside the EventStatus
                        ' check. Audit entries are therefore written for events EventStatus marked
                        ' inactive and for events whose insert did not succeed. It does not change
                        ' Dirty.
                        AdvancedAuditingSave(oEvent, mcSourceIDs)
                    End If
                End If
            End With
        Next
        oSourceID = Nothing
        oEvent = Nothing
    End Sub

    ''' <summary>
    ''' Builds the same ng_add_sig_events call as the parameterless Save but executes nothing. When
    ''' bStmtSngTrans is True, each statement is appended to arrTrnStatement for the caller to run.
    ''' AdvancedAuditingSave is not called here, so events saved this way produce no AuditLog entry
    ''' from this class.
    ''' </summary>
    Public Sub Save(ByRef arrTrnStatement() As MITAREXTransTSType, ByVal bStmtSngTrans As Boolean)
        Dim oEvent As MITAREXEvent
        Dim oSourceID As MITAREXSourceID
        Dim lLoop2 As Integer
        Dim cpStatement() As MITAREXTransTSType
        Dim sErrMessage As String = String.Empty
        Dim sErrSource As String = String.Empty
        Dim lErrNumber As Short = 0
        Dim iTimeZoneID As Integer = 0

        ' This overload's time-zone lookup has only the session and DSN paths; DBConnectionString
        ' is not consulted.
        If (gsDSN = vbNullString) Then    '*** From session?
            If (GalraNo.Data.TimeZoneDbHelper.TimeZonesEnabled) Then
                Dim server As ServerDateTime = New ServerDateTime()
                iTimeZoneID = server.ReferenceId
                server = Nothing
            End If
        Else
            Dim tzhInstance As TimeZoneDbHelper.Instance = TimeZoneDbHelper.CreateInstance(GalraNo.Core.InstanceMgr.ProcessInstance, gsDSN, gsDBUser, gsDBPassword)
            Dim server As ServerDateTime = New ServerDateTime(tzhInstance)
            If (tzhInstance.TimeZonesEnabled) Then
                iTimeZoneID = server.ReferenceId
                server = Nothing
            End If
        End If

        moTrans = Nothing
        For Each oEvent In mcolEvents
            With oEvent
                If .Dirty = True Then
                    If CInt(.ID) > 0 Then
                        ' Same gate as the parameterless Save: the event is dirty, its ID converts
                        ' to a positive integer, and EventStatus reports it active.
                        If EventStatus(CInt(.ID)) = True Then
                            ForceSourceIDs()
                            lLoop2 = 0
                            sErrMessage = Nothing

                            ReDim cpStatement(1)
                            cpStatement(1) = New MITAREXTransTSType
                            With cpStatement(1).Procedure
                                .ProcedureName = "ng_add_sig_events"
                                Call .AddParmVar("pi_practice_id", IIf(oEvent.PracticeID = vbNullString, gcMisc.PracticeID, oEvent.PracticeID), 0)
                                Call .AddParmVar("pi_enterprise_id", IIf(oEvent.EnterpriseID = vbNullString, gcMisc.EnterpriseID, oEvent.EnterpriseID), 0)
                                Call .AddParmVar("pi_sig_event_id", gcODBC.CreateGUID, 0)
                                For Each oSourceID In mcSourceIDs
                                    lLoop2 = lLoop2 + 1
                                    Call .AddParmVar("pi_source" & lLoop2 & "_id", oSourceID.ID, 82)
                                Next
                                oSourceID = Nothing
                                Call .AddParmVar("pi_event_source_type", oEvent.SourceType, 0)
                                Call .AddParmVar("pi_sig_id", oEvent.ID, 0)
                                Call .AddParmVar("pi_sig_msg", oEvent.DBMessage, 0)
                                Call .AddParmVar("pi_pre_mod", oEvent.OldData, 0)
                                Call .AddParmVar("pi_post_mod", oEvent.NewData, 0)
                                Call .AddParmVar("pi_user_id", Val(gcMisc.User), 0)
                                Call .AddParmVar("pi_group_id", oEvent.GroupID, 82)
                                Call .AddParmVar("pi_check_sig_admin_ind", "N", 0)

                                Call .AddParmVar("pi_create_timestamp_tz", iTimeZoneID, 9)

                            End With
                            ' arrTrnStatement must already be allocated, because UBound is read
                            ' from it. With UBound 2, the array grows to 3 and index 3 receives a
                            ' new statement whose Procedure is set from the one just built.
                            If bStmtSngTrans Then
                                ReDim Preserve arrTrnStatement(UBound(arrTrnStatement) + 1)
                                arrTrnStatement(UBound(arrTrnStatement)) = New MITAREXTransTSType
                                arrTrnStatement(UBound(arrTrnStatement)).Procedure = cpStatement(1).Procedure
                            End If
                            ' Cleared even when bStmtSngTrans is False. In that case the built
                            ' statement is dropped, yet the event no longer counts as dirty for a
                            ' later Save.
                            .Dirty = False
                        End If
                    End If
                End If
            End With
        Next
        oSourceID = Nothing
        oEvent = Nothing
    End Sub

    ''' <summary>
    ''' Looks up one display value for an audit record and returns the first column of the first
    ''' row, trimmed, or an empty result when nothing is found. sSource selects the query: "Account"
    ''' gives the guarantor's name, "Person" the person's name, "EnccounterNumber" the encounter
    ''' number for person sID1 and encounter sID2, and "AccountNumber" the account number.
    ''' </summary>
    Private Function GetSourceData(ByVal sSource As String, ByVal sID1 As String, Optional ByVal sID2 As String = vbNullString, Optional ByVal sID3 As String = vbNullString, Optional ByVal sID4 As String = vbNullString) As String
        On Error GoTo L1
        Dim lErrNumber As Short
        Dim vData(,) As String
        Dim lRecsAffected As Integer
        Dim iRslt As Short
        Dim sResult As String
        Dim sTemp As String = String.Empty

        sResult = vbNullString


        ' A blank source or first ID returns an empty result at once, without touching mcTrans.
        If sSource = vbNullString Or sID1 = vbNullString Then GoTo L0



        Select Case sSource
            ' Runs two queries. The first reads guar_type for the account; "P" then reloads
            ' mcTrans with the person-name query and "E" with the employer-name query, and the
            ' shared load after the Select runs it. For any other type, including no row, mcTrans
            ' still holds the guar_type query, so the shared load runs it again and returns that
            ' value.
            Case "Account"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "accounts a"
                    .Columns = "guar_type"
                    .Where = "where a.enterprise_id = '" & SqlEscape(gcMisc.EnterpriseID) & "' and a.practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' and a.acct_id = '" & SqlEscape(Trim(sID1)) & "' "
                End With

                iRslt = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, vData, lErrNumber, lRecsAffected, Nothing))
                If (lRecsAffected > 0) Then sTemp = Trim(vData(1, 1))

                If sTemp = "P" Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "accounts a, person p"
                        .Columns = "first_name, last_name"
                        .Where = "where a.enterprise_id = '" & SqlEscape(gcMisc.EnterpriseID) & "' and a.practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' and p.person_id = a.guar_id and a.acct_id  = '" & SqlEscape(Trim(sID1)) & "' "
                        ' Column 1 is passed through the data layer's name formatting before it
                        ' reaches vData.
                        .FormatCol(1) = 17      'TRANSTYPE_STRING_NAME
                    End With
                ElseIf sTemp = "E" Then
                    With mcTrans
                        .Init()
                        .Trans = "select"
                        .Table = "accounts a, employer_mstr em"
                        .Columns = "name"
                        .Where = "where a.enterprise_id = '" & SqlEscape(gcMisc.EnterpriseID) & "' and a.practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' and em.employer_id = a.guar_id and a.acct_id = '" & SqlEscape(Trim(sID1)) & "' "
                    End With
                End If

            Case "Person"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person p"
                    .Columns = "last_name, first_name"
                    .Where = "where p.person_id = '" & SqlEscape(Trim(sID1)) & "' "
                    .FormatCol(1) = 17      'TRANSTYPE_STRING_NAME
                End With

            Case "EnccounterNumber"
                ' Without an encounter ID, the function leaves before any query and returns
                ' Nothing.
                If Trim(sID2) = vbNullString Then Exit Function
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "person p, patient_encounter pe"
                    .Columns = "enc_nbr"
                    .Where = "where p.person_id = '" & SqlEscape(Trim(sID1)) & "' and p.person_id = pe.person_id and pe.enc_id = '" & SqlEscape(Trim(sID2)) & "'"
                End With
            Case "AccountNumber"
                With mcTrans
                    .Init()
                    .Trans = "select"
                    .Table = "accounts a"
                    .Columns = "acct_nbr"
                    .Where = "where a.enterprise_id = '" & SqlEscape(gcMisc.EnterpriseID) & "' and a.practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' and a.acct_id = '" & SqlEscape(Trim(sID1)) & "' "
                End With
            Case Else
        End Select

        ' One load shared by every case; it runs whatever query mcTrans holds at this point.
        iRslt = gcMisc.Process(gcODBC.DBLoadArray(mcTrans, vData, lErrNumber, lRecsAffected, Nothing))
        If (lRecsAffected > 0) Then sResult = Trim(vData(1, 1))

L0:
        vData = Nothing

        Return sResult
' Errors are reported through MMErrorMsg, and the function still returns sResult, which is empty
' unless the load had already set it.
L1:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "GetSourceData")
        GoTo L0

    End Function

    ''' <summary>
    ''' Turns one saved event into a single AuditLog call chosen by its ID. It passes GUIDs parsed
    ''' from the first source IDs and names or numbers fetched with GetSourceData. Source ID 1 is
    ''' the person or account, and source ID 2 is the encounter where the call takes one. Any
    ''' exception, including a source ID that is not a valid GUID, is caught here and not re-raised.
    ''' </summary>
    Public Sub AdvancedAuditingSave(cEvent As MITAREXEvent, cSourceIDs As MITAREXSourceIDs)

        Dim cSourceID As MITAREXSourceID

        Dim sSourceID1 As String = String.Empty
        Dim sSourceID2 As String = String.Empty
        Dim sSourceID3 As String = String.Empty
        Dim sSourceID4 As String = String.Empty

        '***
        Dim lLoop1 As Int32
        Dim gPatientGuid As Guid
        Dim gEncounterGuid As Guid
        Dim gAccountGuid As Guid

        Dim Security As SecurityItem = Nothing

        Try
            '*** Get our source IDs
            lLoop1 = 1
            For Each cSourceID In cSourceIDs
                Select Case lLoop1
                    Case 1
                        sSourceID1 = CStr(cSourceID.ID)
                    Case 2
                        sSourceID2 = CStr(cSourceID.ID)
                    Case 3
                        sSourceID3 = CStr(cSourceID.ID)
                    Case 4
                        sSourceID4 = CStr(cSourceID.ID)
                End Select
                lLoop1 = lLoop1 + 1
            Next
            cSourceID = Nothing

            ' Only the ICS page and document events parse their IDs up front, as patient,
            ' encounter and account GUIDs, and a blank ID becomes Guid.Empty. Every other case
            ' calls New Guid on the raw string, which throws into the Catch when the string is
            ' empty or not a GUID.
            If cEvent.ID = EventIDConstants.mmICSPageScanned Or cEvent.ID = EventIDConstants.mmICSPageIndexed Or cEvent.ID = EventIDConstants.mmICSPageReIndexed Or cEvent.ID = EventIDConstants.mmICSPageHidden Or cEvent.ID = EventIDConstants.mmICSPageMoved Or cEvent.ID = EventIDConstants.mmICSPageAnnotated Or cEvent.ID = EventIDConstants.mmICSCreatedToDo Or cEvent.ID = EventIDConstants.mmICSPageViewed Or cEvent.ID = EventIDConstants.mmICSDocumentDeleted Or cEvent.ID = EventIDConstants.mmICSPageDeleted Or cEvent.ID = EventIDConstants.mmICSSignedWithoutFullReview Or cEvent.ID = EventIDConstants.mmICSDocumentSigned Or cEvent.ID = EventIDConstants.mmICSPageAppended Or cEvent.ID = EventIDConstants.mmICSDocumentExported Or cEvent.ID = EventIDConstants.mmICSPageImported Then
                If sSourceID1 = vbNullString Or sSourceID1 Is Nothing Then gPatientGuid = Guid.Empty Else gPatientGuid = New Guid(sSourceID1)
                If sSourceID2 = vbNullString Or sSourceID2 Is Nothing Then gEncounterGuid = Guid.Empty Else gEncounterGuid = New Guid(sSourceID2)
                If sSourceID3 = vbNullString Or sSourceID3 Is Nothing Then gAccountGuid = Guid.Empty Else gAccountGuid = New Guid(sSourceID3)
            End If

            ' Account events pass the account GUID and the guarantor name. Encounter events pass
            ' person and encounter GUIDs, the person's name and the encounter number read back
            ' from the database. Chart and person events pass the person GUID and name, and system
            ' events mostly pass DataTrail entries. An ID with an empty Case, or with no Case,
            ' writes nothing.
            Select Case cEvent.ID
                Case EventIDConstants.mmBudgetLettersPrinted, EventIDConstants.mmBudgetLettersExported, EventIDConstants.mmBudgetLettersElectronic
                    AuditLog.Account.BudgetLetterPrinted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.CurrentDueDate, cEvent.NewDueDate)
                Case EventIDConstants.mmInvoicesPrinted
                    AuditLog.Account.InvoicePrinted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.NewData)
                Case EventIDConstants.mmMergeAccounts
                    AuditLog.Account.MergeAccounts(New Guid(sSourceID1), GetSourceData("Account", sSourceID1))
                Case EventIDConstants.mmAccountFormTemplatePrinted
                    AuditLog.Account.FormTemplatePrinted(New Guid(sSourceID1), cEvent.TemplateName, CInt(GetSourceData("AccountNumber", sSourceID1)))
                Case EventIDConstants.mmAccountAccessed
                    AuditLog.Account.AccountAccessed(New Guid(sSourceID1), GetSourceData("Account", sSourceID1))
                Case EventIDConstants.mmInvoiceChargeDeleted
                    AuditLog.Account.InvoiceChargeDeleted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.ChargeSIM, cEvent.ChargePrice, cEvent.Rendering, CInt(cEvent.InvoiceNumber))
                Case EventIDConstants.mmBudgetEstablished
                    AuditLog.Account.BudgetEstablished(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.BudgetType, cEvent.StartDate, cEvent.EndDate, cEvent.BudgetPmtCycleDesc, cEvent.BudgetBeginBal, cEvent.BudgetPmtAmt, cEvent.BudgetNoOfPmts)
                Case EventIDConstants.mmBudgetPaymentPosted
                    AuditLog.Account.BudgetPaymentPosted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.BudgetPmtAmt, cEvent.BudgetOldNoOfPmts, cEvent.BudgetNoOfPmts, cEvent.BudgetCurBal)
                Case EventIDConstants.mmBudgetDisabled
                    AuditLog.Account.BudgetPlanDisabled(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.NewData)
                Case EventIDConstants.mmStatementCounterModified
                    AuditLog.Account.StatementCounterModified(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.OldData)
                Case EventIDConstants.mmBudgetReestablish
                    AuditLog.Account.BudgetReestablished(New Guid(sSourceID1), GetSourceData("Account", sSourceID1))
                Case EventIDConstants.mmBudgetTerminated
                    AuditLog.Account.BudgetTerminated(New Guid(sSourceID1), GetSourceData("Account", sSourceID1))
                Case EventIDConstants.mmBatchAcctCollectionLettersPrinted, EventIDConstants.mmBatchAcctCollectionLettersExported, EventIDConstants.mmBatchAcctCollectionLettersElectronic
                    AuditLog.Account.BatchCollectionLettersPrinted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.BucketBalance)
                Case EventIDConstants.mmBudgetStatementsPrinted
                    AuditLog.Account.BudgetStatementsPrinted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.CurrentDueDate, cEvent.NewDueDate)
                Case EventIDConstants.mmDemandAccountLetterPrinted, EventIDConstants.mmDemandAccountLetterExported, EventIDConstants.mmDemandAccountLetterElectronic
                    AuditLog.Account.DemandAccountLetterPrinted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), cEvent.NewData)
                ' StatementMode "Encounter" logs against the person, with the encounter GUID from
                ' source ID 2 and the event's encounter number; any other mode logs against the
                ' account. Both record the current local time, as text, for the last statement
                ' date.
                Case EventIDConstants.mmStatementsPrinted, EventIDConstants.mmStatementsExported
                    'Save statement history - account
                    If cEvent.StatementMode = "Encounter" Then
                        AuditLog.Account.StatementsPrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), New Guid(sSourceID2), CInt(cEvent.EncounterNumber), {
                                                          New DataTrail(Nothing, "Last Statement Date", "", DateTime.Now.ToString, Nothing),
                                                          New DataTrail(Nothing, "Patient Balance", "", cEvent.StatementPatientBalance, Nothing),
                                                          New DataTrail(Nothing, "Insurance Balance", "", cEvent.StatementInsuranceBalance, Nothing)
                                                      })
                    Else
                        AuditLog.Account.StatementsPrinted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), CInt(cEvent.AccountNumber),
                                                          {New DataTrail(Nothing, "Last Statement Date", "", DateTime.Now.ToString, Nothing),
                                                           New DataTrail(Nothing, "Patient Balance", "", cEvent.StatementPatientBalance, Nothing),
                                                           New DataTrail(Nothing, "Insurance Balance", "", cEvent.StatementInsuranceBalance, Nothing)
                                                          })
                    End If
                ' Only the sources "Account", "Invoice" and "Encounter" log anything. The
                ' Encounter form adds the encounter GUID and payer, and the Invoice form adds the
                ' invoice number. For Account and Invoice, a freshly generated GUID fills the
                ' third argument.
                Case EventIDConstants.mmUnpostedTransDeleted
                    Select Case cEvent.BatchTransactionSource
                        Case "Account"
                            AuditLog.Account.UnpostedTransactionDeleted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), Guid.NewGuid,
                                                               New DataTrail() {
                                                               New DataTrail(Nothing, "Batch Date", Nothing, cEvent.BatchDate, Nothing),
                                                               New DataTrail(Nothing, "Batch Number", Nothing, cEvent.BatchNumber, ""),
                                                               New DataTrail(Nothing, "Batch Item Number", Nothing, cEvent.BatchItemNumber, ""),
                                                               New DataTrail(Nothing, cEvent.BatchTransactionType & " Amount", Nothing, cEvent.BatchTransactionAmount, "")
                                                               })
                        Case "Invoice"
                            AuditLog.Account.UnpostedTransactionDeleted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), Guid.NewGuid,
                                                               New DataTrail() {
                                                               New DataTrail(Nothing, "Batch Date", Nothing, cEvent.BatchDate, Nothing),
                                                               New DataTrail(Nothing, "Batch Number", Nothing, cEvent.BatchNumber, ""),
                                                               New DataTrail(Nothing, "Batch Item Number", Nothing, cEvent.BatchItemNumber, ""),
                                                               New DataTrail(Nothing, cEvent.BatchTransactionType & " Amount", Nothing, cEvent.BatchTransactionAmount, ""),
                                                               New DataTrail(Nothing, "Invoice Number", Nothing, cEvent.InvoiceNumber, "")
                                                               })
                        Case "Encounter"
                            AuditLog.Account.UnpostedTransactionDeleted(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), New Guid(sSourceID2),
                                                               New DataTrail() {
                                                               New DataTrail(Nothing, "Batch Date", Nothing, cEvent.BatchDate, Nothing),
                                                               New DataTrail(Nothing, "Batch Number", Nothing, cEvent.BatchNumber, ""),
                                                               New DataTrail(Nothing, "Batch Item Number", Nothing, cEvent.BatchItemNumber, ""),
                                                               New DataTrail(Nothing, cEvent.BatchTransactionType & " Amount", Nothing, cEvent.BatchTransactionAmount, ""),
                                                               New DataTrail(Nothing, "Payer", Nothing, cEvent.PayerName, "")
                                                               })
                    End Select
                ' Handles the same three sources as the delete case, but the Account and Invoice
                ' forms pass Guid.Empty as the third argument instead of a new GUID.
                Case EventIDConstants.mmUnpostedTransModified
                    Select Case cEvent.BatchTransactionSource
                        Case "Account"
                            AuditLog.Account.UnpostedTransactionModified(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), Guid.Empty,
                                                               New DataTrail() {
                                                               New DataTrail(Nothing, "Batch Date", Nothing, cEvent.BatchDate, Nothing),
                                                               New DataTrail(Nothing, "Batch Number", Nothing, cEvent.BatchNumber, ""),
                                                               New DataTrail(Nothing, "Batch Item Number", Nothing, cEvent.BatchItemNumber, ""),
                                                               New DataTrail(Nothing, cEvent.BatchTransactionType & " Amount", Nothing, cEvent.BatchTransactionAmount, "")
                                                               })
                        Case "Invoice"
                            AuditLog.Account.UnpostedTransactionModified(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), Guid.Empty,
                                                               New DataTrail() {
                                                               New DataTrail(Nothing, "Batch Date", Nothing, cEvent.BatchDate, Nothing),
                                                               New DataTrail(Nothing, "Batch Number", Nothing, cEvent.BatchNumber, ""),
                                                               New DataTrail(Nothing, "Batch Item Number", Nothing, cEvent.BatchItemNumber, ""),
                                                               New DataTrail(Nothing, cEvent.BatchTransactionType & " Amount", Nothing, cEvent.BatchTransactionAmount, ""),
                                                               New DataTrail(Nothing, "Invoice Number", Nothing, cEvent.InvoiceNumber, "")
                                                               })
                        Case "Encounter"
                            AuditLog.Account.UnpostedTransactionModified(New Guid(sSourceID1), GetSourceData("Account", sSourceID1), New Guid(sSourceID2),
                                                               New DataTrail() {
                                                               New DataTrail(Nothing, "Batch Date", Nothing, cEvent.BatchDate, Nothing),
                                                               New DataTrail(Nothing, "Batch Number", Nothing, cEvent.BatchNumber, ""),
                                                               New DataTrail(Nothing, "Batch Item Number", Nothing, cEvent.BatchItemNumber, ""),
                                                               New DataTrail(Nothing, cEvent.BatchTransactionType & " Amount", Nothing, cEvent.BatchTransactionAmount, ""),
                                                               New DataTrail(Nothing, "Payer", Nothing, cEvent.PayerName, "")
                                                               })
                    End Select
                Case EventIDConstants.mmChargeFieldModified
                Case EventIDConstants.mmBatchCollectionLettersPrinted, EventIDConstants.mmBatchCollectionLettersExported, EventIDConstants.mmBatchCollectionLettersElectronic
                    ' Encounter numbers come back from GetSourceData as text and go through CInt,
                    ' so an empty lookup result raises and is handled by the Catch below.
                    AuditLog.Encounter.BatchCollectionLettersPrinted(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmEncounterStatusChange
                    AuditLog.Encounter.StatusChange(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.OldData, cEvent.NewData)
                Case EventIDConstants.mmEncounterCollectionAgencyChange
                    AuditLog.Encounter.CollectionAgencyChange(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.OldData, cEvent.NewData)
                Case EventIDConstants.mmClaimDeletedFromEncounter 'claim deleted
                    AuditLog.Encounter.ClaimDeletedFromEncounter(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmNewEncounterCreated 'new episode created
                    AuditLog.Encounter.NewEncounterCreated(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmMergeEncounters
                    AuditLog.Encounter.MergeEncounters(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmEncounterAccessed 'Encounter Accessed
                    AuditLog.Encounter.EncounterAccessed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), EncounterAccessType.NotSpecified)
                Case EventIDConstants.mmEncounterInsuranceDeleted 'insurance was deleted
                    AuditLog.Encounter.EncounterInsuranceDeleted(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.PayerName, cEvent.Relationship,
                                           {
                                               New DataTrail(Nothing, cEvent.Message, cEvent.OldData, cEvent.NewData, Nothing)
                                           })
                Case EventIDConstants.mmCOBReordered
                    'audit with insurance name on episode COB
                    AuditLog.Encounter.COBReordered(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.PayerName, cEvent.COB)
                Case EventIDConstants.mmOutsourced
                    AuditLog.Encounter.Outsourced(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.ChargeSIM)
                Case EventIDConstants.mmOutsourceRecovered
                    AuditLog.Encounter.OutsourceRecovered(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.ChargeSIM)
                Case EventIDConstants.mmClaimPrinted
                    AuditLog.Encounter.ClaimPrinted(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.ClaimForm, cEvent.PayerLevel, cEvent.PayerName)
                Case EventIDConstants.mmChargeBucketsChange
                    Dim oChanges = {New DataTrail("Balance Control Change", Nothing, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)}
                    AuditLog.Encounter.ChargeBucketsChange(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), oChanges)

                Case EventIDConstants.mmCustomDunningChanged 'Custom Dunning Changed
                    AuditLog.Encounter.CustomDunningChanged(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.OldData, cEvent.NewData)

                Case EventIDConstants.mmCreateMedicalNecessityCheckRequest 'request med nec check
                    ' When source ID 2 is empty, the request is logged with Guid.Empty as the
                    ' encounter, and the encounter-number lookup returns without a query.
                    If sSourceID2 = vbNullString Then
                        AuditLog.Encounter.CreateMedicalNecessityCheckRequest(New Guid(sSourceID1), Guid.Empty, GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.CPT4, cEvent.ICD9, cEvent.State)
                    Else
                        AuditLog.Encounter.CreateMedicalNecessityCheckRequest(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.CPT4, cEvent.ICD9, cEvent.State)
                    End If

                Case EventIDConstants.mmClaimCreated 'claim created
                    ' "Batch" and "Clean" map directly to the enum, and any other text, including
                    ' empty, is logged as Dirty.
                    If cEvent.ClaimTypeCreated = "Batch" Then
                        AuditLog.Encounter.ClaimCreated(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimTypeCreated.Batch, cEvent.PayerName, cEvent.ClaimMediaType)
                    ElseIf cEvent.ClaimTypeCreated = "Clean" Then
                        AuditLog.Encounter.ClaimCreated(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimTypeCreated.Clean, cEvent.PayerName, cEvent.ClaimMediaType)
                    Else
                        AuditLog.Encounter.ClaimCreated(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimTypeCreated.Dirty, cEvent.PayerName, cEvent.ClaimMediaType)
                    End If
                Case EventIDConstants.mmClaimSuppressed
                    ' Any ClaimSuppressMethod other than exactly "Suppressed" is logged as
                    ' Unsuppressed.
                    If cEvent.ClaimSuppressMethod = "Suppressed" Then
                        AuditLog.Encounter.ClaimSuppressed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimSuppressedMethod.Suppressed, cEvent.PayerName, cEvent.ClaimSuppressReason, cEvent.ClaimMediaType)
                    Else
                        AuditLog.Encounter.ClaimSuppressed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimSuppressedMethod.Unsuppressed, cEvent.PayerName, cEvent.ClaimSuppressReason, cEvent.ClaimMediaType)
                    End If
                Case EventIDConstants.mmClaimViewed
                    ' Unlike claim creation, unmatched text is logged as Clean here; "Batch" and
                    ' "Dirty" are the explicit matches.
                    If cEvent.ClaimTypeCreated = "Batch" Then
                        AuditLog.Encounter.ClaimViewed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimTypeCreated.Batch, cEvent.PayerName, cEvent.ClaimForm, cEvent.ClaimStatus)
                    ElseIf cEvent.ClaimTypeCreated = "Dirty" Then
                        AuditLog.Encounter.ClaimViewed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimTypeCreated.Dirty, cEvent.PayerName, cEvent.ClaimForm, cEvent.ClaimStatus)
                    Else
                        AuditLog.Encounter.ClaimViewed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), ClaimTypeCreated.Clean, cEvent.PayerName, cEvent.ClaimForm, cEvent.ClaimStatus)
                    End If
                Case EventIDConstants.mmEncounterFieldChanged
                    AuditLog.Encounter.FieldChanged(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmEncounterGuarantorChanged
                    AuditLog.Encounter.GuarantorChanged(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.OldData, cEvent.NewData)
                Case EventIDConstants.mmRealTimeAdjudicationReqSent   'Real Time Adjudication Request Sent
                    AuditLog.Encounter.RealTimeAdjudicationRequestSent(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmEncounterBillPrinted 'Bill printed
                    AuditLog.Encounter.BillPrinted(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.NewData)
                Case EventIDConstants.mmEncounterDiagnosisViewed
                    AuditLog.Encounter.DiagnosisViewed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))

                Case EventIDConstants.mmBalanceControlAccessed
                    AuditLog.Encounter.BalanceControlAccessed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))

                Case EventIDConstants.mmTransactionEntryAccessed
                    AuditLog.Encounter.TransactionEntryAccessed(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.BatchNumber)

                Case EventIDConstants.mmRecallLettersPrinted
                    'recall letters printed for chart
                    AuditLog.Chart.RecallLettersPrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))

                Case EventIDConstants.mmAppointmentLettersPrinted, EventIDConstants.mmAppointmentLettersExported, EventIDConstants.mmAppointmentLettersElectronic
                    'appointment letters 
                    AuditLog.Chart.AppointmentLettersPrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.ApptDateTime)
                Case EventIDConstants.mmReferralRequestResponse
                    'referral request response
                    AuditLog.Chart.ReferralRequestResponse(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))
                Case EventIDConstants.mmEligibilityInquiryResponse
                    'eligibility inquiry response
                    AuditLog.Chart.EligibilityInquiryResponse(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.NewData, cEvent.NewData)
                Case EventIDConstants.mmChartCreated
                    AuditLog.Chart.ChartCreated(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))
                Case EventIDConstants.mmEncounterDeleted
                    AuditLog.Chart.EncounterDeleted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.EncounterNumber)
                Case EventIDConstants.mmMergeCharts 'merge charts
                    AuditLog.Chart.MergeChart(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), {New DataTrail("", "Merge Charts", cEvent.Message, "", "")})
                Case EventIDConstants.mmPatientStatusChange 'patient status change
                    AuditLog.Chart.PatientStatusChanged(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.OldData, cEvent.NewData)
                Case EventIDConstants.mmPatientDataSheetPrinted 'demographic sheet printed
                    AuditLog.Chart.PatientDataSheetPrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))
                Case EventIDConstants.mmFormTemplatePrinted
                    ' TemplateSource picks the target, and any value other than the four listed
                    ' logs nothing. The APPT form converts ApptDateTime after appending an M, so
                    ' the stored text must be something CDate accepts once M is added, such as a
                    ' time ending in A or P.
                    Select Case cEvent.TemplateSource
                        Case "CLAIM"
                            AuditLog.Chart.ClaimFormTemplatePrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.TemplateName, cEvent.EncounterNumber)
                        Case "ENCOUNTER"
                            AuditLog.Chart.EncounterFormTemplatePrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.TemplateName, cEvent.EncounterNumber)
                        Case "APPT"
                            AuditLog.Chart.AppointmentFormTemplatePrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.TemplateName, CDate(cEvent.ApptDateTime & "M"))
                        ' The account number is passed straight from the event, whereas
                        ' mmAccountFormTemplatePrinted reads it from the database through
                        ' GetSourceData.
                        Case "ACCT"
                            AuditLog.Account.FormTemplatePrinted(New Guid(sSourceID1), cEvent.TemplateName, cEvent.AccountNumber)
                    End Select

                Case EventIDConstants.mmLabelTemplatePrinted
                    ' Routes label templates the same way as form templates, with the same four
                    ' sources and the same handling of ApptDateTime.
                    Select Case cEvent.TemplateSource
                        Case "CLAIM"
                            AuditLog.Chart.ClaimLabelTemplatePrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.TemplateName, cEvent.EncounterNumber)
                        Case "ENCOUNTER"
                            AuditLog.Chart.EncounterLabelTemplatePrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.TemplateName, cEvent.EncounterNumber)
                        Case "APPT"
                            AuditLog.Chart.AppointmentLabelTemplatePrinted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.TemplateName, CDate(cEvent.ApptDateTime & "M"))
                        Case "ACCT"
                            AuditLog.Account.LabelTemplatePrinted(New Guid(sSourceID1), cEvent.TemplateName, cEvent.AccountNumber)
                    End Select

                Case EventIDConstants.mmRelationshipHidden
                    AuditLog.Chart.RelationshipHidden(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Relationship, cEvent.RelationshipDescription)
                Case EventIDConstants.mmRelationshipDeleted
                    AuditLog.Chart.RelationshipDeleted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Message)
                Case EventIDConstants.mmAppointmentAccessed
                    AuditLog.Chart.AppointmentAccessed(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), CDate(cEvent.ApptDateTime & "M"))
                Case EventIDConstants.mmPrivacyNoticeChange
                    AuditLog.Chart.PrivacyNoticeChangeIssueDate(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Message & " from " & cEvent.OldData & " to " & cEvent.NewData)
                Case EventIDConstants.mmEmployerInsuranceChange
                    AuditLog.Chart.EmployerInsuranceChange(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.OldData, cEvent.NewData)
                Case EventIDConstants.mmChartAccessed
                    ' Chart accessed and chart closed use the event's own PatientName instead of a
                    ' database lookup.
                    AuditLog.Chart.ChartAccessed(New Guid(sSourceID1), cEvent.PatientName)
                Case EventIDConstants.mmChartClosed
                    AuditLog.Chart.ChartClosed(New Guid(sSourceID1), cEvent.PatientName)
                Case EventIDConstants.mmDemandEncLetterPrinted, EventIDConstants.mmDemandEncLetterExported, EventIDConstants.mmDemandEncLetterElectronic
                    AuditLog.Encounter.DemandEncounterLetterPrinted(New Guid(sSourceID1), New Guid(sSourceID2), GetSourceData("Person", sSourceID1), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)), cEvent.NewData)


                Case EventIDConstants.mmApptTooltipViewed 'appt tooltip viewed
                    ' ApptDateTime is read as fixed-position digits: four for the year, then two
                    ' each for month, day, hour and minute, so it needs at least 12 characters,
                    ' and the seconds are set to 0. Shorter text makes Substring throw into the
                    ' Catch.
                    AuditLog.Chart.AppointmentTooltipViewed(New Guid(sSourceID1), cEvent.PatientName, New DateTime(CInt(cEvent.ApptDateTime.Substring(0, 4)), CInt(cEvent.ApptDateTime.Substring(4, 2)), CInt(cEvent.ApptDateTime.Substring(6, 2)), CInt(cEvent.ApptDateTime.Substring(8, 2)), CInt(cEvent.ApptDateTime.Substring(10, 2)), 0))

                Case EventIDConstants.mmReverseAutoAdjustLookup
                    AuditLog.SystemAudit.ReverseAutoAdjustmentProcessLookupSearch({New DataTrail("Reverse Auto Adjust Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmAppointmentLookup
                    AuditLog.SystemAudit.AppointmentLookupSearch({New DataTrail("Appointment Lookup Search Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmPersonMergeLookup
                    AuditLog.SystemAudit.PersonMergeLookupSearch({New DataTrail("Person Merge Search Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmEncounterChargeDeleted
                    AuditLog.Chart.EncounterChargeDeleted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.ChargeSIM, cEvent.ChargePrice, cEvent.Rendering, cEvent.EncounterNumber)

                Case EventIDConstants.mmAppointmentWaitlistCreated
                    AuditLog.Chart.AppointmentWaitlistCreated(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Resource, cEvent.[Event], cEvent.Duration, cEvent.Location, CDate(cEvent.StartDate & "M"), CDate(cEvent.EndDate & "M"))

                Case EventIDConstants.mmAppointmentWaitlistDeleted
                    AuditLog.Chart.AppointmentWaitlistDeleted(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Resource, cEvent.[Event], cEvent.Location, CDate(cEvent.StartDate & "M"), CDate(cEvent.EndDate & "M"))
                Case EventIDConstants.mmAppointmentWaitlistCompletedSuccessfully
                    AuditLog.Chart.AppointmentWaitlistCompletedSuccessfully(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), CDate(cEvent.ApptDateTime & "M"), cEvent.Resource, cEvent.[Event])

                Case EventIDConstants.mmAppointmentConflictOverride
                    ' Without a person ID, the override is logged as a system event; with one, it
                    ' is logged on that person's chart.
                    If sSourceID1 = vbNullString Then
                        AuditLog.SystemAudit.AppointmentConflictOverride(cEvent.[Event], CDate(cEvent.ApptDateTime & "M"))
                    Else
                        AuditLog.Chart.AppointmentConflictOverride(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.[Event], CDate(cEvent.ApptDateTime & "M"))
                    End If
                Case EventIDConstants.mmReferralRequestIssue
                    'referral request sent
                    AuditLog.Chart.ReferralRequestIssued(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Rendering)
                Case EventIDConstants.mmEligibilityInquiryIssue
                    'eligibility request sent
                    AuditLog.Chart.EligibilityInquiryIssue(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.PayerName, cEvent.RenderingLoc)

                Case EventIDConstants.mmGuarantorChanged 'Guarantor changed
                    AuditLog.Chart.GuarantorChanged(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), CStr(cEvent.OldData), CStr(cEvent.NewData))

                Case EventIDConstants.mmTaskFieldChanged 'Edit clinical task
                    ' Trim makes a source ID 2 of only spaces count as no task, as with the
                    ' single-space padding ForceSourceIDs adds, and Guid.Empty is passed.
                    If Trim(sSourceID2) = vbNullString Then
                        AuditLog.Chart.TaskFieldChanged(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), Guid.Empty,
                                               cEvent.Message, cEvent.OldData, cEvent.NewData)
                    Else
                        AuditLog.Chart.TaskFieldChanged(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), New Guid(sSourceID2),
                                               cEvent.Message, cEvent.OldData, cEvent.NewData)
                    End If
                Case EventIDConstants.mmChartUD1
                Case EventIDConstants.mmChartUD2
                Case EventIDConstants.mmChartUD3
                Case EventIDConstants.mmChartUD4
                Case EventIDConstants.mmChartUD5
                Case EventIDConstants.mmChartUD6
                Case EventIDConstants.mmChartUD7
                Case EventIDConstants.mmChartUD8
                Case EventIDConstants.mmMergePeople 'merge patient
                    ' Passes only the person GUID and the event message, without a name lookup.
                    AuditLog.Person.MergePeople(New Guid(sSourceID1), {New DataTrail("", "Merge People", cEvent.Message, "", "")})
                Case EventIDConstants.mmAddressChanged 'patient address change
                    AuditLog.Person.AddressChanged(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), "Address Change", {New DataTrail("person", "address change", cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined1Change
                    ' Each client-defined field change passes its own fixed number, stepping by
                    ' one from UD1 to UD14. It names the DataTrail field with the value of the
                    ' matching PersonUD enterprise preference, read through GetEnterprisePref.
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6003, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD1, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined2Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6004, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD2, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined3Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6005, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD3, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined4Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6006, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD4, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined5Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6007, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD5, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined6Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6008, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD6, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined7Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6009, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD7, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined8Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6010, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD8, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined9Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6011, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD9, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined10Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6012, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD10, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined11Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6013, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD11, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined12Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6014, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD12, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined13Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6015, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD13, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmClientDefined14Change
                    AuditLog.Person.ClientDefinedChange(New Guid(sSourceID1), 6016, cEvent.DBMessage, {New DataTrail("person_ud", gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PersonUD14, False), cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmPHIFieldAccessed
                    AuditLog.Person.PHIFieldAccessed(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), cEvent.Message, cEvent.OldData, cEvent.NewData)

                Case EventIDConstants.mmEMPIUpdatedDemo
                    AuditLog.Person.EMPIUpdatedDemo(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), {New DataTrail("Demographics updated by External MPI system", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmDupePersonIgnoreClicked
                    AuditLog.Person.DupePersonIgnoreClicked(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))
                Case EventIDConstants.mmChargeCreditDateUpdated

                Case EventIDConstants.mmPersonMaintenanceViewed
                    'PHI Person Maintenance Viewed
                    AuditLog.Person.MaintenanceScreenAccessed(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))


                Case EventIDConstants.mmPersonSupportingRoleViewed
                    'PHI Person Supporting Role Viewed
                    AuditLog.Person.SupportingRoleScreenAccessed(New Guid(sSourceID1), GetSourceData("Person", sSourceID1))

                Case EventIDConstants.mmICSPageScanned  ''ics scan
                    ' The ICS cases use the GUIDs parsed before the Select, so blank encounter or
                    ' account IDs are logged as Guid.Empty instead of raising.
                    AuditLog.Ics.PageScanned(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSPagePath)
                Case EventIDConstants.mmICSPageIndexed  ''ics indexed ics page
                    AuditLog.Ics.IcsPageIndexed(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentDescription, {
                                           New DataTrail("Page Filed", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)
                                       })


                Case EventIDConstants.mmICSPageReIndexed  ''ics reindexed ICs page
                    AuditLog.Ics.PageReindexed(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentDescription, {
                                          New DataTrail("Page Re-Filed", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)
                                      })

                Case EventIDConstants.mmICSPageHidden  ''ics patient page hidden
                    AuditLog.Ics.PageHidden(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSPageNumber, cEvent.ICSPagePath)


                Case EventIDConstants.mmICSPageMoved  ''ics page moved
                    AuditLog.Ics.PageMoved(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPagePath)


                Case EventIDConstants.mmICSPageAnnotated   ''ics annotated
                    AuditLog.Ics.PageAnnotated(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPageNumber)

                Case EventIDConstants.mmICSCreatedToDo   ''ics todocreated
                    AuditLog.Ics.CreatedToDo(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1))

                Case EventIDConstants.mmICSPageViewed   ''ics viewed
                    AuditLog.Ics.PageViewed(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPageNumber)

                Case EventIDConstants.mmICSDocumentDeleted   ''ics deleted

                    AuditLog.Ics.DocumentDeleted(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber)

                Case EventIDConstants.mmICSPageDeleted
                    ''ics page deleted
                    AuditLog.Ics.PageDeleted(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPagePath)

                Case EventIDConstants.mmICSSignedWithoutFullReview 'signed
                    AuditLog.Ics.DocumentSignedWithoutFullReview(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPageNumber)
                Case EventIDConstants.mmICSDocumentSigned
                    AuditLog.Ics.DocumentSigned(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPageNumber)

                Case EventIDConstants.mmICSPageAppended   ''ics page appended to document
                    AuditLog.Ics.PageAppended(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPagePath, cEvent.FileSize)

                Case EventIDConstants.mmICSDocumentExported   ''ics exported

                    AuditLog.Ics.DocumentExported(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber)
                Case EventIDConstants.mmICSPageImported   ''ics page imported
                    AuditLog.Ics.PageImported(gPatientGuid, gEncounterGuid, gAccountGuid, GetSourceData("Person", sSourceID1), cEvent.ICSDocumentNumber, cEvent.ICSPagePath, cEvent.FileSize)


                ' The Paq cases log only when the first three source IDs are all non-empty.
                Case EventIDConstants.mmICSPaqAccepted
                    'audit paq accepted
                    If sSourceID1 <> vbNullString And sSourceID2 <> vbNullString And sSourceID3 <> vbNullString Then
                        AuditLog.Paq.ICSImageAccepted(Guid.NewGuid, "Person Name", Guid.NewGuid, Guid.NewGuid, "Provider Name", Guid.NewGuid)
                    End If
                Case EventIDConstants.mmICSPaqRejected
                    'Reject a Paq
                    If sSourceID1 <> vbNullString And sSourceID2 <> vbNullString And sSourceID3 <> vbNullString Then
                        AuditLog.Paq.ICSImageRejected(Guid.NewGuid, "Person Name", Guid.NewGuid, Guid.NewGuid, "Provider Name", Guid.NewGuid)
                    End If
                Case EventIDConstants.mmICSPaqReassigned
                    'ReAssign a Paq
                    If sSourceID1 <> vbNullString And sSourceID2 <> vbNullString And sSourceID3 <> vbNullString Then
                        AuditLog.Paq.ICSImageReassigned(Guid.NewGuid, "Person Name", Guid.NewGuid, Guid.NewGuid, "Provider Name", Guid.NewGuid)
                    End If
                Case EventIDConstants.mmICSPaqAdded
                    'Add a Paq
                    If sSourceID1 <> vbNullString And sSourceID2 <> vbNullString And sSourceID3 <> vbNullString Then
                        AuditLog.Paq.ICSImageAdded(Guid.NewGuid, "Person Name", Guid.NewGuid, Guid.NewGuid, "Provider Name", Guid.NewGuid)
                    End If
                ' Login events take the enterprise and practice from the session. The valid-login
                ' case also converts the session user with CInt, which raises into the Catch for
                ' non-numeric text.
                Case EventIDConstants.mmSystemInvalidLoginPIN
                    'system-invalid login, Invalid PIN
                    AuditLog.ApplicationAccess.LogOnAttemptInvalidPinId(cEvent.Product, gcMisc.EnterpriseID, gcMisc.PracticeID, cEvent.NumberofLogonAttempts, cEvent.UserFullName)
                Case EventIDConstants.mmSystemInvalidLoginUserPassword
                    'system-invalid user/password
                    AuditLog.ApplicationAccess.LogOnAttemptInvalidPassword(cEvent.Product, gcMisc.EnterpriseID, gcMisc.PracticeID, cEvent.OldData, cEvent.NumberofLogonAttempts, cEvent.UserFullName)
                Case EventIDConstants.mmSystemLevelValidLogin
                    'system-Valid Login
                    AuditLog.ApplicationAccess.SuccessfulLogOn(cEvent.Product, gcMisc.EnterpriseID, gcMisc.PracticeID,
                                                      CInt(gcMisc.User), cEvent.NumberofLogonAttempts, cEvent.UserFullName)

                ' All three product logouts map to the same UserLogOff call; these are also the
                ' events whose failures the Catch does not show.
                Case EventIDConstants.mmSystemLevelValidLogoutEMR
                    'Logoff Event happens here
                    AuditLog.ApplicationAccess.UserLogOff()

                Case EventIDConstants.mmSystemLevelValidLogoutEPM
                    'Logoff Event happens here
                    AuditLog.ApplicationAccess.UserLogOff()
                Case EventIDConstants.mmSystemLevelValidLogoutICS
                    'Logoff Event happens here
                    AuditLog.ApplicationAccess.UserLogOff()
                Case EventIDConstants.mmSystemSecurityItemModified
                    'Security item Changed
                    Select Case cEvent.SecurityPermissionText
                        Case "Print"
                            Security = New SecurityItem(SecurityPermissionType.Print, cEvent.SecurityPermissionAllowed)
                        Case "View"
                            Security = New SecurityItem(SecurityPermissionType.View, cEvent.SecurityPermissionAllowed)
                        Case "Update"
                            Security = New SecurityItem(SecurityPermissionType.Update, cEvent.SecurityPermissionAllowed)
                        Case "Add"
                            Security = New SecurityItem(SecurityPermissionType.Add, cEvent.SecurityPermissionAllowed)
                        Case "Boolean"
                            Security = New SecurityItem(SecurityPermissionType.Boolean, cEvent.SecurityPermissionAllowed)
                        Case "Delete"
                            Security = New SecurityItem(SecurityPermissionType.Delete, cEvent.SecurityPermissionAllowed)
                    End Select

                    AuditLog.Security.SecurityItemChanged(cEvent.PermPos, SecurityItemType.Group, CInt(cEvent.GroupID), cEvent.PermDesc, {Security})

                Case EventIDConstants.mmPersonLookupSearchCriteria
                    'search criteria - Person Lookup

                    'i.e Name, ID, Phone No., Address
                    AuditLog.SystemAudit.PersonLookupSearchCriteria({New DataTrail("Person/Patient Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmSystemMultStaNotAllowed
                    'Multi Station Not Allowed
                    AuditLog.SystemAudit.MultiStationNotAllowed()
                Case EventIDConstants.mmSystemMultStaLogonsExceeded
                    'Multi Station Logon exceeds Maximum

                    AuditLog.SystemAudit.MultiStationLogonsExceeded() 'obsolete


                Case EventIDConstants.mmReportsRanByUser
                    'Report run by a user
                    AuditLog.SystemAudit.ReportRanByUser(cEvent.ReportName, cEvent.NewData)

                Case EventIDConstants.mmEMREMRReportExported
                    'Report exported by a user
                    AuditLog.SystemAudit.ReportExportedByUser(cEvent.ReportName)

                Case EventIDConstants.mmMemorizedReportDeleted
                    'Memorized report deleted from the report logs

                Case EventIDConstants.mmInsuranceVerified
                    ' Exceptions for Audit Trail for Insurance Carriers for patients with no insurance
                    AuditLog.Encounter.InsuranceNotVerified(New Guid(sSourceID1), GetSourceData("Person", sSourceID1), New Guid(sSourceID2), CInt(GetSourceData("EnccounterNumber", sSourceID1, sSourceID2)))
                Case EventIDConstants.mmPracticeBatchAdded 'batch added
                    ' The practice number comes from the session rather than the event, and this
                    ' call is the only batch-grouping entry in this class that includes it.
                    AuditLog.SystemAudit.PracticeBatchAdded({New DataTrail(Nothing, "Enterprise group number", Nothing, cEvent.EnterpriseGroupNumber, Nothing), New DataTrail(Nothing, "Enterprise group date", Nothing, cEvent.EnterpriseGroupDate, Nothing),
                                              New DataTrail(Nothing, "Practice name", Nothing, cEvent.PracticeName, Nothing), New DataTrail(Nothing, "Practice number", Nothing, gcMisc.PracticeID, Nothing)})
                Case EventIDConstants.mmEntBatchGroupingCreated
                    'audit enterprise batch grouping created
                    AuditLog.SystemAudit.EnterpriseBatchGroupingCreated({New DataTrail(Nothing, "Enterprise group number", Nothing, cEvent.EnterpriseGroupNumber, Nothing),
                                                                 New DataTrail(Nothing, "Enterprise group date", Nothing, cEvent.EnterpriseGroupDate, Nothing),
                                              New DataTrail(Nothing, "Practice name", Nothing, cEvent.PracticeName, Nothing)})
                Case EventIDConstants.mmEntBatchGroupingCompleted 'closed
                    AuditLog.SystemAudit.EnterpriseBatchGroupingCompleted({New DataTrail(Nothing, "Enterprise group number", Nothing, cEvent.EnterpriseGroupNumber, Nothing),
                                                                 New DataTrail(Nothing, "Enterprise group date", Nothing, cEvent.EnterpriseGroupDate, Nothing),
                                              New DataTrail(Nothing, "Practice name", Nothing, cEvent.PracticeName, Nothing)})

                Case EventIDConstants.mmEntBatchGroupingDeleted 'removed
                    AuditLog.SystemAudit.EnterpriseBatchGroupingDeleted({New DataTrail(Nothing, "Enterprise group number", Nothing, cEvent.EnterpriseGroupNumber, Nothing),
                                                                 New DataTrail(Nothing, "Enterprise group date", Nothing, cEvent.EnterpriseGroupDate, Nothing),
                                              New DataTrail(Nothing, "Practice name", Nothing, cEvent.PracticeName, Nothing)})
                Case EventIDConstants.mmEncounterLookupSearchCriteria 'Encounter lookup search
                    AuditLog.SystemAudit.EncounterLookupSearch({New DataTrail("Encounter Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmOutsourceChargeLookupSearchCriteria 'Outsource lookup search
                    AuditLog.SystemAudit.OutsourceProcessLookupSearch({New DataTrail("Outsource Charge Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmRentalInfoLookupSearchCriteria 'Rental search
                    AuditLog.SystemAudit.PendingRentalEncounterProcessLookupSearch({New DataTrail("Pending Rental Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmWorklogManagerLookupSearchCriteria 'Worklog lookup search
                    AuditLog.SystemAudit.WorklogManagerLookupSearch({New DataTrail("Worklog Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})
                Case EventIDConstants.mmPendingChargesLookupSearchCriteria 'Pending charges lookup search
                    AuditLog.SystemAudit.PendingChargesProcessLookupSearch({New DataTrail("Pending Charges Lookup Criteria", cEvent.Message, cEvent.OldData, cEvent.NewData, cEvent.DBMessage)})

                Case EventIDConstants.mmUniPrefCheckInteraction 'uni pref check changed
                    ' The preference-change calls pass the old and new values with an empty
                    ' DataTrail array.
                    AuditLog.SystemAudit.UniPrefCheckInteractionChanged(cEvent.OldData, cEvent.NewData, {})
                Case EventIDConstants.mmUniPrefAllergyInteractionLevelDisplayDefault 'uni pref check changed
                    AuditLog.SystemAudit.UniPrefAllergyInteractionLevelDisplayDefaultChanged(cEvent.OldData, cEvent.NewData, {})
                Case EventIDConstants.mmUniPrefAllergyInteractionLevelDisplayedMinimum 'uni pref check changed
                    AuditLog.SystemAudit.UniPrefAllergyInteractionLevelDisplayedMinimumChanged(cEvent.OldData, cEvent.NewData, {})
                Case EventIDConstants.mmUniPrefInteractionLevelDispalyedMinimum 'uni pref check changed

                    AuditLog.SystemAudit.UniPrefDrugInteractionLevelDisplayedMinimumChanged(cEvent.OldData, cEvent.NewData, {})
                Case EventIDConstants.mmUniPrefInteractionLevelDisplayDefault 'uni pref check changed
                    AuditLog.SystemAudit.UniPrefDrugInteractionLevelDisplayDefaultChanged(cEvent.OldData, cEvent.NewData, {})

                Case EventIDConstants.mmUserPrefCheckInteraction 'user pref check
                    AuditLog.SystemAudit.UserPrefCheckInteractionChanged(cEvent.UserName, cEvent.OldData, cEvent.NewData, {})

                Case EventIDConstants.mmNewUserCreated 'new user
                    AuditLog.SystemAudit.NewUserAdded(cEvent.UserId, cEvent.UserName, {})

            End Select

        Catch ex As Exception
            ' The message shows the event ID and the exception text. Because nothing is re-raised,
            ' the calling Save moves on to the next event either way.
            If cEvent.ID <> EventIDConstants.mmSystemLevelValidLogoutICS And cEvent.ID <> EventIDConstants.mmSystemLevelValidLogoutEPM And cEvent.ID <> EventIDConstants.mmSystemLevelValidLogoutEMR Then
                Call gcMisc.ShowMessageBox("Can't Log Audit Event: " & vbNewLine & vbNewLine & "Sig Event: " & cEvent.ID.ToString & vbNewLine & vbNewLine & "Error: " & ex.Message & vbNewLine & vbNewLine & "Please contact technical support", MsgBoxStyle.OkOnly, "GalraNo Audit")
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Adds entries until the list holds MaxIDs, each with its ID set to a single space; with Count
    ''' 2 and MaxIDs 4, it adds entries 3 and 4. BuildWhereClause treats a one-character ID as
    ''' missing, so padded slots later filter as sourceN_id is null. AdvancedAuditingSave receives
    ''' them as a space, not an empty string.
    ''' </summary>
    Private Sub ForceSourceIDs()
        Dim cID As MITAREXSourceID
        Dim lLoop As Integer

        With mcSourceIDs
            If .Count < .MaxIDs Then
                For lLoop = .Count + 1 To .MaxIDs
                    cID = .Add(Nothing)
                    cID.ID = " "
                Next
            End If
        End With
        cID = Nothing
    End Sub

    ''' <summary>
    ''' Always starts with a where on enterprise_id or practice_id, chosen by EnterpriseEvents, then
    ''' adds one condition per source ID by position. The IDs "abc", "{IGNORE}" and " " give
    ''' source1_id = 'abc' and source3_id is null: the ignored entry still takes position 2, so the
    ''' third entry maps to source3_id.
    ''' </summary>
    Private Function BuildWhereClause() As String
        Dim cID As MITAREXSourceID
        Dim lLoop As Integer
        Dim sWhere As String = String.Empty
        If mbEnterpriseEvents = True Then
            sWhere = "where s.enterprise_id = '" & SqlEscape(gcMisc.EnterpriseID) & "' "
        Else
            sWhere = "where s.practice_id = '" & SqlEscape(gcMisc.PracticeID) & "' "
        End If
        lLoop = 0
        For Each cID In mcSourceIDs
            lLoop = lLoop + 1
            ' The test is on length, so any one-character value, not only the space ForceSourceIDs
            ' writes, becomes an is null condition instead of an equality.
            If Len(cID.ID) > 1 Then
                'No where clause is added for {IGNORE}
                If cID.ID <> "{IGNORE}" Then
                    sWhere = sWhere & " and " & "source" & lLoop & "_id = '" & SqlEscape(CStr(cID.ID)) & "'"
                End If
            Else
                sWhere = sWhere & " and " & "source" & lLoop & "_id is null"
            End If
        Next
        cID = Nothing
        BuildWhereClause = sWhere
    End Function

    ''' <summary>
    ''' Doubles every single quote so the value stays inside the quoted literal it is embedded in;
    ''' a'b becomes a''b, and no other characters are changed.
    ''' </summary>
    Private Function SqlEscape(ByVal sValue As String) As String
        SqlEscape = Replace(sValue, "'", "''")
    End Function

    ''' <summary>
    ''' Accepts a 1-based position, as Short or Integer, or a string key. A key is turned into a
    ''' position through the event's Index, which depends on Index matching position. Returns True
    ''' on success or when the collection is empty, and False after an error has been reported
    ''' through MMErrorMsg.
    ''' </summary>
    Public Function Remove(ByVal vKey As Object) As Boolean
        On Error GoTo L1
        Dim cEvent As MITAREXEvent
        Dim lLoop As Integer
        Dim lKey As Integer

        If mcolEvents.Count > 0 Then
            Select Case VarType(vKey)
                Case VariantType.Short
                    lKey = vKey
                Case VariantType.Integer
                    lKey = vKey
                Case VariantType.String
                    lKey = Item(CStr(vKey)).Index
            End Select
            cEvent = Item(lKey)
            cEvent.Parent = Nothing
            cEvent = Nothing
            mcolEvents.Remove(lKey)
            If lKey <> 0 Then   '*** 0 = Remove all
                ' Events after the removed one shift down by one, so their Index values are
                ' rewritten from lKey to the new Count. Removing position 2 of 4 renumbers the
                ' former 3 and 4 as 2 and 3.
                For lLoop = lKey To Count
                    Item(lLoop).Index = lLoop
                Next
            End If
        End If

        Remove = True
L0:
        Exit Function
L1:
        Call gcMisc.MMErrorMsg(Err, TypeName(Me), "Remove")
        Remove = False
        Resume L0
    End Function

End Class
