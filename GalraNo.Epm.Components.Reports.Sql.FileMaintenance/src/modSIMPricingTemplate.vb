''' <summary>
''' Builds the shared report definition in modReport for a listing of pricing templates joined to
''' their SIM pricing configurations, without running any SQL itself. NGSetupSIMPricingTemplate
''' registers two temp tables. It then stores eleven SQL strings in gacTransTS in run order: create
''' the FI table, fill it from pricing_template_mstr and sim_pricing_configuration, then nine
''' UPDATEs that fill the description and name columns the INSERT leaves empty. Last it defines one
''' filter link to the LB table, the final select and ordering in gcTrans, and 37 display columns in
''' gacColumns whose FilterColumn names must exist in the FI table.
''' </summary>
Module modSIMPricingTemplate

''' <summary>
''' Every shared array it fills is set to Nothing and re-dimensioned before use, and all loops start
''' at 1, so index 0 stays unset. A second call replaces the previous setup rather than adding to
''' it.
''' </summary>
Public Sub NGSetupSIMPricingTemplate()

	Dim x As Short
	Dim record As Short
	Dim NGFINTempTbl As String
	Dim NGCPTTempTbl As String
	Dim sqlString As String = String.Empty
	modReport.gacTempTbls = Nothing
	'**********************************************();
	' SETUP gacTempTbls - Temp Tables for this qry;
	'**********************************************();
	ReDim modReport.gacTempTbls(2)

	For x = 1 To UBound(modReport.gacTempTbls)
		modReport.gacTempTbls(x) = New TempTables.BelraVo
	Next x

	' Both names come from the shared report helper by prefix: FI is the table that holds the
	' report rows, and LB is the table the filter entry later joins against.
	NGFINTempTbl = modReport.gcReportMisc.GetRptTempTableName("FI")
	NGCPTTempTbl = modReport.gcReportMisc.GetRptTempTableName("LB")

	' Setup temp table name and type

	With modReport.gacTempTbls(1)
		.TempTblName = NGFINTempTbl
		.TempTblType = 1
		.TempTblAll = True
	End With

	With modReport.gacTempTbls(2)
		.TempTblName = NGCPTTempTbl
		' Type 113 is the same value given as TabType in gacFilterFields(1), which ties that
		' filter entry to this LB table.
		.TempTblType = 113
		.TempTblAll = True
	End With


	modReport.gacTransTS = Nothing
	' There are eleven statements, one per slot from 1 to 11. Raise the bound when adding a
	' statement, or assigning slot 12 throws IndexOutOfRangeException.
	ReDim modReport.gacTransTS(11)
	modReport.gayFilterSQLType = Nothing
	ReDim modReport.gayFilterSQLType(11)

	For x = 1 To UBound(modReport.gacTransTS)
		modReport.gacTransTS(x) = New Odbc.MITAREXTransTSType ' Instantiate a new object
		' Every statement gets filter SQL type 1, and both arrays are indexed in step.
		modReport.gayFilterSQLType(x) = 1
	Next x

	' Build Temp Table for FI of the FILTER Input screen
	sqlString = gcODBC.CreateTempTableConversion(NGFINTempTbl, Nothing) & " ("

	' Columns absent from the INSERT below, such as SIMConfig_Lib_Name, SIMPrice_Desc,
	' cpt4_description, the four ud_lib_*_desc columns and the two name columns, stay NULL until
	' the UPDATEs in slots 3 to 11 fill them.
	sqlString &= "pricing_template_lib_id  uniqueidentifier "
	sqlString &= ",SIMConfig_Lib_Name  varchar(50) "
	sqlString &= ",BBP_indicator  char(1) "
	sqlString &= ",sim_pricing_config_id  uniqueidentifier "
	sqlString &= ",SIMPrice_Desc  varchar(50) "
	sqlString &= ",service_item_id varchar(13)"
	sqlString &= ",description  varchar(80) "
	sqlString &= ",cpt4_code_id varchar(13) "
	sqlString &= ",cpt4_description  varchar(50) "
	sqlString &= ", current_price numeric(19, 2) "
	sqlString &= ", current_price_facility numeric(19, 2) "
	sqlString &= ", user_defined1_amt_lib uniqueidentifier "
	sqlString &= ",ud_lib_1_desc varchar(50) null"
	sqlString &= ", user_defined1_amt numeric(19, 2) "
	sqlString &= ", user_defined2_amt_lib uniqueidentifier "
	sqlString &= ",ud_lib_2_desc varchar(50) null"
	sqlString &= ", user_defined2_amt numeric(19, 2) "
	sqlString &= ", user_defined1_amt_lib_facility uniqueidentifier "
	sqlString &= ",ud_lib_fac_1_desc varchar(50) null"
	sqlString &= ", user_defined1_amt_facility numeric(19, 2) "
	sqlString &= ", user_defined2_amt_lib_facility uniqueidentifier "
	sqlString &= ",ud_lib_fac_2_desc varchar(50) null"
	sqlString &= ", user_defined2_amt_facility numeric(19, 2) "
	sqlString &= ",unassigned_benefit numeric(19, 2) "
	sqlString &= ", unassigned_benefit_fac numeric(19, 2) "
	sqlString &= ",modifier_1 char(2) , modifier_2 char(2) "
	sqlString &= ",cost_to_perform numeric(19,2)"
	sqlString &= ",time_to_perform numeric(19,2)"
	' numeric(5,2) holds values up to 999.99, which matches the three integer digits of the ##0.00
	' display format set on the RVU columns further down.
	sqlString &= ",rvu1 numeric(5,2) null, rvu2 numeric(5,2) null,rvu3 numeric(5,2) null, rvu4 numeric(5,2) null,rvu5 numeric(5,2) null, rvu6 numeric(5,2) null, rvu7 numeric(5,2) null, rvu8 numeric(5,2) null"
	sqlString &= ",rvu_adj_tot numeric(5,2) null"
	sqlString &= ", delete_ind char(1) "
	sqlString &= ", create_timestamp datetime "
	sqlString &= ", created_by  int "
	sqlString &= ", creator_name  varchar(40) "
	sqlString &= ", modify_timestamp datetime "
	sqlString &= ", modified_by  int "
	sqlString &= ", modify_name  varchar(40) "
	' Only the column list is written here; the opening CREATE text and the closing on-commit
	' clause both come from gcODBC.
	sqlString = sqlString & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()

	modReport.gacTransTS(1).Sql = sqlString     ' Create temp table FI

	' The INSERT list and the SELECT list are paired by position, with 35 columns each. A column
	' added to one list must go at the same position in the other, or values land in the wrong
	' column.
	sqlString = "INSERT into " & NGFINTempTbl & " (sim_pricing_config_id,pricing_template_lib_id,service_item_id,description,cpt4_code_id,current_price,current_price_facility, user_defined1_amt_lib,user_defined1_amt, "
	sqlString &= "user_defined2_amt_lib,user_defined2_amt, user_defined1_amt_lib_facility,user_defined1_amt_facility,user_defined2_amt_lib_facility,user_defined2_amt_facility,"
	sqlString &= "unassigned_benefit,unassigned_benefit_fac,modifier_1, modifier_2 ,cost_to_perform,time_to_perform,"
	sqlString &= "rvu1, rvu2,rvu3, rvu4,rvu5, rvu6, rvu7, rvu8,rvu_adj_tot,delete_ind,"
	sqlString &= "create_timestamp, created_by, modify_timestamp, modified_by) "

	' Only description and the four audit columns are qualified with PT, so description holds the
	' template row's description, and the final select later orders by it.
	sqlString = sqlString & "SELECT SP.sim_pricing_config_id,PT.pricing_template_lib_id,service_item_id,PT.description,cpt4_code_id,current_price,current_price_facility, user_defined1_amt_lib,user_defined1_amt, "
	sqlString = sqlString & "user_defined2_amt_lib,user_defined2_amt, user_defined1_amt_lib_facility,user_defined1_amt_facility,user_defined2_amt_lib_facility,user_defined2_amt_facility,"
	sqlString = sqlString & "unassigned_benefit,unassigned_benefit_fac,modifier_1, modifier_2 ,cost_to_perform,time_to_perform,"
	sqlString = sqlString & "rvu1, rvu2,rvu3, rvu4,rvu5, rvu6, rvu7, rvu8,rvu_adj_tot,delete_ind,"
	sqlString = sqlString & "PT.create_timestamp, PT.created_by, PT.modify_timestamp, PT.modified_by "
	' Comma join: each configuration row sharing a pricing_template_lib_id with a template row
	' yields one temp row. A template with three configurations therefore appears three times, and
	' a template with none is left out.
	sqlString = sqlString & "FROM pricing_template_mstr PT,sim_pricing_configuration SP "
	sqlString = sqlString & "WHERE PT.pricing_template_lib_id=SP.pricing_template_lib_id "
	' This statement is stored as written, without the conversion call that every following UPDATE
	' goes through.
	modReport.gacTransTS(2).Sql = sqlString     ' Inserts data in Temp table

	' Rows whose cpt4_code_id has no match in cpt4_code_mstr keep a NULL cpt4_description, because
	' the UPDATE only touches joined rows.
	sqlString = "UPDATE " & NGFINTempTbl & " "
	sqlString = sqlString & "SET cpt4_description = cpt.description "
	sqlString = sqlString & "FROM cpt4_code_mstr cpt "
	sqlString = sqlString & "WHERE " & NGFINTempTbl & ".cpt4_code_id = cpt.cpt4_code_id"

	' Each UPDATE from here on uses the UPDATE ... FROM join form and passes through
	' gcODBC.OracleUpdateStatementConversion with "~" before it is stored.
	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(3).Sql = sqlString     ' Update cpt4_description in temp table

	' Builds last name, comma, first name, space, middle initial. isnull turns each missing part
	' into an empty string, and GetDBConcat supplies the concatenation operator. For last 'L',
	' first 'F' and a NULL mi, the result is 'L, F ' with a trailing space.
	sqlString = "UPDATE " & NGFINTempTbl & " SET creator_name = isnull(last_name,'') "
	sqlString = sqlString & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(first_name,'') "
	sqlString = sqlString & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
	sqlString = sqlString & "WHERE " & NGFINTempTbl & ".created_by = user_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(4).Sql = sqlString     ' Update creator_name in temp table

	' Uses the same name layout as slot 4, keyed on modified_by instead of created_by.
	sqlString = "UPDATE " & NGFINTempTbl & " SET modify_name = isnull(last_name,'') "
	sqlString = sqlString & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(first_name,'') "
	sqlString = sqlString & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
	sqlString = sqlString & "WHERE " & NGFINTempTbl & ".modified_by = user_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(5).Sql = sqlString     ' Update modify_name in temp table

	' Slots 6 to 9 turn the four user-defined library ids into library_mstr descriptions with no
	' library_type check. An id with no library row leaves its *_desc column NULL.
	sqlString = "UPDATE " & NGFINTempTbl & " SET ud_lib_1_desc = lm.description" & " FROM library_mstr lm " & "WHERE " & NGFINTempTbl & ".user_defined1_amt_lib = lm.library_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(6).Sql = sqlString

	sqlString = "UPDATE " & NGFINTempTbl & " SET ud_lib_2_desc = lm.description" & " FROM library_mstr lm " & "WHERE " & NGFINTempTbl & ".user_defined2_amt_lib = lm.library_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(7).Sql = sqlString

	sqlString = "UPDATE " & NGFINTempTbl & " SET ud_lib_fac_1_desc = lm.description" & " FROM library_mstr lm " & "WHERE " & NGFINTempTbl & ".user_defined1_amt_lib_facility = lm.library_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(8).Sql = sqlString

	sqlString = "UPDATE " & NGFINTempTbl & " SET ud_lib_fac_2_desc = lm.description" & " FROM library_mstr lm " & "WHERE " & NGFINTempTbl & ".user_defined2_amt_lib_facility = lm.library_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(9).Sql = sqlString

	' Unlike slots 6 to 9, this lookup also requires library_type = 'PT'. A
	' pricing_template_lib_id that matches only a library of another type leaves SIMPrice_Desc
	' NULL.
	sqlString = "UPDATE " & NGFINTempTbl & " SET SIMPrice_Desc = lm.description" & " FROM library_mstr lm " & "WHERE " & NGFINTempTbl & ".pricing_template_lib_id = lm.library_id and lm.library_type = 'PT'"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(10).Sql = sqlString

	' Matches on both ids of the configuration row that produced each temp row in slot 2, and
	' copies that row's description and bbp_batch_ind.
	sqlString = "UPDATE " & NGFINTempTbl & " SET SIMConfig_Lib_Name = spc.description,BBP_indicator = spc.bbp_batch_ind" & " FROM sim_pricing_configuration spc " & "WHERE " & NGFINTempTbl & ".sim_pricing_config_id=spc.sim_pricing_config_id and " & NGFINTempTbl & ".pricing_template_lib_id = spc.pricing_template_lib_id"

	sqlString = gcODBC.OracleUpdateStatementConversion(sqlString, "~")

	modReport.gacTransTS(11).Sql = sqlString

	' *******************************************
	'Setup gacFilterTbls
	'    Define the filter CPT tables:
	'        For tables that can be filtered add the following to gacFilterFields:
	'        The first time a table is encountered add the following also to gacFilterTbls (reset index):
	' *******************************************
	modReport.gacFilterFields = Nothing
	' There is a single filter entry, stored at index 1.
	ReDim modReport.gacFilterFields(1)

	For x = 1 To UBound(modReport.gacFilterFields)
		modReport.gacFilterFields(x) = New FilterFields.MITAREXRptFilterFields
	Next

	With modReport.gacFilterFields(1)

		.DataType = 21
		.TabType = CStr(113)
		.SQLStatement = -1
		' This join condition links each FI row to LB entries by template library id. Its TabType
		' "113" equals the LB table's TempTblType.
		.TempTableSQL = " AND " & NGFINTempTbl & ".pricing_template_lib_id = " & NGCPTTempTbl & ".library_id"
		.IncludeFilter = True

	End With

	'Setup gcTrans Where Statements
	modReport.gcTrans = New Odbc.MITAREXTransType
	' Selects from the FI table only. pricing_template_lib_id and the four user_defined*_amt_lib
	' ids are returned but have no entry in gacColumns; sim_pricing_config_id, created_by and
	' modified_by are not selected at all.
	With modReport.gcTrans
		.Init()
		.Trans = "select"
		.Table = NGFINTempTbl

		.Columns = " pricing_template_lib_id,SIMConfig_Lib_Name,BBP_indicator,SIMPrice_Desc,service_item_id,description,cpt4_code_id,cpt4_description,current_price,current_price_facility, user_defined1_amt_lib,ud_lib_1_desc,user_defined1_amt, "
		.Columns &= "user_defined2_amt_lib,ud_lib_2_desc,user_defined2_amt, user_defined1_amt_lib_facility,ud_lib_fac_1_desc,user_defined1_amt_facility,user_defined2_amt_lib_facility,ud_lib_fac_2_desc,user_defined2_amt_facility,"
		.Columns &= "unassigned_benefit,unassigned_benefit_fac,modifier_1, modifier_2 ,cost_to_perform,time_to_perform,"
		.Columns &= "rvu1, rvu2,rvu3, rvu4,rvu5, rvu6, rvu7, rvu8,rvu_adj_tot,delete_ind,"
		.Columns &= "creator_name,create_timestamp,modify_name, modify_timestamp "

		' No WHERE text is set here, and rows are ordered by the template description copied in
		' slot 2.
		.Where = Nothing
		.OrderBy = "order by description"
	End With
	' *******************************************
	'Setup gacColumns
	'    1 table columns start:
	'        Figure number of columns for Column Array;
	' *******************************************

	modReport.gacColumns = Nothing
	' The bound of 37 matches the blocks below exactly. Each block writes gacColumns(record) and
	' then increments record, so an extra block without raising this bound would index 38 and
	' throw IndexOutOfRangeException.
	ReDim modReport.gacColumns(37)

	For x = 1 To UBound(modReport.gacColumns)
		modReport.gacColumns(x) = New Columns.MITAREXReportColumns
		' FilterType 6 is the default for every column; blocks that need another filter type
		' overwrite it.
		modReport.gacColumns(x).FilterType = 6
	Next x
	' record tracks the next free slot, so display order follows the order of the blocks below,
	' not the order of the select list.
	record = 1

	'SIM Configuration Lib Name column'
	With modReport.gacColumns(record)

		.ColumnName = "SIM Config Lib Name"
		.ColumnWidth = 106
		.FilterColumn = "SIMConfig_Lib_Name"
		.ColumnAlias = 3022
		record = record + 1

	End With

	'BBP Indicator column'
	With modReport.gacColumns(record)

		.ColumnName = "BBP indicator"
		.ColumnWidth = 24
		.FilterColumn = "BBP_indicator"
		.ColumnAlias = 3023
		record = record + 1

	End With

	'SIMPricing Template column'
	With modReport.gacColumns(record)

		.ColumnName = "SIMPricing Template Desc"
		.ColumnWidth = 106
		.FilterColumn = "SIMPrice_Desc"
		.ColumnAlias = 2802
		' This is the only text column that overrides the default filter type, setting it to 1.
		.FilterType = 1
		record = record + 1

	End With

	'service item column
	With modReport.gacColumns(record)

		.ColumnName = "Sv It"
		.ColumnWidth = 36
		.FilterColumn = "service_item_id"
		.ColumnAlias = 118
		.ColumnType = 3
		' Service item and CPT4 get sort orders 2 and 3; no column in this setup is given sort
		' order 1.
		.SortOrder = 2
		record = record + 1

	End With

	'service item description column
	With modReport.gacColumns(record)

		.ColumnName = "Sv It Desc"
		.ColumnWidth = 80
		.FilterColumn = "description"
		.ColumnAlias = 1374
		record = record + 1

	End With


	'CPT4 column
	With modReport.gacColumns(record)

		.ColumnName = "CPT4"
		.ColumnWidth = 72
		.FilterColumn = "cpt4_code_id"
		.ColumnAlias = 1307
		.SortOrder = 3

		record = record + 1

	End With

	'CPT4 description column
	With modReport.gacColumns(record)

		.ColumnName = "CPT4 Desc"
		.ColumnWidth = 80
		.FilterColumn = "cpt4_description"
		.ColumnAlias = 117
		record = record + 1

	End With

	'Non-Facility update price description column 
	With modReport.gacColumns(record)

		.ColumnName = "Non-Fac UP"
		.ColumnWidth = 66
		.ColumnAlign = 2
		.FilterType = 5
		.FilterColumn = "current_price"
		.ColumnAlias = 1614
		.FilterType = 5

		record = record + 1

	End With

	'Facility update price'
	With modReport.gacColumns(record)

		.ColumnName = "Fac UP"
		.ColumnWidth = 66
		.ColumnAlign = 2
		.FilterType = 5
		.FilterColumn = "current_price_facility"
		.ColumnAlias = 1777
		.FilterType = 5

		record = record + 1

	End With

	'Userdefined1_amt_lib column'
	With modReport.gacColumns(record)

		.ColumnName = "User Def 1 Child Non-Fac Lib"
		.ColumnWidth = 106
		.ColumnAlign = 0
		.FilterType = 6
		' The library columns show the description resolved by slots 6 to 9, not the library id
		' itself.
		.FilterColumn = "ud_lib_1_desc"
		.ColumnAlias = 2655
		record = record + 1

	End With

	'Userdefined1_amt_column
	With modReport.gacColumns(record)

		.ColumnName = "User Def 1 Cur Non Fac Price"
		.ColumnWidth = 66
		.ColumnAlign = 0
		.FilterType = 5
		.FilterColumn = "user_defined1_amt"
		.ColumnAlias = 2656
		record = record + 1

	End With

	'Userdefined2_amt_lib column'
	With modReport.gacColumns(record)

		.ColumnName = "User Def 2 Child Non-Fac Lib"
		.ColumnWidth = 106
		.ColumnAlign = 0
		.FilterType = 6
		.FilterColumn = "ud_lib_2_desc"
		.ColumnAlias = 2658
		record = record + 1

	End With

	'Userdefined2_amt_column

	With modReport.gacColumns(record)

		.ColumnName = "User Def 2 Cur Non Fac Price"
		.ColumnWidth = 66
		.ColumnAlign = 0
		.FilterType = 5
		.FilterColumn = "user_defined2_amt"
		.ColumnAlias = 2659
		record = record + 1

	End With

	'Userdefined1_amt_lib_facility column'
	With modReport.gacColumns(record)

		.ColumnName = "User Def 1 Child Fac Lib"
		.ColumnWidth = 106
		.ColumnAlign = 0
		.FilterType = 6
		.FilterColumn = "ud_lib_fac_1_desc"
		.ColumnAlias = 2788
		record = record + 1

	End With

	'Userdefined1_amt_facility'
	With modReport.gacColumns(record)

		.ColumnName = "User Def 1 Cur Fac Price"
		.ColumnWidth = 66
		.ColumnAlign = 0
		.FilterType = 5
		.FilterColumn = "user_defined1_amt_facility"
		.ColumnAlias = 2782
		record = record + 1

	End With

	'Userdefined2_amt_lib_facility column'
	With modReport.gacColumns(record)

		.ColumnName = "User Def 2 Child Fac Lib"
		.ColumnWidth = 106
		.ColumnAlign = 0
		.FilterType = 6
		.FilterColumn = "ud_lib_fac_2_desc"
		.ColumnAlias = 2789
		record = record + 1

	End With

	'Userdefined2_amt_facility
	With modReport.gacColumns(record)

		.ColumnName = "User Def 2 Cur Fac Price"
		.ColumnWidth = 66
		.ColumnAlign = 0
		.FilterType = 5
		.FilterColumn = "user_defined2_amt_facility"
		.ColumnAlias = 2783
		record = record + 1

	End With

	'Unassigned_Benefit column'
	With modReport.gacColumns(record)

		.ColumnName = "Unassigned Benefit"
		.ColumnWidth = 53
		.ColumnAlign = 2
		' Money columns use filter type 5, and the unassigned benefit, cost and time columns are
		' right-aligned with ColumnAlign 2.
		.FilterType = 5
		.FilterColumn = "unassigned_benefit"
		.ColumnAlias = 2784
		record = record + 1

	End With

	'Unassigned_Benefit_fac column'
	With modReport.gacColumns(record)

		.ColumnName = "Unassigned Benefit Fac"
		.ColumnWidth = 53
		.ColumnAlign = 2
		.FilterType = 5
		.FilterColumn = "unassigned_benefit_fac"
		.ColumnAlias = 2785
		record = record + 1

	End With

	With modReport.gacColumns(record)

		.ColumnName = "Mod1"
		.ColumnWidth = 0
		.FilterColumn = "modifier_1"
		.ColumnAlias = 120
		record = record + 1

	End With

	With modReport.gacColumns(record)

		.ColumnName = "Mod2"
		.ColumnWidth = 0
		.FilterColumn = "modifier_2"
		.ColumnAlias = 121
		record = record + 1

	End With

	'Cost_to_Perform column'
	With modReport.gacColumns(record)

		.ColumnName = "Cost to Perform"
		.ColumnWidth = 53
		.ColumnAlign = 2
		.FilterType = 5
		.FilterColumn = "cost_to_perform"
		.ColumnAlias = 1803
		record = record + 1

	End With

	'Time_to_Perform column'
	With modReport.gacColumns(record)

		.ColumnName = "Time to Perform"
		.ColumnWidth = 53
		.ColumnAlign = 2
		.FilterType = 5
		.FilterColumn = "time_to_perform"
		.ColumnAlias = 2786
		record = record + 1

	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 1"
		.ColumnWidth = 33
		.FilterColumn = "rvu1"
		' ##0.00 always prints two decimals and at least one integer digit, so 1.5 shows as 1.50
		' and 0 as 0.00.
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 129
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 2"
		.ColumnWidth = 33
		.FilterColumn = "rvu2"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 131
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 3"
		.ColumnWidth = 33
		.FilterColumn = "rvu3"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 133
		.FilterType = 7
		record = record + 1
	End With


	With modReport.gacColumns(record)

		.ColumnName = "RVU 4"
		.ColumnWidth = 33
		.FilterColumn = "rvu4"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 135
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 5"
		.ColumnWidth = 33
		.FilterColumn = "rvu5"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1795
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 6"
		.ColumnWidth = 33
		.FilterColumn = "rvu6"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1797
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 7"
		.ColumnWidth = 33
		.FilterColumn = "rvu7"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1799
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU 8"
		.ColumnWidth = 33
		.FilterColumn = "rvu8"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 1801
		.FilterType = 7
		record = record + 1
	End With

	With modReport.gacColumns(record)

		.ColumnName = "RVU Total"
		.ColumnWidth = 33
		.FilterColumn = "rvu_adj_tot"
		.ColumnFormat = "##0.00"
		.ColumnAlign = 2
		.ColumnAlias = 2787
		.FilterType = 7
		record = record + 1
	End With

	'Created_by column'
	With modReport.gacColumns(record)

		.ColumnName = "Created By"
		.ColumnWidth = 93
		.FilterColumn = "creator_name"
		.ColumnAlias = 65
		' "4" equals the gacTransTS index of the UPDATE that fills creator_name, just as "5" below
		' matches the slot that fills modify_name.
		.SQLStatement = "4"
		record = record + 1

	End With

	'Create_timestamp column'

	With modReport.gacColumns(record)

		.ColumnName = "Crt Dt"
		.ColumnWidth = 58
		.FilterColumn = "create_timestamp"
		' Both timestamp columns share FormatCol 39 and filter type 9, unlike the text, money and
		' RVU columns.
		.FormatCol = 39
		.FilterType = 9
		.ColumnAlias = 64
		record = record + 1

	End With

	'modified_by column'
	With modReport.gacColumns(record)

		.ColumnName = "Modified By"
		.ColumnWidth = 93
		.FilterColumn = "modify_name"
		.ColumnAlias = 67
		.SQLStatement = "5"
		record = record + 1

	End With

	'modify_timestamp column'

	With modReport.gacColumns(record)

		.ColumnName = "Mod Dt"
		.ColumnWidth = 58
		.FilterColumn = "modify_timestamp"
		.FormatCol = 39
		.FilterType = 9
		.ColumnAlias = 66
		record = record + 1

	End With

	'delete_ind column'
	With modReport.gacColumns(record)

		.ColumnName = "Hid"
		.ColumnWidth = 24
		.ColumnAlign = 1
		.FilterColumn = "delete_ind"
		' delete_ind appears under the short heading Hid with FormatCol 45, the only column here
		' given that format. It is the 37th and last slot.
		.FormatCol = 45
		.ColumnAlias = 492
		record = record + 1

	End With

End Sub

End Module
