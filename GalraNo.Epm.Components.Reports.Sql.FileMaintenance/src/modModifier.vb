' Configures the modifier master listing by filling the shared gcTrans query and the gacColumns
' display array. The query joins user_mstr twice, once for the creator and once for the last
' modifier. Outer joins keep modifiers whose user ids have no match, with empty names. The
' gacColumns entries follow the Columns list in order, and each name column takes the three fields
' named in its SQLColumn, so 8 entries cover all 12 selected fields.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns


Module modModifier
	
	Sub NGSetupModifier()
		
		'Setup Transaction
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = TRANS_SELECT
			.Table = "modifier_mstr m LEFT OUTER JOIN user_mstr um1 ON m.created_by = um1.user_id LEFT OUTER JOIN user_mstr um2 ON m.modified_by = um2.user_id "
			.Columns = "m.delete_ind, m.modifier_id, m.description, m.note, m.create_timestamp, um1.first_name, um1.mi, um1.last_name, m.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
			.OrderBy = "order by description"
		End With
		
		'setup columns
		ReDim gacColumns(8)
		Dim iCol As Short
		' Every entry starts as a plain text filter, and the blocks below override FilterType
		' where a check box or date filter is needed. Index 0 of the array is never filled.
		For iCol = 1 To UBound(gacColumns)
			gacColumns(iCol) = New MITAREXReportColumns
			' make all columns searchable
			gacColumns(iCol).FilterType = OP_FILTER
		Next iCol
		
		' Hid maps to m.delete_ind, filtered by check box and shown through COL_BOOLEAN.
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
			.ColumnName = "Mod Key"
			.ColumnWidth = 36
			.FilterColumn = "m.modifier_id"
			' Mod Key is the drill column of this listing.
			.DrillColumn = True
			.ColumnAlias = 1423
		End With
		
		With gacColumns(3)
			.ColumnName = "Description"
			.ColumnWidth = 93
			.FilterColumn = "m.description"
			.SortOrder = GSO_ASC
			.ColumnAlias = 702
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
			' Filtering searches last, first, middle, while the select returns first, middle, last
			' for COL_FULL_NAME to format.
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
	End Sub
End Module
