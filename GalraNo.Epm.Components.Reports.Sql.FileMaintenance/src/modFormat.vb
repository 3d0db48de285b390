' Defines the format listing report by filling gcTrans and gacColumns, which MITAREXFileMaintRpts
' hands back to callers. NGSetupFormat replaces gcTrans with a select over format_mstr joined to
' its detail rows and to the creating and modifying users. It then resizes gacColumns to ten
' report columns and sets each column's caption, width, filter field and alias.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modFormat
	Public Sub NGSetupFormat()
		Dim nCol As Short
		
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
            .Table = "format_mstr f"
            ' The INNER JOIN drops formats with no format_detail row and repeats a format once per
            ' detail row. The LEFT JOINs keep rows whose creator or modifier has no user_mstr
            ' match, leaving those name fields null.
            .Table = .Table & " INNER JOIN format_detail fd ON  f.format_id = fd.format_id"
            .Table = .Table & " LEFT JOIN  user_mstr um1 ON fd.created_by = um1.user_id"
            .Table = .Table & " LEFT JOIN user_mstr um2 ON fd.modified_by = um2.user_id"
            .Columns = "f.delete_ind, f.description, format_value, example, f.note, " & _
                            "fd.create_timestamp, um1.first_name, um1.mi, um1.last_name, " & _
                            "fd.modify_timestamp, um2.first_name, um2.mi, um2.last_name, f.format_id "
			.OrderBy = "order by description"
		End With
		'---Init Columns
		ReDim gacColumns(10)
		' ReDim without Preserve discards the previous report's columns. Ten report columns cover
		' the fourteen selected fields: columns 7 and 9 each span three user name fields, and each
		' other column spans one.
		For nCol = 1 To UBound(gacColumns)
			gacColumns(nCol) = New MITAREXReportColumns
			' Every column starts as a text filter; only columns 1, 6 and 8 override it.
			gacColumns(nCol).FilterType = eFilterType.DEFAULTFILTER
		Next 
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = eAlign.center
			.FilterColumn = "f.delete_ind"
			.FilterType = eFilterType.boolean
			.FormatCol = 45
            .ColumnAlias = 492
		End With
		With gacColumns(2)
			.ColumnName = "Description"
			.ColumnWidth = 93
			.FilterColumn = "f.description"
			.SortOrder = 1
            .ColumnAlias = 702
		End With
		With gacColumns(3)
			.ColumnName = "Fmt Val"
			.ColumnWidth = 93
			.FilterColumn = "format_value"
            .ColumnAlias = 1285
		End With
		With gacColumns(4)
			.ColumnName = "Example"
			.ColumnWidth = 93
			.FilterColumn = "example"
            .ColumnAlias = 1286
		End With


		With gacColumns(5)
			.ColumnName = "Note"
			.ColumnWidth = 0
			.FilterColumn = "f.note"
			 .ColumnAlias = 154    '   TFS#34253
		End With
		With gacColumns(6)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "fd.create_timestamp"
			.FormatCol = 39
            .ColumnAlias = 64               '   TFS#34253
            .FilterType = eFilterType.Date
		End With
		With gacColumns(7)
			.ColumnName = "Created By"
			.ColumnWidth = 93
            ' Filtering goes by last, first, middle name, while SQLColumn lists the same fields in
            ' the order the select list returns them.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = 16
            .ColumnAlias = 65               '   TFS#34253
		End With
		With gacColumns(8)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "fd.modify_timestamp"
			.FormatCol = 39
            .ColumnAlias = 66               '   TFS#34253
            .FilterType = eFilterType.Date

		End With
		With gacColumns(9)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16
            .ColumnAlias = 67               '   TFS#34253
		End With
		With gacColumns(10)
			.ColumnName = "Fmt id"
			.ColumnWidth = -1
			.FilterColumn = "f.format_id"
			' The last selected field, format_id, backs the only column here marked as a drill
			' column.
			.DrillColumn = True
            .ColumnAlias = 1287
		End With
	End Sub
End Module
