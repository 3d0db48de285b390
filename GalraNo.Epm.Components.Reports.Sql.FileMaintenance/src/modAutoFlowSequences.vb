' Builds the shared report definition for an autoflow sequence master-file listing by filling
' module-level arrays; nothing is returned. It names one temporary table and queues SQL statements
' in gacTransTS, in the order they must run. Those statements create the table, copy in the
' sequences with their detail rows, and then add a sequence name and creator and modifier display
' names. It then points the gcTrans select at that table and lays out ten display columns in
' gacColumns. The updates only touch rows the insert produced, so they depend on running after it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GalraNo.Epm.Components.Reports.Misc.modReportMisc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.Misc.modReport

Module modAutoFlowSequences
	
	Public Sub NGSetupAutoFlowSequences()
		Dim X As Integer

		'setup temp tables
		gacTempTbls = Nothing
		' Slots are filled from index 1 and index 0 is left unset, which is why every loop in this
		' routine starts at 1.
		ReDim gacTempTbls(1)
		
		For X = 1 To UBound(gacTempTbls)
			gacTempTbls(X) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
		Next 
		
		Dim lcTempName As String
		Dim lcSQL As String

		'temp tables
		lcTempName = gcReportMisc.GetRptTempTableName("FI")

		' The single temp table is marked as a select-type table covering all rows. The create,
		' insert, updates and final select all share the name GetRptTempTableName returned for
		' "FI".
		With gacTempTbls(1)
			.TempTblName = lcTempName
			.TempTblType = gc_iTmpTblTypeSelect
			.TempTblAll = True
		End With
		
		'setup transaction statements
		gacTransTS = Nothing
		ReDim gacTransTS(7)
		
		' gayFilterSQLType is filled in the same loop as gacTransTS, so both must keep the same
		' upper bound or the loop runs past the end of the smaller one.
		ReDim gayFilterSQLType(7)
		
		For X = 1 To UBound(gacTransTS)
			gacTransTS(X) = New MITAREXTransTSType
			gayFilterSQLType(X) = gc_bFilterSQLTypeTransSQL
		Next 
		
		'create temp table
		lcSql = gcODBC.CreateTempTableConversion(lcTempName, Nothing) & "(practice_id char(4) NULL, " & "autoflow_seq_id uniqueidentifier NULL, " & "description varchar(255) NULL, " & "delete_ind char(1) NULL, " & "create_timestamp datetime NULL, " & "created_by int NULL, " & "modify_timestamp datetime NULL, " & "modified_by int NULL, " & "creator varchar(50) NULL, " & "signature varchar(50) NULL, " & "autoflow_seq_name varchar(255) NULL, " & "autoflow_item_id INT NULL, " & "create_chart_display_ind char(1) NULL, " & "self_pmt_due_display_ind char(1) NULL, " & "seq_nbr INT NULL)" & gcODBC.CreateTempTableOnCommitPreserveRows

		' The column list is wrapped in gcODBC's create-table conversion and its
		' on-commit-preserve-rows suffix, so the rows stay available to the later updates and the
		' select.
		gacTransTS(1).Sql = lcSql
		
		'selects into temp file
		lcSql = "INSERT INTO " & lcTempName & "(practice_id, autoflow_seq_id, description, autoflow_item_id, create_chart_display_ind, self_pmt_due_display_ind, " & "seq_nbr, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by) " & "SELECT afs.practice_id, afs.autoflow_seq_id, description, autoflow_item_id, create_chart_display_ind, self_pmt_due_display_ind, " & "asd.seq_nbr, delete_ind, afs.create_timestamp, afs.created_by, asd.modify_timestamp, asd.modified_by " & "FROM autoflow_sequences afs LEFT OUTER JOIN autoflow_sequences_detail asd ON (afs.autoflow_seq_id = asd.autoflow_seq_id) "

		' The left outer join keeps a sequence with no detail rows as one row with null seq_nbr
		' and autoflow_item_id, while a sequence with three detail rows yields three rows. Create
		' audit fields come from the sequence header and modify audit fields from the detail row,
		' so a sequence without details has null modify_timestamp and modified_by.
		gacTransTS(2).Sql = lcSql
		
		'now update temp table
		lcSql = "UPDATE " & lcTempName & " " & "SET autoflow_seq_name = ct.description " & "FROM code_tables ct " & "WHERE ct.code = " & gcODBC.GetDBConvert("autoflow_item_id", "varchar(10)", "") & " and ct.code_type = 'sys_checkout'"
		' Matches code_tables rows of type sys_checkout by converting the integer autoflow_item_id
		' to varchar(10), so item 12 matches code '12'. Rows with no match, including those with a
		' null item id, keep a null autoflow_seq_name.
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
		gacTransTS(3).Sql = lcSql
		
		' Builds "Last, First M" from user_mstr for the creating user, with isnull turning a
		' missing part into an empty string. For example, Doe, Jane and a null middle initial give
		' "Doe, Jane ". When created_by matches no user, the row is not updated and creator stays
		' null.
		lcSql = "UPDATE " & lcTempName & " " & "SET creator = isnull(um1.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um1.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um1.mi,'') " & "FROM user_mstr um1 WHERE um1.user_id = " & lcTempName & ".created_by"
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
		gacTransTS(4).Sql = lcSql
		
		' Same name format as the creator step, keyed on modified_by and written to signature.
		lcSql = "UPDATE " & lcTempName & " " & "SET signature = isnull(um2.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um2.mi,'') " & "FROM user_mstr um2 WHERE um2.user_id = " & lcTempName & ".modified_by"
		lcSql = gcODBC.OracleUpdateStatementConversion(lcSql, "~")
		gacTransTS(5).Sql = lcSql
		
		'setup select
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = gc_sTransSelect
			.Table = lcTempName
			' Only these columns are returned, ordered by description, which is also the grouped
			' first report column.
			.Columns = "description, autoflow_seq_name, create_chart_display_ind, self_pmt_due_display_ind, " & "delete_ind, create_timestamp, creator, " & "modify_timestamp, signature, autoflow_seq_id"
			.OrderBy = "ORDER BY description"
		End With
		
		'setup columns
		ReDim gacColumns(10)
		' Every column starts unfiltered; only the two date columns below override FilterType.
		For X = 1 To UBound(gacColumns)
			gacColumns(X) = New MITAREXReportColumns
			gacColumns(X).FilterType = giFILTER_TYPE_NONE
		Next 
		
		With gacColumns(1)
			.ColumnName = "Master File Description"
            .ColumnWidth = 240
			.FilterColumn = "description"
			' Grouping and ascending sort on description, together with the ORDER BY above, gather
			' each sequence's detail rows under one description.
			.ColumnGroupBy = True
			.SortOrder = giSORT_ASCENDING
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQDESCALIAS
		End With
		
		With gacColumns(2)
			.ColumnName = "Sequence Description"
            .ColumnWidth = 240
			.FilterColumn = "autoflow_seq_name"
            .SortColumn = "seq_nbr"
            ' Displays and filters the looked-up name but sorts by the detail row's seq_nbr with
            ' sort order 2.
            .SortOrder = 2
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQNAMEALIAS
		End With
		
		With gacColumns(3)
			.ColumnName = "Create Chart Display Ind"
			.ColumnWidth = 93
			.FilterColumn = "create_chart_display_ind"
			.FormatCol = gc_bFormatCenter
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQCRTCHDISPINDALIAS
		End With
		
		With gacColumns(4)
			.ColumnName = "Self Payment Due Display Ind"
			.ColumnWidth = 93
			.FilterColumn = "self_pmt_due_display_ind"
			.FormatCol = gc_bFormatCenter
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQSELFPMTDUEDISPINDALIAS
		End With
		
		
		With gacColumns(5)
			.ColumnName = "Delete Ind"
			' Zero width keeps the delete flag in the data without displaying it.
			.ColumnWidth = 0
			.FilterColumn = "delete_ind"
			.FormatCol = gc_bFormatCenter
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQDELINDALIAS
		End With
		
		With gacColumns(6)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = gc_bFormatDate
			' Date columns get the date filter type and date format; the other columns keep
			' giFILTER_TYPE_NONE from the loop.
			.FilterType = giFILTER_TYPE_DATE_NO_YEAR_TODAY_CURRENT_PERIOD
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQCRTDTALIAS
		End With
		
		With gacColumns(7)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "creator"
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQCRTBYALIAS
		End With
		
		With gacColumns(8)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = gc_bFormatDate
			.FilterType = giFILTER_TYPE_DATE_NO_YEAR_TODAY_CURRENT_PERIOD
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQMODDTALIAS
		End With
		
		With gacColumns(9)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "signature"
            .ColumnAlias = NGPRCMFColAlias.NGAUTOFLOWSEQMODBYALIAS
		End With
		
		With gacColumns(10)
			.ColumnName = "ID"
			.ColumnWidth = gl_COL_WIDTH_SET_TO_ZERO 'Need to zero out to show drill only
			.FilterColumn = "autoflow_seq_id"
            ' autoflow_seq_id is the last selected column, so each row carries the drill key
            ' without displaying it. Its alias comes from NGPRCMActTypColAlias, while the other
            ' columns use NGPRCMFColAlias.
            .ColumnAlias = NGPRCMActTypColAlias.NGAUTOFLOWSEQIDALIAS
			.DrillColumn = True
		End With
	End Sub
End Module
