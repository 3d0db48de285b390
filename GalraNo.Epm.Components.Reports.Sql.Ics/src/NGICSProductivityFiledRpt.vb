''' <summary>
''' Sets up a document filing productivity report by filling shared global arrays that the report
''' engine reads later. The procedure registers four temp tables, then builds an eight-step script
''' in gacTransTS. Step 1 creates the activity temp table and step 2 loads documents joined to their
''' batch. Steps 3 to 8 fill page counts, user names, practice name and document type description
''' through updates keyed on that table. It then defines seven filters, the final SELECT over the
''' temp table and fifteen display columns, and every array is filled from index 1, leaving slot 0
''' unset.
''' </summary>
Module NGICSProductivityFiledRpt
    Public Sub NGSetupProductivityFilingReport()
        Dim llCount As Integer
        Dim sSQLString As String
        Dim sTableName As String
        Dim lBeginDate As String
        Dim lEndDate As String
        Dim lPracTempTbl As String
        Dim lCreatedTempTbl As String
        Dim lModeifiedTempTbl As String

        ' Keeps the year and month (the first six characters of the YYYYMMDD server date) and
        ' appends "01", so a date on the 17th of a month becomes the 1st of that month; the begin
        ' and end values later become the defaults of the two date filters.
        lBeginDate = Left$(NCICSReportsGlobals.gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        lEndDate = MMGetReportMonthEnd(lBeginDate)

        'Setup Temp Tables
        gacTempTbls = Nothing
        ' ReDim to 4 gives indices 0 to 4, and the loop creates objects only for 1 to 4, so each
        ' With block below finds an instance to set.
        ReDim gacTempTbls(4)
        For llCount = 1 To UBound(gacTempTbls)
            gacTempTbls(llCount) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next llCount

        'Setup Temp Tables
        sTableName = gcReportMisc.GetRptTempTableName("FA")
        ' The practice, created-by and modified-by table names are kept in variables because
        ' filters 5 to 7 build their join text from these same names.
        lPracTempTbl = gcReportMisc.GetRptTempTableName("PR") 'Practice Table Name
        lCreatedTempTbl = gcReportMisc.GetRptTempTableName("CR") ' Created By Table Name
        lModeifiedTempTbl = gcReportMisc.GetRptTempTableName("MO") ' Modified By Table Name


        'Fing Temp Table
        With gacTempTbls(1)
            .TempTblName = sTableName
            .TempTblType = Epm.TempTableType.Activity
            .TempTblAll = True
        End With


        'Practice Temp Table
        With gacTempTbls(2)
            .TempTblName = lPracTempTbl
            .TempTblType = Epm.TempTableType.Practice
            .TempTblAll = False
        End With

        'Created by
        With gacTempTbls(3)
            .TempTblName = lCreatedTempTbl
            ' Type 68 here must equal TabType 68 on filter 6, and type 69 below must equal TabType
            ' 69 on filter 7, or the filter and its temp table no longer match.
            .TempTblType = 68 'created by
            .TempTblAll = True
        End With

        'Modified By
        With gacTempTbls(4)
            .TempTblName = lModeifiedTempTbl
            .TempTblType = 69 'Modified By
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Both arrays are sized to 8 and filled in one loop, so each script step has its own SQL
        ' statement type entry.
        ReDim gacTransTS(8)
        ReDim gayFilterSQLType(8)

        For llCount = 1 To UBound(gacTransTS)
            gacTransTS(llCount) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(llCount) = GalraNo.Epm.Components.Reports.SQLStatementType.NGTransTS
        Next llCount

        ' The create prefix comes from CreateTempTableConversion and the suffix from
        ' CreateTempTableOnCommitPreserveRows. This column list must stay in step with the INSERT
        ' target list and the final SELECT columns. page_count, the name columns, practice_name
        ' and dtm_description are not loaded by the INSERT, so they stay NULL until steps 3 to 8
        ' fill them.
        sSQLString = gcODBC.CreateTempTableConversion(sTableName, Nothing)

        sSQLString = sSQLString & "(batch_id uniqueidentifier NOT NULL, document_id uniqueidentifier NOT NULL, "
        sSQLString = sSQLString & "doc_type_id uniqueidentifier NOT NULL, page_count int, "
        sSQLString = sSQLString & "doc_number int, bch_description varchar(255) NULL, status varchar(12) NULL, dtm_description varchar(64) NULL, "
        sSQLString = sSQLString & "doc_create_timestamp datetime NULL, doc_create_timestamp_tz smallint NULL, doc_created_by int NULL, "
        sSQLString = sSQLString & "doc_modify_timestamp datetime NULL, doc_modify_timestamp_tz smallint NULL, doc_modified_by int NULL, "
        sSQLString = sSQLString & "cr_last_name varchar(18) null, cr_first_name varchar(18) null, cr_mi char(1) null, "
        sSQLString = sSQLString & "mo_last_name varchar(18) null, mo_first_name varchar(18) null, mo_mi char(1) null, "
        sSQLString = sSQLString & "practice_id char(4) NULL, practice_name varchar(40) NULL, station_id varchar(255) NULL, locked char(1) null, "
        sSQLString = sSQLString & "locked_by varchar(255) NULL, locked_last_name varchar(18) null, locked_first_name varchar(18) null, "
        sSQLString = sSQLString & "locked_mi char(1) null, ocr_ind char(1) null)"
        sSQLString = sSQLString & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Step 1 must run before step 2, because the INSERT needs the table to exist.
        gacTransTS(1).Sql = sSQLString

        '--------------------
        sSQLString = "INSERT into " & sTableName & "(batch_id, document_id, bch_description, status, practice_id, doc_create_timestamp, doc_create_timestamp_tz, doc_created_by, "
        ' The 17 target columns match the 17 select expressions by position; for example
        ' b.description lands in bch_description and d.created_by lands in doc_created_by. Adding
        ' a column means changing both lists at the same place.
        sSQLString = sSQLString & "doc_modify_timestamp, doc_modify_timestamp_tz, doc_modified_by, station_id, locked, locked_by, doc_type_id, doc_number, ocr_ind) "
        sSQLString = sSQLString & "select d.batch_id, d.document_id, b.description, b.status, d.practice_id, d.create_timestamp, d.create_timestamp_tz, d.created_by, d.modify_timestamp, d.modify_timestamp_tz, "
        sSQLString = sSQLString & "d.modified_by , b.station_id, b.Locked, b.locked_by, d.doc_type_id, d.doc_number, d.ocr_ind "
        sSQLString = sSQLString & "from document d join batch b on d.batch_id = b.batch_id "
        ' Loads only documents that have at least one index_value row and a document type. The
        ' doc_type_id filter also keeps NULLs out of a column declared NOT NULL. The aliases d and
        ' b defined here are the ones that filter fields 1, 2 and 4 refer to.
        sSQLString = sSQLString & "where d.document_id in (select distinct document_id from index_value) "
        sSQLString = sSQLString & "and d.doc_type_id is not null"

        gacTransTS(2).Sql = sSQLString

        '---------------
        ' Fix page count update string.

        If gcODBC.DBMS = DBMSList.eSQLServer Then
            ' Sums image_count over the document's page rows. A document with no page rows gets
            ' NULL, because SUM over no rows is NULL.
            sSQLString = "UPDATE " & sTableName & " "
            sSQLString = sSQLString & "SET page_count = (select sum(image_count) FROM page p "
            sSQLString = sSQLString & "WHERE p.document_id = " & sTableName & ".document_id)"
        Else
            sSQLString = "UPDATE " & sTableName & " "
            sSQLString = sSQLString & "SET page_count = (select sum(image_count) FROM page p "
            sSQLString = sSQLString & "WHERE p.document_id = " & sTableName & ".document_id)"
        End If
        ' Later SET lists separate assignments with ~ instead of commas, and the same character is
        ' passed as the second argument here, so both must change together.
        sSQLString = gcODBC.OracleUpdateStatementConversion(sSQLString, "~")
        gacTransTS(3).Sql = sSQLString

        '-----------
        sSQLString = "UPDATE " & sTableName & " "
        ' Uses the UPDATE ... FROM join form. A row whose doc_created_by has no user_mstr match
        ' keeps NULL creator names.
        sSQLString = sSQLString & "SET cr_last_name = u.last_name~ cr_first_name = u.first_name~ cr_mi = u.mi FROM user_mstr u "
        sSQLString = sSQLString & "WHERE " & sTableName & ".doc_created_by = u.user_id"
        sSQLString = gcODBC.OracleUpdateStatementConversion(sSQLString, "~")
        gacTransTS(4).Sql = sSQLString

        '--------
        sSQLString = "UPDATE " & sTableName & " "
        ' Same pattern as step 4, but keyed on doc_modified_by and filling the mo_ name columns.
        sSQLString = sSQLString & "SET mo_last_name = u.last_name~ mo_first_name = u.first_name~ mo_mi = u.mi FROM user_mstr u "
        sSQLString = sSQLString & "WHERE " & sTableName & ".doc_modified_by = u.user_id"
        sSQLString = gcODBC.OracleUpdateStatementConversion(sSQLString, "~")
        gacTransTS(5).Sql = sSQLString
        '---------
        sSQLString = "UPDATE " & sTableName & " "
        sSQLString = sSQLString & "SET locked_last_name = u.last_name~ locked_first_name = u.first_name~ locked_mi = u.mi FROM user_mstr u "
        ' Rows with an empty locked_by are excluded from the join, so their locked name columns
        ' stay NULL.
        sSQLString = sSQLString & "WHERE " & sTableName & ".locked_by = u.user_id AND " _
                    & sTableName & ".locked_by <> ''"
        sSQLString = gcODBC.OracleUpdateStatementConversion(sSQLString, "~")
        gacTransTS(6).Sql = sSQLString

        '-----------------
        sSQLString = "UPDATE " & sTableName & " "
        ' practice_name must be filled before the final SELECT, which orders by it and groups and
        ' breaks pages on it through column 1.
        sSQLString = sSQLString & "SET practice_name = p.practice_name FROM practice p "
        sSQLString = sSQLString & "WHERE " & sTableName & ".practice_id = p.practice_id"
        sSQLString = gcODBC.OracleUpdateStatementConversion(sSQLString, "~")

        gacTransTS(7).Sql = sSQLString

        '-------------
        sSQLString = "UPDATE " & sTableName & " "
        ' Fills dtm_description from the document type master, matched on the doc_type_id loaded
        ' in step 2.
        sSQLString = sSQLString & "SET dtm_description = dtm.description from doc_type_mstr dtm "
        sSQLString = sSQLString & "WHERE " & sTableName & ".doc_type_id = dtm.doc_type_id"
        sSQLString = gcODBC.OracleUpdateStatementConversion(sSQLString, "~")

        gacTransTS(8).Sql = sSQLString

        ' Setup Filter Fields
        gacFilterFields = Nothing
        ' Seven filters, created from index 1 like the other arrays.
        ReDim gacFilterFields(7)
        For llCount = 1 To UBound(gacFilterFields)
            gacFilterFields(llCount) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next llCount

        With gacFilterFields(1)
            .SQLInfo = " d.create_timestamp "
            .DataType = ReportFieldType.eDateType
            .FormatString = "YYYYMMDD"
            ' Wraps each bound in quotes and joins them with " and ", so the default reads as
            ' '<begin>' and '<end>', the two operands of a range test on the field in SQLInfo.
            .DefaultData = "'" & lBeginDate & "' and '" & lEndDate & "'"
            .CaptionInfo = "Date Scanned"
            .SQLStatement = 2 'Where
            .DateType = FilterFields.DateFilterType.AllDates
        End With

        With gacFilterFields(2)
            .SQLInfo = " d.modify_timestamp "
            .DataType = ReportFieldType.eDateType
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lBeginDate & "' and '" & lEndDate & "'"
            .CaptionInfo = "Date Posted"
            .SQLStatement = 2 'Where
            .DateType = FilterFields.DateFilterType.AllDates
        End With

        With gacFilterFields(3)
            ' No SQL text is given for the status filter. Its default is a comma-separated list of
            ' two status names.
            .SQLInfo = Nothing
            .DataType = ReportFieldType.eBatchStatus
            .FormatString = Nothing
            .DefaultData = "Filing,Scanned"
            .CaptionInfo = "Status"
            .SQLStatement = 2 'Where
        End With

        With gacFilterFields(4)
            ' Refers to the batch alias b from the load query in step 2.
            .SQLInfo = " and (b.delete_ind"
            .DataType = ReportFieldType.eGridType
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Deleted"
            .SQLStatement = 2 'Where
        End With

        With gacFilterFields(5)
            .DataType = ReportFieldType.eTempTable
            .TabType = Epm.TempTableType.Practice
            .SQLStatement = 2 'Where
            ' Joins the document's practice to the practice temp table by the name taken from
            ' GetRptTempTableName("PR"). TabType must match TempTblType in gacTempTbls(2).
            .TempTableSQL = "AND d.practice_id = " & lPracTempTbl & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(6)
            .DataType = ReportFieldType.eTempTable
            .TabType = 68 ' Created by
            .SQLStatement = 2 'Where
            ' Joins the document creator to the created-by temp table on user_id.
            .TempTableSQL = "AND d.created_by = " & lCreatedTempTbl & ".user_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(7)
            .DataType = ReportFieldType.eTempTable
            .TabType = 69 'Modified By
            .SQLStatement = 2 'Where
            ' Joins the document modifier to the modified-by temp table on user_id.
            .TempTableSQL = "AND d.modified_by = " & lModeifiedTempTbl & ".user_id "
            .IncludeFilter = True
        End With


        ' The final query reads only the filled temp table, aliased fin, with no WHERE of its own,
        ' so all row selection happens in the load step and its filters.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTableName & " fin "
            ' Selects 25 columns, including doc_create_timestamp_tz and doc_modify_timestamp_tz,
            ' which the date display columns pair with their timestamps.
            .Columns = "practice_name, bch_description, status, dtm_description, cr_last_name, cr_first_name, cr_mi, doc_create_timestamp, doc_create_timestamp_tz, "
            .Columns = .Columns & "mo_last_name, mo_first_name, mo_mi, doc_modify_timestamp, doc_modify_timestamp_tz, station_id, locked, locked_last_name, locked_first_name, locked_mi, "
            .Columns = .Columns & "doc_number , page_count, ocr_ind, practice_id, batch_id, document_id "
            .Where = Nothing
            .OrderBy = "ORDER BY practice_name"
        End With

        'Setup Columns
        'Sort Order 1 = First
        gacColumns = Nothing
        ' Fifteen report columns. Column 1 has width 0 but sets page breaks and grouping on
        ' practice_name, which matches the ORDER BY.
        ReDim gacColumns(15)
        For llCount = 1 To UBound(gacColumns)
            gacColumns(llCount) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Next llCount

        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = ColumnType.eSortType
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 1240
        End With

        With gacColumns(2)
            .ColumnName = "Bch Name"
            .ColumnWidth = 146
            .FilterColumn = "bch_description"
            .FilterType = ReportFieldType.eStringType
            .SortOrder = 1
            .FormatCol = False
            .ColumnAlias = 1758
        End With

        With gacColumns(3)
            .ColumnName = "Bch Status"
            .ColumnWidth = 73
            .FilterColumn = "status"
            .FormatCol = False
            .ColumnAlias = 1844
        End With

        With gacColumns(4)
            .ColumnName = "Doc Type"
            .ColumnWidth = 146
            .FilterColumn = "dtm_description"
            .FilterType = ReportFieldType.eStringType
            .SortOrder = 1
            .FormatCol = False
            .ColumnAlias = 1915
        End With

        With gacColumns(5)
            .ColumnName = "Created By" 'Create User last name
            .ColumnWidth = 146
            .FilterColumn = "cr_last_name, cr_first_name, cr_mi"
            ' FilterColumn lists the name parts last, first, middle, while SQLColumn lists them
            ' first, middle, last. SQLStatement "4" equals the index of the gacTransTS step that
            ' fills these cr_ columns.
            .SQLColumn = "cr_first_name, cr_mi, cr_last_name"
            .FormatCol = FormatType.eUpperAllChar
            .SQLStatement = "4"
            .ColumnAlias = 202
        End With
        With gacColumns(6)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 93
            .FilterColumn = "doc_create_timestamp, doc_create_timestamp_tz"
            .ColumnAlias = 64
            ' Adds three ColDataType values into one FormatCol and passes both the timestamp and
            ' its time-zone column in FilterColumn. Column 8 builds the same sum without CInt.
            .FormatCol = CInt(Epm.ColDataType.eSQLDateLocal + Epm.ColDataType.eASCDateMMDDYYYY + Epm.ColDataType.eSQLIMG)
        End With

        With gacColumns(7)
            .ColumnName = "Modified By"
            .ColumnWidth = 146
            .FilterColumn = "mo_last_name, mo_first_name, mo_mi"
            .SQLColumn = "mo_first_name, mo_mi, mo_last_name"
            .FormatCol = FormatType.eUpperAllChar
            .ColumnAlias = 204
            ' "5" equals the index of the step that fills the mo_ columns, as "4" does for column
            ' 5.
            .SQLStatement = "5"
        End With

        With gacColumns(8)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 93
            .FilterColumn = "doc_modify_timestamp, doc_modify_timestamp_tz"
            .FormatCol = Epm.ColDataType.eSQLDateLocal +
                   Epm.ColDataType.eASCDateMMDDYYYY + Epm.ColDataType.eSQLIMG
            .ColumnAlias = 203
        End With

        With gacColumns(9)
            .ColumnName = "Stat Id"
            .ColumnWidth = 146
            .FilterColumn = "station_id"
            .FilterType = ReportFieldType.eStringType
            .SortOrder = 1
            .FormatCol = False
            .ColumnAlias = 1851
        End With

        With gacColumns(10)
            .ColumnName = "Locked By"
            .ColumnWidth = 146
            .FilterColumn = "locked_last_name, locked_first_name, locked_mi"
            .SQLColumn = "locked_first_name, locked_mi, locked_last_name"
            .FormatCol = FormatType.eUpperAllChar
            .ColumnAlias = 1849
            ' "6" equals the index of the step that fills the locked_ name columns.
            .SQLStatement = "6"
        End With

        With gacColumns(11)
            .ColumnName = "Doc Nbr"
            .ColumnWidth = 60
            .ColumnAlign = ReportColumnAlignment.eRight
            .FilterColumn = "doc_number"
            .FilterType = ReportFieldType.eStringType
            .SortOrder = 3
            ' Doc Nbr and Pages share SortOrder 3 and are right-aligned. Doc Nbr uses numeric
            ' format, while Pages uses rounding on the summed page_count.
            .FormatCol = FormatType.eNumeric
            .ColumnAlias = 1848
        End With

        With gacColumns(12)
            .ColumnName = "Pages"
            .ColumnWidth = 36
            .ColumnAlign = ReportColumnAlignment.eRight
            .FilterColumn = "page_count"
            .FilterType = ReportFieldType.eINTType
            .SortOrder = 3
            .FormatCol = FormatType.eRound
            .ColumnAlias = 1759
        End With

        With gacColumns(13)
            .ColumnName = "Doc OCR"
            .ColumnWidth = 93
            .FilterColumn = "ocr_ind"
            .FormatCol = False
            .ColumnAlias = 2109
        End With

        With gacColumns(14)
            .ColumnName = "Batch ID (Hidden)"
            ' batch_id uses NGCLOSEDCOLUMNWIDTH and is the primary key and drill column, so it is
            ' carried in every row even though its caption marks it hidden.
            .ColumnWidth = NGCLOSEDCOLUMNWIDTH
            .ColumnType = ColumnType.ePrimaryKeyType
            .FilterColumn = "batch_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With

        With gacColumns(15)
            .ColumnName = "Practice ID"
            .ColumnWidth = NGCLOSEDCOLUMNWIDTH
            .ColumnType = ColumnType.eTextType
            .FilterColumn = "practice_id"
            ' practice_id comes from the temp table as loaded in step 2, and it is the same key
            ' that step 7 uses to look up practice_name.
            .ColumnAlias = 68
        End With
    End Sub
End Module
