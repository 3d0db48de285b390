Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modCharges

    ''' <summary>
    ''' The charges listing: each charge of the practices, locations and rendering providers picked, in its date
    ''' range, with its encounter's or invoice's number, its patient and its service item. A reportType of
    ''' "mydailycharges" (any case) lists the charges that the signed-on user entered, by their create date, from
    ''' today.
    ''' </summary>
    Public Sub NGSetupCharges(ByVal reportType As String)
        Dim cSQLStmt As String
        Dim lIndex As Short
        Dim cChgTable As String
        Dim cPracTbl As String
        Dim cLocTbl As String
        Dim cProvTbl As String
        Dim bDaily As Boolean
        Dim sToday As String

        bDaily = (LCase(reportType) = "mydailycharges")
        sToday = gcODBC.DBGetDateTime("YYYYMMDD")

        gacTempTbls = Nothing
        ReDim gacTempTbls(4)
        For lIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(lIndex) = New BelraVo
        Next lIndex

        cChgTable = gcReportMisc.GetRptTempTableName("FA")
        cPracTbl = gcReportMisc.GetRptTempTableName("PR")
        cLocTbl = gcReportMisc.GetRptTempTableName("LO")
        cProvTbl = gcReportMisc.GetRptTempTableName("RE")

        With gacTempTbls(1)
            .TempTblName = cChgTable
            .TempTblType = TempTableTypes.FinancialSQL
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = cPracTbl
            .TempTblType = TempTableTypes.Practice
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = cLocTbl
            .TempTblType = TempTableTypes.Location
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = cProvTbl
            .TempTblType = TempTableTypes.Provider
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(4)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(4)
        For lIndex = 1 To UBound(gacTransTS)
            gacTransTS(lIndex) = New MITAREXTransTSType
            gayFilterSQLType(lIndex) = FilterSQLType.AND_TYPE
        Next lIndex

        cSQLStmt = gcODBC.CreateTempTableConversion(cChgTable, Nothing) & " (practice_id char(4) not null, practice_name varchar(40) null, location_name varchar(40) null, rendering_name varchar(75) null, source_id uniqueidentifier null, source_type char(1) null, source_nbr integer null, person_nbr char(12) null, patient_name varchar(100) null, begin_date_of_service char(8) null, service_item_id varchar(30) null, cpt4_code_id varchar(30) null, quantity numeric(19,2) null, amt numeric(19,2) null, charge_id uniqueidentifier null)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = cSQLStmt

        ' The filters of statement 2 narrow the charges by their date, practice, location and rendering provider.
        cSQLStmt = "INSERT INTO " & cChgTable & " (practice_id, practice_name, location_name, rendering_name, source_id, source_type, person_nbr, patient_name, begin_date_of_service, service_item_id, cpt4_code_id, quantity, amt, charge_id) "
        cSQLStmt = cSQLStmt & "SELECT c.practice_id, pm.practice_name, lm.location_name, prov.description, c.source_id, c.source_type, p.person_nbr, p.last_name + ', ' + p.first_name, " & gcODBC.GetDBConvert("c.begin_date_of_service", "char(8)", "YYYYMMDD") & ", c.service_item_id, c.cpt4_code_id, c.quantity, c.amt, c.charge_id "
        cSQLStmt = cSQLStmt & "FROM charges c LEFT OUTER JOIN location_mstr lm ON c.location_id = lm.location_id LEFT OUTER JOIN provider_mstr prov ON c.rendering_id = prov.provider_id LEFT OUTER JOIN person p ON c.person_id = p.person_id, practice pm "
        cSQLStmt = cSQLStmt & "WHERE c.practice_id = pm.practice_id "
        If bDaily Then
            cSQLStmt = cSQLStmt & "and c.created_by = " & CStr(CInt(Val(gcMisc.User))) & " "
        End If
        gacTransTS(2).Sql = cSQLStmt

        cSQLStmt = "UPDATE " & cChgTable & " SET source_nbr = enc_nbr FROM patient_encounter pe WHERE " & cChgTable & ".source_id = pe.enc_id and " & cChgTable & ".source_type = 'V'"
        gacTransTS(3).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        cSQLStmt = "UPDATE " & cChgTable & " SET source_nbr = invoice_nbr FROM invoices i WHERE " & cChgTable & ".source_id = i.invoice_id and " & cChgTable & ".source_type = 'I'"
        gacTransTS(4).Sql = gcODBC.OracleUpdateStatementConversion(cSQLStmt, "~")

        gacFilterFields = Nothing
        ReDim gacFilterFields(4)
        For lIndex = 1 To UBound(gacFilterFields)
            gacFilterFields(lIndex) = New MITAREXRptFilterFields
        Next lIndex

        With gacFilterFields(1)
            .DataType = TypeCodes.dtDATETYPE
            .FormatString = "YYYYMMDD"
            If bDaily Then
                .SQLInfo = " c.create_timestamp "
                .DefaultData = "'" & sToday & "' and '" & sToday & "'"
                .CaptionInfo = mmCreateDtText
            Else
                .SQLInfo = " c.begin_date_of_service "
                .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
                .CaptionInfo = mmDateOfServiceText
            End If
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
            .TabType = TempTableTypes.Location
            .SQLStatement = 2
            .TempTableSQL = "AND c.location_id = " & cLocTbl & ".location_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(4)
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
            .Table = cChgTable
            ' The select list is in the order of columns 1 to 14; the literal 1 is the Report Type column's.
            .Columns = "practice_id, practice_name, location_name, rendering_name, source_nbr, person_nbr, patient_name, begin_date_of_service, service_item_id, cpt4_code_id, quantity, amt, source_id, 1"
            .Where = vbNullString
            .OrderBy = "Order by practice_id, practice_name, location_name, rendering_name, source_nbr"
        End With

        gacColumns = Nothing
        ReDim gacColumns(14)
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
            .ColumnName = mmLocationNameText
            .ColumnWidth = 106
            .FilterColumn = "location_name"
            .SortOrder = 3
            .ColumnAlias = mmRptColAliasLocName
        End With
        With gacColumns(4)
            .ColumnName = mmRenderingNameText
            .ColumnWidth = 106
            .FilterColumn = "rendering_name"
            .SortOrder = 4
            .ColumnAlias = mmRptColAliasChgRendering
        End With
        With gacColumns(5)
            .ColumnName = mmChargeSourceIDText
            .ColumnWidth = 50
            .ColumnAlign = 2
            .FilterColumn = "source_nbr"
            .SortOrder = 5
            .SQLStatement = "3,4"
            .ColumnAlias = mmRptColAliasSourceNbr
        End With
        With gacColumns(6)
            .ColumnName = mmPatientNbrText
            .ColumnWidth = 60
            .FilterColumn = "person_nbr"
            .ColumnAlias = 574
        End With
        With gacColumns(7)
            .ColumnName = mmPatientNameText
            .ColumnWidth = 120
            .FilterColumn = "patient_name"
            .ColumnAlias = mmRptColAliasName
        End With
        With gacColumns(8)
            .ColumnName = mmDateOfServiceText
            .ColumnWidth = 66
            .FilterColumn = "begin_date_of_service"
            .FormatCol = FormattingTypes.DAY_FORMAT
            .FilterType = CriteriaFilterType.LEFT_DATE_LINK
            .ColumnAlias = mmRptColAliasBeginDateOfService
        End With
        With gacColumns(9)
            .ColumnName = mmServiceItemIDText
            .ColumnWidth = 60
            .FilterColumn = "service_item_id"
            .ColumnAlias = mmRptColAliasServiceItemId
        End With
        With gacColumns(10)
            .ColumnName = "CPT4"
            .ColumnWidth = 50
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = mmRptColAliasCpt4Id
        End With
        With gacColumns(11)
            .ColumnName = "Qty"
            .ColumnWidth = 40
            .ColumnAlign = 2
            .ColumnType = 3
            .FilterColumn = "quantity"
            .ColumnAlias = mmRptColAliasQuantity
        End With
        With gacColumns(12)
            .ColumnName = mmChargeAmtText
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterType = 5
            .FilterColumn = "amt"
            .ColumnAlias = mmRptColAliasChargeAmt
        End With
        With gacColumns(13)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "source_id"
            .ColumnAlias = mmRptColAliasChargeIDHid
        End With
        With gacColumns(14)
            .ColumnName = "Report Type"
            .ColumnWidth = -1
            .ColumnType = 20
            .FilterColumn = "1"
            .ColumnAlias = 444
        End With

    End Sub

End Module
