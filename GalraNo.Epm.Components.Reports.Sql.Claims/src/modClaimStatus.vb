''' <summary>
''' Prepares the global state that drives the claim status report and fills shared global arrays
''' rather than returning results. It queues seven SQL statements in gacTransTS: one creates a temp
''' table, one copies rows into it from the caller's source table, and five match code columns
''' against code_tables, the first three of which replace codes with their descriptions. gcTrans
''' then selects the same column list from that temp table, ordered by file name. Separately,
''' gacColumns maps each of those columns to a heading, width, alignment, filter type and alias. The
''' gacTransTS statements depend on index order: the table must exist before the insert, and rows
''' must exist before the updates.
''' </summary>
Module modClaimStatus
	''' <summary>
	''' sTempTable must name a table or view that has every column in sColumns, because the INSERT
	''' reads them from it by name.
	''' </summary>
	Public Sub NGSetupClaimStatus(ByRef sTitle As String, ByRef sTempTable As String)
		Dim nIndex As Short
		Dim sFields As String = String.Empty
		Dim sFromDate As String
		Dim sToDate As String
		Dim sTempTbl As String
		Dim sColumns As String
		
		sFromDate = ""
		sToDate = ""
		sTempTbl = ""
		sColumns = ""
		
		' Any runtime error from here on jumps to ErrorHandler, which reports it and then rejoins
		' the normal exit at Finished.
		On Error GoTo ErrorHandler
		
		'Set date range
		sFromDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
		' Both dates come from the database server's clock through gcODBC, not from the local
		' machine.
		sToDate = gcODBC.DBGetDateTime("YYYYMMDD")
		
        'UPGRADE_WARNING: Lower bound of array gacTempTbls was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D7A2-476F-8CD6-80A9CC979949"'
        ReDim gacTempTbls(1)
        ' ReDim gacTempTbls(1) gives indexes 0 and 1, and this loop starts at 1, so only element 1
        ' receives an object and element 0 stays Nothing.
        For nIndex = 1 To UBound(gacTempTbls)
            gacTempTbls(nIndex) = New Epm.Components.Reports.TempTables.BelraVo()
        Next nIndex
		
		'Define temp table names
		sTempTbl = gcReportMisc.GetRptTempTableName("FC")
		
		'Define the temp table object(s) to be created/dropped
		With gacTempTbls(1)
			.TempTblName = sTempTbl
			.TempTblType = eTempTblTypes.FilterCodes
			.TempTblAll = True
		End With
		
		'Define array that holds the temp tables SQL Create and Drop statements
        'UPGRADE_WARNING: Lower bound of array gacTransTS was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D7A2-476F-8CD6-80A9CC979949"'
        ReDim gacTransTS(7)
        'UPGRADE_WARNING: Lower bound of array gayFilterSQLType was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D7A2-476F-8CD6-80A9CC979949"'
        ReDim gayFilterSQLType(7)
        ' Fills slots 1 through 7 and marks each statement as a string SQL type; slot 0 is left
        ' empty. Slot order is create, insert, then the five updates.
        For nIndex = 1 To UBound(gacTransTS)
            gacTransTS(nIndex) = New Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(nIndex) = eSQLTypes.Strings
        Next nIndex
		
		'Create temp table that will hold report data
		sColumns = sColumns & "dos_file_name, " 
		sColumns = sColumns & "practice_name, " 
		sColumns = sColumns & "visit_id, " 
		sColumns = sColumns & "category_code, " 
		sColumns = sColumns & "code, " 
		sColumns = sColumns & "location, " 
		sColumns = sColumns & "payers_claim_nbr, " 
		sColumns = sColumns & "text_message, " 
		sColumns = sColumns & "patient, " 
		sColumns = sColumns & "subscriber, " 
		sColumns = sColumns & "provider, " 
		sColumns = sColumns & "member_id_nbr, " 
		sColumns = sColumns & "employers_id_nbr, " 
		sColumns = sColumns & "social_security_nbr, " 
		sColumns = sColumns & "requester, " 
		sColumns = sColumns & "patient_relationship, " 
		sColumns = sColumns & "ref_trans_trace_nbr, " 
		sColumns = sColumns & "claim_statement_per_start, " 
		sColumns = sColumns & "status_info_effective_date, " 
		sColumns = sColumns & "total_claim_charge_amt, " 
		sColumns = sColumns & "claim_payment_amt, " 
		sColumns = sColumns & "payment_date, " 
		sColumns = sColumns & "payment_method, " 
		sColumns = sColumns & "check_issue_date, " 
		sColumns = sColumns & "check_nbr, " 
		sColumns = sColumns & "billing_type, " 
		sColumns = sColumns & "category_def, " 
		' The separator style changes here: entries up to this one end in ", " and later ones
		' start with ", ", so the finished list ends in "practice_id " with no trailing comma. New
		' entries appended at the end must keep the leading-comma form.
		sColumns = sColumns & "value "
		sColumns = sColumns & ", service_date "
		sColumns = sColumns & ", procedure_code "
		sColumns = sColumns & ", line_item_charge_amt "
		sColumns = sColumns & ", line_item_payment_amt "
		sColumns = sColumns & ", quantity "
		sColumns = sColumns & ", claim_status_cat_cd "
		sColumns = sColumns & ", claim_status_cd "
		sColumns = sColumns & ", practice_id "
		
		' CreateTempTableConversion supplies the statement prefix for the table name. The column
		' list below also defines transaction_id, which sColumns leaves out, so the INSERT never
		' fills it.
		sFields = gcODBC.CreateTempTableConversion(sTempTbl, Nothing)
		sFields = sFields & " (dos_file_name char(255)" 
		sFields = sFields & ", transaction_id Char(12)"
		sFields = sFields & ", requester varchar(254)"
		sFields = sFields & ", provider varchar(254)"
		sFields = sFields & ", Subscriber varchar(254)"
		sFields = sFields & ", member_id_nbr varchar(30)"
		sFields = sFields & ", employers_id_nbr varchar(30)"
		sFields = sFields & ", social_security_nbr varchar(12)"
		sFields = sFields & ", patient varchar(75)"
		sFields = sFields & ", patient_relationship varchar(75)"
		sFields = sFields & ", ref_trans_trace_nbr char(25)"
		sFields = sFields & ", practice_name varchar(100)"
		sFields = sFields & ", visit_id char(12)"
		sFields = sFields & ", claim_statement_per_start char(30)"
		sFields = sFields & ", status_info_effective_date  char(12)"
		sFields = sFields & ", total_claim_charge_amt char(15)"
		sFields = sFields & ", claim_payment_amt char(15)"
		sFields = sFields & ", payment_date char(12)"
		sFields = sFields & ", payment_method char(30)"
		sFields = sFields & ", check_issue_date char(12)"
		sFields = sFields & ", check_nbr char(30)"
		sFields = sFields & ", billing_type char(30)"
		sFields = sFields & ", category_code varchar(255)"
		sFields = sFields & ", code varchar(255)"
		sFields = sFields & ", category_def varchar(255)"
		sFields = sFields & ", location varchar(100)"
		sFields = sFields & ", value varchar(255)"
		sFields = sFields & ", payers_claim_nbr char(30)"
		' text_message is the only column declared with the text type; every other column is char
		' or varchar, including the amounts and dates.
		sFields = sFields & ", text_message text "
		sFields = sFields & ", service_date char(32)"
		sFields = sFields & ", procedure_code char(15)"
		sFields = sFields & ", line_item_charge_amt char(15)"
		sFields = sFields & ", line_item_payment_amt char(15)"
		sFields = sFields & ", quantity char(5)"
		sFields = sFields & ", claim_status_cat_cd varchar(20)"
		sFields = sFields & ", claim_status_cd varchar(20)"
		sFields = sFields & ", practice_id varchar(30)"
		sFields = sFields & ")"
		' The clause from CreateTempTableOnCommitPreserveRows is appended after the closing
		' parenthesis, so it follows the column list.
		sFields = sFields & gcODBC.CreateTempTableOnCommitPreserveRows()
		
		gacTransTS(1).Sql = sFields
		
		'Create insert statement that will populate temp table with data
		sFields = "INSERT into " & sTempTbl & " ("
		sFields = sFields & sColumns
		sFields = sFields & ") "
		sFields = sFields & "SELECT "
		sFields = sFields & sColumns
		' No separator is needed before FROM because sColumns already ends with a space after
		' practice_id.
		sFields = sFields & "FROM " & sTempTable
		
		gacTransTS(2).Sql = sFields
		
		'Define the report query
		gcTrans = New Epm.Components.Odbc.MITAREXTransType
		
		With gcTrans
			' Init is called before any property is set, so the assignments below are not cleared
			' by it.
			.Init()
			.Trans = "SELECT"
			.Table = sTempTbl
			.Columns = sColumns
			' Ordering by dos_file_name matches the first display column, which has SortOrder 1
			' and is grouped.
			.OrderBy = "ORDER BY dos_file_name"
		End With
		
		
		' Uses the UPDATE ... FROM join form to swap each raw category code for its code_tables
		' description where the code_type is 'claim_status_cat_code'. A row with no match keeps
		' its raw code.
		sFields = "UPDATE " & sTempTbl & " "
		sFields = sFields & "SET category_code = ct.description FROM code_tables ct "
		sFields = sFields & "WHERE " & sTempTbl & ".category_code = ct.code and code_type = 'claim_status_cat_code' "
		gacTransTS(3).Sql = sFields
		
		' Same swap for the code column, using the 'claim_status_code' entries.
		sFields = "UPDATE " & sTempTbl & " "
		sFields = sFields & "SET code = ct.description FROM code_tables ct "
		sFields = sFields & "WHERE " & sTempTbl & ".code = ct.code and code_type = 'claim_status_code' "
		gacTransTS(4).Sql = sFields
		
		' Same swap for the location column, using the 'claim_status_add_code' entries.
		sFields = "UPDATE " & sTempTbl & " "
		sFields = sFields & "SET location = ct.description FROM code_tables ct "
		sFields = sFields & "WHERE " & sTempTbl & ".location = ct.code and code_type = 'claim_status_add_code' "
		gacTransTS(5).Sql = sFields
		
		' Slots 6 and 7 match the raw code columns claim_status_cat_cd and claim_status_cd against
		' the same code types as slots 3 and 4. These columns are displayed next to the
		' description columns.
		sFields = "UPDATE " & sTempTbl & " "
		sFields = sFields & "SET claim_status_cat_cd = ct.code FROM code_tables ct "
		sFields = sFields & "WHERE " & sTempTbl & ".claim_status_cat_cd = ct.code and code_type = 'claim_status_cat_code' "
		gacTransTS(6).Sql = sFields
		
		sFields = "UPDATE " & sTempTbl & " "
		sFields = sFields & "SET claim_status_cd = ct.code FROM code_tables ct "
		sFields = sFields & "WHERE " & sTempTbl & ".claim_status_cd = ct.code and code_type = 'claim_status_code' "
		gacTransTS(7).Sql = sFields
		
		'--------------------------------------------------------------------------------------------------------------------------
		'Create column definitions
		'--------------------------------------------------------------------------------------------------------------------------
        'UPGRADE_WARNING: Lower bound of array gacColumns was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-D7A2-476F-8CD6-80A9CC979949"'
        ReDim gacColumns(36)
        ' Creates 36 column objects in slots 1 through 36, matching the 36 With blocks below.
        ' Every column starts with a string filter, and only Payment Date and Check Issue Date
        ' change theirs.
        For nIndex = 1 To UBound(gacColumns)
            gacColumns(nIndex) = New Epm.Components.Reports.Columns.MITAREXReportColumns()
            gacColumns(nIndex).FilterType = MITAREXClaimRptsGlobals.eFilterTypes.Strings
        Next nIndex
		
		' nIndex works as a running cursor, and each block is followed by an increment. Inserting
		' or removing a block therefore shifts the position of every later column.
		nIndex = 1
        With gacColumns(nIndex)
            .ColumnName = "File"
            .ColumnWidth = 200
            .ColumnAlign = MITAREXClaimRptsGlobals.eAlignType.Left
            .FilterColumn = "dos_file_name"
            ' The first three columns carry sort orders 1 to 3 and are grouped, giving file, then
            ' practice name, then visit ID.
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 823
        End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Prac Name"
			.ColumnWidth = 267
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "practice_name"
			.SortOrder = 2
			.ColumnGroupBy = True
			.ColumnAlias = 1
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Visit ID"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "visit_id"
			.SortOrder = 3
			.ColumnGroupBy = True
			.EmptyText = "Visit Not Found"
			.ColumnAlias = 91
		End With
		nIndex = nIndex + 1

		With gacColumns(nIndex)
			.ColumnName = "Practice ID"
			.ColumnWidth = 200
			.ColumnAlign = eAlignType.Left
			' Practice ID is a drill column with string type. Unlike the three columns before it,
			' it has no sort order or grouping.
			.FilterColumn = "practice_id"
			.ColumnAlias = 1420
			.ColumnType = eType.Strings
			.DrillColumn = True
		End With
		nIndex = nIndex + 1

		With gacColumns(nIndex)
			.ColumnName = "Claim Status Category Code"
			.ColumnWidth = 200
			.ColumnAlign = eAlignType.Left
			' Shows the raw category code, which the slot 6 update matches against code_tables.
			.FilterColumn = "claim_status_cat_cd"
			.EmptyText = "Not Reported"
			.ColumnAlias = 2997
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Claim Status Category Code Description"
			.ColumnWidth = 733
			.ColumnAlign = eAlignType.Left
			' After the slot 3 update, category_code holds the description rather than the code.
			.FilterColumn = "category_code"
			.EmptyText = "Not Reported"
			.ColumnAlias = 821
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Claim Status Code"
			.ColumnWidth = 200
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "claim_status_cd"
			.EmptyText = "Not Reported"
			.ColumnAlias = 2998
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Claim Status Code Description"
			.ColumnWidth = 267
			.ColumnAlign = eAlignType.Left
			' After the slot 4 update, code holds the description.
			.FilterColumn = "code"
			.EmptyText = "Not Reported"
			.ColumnAlias = 822
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Additional Status Information"
			.ColumnWidth = 267
			.ColumnAlign = eAlignType.Left
			' After the slot 5 update, location holds the 'claim_status_add_code' description.
			.FilterColumn = "location"
			.EmptyText = "Not Reported"
			.ColumnAlias = 824
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Pyr Clm Cntr Nbr"
			.ColumnWidth = 106
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "payers_claim_nbr"
			.EmptyText = "Not Reported"
			.ColumnAlias = 850
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Message"
			.ColumnWidth = 533
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "text_message"
			.EmptyText = "No Message Returned"
			.ColumnAlias = 825
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Patient"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "patient"
			.ColumnAlias = 94
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Subscriber"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "subscriber"
			.EmptyText = "Not Reported"
			.ColumnAlias = 826
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Provider"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "provider"
			.EmptyText = "Not Reported"
			.ColumnAlias = 827
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Member ID Number"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "member_id_nbr"
			.EmptyText = "Not Reported"
			.ColumnAlias = 828
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Employers ID Number"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "employers_id_nbr"
			.EmptyText = "Not Reported"
			.ColumnAlias = 829
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "SSN"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "social_security_nbr"
			.ColumnAlias = 5
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Requester"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "requester"
			.EmptyText = "Not Reported"
			.ColumnAlias = 830
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Patient Relationship"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "patient_relationship"
			.ColumnAlias = 607
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Ref Trans Trace Number"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "ref_trans_trace_nbr"
			.ColumnAlias = 831
			.DrillColumn = True
			' This column is the only one given the Drill27 type.
			.ColumnType = eType.Drill27
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Claim Statement Per Start"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "claim_statement_per_start"
			.ColumnAlias = 832
		End With
		nIndex = nIndex + 1

		With gacColumns(nIndex)
			.ColumnName = "Status Info Effective Date"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "status_info_effective_date"
			.ColumnAlias = 833
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Total Claim Charge Amt"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "total_claim_charge_amt"
			.ColumnAlias = 834
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Claim Payment Amt"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "claim_payment_amt"
            .ColumnAlias = 835
        End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Payment Date"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "payment_date"
			' Overrides the default string filter with a date-time range filter, even though the
			' temp table stores payment_date as char(12).
			.FilterType = eFilterTypes.DateTimeRanges
			.ColumnAlias = 836
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Payment Method"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "payment_method"
			.ColumnAlias = 837
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Check Issue Date"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "check_issue_date"
			' Check Issue Date is the second and last column switched to a date-time range filter.
			.FilterType = eFilterTypes.DateTimeRanges
			.ColumnAlias = 838
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Check Number"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "check_nbr"
			.ColumnAlias = 839
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Billing Type"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "billing_type"
			.ColumnAlias = 840
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Category Definition"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "category_def"
			.ColumnAlias = 841
		End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Value"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "value"
			.EmptyText = "Not Reported"
			.ColumnAlias = 842
		End With
		nIndex = nIndex + 1

		With gacColumns(nIndex)
			.ColumnName = "Service Date"
			.ColumnWidth = 93
			' Service Date is the only right-aligned column.
			.ColumnAlign = eAlignType.Right
			.FilterColumn = "service_date"
            .ColumnAlias = 2840
        End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Procedure Code"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.Left
			.FilterColumn = "procedure_code"
            .ColumnAlias = 2841
        End With
		nIndex = nIndex + 1
		
		With gacColumns(nIndex)
			.ColumnName = "Line Item Charge Amt"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "line_item_charge_amt"
            .ColumnAlias = 2842
        End With
		nIndex = nIndex + 1

		With gacColumns(nIndex)
			.ColumnName = "Line Item Payment Amt"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "line_item_payment_amt"
            .ColumnAlias = 2843
        End With
		nIndex = nIndex + 1

		With gacColumns(nIndex)
			.ColumnName = "Quantity"
			.ColumnWidth = 93
			.ColumnAlign = eAlignType.CenterLeft
			.FilterColumn = "quantity"
            .ColumnAlias = 2844
        End With
		' After the last block nIndex is 37, one past the array's upper bound, and it is not read
		' again.
		nIndex = nIndex + 1
		
' Reached in two ways: by falling through after a successful setup, and by the GoTo from
' ErrorHandler. On both paths gcMisc.ReRaiseError runs before the Sub exits.
Finished: 
		gcMisc.ReRaiseError()
		Exit Sub
		
ErrorHandler: 
		' Passes the Err object with the module and method names to gcMisc.MMErrorMsg, then
		' returns to Finished instead of exiting here.
		gcMisc.MMErrorMsg(Err, "modClaimStatus", "NGSetupClaimStatus")
		GoTo Finished
		
	End Sub
End Module
