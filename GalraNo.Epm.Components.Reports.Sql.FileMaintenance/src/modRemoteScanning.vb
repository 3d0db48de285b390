''' <summary>
''' Builds the definition of a report that lists scanning services by refilling the shared globals
''' gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns. gacTransTS gets five
''' statements in run order: create a temp table, copy service rows joined to their machine, fill
''' creator names from user_mstr, fill modifier names, then copy delete_ind again. gcTrans then
''' selects from that same temp table ordered by app_name, and gacColumns describes the nine printed
''' columns. Each call replaces whatever an earlier setup left in these globals.
''' </summary>
Module modRemoteScanning
    Sub NGSetupRemoteScanning()

        gacTempTbls = Nothing
        ' ReDim (1) gives slots 0 and 1, and the loop fills only slot 1, so slot 0 stays Nothing
        ' and one temp table is registered.
        ReDim gacTempTbls(1)

        Dim liIdx As Short
        For liIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(liIdx) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' One name is fetched and reused in every statement below, so the CREATE, the INSERT, the
        ' UPDATEs and the final select all work on the same temp table.
        Dim lsTempTblName As String = gcReportMisc.GetRptTempTableName("FA")

        With gacTempTbls(1)
            .TempTblName = lsTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' gacTransTS and gayFilterSQLType are sized alike: slots 1 to 5 each get a statement
        ' holder and a filter type of 1, and slot 0 of both is left unset.
        ReDim gacTransTS(5)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(5)

        For liIdx = 1 To UBound(gacTransTS)
            gacTransTS(liIdx) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(liIdx) = 1
        Next

        Dim lsSql As String

        ' The column list is appended to the prefix that CreateTempTableConversion returns and
        ' closed with the on-commit suffix. machine_id is never inserted, and the name fields are
        ' filled only by statements 3 and 4, so these columns have to stay nullable.
        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lsTempTblName, Nothing) & " ("
        lsSql += "service_id uniqueidentifier NOT NULL ,"
        lsSql += "machine_id uniqueidentifier  NULL ,"
        lsSql += "app_name varchar(50),"
        lsSql += "machine_name varchar(50),"
        lsSql += "status varchar(50),"
        lsSql += "ip_address varchar(50),"
        lsSql += "delete_ind char (1) NOT NULL DEFAULT ('N'),"
        lsSql += "created_by int NOT NULL ,"
        lsSql += "modified_by int NOT NULL ,"
        lsSql += "last_update datetime NOT NULL,"
        lsSql += "create_timestamp datetime NOT NULL DEFAULT (getdate()),"
        lsSql += "modify_timestamp datetime NOT NULL DEFAULT (getdate()),"
        ' In SQL Server a timestamp column is filled by the server itself, so the insert can leave
        ' row_timestamp out even though it is NOT NULL.
        lsSql += "row_timestamp timestamp NOT NULL,create_last_name varchar(18) null, create_first_name varchar(13) null, "
        lsSql += "create_middle_name char(1) null, modify_last_name varchar(18) null, modify_first_name varchar(13) null, "
        lsSql += "modify_middle_name char(1) null "
        lsSql += ")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).sql = lsSql

        ' The left join keeps services that have no matching machine, and for those rows
        ' machine_name and ip_address stay null. The machine's address column is stored as
        ' ip_address.
        lsSql = "INSERT into " & lsTempTblName & "(service_id,app_name,status,delete_ind,created_by,create_timestamp,modified_by,modify_timestamp,machine_name,ip_address,last_update) "
        lsSql += "SELECT i.service_id,i.app_name,i.status, i.delete_ind, i.created_by, i.create_timestamp, i.modified_by, i.modify_timestamp,m.machine_name,m.address,i.last_update "
        lsSql += "FROM ics_service i left join machine m on m.machine_id=i.machine_id "

        gacTransTS(2).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        ' SET assignments are separated by ~ instead of commas, and the same ~ is passed to
        ' OracleUpdateStatementConversion, so keep that marker when adding assignments. Rows whose
        ' created_by has no match in user_mstr keep null names.
        lsSql = lsSql & "SET create_last_name = u.last_name~ create_first_name = u.first_name~ create_middle_name = u.mi "
        lsSql = lsSql & "FROM user_mstr u "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".created_by = u.user_id "

        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")

        gacTransTS(3).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        lsSql = lsSql & "SET modify_last_name = u.last_name~ modify_first_name = u.first_name~ modify_middle_name = u.mi "
        lsSql = lsSql & "FROM user_mstr u "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".modified_by = u.user_id "
        ' This is the same pattern keyed on modified_by. It runs after statement 3 and touches
        ' only the modify_* fields.
        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")
        gacTransTS(4).sql = lsSql

        lsSql = "UPDATE " & lsTempTblName & " "
        lsSql = lsSql & "SET delete_ind = i.delete_ind "
        lsSql = lsSql & "FROM ics_service i "
        lsSql = lsSql & "WHERE " & lsTempTblName & ".service_id = i.service_id "
        ' This statement has no ~ in it, but it still goes through the same conversion as the
        ' other UPDATE ... FROM statements.
        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSql, "~")
        gacTransTS(5).sql = lsSql

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            ' Init runs before the properties are set. Each creator and modifier name is selected
            ' as three fields, which columns 6 and 8 show as one.
            .Init()
            .trans = "select"
            .Table = lsTempTblName
            .Columns = "app_name, status, machine_name, ip_address, delete_ind, last_update, create_first_name, create_middle_name, create_last_name, create_timestamp, modify_first_name, modify_middle_name, modify_last_name, modify_timestamp"
            .Where = Nothing
            .OrderBy = "order by app_name "
        End With

        gacColumns = Nothing
        ReDim gacColumns(9)

        For liIdx = 1 To UBound(gacColumns)
            gacColumns(liIdx) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts with FilterType 6, and the two date columns replace it with 9
            ' further down.
            gacColumns(liIdx).FilterType = 6
        Next liIdx

        With gacColumns(1)
            .ColumnName = "Service Name"
            .ColumnWidth = 93
            .FilterColumn = "app_name"
            .ColumnAlias = 94
            ' Columns 1 to 3 carry SortOrder 1, and the select itself orders by app_name.
            .SortOrder = 1

        End With

        With gacColumns(2)
            .ColumnName = "Status"
            .ColumnWidth = 93
            .FilterColumn = "status"
            .ColumnAlias = 169
            .SortOrder = 1
        End With

        With gacColumns(3)
            .ColumnName = "Server"
            .ColumnWidth = 93
            .FilterColumn = "machine_name"
            .ColumnAlias = 1665
            .SortOrder = 1
        End With

        With gacColumns(4)
            .ColumnName = "IP Address"
            .ColumnWidth = 80
            .FilterColumn = "ip_address"
            .FormatCol = 88
            .ColumnAlias = 9

        End With

        With gacColumns(5)
            .ColumnName = "Hidden"
            .ColumnWidth = 60
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
            ' The SQLStatement values here match the gacTransTS slot that fills each column: 5 for
            ' delete_ind, 3 for the creator names and 4 for the modifier names.
            .SQLStatement = "5"
        End With

        With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "create_last_name, create_first_name, create_middle_name"
            ' FilterColumn lists the name parts as last, first, middle, while SQLColumn lists them
            ' as first, middle, last.
            .SQLColumn = "create_first_name, create_middle_name, create_last_name"
            .FormatCol = 16
            .ColumnAlias = 65
            .SQLStatement = "3"
        End With

        With gacColumns(7)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 46
            .ColumnAlias = 64
            ' FilterType 9 replaces the default 6 set in the loop, and column 9 does the same.
            .FilterType = 9
        End With

        With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_last_name, modify_first_name, modify_middle_name"
            .SQLColumn = "modify_first_name, modify_middle_name, modify_last_name"
            .FormatCol = 16
            .ColumnAlias = 67
            .SQLStatement = "4"
        End With

        With gacColumns(9)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 46
            .ColumnAlias = 66
            .FilterType = 9
        End With

    End Sub

End Module
