' Builds the setup for two account statement reports. The setup is stored in module-level globals
' rather than returned: temp table descriptors in gacTempTbls, numbered SQL statements in
' gacTransTS (each with a matching gayFilterSQLType entry), the final SELECT in gcTrans, and
' display column definitions in gacColumns. Each routine first creates a temp table from the name
' given by gcReportMisc.GetRptTempTableName("FI"). It then copies rows from the caller's temp
' table into it, once for person guarantors and once for employer guarantors. The statement run
' also queues UPDATE statements that post-process flags on the copied rows. Both routines throw
' away whatever these globals held before, so the last routine called decides the report.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

''' <summary>
''' Both routines use 1-based arrays: each ReDim(n) gives indices 0 to n, and slot 0 is never filled
''' or read.
''' </summary>
Module modStatementRun

    '****************************************************************************************
    'NGSetupStatementRun()
    '****************************************************************************************
    Public Sub NGSetupStatementRun(ByRef sBreak As String, ByRef sPrint As String, ByRef sCredit As String, ByRef sDatesUpdate As String, ByRef sTempTableName As String)
        ' sBreak, sPrint and sCredit are compared against the exact strings "1", "R"/"L" and "1".
        ' Any other value, including an empty string, just leaves out the optional column, join or
        ' condition. sTempTableName must name a table that has the ts.* columns the two INSERT
        ' statements read, such as guar_id, guar_type, patbal, insbal, force_stmt_ind and
        ' credit_bal.
        Dim iNumCols As Short
        Dim lLoop As Short
        Dim lCol As Short
        Dim sTSName As String
        Dim sExportDate As String
        Dim iNoticeDays As Short
        Dim sNextStmtDate As String


        'Set the report temp tables
        gacTempTbls = Nothing
        ' A single report temp table sits in slot 1. TempTblAll is set to True on it.
        ReDim gacTempTbls(1)

        For lLoop = 1 To UBound(gacTempTbls)
            gacTempTbls(lLoop) = New BelraVo
        Next lLoop

        ' This one name is reused by every CREATE, INSERT and UPDATE below and as gcTrans.Table,
        ' so all the statements act on the same table.
        sTSName = gcReportMisc.GetRptTempTableName("FI")
        With gacTempTbls(1)
            .TempTblName = sTSName
            .TempTblType = RptTempTblTypeEnum.R_ActiveTempTbl
            .TempTblAll = True
        End With

        'Set the transaction temp tables
        gacTransTS = Nothing
        ' Eight statement slots are used. Slot 1 creates the table, slots 2 and 3 insert person
        ' and employer guarantors, slot 4 normalises force_stmt_ind, and slots 5 to 8 fill
        ' is_brilelix and stmt_format. Slots 6 and 8 only touch rows that are still NULL, so they
        ' assume slots 5 and 7 ran before them.
        ReDim gacTransTS(8)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(8)

        ' Each statement slot gets a fresh object and the F_WhereSQL filter type, so no slot uses
        ' any other filter mode.
        For lLoop = 1 To UBound(gacTransTS)
            gacTransTS(lLoop) = New MITAREXTransTSType
            gayFilterSQLType(lLoop) = FilterSQLTypeEnum.F_WhereSQL
        Next lLoop

        'Report Columns
        iNumCols = 13

        'Create a temp table to hold basic information
        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(sTSName, vbNullString) & " ("
        gacTransTS(1).Sql = gacTransTS(1).Sql & "practice_id char(4) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "practice_name VARCHAR(40) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "acct_id uniqueidentifier NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "source_type char(1) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "acct_nbr numeric not null, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "statement_counter integer null, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "guarantor VARCHAR(150) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "PatBal numeric(19,2) NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "InsBal numeric(19,2) NULL, "
        ' CreditBal is declared before force_stmt_ind here but listed last in the INSERTs. That is
        ' harmless because the INSERTs name their target columns explicitly.
        If sCredit = "1" Then
            gacTransTS(1).Sql = gacTransTS(1).Sql & "CreditBal numeric(19, 2) NULL, "
            iNumCols = iNumCols + 1
        End If
        gacTransTS(1).Sql = gacTransTS(1).Sql & "force_stmt_ind CHAR(1) NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "next_stmt_date CHAR(8) NULL "
        ' "R" and "L" exclude each other. Rendering provider takes priority, so only one of
        ' rendering or location_name can exist.
        If sPrint = "R" Then
            gacTransTS(1).Sql = gacTransTS(1).Sql & ", rendering VARCHAR(75) NULL "
            iNumCols = iNumCols + 1
        ElseIf sPrint = "L" Then
            gacTransTS(1).Sql = gacTransTS(1).Sql & ", location_name VARCHAR(40) NULL "
            iNumCols = iNumCols + 1
        End If
        If sBreak = "1" Then
            gacTransTS(1).Sql = gacTransTS(1).Sql & ", patient VARCHAR(150) NULL "
            iNumCols = iNumCols + 1
        End If
        ' is_brilelix and stmt_format are left NULL by both inserts and are filled only by the update
        ' statements in slots 5 to 8.
        gacTransTS(1).Sql = gacTransTS(1).Sql & ", is_brilelix CHAR(1) NULL, stmt_format VARCHAR(30) NULL) "
        ' The provider-specific clause is appended after the closing parenthesis so that rows
        ' written by one statement are still there for the statements that follow.
        gacTransTS(1).Sql = gacTransTS(1).Sql & gcODBC.CreateTempTableOnCommitPreserveRows()

        'Insert individual info
        gacTransTS(2).Sql = "INSERT INTO " & sTSName
        ' Values are matched to this column list by position. The optional columns are therefore
        ' appended in the fixed order rendering/location, patient, CreditBal, the same order the
        ' SELECT list uses below.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "(practice_id, practice_name, acct_id, source_type, acct_nbr, statement_counter, guarantor, patbal, insbal, force_stmt_ind, next_stmt_date "
        If sPrint = "R" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", rendering "
        ElseIf sPrint = "L" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", location_name "
        End If
        If sBreak = "1" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", patient "
        End If
        If sCredit = "1" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", CreditBal "
        End If
        gacTransTS(2).Sql = gacTransTS(2).Sql & ") "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "SELECT "
        ' source_type is the constant 'A' in both inserts, so it does not tell person and employer
        ' guarantors apart.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.practice_id, pm.practice_name, ts.acct_id, 'A', a.acct_nbr, a.statement_counter, "
        ' Builds "Last, First Middle" using the database's concatenation operator. Each missing
        ' part becomes an empty string, so a NULL middle name still gives "Last, First " with a
        ' trailing space instead of NULL, which the NOT NULL column would reject.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "isnull(nd.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " " &
        "isnull(nd.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(nd.middle_name,''), "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.patbal, ts.insbal, ts.force_stmt_ind, "
        ' CBool accepts "True"/"False" or numeric text (zero is False, anything else True). Other
        ' text, such as an empty string, raises an InvalidCastException before any SQL is built.
        If CBool(sDatesUpdate) Then
            sExportDate = gcODBC.DBGetDateTime("MM/DD/YYYY")
            ' The notice-days preference goes through CShort, so a value that is not numeric or is
            ' outside the Short range throws here.
            iNoticeDays = CShort(gcODBC.GetPracticePref(PreferenceKeyID.RevStmtExportNoticeDaysPrior, False))
            ' The next statement date is the database's current date plus the notice days, taken
            ' from the server clock rather than the client's. It is formatted as mm/dd/yyyy so
            ' that the Mid calls below can pick fixed positions.
            sNextStmtDate = VB6.Format(DateAdd(DateInterval.Day, iNoticeDays, CDate(sExportDate)), "mm/dd/yyyy")
            ' Rearranges MM/DD/YYYY into YYYYMMDD by taking characters 7 to 10, then 1 to 2, then
            ' 4 to 5. The result is eight characters, which fits the CHAR(8) next_stmt_date
            ' column.
            sExportDate = Mid(sExportDate, 7, 4) & Mid(sExportDate, 1, 2) & Mid(sExportDate, 4, 2)
            sNextStmtDate = Mid(sNextStmtDate, 7, 4) & Mid(sNextStmtDate, 1, 2) & Mid(sNextStmtDate, 4, 2)
            ' When dates are updated, every person-guarantor row gets this one literal date
            ' instead of the account's stored next_stmt_date.
            gacTransTS(2).Sql = gacTransTS(2).Sql & "'" & sNextStmtDate & "' "
        Else
            gacTransTS(2).Sql = gacTransTS(2).Sql & "a.next_stmt_date "
        End If
        If sPrint = "R" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", dr.description "
        ElseIf sPrint = "L" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", lm.location_name "
        End If
        If sBreak = "1" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", isnull(nd2.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " " &
            "isnull(nd2.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(nd2.middle_name,'') "
        End If
        If sCredit = "1" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", ts.credit_bal "
        End If
        gacTransTS(2).Sql = gacTransTS(2).Sql & "FROM "
        ' These are comma (inner) joins. A caller row with no matching account, guarantor person,
        ' practice or optional provider, location or patient row is dropped from the report.
        gacTransTS(2).Sql = gacTransTS(2).Sql & sTempTableName & " ts, accounts a, person nd, practice pm "
        If sPrint = "R" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", provider_mstr dr "
        ElseIf sPrint = "L" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", location_mstr lm "
        End If
        If sBreak = "1" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & ", person nd2 "
        End If
        gacTransTS(2).Sql = gacTransTS(2).Sql & "WHERE "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.practice_id = a.practice_id AND "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.acct_id = a.acct_id AND "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.guar_id = nd.person_id AND "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.practice_id = pm.practice_id AND "
        ' guar_type 'P' limits this insert to person guarantors. Employer guarantors are handled
        ' by slot 3 with guar_type 'E', so rows with any other guar_type are never copied.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.guar_type = 'P' "
        If sPrint = "R" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & " AND ts.rendering_provider_id = dr.provider_id "
        ElseIf sPrint = "L" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & " AND ts.location_id = lm.location_id "
        End If
        If sBreak = "1" Then
            gacTransTS(2).Sql = gacTransTS(2).Sql & " AND ts.person_id = nd2.person_id "
        End If

        'Insert employer info
        gacTransTS(3).Sql = "INSERT INTO " & sTSName
        gacTransTS(3).Sql = gacTransTS(3).Sql & "(practice_id, practice_name, acct_id, source_type, acct_nbr, statement_counter, guarantor, patbal, insbal, force_stmt_ind, next_stmt_date "
        If sPrint = "R" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", rendering "
        ElseIf sPrint = "L" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", location_name "
        End If
        If sBreak = "1" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", patient "
        End If
        If sCredit = "1" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", CreditBal "
        End If
        gacTransTS(3).Sql = gacTransTS(3).Sql & ") "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "SELECT "
        ' Here next_stmt_date is always copied from the account, whatever sDatesUpdate is.
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.practice_id, pm.practice_name, ts.acct_id, 'A', a.acct_nbr, a.statement_counter, em.name, ts.patbal, ts.insbal, ts.force_stmt_ind, a.next_stmt_date "
        If sPrint = "R" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", dr.description "
        ElseIf sPrint = "L" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", lm.location_name "
        End If
        If sBreak = "1" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", isnull(nd2.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " " &
            "isnull(nd2.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(nd2.middle_name,'') "
        End If
        If sCredit = "1" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", ts.credit_bal "
        End If
        gacTransTS(3).Sql = gacTransTS(3).Sql & "FROM "
        ' Employer rows join employer_mstr on guar_id, so an employer guarantor id with no
        ' employer_mstr row is dropped.
        gacTransTS(3).Sql = gacTransTS(3).Sql & sTempTableName & " ts, accounts a, employer_mstr em, practice pm "
        If sPrint = "R" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", provider_mstr dr "
        ElseIf sPrint = "L" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", location_mstr lm "
        End If
        If sBreak = "1" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & ", person nd2 "
        End If
        gacTransTS(3).Sql = gacTransTS(3).Sql & "WHERE "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.practice_id = a.practice_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.acct_id = a.acct_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.guar_id = em.employer_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.practice_id = pm.practice_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.guar_type = 'E' "
        If sPrint = "R" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & " AND ts.rendering_provider_id = dr.provider_id "
        ElseIf sPrint = "L" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & " AND ts.location_id = lm.location_id "
        End If
        If sBreak = "1" Then
            gacTransTS(3).Sql = gacTransTS(3).Sql & " AND ts.person_id = nd2.person_id "
        End If

        ' Turns an explicit 'N' in force_stmt_ind into NULL, so the report shows the same empty
        ' value for 'N' and for a missing flag.
        gacTransTS(4).Sql = "UPDATE " & sTSName
        gacTransTS(4).Sql = gacTransTS(4).Sql & " SET force_stmt_ind = NULL "
        gacTransTS(4).Sql = gacTransTS(4).Sql & "WHERE "
        gacTransTS(4).Sql = gacTransTS(4).Sql & "force_stmt_ind = 'N' "

        gacTransTS(5).Sql = "UPDATE " & sTSName
        gacTransTS(5).Sql = gacTransTS(5).Sql & " SET is_brilelix = 'Y' "
        gacTransTS(5).Sql = gacTransTS(5).Sql & "WHERE "
        ' Quotes in the practice id are doubled so the id stays inside its SQL string literal.
        ' Only accounts in the current practice (gcMisc.PracticeID) with enrollment status '1' or
        ' '3' are marked 'Y'.
        gacTransTS(5).Sql = gacTransTS(5).Sql & "EXISTS (SELECT 1 FROM ngweb_enrollments ngw, brilelix_practices mdp, accounts a WHERE ngw.person_id = a.guar_id AND " &
            sTSName & ".acct_id = a.acct_id AND a.practice_id = mdp.practice_id and (ngw.enrollment_status = '1' or ngw.enrollment_status = '3') and ngw.nx_practice_id = mdp.nx_practice_id and mdp.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "') "

        gacTransTS(6).Sql = "UPDATE " & sTSName
        gacTransTS(6).Sql = gacTransTS(6).Sql & " SET is_brilelix = 'N' "
        ' This catches every row slot 5 left unmarked. After it runs, is_brilelix is always 'Y' or
        ' 'N'.
        gacTransTS(6).Sql = gacTransTS(6).Sql & "WHERE is_brilelix IS NULL"
        gacTransTS(6).Sql = gacTransTS(6).Sql & " "

        gacTransTS(7).Sql = "UPDATE " & sTSName
        gacTransTS(7).Sql = gacTransTS(7).Sql & " SET stmt_format = 'Electronic' "
        gacTransTS(7).Sql = gacTransTS(7).Sql & "WHERE "
        ' Electronic requires the same enrollment test as is_brilelix, and also the guarantor's 'Send
        ' Paper Statements' setting equal to 'E' for that NextMD practice.
        gacTransTS(7).Sql = gacTransTS(7).Sql & "EXISTS (SELECT 1 FROM ngweb_enrollments ngw, brilelix_practices mdp, ngweb_account_settings nac, " &
            "accounts a WHERE ngw.person_id = a.guar_id AND " & sTSName & ".acct_id = a.acct_id AND a.practice_id = mdp.practice_id  and (ngw.enrollment_status = '1' or ngw.enrollment_status = '3') and " &
            "ngw.nx_practice_id = mdp.nx_practice_id and mdp.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND nac.entity_id = ngw.person_id AND " &
            "nac.nx_practice_id = ngw.nx_practice_id AND nac.setting_name = 'Send Paper Statements' AND setting_value = 'E') "

        ' Any row slot 7 did not set to Electronic, including rows not enrolled, becomes
        ' 'Paper/Export', so every row ends with a format.
        gacTransTS(8).Sql = "UPDATE " & sTSName
        gacTransTS(8).Sql = gacTransTS(8).Sql & " SET stmt_format = 'Paper/Export' "
        gacTransTS(8).Sql = gacTransTS(8).Sql & "WHERE "
        gacTransTS(8).Sql = gacTransTS(8).Sql & "stmt_format IS NULL "


        'Setup the transaction
        gcTrans = New MITAREXTransType
        ' Init is called before the properties are set, on a new object, so no earlier report's
        ' SELECT settings carry over.
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTSName
            lCol = 7
            ' The SELECT list order is the same as the order the report columns are defined below.
            ' The optional fields sit in the same positions, so adding a column means changing
            ' both places in step.
            .Columns = "practice_name, source_type, acct_id, acct_nbr, guarantor, "
            If sPrint = "R" Then
                .Columns = .Columns & "rendering, "
                lCol = lCol + 1
            ElseIf sPrint = "L" Then
                .Columns = .Columns & "location_name, "
                lCol = lCol + 1
            End If
            If sBreak = "1" Then
                .Columns = .Columns & "patient, "
                lCol = lCol + 1
            End If
            .Columns = .Columns & "insbal, patbal, force_stmt_ind, next_stmt_date "
            If sCredit = "1" Then
                .Columns = .Columns & ", CreditBal"
            End If
            .Columns = .Columns & ", statement_counter, practice_id, is_brilelix, stmt_format"
            ' Sorting by guarantor matches SortOrder 1 on the Guarantor report column.
            .OrderBy = "ORDER BY guarantor"
        End With

        'Setup the report columns
        gacColumns = Nothing
        ' The array is sized by the iNumCols value computed while the CREATE statement was built.
        ' That equals the number of columns the blocks below fill for the same flags.
        ReDim gacColumns(iNumCols)
        For lLoop = 1 To UBound(gacColumns)
            gacColumns(lLoop) = New MITAREXReportColumns
            ' Every column starts as a character filter. Only the numeric, money and date columns
            ' below override this.
            gacColumns(lLoop).FilterType = FilterTypeEnum.F_CHAR
        Next lLoop

        ' lCol is restarted at 1 and moved forward one step per defined column. Optional columns
        ' only step it when their flag is set, which keeps the positions matching the SELECT list.
        lCol = 1
        With gacColumns(lCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "practice_name"
            .ColumnAlias = 1
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "ST"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnAlias = 419
            .ColumnType = ColumnTypeEnum.COLTYPE_IGNORE
            ' ST and Account ID are both marked as drill columns with a width of -1. Account ID is
            ' also typed COLTYPE_ACCOUNTID.
            .DrillColumn = True
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Account ID"
            .ColumnWidth = -1
            .FilterColumn = "acct_id"
            .ColumnAlias = 72
            .ColumnType = ColumnTypeEnum.COLTYPE_ACCOUNTID
            .DrillColumn = True
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Account Nbr"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .FilterColumn = "acct_nbr"
            .ColumnAlias = 4
            ' acct_nbr is filtered as a number and shown through a run of '#' placeholders, so it
            ' appears as digits only.
            .FilterType = FilterTypeEnum.F_NUMERIC
            .ColumnFormat = "############"
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Guarantor"
            .ColumnWidth = 133
            .SortOrder = 1
            .FilterColumn = "guarantor"
            .ColumnAlias = 3
        End With
        If sPrint = "R" Then
            lCol = lCol + 1
            With gacColumns(lCol)
                .ColumnName = "Rendering"
                .ColumnWidth = 133
                .FilterColumn = "rendering"
                .ColumnAlias = 156
            End With
        ElseIf sPrint = "L" Then
            lCol = lCol + 1
            With gacColumns(lCol)
                .ColumnName = "Location"
                .ColumnWidth = 133
                .FilterColumn = "location_name"
                .ColumnAlias = 73
            End With
        End If
        If sBreak = "1" Then
            lCol = lCol + 1
            With gacColumns(lCol)
                .ColumnName = "Patient"
                .ColumnWidth = 80
                .FilterColumn = "patient"
                .ColumnAlias = 94
            End With
        End If
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Ins Bal"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .FilterType = FilterTypeEnum.F_DOLLAR
            ' Insurance balance is subtotalled and totalled as currency, and the patient, credit
            ' and budget amount columns use the same settings.
            .SubTotal = True
            .SubTotalType = ReportTotalTypeEnum.CurrencyType
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypeEnum.CurrencyType
            .FilterColumn = "insbal"
            .FormatCol = 11
            .ColumnAlias = 604
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Pat Bal"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .FilterType = FilterTypeEnum.F_DOLLAR
            .SubTotal = True
            .SubTotalType = ReportTotalTypeEnum.CurrencyType
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypeEnum.CurrencyType
            .FilterColumn = "patbal"
            .FormatCol = 11
            .ColumnAlias = 603
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Generate Stmt Next Run?"
            .ColumnWidth = 160
            .ColumnAlign = 1
            ' This column shows force_stmt_ind after slot 4 has turned 'N' into NULL.
            .FilterColumn = "force_stmt_ind"
            .ColumnAlias = 756
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Next Print Date"
            .ColumnWidth = 127
            .FilterColumn = "next_stmt_date"
            .FormatCol = 13
            ' The YYYYMMDD text stored in next_stmt_date is declared as an F_DATE filter column.
            .FilterType = FilterTypeEnum.F_DATE
            .ColumnAlias = 28
        End With
        If sCredit = "1" Then
            lCol = lCol + 1
            With gacColumns(lCol)
                .ColumnName = "Credit Bal"
                .ColumnWidth = 80
                .ColumnAlign = 2
                .FilterType = FilterTypeEnum.F_DOLLAR
                .SubTotal = True
                .SubTotalType = ReportTotalTypeEnum.CurrencyType
                .ReportTotal = True
                ' Credit Bal is added only when sCredit = "1", in the same position the SELECT
                ' list gives CreditBal: after next_stmt_date and before statement_counter.
                .ColumnAlias = 757
                .ReportTotalType = ReportTotalTypeEnum.CurrencyType
                .FilterColumn = "CreditBal"
                .FormatCol = 11
            End With
        End If
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Stmt Counter"
            .ColumnWidth = 80
            .FilterColumn = "statement_counter"
            .ColumnAlign = 2
            .FilterType = FilterTypeEnum.F_NUMERIC
            .ColumnAlias = 1824
            iNumCols = iNumCols + 1
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            ' Prac ID is typed COLTYPE_PRACTICEID and given a width of -1.
            .ColumnType = ColumnTypeEnum.COLTYPE_PRACTICEID
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Is NextMD?"
            .ColumnWidth = 73
            ' is_brilelix is always 'Y' or 'N' by the time the report reads it, because of slots 5
            ' and 6.
            .FilterColumn = "is_brilelix"
            .ColumnAlias = 2624
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Stmt Format"
            .ColumnWidth = 73
            .FilterColumn = "stmt_format"
            .ColumnAlias = 2625
        End With
    End Sub

    ''' <summary>
    ''' The budget variant uses a fixed layout with no optional columns. It has a single insert pair
    ''' and no post-processing updates, so it needs only three statement slots and nine report
    ''' columns.
    ''' </summary>
    Public Sub NGSetupBudgetStatementRun(ByVal sDatesUpdate As String, ByVal sTempTableName As String)
        Dim lLoop As Integer
        Dim lCol As Integer
        Dim sTSName As String


        'Set the report temp tables
        gacTempTbls = Nothing
        ReDim gacTempTbls(1)

        For lLoop = 1 To UBound(gacTempTbls)
            gacTempTbls(lLoop) = New BelraVo
        Next lLoop

        sTSName = gcReportMisc.GetRptTempTableName("FI")
        With gacTempTbls(1)
            .TempTblName = sTSName
            .TempTblType = RptTempTblTypeEnum.R_ActiveTempTbl
            .TempTblAll = True
        End With

        'Set the transaction temp tables
        gacTransTS = Nothing
        ' There are three slots: create the table, insert person guarantors, and insert employer
        ' guarantors.
        ReDim gacTransTS(3)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)

        For lLoop = 1 To UBound(gacTransTS)
            gacTransTS(lLoop) = New MITAREXTransTSType
            gayFilterSQLType(lLoop) = FilterSQLTypeEnum.F_WhereSQL
        Next lLoop

        'Create a temp table to hold basic information
        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(sTSName, vbNullString) & " ("
        gacTransTS(1).Sql = gacTransTS(1).Sql & "practice_id char(4) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "practice_name VARCHAR(40) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "acct_id uniqueidentifier NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "source_type char(1) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "acct_nbr numeric not null, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "guarantor VARCHAR(150) NOT NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "PatBal numeric(19,2) NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "InsBal numeric(19,2) NULL, "
        ' budget_pay_amt is copied straight from the caller's temp table column of the same name.
        gacTransTS(1).Sql = gacTransTS(1).Sql & "budget_pay_amt numeric(19,2) NULL, "
        gacTransTS(1).Sql = gacTransTS(1).Sql & "next_stmt_date CHAR(8) NULL "
        gacTransTS(1).Sql = gacTransTS(1).Sql & ") "
        gacTransTS(1).Sql = gacTransTS(1).Sql & gcODBC.CreateTempTableOnCommitPreserveRows()

        'Insert individual info
        gacTransTS(2).Sql = "INSERT INTO " & sTSName
        ' next_stmt_date is not in either budget insert list, so it stays NULL in every row. It is
        ' also not read by the budget SELECT.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "(practice_id, practice_name, acct_id, source_type, acct_nbr, guarantor, patbal, insbal, budget_pay_amt "
        gacTransTS(2).Sql = gacTransTS(2).Sql & ") "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "SELECT "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.practice_id, pm.practice_name, ts.acct_id, 'A', a.acct_nbr, "
        ' Uses the same "Last, First Middle" construction as the statement run, with NULL name
        ' parts turned into empty strings.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "isnull(nd.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " " &
        "isnull(nd.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(nd.middle_name,''), "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.patbal, ts.insbal, ts.budget_pay_amt "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "FROM "
        gacTransTS(2).Sql = gacTransTS(2).Sql & sTempTableName & " ts, accounts a, person nd, practice pm "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "WHERE "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.practice_id = a.practice_id AND "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.acct_id = a.acct_id AND "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.guar_id = nd.person_id AND "
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.practice_id = pm.practice_id AND "
        ' As in the statement run, only guar_type 'P' rows join to person here, and slot 3 takes
        ' the 'E' rows.
        gacTransTS(2).Sql = gacTransTS(2).Sql & "ts.guar_type = 'P' "

        'Insert employer info
        gacTransTS(3).Sql = "INSERT INTO " & sTSName
        gacTransTS(3).Sql = gacTransTS(3).Sql & "(practice_id, practice_name, acct_id, source_type, acct_nbr, guarantor, patbal, insbal, budget_pay_amt) "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "SELECT "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.practice_id, pm.practice_name, ts.acct_id, 'A', a.acct_nbr, em.name, ts.patbal, ts.insbal, ts.budget_pay_amt "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "FROM "
        ' The same inner-join rule applies: employer guarantors with no employer_mstr, account or
        ' practice match are left out.
        gacTransTS(3).Sql = gacTransTS(3).Sql & sTempTableName & " ts, accounts a, employer_mstr em, practice pm "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "WHERE "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.practice_id = a.practice_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.acct_id = a.acct_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.guar_id = em.employer_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.practice_id = pm.practice_id AND "
        gacTransTS(3).Sql = gacTransTS(3).Sql & "ts.guar_type = 'E' "

        'Setup the transaction
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sTSName
            ' These nine selected columns match, in order, the nine report columns defined below.
            .Columns = "practice_name, source_type, acct_id, acct_nbr, guarantor, "
            .Columns = .Columns & "insbal, patbal, budget_pay_amt "
            .Columns = .Columns & ", practice_id"
            .OrderBy = "ORDER BY guarantor"
        End With

        'Setup the report columns
        gacColumns = Nothing
        ' Nine is fixed because this report has no optional columns. It must change together with
        ' the SELECT list if a column is added.
        ReDim gacColumns(9)
        For lLoop = 1 To UBound(gacColumns)
            gacColumns(lLoop) = New MITAREXReportColumns
            gacColumns(lLoop).FilterType = FilterTypeEnum.F_CHAR
        Next lLoop

        lCol = 1
        With gacColumns(lCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "practice_name"
            .ColumnAlias = 1
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "ST"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnAlias = 419
            .ColumnType = ColumnTypeEnum.COLTYPE_IGNORE
            .DrillColumn = True
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Account ID"
            .ColumnWidth = -1
            .FilterColumn = "acct_id"
            .ColumnAlias = 72
            .ColumnType = ColumnTypeEnum.COLTYPE_ACCOUNTID
            .DrillColumn = True
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Account Nbr"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .FilterColumn = "acct_nbr"
            .ColumnAlias = 4
            .FilterType = FilterTypeEnum.F_NUMERIC
            .ColumnFormat = "############"
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Guarantor"
            .ColumnWidth = 133
            ' The guarantor column carries SortOrder 1, which is consistent with ORDER BY
            ' guarantor in gcTrans.
            .SortOrder = 1
            .FilterColumn = "guarantor"
            .ColumnAlias = 3
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Ins Bal"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .FilterType = FilterTypeEnum.F_DOLLAR
            .SubTotal = True
            .SubTotalType = ReportTotalTypeEnum.CurrencyType
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypeEnum.CurrencyType
            .FilterColumn = "insbal"
            .FormatCol = 11
            .ColumnAlias = 604
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Pat Bal"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .FilterType = FilterTypeEnum.F_DOLLAR
            .SubTotal = True
            .SubTotalType = ReportTotalTypeEnum.CurrencyType
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypeEnum.CurrencyType
            .FilterColumn = "patbal"
            .FormatCol = 11
            .ColumnAlias = 603
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            ' The budget payment amount is filtered, subtotalled and totalled as currency, like
            ' the two balance columns.
            .ColumnName = "Bdg Pay Amt"
            .ColumnWidth = 80
            .ColumnAlign = 2
            .FilterType = FilterTypeEnum.F_DOLLAR
            .SubTotal = True
            .SubTotalType = ReportTotalTypeEnum.CurrencyType
            .ReportTotal = True
            .ReportTotalType = ReportTotalTypeEnum.CurrencyType
            .FilterColumn = "budget_pay_amt"
            .FormatCol = 11
            .ColumnAlias = 42
        End With
        lCol = lCol + 1
        With gacColumns(lCol)
            ' As in the statement run, practice_id comes last and is typed COLTYPE_PRACTICEID with
            ' a width of -1.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = ColumnTypeEnum.COLTYPE_PRACTICEID
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With

    End Sub

End Module
