' Builds the global setup that a report run reads for package and job history from
' bbp_package_history: a temp table, the SQL steps that fill it, two date filters, the final
' select and the report columns. The steps in gacTransTS form a chain. Step 1 creates the table,
' and step 2 copies history rows in with job_type_code and job_type_name left NULL. Step 3 fills
' job_type_code from bbp_package_job, and step 4 fills job_type_name from bbp_job_type using that
' code. gcTrans then selects all 19 columns from the same table, so every piece must share
' TempTableName. ReDim without Preserve empties each global array, replacing whatever an earlier
' report set up.
Option Strict Off
Option Explicit On
Module NGEPMBBPSchedule


    Public Sub NGSetupBBPSchedule()

        ' Any runtime error jumps to L1, which logs it and then continues through L0.
        On Error GoTo L1

        Dim TempTableName As String
        Dim insertSql As String
        Dim Ndx As Integer
        Dim endDate, startDate As String

        ' Both ends of the default range come from the same call with the same format, so both
        ' quoted values in the default filters hold the same date.
        startDate = gcODBC.DBGetDateTime("YYYYMMDD")
        endDate = gcODBC.DBGetDateTime("YYYYMMDD")

        'Setup Temp table
        ReDim gacTempTbls(1)
        ' The arrays are used from index 1. ReDim (n) gives bounds 0 to n, and slot 0 is never
        ' filled.
        For Ndx = 1 To UBound(gacTempTbls)
            gacTempTbls(Ndx) = New TempTables.BelraVo
        Next Ndx
        ' This one name is used by every SQL step, the final select and the table registration, so
        ' it is taken once and shared.
        TempTableName = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = TempTableName
            .TempTblType = eTempTblType.PermanentTable
            .TempTblAll = True
        End With

        'Used to create a temporary table(s)
        ReDim gacTransTS(4)
        ReDim gayFilterSQLType(4)
        ' gacTransTS and gayFilterSQLType are parallel arrays of the same size, and each step gets
        ' filter SQL type 1.
        For Ndx = 1 To UBound(gacTransTS)
            gacTransTS(Ndx) = New Odbc.MITAREXTransTSType
            gayFilterSQLType(Ndx) = 1
        Next Ndx
        ' The nineteen columns are in the same order as the INSERT...SELECT below, which names no
        ' target columns and so depends on that order. job_type_code and job_type_name are
        ' nullable because the copy step writes NULL into them.
        insertSql = gcODBC.CreateTempTableConversion(TempTableName, Nothing) & " (" & "package_history_id UNIQUEIDENTIFIER, " & "server_name VARCHAR(255), " & "package_name VARCHAR(255), " & " " & "package_run_datetime DATETIME, " & "package_scheduled_datetime DATETIME, " & "package_job_id UNIQUEIDENTIFIER, " & "package_run_duration VARCHAR(20), " & " " & "package_run_result VARCHAR(255), " & "job_number INT, " & "job_name VARCHAR(255), " & "job_type_code INT NULL, " & "job_type_name VARCHAR(255) NULL, " & " " & "job_run_datetime DATETIME, " & "job_run_duration VARCHAR(20), " & "job_run_result VARCHAR(255), " & "schedule_name VARCHAR(255), " & "create_timestamp DATETIME, " & "exit_code INT, " & "exit_description VARCHAR(255)) " & " " & gcODBC.CreateTempTableOnCommitPreserveRows()

        With gacTransTS(1)
            .Sql = insertSql
        End With

        'used to share data in temp tables
        insertSql = "INSERT INTO " & TempTableName & " " & "SELECT package_history_id, " & "server_name, " & "package_name, " & "package_run_datetime, " & "package_scheduled_datetime, " & "package_job_id, " & " " & "package_run_duration, " & "package_run_result, " & "job_number, " & "job_name, " & "NULL, " & "NULL, " & "job_run_datetime, " & "job_run_duration, " & " " & "job_run_result, " & "schedule_name, " & "create_timestamp, " & "exit_code, " & "exit_description " & " " & "FROM   bbp_package_history "

        With gacTransTS(2)
            .Sql = insertSql
        End With

        ' This step must run after step 2 and before step 4. It fills job_type_code with a
        ' correlated subquery on package_job_id, and step 4 looks up the type name by that code. A
        ' row whose package_job_id has no match in bbp_package_job gets NULL, because a subquery
        ' returning no row yields NULL.
        insertSql = "UPDATE " & TempTableName & " " & "SET job_type_code =(SELECT ISNULL(job_type_code,'') FROM bbp_package_job WHERE " & TempTableName & ".package_job_id = bbp_package_job.package_job_id)"

        ' Both UPDATE statements go through the same conversion with "~" before they are stored as
        ' steps.
        insertSql = gcODBC.OracleUpdateStatementConversion(insertSql, "~")

        With gacTransTS(3)
            .Sql = insertSql
        End With

        ' This reads the code written by step 3. A row left with a NULL code keeps a NULL
        ' job_type_name, since no bbp_job_type row compares equal to NULL.
        insertSql = "UPDATE " & TempTableName & " " & "SET job_type_name =(SELECT ISNULL(job_type_name,'') FROM bbp_job_type WHERE " & TempTableName & ".job_type_code = bbp_job_type.job_type_code)"
        insertSql = gcODBC.OracleUpdateStatementConversion(insertSql, "~")

        With gacTransTS(4)
            .Sql = insertSql
        End With

        ' Set up filter parameters
        ReDim gacFilterFields(2)
        ' There are two date-period filters, one on create_timestamp and one on
        ' package_scheduled_datetime, and both are built the same way.
        For Ndx = 1 To UBound(gacFilterFields)
            gacFilterFields(Ndx) = New FilterFields.MITAREXRptFilterFields
        Next Ndx

        With gacFilterFields(1)
            .SQLInfo = " create_timestamp "
            .DataType = DataType.ePDTDateTime
            .FormatString = "YYYYMMDD"
            ' This is a quoted start and end joined by "and". With startDate equal to endDate as
            ' set above, both quoted values are the same date.
            .DefaultData = "'" & startDate & "' and '" & endDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = eSQLStatement.eSS_Where
            .DateType = eDateTime.eDTPeriod
            .IncludeFilter = False
        End With

        With gacFilterFields(2)
            .SQLInfo = " package_scheduled_datetime "
            .DataType = DataType.ePDTDateTime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & startDate & "' and '" & endDate & "'"
            .CaptionInfo = "Scheduled Date"
            .DateType = eDateTime.eDTPeriod
            .SQLStatement = eSQLStatement.eSS_Where
            .IncludeFilter = False
        End With

        ' Use Singular Table only....
        gcTrans = New Odbc.MITAREXTransType
        ' The report reads only the temp table built by steps 1 to 4, under alias f, with no Where
        ' of its own. Rows come out ordered by create_timestamp.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = TempTableName & " f"
            .Columns = "package_history_id, server_name, package_name, package_run_datetime, package_scheduled_datetime," & "package_job_id, " & " " & "package_run_duration, package_run_result, job_number, job_name, job_type_code, job_type_name, job_run_datetime, job_run_duration, job_run_result, schedule_name, create_timestamp, exit_code, exit_description "
            .Where = vbNullString
            .OrderBy = "order by create_timestamp"
        End With

        ReDim gacColumns(15)
        ' Every column starts as eConstructName. Columns that set FilterType below override this
        ' with eString.
        For Ndx = 1 To UBound(gacColumns)
            gacColumns(Ndx) = New Columns.MITAREXReportColumns
            gacColumns(Ndx).FilterType = eFilterType.eConstructName
        Next Ndx

        With gacColumns(1)
            .ColumnName = "Server name"
            .ColumnWidth = 93
            .FilterColumn = "server_name"
            .ColumnAlias = 2603
            ' Only this first column sets a SortOrder.
            .SortOrder = 1
        End With

        With gacColumns(2)
            .ColumnName = "Package Name"
            .ColumnWidth = 93
            .FilterColumn = "package_name"
            .ColumnAlias = 2604
        End With

        With gacColumns(3)
            .ColumnName = "Package Run Date"
            .ColumnWidth = 120
            .FilterColumn = "package_run_datetime"
            .ColumnAlias = 2605
            .FormatCol = Odbc.TransTypeFormat.eTT_DateTime
            .FilterType = eFilterType.eString
        End With

        With gacColumns(4)
            .ColumnName = "Package Scheduled Date"
            .ColumnWidth = 146
            .FilterColumn = "package_scheduled_datetime"
            .ColumnAlias = 2606
            .FormatCol = Odbc.TransTypeFormat.eTT_DateTime
            .FilterType = eFilterType.eString
        End With

        With gacColumns(5)
            .ColumnName = "Package Run Duration"
            .ColumnWidth = 120
            .FilterColumn = "package_run_duration"
            .ColumnAlias = 2607
        End With

        With gacColumns(6)
            .ColumnName = "Package Result"
            .ColumnWidth = 93
            .FilterColumn = "package_run_result"
            .ColumnAlias = 2608
        End With

        With gacColumns(7)
            .ColumnName = "Job #"
            .ColumnWidth = 53
            .FilterColumn = "job_number"
            .ColumnAlias = 2609
            .FilterType = eFilterType.eString
        End With

        With gacColumns(8)
            .ColumnName = "Job Name"
            .ColumnWidth = 133
            .FilterColumn = "job_name"
            .ColumnAlias = 2610
        End With

        With gacColumns(9)
            .ColumnName = "Job Type Code"
            .ColumnWidth = 0
            .FilterColumn = "job_type_code"
            .ColumnAlias = 2611
            .FilterType = eFilterType.eString
        End With

        With gacColumns(10)
            .ColumnName = "Job Type"
            .ColumnWidth = 0
            .FilterColumn = "job_type_name"
            .ColumnAlias = 2612
            .FilterType = eFilterType.eString
        End With

        With gacColumns(11)
            .ColumnName = "Job Run Duration"
            .ColumnWidth = 93
            .FilterColumn = "job_run_duration"
            .ColumnAlias = 2613
        End With

        With gacColumns(12)
            .ColumnName = "Job Result"
            .ColumnWidth = 73
            .FilterColumn = "job_run_result"
            .ColumnAlias = 2614
        End With

        With gacColumns(13)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .ColumnAlias = 64
            .FormatCol = Odbc.TransTypeFormat.eTT_TimeDate
        End With

        With gacColumns(14)
            .ColumnName = "Exit Code"
            .ColumnWidth = 53
            .FilterColumn = "exit_code"
            .ColumnAlias = 2615
        End With

        With gacColumns(15)
            .ColumnName = "Exit Description"
            .ColumnWidth = 146
            .FilterColumn = "exit_description"
            .ColumnAlias = 2616
            .FilterType = eFilterType.eString
        End With

' Normal completion also falls through to L0, so ReRaiseError is called on both paths before the
' Sub exits.
L0:
        gcMisc.ReRaiseError()
        Exit Sub
L1:
        With gcMisc
            ' The error is logged with this module and routine name, and the GoTo below then
            ' continues at L0.
            .MMErrorMsg(Err, "NGEPMBBPSchedule", "NGSetupBBPSchedule")
        End With
        GoTo L0

    End Sub
End Module
