''' <summary>
''' Sets up the shared gcTrans and gacColumns for a listing of lab_xref component rows. Each row is
''' joined to the lab_test row with the same system and test key, and system and user names are
''' added. The query is defined first, then the fifteen display columns are rebuilt in the order of
''' the selected fields, with each user name spread over three fields. Rows sort by system name,
''' test description and component sequence, and the column sort flags follow that three-level
''' order.
''' </summary>
Module modLabTestGroup
	
	Public Sub NGSetupLabTestGroup()
		
		Dim ii As Short
		
		gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = "lab_xref lx"
            ' Both system_id and labtest_key must match, so a key reused in two systems does not
            ' pair the components of one system with the test of another. The inner join drops
            ' components that have no matching test.
            .Table = .Table & " INNER JOIN  lab_test l ON lx.system_id = l.system_id and lx.labtest_key = l.labtest_key"
            .Table = .Table & " LEFT JOIN  external_system e ON lx.system_id = e.external_system_id" 'ID#70747
            ' The creator, modifier and to-do user come from the lab_test row, while the
            ' timestamps shown below come from lx.
            .Table = .Table & " LEFT JOIN user_mstr um1 ON l.created_by = um1.user_id"
            .Table = .Table & " LEFT JOIN user_mstr um2 on l.modified_by = um2.user_id"
            .Table = .Table & " LEFT JOIN user_mstr um3 on l.todo_user = um3.user_id"
            .Columns = "lx.system_id, e.external_system_name, l.delete_ind, lx.labtest_key, labtest_desc, lx.lab_component_key, lx.sequence_num, todo_provider, todo_created_by, um3.first_name, um3.mi, um3.last_name, code_system, lx.create_timestamp, um1.first_name, um1.mi, um1.last_name, lx.modify_timestamp, um2.first_name, um2.mi, um2.last_name "
            ' For example, two components of one test with sequence 2 and 1 list as 1, then 2,
            ' under their system and description.
            .OrderBy = "order by e.external_system_name, labtest_desc, lx.sequence_num"


        End With
		
		
		Erase gacColumns
		' The fifteen display columns sit in elements 1 to 15; element 0 is not set here.
		ReDim gacColumns(15)
		For ii = 1 To UBound(gacColumns)
			gacColumns(ii) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			gacColumns(ii).FilterType = ZENRERO_FLT_NONE
		Next 
		
		With gacColumns(1)
			.ColumnName = "Sys ID"
			.ColumnWidth = 27
            .FilterColumn = "l.system_id"
            .ColumnType = ZENRERO_COL_INTEGER
            .ColumnAlias = A_SYSTEM_ID
        End With
		
		With gacColumns(2)
			.ColumnName = "Sys Desc"
			.ColumnWidth = 73 'TTP5156 - changed from 33 to 73
            .FilterColumn = "e.external_system_name"
            ' This is the first sort key, matching the first ORDER BY term; Description and Seq
            ' below take the second and third.
            .SortOrder = ZENRERO_SORT_1st
			.ColumnAlias = A_SYSTEM_NAME
        End With
		
		With gacColumns(3)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = ZENRERO_ALIGN_CENTER
            .FilterColumn = "l.delete_ind"
            .FilterType = ZENRERO_FLT_CHOICE
            .FormatCol = ZENRERO_FRMT_TRANS
            .ColumnAlias = A_DELETE_IND
        End With
		
		With gacColumns(4)
			.ColumnName = "Lab Test Key"
			.ColumnWidth = 60
            .FilterColumn = "lx.labtest_key"
            .DrillColumn = True
			.ColumnAlias = A_LABTEST_KEY
        End With
		
		With gacColumns(5)
			.ColumnName = "Description"
			.ColumnWidth = 93
            .FilterColumn = "labtest_desc"
            .SortOrder = ZENRERO_SORT_2nd
            .ColumnAlias = A_LABTEST_DESC
        End With
		
		With gacColumns(6)
			.ColumnName = "Key"
			.ColumnWidth = 93
            .FilterColumn = "lx.lab_component_key"
            .ColumnAlias = A_LAB_COMPONENT_KEY
        End With
		
		With gacColumns(7)
			.ColumnName = "Seq"
			.ColumnWidth = 27
            .FilterColumn = "lx.sequence_num"
            .SortOrder = ZENRERO_SORT_3rd
			.ColumnAlias = A_SEQUENCE_NUM
        End With
		
		With gacColumns(8)
			.ColumnName = "Todo Prov"
			.ColumnWidth = 93
            .FilterColumn = "todo_provider"
            .ColumnAlias = A_TODO_PROVIDER
        End With
		
		With gacColumns(9)
			.ColumnName = "Todo Created By"
			.ColumnWidth = 93
            .FilterColumn = "todo_created_by"
            .ColumnAlias = A_TODO_USER
            .ColumnAlias = A_TODO_CREATED_BY
        End With
		
		With gacColumns(10)
			.ColumnName = "Todo User"
			.ColumnWidth = 93
            ' The name filter searches last name first, while the selected fields remain in first,
            ' middle, last order as listed in Columns.
            .FilterColumn = "um3.last_name, um3.first_name, um3.mi"
            .SQLColumn = "um3.first_name, um3.mi, um3.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
			.ColumnAlias = A_TODO_USER 'Todo User
        End With
		
		With gacColumns(11)
			.ColumnName = "Code Sys"
			.ColumnWidth = 53
            .FilterColumn = "code_system"
            .ColumnAlias = A_CODE_SYSTEM
        End With
		
		With gacColumns(12)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
            .FilterColumn = "lx.create_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
			.FilterType = ZENRERO_FLT_DATE
            .ColumnAlias = A_CREATE_TIMESTAMP 'Crt Dt
        End With
		
		With gacColumns(13)
			.ColumnName = "Created By"
			.ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_FIRST_NAME 'Created By
        End With
		
		With gacColumns(14)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
            .FilterColumn = "lx.modify_timestamp"
            .FormatCol = ZENRERO_FRMT_DATE
			.FilterType = ZENRERO_FLT_DATE
            .ColumnAlias = A_MODIFY_TIMESTAMP 'Mod Dt
        End With
		
		With gacColumns(15)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = ZENRERO_FRMT_NAME
            .ColumnAlias = A_MODIFIED_FIRST_NAME 'Modified By
        End With
		
	End Sub
	
End Module
