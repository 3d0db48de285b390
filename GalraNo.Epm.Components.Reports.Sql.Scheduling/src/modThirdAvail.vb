Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components

Module modThirdAvail
    ''' <summary>
    ''' Fills the module globals gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns
    ''' for this report, replacing whatever an earlier call left in them.
    ''' </summary>
    Public Sub NGSetupThirdAvailableAppt()
        
        'At this point there is not anything secure about the 3rd Available Appt.
        'If you plan on making it secure you'll have to add more temp tables.
        'EX: Like in Available Apts: Events, Resource(R1), and Resource(R2).
        'If you add temp tables then you'll have to add num temp tables and increase
        'the size of the array gcTempTblStruct.
        '******************************************************************************************
        gacTempTbls = Nothing
        ' Bounds are 0 to 8, but the loop starts at 1, so index 0 is never used and slots 1 to 8
        ' hold the eight tables named below. Adding a table means raising the 9.
        ReDim gacTempTbls(9 - 1)
        Dim iLoop As Short
        Dim siCount As Short
        For iLoop = 1 To UBound(gacTempTbls)
            gacTempTbls(iLoop) = New Epm.Components.Reports.TempTables.BelraVo
        Next iLoop


        '*****************************************************************************************
        'These are the temp table names
        '*****************************************************************************************
        Dim sRSName As String
        Dim sEVName As String
        Dim sFAName As String
        Dim sFSName As String
        Dim sPRName As String
        Dim sLOName As String
        Dim sL1Name As String
        Dim sL2Name As String

        ' Each name is used inside the SQL text further down, so the create, insert and update
        ' statements for a table must all use the same variable.
        sRSName = gcReportMisc.GetRptTempTableName("RS")
        sEVName = gcReportMisc.GetRptTempTableName("EV")
        sFAName = gcReportMisc.GetRptTempTableName("FA")
        sFSName = gcReportMisc.GetRptTempTableName("FS")
        sPRName = gcReportMisc.GetRptTempTableName("PR")
        sLOName = gcReportMisc.GetRptTempTableName("LO")
        sL1Name = gcReportMisc.GetRptTempTableName("L1")
        sL2Name = gcReportMisc.GetRptTempTableName("L2")


        '******************************************************************************************
        'These are more information on the temp tables
        '******************************************************************************************
        With gacTempTbls(1)
            .TempTblName = sFAName                                  'Table Name
            ' Both FA and FS are typed FINAL_TABLE.
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.FINAL_TABLE
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sRSName                                  'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.RES_AVAIL_TABLE
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = sEVName                                  'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.EVENTS_TABLE
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sLOName                                  'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.LOCATION_TABLE
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = sPRName                                  'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.PROVIDERS_TABLE
            .TempTblAll = False                                     'NGA 060601
        End With

        With gacTempTbls(6)
            .TempTblName = sL1Name                                 'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.LIST1_TABLE
            .TempTblAll = True
        End With

        With gacTempTbls(7)
            .TempTblName = sL2Name                                 'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.LIST2_TABLE
            .TempTblAll = True
        End With

        With gacTempTbls(8)
            .TempTblName = sFSName                                 'Table Name
            .TempTblType = Epm.Components.Reports.TempTables.BelraVo.TempTblTypeENUM.FINAL_TABLE
            .TempTblAll = True
        End With

        '******************************************************************************************
        'Now define the structure for the sql statements to be sent to the server
        '******************************************************************************************
        gacTransTS = Nothing
        ' Slots 1 to 10 hold the statements and index 0 is unused. The order is required: FS is
        ' created before it is filled, FA is created before rows are copied into it, and statement
        ' 6 sets the subgroup ids that statements 9 and 10 join on.
        ReDim gacTransTS(11 - 1)
        ReDim gayFilterSQLType(11 - 1)

        ' Every statement defaults to FILTER. Slot 2 is switched afterwards, so that assignment
        ' must stay after this loop.
        For siCount = 1 To UBound(gacTransTS)
            gacTransTS(siCount) = New epm.components.odbc.MITAREXTransTSType
            gayFilterSQLType(siCount) = epm.components.odbc.MITAREXTransTSType.SQLTypeENUM.FILTER
        Next siCount
        'NGA 33 - changed to extended stored procedure to handle unicode characters in parameters
        gayFilterSQLType(2) = epm.components.odbc.MITAREXTransTSType.SQLTypeENUM.EXTENDED_STORED_PROC

        Dim sTemp As String
        ' FS allows nulls in the id columns, but FA does not.
        sTemp = MITAREXSchedRptsGlobal.gcODBC.CreateTempTableConversion(sFSName, Nothing) & " (appt_date char(8) not null, resource_id uniqueidentifier, location_id uniqueidentifier, event_id uniqueidentifier)"
        gacTransTS(1).Sql = sTemp

        sTemp = "insert into " & sFSName & "(appt_date, resource_id, location_id, event_id) "
        ' This holds only the target and the column list. Whatever supplies the rows must give
        ' values in the order appt_date, resource_id, location_id, event_id.
        gacTransTS(2).Sql = sTemp

        'NGA 46 - changed to avail_days from gen_number_1
        sTemp = (MITAREXSchedRptsGlobal.gcODBC.CreateTempTableConversion(sFAName, Nothing)) & " (appt_date char(8) not null, resource_id uniqueidentifier not null, location_id uniqueidentifier not null, location_subgrouping1_id uniqueidentifier, location_subgrouping2_id uniqueidentifier, " & "event_id uniqueidentifier not null, event varchar(30) null, resource_desc varchar(30) null, location_name varchar(40) null, avail_days integer, location_subgrouping1_desc varchar(100) null, location_subgrouping2_desc varchar(100) null)"
        ' resource_id, location_id and event_id are not null here. The descriptive columns start
        ' null and are filled by statements 5 to 10.
        gacTransTS(3).Sql = sTemp

        sTemp = "insert into " & sFAName & " (appt_date, resource_id, location_id, event_id) "
        ' This is the only statement that adds rows to FA. A row in FS with a null resource,
        ' location or event id makes this copy fail.
        sTemp = sTemp & " SELECT appt_date, resource_id, location_id, event_id from " & sFSName & ""
        gacTransTS(4).Sql = sTemp

        sTemp = "UPDATE " & sFAName & " "                                                                       'Insert resource description
        ' The join leaves resource_desc null on any row whose resource_id has no match in
        ' resources. The same holds for the location, event and subgroup updates below.
        sTemp = sTemp & "SET resource_desc = r.description "
        sTemp = sTemp & "FROM resources r " & "WHERE " & sFAName & ".resource_id = r.resource_id"
        gacTransTS(5).Sql = sTemp

        sTemp = "UPDATE " & sFAName & " " & "SET " & sFAName & ".location_name = l.location_name, "    'Location Name
        sTemp = sTemp & sFAName & ".location_subgrouping1_id = l.location_subgrouping1_id, "           'NGA 49 - changed from location_group3_id
        sTemp = sTemp & sFAName & ".location_subgrouping2_id = l.location_subgrouping2_id "             'NGA 49
        sTemp = sTemp & "FROM location_mstr l "
        sTemp = sTemp & "WHERE " & sFAName & ".location_id = l.location_id"
        ' This must run before statements 9 and 10, because the subgroup ids written here are
        ' their join keys.
        gacTransTS(6).Sql = sTemp

        sTemp = "UPDATE " & sFAName & " " & "SET " & sFAName & ".event = e.event "                      'Event description
        sTemp = sTemp & "FROM events e "
        sTemp = sTemp & "WHERE " & sFAName & ".event_id = e.event_id"
        gacTransTS(7).Sql = sTemp

        'NGA 46 - changed to avail_days from gen_number_1
        sTemp = "UPDATE " & sFAName & " " & "SET " & sFAName & ".avail_days = datediff(dd,getdate(), appt_date) "   'Avail Days
        ' For example, an appt_date 10 days after the server's current date gives avail_days = 10,
        ' and a past date gives a negative number.
        gacTransTS(8).Sql = sTemp


        sTemp = "UPDATE " & sFAName & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "             'Loc subgroup1 name  'NGA 49
        sTemp = sTemp & "FROM mstr_lists ml "
        ' Only master list items of type location_subgrouping match. A subgroup id with no such
        ' item keeps a null description.
        sTemp = sTemp & "WHERE " & sFAName & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "                        'NGA 42, NGA 49
        sTemp = MITAREXSchedRptsGlobal.gcODBC.OracleUpdateStatementConversion(sTemp, "~")    'NGA 96
        gacTransTS(9).Sql = sTemp

        sTemp = "UPDATE " & sFAName & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "             'Loc subgroup2 name  'NGA 49
        sTemp = sTemp & "FROM mstr_lists ml "
        sTemp = sTemp & "WHERE " & sFAName & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"                        'NGA 42, NGA 49
        sTemp = MITAREXSchedRptsGlobal.gcODBC.OracleUpdateStatementConversion(sTemp, "~")    'NGA 96
        gacTransTS(10).Sql = sTemp

        'Get data from FA table
        gcTrans = New epm.components.odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sFAName & " fin "
            .Columns = "resource_desc, location_subgrouping1_desc, location_subgrouping2_desc, location_name, event, appt_date, avail_days, location_id "     'NGA 48, 49, 51
            .Where = Nothing
            ' The first three sort keys agree with the SortOrder values 1 (Loc Name), 2 (Res Name)
            ' and 3 (Event) on the columns below.
            .OrderBy = "ORDER BY location_name, resource_desc, event, appt_date"
        End With

        '******************************************************************************************
        'Define which columns will be displayed on the report.  Not all the columns in the table
        'will be displayed nor will they be displayed all in the same order.
        '******************************************************************************************
        gacColumns = Nothing
        ' Slots 1 to 8 hold the eight columns set up below and index 0 is unused. Adding a column
        ' means raising the 9.
        ReDim gacColumns(9 - 1)

        For siCount = 1 To UBound(gacColumns)
            gacColumns(siCount) = New Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column defaults to a list filter. The 3rd Avail column overrides this with a
            ' numeric filter.
            gacColumns(siCount).FilterType = Epm.Components.Reports.Columns.MITAREXReportColumns.ENUMFilterType.LIST_TYPE       'NGA 11 added
        Next siCount

        siCount = 1
        With gacColumns(siCount)                                                                    'Res Name column
            .ColumnName = "Res Name"
            .ColumnWidth = 80
            .ColumnGroupBy = True                                                                   'All locations
            ' Each FilterColumn must name a column of the FA table.
            .FilterColumn = "resource_desc"
            .SortOrder = 2
            .ColumnAlias = 28 + 417                                                                 'Res Desc  'NGA 49
        End With

        siCount = siCount + 1
        With gacColumns(siCount)                                                                ' Loc Subgroup1 column      'NGA 49
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnAlias = 75 'Subgroup1
        End With
        'NGA 49 start new code
        siCount = siCount + 1
        With gacColumns(siCount)                                                                ' Loc Subgroup2 column      'NGA 49
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnAlias = 76 'Subgroup2
        End With
        'NGA 49 end new code

        siCount = siCount + 1
        With gacColumns(siCount)                                                                ' Loc Name column 'NGA 49
            .ColumnName = "Loc Name"
            .ColumnWidth = 80
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 1
            .ColumnType = epm.components.reports.columns.MITAREXReportColumns.NGEnumColumnType.OPTIONAL
            .ColumnAlias = 73 'Loc Name
        End With

        siCount = siCount + 1
        With gacColumns(siCount)                                                                ' Event column  'NGA 3 - changed descriptions for event and location group columns
            .ColumnName = "Event"
            .ColumnWidth = 80
            .FilterColumn = "event"
            .SortOrder = 3
            .ColumnAlias = 28 + 424                                                             'Event
        End With

        siCount = siCount + 1
        With gacColumns(siCount)                                                                ' Appt Date column
            .ColumnName = "Appt Dt"
            .ColumnWidth = 0
            .FilterColumn = "appt_date"
            .FormatCol = 13
            .ColumnAlias = 28 + 418                                                             'Appt date
        End With

        siCount = siCount + 1

        With gacColumns(siCount)                                                                ' 3rd avail days     'NGA 46 changed to avail_days
            .ColumnName = "3rd Avail"                                                           'change 1st avail to avail days
            .ColumnWidth = 58                                                                   'NGA 22
            .FilterColumn = "avail_days"                                                        'NGA 46
            .ColumnAlias = 28 + 2461                                                            '#3rd Avail  'NGA 46
            ' A numeric filter fits avail_days, which is an integer in FA.
            .FilterType = epm.components.reports.columns.MITAREXReportColumns.ENUMFilterType.NUMERIC_TYPE
            .ColumnAlign = epm.components.reports.columns.MITAREXReportColumns.NGAlignType.LEFT_JUSTIFY      'NGA 22
        End With

        siCount = siCount + 1
        With gacColumns(siCount)                                                                ' Hidden LocationID column
            .ColumnName = "LocationID (Hidden)"
            ' Combined with the HIDDEN type, this keeps location_id in every row without showing
            ' it on the report.
            .ColumnWidth = -1
            .ColumnType = Epm.Components.Reports.Columns.MITAREXReportColumns.NGEnumColumnType.HIDDEN
            .FilterColumn = "location_id"
            .ColumnAlias = 1355     'NGA 022 text change
            .FilterType = epm.components.reports.columns.MITAREXReportColumns.ENUMFilterType.LIST_TYPE
        End With

        siCount = siCount + 1
    End Sub
End Module
