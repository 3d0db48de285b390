''' <summary>
''' Sets up the shared query object gcTrans and the shared column array gacColumns for a listing of
''' res_notify rows, with provider, location, external system and creator and modifier names added
''' through left joins. The select statement is built first and the column array is rebuilt after
''' it, so a call replaces whatever report was set up before. The display columns follow the order
''' of the selected fields, and each user-name column stands for three of them (first name, middle
''' initial, last name). Nothing here runs the query; it only fills the two shared objects.
''' </summary>
Module modLabNotify
	
	Public Sub NGSetupLabNotify() 
		
		Dim ii As Short
		
		' A new object replaces any earlier gcTrans, and Init runs on it before any property is
		' set.
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
            .Table = " res_notify r"
            ' Each appended join fragment starts with a space so the joined clause keeps its
            ' keywords apart. Left joins keep a notification even when its provider, location,
            ' user or system has no match; those fields then come back null.
            .Table = .Table & " LEFT JOIN provider_mstr p ON r.provider_id = p.provider_id"
            .Table = .Table & " LEFT JOIN location_mstr l ON r.location_id = l.location_id"
            .Table = .Table & " LEFT JOIN user_mstr um1 ON r.created_by = um1.user_id"
            .Table = .Table & " LEFT JOIN user_mstr um2 ON r.modified_by = um2.user_id"
            .Table = .Table & " LEFT JOIN external_system e ON r.ext_system_id = e.external_system_id"


            ' Eighteen fields feed fourteen display columns, because Created By and Modified By
            ' each take three name fields. res_notify_id is unqualified and resolves only while no
            ' joined table has a column of that name.
            .Columns = "r.delete_ind, res_notify_id, r.ext_system_id, e.external_system_name, r.description, p.description, l.location_name, r.start_date, r.end_date, r.note, r.create_timestamp, um1.first_name, um1.mi, um1.last_name, r.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by r.description"
        End With
		
		
		' Erase followed by ReDim leaves elements 1 to 14 for this report's columns; element 0 is
		' not set here because the loop starts at 1.
		Erase gacColumns
		ReDim gacColumns(14)
		For ii = 1 To UBound(gacColumns)
			gacColumns(ii) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			' Every column starts with no filter, and the blocks below switch single columns to
			' choice or date filters.
			gacColumns(ii).FilterType = ZENRERO_FLT_NONE
		Next 
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = ZENRERO_ALIGN_CENTER
            .FilterColumn = "r.delete_ind"
            .FilterType = ZENRERO_FLT_CHOICE
            .FormatCol = ZENRERO_FRMT_TRANS
            .ColumnAlias = A_DELETE_IND
        End With
		
		With gacColumns(2)
			.ColumnName = "Res ID"
            .ColumnWidth = 27
            .FilterColumn = "res_notify_id"
            .DrillColumn = True
            .ColumnAlias = A_RES_NOTIFY_ID
        End With
		
		With gacColumns(3)
			.ColumnName = "Sys ID"
			.ColumnWidth = 27
            .FilterColumn = "r.ext_system_id"
            .ColumnType = ZENRERO_COL_INTEGER
            .ColumnAlias = 597
        End With
		
		With gacColumns(4)
			.ColumnName = "Sys Desc"
			.ColumnWidth = 73
            .FilterColumn = "e.external_system_name"
            .ColumnAlias = A_SYSTEM_NAME
        End With
		
		With gacColumns(5)
			.ColumnName = "Description"
			.ColumnWidth = 93
            .FilterColumn = "r.description"
            ' This is the first sort key, matching the ORDER BY on r.description.
            .SortOrder = ZENRERO_SORT_1st
            .ColumnAlias = A_DESCRIPTION
        End With
		
		With gacColumns(6)
			.ColumnName = "Provider"
			.ColumnWidth = 93
            .FilterColumn = "p.description"
            .ColumnAlias = A_PROVIDER
        End With
		
		With gacColumns(7)
			.ColumnName = "Loc Name"
			.ColumnWidth = 93
            .FilterColumn = "l.location_name"
            .ColumnAlias = A_LOCATION_NAME 'Loc Name
        End With
		
		With gacColumns(8)
			.ColumnName = "St Dt"
			.ColumnWidth = 58
            .FilterColumn = "r.start_date"
            .FormatCol = ZENRERO_FRMT_DATE
            .FilterType = ZENRERO_FLT_DATERANGE
            .ColumnAlias = A_START_DATE
        End With
		
		With gacColumns(9)
			.ColumnName = "End Dt"
			.ColumnWidth = 58
            .FilterColumn = "r.end_date"
            .FormatCol = ZENRERO_FRMT_DATE
            .ColumnAlias = A_END_DATE
            .FilterType = ZENRERO_FLT_DATE
        End With
		
		With gacColumns(10)
			.ColumnName = "Note"
			.ColumnWidth = 93
            .FilterColumn = "r.note"
            .ColumnAlias = A_NOTE
        End With
		
		With gacColumns(11)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
            .FilterColumn = "r.create_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
            .ColumnAlias = A_CREATE_TIMESTAMP 'Crt Dt
            .FilterType = ZENRERO_FLT_DATE
        End With
		
		With gacColumns(12)
			.ColumnName = "Created By"
			.ColumnWidth = 93
            ' Filtering goes by last name, then first name and initial, while the selected fields
            ' stay in first, middle, last order as listed in Columns.
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_FIRST_NAME 'Created By
        End With
		
		With gacColumns(13)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
            .FilterColumn = "r.modify_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
            .ColumnAlias = A_MODIFY_TIMESTAMP 'Mod Dt
            .FilterType = ZENRERO_FLT_DATE
        End With
		
		With gacColumns(14)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_MODIFIED_FIRST_NAME 'Modified By
        End With
		
	End Sub
	
End Module
