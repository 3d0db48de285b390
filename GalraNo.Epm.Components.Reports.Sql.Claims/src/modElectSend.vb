' Sets up a report over claims sent in a batch, starting from rows a caller has placed in
' sSendReportTempTable. Five SQL steps in gacTransTS, run in index order, create a report table,
' copy the rows, and fill two derived columns. The INSERT leaves claim_clean_desc and enc_nbr
' empty. Steps 3 and 4 then fill claim_clean_desc from claim_clean_ind, and step 5 fills enc_nbr
' from patient_encounter. gcTrans joins the result to practice for the final select, and
' gacColumns defines twenty report columns. Some columns reference the steps that fill them.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modElectSend

    Public Sub NGSetupElectronicSend(ByRef sSendReportTempTable As String)
        Dim sTmpTbl As String
        Dim sSQL As String
        Dim iTT As Short
        'Get temp table names
        ReDim gacTempTbls(1)
        ' Only index 1 of the two allocated slots is used.
        For iTT = 1 To UBound(gacTempTbls)
            gacTempTbls(iTT) = New Reports.TempTables.BelraVo()
        Next

        'First temp table is used for SRC based data table
        With gacTempTbls(1)
            sTmpTbl = gcReportMisc.GetRptTempTableName("FA")
            .TempTblName = sTmpTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        'Setup the transactions
        ReDim gacTransTS(5)
        ' There are five steps. Creating and loading must come before the three UPDATEs, which
        ' only touch rows already inserted.
        ReDim gayFilterSQLType(5)
        For iTT = 1 To UBound(gacTransTS)
            gacTransTS(iTT) = New MITAREXTransTSType
            gayFilterSQLType(iTT) = 1
        Next

        ' practice_id is declared not null, so any source row with a null practice_id makes the
        ' INSERT fail.
        sSQL = gcODBC.CreateTempTableConversion(sTmpTbl, Nothing)
        sSQL = sSQL &
            " (func_group_id char(9), trans_set_id char(9), emc_prov_id char(80), " &
            "prov_name char(85), ub92_fl_51 char(15), group_nbr char(50), enc_id uniqueidentifier, " &
            "pat_name char(190), payer_name char(100), policy_nbr char(80), claim_amt money, " &
            "claim_id uniqueidentifier, cr_claim_request_id uniqueidentifier, practice_id char(4) not null, " &
            "claim_clean_ind char(1) NULL, claim_clean_desc varchar(20) NULL, claim_reject_reason varchar(255) NULL, " &
            "enc_nbr int null, claim_id_nbr char(10) null, trans_set_id_sort char(9) , " &
            "rendering_npi char(10), group_npi char(10) )"
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sSQL

        ' Column positions in the INSERT list and the SELECT list must line up. claim_clean_desc
        ' and enc_nbr are left out here on purpose.
        sSQL = "INSERT INTO " & sTmpTbl &
            " (func_group_id, trans_set_id, emc_prov_id, prov_name, ub92_fl_51, " &
            "group_nbr, enc_id, pat_name, payer_name, policy_nbr, claim_amt, " &
            "claim_id, cr_claim_request_id, practice_id, claim_clean_ind, claim_reject_reason, claim_id_nbr, " &
            "trans_set_id_sort, rendering_npi, group_npi) "
        ' trans_set_id_sort pads the trimmed id on the left with zeros and keeps the rightmost
        ' nine characters. For example, "42" becomes "000000042", so sorting on the text gives
        ' numeric order. GetDBConcat supplies the concatenation operator for the current database.
        sSQL = sSQL &
            "SELECT snd.func_group_id, snd.trans_set_id, snd.emc_prov_id, snd.prov_name, snd.ub92_fl_51, " &
            "snd.group_nbr, snd.enc_id, snd.pat_name, snd.payer_name, snd.policy_nbr, snd.claim_amt, " &
            "snd.claim_id, snd.cr_claim_request_id, snd.practice_id, snd.claim_clean_ind, snd.claim_reject_reason, " &
            "snd.claim_id_nbr, right('000000000' " & gcODBC.GetDBConcat() & " ltrim(rtrim(trans_set_id)), 9), " &
            "snd.rendering_npi, snd.group_npi "
        sSQL = sSQL &
            "FROM " & sSendReportTempTable & "  snd"
        gacTransTS(2).Sql = sSQL

        ' Only an indicator of exactly 'Y' counts as accepted.
        sSQL = "UPDATE " & sTmpTbl & " SET claim_clean_desc = 'Accepted to file'"
        sSQL = sSQL & " WHERE claim_clean_ind = 'Y'"
        gacTransTS(3).Sql = sSQL

        ' A NULL claim_clean_ind matches neither 'Y' nor <> 'Y' under SQL comparison rules. Those
        ' rows keep a NULL description and sort apart from both groups.
        sSQL = "UPDATE " & sTmpTbl & " SET claim_clean_desc = 'Rejected from file'"
        sSQL = sSQL & " WHERE claim_clean_ind <> 'Y'"
        gacTransTS(4).Sql = sSQL

        ' The match requires both enc_id and practice_id. Rows with no matching encounter keep a
        ' null enc_nbr.
        sSQL = "UPDATE " & sTmpTbl & " SET " & sTmpTbl & ".enc_nbr = patient_encounter.enc_nbr"
        sSQL = sSQL & " FROM patient_encounter"
        sSQL = sSQL & " WHERE " & sTmpTbl & ".enc_id = patient_encounter.enc_id"
        sSQL = sSQL & " AND " & sTmpTbl & ".practice_id = patient_encounter.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(5).Sql = sSQL

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' Because this is an inner join, rows whose practice_id has no practice row do not
            ' appear in the report.
            .Table = sTmpTbl & " INNER JOIN practice p ON (" & sTmpTbl & ".practice_id = p.practice_id) "
            .Columns = "func_group_id, trans_set_id, emc_prov_id, prov_name, ub92_fl_51, group_nbr, " &
                "enc_nbr, claim_id_nbr, pat_name, payer_name, policy_nbr, claim_amt, claim_clean_desc, " &
                "claim_reject_reason, claim_id, cr_claim_request_id, p.practice_id, rendering_npi, " &
                "group_npi, p.practice_name"
            ' The leading sort on claim_clean_desc matches column 12, which page-breaks on it.
            ' trans_set_id_sort is used instead of trans_set_id so ids sort numerically.
            .OrderBy = "order by claim_clean_desc, func_group_id,trans_set_id_sort, emc_prov_id, enc_id"
        End With

        ' Each of the twenty columns starts with FilterType 6, and only column 11 changes it.
        ReDim gacColumns(20)
        For iTT = 1 To UBound(gacColumns)
            gacColumns(iTT) = New MITAREXReportColumns
            gacColumns(iTT).FilterType = 6
        Next

        With gacColumns(1)
            .ColumnName = "Group"
            .ColumnWidth = 53
            .FilterColumn = "func_group_id"
            .SortOrder = 2
            .SkipLine = True
            .ColumnAlias = 877
        End With

        ' The column shows the raw trans_set_id but sorts by the zero-padded copy.
        With gacColumns(2)
            .ColumnName = "TSet"
            .ColumnWidth = 53
            .FilterColumn = "trans_set_id"
            .SortColumn = "trans_set_id_sort"
            .SkipLine = True
            .SortOrder = 3
            .ColumnAlias = 878
        End With

        With gacColumns(3)
            .ColumnName = "EMC Provider"
            .ColumnWidth = 76
            .FilterColumn = "emc_prov_id"
            .SortOrder = 4
            .ColumnAlias = 879
        End With

        With gacColumns(4)
            .ColumnName = "UB92 Field Loc 51"
            .ColumnWidth = 0
            .FilterColumn = "ub92_fl_51"
            .ColumnAlias = 671
        End With

        With gacColumns(5)
            .ColumnName = "Group Number"
            .ColumnWidth = 0
            .FilterColumn = "group_nbr"
            .ColumnAlias = 630
        End With

        With gacColumns(6)
            .ColumnName = "Encounter"
            .ColumnWidth = 69
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .SortOrder = 5
            ' The value "5" matches the index of the step that fills enc_nbr.
            .SQLStatement = "5"
            .ColumnAlias = 91
            .FilterType = 6
        End With

        With gacColumns(7)
            .ColumnName = "Claim ID Nbr"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "claim_id_nbr"
            .ColumnAlias = 791
        End With

        With gacColumns(8)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "pat_name"
            .ColumnAlias = 94
        End With

        With gacColumns(9)
            .ColumnName = "Payer Name"
            .ColumnWidth = 160
            .FilterColumn = "payer_name"
            .ColumnAlias = 579
        End With

        With gacColumns(10)
            .ColumnName = "Policy #"
            .ColumnWidth = 80
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 623
        End With

        With gacColumns(11)
            .ColumnName = "Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "claim_amt"
            .ColumnAlias = 103
        End With

        With gacColumns(12)
            .ColumnName = "Clm File Sts"
            .ColumnWidth = 80
            .FilterColumn = "claim_clean_desc"
            .SortOrder = 1
            .PageBreak = True
            .ColumnGroupBy = True
            ' The value "3,4" matches the two UPDATE steps that fill claim_clean_desc. Sort order
            ' 1 with a page break puts accepted and rejected claims on separate pages.
            .SQLStatement = "3,4"
            .ColumnAlias = 880
        End With

        With gacColumns(13)
            .ColumnName = "Rej Rsn"
            .ColumnWidth = 80
            .FilterColumn = "claim_reject_reason"
            .ColumnAlias = 881
        End With

        With gacColumns(14)
            .ColumnName = "Claim ID"
            .ColumnWidth = -1
            .FilterColumn = "claim_id"
            .DrillColumn = True
            .ColumnAlias = 792
        End With

        With gacColumns(15)
            .ColumnName = "Clm Req ID"
            .ColumnWidth = -1
            .ColumnType = 3
            .FilterColumn = "cr_claim_request_id"
            .ColumnAlias = 882
        End With

        With gacColumns(16)
            .ColumnName = "Prac ID"
            .ColumnWidth = 0
            .ColumnType = 1
            ' The column is qualified with "p." because both joined tables have practice_id. An
            ' unqualified name would be ambiguous.
            .FilterColumn = "p.practice_id"
            .ColumnAlias = 68
        End With

        With gacColumns(17)
            .ColumnName = "Rend NPI"
            .ColumnWidth = 53
            .FilterColumn = "rendering_npi"
            .ColumnAlias = 2103
        End With

        With gacColumns(18)
            .ColumnName = "Grp NPI"
            .ColumnWidth = 53
            .FilterColumn = "group_npi"
            .ColumnAlias = 1684
        End With

        With gacColumns(19)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "practice_name"
            ' EmptyText is the text given for this column when practice_name has no value.
            .EmptyText = "No Practice Assigned"
            .ColumnAlias = 1
        End With

        With gacColumns(20)
            .ColumnName = "Provider Name"
            .ColumnWidth = 0
            .FilterColumn = "prov_name"
            .ColumnAlias = 999
        End With
    End Sub

End Module
