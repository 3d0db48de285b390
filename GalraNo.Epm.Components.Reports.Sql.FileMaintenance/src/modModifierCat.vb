' Configures the modifier category listing in the shared gcTrans and gacColumns globals.
' Categories are inner-joined to mod_xref_mstr, so a category with no linked modifier is left out,
' and a category with several modifiers appears once per link. Creator and modifier names come
' through outer joins on user_mstr. The 13 selected fields map in order onto the 9 column entries,
' with each name column taking three fields and the trailing m.mod_category_id feeding the hidden
' drill column.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns


Module modModifierCat
	
	Sub NGSetupModifierCategory()
		
		'Setup Transaction
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = TRANS_SELECT
			.Table = "mod_category_mstr m JOIN mod_xref_mstr mx ON m.mod_category_id = mx.mod_category_id LEFT OUTER JOIN user_mstr um1 ON m.created_by = um1.user_id LEFT OUTER JOIN user_mstr um2 ON m.modified_by = um2.user_id "
			.Columns = "m.delete_ind, m.description, mx.modifier_id, m.note, m.create_timestamp, um1.first_name, um1.mi, um1.last_name, m.modify_timestamp, um2.first_name, um2.mi, um2.last_name, m.mod_category_id "
			.OrderBy = "order by m.description"
		End With
		
		'setup columns
		ReDim gacColumns(9)
		Dim iCol As Short
		' Defaults every entry to a text filter before the per-column settings below. Index 0 is
		' not used.
		For iCol = 1 To UBound(gacColumns)
			gacColumns(iCol) = New MITAREXReportColumns
			' make all columns searchable
			gacColumns(iCol).FilterType = OP_FILTER
		Next iCol
		
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = GAL_CENTER
			.FilterColumn = "m.delete_ind"
			.FilterType = OP_FILTER_CHECK_BOX
			.FormatCol = COL_BOOLEAN
			.ColumnAlias = 492
		End With
		
		With gacColumns(2)
			.ColumnName = "Description"
			.ColumnWidth = 93
			.FilterColumn = "m.description"
			.ColumnAlias = 702
			.SortOrder = GSO_ASC
		End With
		
		With gacColumns(3)
			.ColumnName = "Mod ID"
			.ColumnWidth = 27
			.FilterColumn = "mx.modifier_id"
			.ColumnAlias = 1423
			' Only this column and Description set a SortOrder, while the query's own order by
			' names m.description alone.
			.SortOrder = 2
		End With
		
		With gacColumns(4)
			.ColumnName = "Note"
			.ColumnWidth = 0
			.FilterColumn = "m.note"
			.ColumnAlias = 154
		End With
		
		With gacColumns(5)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "m.create_timestamp"
			.FormatCol = COL_DTTM_MDY_HMS_P
			.FilterType = OP_FILTER_DATE
			.ColumnAlias = 64
		End With
		
		With gacColumns(6)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			' Filters by last, first, middle but selects first, middle, last for COL_FULL_NAME.
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = COL_FULL_NAME
			.ColumnAlias = 65
		End With
		
		With gacColumns(7)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "m.modify_timestamp"
			.FormatCol = COL_DTTM_MDY_HMS_P
			.FilterType = OP_FILTER_DATE
			.ColumnAlias = 66
		End With
		
		With gacColumns(8)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = COL_FULL_NAME
			.ColumnAlias = 67
		End With
		
		' Hidden column that carries the category key and serves as the drill column. It keeps
		' rows that share a description apart.
		With gacColumns(9)
			
			.ColumnName = "mod cat id"
			.ColumnWidth = CO_HIDDEN_COL ' make this column hidden
			.FilterColumn = "m.mod_category_id"
			.DrillColumn = True
			.ColumnAlias = 1424
			
		End With
	End Sub
End Module
