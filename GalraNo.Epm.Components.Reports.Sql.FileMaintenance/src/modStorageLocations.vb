''' <summary>
''' Sets up the storage locations report in two SQL steps. The first step creates a temp table. The
''' second fills it from storage joined to its workgroup and, where present, to import settings and
''' the practice. gcTrans then selects twelve of the temp table's columns, ordered by storage
''' description, and gacColumns holds one definition per selected column in the same order. The temp
''' table must be loaded before the SELECT runs, because the report reads only that table.
''' </summary>
Module modStorageLocations

    Public Sub NGSetupStorageLocations()
        Dim strTempTbl As String
        Dim strTempSql As String
        Dim i As Short

        ' Upper bound 1 gives a single temp table at index 1, named from the "FA" argument.
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next i

        strTempTbl = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = strTempTbl
            .TempTblType = TABLE_SQL
            .TempTblAll = True
        End With

        ' 10 - 1 gives nine step objects, each marked INCLUDE_FILTER_SQL, and SQL is set only on
        ' steps 1 and 2 below.
        ReDim gacTransTS(10 - 1)
        ReDim gayFilterSQLType(10 - 1)

        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(i) = INCLUDE_FILTER_SQL
        Next i

        ' The import and practice columns allow NULL because they come through LEFT joins and stay
        ' empty for storage with no import row.
        strTempSql = gcODBC.CreateTempTableConversion(strTempTbl, Nothing) _
            & " (storage_id uniqueidentifier, workgroup_id uniqueidentifier NULL , workgroup_desc varchar (50), description varchar (200) , connection_info varchar (500) , ip_address numeric(12) , storage_type varchar (50) NULL , retain_days numeric(18) NULL , type char (1) NULL, note varchar (255) NULL, delete_ind char (1), import_ind char (1) NULL , import_id uniqueidentifier NULL, practice_id char(4) NULL, practice_name varchar(255) NULL, import_archive varchar(255) NULL, default_name varchar(255) NULL, new_doc_ind char(1) NULL, max_doc_count int NULL)" _
        & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = strTempSql

        strTempSql = "INSERT into " & strTempTbl & "(storage_id, workgroup_id, workgroup_desc, description, connection_info, ip_address, storage_type, retain_days, type, note, delete_ind, import_ind , import_id  , practice_id , practice_name , import_archive , default_name, new_doc_ind  , max_doc_count) "
        ' The inner join to workgroup drops storage whose workgroup_id has no workgroup row. The
        ' LEFT joins keep the remaining rows and give one row per matching ics_import row, so a
        ' storage with two import rows appears twice.
        strTempSql = strTempSql & "SELECT s.storage_id, w.workgroup_id, w.description, s.description, connection_info, ip_address, storage_type, retain_days, type, s.note, s.delete_ind , import_ind , import_id, p.practice_id , p.practice_name, import_archive, default_name , new_doc_ind, max_doc_count FROM storage s join workgroup w on w.workgroup_id = s.workgroup_id left join ics_import i on i.storage_id = s.storage_id left join practice p on p.practice_id = i.practice_id "
        gacTransTS(2).Sql = strTempSql

        gcTrans = New Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = strTempTbl
            ' The ids, storage_type, retain_days and type are loaded into the temp table but are
            ' not selected here.
            .Columns = "description, workgroup_desc, connection_info, ip_address, note, delete_ind , import_ind , practice_name , import_archive , default_name , new_doc_ind  , max_doc_count"
            .Where = vbNullString
            .OrderBy = "order by description "

        End With ' gcTrans()

        ' 13 - 1 gives twelve definitions, 1 to 12, one per expression in .Columns in the same
        ' order, and slot 0 stays Nothing.
        ReDim gacColumns(13 - 1)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(i).FilterType = FILTER_TEXT
        Next i

        ' Description comes first in both the column list and the ORDER BY clause, which is why it
        ' has SortOrder 1.
        With gacColumns(1)
            .ColumnName = "Storage Description"
            .ColumnWidth = 146
            .FilterColumn = "description"
            .ColumnAlias = 702
            .SortOrder = 1
        End With ' gacCols(1)

        With gacColumns(2)
            .ColumnName = "Workgroup"
            .ColumnWidth = 146
            .ColumnAlign = 0
            .FilterColumn = "workgroup_desc"
            .ColumnAlias = 1649
            .SQLStatement = "3"
        End With ' gacCols(2)

        With gacColumns(3)
            .ColumnName = "Connection Info."
            .ColumnWidth = 146
            .ColumnAlign = 0
            .FilterColumn = "connection_info"
            .ColumnAlias = 1650
        End With ' gacCols(3)

        With gacColumns(4)
            .ColumnName = "IP Address"
            .ColumnWidth = 80
            .FilterColumn = "ip_address"
            ' The value is the numeric(12) ip_address from the temp table, so how it appears
            ' depends on the SHOW_IP_ADDRESS format.
            .FormatCol = SHOW_IP_ADDRESS
            .ColumnAlias = 9
        End With ' gacCols(4)

        With gacColumns(5)
            .ColumnName = "Note"
            .ColumnWidth = 146
            .FilterColumn = "note"
            .ColumnAlias = 154
        End With ' gacCols(5)

        With gacColumns(6)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "delete_ind"
            .ColumnAlias = 492
        End With ' gacCols(6)

        With gacColumns(7)
            .ColumnName = "Import"
            .ColumnWidth = 24
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "import_ind"
            .ColumnAlias = 1834
        End With ' gacCols(7)

        With gacColumns(8)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            ' practice_name is empty for storage with no import row, because practice is reached
            ' only through the LEFT joins.
            .FilterColumn = "practice_name"
            .ColumnAlias = 1
        End With ' gacCols(8)

        With gacColumns(9)
            .ColumnName = "Back Up To"
            .ColumnWidth = 146
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "import_archive"
            .ColumnAlias = 1835
        End With ' gacCols(9)

        With gacColumns(10)
            .ColumnName = "Dflt Batch Name"
            .ColumnWidth = 146
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "default_name"
            .ColumnAlias = 1836
        End With ' gacCols(10)

        With gacColumns(11)
            .ColumnName = "New Doc"
            .ColumnWidth = 24
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "new_doc_ind"
            .ColumnAlias = 1771
        End With ' gacCols(11)

        With gacColumns(12)
            .ColumnName = "Max Docs"
            .ColumnWidth = 80
            .ColumnAlign = COLUMN_ALIGN_LEFT
            .FilterColumn = "max_doc_count"
            .ColumnAlias = 1772
        End With ' gacCols(12)

    End Sub

End Module
