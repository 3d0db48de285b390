' Configures the shared report globals for a listing of external manual charges: temp table
' descriptors, a numbered list of SQL statements, filter fields, the final select and the display
' columns. Statement 1 in gacTransTS creates the charge temp table. Statement 2 loads it from
' either the archive or the holding tank. Statements 3 through 9 then fill its name and
' description columns by UPDATE, so they depend on running after the load. The filter clauses
' refer to the e and pe aliases of the load query, while gcTrans selects from the filled temp
' table, and each display column's SQLStatement value names the gacTransTS index that fills it.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.Sql

Module modEXTManChg
    ''' <summary>
    ''' bHistoricalMode is only read. It picks the source table for statement 2 and decides whether
    ''' a fourth filter, on service date, exists. Every array is sized with ReDim to its highest
    ''' index and filled from index 1, so slot 0 of each stays Nothing.
    ''' </summary>
    Public Sub NGSetupExtManualChargeProcessing(ByRef bHistoricalMode As Boolean)

        ' Both dates come from the same database call, so the default between range in the date
        ' filters spans a single day, with the same YYYYMMDD string on both sides.
        Dim sToday As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sStartDate As String = gcODBC.DBGetDateTime("YYYYMMDD")

        Dim i As Short
        ReDim gacTempTbls(3)
        For i = 1 To CShort(UBound(gacTempTbls))
            gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' The three names come from GetRptTempTableName with distinct codes. The charge table name
        ' is reused in every later statement, and the practice and location table names are joined
        ' in by the filters.
        Dim sExtChargeTempTbl As String = gcReportMisc.GetRptTempTableName("FA")
        Dim sPracTempTbl As String = gcReportMisc.GetRptTempTableName("PR")
        Dim sLocTempTbl As String = gcReportMisc.GetRptTempTableName("LO")
        ' Slot 1 describes the charge table itself. Slots 2 and 3 describe the practice and
        ' location tables, whose TempTblType values reappear as the TabType of the matching
        ' filters below.
        With gacTempTbls(1)
            .TempTblName = sExtChargeTempTbl
            .TempTblType = TempTables.eTempTableType.FinArchivePrimary
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sPracTempTbl
            .TempTblType = TempTables.eTempTableType.PracticeMstr
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = sLocTempTbl
            .TempTblType = TempTables.eTempTableType.LocationMstr
            .TempTblAll = True
        End With

        'One table will be used for transaction and filters
        ReDim gacTransTS(9)
        ReDim gayFilterSQLType(9)
        ' Nine statements are defined, each with gayFilterSQLType set to 1. The load in slot 2
        ' must come before the enrichment updates in slots 3 to 9.
        For i = 1 To CShort(UBound(gacTransTS))
            gacTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next i

        ' Columns that neither INSERT lists, such as the names, descriptions and payer fields,
        ' start null and are filled by statements 3 to 9. enc_nbr, date_of_service, person_nbr,
        ' location_name and contracted_payer_ind are declared nullable explicitly.
        Dim sSQL As String = gcODBC.CreateTempTableConversion(sExtChargeTempTbl, Nothing) & " (" & "archive_record_id integer, " & "ext_system_id integer, " & "record_type varchar(100), " & "error_desc varchar(255), " & "person_id uniqueidentifier, " & "enc_id uniqueidentifier, " & "enc_nbr numeric null, " & "transaction_id varchar(36), " & "practice_id char(4), " & "payer_id uniqueidentifier, " & "status char(1), " & "status_desc varchar(20), " & "date_of_service varchar(8) null, " & "create_timestamp datetime, " & "created_by int, " & "modify_timestamp datetime, " & "modified_by int, " & "creator_name varchar(40), " & "signature_name varchar(40), " &
        "first_name varchar(60), " & "middle_name varchar(25), " & "last_name varchar(60), " & "payer_name varchar(40), " & "practice_name varchar(40), " & "person_nbr char(12) null, " & "location_id uniqueidentifier, " & "location_name varchar(40) null, " & "contracted_payer_ind char(1) null) " & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(1).Sql = sSQL

        ' The archive branch also copies archive_record_id and status. The holding tank branch
        ' leaves both null, so statements 7 and 8 set no status_desc for those rows.
        If bHistoricalMode Then
            sSQL = "INSERT into " & sExtChargeTempTbl & " (archive_record_id, ext_system_id, record_type, error_desc, person_id, enc_id, enc_nbr, transaction_id, practice_id, payer_id, status, first_name, middle_name, last_name, date_of_service, create_timestamp, created_by, modify_timestamp, modified_by, person_nbr, location_id) "

            ' date_of_service is pe.billable_timestamp converted to an eight-character YYYYMMDD
            ' string, matching the varchar(8) column and the FormatString of the Service Date
            ' filter.
            sSQL = sSQL & "SELECT " & "archive_record_id, " & "ext_system_id, " & "record_type, " & "error_desc, " & "e.person_id, " & "e.enc_id, " & "pe.enc_nbr, " & "transaction_id, " & "e.practice_id, " & "payer_id, " & "e.status, " & "per.first_name, " & "per.middle_name, " & "per.last_name, " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & ", " & "e.create_timestamp, " & "e.created_by, " & "e.modify_timestamp, " & "e.modified_by, " & "per.person_nbr, " & "pe.location_id "

            ' The LEFT OUTER JOIN keeps charges with no matching person, whose name and person_nbr
            ' columns stay null. The INNER JOIN drops any charge whose enc_id has no
            ' patient_encounter row. The filter clauses below refer to the aliases e and pe
            ' defined here.
            sSQL = sSQL & "FROM ext_charge_archive e LEFT OUTER JOIN person per ON e.person_id = per.person_id " & " INNER JOIN patient_encounter pe ON e.enc_id = pe.enc_id "
            gacTransTS(2).Sql = sSQL

        Else
            sSQL = "INSERT into " & sExtChargeTempTbl & " (ext_system_id, record_type, error_desc, person_id, enc_id, enc_nbr, transaction_id, practice_id, payer_id, first_name, middle_name, last_name, date_of_service, create_timestamp, created_by, modify_timestamp, modified_by, person_nbr, location_id) "

            sSQL = sSQL & "SELECT " & "ext_system_id, " & "record_type, " & "error_desc, " & "e.person_id, " & "e.enc_id, " & "pe.enc_nbr, " & "transaction_id, " & "e.practice_id, " & "payer_id, " & "per.first_name, " & "per.middle_name, " & "per.last_name, " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & ", " & "e.create_timestamp, " & "e.created_by, " & "e.modify_timestamp, " & "e.modified_by, " & "person_nbr, " & "pe.location_id "

            sSQL = sSQL & "FROM ext_charge_holding_tank e LEFT OUTER JOIN person per ON e.person_id = per.person_id " & " INNER JOIN patient_encounter pe ON e.enc_id = pe.enc_id "
            gacTransTS(2).Sql = sSQL

        End If


        'Update the selected table's payer_name and contracted_payer_ind from the payer master
        sSQL = "UPDATE " & sExtChargeTempTbl & " SET payer_name = p.payer_name, " & "contracted_payer_ind = p.contracted_payer_ind " & "FROM payer_mstr p WHERE " & sExtChargeTempTbl & ".payer_id = p.payer_id"

        ' Only the UPDATE statements that join another table with FROM are passed through
        ' OracleUpdateStatementConversion. Statements 7 and 8 have no FROM and are stored as
        ' written.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ChrW(126))
        gacTransTS(3).Sql = sSQL

        'Update the selected table's creator_name
        sSQL = "UPDATE " & sExtChargeTempTbl & " " & "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') "
        sSQL = sSQL & "FROM user_mstr um "
        ' creator_name is built as last name, comma, space, first name, space, middle initial,
        ' with isnull turning a missing part into an empty string. For example, last L, first F
        ' and no initial give 'L, F '. A created_by with no user_mstr row leaves creator_name
        ' null.
        sSQL = sSQL & "WHERE " & sExtChargeTempTbl & ".created_by = um.user_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ChrW(126))
        gacTransTS(4).Sql = sSQL
        'Update the selected table's modifier_name
        sSQL = "UPDATE " & sExtChargeTempTbl & " " & "SET signature_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') "
        sSQL = sSQL & "FROM user_mstr um "
        ' This uses the same concatenation as creator_name, but is keyed on modified_by and stored
        ' in signature_name.
        sSQL = sSQL & "WHERE " & sExtChargeTempTbl & ".modified_by = um.user_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ChrW(126))
        gacTransTS(5).Sql = sSQL

        'Update the selected table's practice_name
        sSQL = "UPDATE " & sExtChargeTempTbl & " SET practice_name = p.practice_name FROM practice p WHERE " & sExtChargeTempTbl & ".practice_id = p.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ChrW(126))
        gacTransTS(6).Sql = sSQL

        'Update the selected table's status_desc 
        sSQL = "UPDATE " & sExtChargeTempTbl & " SET status_desc = 'Processed'" & " WHERE " & sExtChargeTempTbl & ".status = 'A'"
        ' Status 'A' maps to Processed and 'R' to Rejected. Any other status, including null,
        ' leaves status_desc null.
        gacTransTS(7).Sql = sSQL

        'Update the selected table's status_desc 
        sSQL = "UPDATE " & sExtChargeTempTbl & " SET status_desc = 'Rejected'" & " WHERE " & sExtChargeTempTbl & ".status = 'R'"
        gacTransTS(8).Sql = sSQL

        'Update the selected table's location_name
        sSQL = "UPDATE " & sExtChargeTempTbl & " SET location_name = lm.location_name FROM location_mstr lm WHERE " & sExtChargeTempTbl & ".location_id = lm.location_id"
        ' location_name is looked up through location_id, which the load copied from the encounter
        ' rather than from the charge row.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ChrW(126))
        gacTransTS(9).Sql = sSQL

        'Set up the filters and their initial values
        ReDim gacFilterFields(If(bHistoricalMode, 4, 3))
        ' There are four filters in historical mode and three otherwise; slot 4 holds the optional
        ' service date filter.
        For i = 1 To CShort(UBound(gacFilterFields))
            gacFilterFields(i) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next i

        'First filter will be practice
        With gacFilterFields(1)
            ' The practice filter restricts rows by joining the practice temp table from slot 2 on
            ' e.practice_id. IncludeFilter starts True here and for location, but False for both
            ' date filters.
            .DataType = 21  'INT
            .TabType = CStr(TempTables.eTempTableType.PracticeMstr) 'tab
            .SQLStatement = 2  'TempTable
            .TempTableSQL = "AND e.practice_id = " & sPracTempTbl & ".practice_id"
            .IncludeFilter = True
        End With

        'Create time filter
        With gacFilterFields(2)
            .SQLInfo = " e.create_timestamp "
            'Flags for fld type 1=char, 2=Number, 3=Currency, 4=Date, 5=Int.
            .DataType = 1  'Char
            .FormatString = "YYYYMMDD"
            ' DefaultData is the SQL text of a between pair, with both ends set to today's date
            ' and quoted as character data to match DataType 1.
            .DefaultData = "'" & sToday & "' and '" & sStartDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2   'All records are in a temp table
            .DateType = 1  'OP_BETWEEN, between to given values
            .IncludeFilter = False
        End With

        'Location filter
        With gacFilterFields(3)
            .DataType = 21  'INT
            .TabType = CStr(TempTables.eTempTableType.LocationMstr) 'tab
            .SQLStatement = 2  'TempTable
            ' The location filter matches on pe.location_id, the encounter's location, because the
            ' charge alias e supplies no location column in the load query.
            .TempTableSQL = "AND pe.location_id = " & sLocTempTbl & ".location_id"
            .IncludeFilter = True
        End With

        If bHistoricalMode Then
            With gacFilterFields(4)
                ' The service date filter exists only in historical mode and reuses the same
                ' one-day default range as the create date filter.
                .SQLInfo = " e.date_of_service "
                'Flags for fld type 1=char, 2=Number, 3=Currency, 4=Date, 5=Int.
                .DataType = 1  'Char
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & sToday & "' and '" & sStartDate & "'"
                .CaptionInfo = "Service Date"
                .SQLStatement = 2   'All records are in a temp table
                .DateType = 1  'OP_BETWEEN, between to given values
                .IncludeFilter = False
            End With
        End If


        ' The final select reads 24 columns from the filled charge temp table: 16 displayed fields
        ' followed by 8 identifiers. Its order by matches SortOrder 1 to 3 on the first three
        ' display columns.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sExtChargeTempTbl
            .Columns = "practice_name, location_name, enc_nbr, date_of_service, first_name, middle_name, last_name, person_nbr, payer_name, contracted_payer_ind, status_desc, error_desc, create_timestamp, creator_name, modify_timestamp, signature_name, " &
                       "archive_record_id, ext_system_id, record_type, person_id, transaction_id, enc_id, practice_id, location_id  "
            .Where = Nothing
            .OrderBy = "order by practice_name, location_name, enc_nbr"
        End With

        ' Twenty-two display columns cover the 24 selected fields because column 5 combines first,
        ' middle and last name, so 24 minus 2 gives 22. Each column starts with FilterType 6,
        ' which some columns override.
        ReDim gacColumns(22)
        For i = 1 To CShort(UBound(gacColumns))
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next
        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "practice_name"
            .ColumnType = 4
            .SortOrder = 1
            ' SQLStatement '6' points at gacTransTS(6), the UPDATE that fills practice_name. The
            ' other string values follow the same rule: 9 for location, 3 for payer, 4 and 5 for
            ' the user names, and '7,8' lists both status updates.
            .SQLStatement = "6"
            .ColumnAlias = 1
            .FilterType = 1
        End With
        With gacColumns(2)
            .ColumnName = "Loc Name"
            .ColumnWidth = 93
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .ColumnAlias = 73
            .SQLStatement = "9"
            .FilterType = 1
        End With
        With gacColumns(3)
            .ColumnName = "Encounter"
            .ColumnWidth = 69
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .FilterType = 3
            .FormatCol = 0
            .ColumnType = 6
            .ColumnAlias = 270
            .ColumnFormat = "############"
        End With
        With gacColumns(4)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "date_of_service"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 114
        End With
        With gacColumns(5)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            ' FilterColumn orders the name parts last, first, middle, while SQLColumn keeps the
            ' selected order of first, middle, last.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .ColumnAlias = 94
        End With

        With gacColumns(6)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        With gacColumns(7)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = "3"
            .ColumnAlias = 263
        End With

        With gacColumns(8)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = 2637
            .ColumnAlign = 1
            .FormatCol = 45
            .SQLStatement = "3"
        End With

        With gacColumns(9)
            .ColumnName = "Sts"
            .ColumnWidth = 53
            .FilterColumn = "status_desc"
            .ColumnAlias = 169
            .SQLStatement = "7,8"
        End With
        With gacColumns(10)
            .ColumnName = "Error Desc"
            .ColumnWidth = 240
            .FilterColumn = "error_desc"
            .ColumnAlias = 570
        End With

        With gacColumns(11)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 201
        End With

        With gacColumns(12)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .ColumnAlias = 202
            .SQLStatement = "4"
        End With

        With gacColumns(13)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        With gacColumns(14)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "signature_name"
            .SQLStatement = "5"
            .ColumnAlias = 204
        End With

        'archive_record_id
        With gacColumns(15)
            .ColumnName = "archive_record_id"
            ' ColumnWidth -1 is used for the identifier columns 15 to 22, a value distinct from
            ' the width 0 given to Per Nbr and Contracted Ind.
            .ColumnWidth = -1
            .FilterColumn = "archive_record_id"
            .ColumnAlias = 596
        End With

        'ext_system_id
        With gacColumns(16)
            .ColumnName = "ext_system_id"
            .ColumnWidth = -1
            .FilterColumn = "ext_system_id"
            .ColumnAlias = 597
        End With

        'record_type

        With gacColumns(17)
            .ColumnName = "record_type"
            .ColumnWidth = -1
            .FilterColumn = "record_type"
            .ColumnAlias = 598
        End With


        'person_id
        With gacColumns(18)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With

        With gacColumns(19)
            .ColumnName = "transaction_id"
            .ColumnWidth = -1
            .FilterColumn = "transaction_id"
            .ColumnAlias = 599
        End With
        'EncounterID
        With gacColumns(20)
            .ColumnName = "enc id"
            .ColumnWidth = -1
            ' The encounter id is the only column marked DrillColumn.
            .DrillColumn = True
            .FilterColumn = "enc_id"
            .ColumnAlias = 207
        End With
        'PracticeID
        With gacColumns(21)
            ' The practice and location id columns carry ColumnType 1 and 32 and FilterType 1, the
            ' same FilterType as the practice and location name columns.
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 1420
            .FilterType = 1
        End With
        'LocationID
        With gacColumns(22)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
        End With
    End Sub

End Module
