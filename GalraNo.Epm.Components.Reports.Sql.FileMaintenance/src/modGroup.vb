' Builds, in module-level globals, everything a group file-maintenance report needs: temp table
' descriptors, an ordered list of SQL scripts, the final select and the display column
' definitions. The scripts are stored in the order they must run. Script 1 creates a temp table.
' Script 2 copies each group of the current practice, joined to its payer rows, into that table.
' Scripts 3 through 19 then fill name and description columns by lookup against master tables.
' gcTrans reads the finished temp table, and gacColumns describes each displayed and filterable
' field; every call discards the previous contents of these globals.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
Imports GalraNo.Epm.Components.Odbc.MITAREXTransType
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.TempTables.BelraVo

Module modGroup
    ''' <summary>
    ''' Replaces gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns outright, so it
    ''' has to run before anything reads them, and calling it again discards whatever an earlier
    ''' setup left there.
    ''' </summary>
    Sub NGSetupGroup()
        Dim sTempTableName As String, sTempTable As String
        Dim iColumn As Short

        'Initialize temp table globals
        gacTempTbls = Nothing
        ' ReDim(2) gives indices 0 to 2, but only 1 and 2 are filled, matching the 1-based
        ' indexing used throughout this routine.
        ReDim gacTempTbls(2)
        gacTempTbls(1) = New BelraVo
        gacTempTbls(2) = New BelraVo

        sTempTableName = gcReportMisc.GetRptTempTableName("GP")
        ' Second temp table name, registered below with type 6 and TempTblAll False; the scripts
        ' in this routine create and fill only the first table.
        Dim sTestName As String = gcReportMisc.GetRptTempTableName("PR")

        ' The main table gets type 1 and TempTblAll True; every script below and gcTrans refer to
        ' it through sTempTableName.
        With gacTempTbls(1)
            .TempTblName = sTempTableName
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sTestName
            .TempTblType = 6
            .TempTblAll = False
        End With

        'Initialize the Script array for Extraction.
        '+++********************************************************+++++++++
        gacTransTS = Nothing
        ' Makes room for scripts in slots 1 to 20: slots 1 to 19 receive SQL below, and slot 20
        ' keeps only its freshly created object. gayFilterSQLType gets the same bound so index i
        ' pairs with script i; a 21st script needs both bounds raised, or its assignment would go
        ' past the array.
        ReDim gacTransTS(20)
        ReDim gayFilterSQLType(20)
        ' Each slot gets a new transaction object and a filter SQL type of 1, keeping the two
        ' arrays aligned by index.
        For iColumn = 1 To CShort(UBound(gacTransTS))
            gacTransTS(iColumn) = New MITAREXTransTSType
            gayFilterSQLType(iColumn) = 1
        Next

        ' Phase 1 - create and populate the temp table
        ' Create temp table
        sTempTable = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTableName, Nothing) + " ("
        ' Only the column list is written here; the prefix comes from CreateTempTableConversion
        ' and the suffix from CreateTempTableOnCommitPreserveRows. Columns not named in the INSERT
        ' of script 2, such as creator_name and the description columns, start null and are filled
        ' by later scripts.
        sTempTable = sTempTable & "group_id  uniqueidentifier "
        sTempTable = sTempTable & ", group_description varchar(255) "
        sTempTable = sTempTable & ", group_nbr varchar(15) "
        sTempTable = sTempTable & ", phone varchar(10) "
        sTempTable = sTempTable & ", tax_id_nbr varchar(15) "
        sTempTable = sTempTable & ", note varchar(255) "
        sTempTable = sTempTable & ", delete_ind char(1) "
        sTempTable = sTempTable & ", opt_group_val char(15) "
        sTempTable = sTempTable & ", create_timestamp datetime "
        sTempTable = sTempTable & ", created_by  int "
        sTempTable = sTempTable & ", creator_name  varchar(40) "
        sTempTable = sTempTable & ", modify_timestamp datetime "
        sTempTable = sTempTable & ", modified_by  int "
        sTempTable = sTempTable & ", modify_name  varchar(40) "
        sTempTable = sTempTable & ", national_provider_id  varchar(10) "
        sTempTable = sTempTable & ", taxonomy_id uniqueidentifier "
        sTempTable = sTempTable & ", taxonomy_description varchar(255) "
        sTempTable = sTempTable & ", suppress_rendering_code char(1) "
        sTempTable = sTempTable & ", suppress_rendering_description varchar(255) "
        sTempTable = sTempTable & ", location_id uniqueidentifier "
        sTempTable = sTempTable & ", default_location_ind char(1) "
        sTempTable = sTempTable & ", location_desc varchar(255) "
        sTempTable = sTempTable & ", payer_id uniqueidentifier "
        sTempTable = sTempTable & ", default_payer_ind char(1) "
        sTempTable = sTempTable & ", payer_desc varchar(255) "
        sTempTable = sTempTable & ", dtl_group_nbr varchar(15) "
        sTempTable = sTempTable & ", address_line_1 varchar(55) "
        sTempTable = sTempTable & ", address_line_2 varchar(55) "
        sTempTable = sTempTable & ", city varchar(35) "
        sTempTable = sTempTable & ", state varchar(3) "
        sTempTable = sTempTable & ", zip varchar(9) "
        sTempTable = sTempTable & ", country_id uniqueidentifier "
        sTempTable = sTempTable & ", country_desc varchar(255) "
        sTempTable = sTempTable & ", county_id uniqueidentifier "
        sTempTable = sTempTable & ", county_desc varchar(255) "
        sTempTable = sTempTable & ", name_org varchar(60) "
        sTempTable = sTempTable & ", dtl_opt_group_val char(15) "
        sTempTable = sTempTable & ", dtl_national_provider_id varchar(10) "
        sTempTable = sTempTable & ", eff_date char(8) "
        sTempTable = sTempTable & ", exp_date char(8) "
        sTempTable = sTempTable & ", dtl_taxonomy_id uniqueidentifier "
        sTempTable = sTempTable & ", dtl_taxonomy_description varchar(255) "
        sTempTable = sTempTable & ", dtl_suppress_rendering_code char(1) "
        sTempTable = sTempTable & ", dtl_suppress_rendering_description varchar(255) "
        sTempTable = sTempTable & ", bill_to_location_id uniqueidentifier "
        sTempTable = sTempTable & ", bill_to_location_desc varchar(255) "
        sTempTable = sTempTable & ", from_cpt4_code_id varchar(13) "
        sTempTable = sTempTable & ", to_cpt4_code_id varchar(13) "
        sTempTable = sTempTable & ", cpt4_taxonomy_id uniqueidentifier "
        sTempTable = sTempTable & ", cpt4_taxonomy_desc varchar(255) "
        ' The closing parenthesis ends the column list before the suffix is appended. Each column
        ' declared above must keep a type compatible with the INSERT and UPDATE scripts that write
        ' it.
        sTempTable = sTempTable + ")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()


        ' Script 1 only creates the table, so it must stay ahead of every other script.
        gacTransTS(1).Sql = sTempTable

        ' Insert into temp table. 
        '======================
        sTempTable = "INSERT INTO " & sTempTableName & _
        "(group_id, " + _
         "group_description, " + _
         "group_nbr, " + _
         "phone, " + _
         "tax_id_nbr, " + _
         "note, " + _
         "delete_ind, " + _
         "opt_group_val, " + _
         "create_timestamp," + _
         "created_by, " + _
         "modify_timestamp, " + _
         "modified_by, " + _
         "national_provider_id, " + _
         "taxonomy_id, " + _
         "suppress_rendering_code, " + _
         "location_id, " + _
         "default_location_ind, " + _
         "payer_id, " + _
         "default_payer_ind, " + _
         "dtl_group_nbr, " + _
         "address_line_1, " + _
         "address_line_2, " + _
         "city, " + _
         "state, " + _
         "zip, " + _
         "country_id, " + _
         "county_id, " + _
         "name_org, " + _
         "dtl_opt_group_val, " + _
         "dtl_national_provider_id, " + _
         "eff_date, " + _
         "exp_date, " + _
         "dtl_taxonomy_id, " + _
         "dtl_suppress_rendering_code, " + _
         "  bill_to_location_id) "
        ' The 35 select expressions map by position onto the 35 insert columns. gm.description
        ' lands in group_description, and the gp copies of group_nbr, opt_group_val,
        ' national_provider_id, taxonomy_id and suppress_rendering_code land in the dtl_ columns.
        ' A new field has to be added at the same position in both lists.
        sTempTable = sTempTable & "select gm.group_id, gm.description, gm.group_nbr, gm.phone, gm.tax_id_nbr, gm.note, gm.delete_ind, gm.opt_group_val, gm.create_timestamp, gm.created_by, gm.modify_timestamp, gm.modified_by, gm.national_provider_id, gm.taxonomy_id, gm.suppress_rendering_code, gp.location_id, gp.default_location_ind, gp.payer_id, gp.default_payer_ind, gp.group_nbr, gp.address_line_1, gp.address_line_2, gp.city, gp.state, gp.zip, gp.country_id, gp.county_id, gp.name_org, gp.opt_group_val, gp.national_provider_id, gp.eff_date, gp.exp_date, gp.taxonomy_id, gp.suppress_rendering_code, gp.bill_to_location_id "
        ' The left join keeps a group with no group_payers rows as one row whose location and
        ' payer fields are null, while a group with three payer rows becomes three rows. Single
        ' quotes in the practice ID are doubled so the value stays one string literal; an ID of
        ' A'B is embedded as 'A''B'.
        sTempTable = sTempTable & "from group_mstr gm left join group_payers gp on (gm.group_id = gp.group_id) where gm.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "'"

        gacTransTS(2).Sql = sTempTable

        'Update Created_By
        '================
        sTempTable = "UPDATE " & sTempTableName & " SET creator_name = isnull(last_name,'') " _
            & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
        ' Each name part is wrapped in isnull, so a missing part becomes empty instead of nulling
        ' the whole name. For example, last Smith, first Ann and no middle initial give 'Smith,
        ' Ann '. The concatenation operator comes from GetDBConcat, and rows whose created_by
        ' matches no user_id keep a null creator_name.
        sTempTable = sTempTable & "WHERE " & sTempTableName & ".created_by = user_id"
        ' The UPDATE with FROM is passed through OracleUpdateStatementConversion with "~" before
        ' being stored as script 3; script 4 gets the same treatment.
        sTempTable = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTempTable, "~")

        gacTransTS(3).Sql = sTempTable

        'Update Modified_By
        '=================
        sTempTable = "UPDATE " & sTempTableName & " SET modify_name = isnull(last_name,'') " _
            & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
        ' Same construction as script 3, but keyed on modified_by and writing modify_name.
        sTempTable = sTempTable & "WHERE " & sTempTableName & ".modified_by = user_id"
        sTempTable = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sTempTable, "~")
        gacTransTS(4).Sql = sTempTable

        'Update the Payer name 
        '=====================
        sTempTable = "UPDATE " & sTempTableName & " SET payer_desc = pm.payer_name FROM payer_mstr pm WHERE " & sTempTableName & ".payer_id = pm.payer_id"
        ' Rows from groups without payers have a null payer_id, match nothing here and keep a null
        ' payer_desc.
        gacTransTS(5).Sql = sTempTable

        'Update the location name 
        '=========================
        sTempTable = "UPDATE " & sTempTableName & " SET location_desc = lm.location_name FROM location_mstr lm WHERE " & sTempTableName & ".location_id = lm.location_id"
        ' Script 6 fills location_desc from location_mstr; script 7 reuses location_mstr for the
        ' bill-to location.
        gacTransTS(6).Sql = sTempTable

        'Update the location name for bill-to location
        '=============================================
        sTempTable = "UPDATE " & sTempTableName & " SET bill_to_location_desc = lm.location_name FROM location_mstr lm WHERE " & sTempTableName & ".bill_to_location_id = lm.location_id"
        gacTransTS(7).Sql = sTempTable

        ' Update the Grp Taxonomy
        '=======================
        sTempTable = "UPDATE " & sTempTableName & " SET taxonomy_description = tm.taxonomy_code + ' (' + tm.taxonomy_desc + ')' FROM taxonomy_mstr tm WHERE " & sTempTableName & ".taxonomy_id = tm.taxonomy_id"
        ' Joins code and description with the + operator, so taxonomy_code ABC and taxonomy_desc
        ' General give 'ABC (General)'; script 9 does the same for the detail taxonomy.
        gacTransTS(8).Sql = sTempTable

        ' Update the Grp Dtl Taxonomy
        '===========================
        sTempTable = "UPDATE " & sTempTableName & " SET dtl_taxonomy_description = tm.taxonomy_code + ' (' + tm.taxonomy_desc + ')' FROM taxonomy_mstr tm WHERE " & sTempTableName & ".dtl_taxonomy_id = tm.taxonomy_id"
        gacTransTS(9).Sql = sTempTable

        'Update the Suppress Rendering Cd
        '=================================
        sTempTable = "UPDATE " & sTempTableName & " SET suppress_rendering_description = ct.description FROM code_tables ct WHERE ct.code_type = 'suppress_rendering_code' AND " & sTempTableName & ".suppress_rendering_code = ct.code"
        ' code_tables is filtered on code_type so that only suppress-rendering codes can match;
        ' script 11 repeats this for the detail code.
        gacTransTS(10).Sql = sTempTable

        'Update the Dtl Suppress Rendering Cd
        '=====================================
        sTempTable = "UPDATE " & sTempTableName & " SET dtl_suppress_rendering_description = ct.description FROM code_tables ct WHERE ct.code_type = 'suppress_rendering_code' AND " & sTempTableName & ".dtl_suppress_rendering_code = ct.code"
        gacTransTS(11).Sql = sTempTable

        'Update the Country Codes
        '=========================
        sTempTable = "UPDATE " & sTempTableName & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTableName & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        ' The mstr_list_type condition keeps a country id from matching an item of another list in
        ' mstr_lists; script 13 applies the same rule to county.
        gacTransTS(12).Sql = sTempTable

        'Update the County Codes
        '=========================
        sTempTable = "UPDATE " & sTempTableName & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTableName & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        gacTransTS(13).Sql = sTempTable

        ' Update the Default Payer row with a '<Default>'
        '=====================================================
        sTempTable = "UPDATE " & sTempTableName & " SET payer_desc = '<Default>' WHERE default_payer_ind = 'Y'"
        ' Must run after script 5, which overwrites payer_desc on any row whose payer_id matches
        ' payer_mstr. Running this first would let the lookup replace the '<Default>' marker on
        ' such a default row.
        gacTransTS(14).Sql = sTempTable

        ' Update the Default Location row with a '<Default>'
        '=====================================================
        sTempTable = "UPDATE " & sTempTableName & " SET location_desc = '<Default>' WHERE default_location_ind = 'Y'"
        ' Same ordering rule as script 14, this time relative to the location lookup of script 6.
        gacTransTS(15).Sql = sTempTable

        'Update the From CPT4 Code
        '=========================
        sTempTable = "UPDATE " & sTempTableName & " SET from_cpt4_code_id = gpt.from_cpt4_code_id " & _
                          " FROM group_payers_taxonomy gpt WHERE " & sTempTableName & ".group_id = gpt.group_id and gpt.location_id=" & sTempTableName & ".location_id and gpt.payer_id=" & sTempTableName & ".payer_id"
        ' Scripts 16 to 18 match group_payers_taxonomy on the full group, location and payer
        ' triple. A row whose location_id or payer_id is null matches nothing, and its CPT4 fields
        ' stay null.
        gacTransTS(16).Sql = sTempTable

        'Update the To CPT4 Code
        '=========================
        sTempTable = "UPDATE " & sTempTableName & " SET to_cpt4_code_id = gpt.to_cpt4_code_id " & _
                      " FROM group_payers_taxonomy gpt WHERE " & sTempTableName & ".group_id = gpt.group_id and gpt.location_id=" & sTempTableName & ".location_id and gpt.payer_id=" & sTempTableName & ".payer_id"
        gacTransTS(17).Sql = sTempTable

        'Update the CPT4 Taxonomy
        '=========================
        sTempTable = "UPDATE " & sTempTableName & " SET cpt4_taxonomy_id = gpt.taxonomy_id " & _
                      " FROM group_payers_taxonomy gpt WHERE " & sTempTableName & ".group_id = gpt.group_id and gpt.location_id=" & sTempTableName & ".location_id and gpt.payer_id=" & sTempTableName & ".payer_id"
        ' Script 19 reads the id copied here, so it must stay after this script; otherwise
        ' cpt4_taxonomy_id would still be null when the description is looked up.
        gacTransTS(18).Sql = sTempTable

        ' Update the CPT4 Taxonomy Desc
        '=======================
        sTempTable = "UPDATE " & sTempTableName & " SET cpt4_taxonomy_desc = tm.taxonomy_code + ' (' + tm.taxonomy_desc + ')' FROM taxonomy_mstr tm WHERE " & sTempTableName & ".cpt4_taxonomy_id = tm.taxonomy_id"
        gacTransTS(19).Sql = sTempTable

        'Initialize the SELECT statement we'll use to to get data from the temp table
        '***************************************
        gcTrans = New MITAREXTransType
        ' gcTrans describes the final read, a select from the temp table alone. Every name in
        ' Columns must therefore exist in the CREATE of script 1.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTableName
            .Columns = "delete_ind, group_id, group_description, phone, tax_id_nbr, note, " &
                       "national_provider_id, taxonomy_description, opt_group_val, " &
                       "create_timestamp, creator_name, " &
                       "modify_timestamp, modify_name, suppress_rendering_description, " &
                       "location_desc, payer_desc, " &
                       "dtl_group_nbr, address_line_1, address_line_2, city, state, zip, country_desc, county_desc, " &
                       "name_org, dtl_opt_group_val, dtl_national_provider_id, " &
                       "eff_date, exp_date, dtl_taxonomy_description, dtl_suppress_rendering_description, bill_to_location_desc," & _
                       "from_cpt4_code_id,to_cpt4_code_id,cpt4_taxonomy_desc"
            ' The query itself orders only by group_description; SortOrder on the display columns
            ' below is set separately.
            .OrderBy = "order by group_description"
        End With

        ' Setup columns to be used for display.
        gacColumns = Nothing
        ' Provides 32 slots for exactly the 32 column blocks below, filled in slots 1 to 32. A
        ' 33rd block would index past the array, so this bound must grow with the block count.
        ReDim gacColumns(32)
        ' Every column starts with FilterType 6; the two timestamp columns later override it with
        ' 9.
        For iColumn = 1 To CShort(UBound(gacColumns))
            gacColumns(iColumn) = New MITAREXReportColumns
            gacColumns(iColumn).FilterType = 6
        Next

        ' iColumn is reused from the script loop and restarted at 1. Each block below advances it
        ' by one, so a block's position in this list is its slot.
        iColumn = 1
        ' DrillColumn is set only on this first column, which is keyed on group_id.
        With gacColumns(iColumn)
            .ColumnName = "Group ID"
            .ColumnWidth = -1
            .FilterColumn = "group_id"
            .DrillColumn = True
            .ColumnAlias = 1341
        End With

        iColumn = CShort(iColumn + 1)
        ' Group Name is the only column with ColumnGroupBy set and the only one set explicitly to
        ' RepeatColumn False; its ColumnGroupByName repeats its filter column.
        With gacColumns(iColumn)
            .ColumnName = "Group Name"
            .ColumnWidth = 93
            .RepeatColumn = False
            .ColumnGroupBy = True
            .FilterColumn = "group_description"
            .ColumnGroupByName = "group_description"
            .SortOrder = 1
            .ColumnAlias = 702
        End With
        ' *****************************

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Loc Name"
            .ColumnWidth = 93
            .FilterColumn = "location_desc"
            .SortOrder = 2
            .RepeatColumn = True
            ' Loc Name and Payer Name supply EmptyText for the null location and payer fields that
            ' script 2 leaves on groups without group_payers rows.
            .EmptyText = "<No Loc/Payer Info>"
            .ColumnAlias = 1531
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_desc"
            .RepeatColumn = True
            .SortOrder = 3
            .EmptyText = "<No Loc/Payer Info>"
            .ColumnAlias = 579
        End With

        ' Eff Dt and Exp Dt share FormatCol 13; both read char(8) columns of the temp table, not
        ' datetime ones.
        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "eff_date"
            .SortOrder = 4
            .RepeatColumn = True
            .FormatCol = 13
            .ColumnAlias = 1308
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .SortOrder = 5
            .RepeatColumn = True
            .FormatCol = 13
            .ColumnAlias = 1309
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Name/Org"
            .ColumnWidth = 80
            .FilterColumn = "name_org"
            .RepeatColumn = True
            .ColumnAlias = 2561
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .FilterColumn = "phone"
            .RepeatColumn = True
            .FormatCol = 5
            .ColumnAlias = 86
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Note"
            .ColumnWidth = 80
            .FilterColumn = "note"
            .RepeatColumn = True
            .ColumnAlias = 154
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Tax ID #"
            .ColumnWidth = 76
            .FilterColumn = "tax_id_nbr"
            .RepeatColumn = True
            .ColumnAlias = 1275
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Opt Grp Val"
            .ColumnWidth = 76
            .RepeatColumn = True
            .FilterColumn = "opt_group_val"
            .ColumnAlias = 2547
        End With

        'dtl columns starts
        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Dtl Opt Grp Val"
            .ColumnWidth = 76
            .RepeatColumn = True
            .FilterColumn = "dtl_opt_group_val"
            .ColumnAlias = 2548
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "National Provider ID"
            .ColumnWidth = 60
            .RepeatColumn = True
            .FilterColumn = "national_provider_id"
            .ColumnAlias = 1684
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Dtl National Provider ID"
            .ColumnWidth = 60
            .RepeatColumn = True
            .FilterColumn = "dtl_national_provider_id"
            .ColumnAlias = 2549
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Grp Taxonomy"
            .ColumnWidth = 80
            .RepeatColumn = True
            .FilterColumn = "taxonomy_description"
            .ColumnAlias = 2195
            ' SQLStatement holds, as text, the number of the gacTransTS script that fills this
            ' column; script 8 writes taxonomy_description. Renumbering the scripts means updating
            ' these strings as well.
            .SQLStatement = "8"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Grp Dtl Taxonomy"
            .ColumnWidth = 80
            .RepeatColumn = True
            .FilterColumn = "dtl_taxonomy_description"
            .ColumnAlias = 2550
            .SQLStatement = "9"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Fr Cpt4"
            .ColumnWidth = 72
            .FilterColumn = "from_cpt4_code_id"
            ' Points at script 16, which fills from_cpt4_code_id, just as To Cpt4 points at script
            ' 17.
            .SQLStatement = "16"
            .ColumnAlias = 562
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "To Cpt4"
            .ColumnWidth = 72
            .FilterColumn = "to_cpt4_code_id"
            .SQLStatement = "17"
            .ColumnAlias = 563
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "CPT4 Taxonomy"
            .ColumnWidth = 80
            .RepeatColumn = True
            .FilterColumn = "cpt4_taxonomy_desc"
            .ColumnAlias = 1551
            ' Points at script 19, the description step, rather than script 18, which only copies
            ' the id.
            .SQLStatement = "19"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Suppress Rend Cd"
            .ColumnWidth = 80
            .FilterColumn = "suppress_rendering_description"
            .RepeatColumn = True
            .ColumnAlias = 2551
            .SQLStatement = "10"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Dtl Suppress Rend Cd"
            .ColumnWidth = 80
            .RepeatColumn = True
            .FilterColumn = "dtl_suppress_rendering_description"
            .ColumnAlias = 2552
            .SQLStatement = "11"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
            .RepeatColumn = True
            .ColumnAlias = 9
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "address_line_2"
            .RepeatColumn = True
            .ColumnAlias = 10
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' This FilterColumn names three temp table columns, city, state and zip, separated by
            ' commas, and is paired with FormatCol 77.
            .FilterColumn = "city, state, zip"
            .RepeatColumn = True
            .FormatCol = 77
            .ColumnAlias = 11
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_desc"
            .RepeatColumn = True
            .ColumnAlias = 16
            .SQLStatement = "12"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "county_desc"
            .RepeatColumn = True
            .ColumnAlias = 15
            .SQLStatement = "13"
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Bill-to Location"
            .ColumnWidth = 80
            .FilterColumn = "bill_to_location_desc"
            .RepeatColumn = True
            .ColumnAlias = 2553
        End With
        'dtl columns ends here

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            ' Reads delete_ind, a char(1) column, with FormatCol 45 and ColumnAlign 1.
            .FilterColumn = "delete_ind"
            .RepeatColumn = True
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .RepeatColumn = True
            ' Overrides the default FilterType 6 with 9 for this datetime column, as Mod Dt does
            ' below.
            .FilterType = 9
            .ColumnAlias = 64
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            ' Points at script 3, which builds creator_name; Modified By points at script 4 in the
            ' same way.
            .SQLStatement = "3"
            .RepeatColumn = True
            .ColumnAlias = 65
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .RepeatColumn = True
            .ColumnAlias = 66
        End With

        iColumn = CShort(iColumn + 1)
        With gacColumns(iColumn)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modify_name"
            .SQLStatement = "4"
            .RepeatColumn = True
            .ColumnAlias = 67
        End With

    End Sub

End Module
