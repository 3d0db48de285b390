' Builds the global report definition for default user preferences and their location limits, all
' as shared module state that a report runner reads afterward. NGSetupDefaultUserPrefsLocations
' registers two temp tables and queues six SQL statements in gacTransTS, run in index order:
' create the location temp table, fill it, then fill in the name columns. It also sets one
' practice filter, the final select in gcTrans, and the twelve display columns. The select's
' column list and the column definitions follow the same order. The sMode argument is not read.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields

Module modDefaultUserPrefsLocation
	
	Sub NGSetupDefaultUserPrefsLocations(ByRef sMode As String)
		
        Dim sLocTempTable, sPracTempTable As String
        Dim i As Short
        Dim sSQL As String

		' Clearing the array first keeps no objects from an earlier report setup. Every fill loop
		' here starts at index 1, so slot 0 of each array stays Nothing.
		gacTempTbls = Nothing
		ReDim gacTempTbls(2)
		
		For i = 1 To UBound(gacTempTbls)
			gacTempTbls(i) = New BelraVo
		Next 
        sLocTempTable = gcReportMisc.GetRptTempTableName("FI")
        sPracTempTable = gcReportMisc.GetRptTempTableName("PR")
		
		' This temp table receives the report rows and is marked to take all rows.
		With gacTempTbls(1)
			.TempTblName = sLocTempTable
			.TempTblType = 1
			.TempTblAll = True
		End With
		
		' This second temp table holds the selected practices. The filter field below joins
		' against it.
		With gacTempTbls(2)
			.TempTblName = sPracTempTable
			.TempTblType = 6
			.TempTblAll = False
		End With
		
        gacTransTS = Nothing
		ReDim gacTransTS(6)
		ReDim gayFilterSQLType(6)
		
		
		' Each statement gets filter SQL type 1.
		For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
			gayFilterSQLType(i) = 1
		Next 
		
		' Statement 1 creates the result table. The gcODBC helpers wrap the column list so the
		' same text works on each supported database.
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sLocTempTable, vbNullString) & _
			"(practice_id char(4) NULL, " & _
			"practice_name varchar(40) NULL, " & _
			"user_pref_id uniqueidentifier NULL, " & _
			"description varchar(100) NULL, " & _
			"delete_ind char(1) NULL, " & _
			"create_timestamp datetime NULL, " & _
			"created_by int NULL, " & _
			"modify_timestamp datetime NULL, " & _
			"modified_by int NULL, " & _
			"creator varchar(50) null, " & _
			"signature varchar(50) NULL, " & _
			"user_id int NULL, " & _
			"location_id uniqueidentifier NULL, " & _
			"location_name varchar(40) NULL, " & _
			"limit_EPM_loc_lists_ind char(1) NULL, " & _
			"limit_EHR_loc_lists_ind char(1) NULL, " & _
			"limit_EPM_reports_ind char(1) NULL, " & _
			"limit_EHR_reports_ind char(1) NULL)" & _
			MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows
		gacTransTS(1).Sql = sSQL
		
        ' Statement 2 loads only preferences with pref_type '2' that are not marked deleted. The
        ' outer joins keep a preference that has no location rows, leaving its location columns
        ' null. practice_name, location_name, creator and signature are left empty here and filled
        ' by statements 3 to 6, so those must run after this one.
        sSQL = "INSERT INTO " & sLocTempTable & "(practice_id, user_pref_id, description, delete_ind, create_timestamp, created_by, modify_timestamp, modified_by," & "location_id, limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind) "
		sSQL = sSQL & "SELECT dup.practice_id, dup.user_pref_id, description, dup.delete_ind, dup.create_timestamp, dup.created_by, dup.modify_timestamp, dup.modified_by, " & "location_id, limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind "
        sSQL = sSQL & "FROM default_user_prefs dup LEFT OUTER JOIN user_location_preferences ulp ON (dup.user_pref_id = ulp.user_pref_id) LEFT OUTER JOIN user_location_settings uls on (dup.user_pref_id = uls.user_pref_id) "
		sSQL = sSQL & "WHERE pref_type = '2' and dup.delete_ind <> 'Y'"
		gacTransTS(2).Sql = sSQL
		
        ' Update-from-join syntax is passed through OracleUpdateStatementConversion, as are
        ' statements 4 and 5.
        sSQL = "UPDATE " & sLocTempTable & " SET location_name = lm.location_name FROM location_mstr lm WHERE lm.location_id = " & sLocTempTable & ".location_id"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(3).Sql = sSQL
		
		' The creator text is built as "last, first mi". isnull turns each missing part into empty
		' text. For example, last 'A', first 'B' and a null mi give 'A, B '. GetDBConcat supplies
		' the database's concatenation operator.
		sSQL = "UPDATE " & sLocTempTable & " SET creator = isnull(um1.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " isnull(um1.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " isnull(um1.mi,'') FROM user_mstr um1 WHERE um1.user_id = " & sLocTempTable & ".created_by"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(4).Sql = sSQL
		
		' Same pattern as the creator update, but it uses modified_by to fill signature.
		sSQL = "UPDATE " & sLocTempTable & " SET signature = isnull(um2.last_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " ', ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " isnull(um2.first_name,'') " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " ' ' " & MITAREXFileMaintRptsGlobals.gcODBC.GetDBConcat & " isnull(um2.mi,'') FROM user_mstr um2 WHERE um2.user_id = " & sLocTempTable & ".modified_by"
		sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
		gacTransTS(5).Sql = sSQL
		
		' A correlated subquery is used instead of a join, and this statement is not converted. A
		' practice_id with no match sets practice_name to null.
		sSQL = "UPDATE " & sLocTempTable & " SET practice_name = (SELECT practice_name FROM practice WHERE " & sLocTempTable & ".practice_id = practice.practice_id)"
		gacTransTS(6).Sql = sSQL
		
		ReDim gacFilterFields(1)
		
		For i = 1 To UBound(gacFilterFields)
			gacFilterFields(i) = New MITAREXRptFilterFields
		Next 
		
		' The join text uses the alias dup, which only the INSERT...SELECT in statement 2 defines.
		' It limits rows to the practices in the practice temp table.
		With gacFilterFields(1)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = 2
            .TempTableSQL = "and dup.practice_id = " & sPracTempTable & ".practice_id "
			.IncludeFilter = True
		End With
		
		gcTrans = New MITAREXTransType
		
		With gcTrans
            .Init()
            .Trans = "select"
            .Table = sLocTempTable
			' These twelve columns line up with gacColumns(1) to (12). ORDER BY matches their
			' SortOrder values 1 and 2.
			.Columns = "practice_name, description, location_name, limit_EPM_loc_lists_ind, limit_EHR_loc_lists_ind, limit_EPM_reports_ind, limit_EHR_reports_ind, create_timestamp, Creator, modify_timestamp, Signature, user_pref_id "
			.OrderBy = "ORDER BY practice_name, description"
		End With
		
		ReDim gacColumns(12)
		
		' Every column starts with filter type 6. Column 1 and the two date columns override it.
		For i = 1 To UBound(gacColumns)
			gacColumns(i) = New MITAREXReportColumns
			gacColumns(i).FilterType = 6
		Next 
		
		
		With gacColumns(1)
			.ColumnName = "Prac Name"
			.ColumnWidth = 80
			.FilterColumn = "practice_name"
			.ColumnGroupBy = True
			.ColumnGroupByName = "practice_id"
			.SortOrder = 1
			.ColumnAlias = 1420
			.FilterType = 1
		End With
		
		With gacColumns(2)
			.ColumnName = "Description"
			.ColumnWidth = 80
			.FilterColumn = "description"
			.SortOrder = 2
			.ColumnAlias = 702
		End With
		
		With gacColumns(3)
			.ColumnName = "Location"
			.ColumnWidth = 93
			.FilterColumn = "location_name"
			.ColumnType = 13
			.ColumnAlias = 1531
		End With
		
		With gacColumns(4)
			.ColumnName = "Limit EPM Lists"
			.ColumnWidth = 53
			.FilterColumn = "limit_EPM_loc_lists_ind"
			.FormatCol = 45
			.ColumnAlias = 2752
		End With
		
		With gacColumns(5)
			.ColumnName = "Limit EHR Lists"
			.ColumnWidth = 53
			.FilterColumn = "limit_EHR_loc_lists_ind"
			.FormatCol = 45
			.ColumnAlias = 2753
		End With
		
		With gacColumns(6)
			.ColumnName = "Limit EPM Reports"
			.ColumnWidth = 53
			.FilterColumn = "limit_EPM_reports_ind"
			.FormatCol = 45
			.ColumnAlias = 2754
		End With
		
		With gacColumns(7)
			.ColumnName = "Limit EHR Reports"
			.ColumnWidth = 53
			.FilterColumn = "limit_EHR_reports_ind"
			.FormatCol = 45
			.ColumnAlias = 2755
		End With
		
		With gacColumns(8)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "create_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 64
		End With
		
		With gacColumns(9)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			.FilterColumn = "creator"
			.ColumnAlias = 65
		End With
		
		With gacColumns(10)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "modify_timestamp"
			.FormatCol = 39
			.FilterType = 9
			.ColumnAlias = 66
		End With
		
		With gacColumns(11)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			.FilterColumn = "signature"
			.ColumnAlias = 67
		End With
		
		' A width of -1 goes with the drill flag on user_pref_id, so each row carries its
		' preference identifier.
		With gacColumns(12)
			.ColumnName = "ID"
			.ColumnWidth = - 1
			.FilterColumn = "user_pref_id"
			.ColumnType = 14
			.DrillColumn = True
			.ColumnAlias = 1220
		End With
		
	End Sub
End Module
