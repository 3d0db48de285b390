''' <summary>
''' Fills the shared gcTrans and gacColumns for a listing of lab_tests_xref rows, with their system
''' name and the names of the creating, modifying and to-do users. Every join is a left join, so a
''' test with no to-do user or an unknown system still lists, with those name fields empty. The
''' query is set first, then the thirteen display columns are rebuilt in the order of the selected
''' fields, each name column covering three of them.
''' </summary>
Module modLabTest

	Public Sub NGSetupLabTest() 
		
		Dim ii As Short
		
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
            .Table = " lab_tests_xref l "
            .Table = .Table & " LEFT JOIN user_mstr um1 ON l.created_by = um1.user_id"
            .Table = .Table & " LEFT JOIN user_mstr um2 ON l.modified_by = um2.user_id"
            ' A third alias on the same user table, um3, resolves the to-do user apart from the
            ' creator and the modifier.
            .Table = .Table & " LEFT JOIN user_mstr um3 ON l.todo_user = um3.user_id"
            .Table = .Table & " LEFT JOIN external_system e ON l.system_id = e.external_system_id" 'ID#70747
            .Columns = "l.delete_ind, labtest_key, labtest_desc, l.system_id, e.external_system_name, todo_provider, todo_created_by, um3.first_name, um3.mi, um3.last_name, code_system, l.create_timestamp, um1.first_name, um1.mi, um1.last_name, l.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            .OrderBy = "order by labtest_desc"


        End With
		
		
		Erase gacColumns
		' The thirteen display columns sit in elements 1 to 13; element 0 stays empty because the
		' loop starts at 1.
		ReDim gacColumns(13)
		For ii = 1 To UBound(gacColumns)
			gacColumns(ii) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			gacColumns(ii).FilterType = ZENRERO_FLT_NONE
		Next 
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = ZENRERO_ALIGN_CENTER
            .FilterColumn = "l.delete_ind"
            .FilterType = ZENRERO_FLT_CHOICE
            .FormatCol = ZENRERO_FRMT_TRANS
            .ColumnAlias = A_DELETE_IND
        End With
		
		With gacColumns(2)
			.ColumnName = "Lab Test Key"
			.ColumnWidth = 60
            .FilterColumn = "labtest_key"
            ' The key column carries the drill flag, as the ID column does in the notification
            ' listing.
            .DrillColumn = True
            .ColumnAlias = A_LABTEST_KEY
        End With
		
		With gacColumns(3)
			.ColumnName = "Description"
			.ColumnWidth = 93
            .FilterColumn = "labtest_desc"
            .SortOrder = ZENRERO_SORT_1st
            .ColumnAlias = A_LABTEST_DESC
        End With
		
		With gacColumns(4)
			.ColumnName = "Sys ID"
			.ColumnWidth = 27
            .FilterColumn = "l.system_id"
            .ColumnType = ZENRERO_COL_INTEGER
            .ColumnAlias = A_SYSTEM_ID
        End With
		
		With gacColumns(5)
			.ColumnName = "Sys Desc"
			.ColumnWidth = 73
            .FilterColumn = "e.external_system_name"
            .ColumnAlias = A_SYSTEM_NAME
        End With
		
		With gacColumns(6)
			.ColumnName = "Todo Prov"
			.ColumnWidth = 36
            .FilterColumn = "todo_provider"
            .ColumnAlias = A_TODO_PROVIDER
        End With

        'BCS ID: 61334 - Start
        With gacColumns(7)
            .ColumnName = "Todo Created By"
            .ColumnWidth = 36
            .FilterColumn = "todo_created_by"
            .ColumnAlias = A_TODO_CREATED_BY
        End With
        'BCS ID: 61334 - End

        With gacColumns(8)
			.ColumnName = "Todo User"
			.ColumnWidth = 93
            ' The filter searches last name first, while the selected name fields stay in first,
            ' middle, last order to match the Columns list.
            .FilterColumn = "um3.last_name, um3.first_name, um3.mi"
            .SQLColumn = "um3.first_name, um3.mi, um3.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_TODO_USER 'Todo User
        End With
		
		With gacColumns(9)
			.ColumnName = "Code Sys"
			.ColumnWidth = 53
            .FilterColumn = "code_system"
            .ColumnAlias = A_CODE_SYSTEM
        End With
		
		With gacColumns(10)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
            .FilterColumn = "l.create_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
			.FilterType = ZENRERO_FLT_DATE
            .ColumnAlias = A_CREATE_TIMESTAMP 'Crt Dt
        End With
		
		With gacColumns(11)
			.ColumnName = "Created By"
			.ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_FIRST_NAME 'Created By
        End With
		
		With gacColumns(12)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
            .FilterColumn = "l.modify_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
			.FilterType = ZENRERO_FLT_DATE
            .ColumnAlias = A_MODIFY_TIMESTAMP 'Mod Dt
        End With
		
		With gacColumns(13)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_MODIFIED_FIRST_NAME 'Modified By
        End With
		
	End Sub

End Module
