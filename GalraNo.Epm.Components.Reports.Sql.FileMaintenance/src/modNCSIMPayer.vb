' Builds the report setup for the nc_sim_lib_Config data by filling shared report globals: one
' temp table entry in gacTempTbls, nine SQL statements in gacTransTS, the final select in gcTrans
' and sixteen column definitions in gacColumns. The statements are laid out so each relies only on
' those before it. The first creates the temp table, the second copies the configuration rows into
' it, and the rest fill descriptive columns by looking up the copied ids. Every statement embeds
' the same generated temp table name, so it is fetched once and reused.
Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns

Module modNCSIMPayer
	
	Public Sub NGEPMNCSIMPayers()
		
		'  Create the temp table array
		ReDim gacTempTbls(1)
		
		Dim y As Short
		Dim i As Short
		
		' ReDim with an upper bound of 1 allocates indices 0 and 1; this loop, like the others
		' here, fills from 1, leaving index 0 as Nothing.
		For y = 1 To UBound(gacTempTbls)
			gacTempTbls(y) = New BelraVo
		Next 
		
		Dim sTempName As String
		' The name is concatenated straight into every SQL string below, so all statements and the
		' temp table entry must share this single value.
		sTempName = gcReportMisc.GetRptTempTableName("FI")
		
		With gacTempTbls(1)
			.TempTblName = sTempName
			.TempTblType = 1
			.TempTblAll = True
		End With

		'  Allocate the transaction structure array
		ReDim gacTransTS(9)
		ReDim gayFilterSQLType(9)
		
		' ReDim with bound 9 gives nine usable slots, 1 to 9, one per statement built below;
		' gayFilterSQLType is a parallel array and needs the same bound, and each of its entries
		' is set to 1.
		For y = 1 To UBound(gacTransTS)
			gacTransTS(y) = New MITAREXTransTSType
			gayFilterSQLType(y) = 1
		Next 
		
		Dim sSQL As String
           ' Statement 1 creates the temp table, with the provider wrapping the column list in its
           ' own create and on-commit clauses. The name, list and lookup columns accept null
           ' because the insert leaves them empty for the later updates.
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTempName, Nothing) & "(nc_sim_lib_id uniqueidentifier null, nc_sim_line_id uniqueidentifier null, library_name varchar(50) null, " & _
                   " eff_date char(8) null, exp_date char(8) null, description varchar(255) null, " & _
                   " nc_sims_name varchar(2000) null," & _
                   "nc_payers_name varchar(2000) null," & _
                   "nc_prior_payers_name varchar(2000) null," & _
                   "bal_ctrl_move_to_payer char(1) NULL, auto_adj_payer_not_present uniqueidentifier NULL, nc_adj_trans_desc varchar(40), " & _
                   "claim_suppress_invalid_payer char(1) NULL, claim_send_nc_status_other char(1) NULL, check_bal_moved_for_bill char(1) NULL," & _
                   "created_by int null, modified_by int null, " & _
                   " create_timestamp datetime null, " & _
                   " modify_timestamp datetime null, creator varchar(50) null , " & _
                   "signature varchar(50) null)" & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
           gacTransTS(1).Sql = sSQL
		
		' Statement 2 copies the raw configuration rows. library_name, creator, signature, the
		' three name lists and nc_adj_trans_desc stay null here and are filled by statements 3 to
		' 9, so this insert must come before them.
		sSQL = "INSERT INTO " & sTempName & "(nc_sim_lib_id, nc_sim_line_id, description, eff_date, exp_date, bal_ctrl_move_to_payer, auto_adj_payer_not_present,claim_suppress_invalid_payer, claim_send_nc_status_other, check_bal_moved_for_bill, created_by, modified_by, create_timestamp, modify_timestamp) "
		sSQL = sSQL & "                SELECT nc_sim_lib_id, nc_sim_line_id, description, eff_date, exp_date, bal_ctrl_move_to_payer, auto_adj_payer_not_present,claim_suppress_invalid_payer, claim_send_nc_status_other, check_bal_moved_for_bill, created_by, modified_by, create_timestamp, modify_timestamp FROM nc_sim_lib_Config "
		gacTransTS(2).Sql = sSQL
		
		
		' Only libraries with library_type 'NC' match; a row whose nc_sim_lib_id has no such
		' library keeps a null library_name.
		sSQL = "UPDATE " & sTempName & " SET library_name = library_mstr.description FROM library_mstr WHERE nc_sim_lib_id = library_id and library_type = 'NC'"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
           gacTransTS(3).Sql = sSQL
		' Builds 'last, first mi' for the creating user with the operator returned by GetDBConcat.
		' isnull turns missing parts into empty strings, so last Smith, first Ann and a null mi
		' give 'Smith, Ann '. Rows with no matching user_id keep a null creator.
		sSQL = "UPDATE " & sTempName & " SET creator = isnull(um1.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um1.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um1.mi,'') FROM user_mstr um1 WHERE um1.user_id = " & sTempName & ".created_by"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
           gacTransTS(4).Sql = sSQL
		
		' Same name format as creator, keyed on modified_by through the alias um2.
		sSQL = "UPDATE " & sTempName & " SET signature = isnull(um2.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um2.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat() & " isnull(um2.mi,'') FROM user_mstr um2 WHERE um2.user_id = " & sTempName & ".modified_by"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
           gacTransTS(5).Sql = sSQL
		
		' Statements 6 to 8 share one pattern. A correlated subquery for each nc_sim_line_id uses
		' FOR XML PATH('') to join ', '-prefixed values from nc_sim_lib_detail rows of one
		' parm_type into one string. substring from position 3 then drops the leading separator,
		' so ', A, B' becomes 'A, B', with at most 2000 characters to match the column size. Here
		' parm_type 1 is looked up in service_item_mstr.
		sSQL = "UPDATE " & sTempName & " SET nc_sims_name = (select substring((Main.sec_sim_names),3, 2000) As sec_sim_names From (Select distinct T2.nc_sim_line_id, " & " (select ', ' + isnull(max(ps_sec.description),'') FROM " & sTempName & " T1 LEFT OUTER JOIN nc_sim_lib_detail bhd_ps_sec ON (T1.nc_sim_line_id = bhd_ps_sec.nc_sim_line_id AND bhd_ps_sec.parm_type = 1) LEFT OUTER JOIN service_item_mstr ps_sec ON bhd_ps_sec.parm_value = ps_sec.service_item_id where(T1.nc_sim_line_id = T2.nc_sim_line_id) for xml path('')) [sec_sim_names] From " & sTempName & " T2) [Main] Where Main.nc_sim_line_id = " & sTempName & ".nc_sim_line_id)"
                       sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
           gacTransTS(6).Sql = sSQL
		
		' parm_type 2 lists payer_mstr names. A line with no parm_type 2 detail still yields one
		' joined row with a null name, which gives ', ' and so an empty string after the
		' substring.
		sSQL = "UPDATE " & sTempName & " SET nc_payers_name = (select substring((Main.sec_payer_names),3, 2000) As sec_payer_names From (Select distinct T2.nc_sim_line_id, " & " (select ', ' + isnull(ps_sec.payer_name,'') FROM " & sTempName & " T1 LEFT OUTER JOIN nc_sim_lib_detail bhd_ps_sec ON (T1.nc_sim_line_id = bhd_ps_sec.nc_sim_line_id AND bhd_ps_sec.parm_type = 2) LEFT OUTER JOIN payer_mstr ps_sec ON bhd_ps_sec.parm_value = ps_sec.payer_id where(T1.nc_sim_line_id = T2.nc_sim_line_id) for xml path('')) [sec_payer_names] From " & sTempName & " T2) [Main] Where Main.nc_sim_line_id = " & sTempName & ".nc_sim_line_id)"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
           gacTransTS(7).Sql = sSQL

		' Same as statement 7 but for parm_type 3, filling nc_prior_payers_name.
		sSQL = "UPDATE " & sTempName & " SET nc_prior_payers_name = (select substring((Main.sec_payer_names),3, 2000) As sec_payer_names From (Select distinct T2.nc_sim_line_id, " & " (select ', ' + isnull(ps_sec.payer_name,'') FROM " & sTempName & " T1 LEFT OUTER JOIN nc_sim_lib_detail bhd_ps_sec ON (T1.nc_sim_line_id = bhd_ps_sec.nc_sim_line_id AND bhd_ps_sec.parm_type = 3) LEFT OUTER JOIN payer_mstr ps_sec ON bhd_ps_sec.parm_value = ps_sec.payer_id where(T1.nc_sim_line_id = T2.nc_sim_line_id) for xml path('')) [sec_payer_names] From " & sTempName & " T2) [Main] Where Main.nc_sim_line_id = " & sTempName & ".nc_sim_line_id)"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, ",")
           gacTransTS(8).Sql = sSQL
		
		' Rows whose auto_adj_payer_not_present is null or matches no tran_code_id keep a null
		' nc_adj_trans_desc.
		sSQL = "UPDATE " & sTempName & " SET nc_adj_trans_desc = tr.description FROM tran_code_mstr tr WHERE " & sTempName & ".auto_adj_payer_not_present = tr.tran_code_id"
           sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
           gacTransTS(9).Sql = sSQL
		
		' gcTrans holds the final select over the populated temp table. Init runs before the
		' properties are set, and rows are ordered by description.
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = sTempName
               .Columns = "library_name, eff_date, exp_date, description, nc_sims_name, nc_payers_name, create_timestamp, creator, modify_timestamp, signature, bal_ctrl_move_to_payer, nc_adj_trans_desc, claim_suppress_invalid_payer, claim_send_nc_status_other "
			.OrderBy = "ORDER BY description"
		End With
		
		' One slot per column block below, filled at indices 1 to 16. Adding a block requires
		' raising this bound, or gacColumns(17) would be out of range.
		ReDim gacColumns(16)
		
		' Every column starts with FilterType 6; the two timestamp columns override it with 9.
		For y = 1 To UBound(gacColumns)
			gacColumns(y) = New MITAREXReportColumns
			gacColumns(y).FilterType = 6
		Next 
		
		' i advances after each block, so the order of the blocks fixes each column's index in
		' gacColumns.
		i = 1
           ' Library Name is the group-by column. It, Eff Date and the balance-move column set
           ' SortOrder 1, and the other columns leave it unset.
           With gacColumns(i)
               .ColumnName = "Library Name"
               .ColumnWidth = 240
               .FilterColumn = "library_name"
               .ColumnGroupByName = "library name"
               .ColumnGroupBy = True
               .SortOrder = 1
               .ColumnAlias = 2879
           End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Eff Date"
			.ColumnWidth = 80
			.FilterColumn = "eff_date"
			.SortOrder = 1
			.ColumnAlias = 2880
		End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Exp Date"
			.ColumnWidth = 80
			.FilterColumn = "exp_date"
			.ColumnAlias = 2881
		End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Description"
			.ColumnWidth = 146
			.FilterColumn = "description"
			.ColumnAlias = 2882
		End With
		i = i + 1
		With gacColumns(i)
			' The three list columns set both SkipLine and PageBreak, which no other column here
			' does.
			.ColumnName = "SIMs List"
			.ColumnWidth = 146
			.FilterColumn = "nc_sims_name"
			.SkipLine = True
			.PageBreak = True
			.ColumnAlias = 2883
		End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Payer List"
			.ColumnWidth = 146
			.FilterColumn = "nc_payers_name"
			.SkipLine = True
			.PageBreak = True
			.ColumnAlias = 2884
		End With
		i = i + 1

		With gacColumns(i)
			.ColumnName = "Prior Payer List"
			.ColumnWidth = 146
			.FilterColumn = "nc_prior_payers_name"
			.SkipLine = True
			.PageBreak = True
			.ColumnAlias = 2892
		End With
		i = i + 1
		
		' Timestamp columns use FormatCol 39 and FilterType 9; Mod Dt repeats this setting.
		With gacColumns(i)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 64
			.FilterType = 9
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "creator"
			.ColumnAlias = 65
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = 39
			.ColumnAlias = 66
			.FilterType = 9
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "signature"
			.ColumnAlias = 67
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Move balance to valid payer, else patient"
			.ColumnWidth = 80
			.FilterColumn = "bal_ctrl_move_to_payer"
			.SortOrder = 1
			.ColumnAlias = 2862
		End With
		i = i + 1
		
		With gacColumns(i)
			.ColumnName = "Auto adjustment transaction code"
			.ColumnWidth = 80
			.FilterColumn = "nc_adj_trans_desc"
			.ColumnAlias = 2864
		End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Suppress Non-Coord SIM from claims for invalid payers"
			.ColumnWidth = 24
			.FilterColumn = "claim_suppress_invalid_payer"
			.ColumnAlias = 2865
		End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Only send Non-Coord line if other lines forwarded"
			.ColumnWidth = 24
			.FilterColumn = "claim_send_nc_status_other"
			.ColumnAlias = 2866
		End With
		i = i + 1
		With gacColumns(i)
			.ColumnName = "Checkmark balances moved for billing"
			.ColumnWidth = 24
			.FilterColumn = "claim_send_nc_status_other"
			.ColumnAlias = 2891
		End With
		' After the last block i is 17, one past the bound allocated for gacColumns.
		i = i + 1
		
	End Sub
End Module
