' Builds the setup for a transaction validation report by refilling shared global arrays and the
' global query object: one temp table entry, one filter field tied to that temp table, a SQL
' select over transactions and their detail rows, and ten report columns. The query groups each
' transaction and keeps only those whose amount differs from the sum of its paid and adjusted
' detail amounts. Each ReDim discards earlier contents, so a second call rebuilds everything from
' scratch, and the globals must be filled this way before they are read.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modTranValid


    Public Sub NGSetupTransValidate()

        Dim liNextField As Short

        'Release the major array variables.

        ReDim gacTempTbls(1)
        ' The arrays are used from index 1, so ReDim(1) leaves slot 0 as Nothing and slot 1 as the
        ' only filled entry.
        For liNextField = 1 To UBound(gacTempTbls)
            gacTempTbls(liNextField) = New BelraVo
        Next

        Dim lcTempTbl As BelraVo

        Dim lcName As String


        '-------------- ECollectTrans Table ------------------
        lcName = gcReportMisc.GetRptTempTableName("PR")
        ' The same generated name goes into the temp table entry and into the filter's join text
        ' below, so both refer to one table.
        lcTempTbl = gacTempTbls(1)
        With lcTempTbl
            .TempTblName = lcName
            .TempTblType = 6
            .TempTblAll = False
        End With
        lcTempTbl = Nothing
        '----------------------------------------------------

        'Release the major array variables.
        ReDim gacFilterFields(1)

        For liNextField = 1 To UBound(gacFilterFields)
            gacFilterFields(liNextField) = New MITAREXRptFilterFields
        Next

        Dim lcFilter As MITAREXRptFilterFields

        lcFilter = gacFilterFields(1)
        With lcFilter
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = -1
            ' If the generated name were TMP, this becomes "AND t.practice_id = TMP.practice_id",
            ' matching the transactions alias t to the temp table by practice.
            .TempTableSQL = "AND t.practice_id = " & lcName & ".practice_id"
            .IncludeFilter = True
        End With
        lcFilter = Nothing


        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "transactions t " &
                    " join trans_detail td on t.trans_id = td.trans_id " &
                    " join practice p on t.practice_id = p.practice_id " &
                    " left outer join patient_encounter pe on t.source_id = pe.enc_id and t.practice_id = pe.practice_id and t.source_type = 'V' "
            ' Null paid or adjusted amounts count as 0, so a transaction with no payments or
            ' adjustments sums to 0. The constant 2 is emitted as a literal column and matches
            ' column 8's FilterColumn.
            .Columns = "t.practice_id, p.practice_name, t.source_id, td.trans_id, " &
                    "t.tran_amt, sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0)), " & CStr(2) & ", pe.enc_nbr "
            ' OrderBy carries the GROUP BY and HAVING clauses rather than an ORDER BY. Example:
            ' tran_amt 100 with paid 60 and adj 40 sums to 100 and is dropped; paid 60 and adj 30
            ' sums to 90, so the row is kept.
            .OrderBy = "group by t.practice_id, p.practice_name, td.trans_id, tran_amt, t.source_id, pe.enc_nbr " &
                    "having t.tran_amt <> (sum(isnull(paid_amt, 0)) + sum(isnull(adj_amt,0))) "
        End With

        'Release the major array variables.
        ReDim gacColumns(10)

        ' Ten entries are filled from index 1, and each needs an object before the With blocks
        ' below set its properties.
        For liNextField = 1 To UBound(gacColumns)
            gacColumns(liNextField) = New MITAREXReportColumns
        Next

        Dim lcColumn As MITAREXReportColumns

        lcColumn = gacColumns(1)
        With lcColumn
            .ColumnName = "Prac ID"
            .ColumnWidth = 33
            .FilterColumn = "t.practice_id"
            .ColumnAlias = 68
        End With

        lcColumn = gacColumns(2)
        With lcColumn
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "p.practice_name"
            .ColumnAlias = 1
        End With

        lcColumn = gacColumns(3)
        With lcColumn
            .ColumnName = "Source ID"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "t.source_id"
            .ColumnAlias = 91
        End With

        lcColumn = gacColumns(4)
        With lcColumn
            .ColumnName = "Tran ID"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "td.trans_id"
            .ColumnAlias = 436
        End With

        lcColumn = gacColumns(5)
        With lcColumn
            .ColumnName = "Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "t.tran_amt"
            .ColumnAlias = 434
        End With

        lcColumn = gacColumns(6)
        With lcColumn
            .ColumnName = "Trans Dtl Sum"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            ' This expression is repeated in the select list, the HAVING clause and column 9, so
            ' all copies must change together.
            .FilterColumn = "sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0))"
            .ColumnAlias = 551
        End With

        lcColumn = gacColumns(7)
        With lcColumn
            .ColumnName = "Trans ID"
            .ColumnWidth = -1
            .FilterColumn = "td.trans_id"
            ' This entry repeats column 4's td.trans_id expression but is flagged as the drill
            ' column, with width -1 as in columns 8 and 9.
            .DrillColumn = True
            .ColumnAlias = 552
        End With

        lcColumn = gacColumns(8)
        With lcColumn
            .ColumnName = "Report Type"
            .ColumnWidth = -1
            .ColumnType = 20
            .FilterColumn = CStr(2)
            .ColumnAlias = 444
        End With

        lcColumn = gacColumns(9)
        With lcColumn
            .ColumnName = "Amt"
            .ColumnWidth = -1
            .FilterColumn = "sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0))"
            .ColumnType = 3
            .ColumnAlias = 553
        End With

        lcColumn = gacColumns(10)
        With lcColumn
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 76
            .FilterColumn = "pe.enc_nbr"
            .ColumnType = 3
            .ColumnAlias = 270
        End With


    End Sub
End Module
