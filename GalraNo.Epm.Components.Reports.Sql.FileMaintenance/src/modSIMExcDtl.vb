' Prepares a detail listing of the exception detail rows for one library by staging the data in a
' temporary table. It names two temp tables and registers them in gacTempTbls. It then queues four
' statements in gacTransTS: create the FI table, fill it from the exception, library, service-item
' and detail tables, and fill two place-of-service descriptions. A filter field ties the EX table
' to the fill statement. Finally gcTrans selects from the FI table with user names joined in, and
' gacColumns gets seventeen columns in select-list order. The queue order matters because the
' insert needs the table to exist and the updates only touch rows the insert placed.
Option Strict Off
Option Explicit On
Module modSIMExcDtl
    Public Sub NGSetupSIMExtDtl(ByRef sLibraryID As String)

        Dim iTTCtr As Short
        Dim sSQL, sFITempTable, sEXTempTable As String


        ' Slot 0 stays Nothing, and slots 1 and 2 each get a new BelraVo.
        ReDim gacTempTbls(2)

        For iTTCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(iTTCtr) = New BelraVo
        Next iTTCtr

        ' The names are fetched first because the create, insert, update and final select
        ' statements and the filter clause all embed them.
        sFITempTable = gcReportMisc.GetRptTempTableName("FI")
        sEXTempTable = gcReportMisc.GetRptTempTableName("EX")

        With gacTempTbls(1)
            .TempTblName = sFITempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' The EX table is given type 31 and the library ID as its filter value, and the filter
        ' field below uses the same 31 as its TabType.
        With gacTempTbls(2)
            .TempTblName = sEXTempTable
            .TempTblType = 31
            .TempTblAll = True
            .TempTblFilterVal = sLibraryID
        End With

        ReDim gacTransTS(4)
        ReDim gayFilterSQLType(4)

        ' gacTransTS and gayFilterSQLType are sized alike so each of the four statements has a
        ' matching type entry, all set to 1.
        For iTTCtr = 1 To UBound(gacTransTS)
            gacTransTS(iTTCtr) = New MITAREXTransTSType
            gayFilterSQLType(iTTCtr) = 1
        Next iTTCtr

        ' The database-specific prefix from CreateTempTableConversion and suffix from
        ' CreateTempTableOnCommitPreserveRows wrap twenty column definitions. The two description
        ' columns are nullable because the insert leaves them empty.
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sFITempTable, Nothing) & "(library_id" & " uniqueidentifier not null, lib_description varchar(50) null, sim_exception_id uniqueidentifier not null, sim_description varchar(80) null, service_item_id char(12) null, service_item_desc varchar(80) null, eff_date char(8) null, exp_date char(8) null, current_price money null, sim_pos char(2) null, sim_pos_description varchar(200) null, amt money null, ovr_pos char(2) null, ovr_pos_description varchar(200) null, create_timestamp datetime null, created_by int null, modify_timestamp datetime null, modified_by int null, modifier_1 char(2) null, modifier_2 char(2) null)" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Sets the first statement, so the table exists before anything writes to it.
        gacTransTS(1).Sql = sSQL

        'Place insert into before select
        sSQL = "INSERT INTO " & sFITempTable & "(library_id, lib_description, sim_exception_id, sim_description, service_item_id, service_item_desc, eff_date, exp_date, current_price, sim_pos, amt, ovr_pos, create_timestamp, created_by, modify_timestamp, modified_by, modifier_1, modifier_2)"

        ' The eighteen selected values fill the insert list in order. sim.place_of_service lands
        ' in sim_pos and the detail row's place_of_service in ovr_pos, and the audit fields and
        ' modifiers come from the detail row rather than the exception header.
        sSQL = sSQL & "SELECT l.library_id, l.description, sie.sim_exception_id, sie.description, sim.service_item_id, sim.description, sim.eff_date, sim.exp_date, sim.current_price, sim.place_of_service, sid.amt, sid.place_of_service, sid.create_timestamp, sid.created_by, sid.modify_timestamp, sid.modified_by, sid.modifier_1, sid.modifier_2 "

        sSQL = sSQL & "FROM sim_exception sie, library_mstr l, service_item_mstr sim, sim_exception_detail sid "

        ' The comma joins act as inner joins, so an exception with no detail row, or a detail with
        ' no matching service item, adds nothing. Only libraries of type 'SI' qualify. The ID is
        ' quote-doubled as in a plain literal, e.g. ab'c becomes 'ab''c'.
        sSQL = sSQL & "WHERE sie.service_item_lib_id = '" & Replace(sLibraryID, "'", "''") & "' and sie.service_item_lib_id = l.library_id and l.library_type = 'SI' and sie.service_item_lib_id = sid.service_item_lib_id and sie.sim_exception_id = sid.sim_exception_id and sid.service_item_lib_id = sim.service_item_lib_id and sid.sim_exception_detail_id = sim.sim_exception_detail_id "

        gacTransTS(2).Sql = sSQL


        ' A row whose sim_pos matches no place_serv code keeps a NULL description.
        sSQL = "UPDATE " & sFITempTable & " SET sim_pos_description = ct.description FROM code_tables ct WHERE " & sFITempTable & ".sim_pos = ct.code and ct.code_type = 'place_serv'"

        ' Both updates go through OracleUpdateStatementConversion with the same "~" argument
        ' before being queued.
        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(3).Sql = sSQL

        ' Fills the override description from the same code table, keyed on ovr_pos instead of
        ' sim_pos.
        sSQL = "UPDATE " & sFITempTable & " SET ovr_pos_description = ct.description FROM code_tables ct WHERE " & sFITempTable & ".ovr_pos = ct.code and ct.code_type = 'place_serv'"

        sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(4).Sql = sSQL

        'Filter field definitions

        '**********************************************************************
        '*****************BEGIN CUSTOM FILTER FIELDS BLOCK*********************
        '**********************************************************************

        'Set the filter field
        ReDim gacFilterFields(1)
        For iTTCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(iTTCtr) = New MITAREXRptFilterFields
        Next iTTCtr
        With gacFilterFields(1)
            .DataType = 21
            .TabType = 31
            .SQLStatement = 2
            ' The clause is written against the alias sie, which only the insert-select in
            ' gacTransTS(2) defines. This matches SQLStatement = 2, and that statement's WHERE
            ' ends with a space.
            .TempTableSQL = "AND sie.sim_exception_id = " & sEXTempTable & ".sim_exception_id"
            .IncludeFilter = True
        End With

        '**********************************************************************
        '*****************END CUSTOM FILTER FIELDS BLOCK***********************
        '**********************************************************************

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' The final select reads only the staged FI rows, aliased f. created_by and
            ' modified_by there are the detail row's user IDs.
            .Table = sFITempTable & " f "
            .Table = .Table & "LEFT JOIN user_mstr um1 ON f.created_by = um1.user_id "
            .Table = .Table & "LEFT JOIN user_mstr um2 ON f.modified_by = um2.user_id "
            ' There are seventeen fields, one per report column. Names are concatenated with
            ' ISNULL as in the exception listing, so last Lee, first Ann and no middle initial
            ' give "Lee, Ann ".
            .Columns = "lib_description, sim_description, service_item_id, modifier_1, modifier_2, eff_date, exp_date, current_price, sim_pos_description, amt, ovr_pos_description, f.create_timestamp, ISNULL(um1.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um1.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um1.mi,''), f.modify_timestamp, ISNULL(um2.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um2.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ISNULL(um2.mi,''), library_id, sim_exception_id"
            .OrderBy = "ORDER BY lib_description, sim_description"
        End With

        ' *******************Begin Modifying Section*************************************
        ' ___________________________________________________________________________________
        ' ___________________________________________________________________________________

        'Create the report columns
        ReDim gacColumns(17)
        Dim iCols As Short
        ' Slot 0 stays Nothing. Columns default to filter type 6, and columns 2, 6, 7, 8, 10, 12
        ' and 14 override it below.
        For iCols = 1 To UBound(gacColumns)
            gacColumns(iCols) = New MITAREXReportColumns
            gacColumns(iCols).FilterType = 6 'char pattern filter
        Next iCols
        With gacColumns(1)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            .FilterColumn = "lib_description"
            .SkipLine = True
            .ColumnAlias = 1306 'Library Name
            .SortOrder = 1
        End With
        With gacColumns(2)
            .ColumnName = "Name"
            .ColumnWidth = 93
            .FilterColumn = "sim_description"
            .SkipLine = True
            .ColumnAlias = 1374 'SIM
            .FilterType = 1
            .SortOrder = 2
        End With
        With gacColumns(3)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            .ColumnAlias = 118 'Service Item
            .SortOrder = 3
        End With
        With gacColumns(4)
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = 120 'Modifier 1
        End With
        With gacColumns(5)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = 121 'Modifier 2
        End With
        With gacColumns(6)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            ' The char(8) eff_date and exp_date columns use FormatCol 13 and filter type 2,
            ' whereas the datetime timestamps in columns 12 and 14 use 39 and 9.
            .FilterColumn = "eff_date"
            .FormatCol = 13 'Date short
            .ColumnAlias = 1308 'Eff Date
            .FilterType = 2 'Char mask filter
        End With
        With gacColumns(7)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = 13 'Date short
            .ColumnAlias = 1309 'Exp Date
            .FilterType = 2 'Char mask filter
        End With
        With gacColumns(8)
            .ColumnName = "Unit Price"
            .ColumnWidth = 0
            .ColumnAlign = 2
            ' With this format, 1234.5 prints as $1,234.50 and -3 as -$3.00.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "current_price"
            .FormatCol = 11 'Dollars
            .ColumnAlias = 1614 'Unit Price
            .FilterType = 5 'Amt filter
        End With
        With gacColumns(9)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "sim_pos_description"
            .ColumnAlias = 100
            .ColumnAlias = 702 'Description
            ' "3" points at gacTransTS(3), the update that fills sim_pos_description. Column 11's
            ' "4" likewise points at the ovr_pos update.
            .SQLStatement = "3"
        End With
        With gacColumns(10)
            .ColumnName = "Ovr Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "amt"
            .FormatCol = 11 'Dollars
            .ColumnAlias = 100 'Override Amount
            .FilterType = 5 'Amt filter
        End With
        With gacColumns(11)
            .ColumnName = "Ovr Place Of Serv"
            .ColumnWidth = 93
            .FilterColumn = "ovr_pos_description"
            .ColumnAlias = 1289 'Override Place of service description
            .SQLStatement = "4"
        End With
        With gacColumns(12)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.create_timestamp"
            .FormatCol = 39 'Date short
            .ColumnAlias = 64 'Create Date
            .FilterType = 9 'Date filter
        End With
        With gacColumns(13)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16 'Short name format
            .ColumnAlias = 65 'Created By
        End With
        With gacColumns(14)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = 39 'Date short
            .ColumnAlias = 66 'Modify Date
            .FilterType = 9 'Date filter
        End With
        With gacColumns(15)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16 'Short name format
            .ColumnAlias = 67 'Modified By
        End With
        ' Columns 16 and 17 read the last two select fields, library_id and sim_exception_id, and
        ' only column 16 is the drill column.
        With gacColumns(16)
            .ColumnName = "Library ID"
            .ColumnWidth = -1
            .FilterColumn = "library_id"
            .DrillColumn = True
            .ColumnAlias = 1322 'Library ID
        End With
        With gacColumns(17)
            .ColumnName = "SIM ID"
            .ColumnWidth = -1
            .FilterColumn = "sim_exception_id"
            .ColumnType = 3
            .ColumnAlias = 1220 'Exception ID
        End With

        ' _______________________________________________________________________
        ' ___________________________________________________________________________________
        ' *******************End Modifying Section*************************************
    End Sub
End Module
