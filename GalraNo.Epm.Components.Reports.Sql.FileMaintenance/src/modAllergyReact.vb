' Sets up the allergy reaction master listing by filling the shared gcTrans with a select over
' allergy_rxns_mstr and rebuilding gacColumns with eight report columns. Creator and modifier
' names come from two joins to user_mstr. The twelve selected fields fill the eight columns in
' order, since columns 6 and 8 each take three name fields.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc

Module modAllergyReact
	Public Sub NGSetupAllergyReaction()

		Dim x As Short
		gcTrans = New Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = "allergy_rxns_mstr a" & _
			" LEFT JOIN user_mstr um1 ON (a.created_by = um1.user_id)" & _
            " LEFT JOIN user_mstr um2 ON (a.modified_by = um2.user_id) "
            .Columns = "a.delete_ind, id, a.description, a.note, a.create_timestamp, um1.first_name, um1.mi, um1.last_name, a.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            ' Sorting by name matches column 3, the only column given a SortOrder.
            .OrderBy = "order by a.description"
		End With

		gacColumns = Nothing
		' Indices 0 to 8 exist, but the loop fills only 1 to 8, so index 0 stays Nothing. Each
		' column defaults to FilterType 6 until it is overridden below.
		ReDim gacColumns(8)
		
		For x = 1 To UBound(gacColumns)
			gacColumns(x) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			gacColumns(x).FilterType = 6
		Next
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
            .FilterColumn = "a.delete_ind"
            .FilterType = 4 'Integer
            .FormatCol = 45
			.ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Allergy ID"
            .ColumnWidth = -1
            .FilterColumn = "id"
            .DrillColumn = True
            .ColumnAlias = 1205
        End With
            
		With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 93
			.FilterColumn = "a.description" 
			.SortOrder = 1
            .ColumnAlias = 702
        End With
		
		With gacColumns(4)
            .ColumnName = "Note"
            .ColumnWidth = 80
			.FilterColumn = "note"
            .ColumnAlias = 154
        End With
		
		With gacColumns(5)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
			.FilterColumn = "a.create_timestamp"
            .FormatCol = 39 'DATE
            .FilterType = 9 'DATE
            .ColumnAlias = 64
        End With
		
		With gacColumns(6)
            .ColumnName = "Created By"
            .ColumnWidth = 93
			' Filtering uses last, first, mi order, while SQLColumn keeps first, mi, last, which
			' is the order of the select list. Column 8 does the same for um2.
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi" 
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16 'concatentated name
            .ColumnAlias = 65
        End With
		
		With gacColumns(7)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
			.FilterColumn = "a.modify_timestamp" 
			.FormatCol = 39 'DATE
			.FilterType = 9 'DATE
            .ColumnAlias = 66
        End With
		
		With gacColumns(8)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi" 
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16 'concatentated name
            .ColumnAlias = 67
        End With
		
	End Sub
End Module
