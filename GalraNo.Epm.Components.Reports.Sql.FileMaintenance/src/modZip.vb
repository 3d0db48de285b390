''' <summary>
''' Builds the definition of a zip code report in the shared report globals, replacing whatever an
''' earlier setup left there. Four statements run in order: create the temp table and copy the
''' zip_mstr rows with zip copied twice. Then two updates look up country and county names in
''' mstr_lists. gcTrans selects from the temp table ordered by city, and five report columns are
''' defined.
''' </summary>
Module modZip
    Sub NGSetupZip()

        gacTempTbls = Nothing
        ReDim gacTempTbls(1)

        Dim liIdx As Short
        For liIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(liIdx) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' The same temp table name is used by every statement and by the final select.
        Dim lsTempTblName As String = gcReportMisc.GetRptTempTableName("FA")
        With gacTempTbls(1)
            .TempTblName = lsTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ReDim gacTransTS(4)

        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(4)

        For liIdx = 1 To UBound(gacTransTS)
            gacTransTS(liIdx) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(liIdx) = 1
        Next

        ' Declared without a type, lsSql is an Object, which is why each store into gacTransTS
        ' goes through CStr.
        Dim lsSql

        lsSql = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lsTempTblName, Nothing) & " (delete_ind char(1), city varchar(35), "
        lsSql = lsSql & "state varchar(3), zip varchar(9), zip2 varchar(9), country_id uniqueidentifier, "
        lsSql = lsSql & "county_id uniqueidentifier, country_name varchar(100), county_name varchar(30))" & _
            MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).sql = CStr(lsSql)

        lsSql = "INSERT into " & lsTempTblName & "(delete_ind, city, state, zip, zip2, country_id, county_id) "
        ' zip is selected twice, so zip2 holds the same value. zip2 backs column 5, while zip
        ' feeds the combined column 2.
        lsSql = lsSql & "SELECT delete_ind, city, state, zip, zip, country_id, county_id FROM zip_mstr"

        gacTransTS(2).sql = CStr(lsSql)

        lsSql = "UPDATE " & lsTempTblName & " "
        ' This uses a correlated subquery rather than UPDATE ... FROM and is not passed through
        ' OracleUpdateStatementConversion. A row with no match gets null, and more than one
        ' matching item for an id would make the statement fail.
        lsSql = lsSql & "SET country_name = (select mstr_list_item_desc from mstr_lists "
        lsSql = lsSql & "where country_id = mstr_list_item_id and mstr_list_type = 'country')"

        gacTransTS(3).sql = CStr(lsSql)

        lsSql = "UPDATE " & lsTempTblName & " "
        lsSql = lsSql & "SET county_name = (select mstr_list_item_desc from mstr_lists "
        lsSql = lsSql & "where county_id = mstr_list_item_id and mstr_list_type = 'county')"

        gacTransTS(4).sql = CStr(lsSql)

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType

        With gcTrans
            .Init()
            .trans = "select"
            .Table = lsTempTblName
            ' country_id is selected because column 2 filters on it.
            .Columns = "delete_ind, city, state, zip, zip2, country_id, country_name, county_name"
            .OrderBy = "order by city"
        End With

        gacColumns = Nothing
        ReDim gacColumns(5)

        For liIdx = 1 To UBound(gacColumns)
            gacColumns(liIdx) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(liIdx).FilterType = 6
        Next liIdx

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' This one column covers four fields: city, state, zip and country_id.
            .FilterColumn = "city, state, zip, country_id"
            .FormatCol = 21
            .ColumnAlias = 11
            .SortOrder = 1
        End With

        With gacColumns(3)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_name"
            .ColumnAlias = 16
            ' SQLStatement 3 and 4 match the gacTransTS slots that fill country_name and
            ' county_name.
            .SQLStatement = "3"
        End With

        With gacColumns(4)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "county_name"
            .ColumnAlias = 15
            .SQLStatement = "4"
        End With

        With gacColumns(5)
            .ColumnName = "Zip"
            .ColumnWidth = -1
            .FilterColumn = "zip2"
            .DrillColumn = True
            .ColumnAlias = 1574
        End With

    End Sub

End Module
