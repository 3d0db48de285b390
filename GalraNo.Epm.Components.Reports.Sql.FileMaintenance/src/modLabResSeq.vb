''' <summary>
''' Sets up the shared gcTrans query and gacColumns array for a listing of lab result sequence
''' entries. Each entry is paired with the lab test cross-reference row whose description it
''' matches, and with system and user names. The query object is rebuilt first and the column array
''' after it, replacing any earlier report setup. The ten display columns follow the fourteen
''' selected fields in order, and each user-name column uses three of those fields.
''' </summary>
Module modLabResSeq
	
	Public Sub NGSetupLabResultSeq() 
		
		Dim ii As Short
		
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = " lab_tests_xref l "
            ' The inner join matches on description text, not on a key. Sequence rows whose
            ' description has no cross-reference row are dropped. A description present in two
            ' cross-reference rows, for example under system 1 and system 2, lists each sequence
            ' row twice, once per Sys ID.
            .Table = .Table & " INNER JOIN lab_results_seq lr ON l.labtest_desc = lr.test_desc"
            .Table = .Table & " LEFT JOIN user_mstr um1 ON lr.created_by = um1.user_id"
            .Table = .Table & " LEFT JOIN user_mstr um2 ON lr.modified_by = um2.user_id"
            .Table = .Table & " LEFT JOIN external_system e ON l.system_id = e.external_system_id"


            .Columns = "lr.delete_ind, lr.test_desc, e.external_system_name, l.system_id, result_desc, result_seq_num, lr.create_timestamp, um1.first_name, um1.mi, um1.last_name, lr.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            ' Ordering by l.labtest_desc gives the same order as lr.test_desc, because the join
            ' makes the two values equal; it matches the first sort key on the Description column.
            .OrderBy = "order by l.labtest_desc"


        End With
		
		
		Erase gacColumns
		' The ten display columns sit in elements 1 to 10; element 0 is not filled here.
		ReDim gacColumns(10)
		For ii = 1 To UBound(gacColumns)
			gacColumns(ii) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			gacColumns(ii).FilterType = ZENRERO_FLT_NONE
		Next 
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = ZENRERO_ALIGN_CENTER
            .FilterColumn = "lr.delete_ind"
            .FilterType = ZENRERO_FLT_CHOICE
            .FormatCol = ZENRERO_FRMT_TRANS
            .ColumnAlias = A_DELETE_IND
        End With
		
		With gacColumns(2)
			.ColumnName = "Description"
			.ColumnWidth = 93
            .FilterColumn = "lr.test_desc"
            .SortOrder = ZENRERO_SORT_1st
            .ColumnAlias = A_TEST_DESC
        End With
		
		With gacColumns(3)
			.ColumnName = "Sys Desc"
			.ColumnWidth = 73
            .FilterColumn = "e.external_system_name"
            .ColumnAlias = A_SYSTEM_NAME
        End With
		
		With gacColumns(4)
			.ColumnName = "Sys ID"
			.ColumnWidth = 0
            .FilterColumn = "l.system_id"
            .ColumnType = ZENRERO_COL_INTEGER
            .ColumnAlias = A_SYSTEM_ID
        End With
		
		With gacColumns(5)
			.ColumnName = "Res Desc"
			.ColumnWidth = 93
            .FilterColumn = "result_desc"
            .ColumnAlias = 1349
        End With
		
		With gacColumns(6)
			.ColumnName = "Seq"
			.ColumnWidth = 36
            .FilterColumn = "result_seq_num"
            ' This is the second sort key, so entries under one description run by sequence
            ' number.
            .SortOrder = ZENRERO_SORT_2nd
            .ColumnAlias = 1282
        End With
		
		With gacColumns(7)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
            .FilterColumn = "lr.create_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
            .FilterType = ZENRERO_FLT_DATE
            .ColumnAlias = A_CREATE_TIMESTAMP 'Crt Dt
        End With
		
		With gacColumns(8)
			.ColumnName = "Created By"
			.ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_FIRST_NAME 'Created By
        End With
		
		With gacColumns(9)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
            .FilterColumn = "lr.modify_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
            .FilterType = ZENRERO_FLT_DATE
            .ColumnAlias = A_MODIFY_TIMESTAMP 'Mod Dt
        End With
		
		With gacColumns(10)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_MODIFIED_FIRST_NAME 'Modified By
        End With
		
	End Sub
	
End Module
