' Sets up the NDC report in the same way: one temp table entry, five SQL statements, a select in
' gcTrans and fourteen column definitions, all written to shared report globals. Statement 1
' creates the temp table and statement 2 copies every ndc_mstr row into it. Statements 3 to 5 then
' fill the library description and the creator and modifier names by lookup, so they depend on the
' copy having run first. The final select reads these filled columns back, ordered by library
' description.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns

Module modNDC
	
	Public Sub NGSetupNDC()

           Dim y As Short
           Dim i As Short
		
		'  Create the temp table array
		ReDim gacTempTbls(1)
		
		' Only index 1 of gacTempTbls is used; index 0 stays Nothing.
		For y = 1 To UBound(gacTempTbls)
			gacTempTbls(y) = New BelraVo
		Next 
		
		Dim sTempName As String
		sTempName = gcReportMisc.GetRptTempTableName("LB")
		
		With gacTempTbls(1)
			.TempTblName = sTempName
			.TempTblType = 1
			.TempTblAll = True
		End With
		
		'  Allocate the transaction structure array
		ReDim gacTransTS(5)
		ReDim gayFilterSQLType(5)
		
		' Five statements fill slots 1 to 5, and gayFilterSQLType shares the same bound with each
		' entry set to 1.
		For y = 1 To UBound(gacTransTS)
			gacTransTS(y) = New MITAREXTransTSType
			gayFilterSQLType(y) = 1
		Next 
		
		Dim sSQL As String = String.Empty
           ' lib_desc, creator_name and modify_name are not supplied by the insert; the updates
           ' below fill them.
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempName, Nothing) & " ("
		sSQL = sSQL & "lib_id  uniqueidentifier "
		sSQL = sSQL & ",lib_desc varchar(50) "
		sSQL = sSQL & ",ndc_id  varchar(11) "
		sSQL = sSQL & ",ndc_desc  varchar(250) "
		sSQL = sSQL & ",drug_price  numeric(19,2) "
		sSQL = sSQL & ",basis_measure  varchar(2) "
		sSQL = sSQL & ",drug_count  varchar(17) "
		sSQL = sSQL & ",cpt4_code varchar(13) "
		sSQL = sSQL & ",eff_date varchar(8) "
		sSQL = sSQL & ", exp_date varchar(8) "
		sSQL = sSQL & ", delete_ind char(1) "
		sSQL = sSQL & ", create_timestamp datetime "
		sSQL = sSQL & ", created_by  int "
		sSQL = sSQL & ", creator_name  varchar(40) "
		sSQL = sSQL & ", modify_timestamp datetime "
		sSQL = sSQL & ", modified_by  int "
		sSQL = sSQL & ", modify_name  varchar(40) "
                       sSQL = sSQL & ")" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = sSQL
		
		' Source and target columns have different names and are matched by position. library_id
		' maps to lib_id, description to ndc_desc, drug_unit_price to drug_price, basis_of_measure
		' to basis_measure, drug_unit_count to drug_count and cpt4_code_id to cpt4_code, so
		' reordering only one of the lists puts data into the wrong columns.
		sSQL = "INSERT into " & sTempName & " (lib_id,ndc_id,ndc_desc,drug_price,basis_measure,drug_count,cpt4_code,eff_date, exp_date,delete_ind,"
		sSQL = sSQL & "create_timestamp, created_by, modify_timestamp, modified_by) "
		sSQL = sSQL & "SELECT library_id,ndc_id,description,drug_unit_price,basis_of_measure,drug_unit_count,cpt4_code_id,eff_date, exp_date,delete_ind,"
		sSQL = sSQL & "create_timestamp, created_by, modify_timestamp, modified_by "
		sSQL = sSQL & "FROM ndc_mstr "
		gacTransTS(2).Sql = sSQL
		
		
		' Only libraries of type 'DC' match; a row with no such library keeps lib_desc unset.
		sSQL = "UPDATE " & sTempName & " "
		sSQL = sSQL & "SET lib_desc = lm.description "
		sSQL = sSQL & "FROM library_mstr lm "
		sSQL = sSQL & "WHERE " & sTempName & ".lib_id = lm.library_id and lm.library_type ='DC'"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
           gacTransTS(3).Sql = sSQL

           ' last_name, first_name, mi and user_id are unqualified and resolve against user_mstr,
           ' because the temp table has no such columns. The result has the form 'last, first mi',
           ' with isnull turning missing parts into empty strings.
           sSQL = "UPDATE " & sTempName & " SET creator_name = isnull(last_name,'') "
           sSQL = sSQL & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') "
           sSQL = sSQL & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
           sSQL = sSQL & "WHERE " & sTempName & ".created_by = user_id"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
           gacTransTS(4).Sql = sSQL

           ' Same name format as creator_name, keyed on modified_by.
           sSQL = "UPDATE " & sTempName & " SET modify_name = isnull(last_name,'') "
           sSQL = sSQL & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(first_name,'') "
           sSQL = sSQL & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(mi,'') FROM user_mstr um "
           sSQL = sSQL & "WHERE " & sTempName & ".modified_by = user_id"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
           gacTransTS(5).Sql = sSQL

		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sTempName
			' The select reads back the filled lib_desc, creator_name and modify_name but not the
			' id columns they were looked up from.
			.Columns = " lib_desc,ndc_id,ndc_desc,drug_price,basis_measure,drug_count,cpt4_code,eff_date, exp_date,delete_ind, "
			.Columns = .Columns & "creator_name,create_timestamp,modify_name, modify_timestamp "
			.OrderBy = "order by lib_desc"
		End With
		
		' Fourteen blocks fill indices 1 to 14; adding a block requires a larger bound.
		ReDim gacColumns(14)
		
		For y = 1 To UBound(gacColumns)
			gacColumns(y) = New MITAREXReportColumns
			gacColumns(y).FilterType = 6
		Next 
		
		i = 1
		' Lib Name groups rows and is the only column with SortOrder set. It and the other plain
		' text and number columns switch from the default FilterType 6 to 1.
		With gacColumns(i)
			.ColumnName = "Lib Name"
			.ColumnWidth = 106
			.ColumnGroupBy = True
			.SortOrder = 1
			.FilterColumn = "lib_desc"
			.ColumnAlias = 1373
			.FilterType = 1
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "NDC Id"
			.ColumnWidth = 73
			.FilterColumn = "ndc_id"
			.ColumnAlias = 1421
			.FilterType = 1
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "NDC Desc"
			.ColumnWidth = 146
			.FilterColumn = "ndc_desc"
			.ColumnAlias = 2820
			.FilterType = 1
		End With
		i = i + 1
		
		' CPT4 keeps the default FilterType 6 and sets ColumnType 3 instead.
		With gacColumns(i)
			.ColumnName = "CPT4"
			.ColumnWidth = 72
			.FilterColumn = "cpt4_code"
			.ColumnAlias = 1307
			.ColumnType = 3
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "DrugPrice"
			.ColumnWidth = 80
			.FilterColumn = "drug_price"
			.ColumnAlias = 2453
			.FilterType = 1
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "BasisOfMeasure"
			.ColumnWidth = 53
			.FilterColumn = "basis_measure"
			.ColumnAlias = 1762
			.FilterType = 1
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "DrugCount"
			.ColumnWidth = 53
			.FilterColumn = "drug_count"
			.ColumnAlias = 1763
			.FilterType = 1
		End With
		i = i + 1
		
		' The varchar(8) date columns use FormatCol 13, while the datetime stamps below use 39;
		' both kinds use FilterType 9.
		With gacColumns(i)
			.ColumnName = "Eff Dt"
			.ColumnWidth = 58
			.FilterColumn = "eff_date"
			.FormatCol = 13
			.FilterType = 9
			.ColumnAlias = 1308
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Exp Dt"
			.ColumnWidth = 58
			.FilterColumn = "exp_date"
			.FormatCol = 13
			.FilterType = 9
			.ColumnAlias = 1309
		End With
		i = i + 1
		
		
		With gacColumns(i)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "creator_name"
			.ColumnAlias = 65
			' SQLStatement "4" equals the index of the gacTransTS entry that fills creator_name;
			' Modified By uses "5" in the same way.
			.SQLStatement = "4"
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 64
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "modify_name"
			.ColumnAlias = 67
			.SQLStatement = "5"
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 66
		End With
		i = i + 1
		
		' delete_ind is the only column here that sets ColumnAlign, and it uses FormatCol 45.
		With gacColumns(i)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With
		' i ends at 15, one past the bound allocated for gacColumns.
		i = i + 1
		
	End Sub
End Module
