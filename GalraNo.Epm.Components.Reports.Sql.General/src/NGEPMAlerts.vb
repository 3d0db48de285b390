' Builds the setup for a patient alerts report by filling shared globals; nothing is returned. It
' registers two temp tables and then queues nine SQL steps in order. The first step creates the
' alerts temp table, the second copies alert rows into it, and the rest fill in display names,
' source descriptions and user names. It also defines four filter fields aimed at the `pa` alias
' used by the copy step, and a select over the temp table sorted by name. Last come thirteen
' report columns, whose order matches that select list one for one.
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables


Module NGEPMAlerts


    ''' <summary>
    ''' Each call first sets every shared array to Nothing and re-dimensions it, so no entries from
    ''' an earlier report setup carry over.
    ''' </summary>
    Public Sub NGSetupAlerts()
        ' Any runtime error jumps to NGSetupAlertsErr. That handler reports the error and then
        ' continues at the shared exit label.
        On Error GoTo NGSetupAlertsErr

        Dim x As Integer
        Dim strFADateB, strFADateE, strFATempTableName, strPrTempTableName, sSql As String

        ' The begin and end dates both come from the same database date call, so by default each
        ' date filter covers a single day, today to today.
        strFADateB = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")
        strFADateE = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ' `ReDim gacTempTbls(2)` creates slots 0 to 2. The loop starts at 1, so slot 0 stays
        ' Nothing and every table entry in this method is 1-based.
        ReDim gacTempTbls(2)
        For x = 1 To UBound(gacTempTbls)
            gacTempTbls(x) = New BelraVo
        Next x

        ' The FA table receives the alert rows. The PR table is only referenced by the practice
        ' filter's join text further down.
        strFATempTableName = gcReportMisc.GetRptTempTableName("FA")
        strPrTempTableName = gcReportMisc.GetRptTempTableName("PR")

        With gacTempTbls(1)
            .TempTblName = strFATempTableName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = strPrTempTableName
            .TempTblType = 6
            .TempTblAll = False
        End With

        gacTransTS = Nothing
        ' Nine slots, 1 to 9, one for each queued SQL step. The slot number is the order of the
        ' steps, and the two column entries near the end refer to steps 8 and 9 by number. Each
        ' step gets filter SQL type 1.
        ReDim gacTransTS(9)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(9)
        For x = 1 To UBound(gacTransTS)
            gacTransTS(x) = New MITAREXTransTSType
            gayFilterSQLType(x) = 1
        Next x

        ' Step 1 creates the FA table. Columns such as source_type_desc, name and the user-name
        ' columns are filled later by the UPDATE steps, not by the insert.
        sSql = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(strFATempTableName, Nothing) & " (" & _
               "practice_id char(4) not null, " & _
               "alert_id uniqueidentifier not null, " & _
               "source_id uniqueidentifier not null, " & _
               "source_type char(1) not null, " & _
               "source_type_desc varchar(10) null, " & _
               "subject varchar(30) null, " & _
               "description varchar(500) null, " & _
               "delete_ind char(1) null, " & _
               "create_timestamp datetime, " & _
               "created_by int, " & _
               "modify_timestamp datetime, " & _
               "modified_by int, " & _
               "expiration_date varchar(8) null, " & _
               "link_id uniqueidentifier null, " & _
               "first_name varchar(60), " & _
               "middle_name varchar(25), " & _
               "last_name varchar(60), " & _
               "employer_name varchar(40), " & _
               "creator_name varchar(40), " & _
               "signature_name varchar(40), " & _
               "name varchar(150)) " & _
               MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = sSql

        ' Step 2 copies every alert whose subject is not 'Open Cases'. The null literals fill
        ' source_type_desc and the seven name columns by position, so this list must stay in the
        ' same order as the CREATE column list.
        sSql = "INSERT into " & strFATempTableName & " SELECT " & _
                "pa.practice_id, " & _
                "alert_id, " & _
                "source_id, " & _
                "source_type, " & _
                "null, " & _
                "subject, " & _
                "description, " & _
                "delete_ind, " & _
                "create_timestamp, " & _
                "created_by, " & _
                "modify_timestamp, " & _
                "modified_by, " & _
                "expiration_date, " & _
                "link_id, " & _
                "null, " & _
                "null, " & _
                "null, " & _
                "null, " & _
                "null, " & _
                "null, " & _
                "null" & _
               " FROM patient_alerts pa" & _
               " WHERE subject <> 'Open Cases'"

        gacTransTS(2).Sql = sSql



        ' Step 3 names chart alerts (source_type 'C') from the person row. With last 'Smith',
        ' first 'Ann' and a null middle name, isnull turns the null into '' and the result is
        ' 'Smith, Ann ' with a trailing space. The joins use the operator from GetDBConcat.
        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "name = isnull(per.last_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(per.first_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(per.middle_name,'') FROM person per " & _
               "WHERE " & strFATempTableName & ".source_id = per.person_id and source_type = 'C'"

        ' The UPDATE ... FROM text goes through OracleUpdateStatementConversion with "~" before it
        ' is stored. Steps 4, 5, 8 and 9 do the same.
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(3).Sql = sSql
        ' Step 4 names account alerts (source_type 'A') after the account's guarantor, found by
        ' following acct_id to guar_id and then to person.
        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "name = isnull(per.last_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(per.first_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(per.middle_name,'') FROM accounts ac, person per " & _
               "WHERE " & strFATempTableName & ".source_id = ac.acct_id and ac.guar_id = per.person_id and source_type = 'A'"

        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(4).Sql = sSql

        ' Step 5 also targets 'A' rows and runs after step 4. Where guar_id matches an
        ' employer_id, the employer name overwrites the person name written in step 4.
        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "name = em.name " & _
               "FROM accounts ac, employer_mstr em " & _
               "WHERE " & strFATempTableName & ".source_id = ac.acct_id and ac.guar_id = em.employer_id and source_type = 'A'"

        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(5).Sql = sSql

        ' Steps 6 and 7 set the description for 'C' and 'A' rows. They have no FROM clause and are
        ' stored without conversion. Rows with any other source_type keep a null source_type_desc
        ' and a null name.
        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "source_type_desc = 'Chart' " & _
               "WHERE " & strFATempTableName & ".source_type = 'C'"

        gacTransTS(6).Sql = sSql

        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "source_type_desc = 'Account' " & _
               "WHERE " & strFATempTableName & ".source_type = 'A'"

        gacTransTS(7).Sql = sSql


        ' Step 8 builds creator_name from user_mstr by matching created_by. It uses the same
        ' 'last, first middle' pattern, with um.mi as the middle part.
        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "creator_name = isnull(um.last_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(um.first_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(um.mi,'') FROM user_mstr um " & _
               "WHERE " & strFATempTableName & ".created_by = um.user_id"

        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(8).Sql = sSql

        ' Step 9 fills signature_name the same way, but matches modified_by rather than
        ' created_by.
        sSql = "UPDATE " & strFATempTableName & " SET " & _
               "signature_name = isnull(um.last_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(um.first_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & _
               " isnull(um.mi,'') FROM user_mstr um " & _
               "WHERE " & strFATempTableName & ".modified_by = um.user_id"

        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")

        gacTransTS(9).Sql = sSql

        '
        '   Setup Filter Fields
        '
        gacFilterFields = Nothing
        ' Slots 1 to 4 are used. Fields 1 to 3 use the `pa` alias, which only exists in step 2's
        ' FROM patient_alerts pa.
        ReDim gacFilterFields(4)
        For x = 1 To UBound(gacFilterFields)
            gacFilterFields(x) = New MITAREXRptFilterFields
        Next x
        '
        '   Create Date
        With gacFilterFields(1)
            .SQLInfo = " pa.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' The default is written as a quoted pair joined by "and", shaped to follow a BETWEEN
            ' on the SQLInfo column.
            .DefaultData = "'" & strFADateB & "' and '" & strFADateE & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With
        '
        '   Expiration Date
        With gacFilterFields(2)
            .SQLInfo = " pa.expiration_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & strFADateB & "' and '" & strFADateE & "'"
            .CaptionInfo = "Eff Date"
            .DateType = 1
            .SQLStatement = 2
            .IncludeFilter = False
        End With
        '
        '   Hidden
        With gacFilterFields(3)
            ' SQLInfo and DefaultData are halves of one condition. Placed together they read " and
            ' (pa.delete_ind = 'N')", so the opening parenthesis here is closed by the default
            ' text.
            .SQLInfo = " and (pa.delete_ind"
            .DataType = 12
            .FormatString = ""
            .DefaultData = " = 'N')"
            .CaptionInfo = "Hidden"
            .SQLStatement = 2
        End With
        '
        '   PRACTICE_ID
        With gacFilterFields(4)
            .DataType = 21
            .TabType = CStr(6)
            ' Filters on practice by joining the alert's practice_id to the PR temp table
            ' registered as table 2.
            .TempTableSQL = "and pa.practice_id = " & strPrTempTableName & ".practice_id "
            .SQLStatement = 2
            .IncludeFilter = True
        End With

        ' The report's final query reads the FA table under the alias f, after all nine steps have
        ' filled it.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = strFATempTableName & " f"
            ' The order of this column list matches gacColumns 1 to 13, one for one.
            .Columns = "name, " & _
                        "source_type_desc, " & _
                        "subject, " & _
                        "description, " & _
                        "expiration_date, " & _
                        "delete_ind, " & _
                        "create_timestamp, " & _
                        "creator_name, " & _
                        "modify_timestamp, " & _
                        "signature_name, " & _
                        "source_id, " & _
                        "source_type, " & _
                        "practice_id"
            ' The select has no WHERE of its own. Row filtering uses the filter fields, whose `pa`
            ' alias exists only in step 2's FROM clause.
            .Where = Nothing
            .OrderBy = "order by name"
        End With

        '
        '   Setup column information
        gacColumns = Nothing
        ' Every column starts with FilterType 6. Columns 5, 6, 9 and 13 override it below.
        ReDim gacColumns(13)
        For x = 1 To UBound(gacColumns)
            gacColumns(x) = New MITAREXReportColumns
            gacColumns(x).FilterType = 6
        Next x
        '
        '   Column 1 - Name (150)
        With gacColumns(1)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "name"
            .ColumnAlias = 94
            ' SortOrder 1 on Name agrees with "order by name" in the select.
            .SortOrder = 1
        End With
        '
        '   Column 2 - Src Type
        With gacColumns(2)
            .ColumnName = "Src Type"
            .ColumnWidth = 93
            .FilterColumn = "source_type_desc"
            .ColumnAlias = 93
        End With
        '
        '   Column 3 - Subject
        With gacColumns(3)
            .ColumnName = "Subject"
            .ColumnWidth = 146
            .FilterColumn = "subject"
            .ColumnAlias = 1825
        End With
        '
        '   Column 4 - Description
        With gacColumns(4)
            .ColumnName = "Description"
            .ColumnWidth = 333
            .FilterColumn = "description"
            .ColumnAlias = 3180
        End With
        '
        '   Column 5 - Exp Date
        With gacColumns(5)
            .ColumnName = "Exp Date"
            .ColumnWidth = 58
            .FilterColumn = "expiration_date"
            .ColumnAlias = 3181
            .FormatCol = 13
            .FilterType = 1
        End With
        '
        '   Column 6 - Delete Ind
        With gacColumns(6)
            .ColumnName = "Delete Ind"
            .ColumnWidth = 60
            .FilterColumn = "delete_ind"
            .ColumnAlias = 492
            .FilterType = 1
        End With
        '
        '   Column 7 - Crt Dt
        With gacColumns(7)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .ColumnAlias = 64
            .FormatCol = 39
        End With
        '
        '   Column 8 - Created By
        With gacColumns(8)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            ' "8" is the index of the queued step that fills creator_name.
            .SQLStatement = "8"
            .ColumnAlias = 202
        End With
        '
        '   Column 9 - Mod Dt
        With gacColumns(9)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .ColumnAlias = 203
            .FormatCol = 39
            .FilterType = 9
        End With
        '
        '   Column 10 - Modified By
        With gacColumns(10)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            ' "9" is the index of the queued step that fills signature_name.
            .SQLStatement = "9"
            .ColumnAlias = 204
        End With
        '
        '   Column 11 - Source ID
        With gacColumns(11)
            .ColumnName = "Source ID"
            .ColumnWidth = -1
            .FilterColumn = "source_id"
            .DrillColumn = True
            .ColumnAlias = 572
        End With
        '
        '   Column 12 - Source Type
        With gacColumns(12)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnAlias = 419
            .ColumnType = 3
        End With
        '
        '   Column 13 - PracticeID (Hidden)
        With gacColumns(13)
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 1420
            .FilterType = 1
        End With

' Both a normal finish and the error handler arrive here, so ReRaiseError is called on both paths
' before the sub exits.
NGSetupAlertsExit:
        MITAREXGeneralRptsGlobals.gcMisc.ReRaiseError()

        Exit Sub

NGSetupAlertsErr:
        ' Passes the error object to MMErrorMsg together with a module label and the method name,
        ' then jumps to the exit label.
        MITAREXGeneralRptsGlobals.gcMisc.MMErrorMsg(Err, "modAuthorization", "NGSetupAlerts")
        GoTo NGSetupAlertsExit

    End Sub

End Module
