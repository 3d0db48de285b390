' Prepares the module-level globals that drive a pricing region report: a temp table definition,
' seven SQL steps that build and fill it, a final select over it, and the column layout.
' gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns are all cleared and rebuilt
' here, so anything a previous report left in them is discarded. Step 1 creates the table and step
' 2 copies rows from pricing_region_mstr. Steps 3 to 7 are UPDATEs that fill the empty columns
' from library, location cross-reference, user and location tables. Step 6 reads location_id,
' which only step 4 fills, so the step order has to be kept.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns

Module modPricingRegion
    Public Sub NGSetupPricingRegion()

        Dim lsTempTblName, lsSQL As String
        Dim liPos, li As Short

        lsSQL = String.Empty
        gacTempTbls = Nothing
        ' ReDim(1) gives indexes 0 and 1, and the loop starts at 1, so only slot 1 is created and
        ' slot 0 stays Nothing; the transaction and column arrays below follow the same 1-based
        ' pattern.
        ReDim gacTempTbls(1)
        For li = 1 To UBound(gacTempTbls)
            gacTempTbls(li) = New BelraVo
        Next

        '    'Create the temp table name
        lsTempTblName = gcReportMisc.GetRptTempTableName("PR")

        '    'Setup the temp table array Pricing Matrix
        With gacTempTbls(1)
            .TempTblName = lsTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With
        '    'Start setting the transaction data

        gacTransTS = Nothing
        ReDim gacTransTS(7)
        gayFilterSQLType = Nothing
        ' Both arrays get bounds 0 to 7, and slots 1 to 7 line up one to one with the seven SQL
        ' steps set below.
        ReDim gayFilterSQLType(7)
        For liPos = 1 To UBound(gacTransTS)
            gacTransTS(liPos) = New MITAREXTransTSType
            ' Every step gets filter SQL type 1; there is no per-step variation.
            gayFilterSQLType(liPos) = 1
        Next

        '    'Create the temp table
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(lsTempTblName, Nothing) & " ("
        ' Only the identity, description, library, delete and audit columns are set by the INSERT;
        ' lib_description, location fields and the two name columns start null until their UPDATE
        ' step runs.
        lsSQL &= "pricing_region_id  uniqueidentifier "
        lsSQL &= ",description  varchar(50) "
        lsSQL &= ",library_id uniqueidentifier "
        lsSQL &= ",lib_description  varchar(50) "
        lsSQL &= ", location_id  uniqueidentifier "
        lsSQL &= ", location_name varchar(40) "
        ' Effective and expiry dates are held as 8-character text, not dates, and keep that form
        ' in the final select.
        lsSQL &= ",eff_date varchar(8) "
        lsSQL &= ", exp_date varchar(8) "
        lsSQL &= ", delete_ind char(1) "
        lsSQL &= ", create_timestamp datetime "
        lsSQL &= ", created_by  int "
        lsSQL &= ", creator_name  varchar(40) "
        lsSQL &= ", modify_timestamp datetime "
        lsSQL &= ", modified_by  int "
        lsSQL &= ", modify_name  varchar(40) "
        lsSQL &= ")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = lsSQL

        ' There is no WHERE clause, so every pricing region row is copied, including ones whose
        ' delete_ind is set.
        lsSQL = "INSERT into " & lsTempTblName & "(pricing_region_id,description,library_id, delete_ind, "
        lsSQL &= "create_timestamp, created_by, modify_timestamp, modified_by) "
        lsSQL &= "SELECT pricing_region_id,description,library_id, delete_ind, "
        lsSQL &= " create_timestamp, created_by, modify_timestamp, modified_by "
        lsSQL &= "FROM pricing_region_mstr"

        gacTransTS(2).Sql = lsSQL

        'Update the library descriptions
        lsSQL = "UPDATE " & lsTempTblName & " "
        lsSQL &= "SET lib_description = lm.description "
        lsSQL &= "FROM library_mstr lm "
        lsSQL &= "WHERE " & lsTempTblName & ".library_id = lm.library_id"
        ' Each UPDATE is written in UPDATE ... FROM join form and then passed through
        ' OracleUpdateStatementConversion with "~" before being stored in its step slot.
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(3).Sql = lsSQL

        'Update the location xrefs
        lsSQL = "UPDATE " & lsTempTblName & " "
        ' Regions with no matching cross-reference row keep null location_id and dates, and then
        ' also get no location name in step 6.
        lsSQL &= "SET eff_date = plx.eff_date,exp_date=plx.exp_date,location_id=plx.location_id "
        lsSQL &= "FROM pricing_region_loc_xref plx "
        lsSQL &= "WHERE " & lsTempTblName & ".pricing_region_id = plx.pricing_region_id"
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(4).Sql = lsSQL

        ''    'Update the create name (last_name, first_name mi)
        lsSQL = "UPDATE " & lsTempTblName & " SET creator_name = isnull(last_name,'') "
        ' Builds "last, first mi" with the database's concat operator; isnull turns missing parts
        ' into empty text, so last "L", first "F", mi null gives "L, F " with a trailing space.
        lsSQL &= MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') "
        lsSQL &= MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
        lsSQL &= "WHERE " & lsTempTblName & ".created_by = user_id"
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(5).Sql = lsSQL

        ' Must run after step 4, because location_id is null until the cross-reference update has
        ' filled it.
        lsSQL = "UPDATE " & lsTempTblName & " SET location_name = lc.location_name  FROM location_mstr lc "
        lsSQL &= " WHERE " & lsTempTblName & ".location_id = lc.location_id"
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(6).Sql = lsSQL

        '    'Update the modify name (last_name, first_name mi)
        lsSQL = "UPDATE " & lsTempTblName & " SET modify_name = isnull(last_name,'') "
        lsSQL &= MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') "
        lsSQL &= MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
        lsSQL &= "WHERE " & lsTempTblName & ".modified_by = user_id"
        lsSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(lsSQL, "~")

        gacTransTS(7).Sql = lsSQL

        '    'Start setting up the final select transaction
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()

            ' The final select reads only from the temp table, so every value it returns has to be
            ' filled in by steps 2 to 7.
            .Trans = "select"
            .Table = lsTempTblName


            'Pricing Matrix (group)
            .Columns = " description,lib_description,library_id,pricing_region_id,location_id,location_name,eff_date,exp_date,"
            .Columns &= "creator_name,create_timestamp,modify_name, modify_timestamp,delete_ind "

            ' The sort on lib_description then description matches the Lib Name column being the
            ' one with SortOrder 1.
            .OrderBy = "order by lib_description,description"

        End With


        '    'Set up the array that stores the data 
        gacColumns = Nothing
        ' Thirteen slots, 1 to 13, match the thirteen With blocks below one for one; each starts
        ' with FilterType 6 unless its block overrides it.
        ReDim gacColumns(13)
        For liPos = 1 To UBound(gacColumns)
            gacColumns(liPos) = New MITAREXReportColumns
            gacColumns(liPos).FilterType = 6
        Next

        'Write all data to the array
        liPos = 1

        With gacColumns(liPos)

            .ColumnName = "Pricing Region Desc" 'Pricing Region Desc
            .ColumnWidth = 106
            .FilterColumn = "description"
            .ColumnAlias = 2642
            .FilterType = 1
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Lib Name" 'Lib NAME
            .ColumnWidth = 106
            .FilterColumn = "lib_description"
            .ColumnAlias = 2776
            .FilterType = 1
            .SortOrder = 1
            ' SQLStatement holds the number of the step that fills this column: "3" fills
            ' lib_description, and likewise "4", "5", "6" and "7" below.
            .SQLStatement = "3"
            .SkipLine = True
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Library ID"
            ' Width -1 is given to exactly the three uniqueidentifier columns: library, pricing
            ' region and location ID.
            .ColumnWidth = -1
            .FilterColumn = "library_id"
            .ColumnAlias = 1322
        End With


        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Pricing Region ID"
            .ColumnWidth = -1
            .FilterColumn = "pricing_region_id"
            ' The pricing region ID is the only column flagged as a drill column.
            .DrillColumn = True
            .ColumnAlias = 2775
        End With


        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Loc ID" 'Lc ID
            .ColumnWidth = -1
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .SQLStatement = "4"
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Loc Name" 'Loc Name
            .FilterColumn = "location_name"
            .ColumnAlias = 73
            .ColumnWidth = 106
            .SQLStatement = "6"
        End With


        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Eff Dt" 'Eff Dt
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            ' Format 13 with filter type 9 is used for the two 8-character date text columns,
            ' while the datetime audit columns use format 39 with the same filter type.
            .FormatCol = 13
            .FilterType = 9
            .ColumnAlias = 1308
        End With

        liPos += 1

        With gacColumns(liPos)
            .ColumnName = "Exp Dt" 'Exp Dt
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = 13
            .FilterType = 9
            .ColumnAlias = 1309
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = 65
            .SQLStatement = "5"
        End With

        liPos += 1
        With gacColumns(liPos)

            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 64
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_name"
            .ColumnAlias = 67
            .SQLStatement = "7"
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 66
        End With

        liPos += 1
        With gacColumns(liPos)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            ' delete_ind gets its own format 45 and alignment 1, unlike every other column.
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        ' After this increment liPos is 14, one past the last slot, and nothing reads it
        ' afterwards.
        liPos += 1

    End Sub

End Module
