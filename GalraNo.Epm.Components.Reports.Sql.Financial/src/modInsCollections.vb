Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modInsCollections

    ''' <summary>
    ''' Collections insurance detail: each encounter of the date range whose charges the insurance still owes,
    ''' under its primary payer, with the insurance's and the patient's balance.
    ''' </summary>
    Public Sub NGSetupInsuranceDetail()
        Call SetupInsuranceCollections(False)
    End Sub

    ''' <summary>
    ''' Collections insurance summary: the same encounters as the detail, one row a primary payer, with their count
    ''' and the balances summed.
    ''' </summary>
    Public Sub NGSetupInsuranceSummary()
        Call SetupInsuranceCollections(True)
    End Sub

    Private Sub SetupInsuranceCollections(ByVal bSummary As Boolean)
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cInsTable As String
        Dim cPracTbl As String
        Dim cPayerTbl As String
        Dim sToday As String

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cInsTable = gcReportMisc.GetRptTempTableName("FI")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cPayerTbl = gcReportMisc.GetRptTempTableName("PY")

        With gacTempTbls(1)
            .TempTblName = cInsTable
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
        ReDim gacTransTS(2)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(2)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex

        cSQLStmt = gcODBC.CreateTempTableConversion(cInsTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, payer_name varchar(40) null, enc_id uniqueidentifier not null, enc_nbr integer null, person_nbr char(12) null, patient_name varchar(100) null, billable_date char(8) null, ins_amt numeric(19,2) null, pat_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        ' One row a charge of an encounter billed to its primary payer whose insurance buckets are not empty; the final
        ' select sums them by encounter (detail) or by payer (summary).
        cSQLStmt = "INSERT INTO " & cInsTable & " (practice_id, practice_name, payer_name, enc_id, enc_nbr, person_nbr, patient_name, billable_date, ins_amt, pat_amt) "
        cSQLStmt = cSQLStmt & "SELECT pe.practice_id, pm.practice_name, py.payer_name, pe.enc_id, pe.enc_nbr, p.person_nbr, p.last_name + ', ' + p.first_name, " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & ", isnull(c.cob1_amt,0) + isnull(c.cob2_amt,0) + isnull(c.cob3_amt,0), isnull(c.pat_amt,0) "
        cSQLStmt = cSQLStmt & "FROM patient_encounter pe LEFT OUTER JOIN person p ON pe.person_id = p.person_id, charges c, payer_mstr py, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pe.practice_id and c.source_id = pe.enc_id and c.source_type = 'V' and pe.cob1_payer_id = py.payer_id and pe.practice_id = pm.practice_id "
        cSQLStmt = cSQLStmt & "and (isnull(c.cob1_amt,0) + isnull(c.cob2_amt,0) + isnull(c.cob3_amt,0)) <> 0 "
        gacTransTS(2).Sql = cSQLStmt

        gacFilterFields = Nothing
        ReDim gacFilterFields(3)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        With gacFilterFields(1)
            .SQLInfo = " pe.billable_timestamp "
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
            .CaptionInfo = "Billable Date"
            .SQLStatement = 2
            .DateType = DateRangeType.EnteredDateType
        End With
        With gacFilterFields(2)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = 2
            .TempTableSQL = "AND pe.practice_id = " & cPracTbl & ".practice_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(3)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Payer
            .SQLStatement = 2
            .TempTableSQL = "AND pe.cob1_payer_id = " & cPayerTbl & ".payer_id"
            .IncludeFilter = True
        End With

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cInsTable
            .Where = vbNullString
            If bSummary Then
                .Columns = "practice_id, practice_name, payer_name, count(distinct enc_id), sum(ins_amt), sum(pat_amt)"
                .OrderBy = "group by practice_id, practice_name, payer_name order by practice_id, practice_name, payer_name"
            Else
                .Columns = "practice_id, practice_name, payer_name, enc_nbr, person_nbr, patient_name, billable_date, sum(ins_amt), sum(pat_amt), enc_id"
                .OrderBy = "group by practice_id, practice_name, payer_name, enc_nbr, person_nbr, patient_name, billable_date, enc_id order by practice_id, practice_name, payer_name, enc_nbr"
            End If
        End With

        gacColumns = Nothing
        ReDim gacColumns(IIf(bSummary, 6, 10))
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
            .ColumnName = mmPayerNameText
            .ColumnWidth = 120
            .FilterColumn = "payer_name"
            .SortOrder = 3
            .ColumnAlias = mmRptColAliasPayerName
        End With
        lIndex = 4
        If Not bSummary Then
            With gacColumns(4)
                .ColumnName = mmEncounterIDText
                .ColumnWidth = 60
                .ColumnAlign = 2
                .FilterColumn = "enc_nbr"
                .ColumnAlias = mmRptColAliasSourceNbr
            End With
            With gacColumns(5)
                .ColumnName = mmPatientNbrText
                .ColumnWidth = 60
                .FilterColumn = "person_nbr"
                .ColumnAlias = 574
            End With
            With gacColumns(6)
                .ColumnName = mmPatientNameText
                .ColumnWidth = 120
                .FilterColumn = "patient_name"
                .ColumnAlias = mmRptColAliasName
            End With
            With gacColumns(7)
                .ColumnName = "Bill Dt"
                .ColumnWidth = 66
                .FilterColumn = "billable_date"
                .FormatCol = FormattingTypes.DAY_FORMAT
                .FilterType = CriteriaFilterType.LEFT_DATE_LINK
                .ColumnAlias = 25401 ' new: only needs to be unique
            End With
            lIndex = 8
        Else
            With gacColumns(4)
                .ColumnName = "Enc Count"
                .ColumnWidth = 50
                .ColumnAlign = 2
                .ColumnType = 3
                .FilterColumn = "count(distinct enc_id)"
                .ColumnAlias = 25402 ' new: only needs to be unique
            End With
            lIndex = 5
        End If
        With gacColumns(lIndex)
            .ColumnName = "Ins Bal"
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(ins_amt)"
            .ColumnAlias = 25403 ' new: only needs to be unique
        End With
        With gacColumns(lIndex + 1)
            .ColumnName = "Pat Bal"
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(pat_amt)"
            .ColumnAlias = mmRptColAliasPatAmt
        End With
        If Not bSummary Then
            With gacColumns(10)
                .ColumnName = "EncID (Hidden)"
                .ColumnWidth = -1
                .DrillColumn = True
                .ColumnType = 6
                .FilterColumn = "enc_id"
                .ColumnAlias = 25404 ' new: only needs to be unique
            End With
        End If

    End Sub

End Module
