Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modProvRVU

    ''' <summary>
    ''' Provider productivity by RVU: each charge of the date range of service under its rendering provider, with its
    ''' quantity and amount and its service item's eight RVU values (named as the practice's service item library names
    ''' them) and their totals for the quantity.
    ''' </summary>
    Public Sub NGSetupProviderProdRVU()
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cRVUTable As String
        Dim cPracTbl As String
        Dim cProvTbl As String
        Dim sToday As String
        Dim sRVULabels() As String
        Dim ngRVU As New MITAREXFinancialRpts

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")
        sRVULabels = ngRVU.GetSIMPracticeRVULabels

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cRVUTable = gcReportMisc.GetRptTempTableName("FA")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cProvTbl = gcReportMisc.GetRptTempTableName("RE")

        With gacTempTbls(1)
            .TempTblName = cRVUTable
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

        ' Steps: 1 the work table, 2 the charges with their service item's RVUs, 3 the RVU totals, 4 and 5 the
        ' encounters' and invoices' numbers.
        gacTransTS = Nothing
        ReDim gacTransTS(5)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(5)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex

        cSQLStmt = gcODBC.CreateTempTableConversion(cRVUTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, rendering_name varchar(75) null, source_id uniqueidentifier null, source_type char(1) null, source_nbr integer null, begin_date_of_service char(8) null, service_item_id varchar(30) null, quantity numeric(19,2) null, amt numeric(19,2) null"
        For lIndex = 1 To 8
            cSQLStmt = cSQLStmt & ", rvu" & lIndex & " numeric(19,4) null, rvu" & lIndex & "_total numeric(19,4) null"
        Next lIndex
        cSQLStmt = cSQLStmt & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cRVUTable & " (practice_id, practice_name, rendering_name, source_id, source_type, begin_date_of_service, service_item_id, quantity, amt, rvu1, rvu2, rvu3, rvu4, rvu5, rvu6, rvu7, rvu8) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, prov.description, c.source_id, c.source_type, " & gcODBC.GetDBConvert("c.begin_date_of_service", "char(8)", "YYYYMMDD") & ", c.service_item_id, c.quantity, c.amt, si.rvu1, si.rvu2, si.rvu3, si.rvu4, si.rvu5, si.rvu6, si.rvu7, si.rvu8 "
        cSQLStmt = cSQLStmt & "FROM charges c LEFT OUTER JOIN provider_mstr prov ON c.rendering_id = prov.provider_id LEFT OUTER JOIN service_item_mstr si ON c.service_item_lib_id = si.service_item_lib_id and c.service_item_id = si.service_item_id, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pm.practice_id "
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cRVUTable & " SET rvu1_total = rvu1 * quantity"
        For lIndex = 2 To 8
            cSQLStmt = cSQLStmt & ", rvu" & lIndex & "_total = rvu" & lIndex & " * quantity"
        Next lIndex
        gacTransTS(3).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cRVUTable & " SET source_nbr = enc_nbr FROM patient_encounter pe WHERE " & cRVUTable & ".source_id = pe.enc_id and " & cRVUTable & ".source_type = 'V'"
        gacTransTS(4).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        cSQLStmt = "UPDATE " & cRVUTable & " SET source_nbr = invoice_nbr FROM invoices i WHERE " & cRVUTable & ".source_id = i.invoice_id and " & cRVUTable & ".source_type = 'I'"
        gacTransTS(5).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        gacFilterFields = Nothing
        ReDim gacFilterFields(3)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        With gacFilterFields(1)
            .SQLInfo = " c.begin_date_of_service "
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
            .CaptionInfo = mmDateOfServiceText
            .SQLStatement = 2
            .DateType = DateRangeType.EnteredDateType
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
            .Table = cRVUTable
            .Columns = "practice_id, practice_name, rendering_name, source_nbr, begin_date_of_service, service_item_id, quantity, amt, rvu1, rvu1_total, rvu2, rvu2_total, rvu3, rvu3_total, rvu4, rvu4_total, rvu5, rvu5_total, rvu6, rvu6_total, rvu7, rvu7_total, rvu8, rvu8_total"
            .Where = vbNullString
            .OrderBy = "Order by practice_id, practice_name, rendering_name, begin_date_of_service, source_nbr"
        End With

        gacColumns = Nothing
        ReDim gacColumns(24)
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
            .SQLStatement = "4,5"
            .ColumnAlias = mmRptColAliasSourceNbr
        End With
        With gacColumns(5)
            .ColumnName = mmDateOfServiceText
            .ColumnWidth = 66
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FormattingTypes.DAY_FORMAT
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
            .ColumnAlias = mmRptColAliasBeginDateOfService
        End With
        With gacColumns(6)
            .ColumnName = mmServiceItemIDText
            .ColumnWidth = 60
            .FilterColumn = "service_item_id"
            .ColumnAlias = mmRptColAliasServiceItemId
        End With
        With gacColumns(7)
            .ColumnName = "Qty"
            .ColumnWidth = 40
            .ColumnAlign = 2
            .ColumnType = 3
            .FilterColumn = "quantity"
            .ColumnAlias = mmRptColAliasQuantity
        End With
        With gacColumns(8)
            .ColumnName = mmChargeAmtText
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "amt"
            .ColumnAlias = mmRptColAliasChargeAmt
        End With
        BuildRVU1Col(gacColumns(9), sRVULabels(1))
        BuildRVU1TotalCol(gacColumns(10), sRVULabels(1))
        BuildRVU2Col(gacColumns(11), sRVULabels(2))
        BuildRVU2TotalCol(gacColumns(12), sRVULabels(2))
        BuildRVU3Col(gacColumns(13), sRVULabels(3))
        BuildRVU3TotalCol(gacColumns(14), sRVULabels(3))
        BuildRVU4Col(gacColumns(15), sRVULabels(4))
        BuildRVU4TotalCol(gacColumns(16), sRVULabels(4))
        BuildRVU5Col(gacColumns(17), sRVULabels(5))
        BuildRVU5TotalCol(gacColumns(18), sRVULabels(5))
        BuildRVU6Col(gacColumns(19), sRVULabels(6))
        BuildRVU6TotalCol(gacColumns(20), sRVULabels(6))
        BuildRVU7Col(gacColumns(21), sRVULabels(7))
        BuildRVU7TotalCol(gacColumns(22), sRVULabels(7))
        BuildRVU8Col(gacColumns(23), sRVULabels(8))
        BuildRVU8TotalCol(gacColumns(24), sRVULabels(8))

    End Sub

End Module
