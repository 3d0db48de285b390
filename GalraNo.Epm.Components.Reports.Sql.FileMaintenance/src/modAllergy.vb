' Sets up the allergy master listing. It prepares one temp table and one filter field tied to
' allergy type, fills the shared gcTrans with a select over allergy_mstr joined twice to
' user_mstr, and rebuilds gacColumns with eleven report columns. The temp table name is fetched
' once and reused in both the temp table entry and the filter's join text, so the two refer to the
' same table. Each call replaces whatever the shared arrays held before.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc

Module modAllergy
	Public Sub NGSetupAllergy()
		Dim x As Short
		Dim strTempTableName As String
		Dim intFilterCnt As Short

		'Setup temptable
		gacTempTbls = Nothing
		' Indices 0 and 1 exist after the ReDim, and only index 1 is created and used.
		ReDim gacTempTbls(1)
		
		For x = 1 To UBound(gacTempTbls)
			gacTempTbls(x) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
		Next

		' The name comes from gcReportMisc with the "AL" prefix. It is kept in a local so the
		' filter below joins on exactly the same name.
		strTempTableName = gcReportMisc.GetRptTempTableName("AL")
		With gacTempTbls(1)
			.TempTblName = strTempTableName
			.TempTblType = 55
			.TempTblAll = True
		End With

		'Setup filters
		gacFilterFields = Nothing
		ReDim gacFilterFields(1)
		
		For intFilterCnt = 1 To UBound(gacFilterFields)
			gacFilterFields(intFilterCnt) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
		Next
		
		With gacFilterFields(1)
			.DataType = 21
			' TabType carries the same 55 given as TempTblType above, converted to a string.
			.TabType = CStr(55)
			.SQLStatement = -1
			' This starts with " and ", so it is a condition fragment rather than a whole clause.
			' It matches allergy_mstr rows to the temp table by allergy_type_id.
			.TempTableSQL = " and a.allergy_type_id = " & strTempTableName & ".allergy_type_id"
			.IncludeFilter = True
		End With

		gcTrans = New Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			' user_mstr is joined twice, as um1 for the creator and um2 for the last modifier.
			' LEFT JOIN keeps allergies whose user has no match, with null names.
			.Table = "allergy_mstr a" & _
			" LEFT JOIN user_mstr um1 ON (a.created_by = um1.user_id)" & _
			" LEFT JOIN user_mstr um2 ON (a.modified_by = um2.user_id)"
			' Fifteen fields fill eleven columns: columns 9 and 11 each take three name fields,
			' and every other column takes one.
			.Columns = "a.delete_ind, a.allergy_id, a.description, a.allergy_type_id, a.drug_allergy_id, a.available_ind" & _
            ", a.note, a.create_timestamp, um1.first_name, um1.mi, um1.last_name, a.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
			.OrderBy = "order by description"
		End With

		gacColumns = Nothing
		ReDim gacColumns(11)
		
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
			.ColumnWidth = 69
			.FilterColumn = "allergy_id"
            .DrillColumn = True
            .ColumnAlias = 1205
        End With
		
		With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 93
			.FilterColumn = "description"
            .FilterType = 1 'String
            .ColumnType = 18
            .SortOrder = 1
            .ColumnAlias = 1206
        End With
		
		With gacColumns(4)
			.ColumnName = "Type"
			.ColumnWidth = 0
			.FilterColumn = "allergy_type_id"
            .ColumnType = 15
            .ColumnAlias = 1207
        End With
		
		With gacColumns(5)
			.ColumnName = "Drug ID"
			.ColumnWidth = 0
			.FilterColumn = "drug_allergy_id"
            .ColumnAlias = 1208
        End With
		
		With gacColumns(6)
			.ColumnName = "Avail"
			.ColumnWidth = 0
			.FilterColumn = "available_ind"
            .FormatCol = 45 ' boolean
            .ColumnAlias = 1209
        End With
		
		With gacColumns(7)
			.ColumnName = "Note"
			.ColumnWidth = 80
			.FilterColumn = "note"
            .ColumnAlias = 154
        End With
		
		With gacColumns(8)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "a.create_timestamp"
            .FormatCol = 39 'DATE
            .FilterType = 9 'DATE
            .ColumnAlias = 64
		End With
		
		With gacColumns(9)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            ' Filtering uses last, first, mi order, while SQLColumn lists first, mi, last, which
            ' is the order these fields have in the select list. Column 11 does the same for um2.
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16 'concatentated name
            .ColumnAlias = 65
        End With
		
		With gacColumns(10)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "a.modify_timestamp"
            .FormatCol = 39 'DATE
            .FilterType = 9 'DATE
            .ColumnAlias = 66
		End With
		
		With gacColumns(11)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16 'concatentated name
            .ColumnAlias = 67
        End With
		
	End Sub
End Module
