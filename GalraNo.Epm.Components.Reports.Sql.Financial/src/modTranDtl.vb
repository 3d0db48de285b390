Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modTranDtl

    ''' <summary>
    ''' The monthly transaction detail (the listing's "Transaction Summary With Transaction Code"): each posted
    ''' transaction of the post date range under its transaction code, with its encounter's number, its payer and
    ''' its amount, as the detail by primary payer lists them without the payer split.
    ''' </summary>
    Public Sub NGSetupMonthlyTransDetail()
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cTranTable As String
        Dim cPracTbl As String
        Dim cPayerTbl As String
        Dim sToday As String

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cTranTable = gcReportMisc.GetRptTempTableName("FT")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cPayerTbl = gcReportMisc.GetRptTempTableName("PY")

        With gacTempTbls(1)
            .TempTblName = cTranTable
            .TempTblType = TempTableTypes.FinancialSQL
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = cPracTbl
            .TempTblType = TempTableTypes.Practice
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = cPayerTbl
            .TempTblType = TempTableTypes.Payer
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(3)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex

        cSQLStmt = gcODBC.CreateTempTableConversion(cTranTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, tran_code_desc varchar(100) null, source_id uniqueidentifier null, source_type char(1) null, source_nbr integer null, payer_name varchar(40) null, post_date char(8) null, tran_amt numeric(19,2) null, trans_id uniqueidentifier null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cTranTable & " (practice_id, practice_name, tran_code_desc, source_id, source_type, payer_name, post_date, tran_amt, trans_id) "
        cSQLStmt = cSQLStmt & "SELECT t.practice_id, pm.practice_name, tcm.description, t.source_id, t.source_type, py.payer_name, " & gcODBC.GetDBConvert("t.post_date", "char(8)", "YYYYMMDD") & ", t.tran_amt, t.trans_id "
        cSQLStmt = cSQLStmt & "FROM transactions t LEFT OUTER JOIN tran_code_mstr tcm ON t.tran_code_id = tcm.tran_code_id LEFT OUTER JOIN payer_mstr py ON t.payer_id = py.payer_id, practice pm "
        cSQLStmt = cSQLStmt & "WHERE t.practice_id = pm.practice_id and t.post_ind = 'Y' "
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cTranTable & " SET source_nbr = enc_nbr FROM patient_encounter pe WHERE " & cTranTable & ".source_id = pe.enc_id and " & cTranTable & ".source_type = 'V'"
        gacTransTS(3).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        gacFilterFields = Nothing
        ReDim gacFilterFields(3)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        With gacFilterFields(1)
            .SQLInfo = " t.post_date "
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
            .CaptionInfo = mmPostDateText
            .SQLStatement = 2
            .DateType = DateRangeType.EnteredDateType
        End With
        With gacFilterFields(2)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = 2
            .TempTableSQL = "AND t.practice_id = " & cPracTbl & ".practice_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(3)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Payer
            .SQLStatement = 2
            .TempTableSQL = "AND t.payer_id = " & cPayerTbl & ".payer_id"
            .IncludeFilter = True
        End With

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cTranTable
            .Columns = "practice_id, practice_name, tran_code_desc, source_nbr, payer_name, post_date, tran_amt, trans_id"
            .Where = vbNullString
            .OrderBy = "Order by practice_id, practice_name, tran_code_desc, post_date, source_nbr"
        End With

        gacColumns = Nothing
        ReDim gacColumns(8)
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
        With gacColumns(3)
            .ColumnName = "Tran Code"
            .ColumnWidth = 120
            .FilterColumn = "tran_code_desc"
            .SortOrder = 3
            .ColumnAlias = mmRptColAliasTranCode
        End With
        With gacColumns(4)
            .ColumnName = mmEncounterIDText
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .SQLStatement = "3"
            .ColumnAlias = mmRptColAliasSourceNbr
        End With
        With gacColumns(5)
            .ColumnName = mmPayerNameText
            .ColumnWidth = 120
            .FilterColumn = "payer_name"
            .ColumnAlias = mmRptColAliasPayerName
        End With
        With gacColumns(6)
            .ColumnName = mmPostDateText
            .ColumnWidth = 66
            .FilterColumn = "post_date"
            .FormatCol = FormattingTypes.DAY_FORMAT
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
            .ColumnAlias = mmRptColAliasPostDate
        End With
        With gacColumns(7)
            .ColumnName = "Tran Amt"
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "tran_amt"
            .ColumnAlias = mmRptColAliasAmt
        End With
        With gacColumns(8)
            .ColumnName = "TransID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "trans_id"
            .ColumnAlias = 552
        End With

    End Sub

End Module
