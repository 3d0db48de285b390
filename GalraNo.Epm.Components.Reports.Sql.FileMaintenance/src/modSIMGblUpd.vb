' Prepares a report of service item price changes. It registers one report temp table and queues
' three SQL statements: one creates that table, one copies old and new price rows into it from the
' caller's table sTempTbl joined to library_mstr, and one fills in department descriptions. It
' then defines the final SELECT and fifteen display columns. All of this goes into shared
' module-level arrays and gcTrans, not a return value. Statement 2 needs the table from statement
' 1, and statement 3 needs the rows from statement 2.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modSIMGblUpd
	
	Public Sub NGSetupSIMGlobalUpdate(ByRef sTempTbl As String)
		
		' The arrays here are used from index 1, so ReDim(1) gives slots 0 and 1 and slot 0 is
		' never filled.
		ReDim gacTempTbls(1)
		
		Dim i As Short
		For i = 1 To UBound(gacTempTbls)
			gacTempTbls(i) = New BelraVo
		Next 
		Dim sTempTblP As String
		sTempTblP = gcReportMisc.GetRptTempTableName("FC")
		With gacTempTbls(1)
			.TempTblName = sTempTblP
			.TempTblType = 1
			.TempTblAll = True
		End With
		' There is one slot per SQL statement, and each gets filter SQL type 1, so both arrays
		' must be sized to the number of .Sql assignments below.
		ReDim gacTransTS(3)
		ReDim gayFilterSQLType(3)
		For i = 1 To UBound(gacTransTS)
			gacTransTS(i) = New MITAREXTransTSType
			gayFilterSQLType(i) = 1
		Next 
		Dim sSQL As String
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempTblP, vbNullString) & "(service_item_lib_id uniqueidentifier, service_item_lib_name varchar(50), service_item_id char(12), cpt4_code_id char(13), service_item_desc varchar(80), old_eff_date char(8), old_exp_date char(8), old_price numeric(19,2), old_price_facility numeric(19,2), new_eff_date char(8), new_exp_date char(8), new_price numeric(19,2), new_price_facility numeric(19,2), department uniqueidentifier, department_desc varchar(100), modifier_1 char(2) null, modifier_2 char(2) null) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSQL
		
		'Update price history table.
		sSQL = "INSERT INTO " & sTempTblP & "(service_item_lib_id, service_item_id, cpt4_code_id, service_item_desc, old_eff_date, old_exp_date, old_price, old_price_facility, new_eff_date, new_exp_date, new_price, new_price_facility, department, service_item_lib_name, modifier_1, modifier_2 ) "
		' The source's eff_date, exp_date, current_price and current_price_facility become the
		' new_* columns, and the old_* columns copy straight across. The library name comes from
		' library_mstr.description. Rows whose library is not an 'SI' entry in library_mstr are
		' dropped by the join.
		sSQL = sSQL & "SELECT service_item_lib_id, service_item_id, cpt4_code_id, service_item_desc, old_eff_date, old_exp_date, old_price, old_price_facility, eff_date, exp_date, current_price, current_price_facility, department, lm.description, modifier_1, modifier_2 "
		sSQL = sSQL & "FROM " & sTempTbl & ", library_mstr lm WHERE service_item_lib_id = lm.library_id and library_type = 'SI'"
		gacTransTS(2).Sql = sSQL
		' The insert leaves department_desc null. This UPDATE fills it from the 'department'
		' master list, and rows with no matching list item keep null.
		sSQL = "UPDATE " & sTempTblP & Space(1)
		sSQL = sSQL & "SET department_desc = mstr_list_item_desc "
		sSQL = sSQL & "FROM mstr_lists "
		sSQL = sSQL & "WHERE " & sTempTblP & ".department = mstr_list_item_id AND mstr_list_type = 'department'"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(3).Sql = sSQL
		
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "SELECT"
			.Table = sTempTblP
			' The columns are listed in the same order as gacColumns 1 to 15. The ORDER BY matches
			' SortOrder 1 to 3 on the Lib Name, Sv It and CPT4 columns.
			.Columns = "service_item_lib_name, service_item_id, modifier_1, modifier_2, cpt4_code_id, service_item_desc, department_desc, new_eff_date, new_exp_date, new_price, new_price_facility, old_eff_date, old_exp_date, old_price, old_price_facility "
			.OrderBy = "ORDER BY service_item_lib_name, service_item_id, cpt4_code_id"
		End With
		
		' Every column starts with FilterType 6, which the date columns override with 2 and the
		' price columns with 5. i1 moves up one slot per With block, so this size must equal the
		' number of blocks.
		ReDim gacColumns(15)
		For i = 1 To UBound(gacColumns)
			gacColumns(i) = New MITAREXReportColumns
			gacColumns(i).FilterType = 6
		Next 
		
		Dim i1 As Short
		i1 = 1
		' Library name is the first sort key and is flagged for grouping and page break, so each
		' library's rows come together from the ORDER BY.
		With gacColumns(i1)
			.ColumnName = "Lib Name"
			.ColumnWidth = 106
			.ColumnGroupBy = True
			.FilterColumn = "service_item_lib_name"
			.ColumnAlias = 1373
			.SortOrder = 1
			.PageBreak = True
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Sv It"
			.ColumnWidth = 36
			.FilterColumn = "service_item_id"
			.ColumnAlias = 118
			.SortOrder = 2
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Mod1"
			.ColumnWidth = 27
			.FilterColumn = "modifier_1"
			.ColumnAlias = 120
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Mod2"
			.ColumnWidth = 27
			.FilterColumn = "modifier_2"
			.ColumnAlias = 121
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "CPT4"
			.ColumnWidth = 36
			.FilterColumn = "cpt4_code_id"
			.ColumnAlias = 1307
			.SortOrder = 3
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Sv It Desc"
			.ColumnWidth = 80
			.FilterColumn = "service_item_desc"
			.ColumnAlias = 119
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Department"
			.ColumnWidth = 80
			.FilterColumn = "department_desc"
			.ColumnAlias = 702
			' "3" is the gacTransTS index of the UPDATE that fills department_desc.
			.SQLStatement = "3"
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "New Eff Dt"
			.ColumnWidth = 58
			.FilterColumn = "new_eff_date"
			.FormatCol = 13
			.ColumnAlias = 1308
			.FilterType = 2
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "New Exp Dt"
			.ColumnWidth = 58
			.FilterColumn = "new_exp_date"
			.FormatCol = 13
			.ColumnAlias = 1309
			.FilterType = 2
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "New Unit Price"
			.ColumnWidth = 80
			.ColumnAlign = 2
			' The second format section handles negatives, so 1234 shows as $1,234.00 and -12.5 as
			' -$12.50.
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.FilterColumn = "new_price"
			.ColumnAlias = 1614
			.FilterType = 5
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "New Facility Unit Price"
			.ColumnWidth = 80
			.ColumnAlign = 2
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.FilterColumn = "new_price_facility"
			.ColumnAlias = 1777
			.FilterType = 5
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Old Eff Dt"
			.ColumnWidth = 58
			.FilterColumn = "old_eff_date"
			.FormatCol = 13
			.ColumnAlias = 1617
			.FilterType = 2
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Old Exp Dt"
			.ColumnWidth = 58
			.FilterColumn = "old_exp_date"
			.FormatCol = 13
			.ColumnAlias = 1616
			.FilterType = 2
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Old Unit Price"
			.ColumnWidth = 80
			.ColumnAlign = 2
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.FilterColumn = "old_price"
			.ColumnAlias = 1615
			.FilterType = 5
		End With
		i1 = i1 + 1
		With gacColumns(i1)
			.ColumnName = "Old Facility Unit Price"
			.ColumnWidth = 80
			.ColumnAlign = 2
			.ColumnFormat = "$#,##0.00;-$#,##0.00"
			.FilterColumn = "old_price_facility"
			.ColumnAlias = 1819
			.FilterType = 5
		End With
		i1 = i1 + 1
	End Sub
End Module
