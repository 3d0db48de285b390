' Builds the transaction code report in two stages. First it registers one base temp table and
' four SQL statements in gacTransTS: create the table, copy every tran_code_mstr row into it, then
' set sign_desc to 'Positive' or 'Negative'. These need to run in that order, since each works on
' what the one before left. Then gcTrans is reset to a select from that temp table joined twice to
' code_tables, which turns the type and source codes into descriptions. Finally gacColumns gets
' twelve definitions in select-list order. All four shared arrays and gcTrans are replaced on each
' call.
#Region " Option Statements "
Option Strict On
Option Explicit On
#End Region

Imports GalraNo.Epm.Components.Odbc.MITAREXOdbc
Imports GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
Imports GalraNo.Epm.Components.Reports.TempTables.BelraVo

Module modTranCode
    ''' <summary>
    ''' Usage: NGSetupTransCodes
    ''' Notes: Setups Up gcTrans
    ''' </summary>
    Public Sub NGSetupTransCodes()

        Dim i As Short
        Dim sTempTbl As String
        Dim sSQL As String
        Dim iCol As Short

        'Temp Results Table
        Erase gacTempTbls
        ' One temp table, at index 1; index 0 is left unused, like the other one-based arrays
        ' here.
        ReDim gacTempTbls(1)
        For i = 1 To CShort(UBound(gacTempTbls))
            gacTempTbls(i) = New BelraVo
        Next

        ' The name is fetched once and reused in every statement and column below, so the create,
        ' the insert, both updates and the final select all address the same table.
        sTempTbl = gcReportMisc.GetRptTempTableName(kSysTableIDTransactionCodes) 'TR

        i = 1
        With gacTempTbls(1)
            .TempTblName = sTempTbl
            .TempTblType = kTempTblBase '1
            .TempTblAll = True
        End With

        'Create Temp table of all records
        Erase gacTransTS
        ReDim gacTransTS(4)
        Erase gayFilterSQLType
        ' gayFilterSQLType is sized to match gacTransTS, with one entry per statement, and the
        ' loop sets each entry to 1.
        ReDim gayFilterSQLType(4)

        For i = 1 To CShort(UBound(gacTransTS))
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i

        'Build Temp Table 
        sSQL = gcODBC.CreateTempTableConversion(sTempTbl, Nothing) _
            & "(delete_ind char(1) null, description varchar(40) null, " _
            & "tran_code_id uniqueidentifier null, type char(1) null, source char(1) null, " _
            & "sign_type smallint null, sign_desc varchar(20) null, allow_sign_override_ind char(1) null, " _
            & "bad_debt_only_ind char(1) null, not_payment_entry_ind char(1) null, " _
            & "in_progress_ind char(1) null, contracted_payers_ind char(1) null, non_contracted_payers_ind char(1) null ) " _
            & gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(1).Sql = sSQL
        ' The insert names its target columns, so their order need not match the create statement;
        ' every row of tran_code_mstr is copied, with no filter.
        sSQL = "INSERT into " & sTempTbl _
            & "(delete_ind, description, tran_code_id, type, source, sign_type, " _
            & "allow_sign_override_ind, bad_debt_only_ind, in_progress_ind, not_payment_entry_ind, " _
            & "contracted_payers_ind, non_contracted_payers_ind) "
        sSQL = sSQL _
            & "SELECT t.delete_ind, t.description, tran_code_id, type, source, sign_type, " _
            & "allow_sign_override_ind, bad_debt_only_ind, in_progress_ind, not_payment_entry_ind, " _
            & "contracted_payers_ind, non_contracted_payers_ind " _
            & "FROM tran_code_mstr t"
        gacTransTS(2).Sql = sSQL

        ' Statements 3 and 4 fill sign_desc from sign_type: 1 gives 'Positive' and -1 gives
        ' 'Negative'. Any other sign_type, such as 0 or null, leaves sign_desc null.
        sSQL = "UPDATE " & sTempTbl & " " _
            & "SET sign_desc = 'Positive' where sign_type = 1"
        gacTransTS(3).Sql = sSQL
        sSQL = "UPDATE " & sTempTbl & " " _
            & "SET sign_desc = 'Negative' where sign_type = -1"
        gacTransTS(4).Sql = sSQL

        'Get Description 
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "select"
            ' The comma joins to the two code_tables copies act as inner joins, so a code whose
            ' type or source has no matching code_tables entry is dropped from the report.
            .Table = sTempTbl & " , code_tables ct, code_tables ct2"
            ' description is prefixed with the temp table name because ct and ct2 also have a
            ' description column.
            .Columns = sTempTbl & ".delete_ind, " & sTempTbl & ".description, tran_code_id, ct.description, " & _
                "ct2.description, sign_desc, " & _
                "allow_sign_override_ind, bad_debt_only_ind, in_progress_ind, not_payment_entry_ind, " & _
                "contracted_payers_ind, non_contracted_payers_ind "
            .Where = "where ct.code_type = 'sys_tran_f' and " & sTempTbl & ".type = ct.code and " & _
                "ct2.code_type = 'sys_trsrc' and " & sTempTbl & ".source = ct2.code"
            .OrderBy = "order by " & sTempTbl & ".description"
            ' These FormatCol entries on gcTrans mark the same positions, 1 and 7 to 12, that the
            ' matching gacColumns entries below mark with kFormatYesNo.
            .FormatCol(1) = kFormatYesNo
            .FormatCol(7) = kFormatYesNo
            .FormatCol(8) = kFormatYesNo
            .FormatCol(9) = kFormatYesNo
            .FormatCol(10) = kFormatYesNo
            .FormatCol(11) = kFormatYesNo
            .FormatCol(12) = kFormatYesNo
        End With

        Erase gacColumns
        ReDim gacColumns(12)

        For iCol = 1 To CShort(UBound(gacColumns))
            gacColumns(iCol) = New MITAREXReportColumns
            gacColumns(iCol).FilterType = kFFShort
        Next iCol

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = sTempTbl & ".delete_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Desc"
            .ColumnWidth = 93
            .FilterColumn = sTempTbl & ".description"
            .ColumnAlias = 702
            .SortOrder = 1
        End With

        With gacColumns(3)
            .ColumnName = "Tran Cd"
            .ColumnWidth = kcDrillDownColWidth
            .FilterColumn = "tran_code_id"
            .DrillColumn = True
            .ColumnAlias = 1302
        End With

        With gacColumns(4)
            .ColumnName = "Type"
            .ColumnWidth = 80
            .FilterColumn = "ct.description"
            .ColumnAlias = 1607
        End With

        With gacColumns(5)
            .ColumnName = "Source"
            .ColumnWidth = 80
            .FilterColumn = "ct2.description"
            .ColumnAlias = 1289
        End With

        With gacColumns(6)
            .ColumnName = "Sign Type"
            .ColumnWidth = 73
            .FilterColumn = "sign_desc"
            .ColumnAlias = 1653
            ' "3,4" equals the indexes in gacTransTS of the two UPDATE statements that produce
            ' sign_desc, the column this entry filters on.
            .SQLStatement = "3,4"
        End With

        With gacColumns(7)
            .ColumnName = "Ovr"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "allow_sign_override_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 1648
        End With

        With gacColumns(8)
            .ColumnName = "Bad"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "bad_debt_only_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 2835
        End With

        With gacColumns(9)
            .ColumnName = "Inpr"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "in_progress_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 2836
        End With

        With gacColumns(10)
            .ColumnName = "Pay"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "not_payment_entry_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 2837
        End With

        With gacColumns(11)
            .ColumnName = "Con"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "contracted_payers_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 2838
        End With

        With gacColumns(12)
            .ColumnName = "NCon"
            .ColumnWidth = 24
            .ColumnAlign = kColumnAlignLeft
            .FilterColumn = "non_contracted_payers_ind"
            .FormatCol = CShort(kFormatYesNo)
            .ColumnAlias = 2839
        End With

    End Sub
End Module
