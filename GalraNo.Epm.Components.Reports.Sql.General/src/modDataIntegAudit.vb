' Sets up an audit report of automatic data fixes by filling shared global arrays; it returns
' nothing and runs no SQL itself. NGSetupDataMaintenanceAuditing describes two temp tables and
' stores five ordered statements that create, index, fill and reword an audit temp table. It then
' sets two date filters, a SELECT over that temp table in gcTrans, and seventeen display columns.
' Each global array is cleared and redimensioned before it is filled, and only indexes from 1 are
' used, so slot 0 stays empty.
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc

Module modDataIntegAudit

    Public Sub NGSetupDataMaintenanceAuditing()

        Dim ilRetVal As Short
        Dim lsSQLStmt As String


        Dim lsPracticesTbl As String
        Dim lsDataInteg As String
        Dim lsDateFrom As String
        Dim lsDateTo As String
        Dim liCol As Short

        ' Keeps the year and month of the server date and appends "01", giving the first day of
        ' the current month in YYYYMMDD form.
        lsDateFrom = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01" 'YYYYMMDD
        ' The end of the default range comes from MMGetReportMonthEnd applied to that first day.
        ' Both values serve only as filter defaults further down.
        lsDateTo = MMGetReportMonthEnd(lsDateFrom)  'YYYYMMDD

        'Create temp tables and arrays
        gacTempTbls = Nothing
        ' ReDim(2) yields indexes 0 to 2. The loop below fills only 1 and 2.
        ReDim gacTempTbls(2)

        For liCol = 1 To UBound(gacTempTbls)
            gacTempTbls(liCol) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo()
        Next
        '   'Temp table names
        lsDataInteg = gcReportMisc.GetRptTempTableName("FA")
        lsPracticesTbl = gcReportMisc.GetRptTempTableName("PR")

        'Fill Temp Table Collection Object
        With gacTempTbls(1)
            ' Slot 1 describes the audit temp table that the statements below create and load.
            .TempTblName = lsDataInteg
            .TempTblType = BelraVo.gclsTempTblTypeEnum.gcTempTblStandard
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = lsPracticesTbl
            ' Slot 2 describes the practices temp table. The INSERT joins against it, so only log
            ' rows whose practice appears there reach the report.
            .TempTblType = BelraVo.gclsTempTblTypeEnum.gcTempPracAccntGrpData
            .TempTblAll = False
        End With

        '   'Create Transaction Array
        gacTransTS = Nothing
        ' Five statement slots are used, 1 to 5. gayFilterSQLType runs parallel to them, and the
        ' loop sets every entry to 1.
        ReDim gacTransTS(5)

        '   'FilterSQL Transaction Type Array
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(5)

        For liCol = 1 To UBound(gacTransTS)
            gacTransTS(liCol) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType()
            gayFilterSQLType(liCol) = 1
        Next

        ' liCol now counts statements. The order matters: the table must exist before it is
        ' indexed and filled, and the two UPDATEs only see rows once the INSERT has run.
        liCol = 1
        ' The database-specific create prefix and the preserve-rows suffix wrap a fixed column
        ' list. The sizes here limit what the INSERT can copy, for example 40 characters of
        ' practice_name.
        lsSQLStmt = gcODBC.CreateTempTableConversion(lsDataInteg, vbNullString) & " " &
                    "(practice_id char(4) NOT NULL, " &
                    "practice_name varchar(40) NOT NULL, " &
                    "description varchar(170) NOT NULL, " &
                    "enc_nbr numeric(12,0) NULL, " &
                    "source_table varchar(40) NOT NULL, " &
                    "column_name1 varchar(36) NULL, " &
                    "pre1 varchar(36) NULL, " &
                    "post1 varchar(36) NULL, " &
                    "column_name2 varchar(36) NULL, " &
                    "pre2 varchar(36) NULL, " &
                    "post2 varchar(36) NULL, " &
                    "column_name3 varchar(36) NULL, " &
                    "pre3 varchar(36) NULL, " &
                    "post3 varchar(36) NULL, " &
                    "process_date varchar(8) NULL, " &
                    "create_timestamp datetime NOT NULL, " &
                    "via_report_ind char(1) NOT NULL)" & gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(liCol).Sql = lsSQLStmt

        liCol = liCol + 1
        ' The index name is "XIE" followed by the temp table name, on practice_id.
        lsSQLStmt = "CREATE INDEX  XIE" & lsDataInteg & "  ON " & lsDataInteg & "(practice_id)"
        gacTransTS(liCol).Sql = lsSQLStmt

        liCol = liCol + 1
        ' The column list matches the SELECT below position by position. Changing one without the
        ' other misplaces values.
        lsSQLStmt = "INSERT INTO " & lsDataInteg &
         " (practice_id, practice_name, description, enc_nbr, source_table, column_name1, pre1, post1, column_name2, pre2, post2, column_name3, pre3, post3, process_date, create_timestamp, via_report_ind) "
        ' practice_name is looked up per row by a correlated subquery on practice. The error
        ' description comes from the master row.
        lsSQLStmt = lsSQLStmt &
         "SELECT l.practice_id, (select practice_name from practice where practice.practice_id = l.practice_id), m.description, l.enc_nbr, l.source_table, l.column_name1, l.pre1, l.post1, l.column_name2, l.pre2, l.post2, l.column_name3, l.pre3, l.post3, l.process_date, l.create_timestamp, l.via_report_ind "
        ' The three tables are joined with commas, so the join conditions live entirely in the
        ' WHERE clause.
        lsSQLStmt = lsSQLStmt &
         " FROM dm_auto_fix_log l, dm_auto_fix_mstr m, " & lsPracticesTbl & " pra "
        ' Each log row needs a master row with the same error_nbr and a practice in the practices
        ' temp table. A log row with no match is left out.
        lsSQLStmt = lsSQLStmt &
         " WHERE l.practice_id = pra.practice_id AND l.error_nbr = m.error_nbr"
        gacTransTS(liCol).Sql = lsSQLStmt

        liCol = liCol + 1
        ' This replaces the shared generic description with charge-specific wording, but only on
        ' rows whose source_table is 'charges'.
        lsSQLStmt = "UPDATE " & lsDataInteg
        lsSQLStmt = lsSQLStmt &
            " SET description = 'In-Progress encounter has a charge with a valued closing date. This will affect reporting.' " &
            "WHERE description = 'In-Progress encounter has a charge/transaction with a valued process date.' AND source_table = 'charges'"
        gacTransTS(liCol).Sql = lsSQLStmt

        liCol = liCol + 1
        ' The same generic text becomes transaction-specific wording for 'transactions' rows. The
        ' WHERE needs the exact original text, so rows already reworded by the previous step are
        ' not matched again.
        lsSQLStmt = "UPDATE " & lsDataInteg
        lsSQLStmt = lsSQLStmt &
            " SET description = 'In-Progress encounter has a transaction with a valued closing date. This will affect reporting.' " &
            "WHERE description = 'In-Progress encounter has a charge/transaction with a valued process date.' AND source_table = 'transactions'"
        gacTransTS(liCol).Sql = lsSQLStmt

        'Create filters array
        'Set the first filters field
        gacFilterFields = Nothing
        ' Two filter fields are used, at indexes 1 and 2.
        ReDim gacFilterFields(2)

        For liCol = 1 To UBound(gacFilterFields)
            gacFilterFields(liCol) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields()
        Next

        With gacFilterFields(1)
            ' The default data builds a "'from' and 'to'" fragment for the current month. This
            ' create-date filter starts switched on.
            .SQLInfo = "l.create_timestamp"
            .DataType = MITAREXReportsMiscGlobals.gclsDataTypes.gsDTDateTime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsDateFrom & "' and '" & lsDateTo & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 3
            .DateType = 5
            .IncludeFilter = True
        End With

        With gacFilterFields(2)
            ' This filter has the same month default on process_date but starts switched off.
            .SQLInfo = "l.process_date"
            .DataType = MITAREXReportsMiscGlobals.gclsDataTypes.gsDTDateTime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsDateFrom & "' and '" & lsDateTo & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 3
            .DateType = 5
            .IncludeFilter = False
        End With

        ' The report's final query reads the temp table, not the base tables, so the description
        ' rewording above is what users see.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType()

        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = lsDataInteg
            ' The 17 names follow the same order as gacColumns 1 to 17, and each column's
            ' FilterColumn names the entry at its position.
            .Columns = "practice_name, description, enc_nbr, source_table, " &
                       "column_name1, pre1, post1, column_name2, pre2, post2, column_name3, pre3, post3, " &
                       "process_date, create_timestamp, via_report_ind, practice_id"
            ' The sort keys match the SortOrder values 1 to 3 on the first three columns.
            .OrderBy = "ORDER BY practice_name, description, enc_nbr"
        End With

        'Set columns
        'Create the columns collection object
        gacColumns = Nothing
        ' There is one entry per selected column, at indexes 1 to 17.
        ReDim gacColumns(17)
        'Loop variables
        For liCol = 1 To UBound(gacColumns)
            gacColumns(liCol) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns()
        Next

        'Column Name                                        Display               Width    FilterColumn
        'Practice
        With gacColumns(1)
            .ColumnName = "Prac Name"         'Column Name
            .ColumnWidth = 133                 'Column Width
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnAlias = 1                    'Practice
        End With
        'Description
        With gacColumns(2)
            .ColumnDescription = "Error Description"
            .ColumnName = "Description"        'Column Name
            .ColumnWidth = 467                 'Column Width
            .FilterColumn = "description"
            .SortOrder = 2
            .ColumnAlias = 570              'Error Description
        End With
        'enc_nbr
        With gacColumns(3)
            .ColumnName = "Encounter"         'Column Name
            .ColumnWidth = 93                 'Column Width
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .ColumnAlias = 91                'Encounter
        End With
        'source_table
        With gacColumns(4)
            .ColumnDescription = "Table Affected"
            .ColumnName = "Table Name"        'Column Name
            .ColumnWidth = 93                 'Column Width
            .FilterColumn = "source_table"
            .ColumnAlias = 571                 'Table Name
        End With
        'column_name1
        With gacColumns(5)
            .ColumnDescription = "First Field Changed"
            .ColumnName = "Field Name"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "column_name1"
            .ColumnAlias = 2792                 'Column1 Name
        End With
        'pre1
        With gacColumns(6)
            .ColumnDescription = "Previous Value"
            .ColumnName = "Before"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "pre1"
            .ColumnAlias = 2793                 'Column1 Before
        End With
        'post1
        With gacColumns(7)
            .ColumnDescription = "Current Value"
            .ColumnName = "After"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "post1"
            .ColumnAlias = 2794                 'Column1 After
        End With
        'column_name2
        With gacColumns(8)
            .ColumnDescription = "Second Field Changed"
            .ColumnName = "Field Name"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "column_name2"
            .ColumnAlias = 2795                 'Column2 Name
        End With
        'pre2
        With gacColumns(9)
            .ColumnDescription = "Previous Value"
            .ColumnName = "Before"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "pre2"
            .ColumnAlias = 2796                 'Column2 Before
        End With
        'post2
        With gacColumns(10)
            .ColumnDescription = "Current Value"
            .ColumnName = "After"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "post2"
            .ColumnAlias = 2797                 'Column2 After
        End With
        'column_name3
        With gacColumns(11)
            .ColumnDescription = "Third Field Changed"
            .ColumnName = "Field Name"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "column_name3"
            .ColumnAlias = 2798                 'Column3 Name
        End With
        'pre3
        With gacColumns(12)
            .ColumnDescription = "Previous Value"
            .ColumnName = "Before"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "pre3"
            .ColumnAlias = 2799                 'Column3 Before
        End With
        'post3
        With gacColumns(13)
            .ColumnDescription = "Current Value"
            .ColumnName = "After"        'Column Name
            .ColumnWidth = 67                 'Column Width
            .FilterColumn = "post3"
            .ColumnAlias = 2800                 'Column3 After
        End With
        'process_date
        With gacColumns(14)
            .ColumnDescription = "Process Date"
            .ColumnName = "Process Date"        'Column Name
            .ColumnWidth = 93                 'Column Width
            .FilterColumn = "process_date"
            .ColumnType = MITAREXReportColumns.gclsColTypes.gscColDate
            .ColumnAlias = 89                 'ProcessDate
        End With
        'create_timestamp
        With gacColumns(15)
            .ColumnDescription = "Date of Correction"
            .ColumnName = "Date Changed"        'Column Name
            .ColumnWidth = 93                 'Column Width
            .FilterColumn = "create_timestamp"
            .FormatCol = 42
            .ColumnAlias = 201                 'Generated Date
        End With
        'via_report_ind
        With gacColumns(16)
            .ColumnDescription = "Errors Fixed by EPM"
            .ColumnName = "Report Fix"        'Column Name
            .ColumnWidth = 60                 'Column Width
            .FilterColumn = "via_report_ind"
            .ColumnAlias = 2812               'Report Fix
            .FilterType = MITAREXReportFilterType.gcComboBoxType
        End With
        'Hidden column Practice_id
        With gacColumns(17)
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = MITAREXReportColumns.gclsWidth.gscShowHidden
            .ColumnType = MITAREXReportColumns.gclsColTypes.gscColText
            .FilterColumn = "practice_id"
            .ColumnAlias = 1420               'PracticeID Description
            .FilterType = MITAREXReportFilterType.gcComboBoxType
        End With


    End Sub

End Module
