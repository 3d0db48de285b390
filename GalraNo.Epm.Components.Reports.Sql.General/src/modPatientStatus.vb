''' <summary>
''' Builds the global report setup for a patient status listing: temp table descriptors, an ordered
''' batch of eight SQL statements, one filter field, the final select and eleven column definitions.
''' Statement 1 creates the FA temp table and statement 2 copies patient_status_mstr rows into it.
''' Statements 3 to 8 then fill the practice name, the creator and modifier names and a
''' scheduling-option description. The select reads that table ordered by practice name and
''' description. Array positions matter because columns refer to statements by their index in
''' gacTransTS, and each ReDim leaves element 0 unset since every loop starts at 1.
''' </summary>
Friend Module modPatientStatus
    Public Sub NGSetupPatientStatus()

        Dim lcFATempTbl As String
		Dim lcPRTempTbl As String

		Dim lcStr As String
		Dim lnTTCount As Short

        'Basic report defaults:
        '(most are defined in modReports and only need to be defined if they differ here)
        gacTempTbls = Nothing
        ' ReDim(2) gives indices 0 to 2; the loop below fills only 1 and 2, so index 0 stays
        ' Nothing.
        ReDim gacTempTbls(2)

		For lnTTCount = 1 To UBound(gacTempTbls)
			gacTempTbls(lnTTCount) = New BelraVo
		Next

        ' FA is the working table that holds the report rows; PR is referenced here only through
        ' the filter join built further down.
        lcFATempTbl = gcReportMisc.GetRptTempTableName("FA")
		lcPRTempTbl = gcReportMisc.GetRptTempTableName("PR")


		With gacTempTbls(1)
            .TempTblName = lcFATempTbl
            ' The FA table is marked as built from trans with TempTblAll True, while the PR table
            ' is a foreign-key table with TempTblAll False.
            .TempTblType = NURSLibTempTblTypes.lnFromTransTmpTbl
			.TempTblAll = True
		End With

        With gacTempTbls(2)
            .TempTblName = lcPRTempTbl
            .TempTblType = NURSLibTempTblTypes.lnFkTempTable
            .TempTblAll = False
        End With

        '******************************************************************************** 
        '* NOTE: If you add or remove Trans from this report, you MUST change
        'the array subscripts in each Trans, and in modReports.
        '********************************************************************************
        '* Array for Transact-SQLs:
        '* (MITAREXTransTSType)
        '* 2 
        gacTransTS = Nothing
        ' Indices 1 to 8 hold the statements in the order they are listed; removing or inserting
        ' one shifts the numbers that gacColumns(4), (8) and (10) refer to through SQLStatement.
        ReDim gacTransTS(8)

		'For Filter SQL
		gayFilterSQLType = Nothing
		' Sized to match gacTransTS, and the loop sets every entry to lnGroupBy, so all eight
		' statements share one filter SQL type.
		ReDim gayFilterSQLType(8)

		For lnTTCount = 1 To UBound(gacTransTS)
            gacTransTS(lnTTCount) = New MITAREXTransTSType
			gayFilterSQLType(lnTTCount) = NURSLibFilterSQLType.lnGroupBy
		Next

        'The next lines define each Select statement to build the report.  
        'SECTION 1:
        '1. Select
        'Create File A (from tran_tbl) or any temp table.
        lcStr = gcODBC.CreateTempTableConversion(lcFATempTbl, vbNullString)
		' practice_name, the cr_ and mo_ name parts and appt_sched_opt_desc are left out of the
		' insert below and are filled by later updates, so their columns must accept null.
		lcStr = lcStr & " (practice_id char(4) null" &
						", practice_name varchar(40) null" &
						", patient_status_id uniqueidentifier" &
						", description varchar(40)" &
						", appt_sched_opt char(1) null" &
						", alerts_ind char(1) null" &
						", delete_ind char(1) null" &
						", created_by int" &
						", create_timestamp datetime" &
						", modified_by int" &
						", modify_timestamp datetime" &
						", cr_first_name varchar(13) null" &
						", cr_mi char(1) null" &
						", cr_last_name varchar(18) null" &
						", mo_first_name varchar(13) null" &
						", mo_mi char(1) null" &
						", mo_last_name varchar(18) null" &
                        ", note varchar(255) null" &
                        ", appt_sched_opt_desc varchar(30) null)"

		' Appends the database-specific clause that keeps temp table rows after a commit, so rows
		' inserted by statement 2 are still there for the updates.
		lcStr = lcStr & gcODBC.CreateTempTableOnCommitPreserveRows()
		gacTransTS(1).Sql = lcStr

		'Default objQuery to be placed within this outer objQuery, for grouping purposes only.
		lcStr = "INSERT into " & lcFATempTbl &
				"(practice_id" &
				", patient_status_id" &
				", description" &
				", appt_sched_opt" &
				", alerts_ind" &
				", delete_ind" &
				", created_by" &
				", create_timestamp" &
				", modified_by" &
				", modify_timestamp" &
				", note) "
		' The alias p is what the filter's TempTableSQL joins against, so the practice filter
		' narrows this insert.
		lcStr = lcStr & "SELECT " &
				"p.practice_id" &
				", patient_status_id" &
				", description" &
				", appt_sched_opt" &
				", alerts_ind" &
				", delete_ind" &
				", created_by" &
				", create_timestamp" &
				", modified_by" &
				", modify_timestamp" &
                ", note " &
		"FROM patient_status_mstr p"

		gacTransTS(2).Sql = lcStr


        'OCX TRANS 1
		lcStr = "UPDATE " & lcFATempTbl & " " &
				"SET practice_name = pr.practice_name " &
				"FROM practice pr " &
				"WHERE " & lcFATempTbl & ".practice_id = pr.practice_id"

		' This statement has a single assignment; the same conversion call is used for each UPDATE
		' ... FROM statement, with "~" passed as the separator between SET assignments.
		lcStr = gcODBC.OracleUpdateStatementConversion(lcStr, "~")
		' Rows whose practice_id has no match in practice keep a null practice_name.
		gacTransTS(3).Sql = lcStr

		'OCX TRANS 2
		lcStr = "UPDATE " & lcFATempTbl & " " &
				"SET cr_last_name = u.last_name~ cr_mi = u.mi~ cr_first_name = u.first_name " &
				"FROM user_mstr u " &
				"WHERE " & lcFATempTbl & ".created_by = u.user_id "
		' The three assignments are separated by "~" instead of commas, matching the delimiter
		' passed to the conversion.
		lcStr = gcODBC.OracleUpdateStatementConversion(lcStr, "~")
		gacTransTS(4).Sql = lcStr

		'OCX TRANS 3
				lcStr = "UPDATE " & lcFATempTbl & " " &
						"SET mo_last_name = u.last_name~ mo_mi = u.mi~ mo_first_name = u.first_name " &
						"FROM user_mstr u " &
						"WHERE " & lcFATempTbl & ".modified_by = u.user_id "
				lcStr = gcODBC.OracleUpdateStatementConversion(lcStr, "~")
				gacTransTS(5).Sql = lcStr

		'OCX TRANS 4
		lcStr = "UPDATE " & lcFATempTbl & " " &
			"SET appt_sched_opt_desc = '' " &
					"WHERE " & lcFATempTbl & ".appt_sched_opt = 'A' "
		' Code 'A' gets an empty string, while codes other than A, B and C match none of
		' statements 6 to 8 and keep a null description.
		gacTransTS(6).Sql = lcStr

		'OCX TRANS 4
		lcStr = "UPDATE " & lcFATempTbl & " " &
			"SET appt_sched_opt_desc = 'Create a Conflict' " &
					"WHERE " & lcFATempTbl & ".appt_sched_opt = 'B' "
		gacTransTS(7).Sql = lcStr

		'OCX TRANS 4
		lcStr = "UPDATE " & lcFATempTbl & " " &
			"SET appt_sched_opt_desc = 'Prevent Scheduling' " &
					"WHERE " & lcFATempTbl & ".appt_sched_opt = 'C' "
		gacTransTS(8).Sql = lcStr


		'********************************************************************************
		'* Array for filter fields - for gacFiltersOCX (MITAREXRptFilterFields)
		'* 1 -
		gacFilterFields = Nothing
        ' Only one filter field is defined, at index 1.
        ReDim gacFilterFields(1)

		For lnTTCount = 1 To UBound(gacFilterFields)
			gacFilterFields(lnTTCount) = New MITAREXRptFilterFields
		Next

		'2
		With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = NURSLibFilterSQLStatement.lnWherePair
			' Ties the alias p in statement 2 to the PR temp table by practice_id.
			.TempTableSQL = "WHERE p.practice_id = " & lcPRTempTbl & ".practice_id"
            .IncludeFilter = True
		End With

        '********************************************************************************
        '* Set Trans:  Select
        gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
            .Trans = "select"
            .Table = lcFATempTbl
            ' The fifteen names line up with gacColumns 1 to 11 in order: columns 8 and 10 each
            ' take three name parts, so 7 + 3 + 1 + 3 + 1 = 15.
            .Columns = "delete_ind, practice_name, description, appt_sched_opt_desc, alerts_ind, note, create_timestamp, cr_first_name, cr_mi, cr_last_name, modify_timestamp, mo_first_name, mo_mi, mo_last_name, patient_status_id"
            .Where = vbNullString
			' Matches SortOrder 1 on the practice name column and SortOrder 2 on the description
			' column.
			.OrderBy = "order by practice_name, description"

		End With

		'****************************************************
		'* Array of properties for each column on the report: (MITAREXReportColumns)
		'* 1
		gacColumns = Nothing
        ReDim gacColumns(11)

        For lnTTCount = 1 To UBound(gacColumns)
            gacColumns(lnTTCount) = New MITAREXReportColumns
            ' Every column starts with FilterType 6; columns 1, 2, 7 and 9 override it.
            gacColumns(lnTTCount).FilterType = 6
        Next

        'The first column of the report is the Delete Column
        '2
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = NURSLibColumnPosition.lnCtrCol
            .FilterColumn = "delete_ind"
            .FormatCol = 45 'lnCheckbox
            .FilterType = 4
            .ColumnAlias = 492 'lnHid
        End With

        '2
        With gacColumns(2)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "practice_name"
            .ColumnType = NURSLibCRColumnType.lnCharColumn
            .ColumnAlias = 1
            .FilterType = 1
            .SortOrder = 1
        End With

        '3
        With gacColumns(3)
            .ColumnName = "Description"
            .ColumnWidth = 93
            .FilterColumn = "description"
            .ColumnAlias = 702 'cboPatientStatusCmbx(0)
            .SortOrder = 2
        End With

        '4
        With gacColumns(4)
            .ColumnName = "Appt Sched"
            .ColumnWidth = 93
            .FilterColumn = "appt_sched_opt_desc"
            .ColumnAlias = 703 'cboApptSchedCmbx
            ' Lists the gacTransTS indices of the three updates that fill appt_sched_opt_desc.
            .SQLStatement = "6,7,8"
        End With

        '5
        With gacColumns(5)
            .ColumnName = "Alert"
            .ColumnWidth = 36
            .FilterColumn = "alerts_ind"
            .FormatCol = 45 'includes the checkbox format.
            .ColumnAlias = 704 'ckoAlertsIndChkbx
        End With

        '6
        With gacColumns(6)
            .ColumnName = "Note"
            .ColumnWidth = 93
            .FilterColumn = "note"
            .ColumnAlias = 154 'txtNoteTxt
        End With
        '7
        With gacColumns(7)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39 'lnDateTime
            .FilterType = 9 'NGLIBDATETIMEFILTER
            .ColumnAlias = 64
        End With
        '8
        With gacColumns(8)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' FilterColumn orders the name parts last name first, while SQLColumn uses the first,
            ' middle, last order of the select list.
            .FilterColumn = "cr_last_name, cr_first_name, cr_mi"
            .SQLColumn = "cr_first_name, cr_mi, cr_last_name"
            .FormatCol = 16
            .ColumnAlias = 202
            ' Points at gacTransTS(4), the update that fills the cr_ name parts from user_mstr.
            .SQLStatement = "4" 'cr first, cr mi, cr last
        End With
        '9
        With gacColumns(9)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .FilterType = 9
            .ColumnAlias = 203
        End With
        '10
        With gacColumns(10)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "mo_last_name, mo_first_name, mo_mi"
            .SQLColumn = "mo_first_name, mo_mi, mo_last_name"
            .FormatCol = 16
            .ColumnAlias = 204
            ' Points at gacTransTS(5), the update that fills the mo_ name parts from user_mstr.
            .SQLStatement = "5" 'mod first, mod mi, mod last
        End With
        '11
        With gacColumns(11)
            .ColumnName = "Pat Sts ID"
            ' This column carries patient_status_id, the last name in the select list, as the
            ' drill column with a width of -1.
            .ColumnWidth = -1
            .FilterColumn = "patient_status_id"
            .DrillColumn = True
            .ColumnAlias = 705 'cboPatientStatusCmbx(1)
        End With

    End Sub
End Module
