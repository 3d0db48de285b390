' Defines the ICD category report as one select over icd_category_mstr, joined twice to user_mstr
' (once for the creator, once for the last modifier), plus eight display columns in gacColumns.
' Every select column and FilterColumn must use the aliases i, um1 and um2 set in the table text.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.BusinessModel

Friend Module modICDCategory

	Public Sub NGSetupICDCategory()

		Dim iLoop As Short

		'Get the Trans Types and SQL statements
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()

			'Enter Trans
			.Trans = "select"

			'Enter Table Name
			.Table = " icd_category_mstr i"
			' LEFT JOIN keeps categories whose created_by or modified_by has no user row; their
			' name fields come back null.
			.Table = .Table & " LEFT JOIN  user_mstr um1 ON i.created_by = um1.user_id"
			.Table = .Table & " LEFT JOIN user_mstr um2 ON i.modified_by = um2.user_id"

			'Enter Column Names
			.Columns = "i.delete_ind, icd_category_id, description, note, i.create_timestamp, um1.first_name, um1.mi, um1.last_name, i.modify_timestamp, um2.first_name, um2.mi, um2.last_name "

			'Enter Order By (if any)
			.OrderBy = "order by description"

		End With

		''************************************************************************************
		'Set the num of columns in the report
		'Note that the setting of the custom columns comes after this
		''************************************************************************************
		gacColumns = Nothing
		' Eight report columns map onto twelve select items in the same order. The two user
		' columns each cover three name fields, so 8 + 2 + 2 = 12.
		ReDim gacColumns(8)
		For iLoop = 1 To UBound(gacColumns)
			gacColumns(iLoop) = New MITAREXReportColumns
			gacColumns(iLoop).FilterType = 6
		Next iLoop

		'Hidden
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "i.delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With

		'id
		With gacColumns(2)
			.ColumnName = "ID"
			' The category id is the drill column, and it is the only column here with width -1.
			.ColumnWidth = -1
			.FilterColumn = "icd_category_id"
			.DrillColumn = True
			.ColumnAlias = 1219
		End With


		'Name
		With gacColumns(3)
			.ColumnName = "Name"
			.ColumnWidth = 93
			.FilterColumn = "description"
			' This default sort matches the ORDER BY on description in gcTrans.
			.SortOrder = 1
			.ColumnAlias = 702
		End With

		'Notes
		With gacColumns(4)
			.ColumnName = "Note"
			.ColumnWidth = 80
			.FilterColumn = "note"
			.ColumnAlias = 154
		End With

		'Crt Dt
		With gacColumns(5)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "i.create_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 64
		End With

		'Created By
		With gacColumns(6)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = 16
			.ColumnAlias = 65
		End With

		'Mod Dt
		With gacColumns(7)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "i.modify_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 66
		End With

		'Modified by
		With gacColumns(8)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16
			.ColumnAlias = 67
		End With

	End Sub
End Module
