''' <summary>
''' Builds the definition of a charge balance report and stores it in shared global arrays and
''' objects rather than returning anything. It allocates two temp table entries and a four-step SQL
''' script. The script creates the result table, inserts each charge whose bucket amounts disagree
''' with its amount plus posted payments and adjustments, and then fills source numbers for
''' encounter and invoice sources. It also sets one practice filter, the final select, and eleven
''' display columns. Each array is cleared, re-dimensioned and filled from index 1, leaving element
''' 0 empty, so anything that reads these globals must index from 1.
''' </summary>
Module modChgBal

    Public Sub NGSetupChargeBalance()
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cChgBalTable As String
        Dim cInvDetTbl As String

        gacTempTbls = Nothing
        ReDim gacTempTbls(2)

        'UPGRADE_WARNING: Lower bound of array gacTempTbls changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AF4E-475D-AD65-72C426258A92"'
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next lIndex

        'get new table names, but insert in the table in pinsert step
        cInvDetTbl = gcReportMisc.GetRptTempTableName("PR")
        cChgBalTable = gcReportMisc.GetRptTempTableName("FA")

        ' The practice filter further down joins c.practice_id against this first table's
        ' practice_id column.
        With gacTempTbls(1)
            .TempTblName = cInvDetTbl
            .TempTblType = 6
            .TempTblAll = False 'include the column name here so reports can be 'global'!
        End With

        ' The second entry is the table that the four script steps create and fill, and that the
        ' final select reads.
        With gacTempTbls(2)
            .TempTblName = cChgBalTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' gacTransTS and gayFilterSQLType are both re-dimensioned to 4, so filter type n pairs
        ' with script step n. Every step is given filter type 1.
        gacTransTS = Nothing
        ReDim gacTransTS(4)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(4)

        'UPGRADE_WARNING: Lower bound of array gacTransTS changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AF4E-475D-AD65-72C426258A92"'
        'UPGRADE_WARNING: Lower bound of array gayFilterSQLType changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AF4E-475D-AD65-72C426258A92"'
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(lIndex) = 1
        Next lIndex


        ' Step 1 creates the result table. source_nbr is not written by the insert and stays null
        ' until steps 3 and 4 run.
        cSQLStmt = gcODBC.CreateTempTableConversion(cChgBalTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, description varchar(100) null, source_id uniqueidentifier, charge_id uniqueidentifier, amt numeric(19,2) null, buckets numeric(19,2) null, line_item_amt numeric(19,2) null, source_nbr integer null, source_type char(1) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        ' Example: amt 100, posted paid -60 and adj -10 give line_item_amt 30. Buckets cob1 20
        ' plus pat 10 give buckets 30. The values match, so HAVING drops the row. With pat 0,
        ' buckets is 20 and the row is kept.
        cSQLStmt = "INSERT INTO " & cChgBalTable & " (practice_id, practice_name, description, source_id, charge_id, amt, buckets, line_item_amt, source_type) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, ct.description, c.source_id, c.charge_id, c.amt, isnull(c.cob1_amt,0) + isnull(c.cob2_amt,0) + isnull(c.cob3_amt,0) + isnull(c.pat_amt,0), (isnull(c.amt,0) + (sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0)))), c.source_type "
        ' post_ind is tested in the ON clause rather than in WHERE, so a charge with no posted
        ' detail still appears, and its sums come out as 0.
        cSQLStmt = cSQLStmt & "FROM charges c LEFT JOIN trans_detail td ON(c.charge_id = td.charge_id and td.post_ind = 'Y'), practice pm, code_tables ct "
        cSQLStmt = cSQLStmt & "WHERE c.source_type = ct.code and ct.code_type = 'sys_source' and c.practice_id = pm.practice_id "
        ' Every non-aggregated column is grouped, so there is one row per charge. HAVING repeats
        ' both select expressions because their aliases cannot be used there.
        cSQLStmt = cSQLStmt & "GROUP BY c.practice_id, pm.practice_name, ct.description, c.source_id, c.charge_id, c.amt, c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt, c.source_type having (isnull(c.cob1_amt,0) + isnull(c.cob2_amt,0) + isnull(c.cob3_amt,0) + isnull(c.pat_amt,0)) <> (isnull(c.amt,0) + (Sum(IsNull(td.paid_amt, 0)) + Sum(IsNull(td.adj_amt, 0)))) "
        gacTransTS(2).Sql = cSQLStmt

        ' Rows with source_type 'V' take the encounter number. The UPDATE ... FROM text is passed
        ' through OracleUpdateStatementConversion before it is stored.
        cSQLStmt = "UPDATE " & cChgBalTable & " SET source_nbr = enc_nbr FROM patient_encounter pe WHERE " & cChgBalTable & ".source_id = pe.enc_id and " & cChgBalTable & ".source_type = 'V'"
        cSQLStmt = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")
        gacTransTS(3).Sql = cSQLStmt

        ' Rows with source_type 'I' take the invoice number. Rows with any other source type keep
        ' a null source_nbr.
        cSQLStmt = "UPDATE " & cChgBalTable & " SET source_nbr = invoice_nbr FROM invoices i WHERE " & cChgBalTable & ".source_id = i.invoice_id and " & cChgBalTable & ".source_type = 'I'"
        cSQLStmt = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")
        gacTransTS(4).Sql = cSQLStmt

        gacFilterFields = Nothing
        ReDim gacFilterFields(1)
        'UPGRADE_WARNING: Lower bound of array gacFilterFields changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AF4E-475D-AD65-72C426258A92"'
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next lIndex

        ' The condition uses alias c, which only the insert step defines, matching SQLStatement 2.
        With gacFilterFields(1)
            .DataType = 21
            .TabType = "6"
            .SQLStatement = 2
            .TempTableSQL = "AND c.practice_id = " & cInvDetTbl & ".practice_id"
            .IncludeFilter = True
        End With

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cChgBalTable
            ' The select columns line up in order with the FilterColumn of display columns 1 to
            ' 10. The literal "1" feeds the Report Type column.
            .Columns = "practice_id, practice_name, description, source_nbr, charge_id, amt, buckets, line_item_amt, source_id, " & "1"
            .Where = vbNullString
            ' The ORDER BY follows the same four fields as the SortOrder values 1 to 4 on the
            ' first display columns.
            .OrderBy = "Order by practice_id, practice_name, description, source_nbr"
        End With

        gacColumns = Nothing
        ReDim gacColumns(11)
        'UPGRADE_WARNING: Lower bound of array gacColumns changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-AF4E-475D-AD65-72C426258A92"'
        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
        Next lIndex

        With gacColumns(1)
            .ColumnName = "Prac ID"
            .FilterColumn = "practice_id"
            .ColumnWidth = 80
            .SortOrder = 1
            .ColumnAlias = 68
        End With

        With gacColumns(2)
            .ColumnName = "Prac Name"
            .ColumnWidth = 106
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .ColumnAlias = 1
        End With

        With gacColumns(3)
            .ColumnName = "Src Type"
            .ColumnWidth = 80
            .ColumnType = 2
            .FilterColumn = "description"
            .SortOrder = 3
            .ColumnAlias = 93
        End With

        With gacColumns(4)
            .ColumnName = "E/I"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .SortOrder = 4
            ' "3,4" names the two update steps that are the only ones to populate source_nbr.
            .SQLStatement = "3,4"
            .ColumnAlias = 207
        End With

        With gacColumns(5)
            .ColumnName = "Chg ID"
            .ColumnWidth = 69
            .ColumnAlign = 2
            .FilterColumn = "charge_id"
            .ColumnAlias = 440
        End With

        With gacColumns(6)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "amt"
            .ColumnAlias = 125
        End With

        With gacColumns(7)
            .ColumnName = "Bal Control"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "buckets"
            .ColumnAlias = 441
        End With

        With gacColumns(8)
            .ColumnName = "Fin Tab Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "line_item_amt"
            .ColumnAlias = 442
        End With

        With gacColumns(9)
            .ColumnName = "SourceID (Hidden)"
            ' Columns 9 to 11 all use width -1. This one is the drill column and carries
            ' source_id.
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "source_id"
            .ColumnAlias = 443
        End With

        With gacColumns(10)
            .ColumnName = "Report Type"
            .ColumnWidth = -1
            .ColumnType = 20
            .FilterColumn = "1"
            .ColumnAlias = 444
        End With

        With gacColumns(11)
            .ColumnName = "Final Amt"
            .ColumnWidth = -1
            ' Final Amt reads line_item_amt again, the same value shown under Fin Tab Amt.
            .FilterColumn = "line_item_amt"
            .ColumnType = 3
            .ColumnAlias = 124
        End With

    End Sub

End Module
