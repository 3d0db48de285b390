' Defines the lab test report as one select over lab_components_mstr, left-joined once to
' external_system for the system name and twice to user_mstr for the creator and modifier names,
' plus twelve display columns in gacColumns. The report columns follow the select list in order.
' Created By and Modified By each span three name fields, so the twelve columns read sixteen
' select items.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.App
Friend Module modLabComponent

	Public Sub NGSetupLabComponent()


		Dim iLoop As Short

		'Get the Trans Types and SQL statements
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()

			'Enter Trans
			.Trans = "select"

			'Enter Table Name
			.Table = "lab_components_mstr l "
			' LEFT JOIN keeps lab components that have no matching external system or user; Sys
			' Desc and the name fields are then null.
			.Table = .Table & " LEFT JOIN external_system e ON l.system_id = e.external_system_id"
			.Table = .Table & " LEFT JOIN user_mstr um1 ON l.created_by = um1.user_id"
			.Table = .Table & " LEFT JOIN user_mstr um2 ON l.modified_by = um2.user_id"

			'Enter Column Names
			.Columns = "l.delete_ind, lab_component_key, lab_component_desc, units, ref_range, l.system_id, e.external_system_name, code_system, l.create_timestamp, um1.first_name, um1.mi, um1.last_name, l.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
			'Enter Order By (if any)
			.OrderBy = "order by lab_component_desc"
		End With

		''************************************************************************************
		'Set the num of columns in the report
		'Note that the setting of the custom columns comes after this
		''************************************************************************************
		gacColumns = Nothing
		ReDim gacColumns(12)
		For iLoop = 1 To UBound(gacColumns)
			gacColumns(iLoop) = New MITAREXReportColumns
			gacColumns(iLoop).FilterType = 6
		Next iLoop

		'Hidden

		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "l.delete_ind"
			' Hid is the only column that overrides the default FilterType 6 with 4; the two
			' timestamp columns use 9.
			.FilterType = 4
			.FormatCol = 45
			.ColumnAlias = 492

		End With

		'lab_component_key
		With gacColumns(2)
			.ColumnName = "Lab Test Key"
			.ColumnWidth = 60
			.FilterColumn = "lab_component_key"
			' The lab component key is the report's drill column.
			.DrillColumn = True
			.ColumnAlias = 1297
		End With

		'lab_component__desc
		With gacColumns(3)
			.ColumnName = "Description"
			.ColumnWidth = 93
			.FilterColumn = "lab_component_desc"
			' This default sort matches the ORDER BY on lab_component_desc in gcTrans.
			.SortOrder = 1
			.ColumnAlias = 1298
		End With

		'Units
		With gacColumns(4)
			.ColumnName = "Units"
			.ColumnWidth = 27
			.FilterColumn = "units"
			.ColumnAlias = 1299
		End With

		'Ref Range
		With gacColumns(5)
			.ColumnName = "Ref Range"
			.ColumnWidth = 93
			.FilterColumn = "ref_range"
			.ColumnAlias = 1300
		End With

		'Sys ID
		With gacColumns(6)
			.ColumnName = "Sys ID"
			.ColumnWidth = 33
			.FilterColumn = "l.system_id"
			' Sys ID is the only column with ColumnType 16; the Sys Desc column beside it shows
			' the name joined from external_system.
			.ColumnType = 16
			.ColumnAlias = 597

		End With

		'System Desc
		With gacColumns(7)
			.ColumnName = "Sys Desc"
			.ColumnWidth = 73
			.FilterColumn = "e.external_system_name"
			.ColumnAlias = 1301

		End With
		'Code System
		With gacColumns(8)
			.ColumnName = "Code Sys"
			.ColumnWidth = 53
			.FilterColumn = "code_system"
			.ColumnAlias = 1302
		End With

		'Crt Dt
		With gacColumns(9)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "l.create_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 64


		End With

		'Created By
		With gacColumns(10)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			' SQLColumn keeps the first, middle, last order of the select list, while FilterColumn
			' puts last name first.
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = 16
			.ColumnAlias = 65
		End With

		'Mod Dt
		With gacColumns(11)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "l.modify_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 66

		End With

		'Modified by
		With gacColumns(12)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16
			.ColumnAlias = 67

		End With

	End Sub
End Module
