' Configures the service category listing in the shared gcTrans and gacColumns globals, in the
' same shape as the modifier category listing. Here svc_xref_mstr is outer-joined, so a category
' with no linked code still appears once with an empty Srv ID, while a category with several codes
' repeats once per code. The 13 selected fields line up with the 9 entries, with each name column
' taking three fields. The trailing s.svc_category_id feeds the hidden drill column.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns


Module modModifierSvc

	Sub NGSetupModifierService()

		'Setup Transaction
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = TRANS_SELECT
			.Table = "svc_category_mstr s LEFT OUTER JOIN svc_xref_mstr sx ON s.svc_category_id = sx.svc_category_id LEFT OUTER JOIN user_mstr um1 ON s.created_by = um1.user_id LEFT OUTER JOIN user_mstr um2 ON s.modified_by = um2.user_id "
			.Columns = "s.delete_ind, s.description, sx.cpt4_code_id, s.note, s.create_timestamp, um1.first_name, um1.mi, um1.last_name, s.modify_timestamp, um2.first_name, um2.mi, um2.last_name, s.svc_category_id "
			.OrderBy = "order by s.description"
		End With

		'setup columns
		ReDim gacColumns(9)
		Dim iCol As Short
		' Every entry defaults to a text filter, and the blocks below override it. Index 0 stays
		' empty.
		For iCol = 1 To UBound(gacColumns)
			gacColumns(iCol) = New MITAREXReportColumns
			' make all columns searchable
			gacColumns(iCol).FilterType = OP_FILTER
		Next iCol


		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = GAL_CENTER
			.FilterColumn = "s.delete_ind"
			.FilterType = OP_FILTER_CHECK_BOX
			.FormatCol = COL_BOOLEAN
			.ColumnAlias = 492
		End With

		With gacColumns(2)
			.ColumnName = "Description"
			.ColumnWidth = 93
			.FilterColumn = "s.description"
			.ColumnAlias = 702
			.SortOrder = GSO_ASC
		End With

		With gacColumns(3)
			.ColumnName = "Srv ID"
			.ColumnWidth = 27
			' Shows sx.cpt4_code_id, which is null when the outer join finds no cross reference
			' row.
			.FilterColumn = "sx.cpt4_code_id"
			.ColumnAlias = 985
			.SortOrder = 2
		End With

		With gacColumns(4)
			.ColumnName = "Note"
			.ColumnWidth = 0
			.FilterColumn = "s.note"
			.ColumnAlias = 154
		End With

		With gacColumns(5)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "s.create_timestamp"
			.FormatCol = COL_DTTM_MDY_HMS_P
			.FilterType = OP_FILTER_DATE
			.ColumnAlias = 64
		End With

		With gacColumns(6)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			' The name fields are filtered as last, first, middle and selected as first, middle,
			' last for COL_FULL_NAME.
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = COL_FULL_NAME
			.ColumnAlias = 65
		End With

		With gacColumns(7)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "s.modify_timestamp"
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

		' Hidden drill column carrying the service category key.
		With gacColumns(9)

			.ColumnName = "Svc ID"
			.ColumnWidth = CO_HIDDEN_COL ' make this column hidden
			.FilterColumn = "s.svc_category_id"
			.DrillColumn = True
			.ColumnAlias = 1425

		End With
	End Sub
End Module
