' Builds the global report setup for rows from bad_address, optionally limited to one run_info
' value. Step 1 in gacTransTS creates a temp table, and step 2 copies the matching bad_address
' rows into it. gcTrans then selects from that table joined twice to user_mstr, which turns
' created_by and modified_by into last names. The report columns in gacColumns follow the order of
' the select list, with one column standing for city, state and zip together. The global arrays
' are cleared and resized first, so nothing from an earlier report remains.
Option Strict Off
Option Explicit On
Module modBadAddr

    ''' <summary>
    ''' sRunInfo is only read. An empty string means no run_info condition in either the copy step
    ''' or the final select.
    ''' </summary>
    Public Sub NGSetupBadAddress(ByRef sRunInfo As String)
        Dim Ndx As Short
        Dim TempTableName As String
        Dim insertSql As String

        'FIRST detain a temp table name
        gacTempTbls = Nothing
        ' Slot 0 of each array here stays empty, because the loops fill from index 1.
        ReDim gacTempTbls(1)
        For Ndx = 1 To UBound(gacTempTbls)
            gacTempTbls(Ndx) = New TempTables.BelraVo
        Next Ndx
        ' This one name is shared by the table registration, both SQL steps and the final select.
        TempTableName = gcReportMisc.GetRptTempTableName("BA")
        With gacTempTbls(1)
            .TempTblName = TempTableName
            .TempTblType = eTempTblType.PermanentTable
            .TempTblAll = True
        End With

        'THEN create a temp table
        gacTransTS = Nothing
        ReDim gacTransTS(7)
        ReDim gayFilterSQLType(7)

        ' Each step gets filter SQL type 1, kept in the parallel array gayFilterSQLType.
        For Ndx = 1 To UBound(gacTransTS)
            gacTransTS(Ndx) = New Odbc.MITAREXTransTSType
            gayFilterSQLType(Ndx) = 1
        Next Ndx
        insertSql = gcODBC.CreateTempTableConversion(TempTableName, Nothing)
        ' The fourteen columns match the explicit INSERT column list below by name, and the SELECT
        ' supplies them in that same order.
        insertSql = insertSql & " (" & "practice_id char(4) not null, " & "acct_nbr numeric not null, " & "full_name varchar(145) null, " & "address_line_1 varchar(55) null, " & "address_line_2 varchar(55) null, " & "city varchar(35) null, " & "state varchar(3), " & "zip varchar(9) null, " & "message varchar (100) not null, " & "run_info varchar(35) null, " & "create_timestamp datetime null, " & "created_by int, " & "modify_timestamp datetime null, " & "modified_by int null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        With gacTransTS(1)
            .Sql = insertSql
        End With

        'ThEN isnert the sharable data into a temp table
        insertSql = "INSERT INTO " & TempTableName & " " & "(practice_id, acct_nbr, full_name, address_line_1, address_line_2, " & "city, state, zip, message, run_info, " & "create_timestamp, created_by, modify_timestamp, modified_by)"
        insertSql = insertSql & "SELECT practice_id, acct_nbr, full_name, address_line_1, address_line_2, " & "city, state, zip, message, run_info, " & "create_timestamp, created_by, modify_timestamp, modified_by " & "FROM bad_address "
        If Len(sRunInfo) > 0 Then
            ' Single quotes are doubled so the value stays one SQL string literal. For example, a
            ' run info of ab'c becomes 'ab''c'.
            insertSql = insertSql & "WHERE run_info = '" & Replace(sRunInfo, "'", "''") & "' "
        End If
        With gacTransTS(2)
            .Sql = insertSql
        End With

        'SO GO GET THE data
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' user_mstr is joined twice, um1 for the creator and um2 for the modifier. The Where
            ' makes these inner joins, so a row whose created_by or modified_by is NULL or has no
            ' user_mstr match is not reported.
            .Table = TempTableName & " a, " & "user_mstr um1, " & "user_mstr um2"
            .Columns = "a.practice_id, " & "a.acct_nbr, " & "a.full_name, " & "a.address_line_1, " & "a.address_line_2, " & "a.city, " & "a.state, " & "a.zip, " & "a.message, " & "a.run_info, " & "a.create_timestamp, " & "um1.last_name, " & "a.modify_timestamp, " & "um2.last_name "
            .Where = "WHERE a.created_by = um1.user_id and a.modified_by = um2.user_id "
            If Len(sRunInfo) > 0 Then
                ' This repeats the copy step's run_info condition, now on the temp table, with the
                ' same quote doubling.
                .Where = .Where & "and a.run_info = '" & Replace(sRunInfo, "'", "''") & "' "
            End If
            .OrderBy = "order by a.full_name "
            ' FormatCol indexes are 1-based positions in the column list above. 6 is a.city, 11 is
            ' a.create_timestamp and 13 is a.modify_timestamp.
            .FormatCol(6) = Odbc.TransTypeFormat.eTT_CityStateZip
            .FormatCol(11) = Odbc.TransTypeFormat.eTT_TimeDate
            .FormatCol(13) = Odbc.TransTypeFormat.eTT_TimeDate
        End With


        ReDim gacColumns(12)
        For Ndx = 1 To UBound(gacColumns)
            gacColumns(Ndx) = New Columns.MITAREXReportColumns
            ' This is the default filter type; Acct Nbr and the two date columns override it.
            gacColumns(Ndx).FilterType = eFilterType.eConstructName
        Next Ndx

        With gacColumns(1)
            .ColumnName = "Prac ID"
            .ColumnWidth = 40
            .FilterColumn = "a.practice_id"
            .ColumnAlias = 1420
        End With

        With gacColumns(2)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 47
            .FilterColumn = "a.acct_nbr"
            .ColumnAlias = 4
            .FilterType = eFilterType.eNumber
        End With

        With gacColumns(3)
            .ColumnName = "Full Name"
            .ColumnWidth = 120
            .FilterColumn = "a.full_name"
            .SQLColumn = "a.full_name"
            .FormatCol = 0
            .SortOrder = 1
            .ColumnAlias = 94
        End With

        With gacColumns(4)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "a.address_line_1"
            .ColumnAlias = 9
        End With

        With gacColumns(5)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "a.address_line_2"
            .ColumnAlias = 10
        End With

        With gacColumns(6)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FormatCol = Odbc.TransTypeFormat.eTT_CityStateZip
            ' One report column covers three selected columns. That is why city is at position 6
            ' in the select list while each later report column sits two positions before its
            ' select-list position, for example Crt Dt at 9 against 11.
            .FilterColumn = "a.city, a.state, a.zip"
            .ColumnAlias = 11
        End With

        With gacColumns(7)
            .ColumnName = "Message"
            .ColumnWidth = 240
            .FilterColumn = "a.message"
            .ColumnAlias = 1741
        End With

        With gacColumns(8)
            .ColumnName = "Run Info"
            .ColumnWidth = 0
            .FilterColumn = "run_info"
            .ColumnAlias = 1742
        End With

        With gacColumns(9)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "a.create_timestamp"
            .FormatCol = Odbc.TransTypeFormat.eTT_TimeDate
            .ColumnAlias = 201
            .FilterType = eFilterType.eDate
        End With

        With gacColumns(10)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' This filters on the creator's last name from the um1 join, not on the created_by id.
            .FilterColumn = "um1.last_name"
            .ColumnAlias = 202
        End With

        With gacColumns(11)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "a.modify_timestamp"
            .FormatCol = Odbc.TransTypeFormat.eTT_TimeDate
            .ColumnAlias = 203
            .FilterType = eFilterType.eDate
        End With

        With gacColumns(12)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            ' This filters on the modifier's last name from the um2 join, matching the last
            ' selected column.
            .FilterColumn = "um2.last_name"
            .ColumnAlias = 204
        End With

    End Sub

End Module
