' Sets up a report over remittance line items that a caller has already placed in the table named
' by sTempTable. It fills shared report globals: one temp table in gacTempTbls, three SQL steps in
' gacTransTS, the final select in gcTrans, and seventeen column definitions in gacColumns. The
' steps must run in index order. The first creates the report table, the second copies the
' caller's rows into it, and the third fills practice_name, which the source does not supply.
' Every step and the final select name the same sTmpTbl.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables

Module modElectRemitPatPay

    Public Sub NGSetupElectRemitPatPay(ByRef sTitle As String,
                                       ByRef sTempTable As String)
        Dim iTT As Short
        ' The date comes back as YYYYMMDD. Its first six characters (year and month) plus "01"
        ' give the first day of the current month in the same format.
        Dim sStartDate As String = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        Dim sEndDate As String = gcODBC.DBGetDateTime("YYYYMMDD")

        ' ReDim(1) allocates indexes 0 and 1, but only index 1 is filled and configured. These
        ' arrays are used from index 1 throughout.
        ReDim gacTempTbls(1)
        Dim sTmpTbl As String
        Dim sSQL As String
        For iTT = 1 To UBound(gacTempTbls)
            gacTempTbls(iTT) = New BelraVo
        Next

        With gacTempTbls(1)
            ' The generated name is shared by the CREATE, INSERT and UPDATE steps and by
            ' gcTrans.Table. All of them must refer to this one table.
            sTmpTbl = gcReportMisc.GetRptTempTableName("FC")
            .TempTblName = sTmpTbl
            .TempTblType = 1
            .TempTblAll = True

        End With

        ' There are three steps, in this order: create the table, load it, then update it. A
        ' filter type of 1 is set for each step.
        ReDim gacTransTS(3)
        ReDim gayFilterSQLType(3)
        For iTT = 1 To UBound(gacTransTS)
            gacTransTS(iTT) = New MITAREXTransTSType
            gayFilterSQLType(iTT) = 1
        Next

        ' The CREATE text is built through the ODBC helpers rather than hard-coded. practice_name
        ' is declared here but left out of the INSERT, so it stays null until step 3.
        sSQL = gcODBC.CreateTempTableConversion(sTmpTbl, Nothing) & " ("
        sSQL = sSQL & "practice_id char(4) "
        sSQL = sSQL & ", practice_name varchar(40) "
        sSQL = sSQL & ", dos_file_name char(255) "
        sSQL = sSQL & ", era_file char(10) "
        sSQL = sSQL & ", era_batch_nbr char(36) "
        sSQL = sSQL & ", era_acct_nbr char(12) "
        sSQL = sSQL & ", enc_inv_nbr char(12) "
        sSQL = sSQL & ", service_date char(8) "
        sSQL = sSQL & ", era_cpt4 char(12) "
        sSQL = sSQL & ", era_charge_amt numeric(19,2) "
        sSQL = sSQL & ", era_paid_amt numeric(19,2) "
        sSQL = sSQL & ", posted_status char(10) "
        sSQL = sSQL & ", era_desc_150 char(195) "
        sSQL = sSQL & ", user_id integer "
        sSQL = sSQL & ", mod1 char(2) "
        sSQL = sSQL & ", mod2 char(2) "
        sSQL = sSQL & ", mod3 char(2) "
        sSQL = sSQL & ", mod4 char(2) "
        sSQL = sSQL & ", patient_first varchar(60) "
        sSQL = sSQL & ", patient_middle varchar(25) "
        sSQL = sSQL & ", patient_last varchar(60) "
        sSQL = sSQL & ", enc_id uniqueidentifier "
        ' The on-commit clause is appended after the closing parenthesis of the column list.
        sSQL = sSQL & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sSQL

        'INSERTs that do not change with Client
        sSQL = "INSERT into " & sTmpTbl &
            "(practice_id, dos_file_name, era_file, era_batch_nbr, era_acct_nbr, enc_inv_nbr, " &
            "service_date, era_cpt4, mod1, mod2, mod3, mod4, era_charge_amt, era_paid_amt, " &
            "posted_status, era_desc_150, user_id, patient_first, patient_middle, patient_last, enc_id ) "
        ' The INSERT and SELECT lists match by position, not by name. The caller's table must
        ' supply every column listed here, and any change to one list must be mirrored in the
        ' other.
        sSQL = sSQL & "SELECT practice_id, dos_file_name, era_file, era_batch_nbr, era_acct_nbr, enc_inv_nbr, " &
            "service_date, era_cpt4, mod1, mod2, mod3, mod4, era_charge_amt, era_paid_amt, " &
            "posted_status, era_desc_150, user_id, patient_first, patient_middle, patient_last, enc_id "
        ' sTempTable is passed ByRef but is only read here.
        sSQL = sSQL & "FROM " & sTempTable
        gacTransTS(2).Sql = sSQL

        ' practice_name is filled by joining on practice_id. Rows whose practice_id has no match
        ' in practice keep a null name.
        sSQL = "UPDATE " & sTmpTbl & " "
        sSQL = sSQL & "SET practice_name = pr.practice_name "
        sSQL = sSQL & "FROM practice pr "
        sSQL = sSQL & "WHERE " & sTmpTbl & ".practice_id = pr.practice_id"
        ' This UPDATE uses the joined FROM form. It is passed through
        ' OracleUpdateStatementConversion before it is stored.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(3).Sql = sSQL

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTmpTbl
            .Columns = "dos_file_name, practice_name, posted_status, era_batch_nbr, " &
                "patient_last, patient_middle, patient_first, era_acct_nbr, enc_inv_nbr, service_date, " &
                "era_cpt4, mod1, mod2, mod3, mod4, era_charge_amt, era_paid_amt, " &
                "era_desc_150, user_id, enc_id "
            ' era_file drives the primary ordering even though it is not one of the selected
            ' columns.
            .OrderBy = "order by era_file, posted_status, patient_last, patient_first, patient_middle, enc_inv_nbr"
            ' FormatCol indexes count report columns, not raw select fields. The three name fields
            ' together form column 5 ("Pat Name"), which makes service_date column 8.
            .FormatCol(5) = TransTypeFormat.FormatName
            .FormatCol(8) = TransTypeFormat.FormatMMDDYYYY
        End With

        ' Each of the seventeen columns starts with FilterType 6. Columns 6, 7, 8, 14 and 15 then
        ' override it.
        ReDim gacColumns(17)
        For iTT = 1 To UBound(gacColumns)
            gacColumns(iTT) = New MITAREXReportColumns
            gacColumns(iTT).FilterType = 6
        Next

        ' Columns 1 and 2 both group and page-break. Their sort orders of 1 and 2 nest the
        ' practice groups inside each file.
        With gacColumns(1)
            .ColumnName = "File"
            .ColumnWidth = 67
            .ColumnGroupBy = True
            .FilterColumn = "dos_file_name"
            .SortOrder = 1
            .PageBreak = True
            .ColumnAlias = 863
        End With

        With gacColumns(2)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .PageBreak = True
            .ColumnAlias = 1
        End With

        With gacColumns(3)
            .ColumnName = "Posted Sts"
            .ColumnWidth = 73
            .ColumnGroupBy = True
            .FilterColumn = "posted_status"
            .SortOrder = 3
            .ColumnAlias = 865
        End With

        With gacColumns(4)
            .ColumnName = "Batch Nbr"
            .ColumnWidth = 73
            .ColumnGroupBy = True
            .FilterColumn = "era_batch_nbr"
            .SortOrder = 4
            .ColumnAlias = 107
        End With

        With gacColumns(5)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            ' Filtering lists the name fields last-first-middle, while SQLColumn reads them
            ' first-middle-last.
            .FilterColumn = "patient_last, patient_first, patient_middle"
            .SQLColumn = "patient_first, patient_middle, patient_last"
            .FormatCol = 16
            .SortOrder = 4
            .ColumnAlias = 94
        End With

        With gacColumns(6)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 93
            .FilterColumn = "era_acct_nbr"
            .SortOrder = 5
            .ColumnAlias = 4
            .ColumnFormat = "############"
            .FilterType = 6
        End With

        With gacColumns(7)
            .ColumnName = "Enc/Inv Nbr"
            .ColumnWidth = 93
            .FilterColumn = "enc_inv_nbr"
            .SortOrder = 6
            .ColumnAlias = 91
            .ColumnFormat = "############"
            .FilterType = 3
        End With

        ' service_date is stored as char(8). Its display formatting comes from this FormatCol and
        ' from gcTrans.FormatCol(8).
        With gacColumns(8)
            .ColumnName = "Svc Date"
            .ColumnWidth = 73
            .FilterColumn = "service_date"
            .FormatCol = 13
            .ColumnAlias = 114
            .FilterType = 2
        End With

        With gacColumns(9)
            .ColumnName = "Cpt4"
            .ColumnWidth = 73
            .FilterColumn = "era_cpt4"
            .ColumnAlias = 116
        End With

        With gacColumns(10)
            .ColumnName = "M1"
            .ColumnWidth = 27
            .FilterColumn = "mod1"
            .ColumnAlias = 120
        End With
        With gacColumns(11)
            .ColumnName = "M2"
            .ColumnWidth = 27
            .FilterColumn = "mod2"
            .ColumnAlias = 121
        End With
        With gacColumns(12)
            .ColumnName = "M3"
            .ColumnWidth = 27
            .FilterColumn = "mod3"
            .ColumnAlias = 122
        End With
        With gacColumns(13)
            .ColumnName = "M4"
            .ColumnWidth = 27
            .FilterColumn = "mod4"
            .ColumnAlias = 123
        End With
        ' The billed and paid amounts are the only columns that carry subtotals and report totals,
        ' both of type 1.
        With gacColumns(14)
            .ColumnName = "Bill Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "era_charge_amt"
            .ColumnAlias = 125
        End With
        With gacColumns(15)
            .ColumnName = "Paid Amt"
            .ColumnWidth = 67
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "era_paid_amt"
            .ColumnAlias = 257
        End With
        With gacColumns(16)
            .ColumnName = "Description"
            .ColumnWidth = 240
            .FilterColumn = "era_desc_150"
            .ColumnAlias = 871
        End With
        ' The encounter GUID is marked as the drill column. Its width of -1 differs from every
        ' other column here.
        With gacColumns(17)
            .ColumnName = "Enc/Inv ID"
            .ColumnWidth = -1
            .ColumnAlign = 0
            .FilterColumn = "enc_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With
    End Sub

End Module
