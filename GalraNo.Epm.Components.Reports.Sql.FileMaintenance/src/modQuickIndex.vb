' Builds everything a quick index report needs before it runs: a temp table name, five SQL
' statements that create and fill that table, a select that reads it back sorted by description,
' and eight report column definitions. Rows come from quick index masters joined to their hotkeys,
' and later updates add creator and modifier names from user_mstr and refresh delete_ind. All
' results go into shared globals (gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans, gacColumns),
' which are replaced on every call. The statements are stored by index in dependency order: the
' table must exist before the insert, and rows must exist before the updates.
#Region " Imports "

Imports System.Text
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

#End Region

Friend Module modQuickIndex


    Public Sub NGSetupQuickIndex()

        Dim lcString As StringBuilder

        Dim laString As String
        Dim laFTempTable As String

        gacTempTbls = Nothing
        ' ReDim(1) gives slots 0 and 1, but only slot 1 is filled below, so these arrays are used
        ' 1-based and slot 0 stays Nothing.
        ReDim gacTempTbls(1)

        For lnI As Short = 1 To UBound(gacTempTbls)
            gacTempTbls(lnI) = New BelraVo
        Next lnI

        laFTempTable = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = laFTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With


        gacTransTS = Nothing
        ' Five statement slots, 1 to 5, each paired with the same index in gayFilterSQLType; the
        ' loop bound comes from gacTransTS alone, so both arrays must keep the same size.
        ReDim gacTransTS(5)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(5)
        For lnI As Short = 1 To UBound(gacTransTS)
            gacTransTS(lnI) = New MITAREXTransTSType
            gayFilterSQLType(lnI) = 1
        Next lnI

        ' ---
        ' Create temp table.
        ' ---
        lcString = New StringBuilder

        ' The dialect-specific CREATE prefix for the temp table comes back here, and the column
        ' list is appended in parentheses after it.
        laString = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(laFTempTable, Nothing)

        lcString.Append(laString & " (")
        lcString.Append("quick_index_id uniqueidentifier NOT NULL ,")
        lcString.Append("quick_index_hotkey_id uniqueidentifier NOT NULL ,")
        lcString.Append("delete_ind char (1) NOT NULL,")
        lcString.Append("created_by int NOT NULL ,")
        lcString.Append("modified_by int NOT NULL ,")
        lcString.Append("create_timestamp datetime NOT NULL,")
        lcString.Append("modify_timestamp datetime NOT NULL,")
        ' The name columns are nullable because the insert below never supplies them; only the two
        ' later updates fill them.
        lcString.Append("row_timestamp timestamp NOT NULL, create_last_name varchar(18) null, create_first_name varchar(13) null, ")
        lcString.Append("create_middle_name char(1) null, modify_last_name varchar(18) null, modify_first_name varchar(13) null, ")
        lcString.Append("modify_middle_name char(1) null,quick_index_description varchar(64) null,hotkey_description varchar(64) null ")
        ' Whatever clause CreateTempTableOnCommitPreserveRows returns goes after the closing
        ' parenthesis of the column list.
        lcString.Append(")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows())

        gacTransTS(1).Sql = lcString.ToString

        ' ---
        ' Insert into table.
        ' ---
        lcString = New StringBuilder

        lcString.Append("INSERT into " & laFTempTable)
        lcString.Append("(quick_index_id, quick_index_hotkey_id, delete_ind, created_by, create_timestamp, modified_by, modify_timestamp,quick_index_description,hotkey_description) ")
        lcString.Append("SELECT qm.quick_index_id, qix.quick_index_hotkey_id, qm.delete_ind, qm.created_by, qm.create_timestamp, qm.modified_by, qm.modify_timestamp,qm.description,qhm.description ")
        lcString.Append("FROM quick_index_mstr qm, quick_index_hotkey_xref qix,quick_index_hotkey_mstr qhm ")
        ' The joins are inner joins written in the WHERE clause, so each xref row gives one temp
        ' row: a quick index with three hotkeys yields three rows, and one with no hotkeys yields
        ' none.
        lcString.Append("where qm.quick_index_id=qix.quick_index_id  and qhm.quick_index_hotkey_id=qix.quick_index_hotkey_id")
        gacTransTS(2).Sql = lcString.ToString()

        ' ---
        ' Update User
        ' ---
        lcString = New StringBuilder

        lcString.Append("UPDATE " & laFTempTable & " ")
        ' SET assignments are separated by ~ instead of commas, and the same character is passed
        ' to OracleUpdateStatementConversion as its second argument, so the two must stay in step.
        lcString.Append("SET create_last_name = u.last_name~ create_first_name = u.first_name~ create_middle_name = u.mi ")
        lcString.Append("FROM user_mstr u ")
        ' A created_by with no matching user_id leaves that row's creator name columns null.
        lcString.Append("WHERE " & laFTempTable & ".created_by = u.user_id ")
        laString = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcString.ToString, "~")
        gacTransTS(3).Sql = laString

        ' ---
        ' Update User
        ' ---
        lcString = New StringBuilder

        lcString.Append("UPDATE " & laFTempTable & " ")
        lcString.Append("SET modify_last_name = u.last_name~ modify_first_name = u.first_name~ modify_middle_name = u.mi ")
        lcString.Append("FROM user_mstr u ")
        lcString.Append("WHERE " & laFTempTable & ".modified_by = u.user_id ")
        laString = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcString.ToString, "~")
        gacTransTS(4).Sql = laString


        ' ---
        ' Update delete_ind
        ' ---
        lcString = New StringBuilder

        lcString.Append("UPDATE " & laFTempTable & " ")
        lcString.Append("SET delete_ind = qi.delete_ind ")
        lcString.Append("FROM quick_index_mstr qi ")
        ' Every row's delete_ind is overwritten with the master value for its quick_index_id.
        lcString.Append("WHERE " & laFTempTable & ".quick_index_id = qi.quick_index_id ")
        laString = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lcString.ToString, "~")
        gacTransTS(5).Sql = laString

        ' ---
        ' Get Record Data
        ' ---
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            .Table = laFTempTable
            ' quick_index_id is selected last so the hidden drill column 8 has a value to read.
            .Columns = "quick_index_description, hotkey_description, " &
                    "delete_ind, " &
                    "create_first_name, create_middle_name, create_last_name, create_timestamp, " &
                    "modify_first_name, modify_middle_name, modify_last_name, modify_timestamp,quick_index_id"
            .Where = Nothing
            ' OrderBy holds the full clause, including the "order by" keywords.
            .OrderBy = "order by quick_index_description "
        End With

        ' ---
        ' Build columns array.
        ' ---
        gacColumns = Nothing
        ' Eight columns, 1 to 8, all defaulting to FilterType 6; the two timestamp columns, 5 and
        ' 7, override it with 9.
        ReDim gacColumns(8)
        For lnI As Short = 1 To UBound(gacColumns)
            gacColumns(lnI) = New MITAREXReportColumns
            gacColumns(lnI).FilterType = 6
        Next lnI

        With gacColumns(1)
            .ColumnName = "Quick Indes Desc"
            .ColumnWidth = 93
            .FilterColumn = "quick_index_description"
            .ColumnAlias = 1578
            .SortOrder = 1
        End With

        With gacColumns(2)
            .ColumnName = "Hot Key Desc"
            .ColumnWidth = 93
            .FilterColumn = "hotkey_description"
            .ColumnAlias = 1577
            .SortOrder = 1
        End With


        With gacColumns(3)
            .ColumnName = "Hidden"
            .ColumnWidth = 60
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
            ' The SQLStatement values "5", "3" and "4" on columns 3, 4 and 6 match the gacTransTS
            ' indexes of the updates that fill delete_ind, the creator names and the modifier
            ' names.
            .SQLStatement = "5"
        End With
        With gacColumns(4)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' FilterColumn lists the name parts last name first, while SQLColumn lists them first,
            ' middle, last; the two lists are set separately and their orders differ.
            .FilterColumn = "create_last_name, create_first_name, create_middle_name"
            .SQLColumn = "create_first_name, create_middle_name, create_last_name"
            .FormatCol = 16
            .ColumnAlias = 65
            .SQLStatement = "3"
        End With

        With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 46
            .FilterType = 9
            .ColumnAlias = 64
        End With

        With gacColumns(6)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_last_name, modify_first_name, modify_middle_name"
            .SQLColumn = "modify_first_name, modify_middle_name, modify_last_name"
            .FormatCol = 16
            .ColumnAlias = 67
            .SQLStatement = "4"
        End With

        With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 46
            .FilterType = 9
            .ColumnAlias = 66
        End With


        With gacColumns(8)
            .ColumnName = "quick_index_id (Hidden)"
            .ColumnWidth = -1 'do not show
            .DrillColumn = True 'But make available
            ' This column reads quick_index_id from the select, so removing it from
            ' gcTrans.Columns would leave the drill value empty.
            .FilterColumn = "quick_index_id"
            .ColumnType = 6
            .ColumnAlias = 1672

        End With
    End Sub

End Module
