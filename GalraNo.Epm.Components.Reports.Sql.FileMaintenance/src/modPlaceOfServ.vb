' Builds the place-of-service report in three stages that share one library temp table name. It
' registers that temp table in gacTempTbls and adds a library filter to gacFilterFields whose join
' text names the same table. It then sets the select transaction gcTrans and the column array
' gacColumns. Rows come from place_of_service_mstr matched to their library and to the code_tables
' entry of type place_serv, listed by library and then by place-of-service description.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields

Module modPlaceOfServ


#Region "NGSetupPlaceOfService"
    Sub NGSetupPlaceOfService()
        Dim iX As Int16, iCount As Int32, sLBTempTbl As String
        'Set up filters
        gacTempTbls = Nothing
        iCount = 1
        ReDim gacTempTbls(iCount)
        For iX = 1 To UBound(gacTempTbls)
            gacTempTbls(iX) = New TempTables.BelraVo
        Next iX

        ' The name is fetched once and reused in the temp table entry and in the filter's join
        ' text, so both refer to the same table.
        sLBTempTbl = gcReportMisc.GetRptTempTableName("LB") 'Library temp table

        With gacTempTbls(1)
            .TempTblName = sLBTempTbl
            .TempTblType = RptTmpTblType.Library
            .TempTblAll = True
        End With
        gacFilterFields = Nothing
        iCount = 1
        ReDim gacFilterFields(iCount)
        For iX = 1 To UBound(gacFilterFields)
            gacFilterFields(iX) = New FilterFields.MITAREXRptFilterFields
        Next iX
        With gacFilterFields(1)
            .DataType = DataTypes.Library
            .TabType = RptTmpTblType.Library
            .SQLStatement = -1
            ' This is written as an extra AND condition that ties the library alias l to the temp
            ' table, so it depends on the query keeping library_mstr under the alias l.
            .TempTableSQL = "AND l.library_id = " & sLBTempTbl & ".library_id"
            .IncludeFilter = True
        End With
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The tables are listed with commas and joined through Where, which works as inner
            ' joins. A place of service with no matching library, or with no place_serv row in
            ' code_tables, is left out.
            .Table = "place_of_service_mstr p, library_mstr l, code_tables ct "
            .Columns = "l.description, ct.description, p.place_of_service, p.place_of_service_override, p.pos_electronic_override, p.delete_ind, l.library_id "

            .Where = "where p.library_id = l.library_id and p.place_of_service = ct.code and ct.code_type = 'place_serv'"
            .OrderBy = "order by l.description, ct.description"
        End With
        gacColumns = Nothing
        iCount = 7
        ReDim gacColumns(iCount)
        For iX = 1 To UBound(gacColumns)
            gacColumns(iX) = New Columns.MITAREXReportColumns
            gacColumns(iX).FilterType = FilterTypes.Text
        Next iX

        With gacColumns(1)
            .ColumnName = "Library Name"
            .ColumnWidth = 106
            .FilterColumn = "l.description"
            .ColumnAlias = 1347
            ' SortOrder 1 here and SortOrder 2 on the next entry follow the OrderBy on
            ' l.description and then ct.description.
            .SortOrder = 1
            .SkipLine = True
        End With
        With gacColumns(2)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 80
            .FilterColumn = "ct.description"
            .ColumnAlias = 702
            .SortOrder = 2
        End With
        With gacColumns(3)
            .ColumnName = "Code"
            .ColumnWidth = 36
            .FilterColumn = "p.place_of_service"
            .ColumnAlias = 1495
        End With
        With gacColumns(4)
            .ColumnName = "Paper Ovrd"
            .ColumnWidth = 76
            .FilterColumn = "p.place_of_service_override"
            .ColumnAlias = 1494
        End With
        With gacColumns(5)
            .ColumnName = "Elec Ovrd"
            .ColumnWidth = 76
            .FilterColumn = "p.pos_electronic_override"
            .ColumnAlias = 1493
        End With
        With gacColumns(6)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = ColumnAligns.None
            .FilterColumn = "p.delete_ind"
            .FormatCol = FormatTypes.HiddenX
            .ColumnAlias = 492
        End With
        With gacColumns(7)
            .ColumnName = "Library ID"
            .ColumnWidth = -1
            .FilterColumn = "l.library_id"
            .DrillColumn = True
            .ColumnAlias = 1322
        End With
    End Sub
#End Region

End Module
