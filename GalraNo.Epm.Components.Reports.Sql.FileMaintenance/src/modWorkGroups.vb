''' <summary>
''' Builds the definition of a workgroup report in the same shared globals the other setups use,
''' discarding what they held. gacTransTS gets six statements in run order: create the temp table
''' and copy every workgroup row. Then four updates look up descriptions for the scan-to, file-from
''' and cache storage ids and for the connection id. gcTrans selects thirteen fields from the temp
''' table ordered by description, and gacColumns 1 to 13 list those fields in the same order.
''' </summary>
Module modWorkGroups
    Sub NGSetupWorkGroups()

        gacTempTbls = Nothing
        ' Slots 0 and 1 exist, but only slot 1 gets a temp-table entry.
        ReDim gacTempTbls(1)

        Dim liIdx As Short
        For liIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(liIdx) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' One name is reused by the create, insert, update and select statements, so they all
        ' address the same temp table.
        Dim lsTempTblName As String = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = lsTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Six statement slots, 1 to 6, are each paired with filter type 1 in gayFilterSQLType, and
        ' slot 0 stays unset in both arrays.
        ReDim gacTransTS(6)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(6)

        For liIdx = 1 To UBound(gacTransTS)
            gacTransTS(liIdx) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(liIdx) = 1
        Next

        Dim lsSql As String

        ' The four *_desc fields are absent from the insert below and start out null, and
        ' statements 3 to 6 fill them. start_address and end_address are numeric(12) rather than
        ' text.
        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lsTempTblName, Nothing) & " (workgroup_id uniqueidentifier, description varchar (50), start_address numeric(12), end_address numeric(12), " & _
            "scan_to_id uniqueidentifier, file_from_id uniqueidentifier, cache_id uniqueidentifier, cache_days int, connection_id uniqueidentifier NULL , sleep_interval int, active_transfers int, " & _
            "max_transfers int, note varchar (255) NULL, scan_to_desc varchar (200), file_from_desc varchar (200), cache_desc varchar (200), " & _
            "connection_desc varchar (50), delete_ind char (1)) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).sql = lsSql

        ' There is no WHERE clause, so rows flagged by delete_ind are copied too.
        lsSql = "INSERT into " & lsTempTblName & "(workgroup_id, description, start_address, end_address, scan_to_id, file_from_id, cache_id, cache_days, connection_id, sleep_interval, active_transfers, max_transfers, note, delete_ind) "
        lsSql = lsSql & "SELECT w.workgroup_id, w.description, w.start_address, w.end_address, w.scan_to_id, w.file_from_id, " & _
            "w.cache_id, w.cache_days, w.connection_id, w.sleep_interval, w.active_transfers, w.max_transfers, " & _
            "w.note, " & _
            "w.delete_ind "
        lsSql = lsSql & "FROM workgroup w"

        gacTransTS(2).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        ' Each lookup sets one description field by matching a different id column against
        ' storage. A row whose id is null or has no storage match keeps a null description.
        lsSql = lsSql & "SET scan_to_desc = s.description "
        lsSql = lsSql & "FROM storage s "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".scan_to_id = s.storage_id "

        ' These SET clauses hold a single assignment, so no ~ appears, yet the same conversion is
        ' applied as for updates with several assignments.
        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")

        gacTransTS(3).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        lsSql = lsSql & "SET file_from_desc = s.description "
        lsSql = lsSql & "FROM storage s "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".file_from_id = s.storage_id "

        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")

        gacTransTS(4).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        lsSql = lsSql & "SET cache_desc = s.description "
        lsSql = lsSql & "FROM storage s "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".cache_id = s.storage_id "

        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")

        gacTransTS(5).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        ' connection_id is declared NULL, and rows without one keep connection_desc null.
        lsSql = lsSql & "SET connection_desc = c.description "
        lsSql = lsSql & "FROM connection c "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".connection_id = c.connection_id "

        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")

        gacTransTS(6).sql = lsSql

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .trans = "select"
            .Table = lsTempTblName
            ' These thirteen fields are in the same order as gacColumns 1 to 13, so keep the two
            ' lists in step when editing either.
            .Columns = "description, start_address, end_address, scan_to_desc, file_from_desc, cache_desc, cache_days, " & _
            "connection_desc, sleep_interval, active_transfers, max_transfers, note, delete_ind "
            .Where = Nothing
            .OrderBy = "order by description "
        End With

        gacColumns = Nothing
        ReDim gacColumns(13)

        For liIdx = 1 To UBound(gacColumns)
            gacColumns(liIdx) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column defaults to FilterType 6, and none overrides it in this report.
            gacColumns(liIdx).FilterType = 6
        Next liIdx

        With gacColumns(1)
            .ColumnName = "Workgroup"
            .ColumnWidth = 106
            .FilterColumn = "description"
            .ColumnAlias = 702
            .SortOrder = 1

        End With

        With gacColumns(2)
            .ColumnName = "Starting IP"
            .ColumnWidth = 69
            .ColumnAlign = 0
            .FilterColumn = "start_address"
            ' Both IP columns use FormatCol 88, the same value the remote scanning report gives
            ' its IP Address column.
            .FormatCol = 88
            .ColumnAlias = 9
        End With

        With gacColumns(3)
            .ColumnName = "Ending IP"
            .ColumnWidth = 69
            .ColumnAlign = 0
            .FilterColumn = "end_address"
            .FormatCol = 88
            .ColumnAlias = 10
        End With

        With gacColumns(4)
            .ColumnName = "Scan To Desc"
            .ColumnWidth = 146
            .FilterColumn = "scan_to_desc"
            ' The SQLStatement values 3 to 6 on the four description columns match the gacTransTS
            ' slots whose updates fill them.
            .SQLStatement = "3"
            .ColumnAlias = 1659

        End With

        With gacColumns(5)
            .ColumnName = "File From Desc"
            .ColumnWidth = 146
            .FilterColumn = "file_from_desc"
            .ColumnAlias = 1660
            .SQLStatement = "4"
        End With

        With gacColumns(6)
            .ColumnName = "Cache Desc"
            .ColumnWidth = 146
            .FilterColumn = "cache_desc"
            .ColumnAlias = 1289
            .SQLStatement = "5"
        End With

        With gacColumns(7)
            .ColumnName = "Cache Days"
            .ColumnWidth = 60
            .FilterColumn = "cache_days"
            .ColumnAlias = 1639
        End With

        With gacColumns(8)
            .ColumnName = "Connectoin Desc"
            .ColumnWidth = 146
            .FilterColumn = "connection_desc"
            .ColumnAlias = 1661
            .SQLStatement = "6"
        End With

        With gacColumns(9)
            .ColumnName = "Sleep Interval"
            .ColumnWidth = 60
            .FilterColumn = "sleep_interval"
            .ColumnAlias = 1662
        End With

        With gacColumns(10)
            .ColumnName = "Active Transfers"
            .ColumnWidth = 60
            .FilterColumn = "active_transfers"
            .ColumnAlias = 1663
        End With

        With gacColumns(11)
            .ColumnName = "Max Transfers"
            .ColumnWidth = 60
            .FilterColumn = "max_transfers"
            .ColumnAlias = 1664
        End With

        With gacColumns(12)
            .ColumnName = "Note"
            .ColumnWidth = 146
            .FilterColumn = "note"
            .ColumnAlias = 154
        End With

        With gacColumns(13)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            ' ColumnAlias 492 is the same value the other reports give their delete_ind column.
            .ColumnAlias = 492
        End With

    End Sub

End Module
