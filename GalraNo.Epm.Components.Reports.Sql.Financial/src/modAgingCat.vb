Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modAgingCat

    ''' <summary>
    ''' Aging analysis by line item: each charge processed by the as-of date with its balance then (the charge less
    ''' its posted payments and adjustments processed by that date) in the aging category of its age, the days from
    ''' its date of service to the as-of date, in the insurance aging analysis's categories.
    ''' </summary>
    Public Sub NGSetupAgingCategoriesLineItem()
        Call SetupAgingCategories(False)
    End Sub

    ''' <summary>Aging analysis by encounter: the line items of the aging by line item summed by their encounter or invoice.</summary>
    Public Sub NGSetupAgingCategoryByEncounter()
        Call SetupAgingCategories(True)
    End Sub

    Private Sub SetupAgingCategories(ByVal bByEncounter As Boolean)
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cAgeTable As String
        Dim cPracTbl As String
        Dim cProvTbl As String
        Dim asBuckets() As String = {"0_30", "31_60", "61_90", "91_120", "121_150", "151_180", "181_up"}
        Dim asCaptions() As String = {"0-30", "31-60", "61-90", "91-120", "121-150", "151-180", "181+"}
        Dim aiAliases() As Short = {ReportColumns.CC_INS_0_30, ReportColumns.CC_INS_31_60, ReportColumns.CC_INS_61_90, ReportColumns.CC_INS_91_120, ReportColumns.CC_INS_121_150, ReportColumns.CC_INS_151_180, ReportColumns.CC_INS_181_UP}
        Dim aiFrom() As Short = {0, 31, 61, 91, 121, 151, 181}
        Dim sBucketCols As String = Nothing
        Dim iCol As Short

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cAgeTable = gcReportMisc.GetRptTempTableName("FA")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cProvTbl = gcReportMisc.GetRptTempTableName("RE")

        With gacTempTbls(1)
            .TempTblName = cAgeTable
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

        ' Steps: 1 the work table, 2 the charges, 3 their balance and 4 their age as of the as-of date (^2, which the
        ' designer fills in the aging steps), 5 the paid-off charges out, 6 to 12 the categories, 13 and 14 the
        ' encounters' and invoices' numbers.
        gacTransTS = Nothing
        ReDim gacTransTS(14)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(14)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex
        gayFilterSQLType(3) = CType(18, Byte)
        gayFilterSQLType(4) = CType(18, Byte)

        cSQLStmt = gcODBC.CreateTempTableConversion(cAgeTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, rendering_name varchar(75) null, source_id uniqueidentifier null, source_type char(1) null, source_nbr integer null, person_nbr char(12) null, patient_name varchar(100) null, service_date datetime null, begin_date_of_service char(8) null, charge_id uniqueidentifier null, amt numeric(19,2) null, line_item_amt numeric(19,2) null, line_item_age integer null"
        For iCol = 0 To UBound(asBuckets)
            cSQLStmt = cSQLStmt & ", chg_amt_" & asBuckets(iCol) & " numeric(19,2) null"
        Next iCol
        cSQLStmt = cSQLStmt & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cAgeTable & " (practice_id, practice_name, rendering_name, source_id, source_type, person_nbr, patient_name, service_date, begin_date_of_service, charge_id, amt, line_item_amt) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, prov.description, c.source_id, c.source_type, p.person_nbr, p.last_name + ', ' + p.first_name, c.begin_date_of_service, " & gcODBC.GetDBConvert("c.begin_date_of_service", "char(8)", "YYYYMMDD") & ", c.charge_id, c.amt, c.amt "
        cSQLStmt = cSQLStmt & "FROM charges c LEFT OUTER JOIN provider_mstr prov ON c.rendering_id = prov.provider_id LEFT OUTER JOIN person p ON c.person_id = p.person_id, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pm.practice_id and c.source_type in ('V','I') "
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cAgeTable & " SET line_item_amt = amt + isnull((SELECT sum(isnull(td.paid_amt,0) + isnull(td.adj_amt,0)) FROM trans_detail td, transactions t WHERE td.charge_id = " & cAgeTable & ".charge_id and td.trans_id = t.trans_id and td.practice_id = t.practice_id and t.post_ind = 'Y' and t.closing_date <= ^2), 0)"
        gacTransTS(3).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cAgeTable & " SET line_item_age = " & gcODBC.GetDBDateDiff("dd", "service_date", "^2", "") & " WHERE service_date is not null"
        gacTransTS(4).Sql = cSQLStmt

        gacTransTS(5).Sql = "DELETE FROM " & cAgeTable & " WHERE line_item_amt = 0"

        ' Each category takes the balance of the ages from its first day to the next category's; 181 and up the rest.
        For iCol = 0 To UBound(asBuckets)
            cSQLStmt = "UPDATE " & cAgeTable & " SET chg_amt_" & asBuckets(iCol) & " = line_item_amt WHERE line_item_age >= " & aiFrom(iCol)
            If iCol < UBound(asBuckets) Then cSQLStmt = cSQLStmt & " and line_item_age < " & aiFrom(iCol + 1)
            gacTransTS(6 + iCol).Sql = cSQLStmt
            sBucketCols = sBucketCols & IIf(bByEncounter, ", sum(chg_amt_" & asBuckets(iCol) & ")", ", chg_amt_" & asBuckets(iCol))
        Next iCol

        cSQLStmt = "UPDATE " & cAgeTable & " SET source_nbr = enc_nbr FROM patient_encounter pe WHERE " & cAgeTable & ".source_id = pe.enc_id and " & cAgeTable & ".source_type = 'V'"
        gacTransTS(13).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        cSQLStmt = "UPDATE " & cAgeTable & " SET source_nbr = invoice_nbr FROM invoices i WHERE " & cAgeTable & ".source_id = i.invoice_id and " & cAgeTable & ".source_type = 'I'"
        gacTransTS(14).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        gacFilterFields = Nothing
        ReDim gacFilterFields(3)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        ' The as-of date: the charges processed by it, and the "^2" of steps 3 and 4.
        With gacFilterFields(1)
            .SQLInfo = " and c.closing_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & gcODBC.DBGetDateTime("YYYYMMDD") & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 2
            .IncludeFilter = True
            .DateType = 1
            .AgingDate = True
        End With
        With gacFilterFields(2)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = 2
            .TempTableSQL = "AND c.practice_id = " & cPracTbl & ".practice_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(3)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Provider
            .SQLStatement = 2
            .TempTableSQL = "AND c.rendering_id = " & cProvTbl & ".provider_id"
            .IncludeFilter = True
        End With

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cAgeTable
            .Where = vbNullString
            If bByEncounter Then
                .Columns = "practice_id, practice_name, rendering_name, source_nbr, person_nbr, patient_name, sum(line_item_amt)" & sBucketCols & ", source_id"
                .OrderBy = "group by practice_id, practice_name, rendering_name, source_nbr, person_nbr, patient_name, source_id order by practice_id, practice_name, rendering_name, source_nbr"
            Else
                .Columns = "practice_id, practice_name, rendering_name, source_nbr, person_nbr, patient_name, begin_date_of_service, line_item_amt" & sBucketCols & ", source_id"
                .OrderBy = "order by practice_id, practice_name, rendering_name, source_nbr, begin_date_of_service"
            End If
        End With

        gacColumns = Nothing
        ReDim gacColumns(IIf(bByEncounter, 15, 16))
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
            .ColumnName = mmRenderingNameText
            .ColumnWidth = 106
            .FilterColumn = "rendering_name"
            .SortOrder = 3
            .ColumnAlias = mmRptColAliasChgRendering
        End With
        With gacColumns(4)
            .ColumnName = mmChargeSourceIDText
            .ColumnWidth = 50
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .SQLStatement = "13,14"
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
        iCol = 7
        If Not bByEncounter Then
            With gacColumns(7)
                .ColumnName = mmDateOfServiceText
                .ColumnWidth = 66
                .FilterColumn = "begin_date_of_service"
                .FormatCol = FormattingTypes.DAY_FORMAT
                .FilterType = CriteriaFilterType.LEFT_DATE_LINK
                .ColumnAlias = mmRptColAliasBeginDateOfService
            End With
            iCol = 8
        End If
        With gacColumns(iCol)
            .ColumnName = mmLineItemBalText
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = IIf(bByEncounter, "sum(line_item_amt)", "line_item_amt")
            .ColumnAlias = mmRptColAliasLineItemAmt
        End With
        For lIndex = 0 To UBound(asBuckets)
            With gacColumns(iCol + 1 + lIndex)
                .ColumnName = asCaptions(lIndex)
                .ColumnWidth = 66
                .ColumnAlign = 2
                .FilterType = 5
                .FilterColumn = IIf(bByEncounter, "sum(chg_amt_" & asBuckets(lIndex) & ")", "chg_amt_" & asBuckets(lIndex))
                .ColumnAlias = aiAliases(lIndex)
            End With
        Next lIndex
        With gacColumns(UBound(gacColumns))
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "source_id"
            .ColumnAlias = 443
        End With

    End Sub

End Module
