''' <summary>
''' Builds the SQL steps and column layout for a late-fee statement report and leaves them in shared
''' globals for other code to run and display. It creates a dynamic temp table and fills it from the
''' caller's source table with two INSERT...SELECT statements, one for person guarantors and one for
''' employer guarantors. An UPDATE then fills in encounter status text. The four statements sit in
''' gacTransTS in the order they must run: create, then the two inserts, then the update that reads
''' the inserted rows. gcTrans and gacColumns then describe the final SELECT over the temp table and
''' how each column is shown. sPrint adds one trailing column: "R" for the rendering provider, "L"
''' for location, and none for any other value.
''' </summary>
Module modStmtLateFee

    ''' <summary>
    ''' sTempTableName must name an existing table, aliased lf below, that has every lf column the
    ''' inserts read. Among these are guar_id, guar_type, person_id, VisPatBal and, depending on
    ''' sPrint, rendering_provider_id or location_id. None of the ByRef arguments is assigned here.
    ''' </summary>
    Public Sub NGSetupStatementLateFee(ByRef sPrint As String, ByRef sLateFeePercInd As String, ByRef sAmt As String, ByRef sLateFeePercVal As String, ByRef sTempTableName As String)
        'Declaro las variables
        Dim i As Int16
        Dim j As Int16
        Dim sDyn_Tempt As String
        Dim sStmt As String


        'Creo el temp_table
        gacTempTbls = Nothing
        ' The arrays are used from index 1, so ReDim(1) gives one usable slot and slot 0 stays
        ' empty.
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New TempTables.BelraVo
        Next i

        'Dynamic temp table to hold this report's final resultset
        sDyn_Tempt = gcReportMisc.GetRptTempTableName("FI")

        With gacTempTbls(1)
            .TempTblName = sDyn_Tempt
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' gacTransTS and gayFilterSQLType are sized together so that entry n of each belongs to
        ' statement n, from 1 to 4. Each filter type is set to 1.
        ReDim gacTransTS(4)
        ReDim gayFilterSQLType(4)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New Odbc.MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i
        'Insert 1: Creates the Temp Table
        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(sDyn_Tempt, Nothing) _
                            & "(" _
                            & "practice_id char(4) NOT NULL," _
                            & "practice_name VARCHAR(40) NULL," _
                            & "acct_id uniqueidentifier NULL, " _
                            & "acct_nbr numeric NULL, " _
                            & "guar_name VARCHAR(150) NULL," _
                            & "pat_name VARCHAR(150) NULL," _
                            & "next_stmt_date CHAR(8) NULL," _
                            & "StmtPatBal numeric(19,2) NULL," _
                            & "enc_id uniqueidentifier NOT NULL," _
                            & "enc_nbr numeric NOT NULL," _
                            & "enc_status CHAR(1) NOT NULL," _
                            & "enc_status_desc VARCHAR(100) NULL," _
                            & "pat_resp_date CHAR(8) NULL," _
                            & "billable_timestamp datetime NULL," _
                            & "days INTEGER NULL," _
                            & "attend_name VARCHAR(75) NULL," _
                            & "VisPatBal numeric(19,2) NULL, " _
                            & "LateFeeAmt numeric(19,2) NULL, " _
                            & "location_name VARCHAR(40)" _
                            & ")" _
                            & gcODBC.CreateTempTableOnCommitPreserveRows()

        'Insert 2: Load the data for guarantors which are persons.
        sStmt = "INSERT INTO " & sDyn_Tempt
        ' The column list must stay in the same order as the SELECT list built below. The optional
        ' attend_name/location_name here pairs with the dr.description/lm.location_name chosen at
        ' the same sPrint test. When sPrint is neither "R" nor "L", both columns stay null.
        sStmt = sStmt & "(" & "practice_id, practice_name, acct_id, acct_nbr, guar_name, pat_name, next_stmt_date, StmtPatBal, "
        sStmt = sStmt & " enc_id, enc_nbr, enc_status, pat_resp_date, billable_timestamp, days, "
        If sPrint = "R" Then
            sStmt = sStmt & " attend_name, "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & " location_name, "
        End If
        sStmt = sStmt & " VisPatBal, LateFeeAmt) "
        sStmt = sStmt & "SELECT "
        ' per is the guarantor and per2 is the patient. Names are built as "last, first middle",
        ' with isnull turning missing parts into blanks. For example, Smith/Ann with no middle
        ' name gives "Smith, Ann " with a trailing space. GetDBConcat supplies the concatenation
        ' operator for the database in use.
        sStmt = sStmt & "lf.practice_id, pm.practice_name, lf.acct_id, lf.acct_nbr, isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " _
                    & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " _
                    & gcODBC.GetDBConcat() & " ' ' " _
                    & gcODBC.GetDBConcat() & " isnull(per.middle_name,''), isnull(per2.last_name,'') " _
                    & gcODBC.GetDBConcat() & " ', ' " _
                    & gcODBC.GetDBConcat() & " isnull(per2.first_name,'') " _
                    & gcODBC.GetDBConcat() & " ' ' " _
                    & gcODBC.GetDBConcat() & " isnull(per2.middle_name,''), lf.next_stmt_date, lf.StmtPatBal, "
        sStmt = sStmt & "lf.enc_id, lf.enc_nbr, lf.enc_status, lf.pat_resp_date, lf.billable_timestamp, lf.days, "
        If sPrint = "R" Then
            sStmt = sStmt & " dr.description, "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & " lm.location_name, "
        End If
        ' The value is multiplied as passed, with no division by 100: a balance of 200.00 and
        ' a value of 0.05 give a fee of 10.00. CDbl throws if the text is not numeric. The
        ' Double is put back into the SQL as invariant-culture text, so its decimal separator
        ' is always a point.
        If sLateFeePercInd = "1" Then
            sStmt = sStmt & " lf.VisPatBal, lf.VisPatBal * " & CDbl(sLateFeePercVal).ToString(System.Globalization.CultureInfo.InvariantCulture)
        ElseIf IsNumeric(sAmt) Then
            ' When the indicator is not "1", a numeric sAmt becomes a flat fee on every row and
            ' sLateFeePercVal is ignored. When sAmt is not numeric, LateFeeAmt is NULL.
            sStmt = sStmt & " lf.VisPatBal, " & CDbl(sAmt).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Else
            sStmt = sStmt & " lf.VisPatBal, NULL"
        End If
        ' The tables are joined with commas, so the WHERE conditions below are the only join
        ' conditions. Dropping one would multiply the rows.
        sStmt = sStmt & " FROM " & sTempTableName & " lf, person per, practice pm, person per2 "

        If sPrint = "R" Then
            sStmt = sStmt & ", provider_mstr dr "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & ", location_mstr lm "
        End If

        sStmt = sStmt & "WHERE "
        sStmt = sStmt & "lf.guar_id = per.person_id AND "
        ' Only guar_type 'P' rows load here and only 'E' rows load in the next insert. A source
        ' row with any other type reaches neither.
        sStmt = sStmt & "lf.guar_type = 'P' AND "
        sStmt = sStmt & "lf.practice_id = pm.practice_id AND "
        'the gdodbc.getdbconvert is applied in the next line to allow this statement to work in Oracle.
        'for SQL Server, the convert statement works, and for Oracle, it'll convert the string to a varchar.
        sStmt = sStmt & "lf.person_id = " & gcODBC.GetDBConvert("per2.person_id", "varchar(36)") & " "
        ' The sPrint branches in the FROM and WHERE clauses must match the ones in the column and
        ' SELECT lists. Otherwise the query would name an alias with no table, or join a table it
        ' never uses.
        If sPrint = "R" Then
            sStmt = sStmt & " AND lf.rendering_provider_id = dr.provider_id "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & " AND lf.location_id = lm.location_id "
        End If
        ' Slot 2 runs after the CREATE in slot 1.
        gacTransTS(2).Sql = sStmt

        'Insert 3: Load the data for guarantors which are employers.
        sStmt = "INSERT INTO " & sDyn_Tempt
        sStmt = sStmt & "(" & "practice_id, practice_name, acct_id, acct_nbr, guar_name, pat_name, next_stmt_date, StmtPatBal, "
        sStmt = sStmt & " enc_id, enc_nbr, enc_status, pat_resp_date, billable_timestamp, days, "
        If sPrint = "R" Then
            sStmt = sStmt & " attend_name, "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & " location_name, "
        End If
        sStmt = sStmt & " VisPatBal, LateFeeAmt) "
        sStmt = sStmt & "SELECT "
        ' The employer's name goes into guar_name unchanged. The patient name is built the same
        ' way as in the person insert.
        sStmt = sStmt & "lf.practice_id, pm.practice_name, lf.acct_id, lf.acct_nbr, em.name, isnull(per2.last_name,'') " _
                    & gcODBC.GetDBConcat() & " ', ' " _
                    & gcODBC.GetDBConcat() & " isnull(per2.first_name,'') " _
                    & gcODBC.GetDBConcat() & " ' ' " _
                    & gcODBC.GetDBConcat() & " isnull(per2.middle_name,''), lf.next_stmt_date, lf.StmtPatBal, "
        sStmt = sStmt & "lf.enc_id, lf.enc_nbr, lf.enc_status, lf.pat_resp_date, lf.billable_timestamp, lf.days, "
        If sPrint = "R" Then
            sStmt = sStmt & " dr.description, "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & " lm.location_name, "
        End If
        If sLateFeePercInd = "1" Then
            sStmt = sStmt & " lf.VisPatBal, lf.VisPatBal * " & CDbl(sLateFeePercVal).ToString(System.Globalization.CultureInfo.InvariantCulture)
        ElseIf IsNumeric(sAmt) Then
            sStmt = sStmt & " lf.VisPatBal, " & CDbl(sAmt).ToString(System.Globalization.CultureInfo.InvariantCulture)
        Else
            sStmt = sStmt & " lf.VisPatBal, NULL"
        End If
        sStmt = sStmt & " FROM " & sTempTableName & " lf, employer_mstr em, practice pm, person per2 "

        If sPrint = "R" Then
            sStmt = sStmt & ", provider_mstr dr "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & ", location_mstr lm "
        End If

        sStmt = sStmt & "WHERE "
        sStmt = sStmt & "lf.guar_id = em.employer_id AND "
        sStmt = sStmt & "lf.guar_type = 'E' AND "
        sStmt = sStmt & "lf.practice_id = pm.practice_id AND "
        ' Unlike the person insert, per2.person_id is compared directly here, without
        ' GetDBConvert.
        sStmt = sStmt & "lf.person_id = per2.person_id "
        If sPrint = "R" Then
            sStmt = sStmt & " AND lf.rendering_provider_id = dr.provider_id "
        ElseIf sPrint = "L" Then
            sStmt = sStmt & " AND lf.location_id = lm.location_id"
        End If
        ' Slot 3 comes after the person insert. Both must run before the UPDATE in slot 4.
        gacTransTS(3).Sql = sStmt

        'Insert 4: Update the enc_status desc
        sStmt = "UPDATE " & sDyn_Tempt
        ' An encounter whose status code has no sys_vstat row in code_tables keeps a null
        ' enc_status_desc.
        sStmt = sStmt & " SET enc_status_desc = ct.description "
        sStmt = sStmt & "FROM code_tables ct WHERE " & _
                sDyn_Tempt & ".enc_status = ct.code and ct.code_type = 'sys_vstat'"
        ' The UPDATE...FROM text goes through OracleUpdateStatementConversion, with "~" passed as
        ' the second argument, before it is stored.
        sStmt = gcODBC.OracleUpdateStatementConversion(sStmt, "~")
        gacTransTS(4).Sql = sStmt

        'Initialize the report columns
        gcTrans = New Odbc.MITAREXTransType
        ' The final SELECT reads only the temp table. Its twelve fixed columns must stay in the
        ' same order as gacColumns(1) to gacColumns(12).
        With gcTrans
            .Trans = "SELECT"
            .Table = sDyn_Tempt
            .Columns = "acct_nbr, " _
                    & "guar_name, " _
                    & "next_stmt_date, " _
                    & "StmtPatBal, " _
                    & "enc_nbr, " _
                    & "pat_name, " _
                    & "enc_status_desc, " _
                    & "billable_timestamp, " _
                    & "pat_resp_date, " _
                    & "VisPatBal, " _
                    & "days, " _
                    & "LateFeeAmt"
            ' i counts the display columns: 12 fixed, plus one when sPrint is "R" or "L". That
            ' makes 12 or 13, and the count sets the size of gacColumns.
            i = 12
            If sPrint = "R" Then
                .Columns = .Columns & ", attend_name "
                i = i + 1
            ElseIf sPrint = "L" Then
                .Columns = .Columns & ", location_name "
                i = i + 1
            End If

            .OrderBy = "ORDER BY guar_name"
        End With

        'Me lleno el query con las columnas del reporte y con los los conectores que requiere
        'This method makes the select statement depending on the columns of the report
        gacColumns = Nothing
        ' gacColumns gets slots 1 to i. Each starts with FilterType 6 unless a block below sets
        ' it.
        ReDim gacColumns(i)
        For j = 1 To UBound(gacColumns)
            gacColumns(j) = New Columns.MITAREXReportColumns
            gacColumns(j).FilterType = 6
        Next j
        With gacColumns(1)
            .ColumnName = "Acct ID"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "acct_nbr"
            .FilterType = 3
            .ColumnAlias = 4
            .ColumnFormat = "############"
        End With
        With gacColumns(2)
            .ColumnName = "Guarantor"
            .ColumnWidth = 100
            .FilterColumn = "guar_name"
            ' SortOrder 1 on the guarantor column matches the ORDER BY guar_name set on gcTrans.
            .SortOrder = 1
            .ColumnAlias = 3
        End With
        With gacColumns(3)
            .ColumnName = "Next Stmt Date"
            .ColumnWidth = 67
            .FilterColumn = "next_stmt_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 28
        End With
        With gacColumns(4)
            .ColumnName = "Stmt Pat Bal"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterType = 5
            ' The three money columns (Stmt Pat Bal, Enc Pat Bal, Late Fee) share this format and
            ' are each subtotalled and report-totalled with type 1.
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "StmtPatBal"
            .FormatCol = 11
            .ColumnAlias = 603
        End With
        With gacColumns(5)
            .ColumnName = "Enc ID"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .FilterType = 3
            .ColumnAlias = 91
        End With
        With gacColumns(6)
            .ColumnName = "Patient"
            .ColumnWidth = 100
            .FilterColumn = "pat_name"
            .ColumnAlias = 94
        End With
        With gacColumns(7)
            .ColumnName = "Enc Status"
            .ColumnWidth = 53
            .FilterColumn = "enc_status_desc"
            ' "4" is the index of the UPDATE in gacTransTS that fills enc_status_desc.
            .SQLStatement = "4"
            .ColumnAlias = 169
        End With
        With gacColumns(8)
            .ColumnName = "Enc Date"
            .ColumnWidth = 60
            .FilterColumn = "billable_timestamp"
            ' Enc Date is the only column here that uses FormatCol 27 and FilterType 9. It is read
            ' from the datetime column billable_timestamp, while the other dates are CHAR(8)
            ' values that use FormatCol 13.
            .FormatCol = 27
            .FilterType = 9
            .ColumnAlias = 269
        End With
        With gacColumns(9)
            .ColumnName = "Pat Resp Date"
            .ColumnWidth = 60
            .FilterColumn = "pat_resp_date"
            .FormatCol = 13
            .ColumnAlias = 410
            .FilterType = 2
        End With
        With gacColumns(10)
            .ColumnName = "Enc Pat Bal"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterType = 5
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "VisPatBal"
            .FormatCol = 11
            .ColumnAlias = 496
        End With
        With gacColumns(11)
            .ColumnName = "Days Late"
            .ColumnWidth = 33
            .FilterColumn = "days"
            .ColumnAlign = 2
            .FormatCol = 9
            .ColumnAlias = 758
            .FilterType = 3
        End With
        With gacColumns(12)
            .ColumnName = "Late Fee"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterType = 5
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "LateFeeAmt"
            .FormatCol = 11
            .ColumnAlias = 759
        End With
        ' Slot 13 exists only when i was raised to 13 above, so these conditions must stay the
        ' same as the ones that changed i.
        If sPrint = "R" Then
            With gacColumns(13)
                .ColumnName = "Rendering"
                .ColumnWidth = 80
                .FilterColumn = "attend_name"
                .ColumnAlias = 156
            End With
        ElseIf sPrint = "L" Then
            With gacColumns(13)
                .ColumnName = "Location"
                .ColumnWidth = 80
                .FilterColumn = "location_name"
                .ColumnAlias = 73
            End With
        End If

    End Sub

End Module
