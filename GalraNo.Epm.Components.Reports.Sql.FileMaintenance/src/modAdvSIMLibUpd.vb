' Builds the whole definition of a report that compares old and new values for library service
' items, and stores it in shared globals instead of returning it. NGSetupAdvSIMLibUpdate names one
' temp table, stores three SQL statements that create it, fill it from the caller's source table
' joined to library_mstr, and fill in department descriptions from mstr_lists, then sets a SELECT
' over that table and 53 report column definitions. The statements are only stored, in slot order
' 1 to 3, and must run in that order before the SELECT in gcTrans can return rows. Each call
' discards and rebuilds gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns.
Imports Microsoft.VisualBasic.Compatibility
#Region " modAdvSIMLibUpd "

''' <summary>
''' Holds a single setup routine with no return value; its output is the state it leaves in the
''' shared report globals.
''' </summary>
Module modAdvSIMLibUpd

#Region " NGSetupAdvSIMLibUpdate "

    ''' <summary>
    ''' sTempTbl must name a table that already exists and has every source column read by the
    ''' INSERT below, including eff_date, exp_date, current_price, current_price_facility,
    ''' library_type and department. It is passed ByRef but only read here, into the FROM clause of
    ''' statement 2.
    ''' </summary>
    Public Sub NGSetupAdvSIMLibUpdate(ByRef sTempTbl As String)
        Dim iFnt As Int16
        Dim iCnt As Int16
        Dim sSQL As String
        Dim sSQL2 As String

        'Create a new table of temp table objects.
        gacTempTbls = Nothing
        ' ReDim (1) gives slots 0 and 1, and the loop starts at 1, so slot 0 stays Nothing and
        ' only slot 1 describes the temp table; consumers of gacTempTbls must index from 1.
        ReDim gacTempTbls(1)
        For iCnt = 1 To UBound(gacTempTbls)
            gacTempTbls(iCnt) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' From here on sSQL holds only the temp table name, which every later statement and
        ' gcTrans.Table reuse, while sSQL2 carries each statement as it is built. Changing sSQL
        ' after this line would make the statements name different tables.
        sSQL = gcReportMisc.GetRptTempTableName("FC")
        ' This single temp table entry is marked with the fixed entity type and with TempTblAll
        ' set, using the name just obtained.
        With gacTempTbls(1)
            .TempTblName = sSQL
            .TempTblType = gcEPMU.ENTTYPES_FIXED
            .TempTblAll = True
        End With

        'TRANSACTION for Temporary Table
        'Create a new table of table transaction types.
        gacTransTS = Nothing
        ' Slots 1 to 3 hold create, insert and update in that order. Each later statement depends
        ' on the earlier ones: the INSERT needs the table to exist, and the UPDATE needs rows to
        ' annotate. Slot 0 is left empty.
        ReDim gacTransTS(3)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(3)
        For iCnt = 1 To UBound(gacTransTS)
            gacTransTS(iCnt) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            ' gayFilterSQLType runs parallel to gacTransTS, so slot n here sets the filter node
            ' type for statement n; every one of the three slots gets the AND node type.
            gayFilterSQLType(iCnt) = gcFLT_TSSQL.SQL_FILTER_NODE_TYPE_AND_NODE
        Next

        'Transaction 1 - Create Temp Table
        sSQL2 = gcODBC.CreateTempTableConversion(sSQL, Nothing) &
          "(service_item_lib_id uniqueidentifier, service_item_lib_name varchar(50), service_item_id char(12), cpt4_code_id char(13), " &
          "service_item_desc varchar(80), " &
          "old_eff_date char(8), old_exp_date char(8), old_price numeric(19,2), old_price_facility numeric(19,2), " &
          "new_eff_date char(8), new_exp_date char(8), new_price numeric(19,2), new_price_facility numeric(19,2), " &
          "new_user_defined1_amt_price NUMERIC(19,2), new_user_defined1_amt_facility NUMERIC(19,2), " &
          "new_user_defined2_amt_price NUMERIC(19,2), new_user_defined2_amt_facility NUMERIC(19,2), " &
          "new_unassigned_benefit_price NUMERIC(19,2), new_unassigned_benefit_facility NUMERIC(19,2), " &
          "old_user_defined1_amt_price NUMERIC(19,2), old_user_defined1_amt_facility NUMERIC(19,2), " &
          "old_user_defined2_amt_price NUMERIC(19,2), old_user_defined2_amt_facility NUMERIC(19,2), " &
          "old_unassigned_benefit_price NUMERIC(19,2), old_unassigned_benefit_facility NUMERIC(19,2), " &
          "department uniqueidentifier, department_desc varchar(100), modifier_1 char(2) null, " &
          "modifier_2 char(2) null, new_rvu1 numeric(5,2) null, " &
          "new_rvu2 numeric(5,2) null, new_rvu3 numeric(5,2) null, " &
          "new_rvu4 numeric(5,2) null, new_rvu5 numeric(5,2) null, " &
          "new_rvu6 numeric(5,2) null, new_rvu7 numeric(5,2) null, " &
          "new_rvu8 numeric(5,2) null, old_rvu1 numeric(5,2) null, " &
          "old_rvu2 numeric(5,2) null, old_rvu3 numeric(5,2) null, " &
          "old_rvu4 numeric(5,2) null, old_rvu5 numeric(5,2) null, " &
          "old_rvu6 numeric(5,2) null, old_rvu7 numeric(5,2) null, " &
          "old_rvu8 numeric(5,2) null, new_rvu_adj_tot numeric(5,2) null, " &
          "new_cost_to_perform numeric(19,2) null, new_time_to_perform varchar(5) null, " &
          "old_rvu_adj_tot numeric(5,2) null, old_cost_to_perform numeric(19,2) null, " &
          "old_time_to_perform varchar(5) null, new_modifier_1 char(2) null, " &
          "new_modifier_2 char(2) null, new_cpt4_code_id char(13), new_description varchar(80)) " &
          gcODBC.CreateTempTableOnCommitPreserveRows()
        ' The CREATE statement is the column list wrapped by gcODBC helper text, a prefix built
        ' from the table name and a suffix for preserving rows on commit. It declares
        ' department_desc, which statement 2 never fills and statement 3 sets. Any column added to
        ' the report must first be declared here.
        gacTransTS(1).Sql = sSQL2

        'Transaction 2 - Populate Temp Table
        sSQL2 = "INSERT INTO " & sSQL & "(service_item_lib_id, service_item_id, cpt4_code_id, " &
          "service_item_desc, old_eff_date, old_exp_date, old_price, old_price_facility, new_eff_date, " &
          "new_exp_date, new_price, new_price_facility, new_user_defined1_amt_price, new_user_defined1_amt_facility, " &
          "new_user_defined2_amt_price, new_user_defined2_amt_facility, new_unassigned_benefit_price, " &
          "new_unassigned_benefit_facility, old_user_defined1_amt_price, old_user_defined1_amt_facility, " &
          "old_user_defined2_amt_price, old_user_defined2_amt_facility, old_unassigned_benefit_price, " &
          "old_unassigned_benefit_facility, department, service_item_lib_name, modifier_1, modifier_2, " &
          "new_rvu1, new_rvu2, new_rvu3, new_rvu4, new_rvu5, new_rvu6, new_rvu7, new_rvu8, " &
          "old_rvu1, old_rvu2, old_rvu3, old_rvu4, old_rvu5, old_rvu6, old_rvu7, old_rvu8, " &
          "new_rvu_adj_tot, new_cost_to_perform, new_time_to_perform, " &
          "old_rvu_adj_tot, old_cost_to_perform, old_time_to_perform, " &
          "new_modifier_1, new_modifier_2, new_cpt4_code_id, new_description) "
        ' INSERT and SELECT lists pair up by position, not by name. For example, the fifth through
        ' eighth values from the source, eff_date, exp_date, current_price and
        ' current_price_facility, land in new_eff_date, new_exp_date, new_price and
        ' new_price_facility, and the pair department, lm.description fills department,
        ' service_item_lib_name. Inserting or removing a column in one list without the other
        ' shifts every later value into the wrong column.
        sSQL2 = sSQL2 & "SELECT service_item_lib_id, service_item_id, cpt4_code_id, service_item_desc, old_eff_date, " &
          "old_exp_date, old_price, old_price_facility, eff_date, exp_date, " &
          "current_price, current_price_facility, new_user_defined1_amt_price, new_user_defined1_amt_facility, " &
          "new_user_defined2_amt_price, new_user_defined2_amt_facility, new_unassigned_benefit_price, " &
          "new_unassigned_benefit_facility, old_user_defined1_amt_price, old_user_defined1_amt_facility, " &
          "old_user_defined2_amt_price, old_user_defined2_amt_facility, old_unassigned_benefit_price, " &
          "old_unassigned_benefit_facility, department, lm.description, modifier_1, modifier_2, " &
          "new_rvu1, new_rvu2, new_rvu3, new_rvu4, new_rvu5, new_rvu6, new_rvu7, new_rvu8, " &
          "old_rvu1, old_rvu2, old_rvu3, old_rvu4, old_rvu5, old_rvu6, old_rvu7, old_rvu8, " &
          "new_rvu_adj_tot, new_cost_to_perform, new_time_to_perform, " &
          "old_rvu_adj_tot, old_cost_to_perform, old_time_to_perform, " &
          "new_modifier_1, new_modifier_2, new_cpt4_code_id, new_description "
        ' The comma join with this WHERE acts as an inner join. A source row whose
        ' service_item_lib_id has no library_mstr row of library_type 'SI' is dropped and never
        ' reaches the report, and the library's description becomes service_item_lib_name.
        sSQL2 = sSQL2 & "FROM " & sTempTbl & ", library_mstr lm " &
          "WHERE service_item_lib_id = lm.library_id and library_type = 'SI'"
        ' Stored in slot 2, so it runs after the create in slot 1 and before the department update
        ' in slot 3.
        gacTransTS(2).Sql = sSQL2

        'Transaction 3 - UPDATE DEPARTMENT WHERE STATEMENT
        sSQL2 = "UPDATE " & sSQL & Space(1)
        ' department_desc is left unset by the INSERT, so this update is the only place it is
        ' filled. It sets a row's department_desc only when a mstr_lists entry of type
        ' 'department' has a mstr_list_item_id equal to that row's department.
        sSQL2 = sSQL2 & "SET department_desc = mstr_list_item_desc "
        sSQL2 = sSQL2 & "FROM mstr_lists "
        ' The temp table name qualifies department because mstr_lists is also in the FROM clause.
        ' The list type is matched as the literal 'department'.
        sSQL2 = sSQL2 & "WHERE " & sSQL & ".department = mstr_list_item_id " & "AND mstr_list_type = " & "'department'"
        ' The UPDATE ... FROM form is passed through gcODBC.OracleUpdateStatementConversion with
        ' "~" as its second argument before it is stored, so slot 3 holds the converted text, not
        ' the string built above.
        sSQL2 = gcODBC.OracleUpdateStatementConversion(sSQL2, "~")
        ' Slot 3 is the last of the three statements, so department descriptions are in place
        ' before the final SELECT reads them.
        gacTransTS(3).Sql = sSQL2

        'TRANSACTION for Temporary Table
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' gcTrans is a new object on each call, and Init runs before any property is set. It
        ' describes the read that feeds the report, a SELECT from the temp table named in sSQL.
        With gcTrans
            .Init()
            .Trans = "SELECT"
            .Table = sSQL
            ' Selects department_desc rather than the department id, and includes
            ' service_item_lib_id, which is used by ORDER BY but has no report column below. Every
            ' FilterColumn assigned later names one of the temp table's columns.
            .Columns = "service_item_lib_id, service_item_lib_name, service_item_id, cpt4_code_id, service_item_desc, department_desc, modifier_1, modifier_2, " &
              "new_eff_date, new_exp_date, new_price, new_price_facility, " &
              "new_user_defined1_amt_price, new_user_defined1_amt_facility, " &
              "new_user_defined2_amt_price, new_user_defined2_amt_facility, " &
              "new_unassigned_benefit_price, new_unassigned_benefit_facility, " &
              "old_eff_date, old_exp_date, old_price, old_price_facility, " &
              "old_user_defined1_amt_price, old_user_defined1_amt_facility, " &
              "old_user_defined2_amt_price, old_user_defined2_amt_facility, " &
              "old_unassigned_benefit_price, old_unassigned_benefit_facility, " &
              "new_rvu1, new_rvu2, new_rvu3, new_rvu4, new_rvu5, new_rvu6, new_rvu7, new_rvu8, " &
              "old_rvu1, old_rvu2, old_rvu3, old_rvu4, old_rvu5, old_rvu6, old_rvu7, old_rvu8, " &
              "new_rvu_adj_tot, new_cost_to_perform, new_time_to_perform, " &
              "old_rvu_adj_tot, old_cost_to_perform, old_time_to_perform, " &
              "new_modifier_1, new_modifier_2, new_cpt4_code_id, new_description "
            ' Rows come back grouped by library id, then service item, then old CPT4 code, which
            ' matches the grouping and page breaks set on the first report column.
            .OrderBy = "ORDER BY service_item_lib_id, service_item_id, cpt4_code_id"
        End With

        'Set the report column collection.
        gacColumns = Nothing
        ' The ReDim bound of 53 equals the number of With blocks below, so slots 1 to 53 are all
        ' configured and slot 0 is unused. Adding a column block without raising this bound makes
        ' gacColumns(iFnt) go past the end of the array.
        ReDim gacColumns(53)
        For iCnt = 1 To UBound(gacColumns)
            gacColumns(iCnt) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts with the contains-text filter with no dialog. Date, amount and
            ' RVU columns override it below, and text columns such as modifiers, descriptions and
            ' the time-to-perform columns keep this default.
            gacColumns(iCnt).FilterType = gcFLT_FILTER.FLT_ENTRY_CONTAINS_NO_DIALOG
        Next
        ' iFnt goes up by one before each later block, so a block's array slot is its place in
        ' this sequence. Moving or inserting a block renumbers all the blocks after it.
        iFnt = 1
        With gacColumns(iFnt)
            .ColumnName = "Lib Name"
            .ColumnWidth = 106
            ' This is the only column with ColumnGroupBy and PageBreak set, so library name is the
            ' top-level grouping. Its SortOrder of 1 lines up with service_item_lib_id leading the
            ' ORDER BY.
            .ColumnGroupBy = True
            .FilterColumn = "service_item_lib_name"
            .ColumnAlias = IDH_ADV_SIMULATION_LIBRARIES_SELECT_W9
            .SortOrder = 1
            .PageBreak = True
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            .ColumnAlias = IDH_SERVICE_ITEM_SANS_MODS
            ' Sort level 2, the service item id, which is also second in the ORDER BY.
            .SortOrder = 2
        End With

        ''Column 3
        iFnt = iFnt + 1
        ' Columns 3 to 6 show the replacement modifiers, CPT4 code and description taken from the
        ' new_ columns. The old values follow in columns 7 to 10.
        With gacColumns(iFnt)
            .ColumnName = "New Mod1"
            .ColumnWidth = 27
            .FilterColumn = "new_modifier_1"
            .ColumnAlias = IDH_NEW_MODIFIER1
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Mod2"
            .ColumnWidth = 27
            .FilterColumn = "new_modifier_2"
            .ColumnAlias = IDH_NEW_MODIFIER2
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New CPT4 Code"
            .ColumnWidth = 36
            .FilterColumn = "new_cpt4_code_id"
            .ColumnAlias = IDH_NEW_SHORTHAND_CPT4_CODE
            .SortOrder = 3
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Description"
            .ColumnWidth = 80
            .FilterColumn = "new_description"
            .ColumnAlias = IDH_NEW_DESCRIPTION
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Mod1"
            .ColumnWidth = 27
            ' The unprefixed modifier_1, modifier_2, cpt4_code_id and service_item_desc columns
            ' carry the old values, because the INSERT copied them from the source table's
            ' unprefixed columns.
            .FilterColumn = "modifier_1"
            .ColumnAlias = IDH_SI_MODIFIER1
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Mod2"
            .ColumnWidth = 27
            .FilterColumn = "modifier_2"
            .ColumnAlias = IDH_SI_MODIFIER2
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old CPT4"
            .ColumnWidth = 36
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = IDH_SERVICE_ITEM_CODE
            .SortOrder = 3
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_desc"
            .ColumnAlias = IDH_SI_DESCRIPTION
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Department"
            .ColumnWidth = 80
            .FilterColumn = "department_desc"
            .ColumnAlias = IDH_DEP_DEPT_MAINT_DEPARTMENT_LIST
            ' SQLStatement is the text "3", the same number as the gacTransTS slot whose UPDATE
            ' fills department_desc, the column this entry filters on.
            .SQLStatement = "3"
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "new_eff_date"
            ' Dates are stored as char(8) in the temp table. Date display goes through FormatCol,
            ' while the currency columns below use ColumnFormat, and the date filter type replaces
            ' the text default.
            .FormatCol = gcREPTS_ColumnFormat.FORMAT_DATE
            .ColumnAlias = IDH_NEW_EFFECTIVE_DATE
            .FilterType = gcFLT_FILTER.FLT_DATE_TO2
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "new_exp_date"
            .FormatCol = gcREPTS_ColumnFormat.FORMAT_DATE
            .ColumnAlias = IDH_NEW_EXP_DATE
            .FilterType = gcFLT_FILTER.FLT_DATE_TO2
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Unit Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            ' Price columns are right-aligned, use the signed two-decimal currency format, and
            ' take the amount filter type in place of the text default.
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_price"
            .ColumnAlias = IDH_NEW_COST_BASED_UNIT_PRICE
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Facility Unit Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_price_facility"
            .ColumnAlias = IDH_NEW_COST_BASED_UNIT_PRICE_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' IIf evaluates both arguments, so the preference lookup runs twice for each header.
            ' When the lookup returns something other than Nothing, the header becomes New plus
            ' that text plus " - Non-Facility". For example, a preference of "Alt Fee" gives "New
            ' Alt Fee - Non-Facility". Otherwise the header is "New UD1 Price - Non-Facility".
            .ColumnName = "New " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) & " - Non-Facility", "UD1 Price - Non-Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_user_defined1_amt_price"
            .ColumnAlias = IDH_NEW_ALT_COST_1_PRICE_NON_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' Same preference and fallback as the previous header, with " - Facility" appended, so
            ' both UD1 headers change together when the preference is set.
            .ColumnName = "New " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) & " - Facility", "UD1 Price - Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_user_defined1_amt_facility"
            .ColumnAlias = IDH_NEW_ALT_COST_1_AMT_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' The UD2 headers follow the UD1 pattern but read the UDA2 price preference, with "UD2
            ' Price" as the fallback text.
            .ColumnName = "New " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) & " - Non-Facility", "UD2 Price - Non-Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_user_defined2_amt_price"
            .ColumnAlias = IDH_NEW_ALT_COST_2_PRICE_NON_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) & " - Facility", "UD2 Price - Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_user_defined2_amt_facility"
            .ColumnAlias = IDH_NEW_ALT_COST_2_AMT_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Unassigned Benefit PriceUnit Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_unassigned_benefit_price"
            .ColumnAlias = IDH_NEW_UNASSIGNED_BENEFIT_ROW_PTS_PRICE
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' The unassigned benefit columns use fixed header text, not an enterprise preference.
            .ColumnName = "New Unassigned Benefit Facility Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_unassigned_benefit_facility"
            .ColumnAlias = IDH_NEW_UNASSIGNED_BENEFIT_ROW_PTS_PRICE_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' Columns 22 to 31 repeat the new-value block for the old_ columns, in the same order
            ' and with the same formats and filter types.
            .ColumnName = "Old Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "old_eff_date"
            .FormatCol = gcREPTS_ColumnFormat.FORMAT_DATE
            .ColumnAlias = IDH_OLD_EFFECTIVE_DATE
            .FilterType = gcFLT_FILTER.FLT_DATE_TO2
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "old_exp_date"
            .FormatCol = gcREPTS_ColumnFormat.FORMAT_DATE
            .ColumnAlias = IDH_OLD_EXP_DATE
            .FilterType = gcFLT_FILTER.FLT_DATE_TO2
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Unit Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_price"
            .ColumnAlias = IDH_OLD_COST_BASED_UNIT_PRICE
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Facility Unit Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_price_facility"
            .ColumnAlias = IDH_OLD_COST_BASED_UNIT_PRICE_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' Old headers call the same preferences as the new ones, so a preference change
            ' renames old and new columns alike.
            .ColumnName = "Old " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) & " - Non-Facility", "UD1 Price - Non-Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_user_defined1_amt_price"
            .ColumnAlias = IDH_OLD_ALT_COST_1_PRICE_NON_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA1_PRICE, False) & " - Facility", "UD1 Price - Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_user_defined1_amt_facility"
            .ColumnAlias = IDH_OLD_ALT_COST_1_AMT_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) & " - Non-Facility", "UD2 Price - Non-Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_user_defined2_amt_price"
            .ColumnAlias = IDH_OLD_ALT_COST_2_PRICE_NON_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old " & IIf(gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) <> Nothing, gcODBC.GetEnterprisePref(gcToolBox.EMC_ENTR_PREF_UDA2_PRICE, False) & " - Facility", "UD2 Price - Facility")
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_user_defined2_amt_facility"
            .ColumnAlias = IDH_OLD_ALT_COST_2_AMT_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Unassigned Benefit Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_unassigned_benefit_price"
            .ColumnAlias = IDH_OLD_UNASSIGNED_BENEFIT_ROW_PTS_PRICE
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Unassigned Benefit Facility Price"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "old_unassigned_benefit_facility"
            .ColumnAlias = IDH_OLD_UNASSIGNED_BENEFIT_ROW_PTS_PRICE_FACILITY
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 1"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            ' The RVU columns use FORMAT_CURR2_SIGN_N and FLT_NEG_AMOUNT_TO in place of the price
            ' columns' format and filter pair. The temp table declares them numeric(5,2) null.
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu1"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU1
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 2"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu2"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU2
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 3"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu3"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU3
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 4"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu4"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU4
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 5"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu5"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU5
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 6"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu6"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU6
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 7"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu7"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU7
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New RVU 8"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu8"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU8
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' Columns 40 to 47 are the old RVUs, set up the same way as the new RVUs in columns 32
            ' to 39.
            .ColumnName = "Old RVU 1"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu1"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU1
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 2"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu2"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU2
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 3"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu3"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU3
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 4"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu4"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU4
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 5"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu5"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU5
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 6"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu6"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU6
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 7"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu7"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU7
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old RVU 8"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu8"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU8
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' The adjusted RVU total uses the RVU format and filter pair, and the cost to perform
            ' beside it uses the currency pair.
            .ColumnName = "New RVU Adj Tot"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "new_rvu_adj_tot"
            .ColumnAlias = IDH_NEW_ALTERNATE_RVU_ADJ_TOT
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Cost to Perform"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "new_cost_to_perform"
            .ColumnAlias = IDH_NEW_COST_TO_PERFORM
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "New Time to Perform"
            .ColumnWidth = 36
            ' Time to perform is varchar(5), so it gets no alignment, format or filter override
            ' and keeps the contains-text filter.
            .FilterColumn = "new_time_to_perform"
            .ColumnAlias = IDH_NEW_TIME_TO_PERFORM
            .SortOrder = 3
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            ' The last three columns repeat the adjusted total, cost and time layout for the old_
            ' values, which brings the count to exactly 53.
            .ColumnName = "Old RVU Adj Tot"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN_N
            .FilterColumn = "Old_rvu_adj_tot"
            .ColumnAlias = IDH_OLD_ALTERNATE_RVU_ADJ_TOT
            .FilterType = gcFLT_FILTER.FLT_NEG_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Cost to Perform"
            .ColumnWidth = 80
            .ColumnAlign = gcREPTS_ColumnAlign.ALIGN_RIGHT
            .ColumnFormat = gcEPMU.FORMAT_CURR2_SIGN
            .FilterColumn = "Old_cost_to_perform"
            .ColumnAlias = IDH_OLD_COST_TO_PERFORM
            .FilterType = gcFLT_FILTER.FLT_AMOUNT_TO
        End With

        iFnt = iFnt + 1
        With gacColumns(iFnt)
            .ColumnName = "Old Time to Perform"
            .ColumnWidth = 36
            .FilterColumn = "Old_time_to_perform"
            .ColumnAlias = IDH_OLD_TIME_TO_PERFORM
            ' This is the last of the 53 slots, so the column array is now full and the method
            ' returns with every global set.
            .SortOrder = 3
        End With
    End Sub
#End Region

End Module
#End Region
