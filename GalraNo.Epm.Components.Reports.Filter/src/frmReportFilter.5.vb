Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmReportFilter
	Inherits GalraNo.Epm.Base.NGEPMBaseForm

	'********************************************************************************************
	'   Procedure : MMCreateRoleListingTempTable
	'   Inputs    : String - Temp Table Name
	'   Outputs   : None
	'   Descr     : Generate the Role Listing Temp Table
	'*******************************************************************************************
    Public Sub MMCreateRoleListingTempTable(ByRef sRoleTempTbl As String)

        Dim tsType() As Epm.Components.Odbc.MITAREXTransTSType = Nothing
        Dim rcList As Epm.Components.Odbc.MITAREXTransType
        Dim rcTmpList As Epm.Components.Odbc.MITAREXTransType
        Dim iListLoadStatus As Short
        Dim sRoleID As String
        Dim iRowCnt As Integer
        Dim iRows As Integer
        Dim iLoadRows As Integer
        Dim iListCols As Short
        Dim iTmpCols As Short
        Dim sSQL As String
        Dim iRow As Short
        Dim iTaskRow As Short
        Dim asLine(,) As String
        Dim asTmpList(,) As String

        'initialize
        asLine = Nothing
        asTmpList = Nothing
        tsType = Nothing
        rcList = Nothing
        rcTmpList = Nothing
        ReDim tsType(1) 'note:  for more trans ...increase number if necessary
        InitArray(tsType)

        sSQL = mcODBC.CreateTempTableConversion(sRoleTempTbl, Nothing) & _
                " (role_name varchar(30) null, role_description varchar(255) null," & _
                " form_mode varchar(255) null, delete_ind char(1) null) " & _
                mcODBC.CreateTempTableOnCommitPreserveRows()
        tsType(0) = New Epm.Components.Odbc.MITAREXTransTSType
        tsType(0).Sql = sSQL
        iListLoadStatus = mcODBC.DBExecManyTS(tsType, False, False)
        If (iListLoadStatus <> -1) Then
            sSQL = "Delete from " & sRoleTempTbl
            tsType(0) = New Epm.Components.Odbc.MITAREXTransTSType
            tsType(0).Sql = sSQL
            iListLoadStatus = mcODBC.DBExecManyTS(tsType, False, False)
        End If

        'Load Members
        rcList = New Epm.Components.Odbc.MITAREXTransType
        With rcList
            .Init()
            .Trans = "select"
            .Table = "role_mstr rm"
            .Columns = "role_id"
            .Where = "where practice_id = '" & mcMisc.PracticeID & "'"
        End With 'With rcList
        iListLoadStatus = mcODBC.DBLoadArray(rcList, asLine, iListCols, iLoadRows, Nothing)
        rcList = Nothing

        For iRow = 1 To iLoadRows Step 1

            sRoleID = "#" & mcODBC.DBGetKey2("RM")

            'Reset role members array
            rcTmpList = New Epm.Components.Odbc.MITAREXTransType
            With rcTmpList
                .Init()
                .Trans = "select"
                .Table = "role_mstr rm, role_detail rd"
                .Columns = "'','',rd.task_id,'',rd.timestamp"
                .Where = "where rm.role_id = '" & asLine(1, iRow) & "' and (rm.role_id = rd.role_id)" & _
                         " and (rm.practice_id = rd.practice_id) and " & _
                         "(rm.practice_id = '" & mcMisc.PracticeID & "')"
                .FormatCol(5) = Epm.Components.Odbc.TransTypeFormat.cdbFmtNumeric
            End With

            'Load Members
            iListLoadStatus = mcODBC.DBLoadArray(rcTmpList, asTmpList, iTmpCols, iRows, Nothing)
            rcTmpList = Nothing

            For iTaskRow = 1 To iRows
                asTmpList(4, iTaskRow) = VB6.Format(Trim(asTmpList(4, iTaskRow)), "00000")
            Next

            tsType(0) = Nothing
            tsType = Nothing

            ReDim tsType(1) 'note:  for more trans ...increase number if necessary
            InitArray(tsType)

            sSQL = mcODBC.CreateTempTableConversion(sRoleID, Nothing) & _
                    " (task_id integer null, form_mode varchar(255) null) " & _
                    mcODBC.CreateTempTableOnCommitPreserveRows()
            tsType(0) = New Epm.Components.Odbc.MITAREXTransTSType
            tsType(0).Sql = sSQL
            iListLoadStatus = mcODBC.DBExecManyTS(tsType, False, False)

            tsType = Nothing

            ReDim tsType(iRows)
            InitArray(tsType)
            sSQL = Nothing
            For iTaskRow = 1 To iRows
                sSQL = "insert into " & sRoleID & " values (" & asTmpList(3, iTaskRow) & ", '" & Trim(asTmpList(1, iTaskRow)) & "')"
                tsType(iTaskRow) = New Epm.Components.Odbc.MITAREXTransTSType
                tsType(iTaskRow).Sql = sSQL
            Next
            If iRows > 0 Then
                iListLoadStatus = mcODBC.DBExecManyTS(tsType, False, False)
            End If

            'Build SQL string
            sSQL = "insert into " & sRoleTempTbl & " "
            sSQL = sSQL & "select role_name, desc_80, form_mode, delete_ind "
            sSQL = sSQL & "from role_mstr rm, role_detail rd, " & sRoleID & " f "
            sSQL = sSQL & "where rm.practice_id = '" & mcMisc.PracticeID & _
                   "' and rm.role_id = '" & asLine(1, iRow) & "' and (rm.role_id = rd.role_id) and (rm.practice_id = rd.practice_id)" & _
                   " and (rd.task_id = f.task_id)"

            tsType = Nothing

            ReDim tsType(1) 'note:  for more trans ...increase number if necessary
            InitArray(tsType)
            tsType(0) = New Epm.Components.Odbc.MITAREXTransTSType
            tsType(0).Sql = sSQL

            'Exec SQL statement...this call determines if the table is
            'created on the temp database or the normal database
            iListLoadStatus = mcODBC.DBExecManyTS(tsType, False, False)

            DropTempTable(sRoleID)

        Next
        tsType = Nothing

    End Sub

    Private Sub MMRemoveColFromGrouping(ByRef yType As Byte)

        'Remove column from Grouping section and turn off sorting

        Dim iLoop As Short

        For iLoop = 1 To miColumns
            If macColumns(iLoop).ColumnType = yType Then
                With macColumns(iLoop)
                    .ColumnGroupBy = False
                    .SortOrder = -1
                    .PageBreak = False
                    .ColumnWidth = -1
                End With
                Exit For
            End If
        Next iLoop

    End Sub
	
	'********************************************************************************************
	'   Procedure : MMSetupCustomFilterTables
	'   Inputs    : none
	'   Outputs   : None
	'   Descr     : Determine which custom filters should be shown, if any
	'*******************************************************************************************
	Private Sub MMSetupCustomFilterTables()

        On Error GoTo PROC_ERR

		Dim iTbl As Short
		Dim mbShowFilter As Boolean
		Dim iCount As Short

		
		iCount = 0
		For iTbl = 1 To UBound(macTempTbls)
			mbShowFilter = False
			If macTempTbls(iTbl).TempTblType <> 1 Then
				Select Case macTempTbls(iTbl).TempTblType
					Case 6
						If mcReportProperties.ReportType = 1 Then
							If Not macTempTbls(iTbl).TempTblAll Then
                                MMSetupPracticeTempTbl(iTbl)
								If mbMultiPrac Then MMRemoveColFromGrouping(4)
								mbMultiPrac = False
							End If
                        ElseIf MMGetNumRptPractices() > 1 _
                        Or UCase(mcMainAppSecurity.LoginID) = "ADMIN" _
                        Or mcMisc.User = "-98" Then
                            mbShowFilter = True
                            If Not mbMultiPrac Then MMMakeColVisible(4)
                            mbMultiPrac = True
                        Else
                            If Not macTempTbls(iTbl).TempTblAll Then
                                MMSetupPracticeTempTbl(iTbl)
                                If mbMultiPrac Then MMRemoveColFromGrouping(4)
                            End If
                            mbMultiPrac = False
                        End If
                    Case 12
                        If mbLocations Then
                            If MMShowRptLocations() _
                             Or UCase(mcMainAppSecurity.LoginID) = "ADMIN" Then
                                mbShowFilter = True
                                mbLocations = True
                            Else
                                If Not macTempTbls(iTbl).TempTblAll Then
                                    MMSetupPracticeTempTbl(iTbl)
                                    If mbLocations Then MMRemoveColFromGrouping(5)
                                End If
                                mbLocations = False
                            End If
                        Else
                            If macTempTbls(iTbl).TempTblAll Then
                                MMSetupPracticeTempTbl(iTbl)
                            End If
                        End If
                    Case 41
                        If mbLocations Then
                            If MMShowRptLocationSubgrouping(1) _
                             Or UCase(mcMainAppSecurity.LoginID) = "ADMIN" Then
                                mbShowFilter = True
                            Else
                                mbShowFilter = False
                            End If
                        Else
                            mbShowFilter = False
                        End If
                    Case 42
                        If mbLocations Then
                            If MMShowRptLocationSubgrouping(2) _
                             Or UCase(mcMainAppSecurity.LoginID) = "ADMIN" Then
                                mbShowFilter = True
                            Else
                                mbShowFilter = False
                            End If
                        Else
                            mbShowFilter = False
                        End If
                    Case Else
                        mbShowFilter = True
                End Select
				If mbShowFilter Then
					iCount = iCount + 1
					macTempTbls(iTbl).TempTblFilterIndex = iCount
					macTempTbls(iTbl).TempTblFilter = True
				End If
			End If
		Next iTbl

        Exit Sub

PROC_ERR:
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMSetupCustomFilterTables")
        Exit Sub

    End Sub

    '********************************************************************************************
    Private Sub MMMakeColVisible(ByRef yType As Byte)

        'Make a column visible

        Dim iLoop As Short

        For iLoop = 1 To miColumns
            With macColumns(iLoop)
                If .ColumnType = yType Then
                    .ColumnWidth = 0
                    Exit For
                End If
            End With
        Next iLoop

    End Sub
	
	
	'********************************************************************************************
	'   Procedure : MMShowRptLocations
	'   Inputs    : None
	'   Outputs   : Boolean
	'   Descr     : Determine if the locations filter should be displayed
	'*******************************************************************************************
	Private Function MMShowRptLocations() As Boolean
		
		On Error GoTo PROC_ERR
		
		Dim rcFacilityList As Epm.Components.Odbc.MITAREXTransType
		Dim iFacilityStatus As Short
		Dim lRows As Integer
		Dim alFacilities(,) As String
		Dim iFacilities As Short
		Dim iListLoadStatus As Short
		Dim sPractices As String
		Dim iOperation As Short
		Dim bAdmin As Boolean
        Dim iRow As Integer

		MMShowRptLocations = False
		alFacilities = Nothing
		rcFacilityList = New Epm.Components.Odbc.MITAREXTransType
		
        If mcMisc.User = -98 _
        Or mcReportProperties.ReportMemorized Then
            MMShowRptLocations = True
        Else
			'build the list of practices per operation and task
			Select Case mcReportProperties.ReportType
				Case 2
                    iOperation = 128
                Case 3, 11
                    iOperation = 130
                Case 4
                    iOperation = 131
                Case 5
                    iOperation = 133
                Case 6
                    iOperation = 134
                Case 7
                    iOperation = 135
                Case 8
                    iOperation = 136
				Case 35
                    iOperation = 807
				Case 15
					iOperation = 214
                Case 10
                    Select Case mcReportProperties.ReportName
                        Case "Provider Number Listing"
                            iOperation = 12
                        Case "UB92 Payer/Location Information"
                            iOperation = 6
                    End Select
                Case Else
                    Exit Function
            End Select

            sPractices = mcMainAppSecurity.GetPracticesByOperation(iOperation, mcMisc.User)
            sPractices = Replace(sPractices, ", ", "', '")

            'Get list of all the facilities for the current practice
            With rcFacilityList
                .Init()
                .Trans = "SELECT"
                .Table = "user_group_xref ux, security_groups sg, practice p, " & _
                                        "practice_location_xref pl "
                .Columns = "sg.practice_id, count(*)"
                .Where = "WHERE ux.user_id = '" & mcMisc.User & _
                    "' AND ux.group_id = sg.group_id" & _
                    " AND sg.practice_id = p.practice_id" & _
                    " AND (p.delete_ind IS NULL or p.delete_ind  <> 'Y')" & _
                    " AND sg.practice_id = pl.practice_id" & _
                    " AND sg.practice_id in ('" & sPractices & "')"
                .OrderBy = "group by sg.practice_id"
            End With

            iFacilityStatus = mcODBC.DBLoadArray(rcFacilityList, alFacilities, iFacilities, lRows, Nothing)
            iFacilityStatus = mcMisc.Process(iFacilityStatus)

            If lRows > 0 Then

				'Check all the practices to see if there is more than 1 location
                For iRow = 1 To lRows Step 1
					If alFacilities(1, iRow) _
					AndAlso alFacilities(2, iRow) > 1 Then
						MMShowRptLocations = True
						Exit For
                    End If
                Next iRow
            Else
                MMShowRptLocations = False
            End If
		End If
		
		rcFacilityList = Nothing
		
		Exit Function
		
PROC_ERR: 
        mcMisc.MMErrorMsg(Err, TypeName(Me), "MMShowRptLocations")
        Exit Function

    End Function
	
	
	'********************************************************************************************
	'   Procedure : MMShowRptLocationSubgrouping
	'   Inputs    : Short - Grouping
	'   Outputs   : Boolean
	'   Descr     : Determine if the locations filter should be displayed
	'*******************************************************************************************
	Private Function MMShowRptLocationSubgrouping(ByRef iGrouping As Short) As Boolean
		
		Dim rcList As Epm.Components.Odbc.MITAREXTransType
		Dim iStatus As Short
		Dim lRows As Integer
		Dim alList(,) As String
		Dim iListItems As Short
		Dim iListLoadStatus As Short
		
		MMShowRptLocationSubgrouping = False
		alList = Nothing
		rcList = New Epm.Components.Odbc.MITAREXTransType
		
		With rcList
			.Init()
			.Trans = "SELECT"
			.Table = "mstr_lists"
			.Columns = "mstr_list_item_id"
			
			If iGrouping = 1 Then
				.Where = "WHERE mstr_list_type = 'location_subgrouping'"
			ElseIf iGrouping = 2 Then 
				.Where = "WHERE mstr_list_type = 'location_subgrouping'"
			Else
				Exit Function
			End If
			
		End With
		
		iStatus = mcODBC.DBLoadArray(rcList, alList, iListItems, lRows, Nothing)
		iListLoadStatus = mcMisc.Process(iStatus)
		
		If lRows > 1 Then
			MMShowRptLocationSubgrouping = True
		Else
			MMShowRptLocationSubgrouping = False
		End If
        rcList = Nothing

	End Function 'MMShowRptLocationSubgrouping
	
	Private Function MMGetNumRptPractices() As Short

		Dim rcPractices As Epm.Components.Odbc.MITAREXTransType
		Dim iPracticeStatus As Short
		Dim lRows As Integer
		Dim asPractices(,) As String
		Dim iOperation As Short
		Dim sPractices As String
		Dim iPractices As Short

		MMGetNumRptPractices = 0
		asPractices = Nothing
		rcPractices = New Epm.Components.Odbc.MITAREXTransType

		Select Case mcReportProperties.ReportType
			Case 2
                iOperation = 128
            Case 3, 11
                iOperation = 130
            Case 4
                iOperation = 131
            Case 5
                iOperation = 133
            Case 6
                iOperation = 134
            Case 7
                iOperation = 135
            Case 8
                iOperation = 136
            Case 10
                Select Case mcReportProperties.ReportName
                    Case "Provider Number Listing"
                        iOperation = 12
                    Case "UB92 Payer/Location Information"
                        iOperation = 6
                End Select
            Case 15
                iOperation = 214
            Case 28
                iOperation = 646
            Case Else
                Exit Function
        End Select

		sPractices = mcMainAppSecurity.GetPracticesByOperation(iOperation, mcMisc.User)
		sPractices = Replace(sPractices, ", ", "', '")

		With rcPractices
			.Init()
			.Trans = "SELECT"
			.Table = "user_group_xref ux, security_groups sg, practice p "
            .Columns = "sg.practice_id"
            .Where = "WHERE ux.user_id = '" & mcMisc.User & "' AND ux.group_id = sg.group_id AND sg.practice_id = p.practice_id AND (p.delete_ind IS NULL or p.delete_ind  <> 'Y') AND sg.practice_id = p.practice_id AND sg.practice_id in ('" & sPractices & "')"
			.OrderBy = "group by sg.practice_id"
		End With

		iPracticeStatus = mcODBC.DBLoadArray(rcPractices, asPractices, iPractices, lRows, Nothing)
        iPracticeStatus = mcMisc.Process(iPracticeStatus)
        MMGetNumRptPractices = lRows

        rcPractices = Nothing

    End Function
	
	'********************************************************************************************
	'   Procedure : MMSetupPracticeTempTbl
	'   Inputs    : Short - Temp Table Index
	'   Outputs   : None
	'   Descr     : Place the practice into the allowed temp table
	'*******************************************************************************************
	Private Sub MMSetupPracticeTempTbl(ByRef iTbl As Short)
		
		Dim tsPractice() As Epm.Components.Odbc.MITAREXTransTSType
		Dim iInsertStatus As Short

		'initialize
		ReDim tsPractice(1) 'note:  for more trans ...increase number if necessary
		InitArray(tsPractice)
		
        If mcReportMisc.ReportTempTableCount(macTempTbls(iTbl).TempTblName) = 0 Then

            'If its a temp table that has no filter, enter all keys
            If macTempTbls(iTbl).TempTblAll Then
                mcReportMisc.InsertRptTempTable(macTempTbls(iTbl).TempTblType,
                macTempTbls(iTbl).TempTblName,
                mcReportProperties.ReportType, Nothing, "")
            Else 'Otherwise, use the existing practice id.
                'NOTE: if you want to do the insert in ODBC, then look at mcReportMisc InsertIntoTempTable
                ReDim tsPractice(1)
                InitArray(tsPractice)
                tsPractice(1).Sql = "Insert " & macTempTbls(iTbl).TempTblName & " values ('" & mcMisc.PracticeID & "')"

                iInsertStatus = mcMisc.Process(mcODBC.DBExecManyTS(tsPractice, False, False))

            End If

        End If


        tsPractice = Nothing

	End Sub
End Class
