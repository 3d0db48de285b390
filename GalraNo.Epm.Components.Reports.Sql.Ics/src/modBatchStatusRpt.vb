' Builds, but does not run, the batch status report. It fills shared report globals: four temp
' table descriptors, eight ordered SQL statements, seven filter fields, the final SELECT and
' fifteen report columns. The statements create a temp table and copy batch rows into it. They
' then fill in document and page counts, practice names and user names, each with an UPDATE
' against that table. The closing SELECT reads the table back. Filter fields join the batch alias
' b to the PR, CR and MO temp tables through matching type numbers, and the report columns name
' fields that the SELECT returns.
Imports System.Math
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields

Module modBatchStatusRpt
'********************************************************************************
'   Batch Status Report Sql Generation
'********************************************************************************
    Sub NGSetupBatchStatusReport()

        ' Must equal the number of statements assigned below. Both gacTransTS and gayFilterSQLType
        ' are sized from it, and each slot from 1 to this value gets a new object that is then
        ' given SQL.
        Const knNumTransTS As Short = 8

        Dim i As Short
        Dim sFTableName As String
        Dim sPrTableName As String
        Dim sMoTableName As String
        Dim sCrTableName As String
        Dim stemp As String
        Dim sLastDOM As String
        Dim sThisMonth As String


        'Default dates
        sThisMonth = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        ' The upper bound of the default date range comes from MMGetReportMonthEnd, applied to the
        ' first-of-month string built above.
        sLastDOM = MMGetReportMonthEnd(sThisMonth)

        'Initialize temp table object array
        gacTempTbls = Nothing
        ' ReDim sizes the array to indices 0 to 4, and the loop starts at 1, so slot 0 stays
        ' Nothing and only slots 1 to 4 hold descriptors.
        ReDim gacTempTbls(4)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next

        ' Four temp table names are fetched by key: FA holds the report rows, and PR, CR and MO
        ' back the practice, creator and modifier filters.
        sFTableName = gcReportMisc.GetRptTempTableName("FA")
        sPrTableName = gcReportMisc.GetRptTempTableName("PR")
        sCrTableName = gcReportMisc.GetRptTempTableName("CR")
        sMoTableName = gcReportMisc.GetRptTempTableName("MO")

        'Initialize the temp tables used in this report.
        With gacTempTbls(1)
            .TempTblName = sFTableName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sPrTableName
            ' Types 6, 68 and 69 on slots 2 to 4 are the same values used as TabType on filter
            ' fields 5, 6 and 7. This ties each filter to its temp table.
            .TempTblType = 6
            .TempTblAll = False
        End With

        With gacTempTbls(3)
            .TempTblName = sCrTableName
            .TempTblType = 68
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sMoTableName
            .TempTblType = 69
            .TempTblAll = True
        End With

        'Initialize the SQLs used in this transaction
        gacTransTS = Nothing
        ' Each filter SQL type is set to 1 in the same loop that creates the transaction objects,
        ' so both arrays share the same 1 to 8 range.
        ReDim gacTransTS(knNumTransTS)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(knNumTransTS)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next

        'TRANSACTION 1
        stemp = gcODBC.CreateTempTableConversion(sFTableName, Nothing)
        stemp = stemp & " (batch_id uniqueidentifier NOT NULL, description varchar(255) NULL, status varchar(12) NULL, "
        stemp = stemp & "practice_id char(4) NULL, batch_create_timestamp datetime NULL, batch_create_timestamp_tz smallint NULL, batch_created_by int NULL, "
        stemp = stemp & "batch_modify_timestamp datetime NULL, batch_modify_timestamp_tz smallint NULL, batch_modified_by int NULL, document_count int, "
        stemp = stemp & "page_count int, last_name varchar(18) null, first_name varchar(18) null, mi char(1) null, "
        stemp = stemp & "cr_last_name varchar(18) null, cr_first_name varchar(18) null, cr_mi char(1) null, "
        stemp = stemp & "mo_last_name varchar(18) null, mo_first_name varchar(18) null, mo_mi char(1) null, "
        stemp = stemp & "practice_name varchar(40) NULL, delete_ind char(1) null) "
        ' Appended so the temp table keeps its rows across commits. The later statements and the
        ' final SELECT read rows inserted by statement 2.
        stemp = stemp & gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(1).Sql = stemp

        'TRANSACTION 2
        stemp = "INSERT into " & sFTableName & "(batch_id, description, status, practice_id, batch_create_timestamp, batch_create_timestamp_tz, batch_created_by, batch_modify_timestamp, batch_modify_timestamp_tz, batch_modified_by, delete_ind) "
        ' The batch table gets alias b here. Filter fields whose SQLInfo or TempTableSQL mention
        ' b. rely on that alias, and this statement is the only one that defines it.
        stemp = stemp & "select b.batch_id, b.description, b.status, b.practice_id, b.create_timestamp, b.create_timestamp_tz, b.created_by, b.modify_timestamp, b.modify_timestamp_tz, b.modified_by, b.delete_ind from batch b"
        gacTransTS(2).Sql = stemp

        'TRANSACTION 3
        If gcODBC.DBMS = DBMSList.ORACLE_DB Then
            stemp = "UPDATE " & sFTableName & " "
            stemp = stemp & "SET document_count = count(d.document_id) "
            stemp = stemp & "FROM document d "
            stemp = stemp & "WHERE " & sFTableName & ".batch_id = d.batch_id"
            stemp = gcODBC.OracleUpdateStatementConversion(stemp, "~")
            gacTransTS(3).Sql = stemp
            'TRANSACTION 4
            stemp = "UPDATE " & sFTableName & " "
            stemp = stemp & "SET page_count = sum(image_count) "
            stemp = stemp & "FROM page p "
            stemp = stemp & "WHERE document_id in (select document_id from document where batch_id = " & sFTableName & ".batch_id) and delete_ind <> 'Y'"
            stemp = gcODBC.OracleUpdateStatementConversion(stemp, "~")
            gacTransTS(4).Sql = stemp
        Else
            stemp = "UPDATE " & sFTableName & " "
            ' The correlated COUNT gives 0 for a batch with no documents, so document_count is
            ' filled for every FA row.
            stemp = stemp & "SET document_count = (select count(d.doc_number) "
            stemp = stemp & "FROM document d "
            stemp = stemp & "WHERE " & sFTableName & ".batch_id = d.batch_id)"
            gacTransTS(3).Sql = stemp
            'TRANSACTION 4
            stemp = "UPDATE " & sFTableName & " "
            ' Sums image_count over pages whose document belongs to the batch, skipping rows where
            ' delete_ind is 'Y'. SUM over no rows gives NULL, so page_count can stay NULL.
            stemp = stemp & "SET page_count = (select sum(image_count) "
            stemp = stemp & "FROM page p "
            stemp = stemp & "WHERE document_id in (select document_id from document where batch_id = " & sFTableName & ".batch_id) and delete_ind <> 'Y')"
            gacTransTS(4).Sql = stemp
        End If

        'TRANSACTION 5
        stemp = "UPDATE " & sFTableName & " "
        ' Assignments are separated by ~ instead of commas, and the same ~ is passed to
        ' OracleUpdateStatementConversion below. The separator and that argument must stay the
        ' same.
        stemp = stemp & "SET last_name = u.last_name~ first_name = u.first_name~ mi = u.mi "
        stemp = stemp & "FROM user_mstr u "
        ' Joins on the batch modifier, so last_name, first_name and mi hold the modifier's name.
        stemp = stemp & "WHERE " & sFTableName & ".batch_modified_by = u.user_id"
        ' Statements 5 to 8 pass through the conversion on every DBMS, not only Oracle.
        stemp = gcODBC.OracleUpdateStatementConversion(stemp, "~")
        gacTransTS(5).Sql = stemp

        'TRANSACTION 6
        stemp = "UPDATE " & sFTableName & " "
        stemp = stemp & "SET practice_name = p.practice_name "
        stemp = stemp & "FROM practice p "
        stemp = stemp & "WHERE " & sFTableName & ".practice_id = p.practice_id"
        stemp = gcODBC.OracleUpdateStatementConversion(stemp, "~")
        gacTransTS(6).Sql = stemp

        'TRANSACTION 7
        stemp = "UPDATE " & sFTableName & " "
        ' Fills the cr_ name fields from the user who created the batch.
        stemp = stemp & "SET cr_last_name = u.last_name~ cr_first_name = u.first_name~ cr_mi = u.mi "
        stemp = stemp & "FROM user_mstr u "
        stemp = stemp & "WHERE " & sFTableName & ".batch_created_by = u.user_id"
        stemp = gcODBC.OracleUpdateStatementConversion(stemp, "~")
        gacTransTS(7).Sql = stemp

        'TRANSACTION 8
        stemp = "UPDATE " & sFTableName & " "
        ' Fills the mo_ name fields from the user who last modified the batch.
        stemp = stemp & "SET mo_last_name = u.last_name~ mo_first_name = u.first_name~ mo_mi = u.mi "
        stemp = stemp & "FROM user_mstr u "
        stemp = stemp & "WHERE " & sFTableName & ".batch_modified_by = u.user_id"
        stemp = gcODBC.OracleUpdateStatementConversion(stemp, "~")
        gacTransTS(8).Sql = stemp

        'Initialize filter fields for report
        gacFilterFields = Nothing
        ' Seven filter fields; slot 0 is left empty, as with the other arrays.
        ReDim gacFilterFields(7)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next

        With gacFilterFields(1)
            .SQLInfo = " b.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' The default is two quoted dates joined by "and": the first of the current month and
            ' the month-end value.
            .DefaultData = "'" & sThisMonth & "' and '" & sLastDOM & "'"
            .CaptionInfo = "Date Scanned"
            .SQLStatement = 2
            .DateType = 5
            .IncludeFilter = True
        End With

        With gacFilterFields(2)
            .SQLInfo = " batch_modify_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sThisMonth & "' and '" & sLastDOM & "'"
            .CaptionInfo = "Date Posted"
            .SQLStatement = -1
            .DateType = 5
            .IncludeFilter = False
        End With

        'Initialize filter fields for report
        'Status
        With gacFilterFields(3)
            .SQLInfo = Nothing
            .DataType = 37
            'Status options for section heading
            .FormatString = Nothing
            .DefaultData = "Append,Closed,Filing,New,Scanned,Cancelled"
            .CaptionInfo = "Status"
            .SQLStatement = 2
            ' The status filter joins through the CR temp table name, not a table of its own.
            .TempTableSQL = "AND upper(b.batch.status) = upper(" & sCrTableName & ".status)"
            .IncludeFilter = True
        End With

        With gacFilterFields(4)
            ' This fragment opens a parenthesis that it does not close, so the text joined after
            ' it must supply the closing one.
            .SQLInfo = " and (b.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Deleted"
            .SQLStatement = 2
            .IncludeFilter = True
        End With

        'Scan Practice, Creator, and Editor
        With gacFilterFields(5)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 2
            ' Joins each batch's practice_id to the PR temp table, which is tied to this field by
            ' TabType 6.
            .TempTableSQL = "AND b.practice_id = " & sPrTableName & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(6)
            .DataType = 21
            .TabType = 68
            .SQLStatement = 2
            ' Joins the batch creator to the CR temp table's user_id, matching TabType 68.
            .TempTableSQL = "AND b.created_by = " & sCrTableName & ".user_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(7)
            .DataType = 21
            .TabType = 69
            .SQLStatement = 2
            ' Joins the batch modifier to the MO temp table's user_id, matching TabType 69.
            .TempTableSQL = "AND b.modified_by = " & sMoTableName & ".user_id"
            .IncludeFilter = True
        End With

        'Initialize the SQL components
        gcTrans = New MITAREXTransType
        ' Init runs before the properties are set, so the values below are the ones that remain.
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sFTableName & " fin "
            ' Every FilterColumn in the report columns below must name a field in this list,
            ' because the columns read from this SELECT on the FA table.
            .Columns = "description, batch_create_timestamp, batch_create_timestamp_tz, page_count, " & _
                "last_name, first_name, mi, status, batch_modify_timestamp, batch_modify_timestamp_tz, document_count, practice_name, " & _
                "mo_last_name, mo_first_name, mo_mi, cr_last_name, cr_first_name, cr_mi, batch_id, practice_id "
            .Where = Nothing
            ' Sorting by practice_name keeps the rows together for column 1, which breaks pages
            ' and groups on practice name.
            .OrderBy = "ORDER BY practice_name"
        End With

        'Initialize the columns that will be on the report
        gacColumns = Nothing
        ' Fifteen report columns, filled from slot 1 onward.
        ReDim gacColumns(15)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
        Next

        With gacColumns(1)
            .ColumnName = "Prac Name"
            ' Width 0 combined with PageBreak and ColumnGroupBy makes practice name a grouping key
            ' rather than a printed field.
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 1240
        End With

        With gacColumns(2)
            .ColumnName = "Bch Name"
            .ColumnWidth = 146
            .FilterColumn = "description"
            .FilterType = 6
            .SortOrder = 1
            .FormatCol = 0
            .ColumnAlias = 1758
        End With

        With gacColumns(3)
            .ColumnName = "Bch Date"
            .ColumnWidth = 93
            ' Each timestamp column is paired with its _tz field, and all four date columns use
            ' FormatCol 101.
            .FilterColumn = "batch_create_timestamp, batch_create_timestamp_tz"
            .FormatCol = 101
            .ColumnAlias = 1842
        End With

        With gacColumns(4)
            .ColumnName = "Pages"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "page_count"
            .FilterType = 3
            .SortOrder = 3
            .FormatCol = 9
            .ColumnAlias = 1759
        End With

        With gacColumns(5)
            .ColumnName = "Scnd By"
            .ColumnWidth = 146
            .FilterColumn = "last_name, first_name, mi"
            ' FilterColumn lists the name parts last-first, while SQLColumn lists them
            ' first-middle-last.
            .SQLColumn = "first_name, mi, last_name"
            .FormatCol = 16
            .ColumnAlias = 1843
            .SQLStatement = "3"
        End With

        With gacColumns(6)
            .ColumnName = "Bch Status"
            .ColumnWidth = 73
            .FilterColumn = "status"
            .FormatCol = 0
            .ColumnAlias = 1844
        End With


        With gacColumns(7)
            .ColumnName = "Post Date"
            .ColumnWidth = 93
            .FilterColumn = "batch_modify_timestamp, batch_modify_timestamp_tz"
            .FormatCol = 101
            .ColumnAlias = 1845
        End With

        With gacColumns(8)
            .ColumnName = "Pstd By"
            .ColumnWidth = 146
            ' Uses the same name fields as column 5. Statement 5 filled them from the batch
            ' modifier.
            .FilterColumn = "last_name, first_name, mi"
            .SQLColumn = "first_name, mi, last_name"
            .FormatCol = 16
            .ColumnAlias = 1846
            .SQLStatement = "3"
        End With

        With gacColumns(9)
            .ColumnName = "Doc Cnt"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "document_count"
            .FilterType = 3
            .SortOrder = 3
            .FormatCol = 9
            .ColumnAlias = 1760
        End With

        With gacColumns(10)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "batch_create_timestamp, batch_create_timestamp_tz"
            .ColumnAlias = 64
            .FormatCol = 101
        End With

        With gacColumns(11)
            .ColumnName = "Created By"
            .ColumnWidth = 146
            .FilterColumn = "cr_last_name, cr_first_name, cr_mi"
            .SQLColumn = "cr_first_name, cr_mi, cr_last_name"
            .FormatCol = 16
            ' The value "7" equals the number of the statement that fills the cr_ fields.
            .SQLStatement = "7"
            .ColumnAlias = 202
        End With


        With gacColumns(12)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "batch_modify_timestamp, batch_modify_timestamp_tz"
            .FormatCol = 101
            .ColumnAlias = 203
        End With

        With gacColumns(13)
            .ColumnName = "Modified By"
            .ColumnWidth = 146
            .FilterColumn = "mo_last_name, mo_first_name, mo_mi"
            .SQLColumn = "mo_first_name, mo_mi, mo_last_name"
            .FormatCol = 16
            .ColumnAlias = 204
            ' The value "8" equals the number of the statement that fills the mo_ fields.
            .SQLStatement = "8"
        End With


        With gacColumns(14)
            .ColumnName = "Batch ID (Hidden)"
            ' Width -1 marks this as a hidden column, as its name says. It carries batch_id as the
            ' drill column.
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "batch_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With

        With gacColumns(15)
            .ColumnName = "Practice ID"
            .ColumnWidth = -1
            ' Also hidden with width -1. It carries practice_id, which every FA row gets from
            ' statement 2.
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With
    End Sub
End Module
