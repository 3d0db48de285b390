Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modARChange

    ''' <summary>
    ''' Monthly changes in A/R: by month of the process date range, the charges processed and the posted payments and
    ''' adjustments processed, and the change in A/R they make. bPrimaryPayer splits each month by the encounters'
    ''' primary payer; bEncRate (change in A/R by encounter without encounter rate) lists each encounter and leaves
    ''' out the encounter-rate charges.
    ''' </summary>
    Public Sub NGSetupMonthlyChangeInAR(ByVal bPrimaryPayer As Boolean, ByVal bEncRate As Boolean)
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cARTable As String
        Dim cPracTbl As String
        Dim cProvTbl As String
        Dim sToday As String
        Dim sGroup As String
        Dim iCol As Short

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cARTable = gcReportMisc.GetRptTempTableName("FA")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cProvTbl = gcReportMisc.GetRptTempTableName("RE")

        With gacTempTbls(1)
            .TempTblName = cARTable
            .TempTblType = TempTableTypes.FinancialSQL
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = cPracTbl
            .TempTblType = TempTableTypes.Practice
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = cProvTbl
            .TempTblType = TempTableTypes.Provider
            .TempTblAll = True
        End With

        ' Steps: 1 the work table, 2 the charges, 3 the payments and adjustments on the encounters' and invoices'
        ' charges, each row with its process date.
        gacTransTS = Nothing
        ReDim gacTransTS(3)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex

        cSQLStmt = gcODBC.CreateTempTableConversion(cARTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, closing_date char(8) null, payer_name varchar(40) null, enc_nbr integer null, chg_amt numeric(19,2) null, paid_amt numeric(19,2) null, adj_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cARTable & " (practice_id, practice_name, closing_date, payer_name, enc_nbr, chg_amt) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, " & gcODBC.GetDBConvert("c.closing_date", "char(8)", "YYYYMMDD") & ", py.payer_name, pe.enc_nbr, c.amt "
        cSQLStmt = cSQLStmt & "FROM charges c LEFT OUTER JOIN patient_encounter pe ON c.source_id = pe.enc_id and c.source_type = 'V' LEFT OUTER JOIN payer_mstr py ON pe.cob1_payer_id = py.payer_id, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pm.practice_id "
        If bEncRate Then
            cSQLStmt = cSQLStmt & "and isnull(c.enc_rate_ind,'N') <> 'Y' "
        End If
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cARTable & " (practice_id, practice_name, closing_date, payer_name, enc_nbr, paid_amt, adj_amt) "
        cSQLStmt = cSQLStmt & "SELECT t.practice_id, pm.practice_name, " & gcODBC.GetDBConvert("t.closing_date", "char(8)", "YYYYMMDD") & ", py.payer_name, pe.enc_nbr, td.paid_amt, td.adj_amt "
        cSQLStmt = cSQLStmt & "FROM trans_detail td, charges c LEFT OUTER JOIN patient_encounter pe ON c.source_id = pe.enc_id and c.source_type = 'V' LEFT OUTER JOIN payer_mstr py ON pe.cob1_payer_id = py.payer_id, transactions t, practice pm "
        cSQLStmt = cSQLStmt & "WHERE td.charge_id = c.charge_id and td.trans_id = t.trans_id and td.practice_id = t.practice_id and t.post_ind = 'Y' and t.practice_id = pm.practice_id "
        If bEncRate Then
            cSQLStmt = cSQLStmt & "and isnull(c.enc_rate_ind,'N') <> 'Y' "
        End If
        gacTransTS(3).Sql = cSQLStmt

        gacFilterFields = Nothing
        ReDim gacFilterFields(6)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        ' The process date range, the practice and the rendering provider, once for each of steps 2 and 3.
        For lIndex = 0 To 1
            With gacFilterFields(1 + lIndex * 3)
                .SQLInfo = IIf(lIndex = 0, " c.closing_date ", " t.closing_date ")
                .DataType = TypeCodes.dtDATETYPE
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
                .CaptionInfo = mmProcessDtText
                .SQLStatement = 2 + lIndex
                .DateType = DateRangeType.EnteredDateType
            End With
            With gacFilterFields(2 + lIndex * 3)
                .DataType = TypeCodes.dtPAGEBREAK
                .TabType = TempTableTypes.Practice
                .SQLStatement = 2 + lIndex
                .TempTableSQL = "AND c.practice_id = " & cPracTbl & ".practice_id"
                .IncludeFilter = True
            End With
            With gacFilterFields(3 + lIndex * 3)
                .DataType = TypeCodes.dtPAGEBREAK
                .TabType = TempTableTypes.Provider
                .SQLStatement = 2 + lIndex
                .TempTableSQL = "AND c.rendering_id = " & cProvTbl & ".provider_id"
                .IncludeFilter = True
            End With
        Next lIndex

        ' The month is the process date's year and month (YYYYMM).
        sGroup = "practice_id, practice_name, " & IIf(bPrimaryPayer, "payer_name, ", "") & IIf(bEncRate, "enc_nbr, ", "") & "substring(closing_date, 1, 6)"
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cARTable
            .Columns = sGroup & ", sum(chg_amt), sum(paid_amt), sum(adj_amt), sum(isnull(chg_amt,0) + isnull(paid_amt,0) + isnull(adj_amt,0))"
            .Where = vbNullString
            .OrderBy = "group by " & sGroup & " order by " & sGroup
        End With

        gacColumns = Nothing
        ReDim gacColumns(7 + IIf(bPrimaryPayer, 1, 0) + IIf(bEncRate, 1, 0))
        For lIndex = 1 To UBound(gacColumns)
            gacColumns(lIndex) = New MITAREXReportColumns
        Next lIndex

        With gacColumns(1)
            .ColumnName = mmPracticeIDText
            .ColumnWidth = 40
            .FilterColumn = "practice_id"
            .SortOrder = 1
            .ColumnAlias = mmRptColAliasPracID
        End With
        With gacColumns(2)
            .ColumnName = mmPracticeNameText
            .ColumnWidth = 106
            .FilterColumn = "practice_name"
            .SortOrder = 2
            .ColumnAlias = mmRptColAliasPracName
        End With
        iCol = 3
        If bPrimaryPayer Then
            With gacColumns(iCol)
                .ColumnName = mmPrimPayerNameText
                .ColumnWidth = 120
                .FilterColumn = "payer_name"
                .SortOrder = iCol
                .ColumnAlias = mmRptColAliasPayerName
            End With
            iCol += 1
        End If
        If bEncRate Then
            With gacColumns(iCol)
                .ColumnName = mmEncounterIDText
                .ColumnWidth = 60
                .ColumnAlign = 2
                .FilterColumn = "enc_nbr"
                .ColumnAlias = mmRptColAliasSourceNbr
            End With
            iCol += 1
        End If
        With gacColumns(iCol)
            .ColumnName = "Month"
            .ColumnWidth = 50
            .FilterColumn = "substring(closing_date, 1, 6)"
            .ColumnAlias = 25408 ' new: only needs to be unique
        End With
        With gacColumns(iCol + 1)
            .ColumnName = mmChargeAmtText
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(chg_amt)"
            .ColumnAlias = mmRptColAliasChargeAmt
        End With
        With gacColumns(iCol + 2)
            .ColumnName = mmPaymentText
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(paid_amt)"
            .ColumnAlias = mmRptColAliasPayAmt
        End With
        With gacColumns(iCol + 3)
            .ColumnName = mmAdjustmentText
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(adj_amt)"
            .ColumnAlias = mmRptColAliasAdjAmt
        End With
        With gacColumns(iCol + 4)
            .ColumnName = "A/R Change"
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(isnull(chg_amt,0) + isnull(paid_amt,0) + isnull(adj_amt,0))"
            .ColumnAlias = 25409 ' new: only needs to be unique
        End With

    End Sub

End Module
