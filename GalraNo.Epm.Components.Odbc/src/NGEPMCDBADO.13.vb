Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Partial Public Class NGEPMCDBADO
    Implements INGEPMCDB

    Public Function DBRefreshMasters(ByVal sTableType As String) As Short Implements INGEPMCDB.DBRefreshMasters
        '**********************************************************************************************************
        '* Summary: Check to see if we need to refresh the code tables, and if the necessary for feel free to do so.
        '*
        '* RULES
        '*
        '* DOES NOT CORRECT REMOTE DATA.
        '*
        '**********************************************************************************************************
        Dim cTrans As New MITAREXTransType
        Dim sTimestamp As String = ""       'Timestamp from the DB at the starting point
        Dim cTSTrans As New MITAREXTransTSType   'Used to hold the transaction information for getting the timestamp.  Is not passed around outside of this procedure
        Dim saData(,) As String = Nothing   'String array used to process temporary data from the DB.

        DBRefreshMasters = -1
        DBRefreshMasters = -1
        sTableType = sTableType.Trim.ToUpper
        If sTableType = "INIT_CT" Then 'For when the db changes
            ' Only a switch of server or database name resets the cache. Repeated INIT calls
            ' against the same database do nothing.
            If Not gsServer.Equals(msDBServer) OrElse Not gsDBName.Equals(msDBName) Then
                ' Setting the saved stamp to TIMESTAMP_INIT makes the next CT check see a
                ' change and reload. Zeroing the timer lets that check get past the 120-second
                ' throttle.
                msSaveTSCT = TIMESTAMP_INIT
                mlCTTimer = 0
                gsServer = Me.msDBServer
                gsDBName = Me.msDBName
            End If
        ElseIf sTableType = "INIT_ML" Then 'For when the db changes
            If Not gsServer.Equals(msDBServer) OrElse Not gsDBName.Equals(msDBName) Then
                msSaveTSML = TIMESTAMP_INIT
                mlMLTimer = 0
                gsServer = Me.msDBServer
                gsDBName = Me.msDBName
            End If
        ElseIf sTableType = "CT" Then
            ' Timer counts seconds since midnight, and mlCTTimer is Shared, so across all
            ' instances the code_tables timestamp is read at most once every 120 seconds.
            ' Calls in between return -1 without touching the database.
            If DateAndTime.Timer - mlCTTimer > 120 OrElse DateAndTime.Timer < mlCTTimer Then
                mlCTTimer = CInt(DateAndTime.Timer)
            Else
                DBRefreshMasters = -1
                Exit Function
            End If

            ' Returns the DBGetTimeStamp result from here on, so a changed timestamp yields
            ' that call's code rather than -1.
            With cTSTrans ' get the time stamp from the code_table table
                .Table = "code_tables"
                .Where = String.Empty
            End With
            DBRefreshMasters = DBGetTimeStamp(cTSTrans, "TSONLY")
            sTimestamp = cTSTrans.Timestamp

            If msSaveTSCT = sTimestamp Then
                'Current timestammp is the same as the one we have cached, therefore no need to read from the DB.
                DBRefreshMasters = -1
                Exit Function
            Else
                ' The new stamp is stored before the reload runs.
                msSaveTSCT = sTimestamp
            End If

            ' Distributed and server-side instances always reload. A two-tier client reloads
            ' unless it is a report server.
            If (moParent.IsDistributed) Or (moParent.IsServerSide) Then
                RefreshCodeTables()
            Else
                'Server runs all the time, we do not need to be consistent and load code tables 
                'for non ReportServer applications
                If Not mbReportServer Then
                    RefreshCodeTables()
                End If
            End If
        ElseIf sTableType = "ML" OrElse sTableType = "ML_NOW" Then 'Check our time stamp against the latest time stamp.  If we have the
            'most recent, exit.  if not, then re-load our cache.
            If Not moParent.AppLoading Then
                ' ML_NOW skips both the 30-second throttle and the timestamp compare, so it
                ' always reloads and leaves msSaveTSML as it was.
                If sTableType = "ML" Then
                    If DateAndTime.Timer - mlMLTimer > 30 OrElse DateAndTime.Timer < mlMLTimer Then
                        mlMLTimer = CInt(DateAndTime.Timer)
                    Else
                        DBRefreshMasters = -1
                        Exit Function
                    End If
                    '2 Tier change - re-read timestamp only when 30seconds have passed
                    With cTSTrans
                        .Table = "mstr_lists"
                        .Where = String.Empty
                    End With
                    DBRefreshMasters = DBGetTimeStamp(cTSTrans, "TSONLY")
                    sTimestamp = cTSTrans.Timestamp

                    If msSaveTSML = sTimestamp Then
                        'Current timestammp is the same as the one we have cached, therefore no need to read from the DB.
                        DBRefreshMasters = -1
                        Exit Function
                    Else
                        msSaveTSML = sTimestamp
                    End If
                End If
                If (moParent.IsDistributed) Or (moParent.IsServerSide) Then
                    RefreshMasterLists()
                Else
                    RefreshMasterLists()
                End If
            End If
        End If
        cTrans = Nothing
        cTSTrans = Nothing
    End Function

    Private Sub RefreshMasterLists()

        Dim cTrans As New MITAREXTransType
        Dim cTSTrans As New MITAREXTransTSType
        Dim saData(,) As String = Nothing   'String array used to process temporary data from the DB.

        Dim ll2 As Long
        Dim sLastMLType As String
        Dim ll As Long
        Dim lReturnCode As Short                  'Return code used when validating the data in the Out Parameters.
        Dim lRowsReturned As Short                'Number of columns returned from the DB.
        Dim lColumnCount As Integer                'Number of columns from the DB
        Dim sEnterpriseID As String = String.Empty
        lReturnCode = -1

        Dim nAttempts As Integer = 0
        ' we were getting something weird where the master lists were failing to load and were null.  then when called again
        ' a 2nd time they were fine.   this change is to attempt to load the master lists up to 5 times trying to trap it.
        While nAttempts < 5
            cTrans.Init()
            cTrans.Trans = "SELECT"
            cTrans.Table = "mstr_lists"
            cTrans.Columns = "DISTINCT mstr_list_type"
            lReturnCode = DBLoadArray(cTrans, saData, lRowsReturned, lColumnCount, Nothing)

            ' No rows and no columns is taken to mean the table is missing. The message is
            ' shown and the existing cache and index are kept.
            If lRowsReturned = 0 And lColumnCount = 0 Then
                mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table mstr_lists does not exist or is set up improperly." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                lReturnCode = 0
                Exit While ' exit the function if we don't have any Master Lists
            End If

            If lColumnCount = 0 Then
                ' The index gets 5 spare slots beyond the distinct type count, to absorb types
                ' added between the two queries, and slot 0 is never used. For example, 12
                ' distinct types give ReDim(17), so slots 1 to 17 are usable.
                ReDim matMLIndex(5)
            Else
                ReDim matMLIndex(lColumnCount + 5)
            End If

            ' Falls back to the parent's enterprise when Misc has none.
            If mcMisc.EnterpriseID Is Nothing Then
                sEnterpriseID = moParent.ASEnterprise
            Else
                sEnterpriseID = mcMisc.EnterpriseID
            End If

            cTrans.Init()
            cTrans.Trans = "SELECT"
            cTrans.Table = "mstr_lists"
            cTrans.Columns = "mstr_list_type, mstr_list_item_desc, " & "mstr_list_item_id, delete_ind, practice_id, enterprise_id"
            ' Loads rows for the shared enterprise '00000' plus the current one. Single quotes
            ' are doubled so the ID stays one SQL literal.
            cTrans.Where = "WHERE cache_ind = 'Y' and " _
                & "(enterprise_id = '00000' or enterprise_id = '" & Replace(sEnterpriseID, "'", "''") & "')"
            ' The index build below needs all rows of one list type to be adjacent, which
            ' ordering by mstr_list_type guarantees.
            cTrans.OrderBy = "ORDER BY mstr_list_type, mstr_list_item_desc"
            lReturnCode = DBLoadArray(cTrans, masMasterLists, lRowsReturned, lColumnCount, Nothing)

            If masMasterLists Is Nothing Then 'Retry if masMasterLists is empty
                nAttempts = nAttempts + 1
                If nAttempts < 5 Then
                    System.Threading.Thread.Sleep(500)
                    Continue While
                Else
                    Throw New System.Exception("Failed to load master lists.")
                End If
            End If
            ' The index is rebuilt under gobjSyncML so other holders of this lock never see a
            ' half-built range table.
            SyncLock gobjSyncML
                'Step through the Master Lists and build the Index.
                sLastMLType = String.Empty
                ll2 = 1
                If lColumnCount > 0 Then
                    sLastMLType = MasterLists(1, 1)
                    matMLIndex(ll2).sName = UCase(MasterLists(1, 1))
                    matMLIndex(ll2).iStart = 1
                    ' Each change of type closes the previous range at the row before and
                    ' opens a new one. For example, rows A,A,B give entry 1 = A rows 1-2 and
                    ' entry 2 = B row 3.
                    For ll = 1 To lColumnCount
                        ' Types are compared case-insensitively here, unlike the code table
                        ' build.
                        If LCase(MasterLists(1, ll)) <> LCase(sLastMLType) Then
                            ll2 = ll2 + 1
                            ' Once the spare slots run out, the message is shown and indexing
                            ' stops. Types in later rows get no entry.
                            If ll2 > UBound(matMLIndex) Then
                                mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - " & "Code Tables or Master Lists have exceeded their capacity." _
                                    & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                                Exit For
                            End If
                            matMLIndex(ll2).iStart = ll
                            matMLIndex(ll2 - 1).iEnd = ll - 1
                            sLastMLType = MasterLists(1, ll)
                            matMLIndex(ll2).sName = UCase(MasterLists(1, ll))
                        End If
                    Next
                    ' After a full loop ll is one past the last row, so the last range ends on
                    ' the final row.
                    matMLIndex(ll2).iEnd = ll - 1
                End If
            End SyncLock

            ' A non-empty load ends the retry loop.
            Exit While 'we have loaded the master lists exit
        End While
    End Sub ' RefreshMasterLists

    Private Sub RefreshCodeTables()
        Dim cTrans As New MITAREXTransType
        Dim cTSTrans As New MITAREXTransTSType
        Dim saData(,) As String = Nothing   'String array used to process temporary data from the DB.

        ' ll and ll2 are Short, so more than 32,767 code table rows raise an overflow.
        Dim ll As Short
        Dim ll2 As Short
        Dim sLastCTType As String
        Dim lReturnCode As Short                  'Return code used when validating the data in the Out Parameters.
        Dim lRowsReturned As Short                'Number of columns returned from the DB.
        Dim lColumnCount As Integer                'Number of columns from the DB
        lReturnCode = -1

        cTrans.Init()
        cTrans.Trans = "SELECT"
        cTrans.Table = "code_tables"
        cTrans.Columns = "DISTINCT code_type"
        lReturnCode = DBLoadArray(cTrans, saData, lRowsReturned, lColumnCount, Nothing)

        ' The same missing-table check as for master lists, but code tables get no retry.
        If lRowsReturned = 0 And lColumnCount = 0 Then
            mcMisc.ShowMessageBox("DBRefreshMasters: Error, the table code_tables does not exist or is set up improperly." & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg _
                , MsgBoxStyle.Exclamation, "")
            lReturnCode = 0
            Exit Sub ' exit the function if we don't have any Code Tables
        End If
        If lColumnCount = 0 Then
            ReDim matCTIndex(5)
        Else
            ReDim matCTIndex(lColumnCount + 5)
        End If

        cTrans.Init()
        cTrans.Trans = "SELECT"
        cTrans.Table = "code_tables"
        ' attribute1 is cached as well. It is the fifth column of each cached row.
        cTrans.Columns = "code_type, description, " & "code, delete_ind, attribute1" ' Added Attribute1 to columns allowed to be cached, should fix issue Print Preview DMS1561
        cTrans.OrderBy = "ORDER BY code_type, description"
        lReturnCode = DBLoadArray(cTrans, masCodeTables, lRowsReturned, lColumnCount, Nothing)

        SyncLock gobjSyncCT
            'Step through the Code Tables and build the Index.
            sLastCTType = String.Empty

            ll2 = 1
            If lColumnCount > 0 Then
                sLastCTType = CodeTables(1, 1)
                matCTIndex(ll2).sName = UCase(CodeTables(1, 1))
                matCTIndex(ll2).iStart = 1
                For ll = 1 To lColumnCount
                    ' This comparison is case-sensitive, but names are stored upper-cased. Two
                    ' types that differ only in case get separate entries under the same name.
                    If CodeTables(1, ll) <> sLastCTType Then
                        ll2 = ll2 + 1
                        If ll2 > UBound(matCTIndex) Then
                            mcMisc.ShowMessageBox("NGEPMODBC::NGEPMCDB::DBRefreshMasters - " & "Code Tables or Master Lists have exceeded their capacity." _
                                & vbNewLine & vbNewLine & mcMisc.ErrorContactMsg, MsgBoxStyle.Exclamation, "")
                            Exit For
                        End If
                        matCTIndex(ll2).iStart = ll
                        matCTIndex(ll2 - 1).iEnd = ll - 1
                        sLastCTType = CodeTables(1, ll)
                        matCTIndex(ll2).sName = UCase(CodeTables(1, ll))
                    End If
                Next
                matCTIndex(ll2).iEnd = ll - 1
            End If
        End SyncLock
    End Sub ' RefreshCodeTables

    Public Function DBSetMaxLengths(ByVal oTrans() As Object, ByRef cTrans As MITAREXTransType, Optional ByRef dtSchema As Object = Nothing) As Short Implements INGEPMCDB.DBSetMaxLengths
        '**********************************************************************************************************
        '* Summary: Open a recordset and set the max length for columns that have a MaxLength parameter
        '*          By doing it this way we are assured that we get the correct length for editboxes causing
        '*          truncating of data.
        '*
        '* Parameters:  [oTrans(n)] - dialog object
        '*              [cTrans] - transaction object
        '*              [dtSchema] - result of schema retrieval
        '* Returns: 0 - Success
        '*         <0 - Error: global vscx_class value for the error created.
        '*
        '* RULES
        '*
        '* Does NOT correct remote data.
        '*
        '* Functions: LoadColumns
        '*
        '* Params:   ByVal oTrans() As Object           - The dialog object
        '*           ByRef cTrans As MITAREXTransType - transaction object
        '**********************************************************************************************************
        Dim hstmt As Integer
        Dim lReturnCode As Short                  'Return code used when validating the data in the Out Parameters.
        Dim iMasterIndex As Short   'Index to mstrlstsIndex table to find columns
        Dim iNumOfColumns As Short  'Number of columns in the transaction
        Dim l As Short              'standard counter
        Dim sTemp As New VB6.FixedLengthString(255)
        Dim sSelect As String       'select statement to open the recordset
        Dim sMessage As String      'Message used to populate error log.
        Dim lMaxLength As Integer   'Variable used to store column width from getcolumnwidth
        Dim sColumnName As String   'temp variable used to contain the column name
        Dim oWidth() As Short
        Dim sWhere As String, sinternalCol As String, sObjectName As String


        ' A three-tier client forwards the call to the server and then carries on locally.
        ' dtSchema is ByRef so the server's schema table can feed the width loop below,
        ' because this client skips opening its own recordset. If remoting fails, the instance
        ' drops to two-tier and reconnects.
        If moParent.IsDistributed = True AndAlso Not moParent.IsServerSide Then
            Try
                moParent.RemoteDB.DBSetMaxLengths(Nothing, cTrans, dtSchema) 'Dispatch to server if running in 3 tier
            Catch oEX As Exception
                CheckRemotingException(oEX)
                moParent.IsDistributed = False
                moParent.DBInitEnvironment(Nothing, False) ' Try to reestablish the connection
            End Try

        End If
        lReturnCode = -1

        sMessage = String.Empty

        Try
            ' All work runs under mobjLock, which guards the shared connection handles and
            ' mDbReader. The Finally releases it on every path, including the early exit on a
            ' failed DBStartTrans.
            System.Threading.Monitor.Enter(mobjLock)

            ' With no columns, or DBSys 10, width setup is skipped, but code list files below
            ' still load.
            If Not cTrans.Columns Is Nothing AndAlso cTrans.Columns.Trim.Length > 0 AndAlso cTrans.DBSys <> 10 Then ' make sure we have a columns

                iMasterIndex = DBGetMasterIndex(cTrans.Table, "MX")      'No column name passed in, initialize index information for the table
                If iMasterIndex > 0 AndAlso cTrans.Columns <> "*" Then 'Table is in the index, go ahead and load columns
                    '2 Tier - Because we are executing SetMaxLengths Both for server and client, no need
                    'to set col lengths twice, use mstrlst array if available... Server operating with 'Option MX' will do this
                    If Not moParent.IsServerSide Then
                        iNumOfColumns = ParseCount(cTrans.Columns, ",") ' get the number of columns
                        ' oWidth is 1-based to line up with oTrans(1..n). Slot 0 is unused.
                        ReDim oWidth(iNumOfColumns)
                        lReturnCode = DBLoadColumns(iMasterIndex, Nothing)
                        For l = 1 To iNumOfColumns
                            Try
                                ' An aliased column such as "t.name" is reduced to "NAME", and
                                ' the lookup key is TABLE.COLUMN in upper case.
                                sColumnName = Trim(UCase(String_parse(cTrans.Columns, ",", l, l)))
                                If InStr(1, sColumnName, ".") > 0 Then
                                    sColumnName = String_parse(sColumnName, ".", 2, 2)
                                End If
                                ' A column missing from mcolDBColumns is skipped silently, and
                                ' its width stays 0.
                                oWidth(l) = CShort(mcolDBColumns(UCase(cTrans.Table) & "." & sColumnName).ColumnLength) ' get the current width for the column
                            Catch ex As Exception
                            End Try

                        Next
                    End If
                    lReturnCode = -1
                Else
                    If (moParent.IsServerSide) OrElse (Not moParent.IsDistributed) Then
                        ' With no Where, the first column is filtered against a fixed value so
                        ' the select returns the schema. An empty GUID is used for
                        ' binary-keep-in-cache columns, '~' otherwise. A '*' or blank first
                        ' column gets no filter.
                        If cTrans.Where = vbNullString Then 'This is a fix for Defect # 666
                            sinternalCol = QPTrim(String_parse(cTrans.Columns, ",", 1, 1)) 'This is a fix for Defect # 666

                            If sinternalCol <> "*" AndAlso sinternalCol.Trim.Length > 0 Then 'This is a fix for Defect # 666
                                If cTrans.FormatCol(1) = TransTypeFormat.mmFormatBinaryKeepInCache Then
                                    sWhere = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '00000000-0000-0000-0000-000000000000'"
                                Else
                                    sWhere = "WHERE " & Trim(String_parse(cTrans.Columns, ",", 1, 1)) & " = '~'"
                                End If
                            Else
                                sWhere = String.Empty
                            End If
                        Else
                            sWhere = cTrans.Where
                        End If
                        'Open a select clause with the first column in columns and where object is not equal to null - This should be tighter...
                        sSelect = "SELECT " & cTrans.Columns & " FROM " & cTrans.Table & " " & sWhere
                        lReturnCode = DBStartTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBSetMaxLengths", sSelect, iNumOfColumns)
                        hstmt = macConstants(meConnectionID).Hstmt
                        ' On failure the error code is returned without calling DBEndTrans.
                        If lReturnCode <> -1 Then
                            DBSetMaxLengths = lReturnCode
                            Exit Function
                        End If
                        ReDim oWidth(iNumOfColumns)
                        Dim iLength As Short = 255
                        dtSchema = New DataTable()
                        dtSchema = mDbReader.GetSchemaTable()
                    End If

                    If Not dtSchema Is Nothing Then
                        For l = 1 To iNumOfColumns
                            ' Schema rows are 0-based, so row l-1 supplies the width for
                            ' control l.
                            oWidth(l) = CShort(dtSchema.Rows(l - 1)("ColumnSize"))
                            Dim FieldType As System.Type = CType(dtSchema.Rows(l - 1)("DataType"), System.Type)
                            If FieldType.Equals(GetType(System.Byte)) Then
                                oWidth(l) = 2
                            ElseIf FieldType.Equals(GetType(System.Int16)) Then
                                oWidth(l) = CType(dtSchema.Rows(l - 1)("NumericPrecision"), Short)
                            ElseIf FieldType.Equals(GetType(System.Int32)) Then
                                oWidth(l) = CType(dtSchema.Rows(l - 1)("NumericPrecision"), Short)
                            ElseIf FieldType.Equals(GetType(System.Int64)) Then
                                oWidth(l) = CType(dtSchema.Rows(l - 1)("NumericPrecision"), Short)
                            ElseIf FieldType.Equals(GetType(System.Single)) Then
                                ' Floating types get precision, plus one character, plus
                                ' scale. For example, precision 10 and scale 2 give 13.
                                oWidth(l) = CType(dtSchema.Rows(l - 1)("NumericPrecision"), Short)
                                oWidth(l) += 1
                                oWidth(l) += dtSchema.Rows(l - 1)("NumericScale")
                            ElseIf FieldType.Equals(GetType(System.Double)) Then
                                oWidth(l) = CType(dtSchema.Rows(l - 1)("NumericPrecision"), Short)
                                oWidth(l) += 1
                                oWidth(l) += dtSchema.Rows(l - 1)("NumericScale")
                            End If
                        Next
                    End If
                    ' DBEndTrans runs only in the same cases that opened the recordset above.
                    If (moParent.IsServerSide) OrElse Not moParent.IsDistributed Then
                        lReturnCode = DBEndTrans(macConstants(meConnectionID).Hdbc, macConstants(meConnectionID).Hstmt, "DBSetMaxLengths")
                    End If
                End If

                If Not moParent.IsServerSide Then
                    For l = 1 To iNumOfColumns
                        lMaxLength = oWidth(l)
                        ' Controls are matched by upper-cased runtime type name. Any other
                        ' type keeps its current length.
                        sObjectName = UCase(TypeName(oTrans(l))).Replace("MITAREX", "NGEPMC")
                        Select Case sObjectName
                            Case "NGEPMCMASKEDTEXTBOXEX", "TEXTBOX", "SSDROPDOWNEDIT", "MASKEDBOX"
                                oTrans(l).MaxLength = lMaxLength
                            Case "SSCOMBOBOXEX", "AXSSCOMBOBOXEX", "NGEPMCCOMBOEX"
                                ' Only Style 0 combos are changed.
                                If oTrans(l).Style = 0 Then ' if the style = 2 there is no edit
                                    ' The mask is cleared before a new one of lMaxLength "C"
                                    ' characters is set. For example, a width of 10 gives
                                    ' "CCCCCCCCCC".
                                    oTrans(l).mask = String.Empty ' need to clear the mask so it does not
                                    oTrans(l).Mask = New String("C"c, lMaxLength) ' truncate the data when MaskDataMode = 2
                                    oTrans(l).MaskType = 0 ' controls can be nasty
                                    oTrans(l).MaskDisplayMode = 3
                                    oTrans(l).MaskClipMode = 3
                                    oTrans(l).MaskDataMode = 3
                                    oTrans(l).PromptChar = Space(1)
                                    oTrans(l).SetMaxLength = lMaxLength
                                End If
                        End Select
                    Next
                End If
            End If

            If Not oTrans Is Nothing Then
                ' The loop bound is the upper bound of oTrans, not the column count. The
                ' remote call passes Nothing, so the server loads no code list files.
                iNumOfColumns = UBound(oTrans)
                'Load any ADO supported Code List Files (Access,Excel, etc)
                For l = 1 To iNumOfColumns
                    If Not String.IsNullOrEmpty(cTrans.CodeListFile(l)) Then
                        ' A file format other than text takes precedence. Otherwise the
                        ' column's FormatCol is used.
                        lReturnCode = DBLoadCodeListFile(oTrans(l), cTrans.CodeListFile(l), CInt(IIf(cTrans.CodeListFileFormat(l) <> TransTypeFormat.mmFormatText, cTrans.CodeListFileFormat(l), cTrans.FormatCol(l))), False)
                    End If
                Next
            End If

            ' The last code set wins, so a code list file load overrides the width result. -1
            ' means success.
            DBSetMaxLengths = lReturnCode

        Finally
            System.Threading.Monitor.Exit(mobjLock)
        End Try
    End Function 'DBSetMaxLengths
End Class
