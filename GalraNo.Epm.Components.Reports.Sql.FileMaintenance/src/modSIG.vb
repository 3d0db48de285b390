' Prepares a listing of sig_mstr rows. It fills the shared gcTrans with a select over sig_mstr,
' joined twice to user_mstr to get the creator's and modifier's names, ordered by description. It
' then rebuilds gacColumns with nine column definitions. Both globals are replaced outright, so
' anything a previous setup left in them is discarded. The columns follow the select list in
' order, but the list has thirteen fields because the Created By and Modified By columns each
' cover three name fields.
Option Strict Off
Option Explicit On
Module modSIG
	
	Public Sub NGSetupSIG()
		Dim iCols As Short
		
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			' Both joins are LEFT OUTER, so a sig_mstr row whose created_by or modified_by matches
			' no user still appears, with NULL name fields.
			.Table = "sig_mstr s LEFT OUTER JOIN user_mstr um1 ON s.created_by = um1.user_id " & "LEFT OUTER JOIN user_mstr um2 ON s.modified_by = um2.user_id "
			' s.sig_key is selected twice: third for the Sig Key column and last for drill column
			' 9.
			.Columns = "s.delete_ind, s.description, s.sig_key, s.note, s.create_timestamp, um1.first_name, um1.mi, um1.last_name, s.modify_timestamp, um2.first_name, um2.mi, um2.last_name, s.sig_key "
			.OrderBy = "order by s.description"
		End With
		
		' *******************Begin Modifying Section*************************************
		' ___________________________________________________________________________________
		' ___________________________________________________________________________________
		
		'Create the report columns
		ReDim gacColumns(9)
		
		' Index 0 of the array is left Nothing. Every column starts with filter type 6, and only
		' columns 1, 5 and 7 change it below.
		For iCols = 1 To UBound(gacColumns)
			gacColumns(iCols) = New MITAREXReportColumns
			gacColumns(iCols).FilterType = 6 'char pattern filter
		Next iCols
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "s.delete_ind"
			.FilterType = 4 'HID filter
			.FormatCol = 45 'Checkbox, short
			.ColumnAlias = 492 'HID
		End With
		With gacColumns(2)
			.ColumnName = "Description"
			.ColumnWidth = 93
			.FilterColumn = "s.description"
			.FilterType = 6 'char pattern filter
			.ColumnAlias = 702 'Description
			.SortOrder = 1
		End With
		With gacColumns(3)
			.ColumnName = "Sig Key"
			.ColumnWidth = 93
			.FilterColumn = "s.sig_key"
			.FilterType = 6 'char pattern filter
			.ColumnAlias = 1613 'Sig Key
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
			.FormatCol = 39 'Date short
			.FilterType = 9 'Date filter
			.ColumnAlias = 64 'Create Date
		End With
		With gacColumns(6)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			' The filter lists last, first, middle, while SQLColumn keeps first, middle, last to
			' match the order of the um1 fields in the select list.
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
			.SQLColumn = "um1.first_name, um1.mi, um1.last_name"
			.FormatCol = 16 'Short name format
			.ColumnAlias = 65 'Created By
		End With
		With gacColumns(7)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "s.modify_timestamp"
			.FormatCol = 39 'Date short
			.FilterType = 9 'Date filter
			.ColumnAlias = 66 'Modify Date
		End With
		With gacColumns(8)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
			.SQLColumn = "um2.first_name, um2.mi, um2.last_name"
			.FormatCol = 16 'Short name format
			.ColumnAlias = 67 'Modified By
		End With
		
		' Reads the trailing s.sig_key field and is the only column marked as a drill column.
		With gacColumns(9)
			.ColumnName = "Sig id"
			.ColumnWidth = -1
			.FilterColumn = "s.sig_key"
			.DrillColumn = True
			.ColumnAlias = 1673 'Sig Id
		End With
		
		' _______________________________________________________________________
		' ___________________________________________________________________________________
		' *******************End Modifying Section*************************************
	End Sub
	
End Module
