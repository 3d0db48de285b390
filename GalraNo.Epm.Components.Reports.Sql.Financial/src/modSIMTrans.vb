Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modSIMTrans

    ''' <summary>
    ''' The service item summary with extended amount and transactions: the charges of the date range of service
    ''' summed by service item, with their encounters' count, quantity, extended amount and the posted payments and
    ''' adjustments on them. The qualified encounter report (bAmount True, as MMRptQualifiedEncounter calls it) takes
    ''' only the charges of qualified encounters.
    ''' </summary>
    Public Sub NGSetupMonthlySIMAmountTransactions(ByVal bAmount As Boolean)
        Dim cSQLStmt As String
        Dim cSIMTable As String
        Dim cPracTbl As String
        Dim cProvTbl As String

        SetupSIMTables(cSIMTable, cPracTbl, cProvTbl, 3)

        cSQLStmt = gcODBC.CreateTempTableConversion(cSIMTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, service_item_id varchar(30) null, cpt4_code_id varchar(30) null, enc_id uniqueidentifier null, charge_id uniqueidentifier null, quantity numeric(19,2) null, amt numeric(19,2) null, paid_amt numeric(19,2) null, adj_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cSIMTable & " (practice_id, practice_name, service_item_id, cpt4_code_id, enc_id, charge_id, quantity, amt) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, c.service_item_id, c.cpt4_code_id, pe.enc_id, c.charge_id, c.quantity, c.amt "
        cSQLStmt = cSQLStmt & "FROM charges c LEFT OUTER JOIN patient_encounter pe ON c.source_id = pe.enc_id and c.source_type = 'V', practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pm.practice_id "
        If bAmount Then
            cSQLStmt = cSQLStmt & "and pe.fqhc_enc_ind = 'Y' "
        End If
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cSIMTable & " SET paid_amt = (SELECT sum(td.paid_amt) FROM trans_detail td WHERE td.charge_id = " & cSIMTable & ".charge_id and td.post_ind = 'Y'), "
        cSQLStmt = cSQLStmt & "adj_amt = (SELECT sum(td.adj_amt) FROM trans_detail td WHERE td.charge_id = " & cSIMTable & ".charge_id and td.post_ind = 'Y')"
        gacTransTS(3).Sql = cSQLStmt

        SetupSIMFilters(" c.begin_date_of_service ", mmDateOfServiceText, "AND c.practice_id = " & cPracTbl & ".practice_id", "AND c.rendering_id = " & cProvTbl & ".provider_id")

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cSIMTable
            .Columns = "practice_id, practice_name, service_item_id, cpt4_code_id, count(distinct enc_id), sum(quantity), sum(amt), sum(paid_amt), sum(adj_amt)"
            .Where = vbNullString
            .OrderBy = "group by practice_id, practice_name, service_item_id, cpt4_code_id order by practice_id, practice_name, service_item_id, cpt4_code_id"
        End With

        SetupSIMColumns(9)
        With gacColumns(5)
            .ColumnName = "Enc Count"
            .ColumnWidth = 50
            .ColumnAlign = 2
            .ColumnType = 3
            .FilterColumn = "count(distinct enc_id)"
            .ColumnAlias = 25402
        End With
        With gacColumns(6)
            .ColumnName = "Qty"
            .ColumnWidth = 40
            .ColumnAlign = 2
            .ColumnType = 3
            .FilterColumn = "sum(quantity)"
            .ColumnAlias = mmRptColAliasQuantity
        End With
        With gacColumns(7)
            .ColumnName = "Ext Amt"
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "sum(amt)"
            .ColumnAlias = mmRptColAliasChargeAmt
        End With
        SetupSIMAmountColumn(8, mmPaymentText, "sum(paid_amt)", mmRptColAliasPayAmt)
        SetupSIMAmountColumn(9, mmAdjustmentText, "sum(adj_amt)", mmRptColAliasAdjAmt)

    End Sub

    ''' <summary>
    ''' The service item summary with transactions source: the posted payments and adjustments of the post date range
    ''' on the charges of each service item, summed by the transactions' source.
    ''' </summary>
    Public Sub NGSetupMonthlySIMTransactionsSource()
        Dim cSQLStmt As String
        Dim cSIMTable As String
        Dim cPracTbl As String
        Dim cProvTbl As String

        SetupSIMTables(cSIMTable, cPracTbl, cProvTbl, 2)

        cSQLStmt = gcODBC.CreateTempTableConversion(cSIMTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, service_item_id varchar(30) null, cpt4_code_id varchar(30) null, source varchar(40) null, trans_id uniqueidentifier null, paid_amt numeric(19,2) null, adj_amt numeric(19,2) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        cSQLStmt = "INSERT INTO " & cSIMTable & " (practice_id, practice_name, service_item_id, cpt4_code_id, source, trans_id, paid_amt, adj_amt) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, c.service_item_id, c.cpt4_code_id, t.source, t.trans_id, td.paid_amt, td.adj_amt "
        cSQLStmt = cSQLStmt & "FROM charges c, trans_detail td, transactions t, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.charge_id = td.charge_id and td.trans_id = t.trans_id and td.practice_id = t.practice_id and t.post_ind = 'Y' and c.practice_id = pm.practice_id "
        gacTransTS(2).Sql = cSQLStmt

        SetupSIMFilters(" t.post_date ", mmPostDateText, "AND c.practice_id = " & cPracTbl & ".practice_id", "AND c.rendering_id = " & cProvTbl & ".provider_id")

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = cSIMTable
            .Columns = "practice_id, practice_name, service_item_id, cpt4_code_id, source, count(distinct trans_id), sum(paid_amt), sum(adj_amt)"
            .Where = vbNullString
            .OrderBy = "group by practice_id, practice_name, service_item_id, cpt4_code_id, source order by practice_id, practice_name, service_item_id, cpt4_code_id, source"
        End With

        SetupSIMColumns(8)
        With gacColumns(5)
            .ColumnName = mmTranSourceText
            .ColumnWidth = 80
            .FilterColumn = "source"
            .ColumnAlias = mmRptColAliasTransSource
        End With
        With gacColumns(6)
            .ColumnName = "Tran Count"
            .ColumnWidth = 50
            .ColumnAlign = 2
            .ColumnType = 3
            .FilterColumn = "count(distinct trans_id)"
            .ColumnAlias = 25407
        End With
        SetupSIMAmountColumn(7, mmPaymentText, "sum(paid_amt)", mmRptColAliasPayAmt)
        SetupSIMAmountColumn(8, mmAdjustmentText, "sum(adj_amt)", mmRptColAliasAdjAmt)

    End Sub

    ''' <summary>The work, practice and rendering provider tables and the steps of the two service item summaries.</summary>
    Private Sub SetupSIMTables(ByRef cSIMTable As String, ByRef cPracTbl As String, ByRef cProvTbl As String, ByVal iSteps As Short)
        Dim lIndex As Short

        gacTempTbls = Nothing
        ReDim gacTempTbls(3)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cSIMTable = gcReportMisc.GetRptTempTableName("FA")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cProvTbl = gcReportMisc.GetRptTempTableName("RE")

        With gacTempTbls(1)
            .TempTblName = cSIMTable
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

        gacTransTS = Nothing
        ReDim gacTransTS(iSteps)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(iSteps)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex
    End Sub

    ''' <summary>The date range, practice and rendering provider filters of statement 2.</summary>
    Private Sub SetupSIMFilters(ByVal sDateColumn As String, ByVal sDateCaption As String, ByVal sPracticeSQL As String, ByVal sProviderSQL As String)
        Dim lIndex As Short
        Dim sToday As String

        sToday = gcODBC.DBGetDateTime("YYYYMMDD")
        gacFilterFields = Nothing
        ReDim gacFilterFields(3)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        With gacFilterFields(1)
            .SQLInfo = sDateColumn
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
            .CaptionInfo = sDateCaption
            .SQLStatement = 2
            .DateType = DateRangeType.EnteredDateType
        End With
        With gacFilterFields(2)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Practice
            .SQLStatement = 2
            .TempTableSQL = sPracticeSQL
            .IncludeFilter = True
        End With
        With gacFilterFields(3)
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = TempTableTypes.Provider
            .SQLStatement = 2
            .TempTableSQL = sProviderSQL
            .IncludeFilter = True
        End With
    End Sub

    ''' <summary>The columns, the practice and service item first.</summary>
    Private Sub SetupSIMColumns(ByVal iColumns As Short)
        Dim lIndex As Short

        gacColumns = Nothing
        ReDim gacColumns(iColumns)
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
            .ColumnName = mmServiceItemIDText
            .ColumnWidth = 60
            .FilterColumn = "service_item_id"
            .SortOrder = 3
            .ColumnAlias = mmRptColAliasServiceItemId
        End With
        With gacColumns(4)
            .ColumnName = "CPT4"
            .ColumnWidth = 50
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = mmRptColAliasCpt4Id
        End With
    End Sub

    Private Sub SetupSIMAmountColumn(ByVal iColumn As Short, ByVal sName As String, ByVal sFilterColumn As String, ByVal iAlias As Short)
        With gacColumns(iColumn)
            .ColumnName = sName
            .ColumnWidth = 70
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = sFilterColumn
            .ColumnAlias = iAlias
        End With
    End Sub

End Module
