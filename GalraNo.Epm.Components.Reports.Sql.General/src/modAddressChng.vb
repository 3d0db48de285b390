' Builds the setup for an address-change report: one temp table, two SQL steps that create it and
' fill it from address_changes, a final select that joins it to user_mstr for creator and modifier
' names, and the column definitions that lay out that select's output. All results go into shared
' globals (gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans, gacColumns). Each of these is reset
' and reallocated on every call, so a second call discards the previous setup. An optional
' run-info value narrows both the copy and the final select.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modAddressChng

    ''' <summary>
    ''' sRunInfo is only read here. An empty string adds no run_info filter, so every
    ''' address_changes row is copied and reported.
    ''' </summary>
    Sub NGSetupAddressChange(ByRef sRunInfo As String)

        Dim iACnt As Short
        Dim sTempTable As String
        Dim sSql As String

        gacTempTbls = Nothing

        ' ReDim (1) allocates indices 0 and 1, but the loop starts at 1. Slot 0 stays Nothing and
        ' only slot 1 describes the temp table.
        ReDim gacTempTbls(1)

        For iACnt = 1 To UBound(gacTempTbls)
            gacTempTbls(iACnt) = New BelraVo
        Next iACnt

        ' The same name is used in the CREATE statement, the INSERT target and the final select's
        ' table list, so all three steps refer to one table.
        sTempTable = gcReportMisc.GetRptTempTableName("FA")

        With gacTempTbls(1)
            .TempTblName = sTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Seven usable slots (1 through 7) are allocated and each gets filter type 1. This routine
        ' fills SQL only into slot 1, which creates the temp table, and slot 2, which copies the
        ' rows.
        ReDim gacTransTS(7)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(7)

        For iACnt = 1 To UBound(gacTransTS)
            gacTransTS(iACnt) = New MITAREXTransTSType

            gayFilterSQLType(iACnt) = 1
        Next iACnt

        '1
        sSql = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(sTempTable, Nothing) &
            " (person_id uniqueidentifier not null, last_name varchar(25) not null, first_name varchar(25) not null," &
            " middle_name varchar(25) null, old_address_line_1 varchar(55) null, old_address_line_2 varchar(55) null," &
            " old_city varchar(35) null, old_state char(2) null, old_zip char(10) null, ff_address varchar(35) null," &
            " ff_city varchar(35) null, ff_state char(2) null, ff_zip char(9) null, effective_date char(10) null," &
            " type_code varchar(2) null, info_code varchar(2) null, client_acct_number varchar(15) null," &
            " client_file_name varchar(30) null, client_facility_code varchar(15) null, record_remit_name varchar(40) null," &
            " action_code varchar(2) null, action_code_desc varchar(50), run_info varchar(35) null, action_message varchar(255)," &
            " practice_id char(4), person_nbr varchar(12), multiple_charts_ind char(1), create_timestamp datetime null," &
            " created_by int null, modify_timestamp datetime null, modified_by int null)" & MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        '1
        gacTransTS(1).Sql = sSql

        '2
        sSql = "INSERT INTO " & sTempTable & " ( first_name, middle_name, last_name," &
            " old_address_line_1, old_address_line_2, old_city, old_state, old_zip," &
            " ff_address, ff_city, ff_state, ff_zip," &
            " effective_date, type_code, info_code," &
            " client_acct_number, client_file_name, client_facility_code, record_remit_name," &
            " action_code, run_info, action_message," &
            " practice_id, person_nbr, multiple_charts_ind," &
            " create_timestamp, created_by, modify_timestamp, modified_by, person_id) "
        ' INSERT ... SELECT matches columns by position, so this list repeats the 30 INSERT target
        ' columns in the same order. Reordering either list without the other would put values
        ' into the wrong columns.
        sSql = sSql & "SELECT first_name, middle_name, last_name," &
            " old_address_line_1, old_address_line_2, old_city, old_state, old_zip," &
            " ff_address, ff_city, ff_state, ff_zip," &
            " effective_date, type_code, info_code," &
            " client_acct_number, client_file_name, client_facility_code, record_remit_name," &
            " action_code, run_info, action_message," &
            " practice_id, person_nbr, multiple_charts_ind," &
            " create_timestamp, created_by, modify_timestamp, modified_by, person_id "
        sSql = sSql & "FROM address_changes "

        If Len(sRunInfo) > 0 Then
            ' Single quotes are doubled before the value is embedded, so a run info of A'B becomes
            ' 'A''B' and stays one SQL string literal.
            sSql = sSql & "WHERE run_info = '" & Replace(sRunInfo, "'", "''") & "' "
        End If

        gacTransTS(2).Sql = sSql

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' This is a comma join. The Where clause below supplies the join conditions, so it
            ' behaves as an inner join between the temp table and both user_mstr aliases.
            .Table = sTempTable & " a, user_mstr um1, user_mstr um2"
            ' last_name is qualified because um1.last_name and um2.last_name are also selected,
            ' for the creator and the modifier.
            .Columns = "a.practice_id, a.person_nbr, a.first_name, middle_name," &
                " a.last_name, old_address_line_1, old_address_line_2, old_city," &
                " old_state, old_zip, ff_address, ff_city, ff_state, ff_zip," &
                " effective_date, type_code, info_code, client_acct_number, client_file_name," &
                " client_facility_code, record_remit_name, action_message, run_info," &
                " a.create_timestamp, um1.last_name, a.modify_timestamp, um2.last_name, person_id, multiple_charts_ind "

            ' Rows whose created_by or modified_by is null or matches no user_id drop out of the
            ' report, because an equality test never succeeds against null.
            .Where = "WHERE a.created_by = um1.user_id and a.modified_by = um2.user_id "
            ' This repeats the run_info test from the copy step. The temp table already holds only
            ' matching rows, so the condition does not narrow the result any further.
            If Len(sRunInfo) > 0 Then
                .Where = .Where & "and run_info = '" & Replace(sRunInfo, "'", "''") & "' "
            End If

            ' The ordering agrees with column 3's SortOrder and with its FilterColumn order of
            ' last, first, middle.
            .OrderBy = "order by a.last_name, a.first_name, middle_name "

            ' The codes 16, 77 and 39 set here recur as FormatCol on column definitions 3, 6, 8,
            ' 18 and 20.
            .FormatCol(1) = 16
            .FormatCol(4) = 77
            .FormatCol(6) = 77
            .FormatCol(16) = 39
            .FormatCol(18) = 39
        End With

        gacColumns = Nothing

        ' The 23 entries cover the 29 selected fields in select order. Twenty entries map to one
        ' field each and columns 3, 6 and 8 span three fields each, giving 20 + 9 = 29. Adding a
        ' field to .Columns needs a matching entry here in the same position.
        ReDim gacColumns(23)

        For iACnt = 1 To UBound(gacColumns)
            gacColumns(iACnt) = New MITAREXReportColumns
            ' Filter type 6 is the default for every column. Columns 2, 9, 18 and 20 override it
            ' below.
            gacColumns(iACnt).FilterType = 6
        Next iACnt

        With gacColumns(1)
            .ColumnName = "Prac ID"
            .ColumnWidth = 40
            .FilterColumn = "a.practice_id"
            .ColumnAlias = 1420
        End With

        With gacColumns(2)
            .ColumnName = "Per/Acct Nbr"
            .ColumnWidth = 73
            .FilterColumn = "a.person_nbr"
            .ColumnAlias = 574
            .ColumnFormat = "############"
            .FilterType = 3
        End With

        With gacColumns(3)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            .FilterColumn = "a.last_name, a.first_name, middle_name"
            ' Filtering works on last, first, middle, while the displayed value is built from
            ' first, middle, last.
            .SQLColumn = "a.first_name, middle_name, a.last_name"
            .FormatCol = 16
            .SortOrder = 1
            .ColumnAlias = 94
        End With

        With gacColumns(4)
            .ColumnName = "Old Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "old_address_line_1"
            .ColumnAlias = 9
        End With

        With gacColumns(5)
            .ColumnName = "Old Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "old_address_line_2"
            .ColumnAlias = 10
        End With

        ' This entry spans the three old-location fields, which is why it carries a FormatCol like
        ' the combined name and forwarding-location entries.
        With gacColumns(6)
            .ColumnName = "Old City, State Zip"
            .ColumnWidth = 106
            .FormatCol = 77
            .FilterColumn = "old_city, old_state, old_zip"
            .ColumnAlias = 11
        End With

        With gacColumns(7)
            .ColumnName = "FF Addr"
            .ColumnWidth = 80
            .FilterColumn = "ff_address"
            .ColumnAlias = 1732
        End With

        With gacColumns(8)
            .ColumnName = "FF City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "ff_city, ff_state, ff_zip"
            .FormatCol = 77
            .ColumnAlias = 1733
        End With

        With gacColumns(9)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 47
            .FilterColumn = "effective_date"
            .ColumnAlias = 1734
            .FilterType = 2
        End With

        With gacColumns(10)
            .ColumnName = "Type Cd"
            .ColumnWidth = 47
            .FilterColumn = "type_code"
            .ColumnAlias = 1735
        End With

        With gacColumns(11)
            .ColumnName = "Info Cd"
            .ColumnWidth = 40
            .FilterColumn = "info_code"
            .ColumnAlias = 1736
        End With

        With gacColumns(12)
            .ColumnName = "Client Acct Nbr"
            .ColumnWidth = 0
            .FilterColumn = "client_acct_number"
            .ColumnFormat = "############"
            .ColumnAlias = 1737
        End With

        With gacColumns(13)
            .ColumnName = "File Name"
            .ColumnWidth = 0
            .FilterColumn = "client_file_name"
            .ColumnAlias = 1738
        End With

        With gacColumns(14)
            .ColumnName = "Fac Cd"
            .ColumnWidth = 0
            .FilterColumn = "client_facility_code"
            .ColumnAlias = 1739
        End With

        With gacColumns(15)
            .ColumnName = "Remit Name"
            .ColumnWidth = 0
            .FilterColumn = "record_remit_name"
            .ColumnAlias = 1740
        End With

        With gacColumns(16)
            .ColumnName = "Message"
            .ColumnWidth = 240
            .FilterColumn = "action_message"
            .ColumnAlias = 1741
        End With

        With gacColumns(17)
            .ColumnName = "Run Info"
            .ColumnWidth = 0
            .FilterColumn = "run_info"
            .ColumnAlias = 1742
        End With

        ' The creation and modification date columns share format 39 and filter type 9. Their
        ' user-name columns filter on the um1 and um2 aliases rather than on the temp table.
        With gacColumns(18)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "a.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 9
        End With

        With gacColumns(19)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um1.last_name"
            .ColumnAlias = 202
        End With

        With gacColumns(20)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "a.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        With gacColumns(21)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name"
            .ColumnAlias = 204
        End With

        With gacColumns(22)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With

        ' The last entry maps to multiple_charts_ind, which is the last field in .Columns, so the
        ' two lists end together.
        With gacColumns(23)
            .ColumnName = "Mult Charts"
            .ColumnWidth = 67
            .FilterColumn = "multiple_charts_ind"
            .ColumnAlias = 1818
        End With

    End Sub

End Module
