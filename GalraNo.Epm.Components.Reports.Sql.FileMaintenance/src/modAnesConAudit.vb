' Builds the setup for an audit report of the practice's 'AC' libraries. It names one temp table
' and queues ten SQL statements in gacTransTS: one creates the table, one inserts the library
' rows, and the rest fill in user names, speciality lists and a report description. It then
' describes the final select in gcTrans and defines ten display columns in gacColumns. All of
' these are module-level globals that other code reads after NGSetupAnesConAudit returns. Every
' statement and the final select use the same temp table name, so they must run against one table
' in the order they are stored.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc

Module modAnesConAudit
    '****************************************************************************************************************
    '
    'PURPOSE: To set up the general information for the report; including Report Properties, Column Properties,
    '         SQL Table information, as well as Temp Table information.
    '
    'PARAMETERS: None.
    '
    'RESULT SET: All setup global variables.
    '
    '****************************************************************************************************************

    Public Sub NGSetupAnesConAudit()
        Dim z As Short
        Dim lcsTempTable1 As String
        Dim lsSql As String

        ' Each global array is released and re-dimensioned. ReDim(1) creates indexes 0 and 1, but
        ' only index 1 upward is filled, so slot 0 stays Nothing and the arrays are used from 1.
        gacTempTbls = Nothing
        ReDim gacTempTbls(1)
        For z = 1 To UBound(gacTempTbls)
            gacTempTbls(z) = New BelraVo
        Next z
        ' This name is placed into every statement below and into gcTrans, which ties all eleven
        ' queries to this one table.
        lcsTempTable1 = gcReportMisc.GetRptTempTableName("AC")
        With gacTempTbls(1)
            .TempTblName = lcsTempTable1
            .TempTblType = gctTempType.Section
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' There is one slot per SQL step. gayFilterSQLType is sized to match, and each of its
        ' entries 1 to 10 is set to 1 alongside the matching statement slot.
        ReDim gacTransTS(10)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(10)
        For z = 1 To (UBound(gacTransTS))
            gacTransTS(z) = New MITAREXTransTSType
            gayFilterSQLType(z) = 1
        Next z

        ' The insert fills only the library fields. Creator, Modifier, the five speciality lists
        ' and Mem_Rpt_Desc start as NULL and are filled by the later updates, so this statement
        ' must come first.
        lsSql = gcODBC.CreateTempTableConversion(lcsTempTable1, vbNullString) & "(library_id uniqueidentifier NULL, " & "description varchar(100) " & " NULL, created_by int null, modified_by int null, " & "Creator varchar(50) NULL,create_timestamp datetime NULL, " & "Modifier varchar(50) NULL,modify_timestamp datetime NULL, " & "delete_ind char(1) NULL," & "MedDirProvSpeciality_list varchar(2000) NULL, " & "CRNAProvSpeciality_list varchar(2000) NULL, " & "ResProvSpeciality_list varchar(2000) NULL, " & "CRNAStuSpeciality_list varchar(2000) NULL, " & "CRNAAssistSpeciality_list varchar(2000) NULL, " & "Mem_Rpt_Desc varchar(100) NULL )" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = lsSql

        ' Only libraries of type 'AC' that are linked to the current practice are copied.
        ' Apostrophes in the practice ID are doubled so the value stays inside its quoted literal;
        ' for example, one apostrophe becomes two.
        lsSql = "INSERT INTO " & lcsTempTable1 & "(library_id , " & "description ," & "created_by, " & "modified_by, " & "create_timestamp ," & "modify_timestamp, " & "delete_ind) " & "Select lm.library_id , " & "lm.description , " & "lm.created_by, " & "lm.modified_by, " & "lm.create_timestamp , " & "lm.modify_timestamp, " & "lm.delete_ind " & "from library_mstr lm " & "inner join practice_libraries pl " & "on lm.library_id = pl.library_id " & " where pl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and lm.library_type = 'AC'"
        gacTransTS(2).Sql = lsSql

        'update creator statement
        lsSql = "UPDATE " & lcsTempTable1 & " SET creator = " & "isnull(um1.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um1.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um1.mi,'') " & "FROM user_mstr um1 " & "WHERE um1.user_id = " & lcsTempTable1 & ".created_by"

        ' Creator is built as last name, ", ", first name, " ", middle initial. Each part is
        ' wrapped in isnull so a missing part becomes an empty string instead of making the whole
        ' name NULL; last "L", first "F" and no initial give "L, F ". A row whose created_by
        ' matches no user keeps a NULL Creator.
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(3).Sql = lsSql

        'update modifier statement
        lsSql = "UPDATE " & lcsTempTable1 & " SET Modifier = " & "isnull(um2.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um2.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um2.mi,'') " & "FROM user_mstr um2 " & "WHERE um2.user_id = " & lcsTempTable1 & ".modified_by"

        ' This repeats the Creator logic for Modifier, joining on modified_by through a separate
        ' alias.
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(4).Sql = lsSql

        ' For each library, FOR XML PATH('') joins the distinct speciality descriptions into one
        ' string with a comma before each, and STUFF removes the first character. For example,
        ' descriptions A and B give ",A,B", which becomes "A,B". The parm_type literal, here 1,
        ' chooses which detail rows feed this column. A library with no matching rows gets NULL.
        lsSql = "Update " & lcsTempTable1 & " Set MedDirProvSpeciality_list = [Main].[Desc] " & "From (" & "	select T2.library_id,   " & "	STUFF( " & "		(select distinct ',' + sm.description " & "		From " & lcsTempTable1 & " T1 " & "		inner join ac_audit_lib_detail d on T1.library_id = d.ac_audit_lib_id " & "		inner join specialty_mstr sm on d.parm_value = sm.specialty_code " & "		where d.parm_type = " & 1 & " and T1.library_id = T2.library_id " & "		For XML Path('')) " & "	,1,1,'') [Desc]	 " & "	from " & lcsTempTable1 & " T2 " & "	Group by T2.library_id ) [Main] " & "Where " & lcsTempTable1 & ".library_id = Main.library_id"
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(5).Sql = lsSql

        ' This uses the same pattern with parm_type 2 to fill CRNAProvSpeciality_list.
        lsSql = "Update " & lcsTempTable1 & " Set CRNAProvSpeciality_list = [Main].[Desc] " & "From (" & "	select T2.library_id,   " & "	STUFF( " & "		(select distinct ',' + sm.description " & "		From " & lcsTempTable1 & " T1 " & "		inner join ac_audit_lib_detail d on T1.library_id = d.ac_audit_lib_id " & "		inner join specialty_mstr sm on d.parm_value = sm.specialty_code " & "		where d.parm_type = " & 2 & " and T1.library_id = T2.library_id " & "		For XML Path('')) " & "	,1,1,'') [Desc]	 " & "	from " & lcsTempTable1 & " T2 " & "	Group by T2.library_id ) [Main] " & "Where " & lcsTempTable1 & ".library_id = Main.library_id"
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(6).Sql = lsSql

        ' This uses the same pattern with parm_type 3 to fill ResProvSpeciality_list.
        lsSql = "Update " & lcsTempTable1 & " Set ResProvSpeciality_list = [Main].[Desc] " & "From (" & "	select T2.library_id,   " & "	STUFF( " & "		(select distinct ',' + sm.description " & "		From " & lcsTempTable1 & " T1 " & "		inner join ac_audit_lib_detail d on T1.library_id = d.ac_audit_lib_id " & "		inner join specialty_mstr sm on d.parm_value = sm.specialty_code " & "		where d.parm_type = " & 3 & " and T1.library_id = T2.library_id " & "		For XML Path('')) " & "	,1,1,'') [Desc]	 " & "	from " & lcsTempTable1 & " T2 " & "	Group by T2.library_id ) [Main] " & "Where " & lcsTempTable1 & ".library_id = Main.library_id"
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(7).Sql = lsSql
        ' This uses the same pattern with parm_type 5 to fill CRNAStuSpeciality_list.
        lsSql = "Update " & lcsTempTable1 & " Set CRNAStuSpeciality_list = [Main].[Desc] " & "From (" & "	select T2.library_id,   " & "	STUFF( " & "		(select distinct ',' + sm.description " & "		From " & lcsTempTable1 & " T1 " & "		inner join ac_audit_lib_detail d on T1.library_id = d.ac_audit_lib_id " & "		inner join specialty_mstr sm on d.parm_value = sm.specialty_code " & "		where d.parm_type = " & 5 & " and T1.library_id = T2.library_id " & "		For XML Path('')) " & "	,1,1,'') [Desc]	 " & "	from " & lcsTempTable1 & " T2 " & "	Group by T2.library_id ) [Main] " & "Where " & lcsTempTable1 & ".library_id = Main.library_id"
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(8).Sql = lsSql

        ' This uses the same pattern with parm_type 6 to fill CRNAAssistSpeciality_list.
        lsSql = "Update " & lcsTempTable1 & " Set CRNAAssistSpeciality_list = [Main].[Desc] " & "From (" & "	select T2.library_id,   " & "	STUFF( " & "		(select distinct ',' + sm.description " & "		From " & lcsTempTable1 & " T1 " & "		inner join ac_audit_lib_detail d on T1.library_id = d.ac_audit_lib_id " & "		inner join specialty_mstr sm on d.parm_value = sm.specialty_code " & "		where d.parm_type = " & 6 & " and T1.library_id = T2.library_id " & "		For XML Path('')) " & "	,1,1,'') [Desc]	 " & "	from " & lcsTempTable1 & " T2 " & "	Group by T2.library_id ) [Main] " & "Where " & lcsTempTable1 & ".library_id = Main.library_id"
        lsSql = gcODBC.OracleUpdateStatementConversion(lsSql, ",")
        gacTransTS(9).Sql = lsSql

        ' Mem_Rpt_Desc takes the report_properties description of the report that
        ' ac_audit_lib_mstr links to each library through mem_report_id.
        lsSql = "Update " & lcsTempTable1 & " set Mem_Rpt_Desc = " & "rp.description " & "from report_properties rp " & "inner join ac_audit_lib_mstr acm on rp.report_id = acm.mem_report_id  " & "inner join " & lcsTempTable1 & " T1 on T1.library_id = acm.ac_audit_lib_id "
        gacTransTS(10).Sql = lsSql

        ' gcTrans holds the select that reads the filled temp table. Init runs before the fields
        ' are set. The ten selected columns appear in the same order as the FilterColumn values of
        ' gacColumns 1 to 10.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = lcsTempTable1
            .Columns = "description, " & "Creator, " & "create_timestamp, " & "Modifier, " & "modify_timestamp, " & "delete_ind, " & "MedDirProvSpeciality_list, " & "CRNAProvSpeciality_list, " & "CRNAAssistSpeciality_list, " & "Mem_Rpt_Desc"
            ' Sorting by description lists the rows by library name, which matches SortOrder 1 on
            ' the first column.
            .OrderBy = "ORDER BY description"
        End With

        gacColumns = Nothing
        ReDim gacColumns(10)

        ' Every column gets FilterType 6 here. The two date columns override it afterwards, so the
        ' overrides must stay after this loop or they would be reset.
        For z = 1 To UBound(gacColumns)
            gacColumns(z) = New MITAREXReportColumns
            gacColumns(z).FilterType = 6
        Next z

        ' This is the only column with a SortOrder, and it is the only one with SkipLine set.
        With gacColumns(1)
            .ColumnName = "Library Name"
            .ColumnWidth = 106
            .FilterColumn = "description"
            .SortOrder = 1
            .SkipLine = True
            .ColumnAlias = 702
        End With

        With gacColumns(2)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "Creator"
            .ColumnAlias = 65
        End With

        ' The creation date column takes FormatCol 39 and FilterType 9, and the modification date
        ' column below uses the same pair.
        With gacColumns(3)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With

        With gacColumns(4)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "Modifier"
            .ColumnAlias = 67
        End With

        With gacColumns(5)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With

        ' This column shows the delete_ind character, formatted with FormatCol 45, and it is the
        ' only column with ColumnAlign set.
        With gacColumns(6)
            .ColumnName = "Hid"
            .ColumnWidth = 27
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        ' The four list-style columns are 240 wide each. Together with 106, 93, 58, 93, 58 and 27
        ' for the first six columns, the total width is 1395.
        With gacColumns(7)
            .ColumnName = "Medical Director with Provider Specialities"
            .ColumnWidth = 240
            .FilterColumn = "MedDirProvSpeciality_list"
            .ColumnAlias = 3053
        End With

        With gacColumns(8)
            .ColumnName = "CRNA with Provider Specialities"
            .ColumnWidth = 240
            .FilterColumn = "CRNAProvSpeciality_list"
            .ColumnAlias = 3054
        End With

        With gacColumns(9)
            .ColumnName = "CRNA Assistant with Provider Specialities"
            .ColumnWidth = 240
            .FilterColumn = "CRNAAssistSpeciality_list"
            .ColumnAlias = 3058
        End With

        ' The last column shows the description of the linked report that is filled by the tenth
        ' statement.
        With gacColumns(10)
            .ColumnName = "Def Conc Audit Rep"
            .ColumnWidth = 240
            .FilterColumn = "Mem_Rpt_Desc"
            .ColumnAlias = 3251
        End With
    End Sub
End Module
