' Prepares, but does not run, a report over the sig_events table by filling the shared report
' globals in one pass. NGSetupSigEvents works out a default Sunday-to-Saturday week from the
' database clock and names four temp tables. It then stores thirteen SQL strings in gacTransTS
' slots 1 to 13: create the main temp table, copy matching sig_events rows into it, then fill
' display names, practice names and source-type labels. Next it defines filter fields whose SQL
' uses the alias s, which appears only in the slot 2 insert, followed by the final select over the
' temp table and thirteen report columns. Every global array is rebuilt from scratch, so each call
' replaces the previous report's setup.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.Reports.TempTables
Imports Microsoft.VisualBasic.Compatibility.VB6

Friend Module modSigEvents
#Region " Report Variables "

#Region "Setup Report Variables"

    ''' <summary>
    ''' sMode chooses which sig_events rows are copied and whether the date filter is on. Only
    ''' "Encounter", "Chart" and "SingleEncounter" add a WHERE clause. sSource2ID is read only in
    ''' "SingleEncounter" mode.
    ''' </summary>
    Public Sub NGSetupSigEvents(Optional ByRef sMode As String = Nothing, Optional ByRef sSource1ID As String = Nothing, Optional ByRef sSource2ID As String = Nothing)

        Dim lCol As Short
        Dim tlbTrans As New MITAREXTransType
        Dim lIdx As Short
        Dim sTempTbl1 As String
        Dim sTempTbl2 As String
        Dim sTempTbl3 As String
        Dim sTempTbl4 As String
        Dim sSQL As String
        Dim lDayOfWeek As Short
        Dim sCurDate As String
        Dim sStartOfWeek As String
        Dim sEndOfWeek As String
#Region " Set Default Week "

        'Get current date
        sCurDate = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("MM/DD/YYYY")
        'Get DayOfWeek int for the current date
        lDayOfWeek = Weekday(CDate(sCurDate), FirstDayOfWeek.Sunday)
        'Remove 1 day to bring it back to Sunday.
        lDayOfWeek = lDayOfWeek - 1
        ' Weekday returns 1 for Sunday through 7 for Saturday, so after subtracting one the value
        ' is the number of days since Sunday. For a Wednesday, 4 - 1 = 3, and the start moves back
        ' three days. The end is that Sunday plus six days, the Saturday, and both ends end up as
        ' yyyymmdd strings.
        sStartOfWeek = Support.Format(DateAdd(DateInterval.Day, -lDayOfWeek, CDate(sCurDate)), "mm/dd/yyyy", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        'Set Start of week to Sunday
        sEndOfWeek = Support.Format(DateAdd(DateInterval.Day, 6, CDate(sStartOfWeek)), "yyyymmdd", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
        'Reformat date for GUI.
        sStartOfWeek = Support.Format(sStartOfWeek, "yyyymmdd", FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
#End Region

        'Reset temp tables - Keep list current
        gacTempTbls = Nothing

        ' Slot 0 is never filled, because the loop and the four With blocks use indexes 1 to 4.
        ' The TempTblType values 6, 26 and 27 on slots 2 to 4 match the TabType of filter fields 3
        ' to 5, whose join SQL names the same tables.
        ReDim gacTempTbls(4)
        For lIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(lIdx) = New TempTables.BelraVo
        Next

        ' Table 1 receives the report rows built below. Tables 2 to 4 are referenced only from the
        ' join SQL of filter fields 3 to 5.
        sTempTbl1 = gcReportMisc.GetRptTempTableName("FI")
        sTempTbl2 = gcReportMisc.GetRptTempTableName("PR")
        sTempTbl3 = gcReportMisc.GetRptTempTableName("US")
        sTempTbl4 = gcReportMisc.GetRptTempTableName("SM")

        With gacTempTbls(1)
            .TempTblName = sTempTbl1
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sTempTbl2
            .TempTblType = 6
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = sTempTbl3
            .TempTblType = 26
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = sTempTbl4
            .TempTblType = 27
            .TempTblAll = True
        End With

        ' Each of the thirteen statement slots is paired with a gayFilterSQLType entry of 1. The
        ' updates in slots 3 to 13 can only find rows after slot 2 has filled table 1, so slot
        ' order matters.
        ReDim gacTransTS(13)
        ReDim gayFilterSQLType(13)
        For lIdx = 1 To UBound(gacTransTS)
            gacTransTS(lIdx) = New MITAREXTransTSType
            gayFilterSQLType(lIdx) = 1
        Next

        ' The table has 26 columns, nine more than the insert fills. created_by_name,
        ' modified_by_name, sig_name, the three person name fields, person_nbr, practice_name and
        ' event_source_type_Desc start null. Every one of those except sig_name is set only by the
        ' later updates.
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(sTempTbl1, Nothing) & " (practice_id char(4) null, sig_id char(4) null, sig_msg varchar(4000) null, created_by_name varchar(40) null, created_by int null, create_timestamp datetime null, create_timestamp_tz smallint null, modified_by_name varchar(40) null, modified_by int null, modify_timestamp datetime null, modify_timestamp_tz smallint null, pre_mod varchar(1000) null, post_mod varchar(1000) null, sig_name varchar(40) null, source1_id uniqueidentifier null, source2_id uniqueidentifier null, source3_id uniqueidentifier null, source4_id uniqueidentifier null, first_name varchar(80) null, middle_name varchar(80) null, last_name varchar(80) null, practice_name varchar(100) null, event_source_type char(2) null, event_source_type_Desc varchar(30) null, person_nbr char(12) null, sig_event_id varchar(36) null) " & MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(1).Sql = sSQL
        sSQL = "INSERT into " & sTempTbl1 & "(practice_id, sig_id, sig_msg, created_by, create_timestamp, create_timestamp_tz, modified_by, modify_timestamp, modify_timestamp_tz, pre_mod, post_mod, source1_id, source2_id, source3_id, source4_id, event_source_type, sig_event_id) "
        sSQL = sSQL & "SELECT s.practice_id, s.sig_id, s.sig_msg, s.created_by, s.create_timestamp, s.create_timestamp_tz, s.modified_by, s.modify_timestamp, modify_timestamp_tz, s.pre_mod, s.post_mod, s.source1_id, s.source2_id, s.source3_id, s.source4_id, s.event_source_type, s.sig_event_id "
        sSQL = sSQL & "FROM sig_events s "
        ' Each mode ties rows to sSource1ID, and all modes require source3_id to be null.
        ' Encounter keeps rows that have any source2_id, Chart keeps rows with none, and
        ' SingleEncounter requires source2_id to equal sSource2ID. Any other sMode, Nothing
        ' included, adds no WHERE and copies every sig_events row. Single quotes in the ids are
        ' doubled so they stay inside the SQL literal.
        Select Case sMode
            Case "Encounter"
                sSQL = sSQL & " Where Source1_id = '" & Replace(sSource1ID, "'", "''") & "' "
                sSQL = sSQL & " and Source2_id is not null "
                sSQL = sSQL & " and source3_id is null "
            Case "Chart"
                sSQL = sSQL & " Where Source1_id = '" & Replace(sSource1ID, "'", "''") & "' "
                sSQL = sSQL & " and Source2_id is null "
                sSQL = sSQL & " and source3_id is null "
            Case "SingleEncounter"
                sSQL = sSQL & " Where Source1_id = '" & Replace(sSource1ID, "'", "''") & "' "
                sSQL = sSQL & " and Source2_id = '" & Replace(sSource2ID, "'", "''") & "' "
                sSQL = sSQL & " and source3_id is null "
        End Select
        gacTransTS(2).Sql = sSQL

        ' The name is built as last name, comma and space, first name, space, middle initial,
        ' joined with the database's concatenation operator. For last Lee, first Ana, mi K the
        ' result is "Lee, Ana K". isnull turns a missing part into an empty string, so a user with
        ' no mi gets a trailing space. Rows whose created_by matches no user_mstr row stay null.
        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET created_by_name = isnull(u.last_name,'') "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ', ' "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(u.first_name,'') "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ' ' "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(u.mi,'') "
        sSQL = sSQL & "FROM user_mstr u "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".created_by = u.user_id"
        ' Joined UPDATE ... FROM statements pass through OracleUpdateStatementConversion. The
        ' single-table label updates in slots 8 and 10 to 13 do not.
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(3).Sql = sSQL

        ' Same pattern as slot 3, keyed on modified_by and writing modified_by_name.
        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET modified_by_name = isnull(u.last_name,'') "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ', ' "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(u.first_name,'') "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " ' ' "
        sSQL = sSQL & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(u.mi,'') "
        sSQL = sSQL & "FROM user_mstr u "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".modified_by = u.user_id"
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(4).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        ' The SET items are separated by "~" instead of commas, and "~" is the separator handed to
        ' OracleUpdateStatementConversion. For event types 2, 3 and 4, source1_id is matched
        ' directly against person_id.
        sSQL = sSQL & "SET first_name = per.first_name~ middle_name = per.middle_name~ last_name = per.last_name~ person_nbr = per.person_nbr "
        sSQL = sSQL & "FROM person per "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".source1_id = per.person_id and event_source_type in ('2','3','4')"
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(5).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET first_name = per.first_name~ middle_name = per.middle_name~ last_name = per.last_name~ person_nbr = per.person_nbr "
        sSQL = sSQL & "FROM accounts a, person per "
        ' For event type 1, source1_id is matched as an account id. The guarantor's person row
        ' supplies the name only when guar_type is 'P' and the account belongs to the practice in
        ' gcMisc.PracticeID.
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".source1_id = a.acct_id and a.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and a.guar_id = per.person_id and a.guar_type = 'P' and event_source_type = '1'"
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(6).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET practice_name = pr.practice_name "
        sSQL = sSQL & "FROM practice pr "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".practice_id = pr.practice_id "
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(7).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        ' Slots 8 and 10 to 13 turn event_source_type codes into labels: 1 Account, 2 Chart, 3
        ' Encounter, 4 Person, 5 System. A row with any other code keeps a null label.
        sSQL = sSQL & "SET event_source_type_Desc = 'System' "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".event_source_type = 5 "
        gacTransTS(8).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET last_name = e.name "
        sSQL = sSQL & "FROM accounts a, employer_mstr e "
        ' Employer guarantors (guar_type 'E') get the employer name in last_name only; first_name,
        ' middle_name and person_nbr stay null. Slots 6 and 9 never write the same row, because
        ' their guar_type tests differ.
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".source1_id = a.acct_id and a.practice_id = '" & Replace(MITAREXGeneralRptsGlobals.gcMisc.PracticeID, "'", "''") & "' and a.guar_id = e.employer_id and a.guar_type = 'E' and event_source_type = '1'"
        sSQL = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(9).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET event_source_type_Desc = 'Person' "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".event_source_type = 4 "
        gacTransTS(10).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET event_source_type_Desc = 'Encounter' "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".event_source_type = 3 "
        gacTransTS(11).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET event_source_type_Desc = 'Chart' "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".event_source_type = 2 "
        gacTransTS(12).Sql = sSQL

        sSQL = "UPDATE " & sTempTbl1 & " "
        sSQL = sSQL & "SET event_source_type_Desc = 'Account' "
        sSQL = sSQL & "WHERE " & sTempTbl1 & ".event_source_type = 1 "
        gacTransTS(13).Sql = sSQL

        Dim bUseFilter As Boolean
        ' Comparing with vbNullString treats Nothing and an empty string alike. So only a call
        ' without a mode turns on the create-date filter, and a chart or encounter view shows
        ' every date.
        If sMode = vbNullString Then
            bUseFilter = True
        Else
            bUseFilter = False
        End If
#Region " Setup Filter Fields "

        ReDim gacFilterFields(5)

        For lIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(lIdx) = New FilterFields.MITAREXRptFilterFields
        Next

        With gacFilterFields(1)
            .SQLInfo = " s.create_timestamp "
            .DataType = 1
            'TTFormat - Stored Format
            'If the value is stored as a string and later need to be formatted
            .FormatString = "YYYYMMDD"
            ' The default is the current week's Sunday and Saturday as quoted yyyymmdd strings
            ' joined by "and", matching FormatString.
            .DefaultData = "'" & sStartOfWeek & "' and '" & sEndOfWeek & "'"
            .CaptionInfo = "Create Dt"
            .SQLStatement = 2
            .DateType = 3
            .IncludeFilter = bUseFilter
        End With

        With gacFilterFields(2)
            ' SQLInfo carries its own leading "and" and ends at "in", so DefaultData supplies the
            ' parenthesized list. The default covers all five codes that the label updates name.
            .SQLInfo = " and event_source_type in"
            .DataType = 17
            .FormatString = vbNullString
            .DefaultData = "('1','2','3','4','5')"
            .CaptionInfo = "Event Source"
            .SQLStatement = 2
        End With
        With gacFilterFields(3)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            ' The fragments in fields 3 to 5 use alias s from the slot 2 insert and join to temp
            ' tables 2 to 4. They restrict rows by practice, by creating user and by sig_id
            ' respectively.
            .TempTableSQL = "AND s.practice_id = " & sTempTbl2 & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(4)
            .DataType = 21
            .TabType = CStr(26)
            .SQLStatement = 2
            .TempTableSQL = "AND s.created_by = " & sTempTbl3 & ".user_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(5)
            .DataType = 21
            .TabType = CStr(27)
            .SQLStatement = 2
            .TempTableSQL = "AND s.sig_id = " & sTempTbl4 & ".sig_id"
            .IncludeFilter = True
        End With

#End Region '#Region " Setup Filter Fields "

#Region " Setup Select Statement "

        ' The final select reads only the filled temp table, with Where left empty and rows
        ' ordered by sig_id, then sig_msg. Its column list matches the FilterColumn and SQLColumn
        ' names used below.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTbl1
            .Columns = "practice_name, sig_id, sig_msg, first_name, middle_name, last_name, person_nbr, event_source_type_desc, created_by_name, create_timestamp, create_timestamp_tz, modified_by_name, modify_timestamp, modify_timestamp_tz, pre_mod, post_mod, sig_event_id"
            .Where = Nothing
            .OrderBy = "order by sig_id, sig_msg"
        End With

#End Region

        ' FilterType 6 is the default for all thirteen columns, and some blocks below override it
        ' with 1. ReDim must grow if a column block is added, since lCol indexes straight into
        ' this array.
        ReDim gacColumns(13)

        For lIdx = 1 To UBound(gacColumns)
            gacColumns(lIdx) = New Columns.MITAREXReportColumns
            gacColumns(lIdx).FilterType = 6
        Next

        lCol = 1
#Region " Setup Select Columns "

        With gacColumns(lCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .ColumnType = 4
            .ColumnAlias = 1
            .FilterType = 1
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Sig ID"
            .ColumnWidth = -1
            .FilterColumn = "sig_id"
            .ColumnAlias = 751
            .DrillColumn = True
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Sig Msg"
            .ColumnWidth = 240
            .FilterColumn = "sig_msg"
            .SortOrder = 1
            .ColumnAlias = 752
            .FormatCol = 53
            .FilterType = 6
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Name"
            .ColumnWidth = 93
            ' FilterColumn orders the name parts last, first, middle, while SQLColumn keeps the
            ' select order first, middle, last.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .FilterType = 6
            ' "5,6" matches the gacTransTS slots that fill these name fields. Likewise "3", "4"
            ' and "8" on later columns match the slots that write created_by_name,
            ' modified_by_name and event_source_type_Desc.
            .SQLStatement = "5,6"
            .ColumnAlias = 94
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Src Type"
            .ColumnWidth = 80
            .FilterColumn = "event_source_type_desc"
            .SQLStatement = "8"
            .ColumnAlias = 753
            .FilterType = 1
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Pre Mod"
            .ColumnWidth = 240
            .FilterColumn = "pre_mod"
            .ColumnAlias = 754
            .FormatCol = 53
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Post Mod"
            .ColumnWidth = 240
            .FilterColumn = "post_mod"
            .ColumnAlias = 755
            .FormatCol = 53
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "created_by_name"
            ' The With target was fixed when the block began, so the later assignments still go to
            ' the Created By column. This increment is the only one between this block and Crt Dt,
            ' which therefore lands in the next slot.
            lCol = lCol + 1
            .ColumnAlias = 202
            .SQLStatement = "3"
        End With

        With gacColumns(lCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp, create_timestamp_tz"
            .FormatCol = 105
            .ColumnAlias = 64
            .FilterType = 1
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 80
            .FilterColumn = "modified_by_name"
            .SQLStatement = "4"
            .ColumnAlias = 204
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 80
            .FilterColumn = "modify_timestamp, modify_timestamp_tz"
            .FormatCol = 105
            .ColumnAlias = 203
            .FilterType = 1
        End With
        lCol = lCol + 1

        With gacColumns(lCol)
            .ColumnName = "Sig Event ID"
            .ColumnWidth = -1
            .FilterColumn = "sig_event_id"
            .ColumnAlias = 2259
            .DrillColumn = True
        End With
        ' lCol ends at 14, one past the thirteenth and last filled column.
        lCol = lCol + 1
#End Region

    End Sub

#End Region
#End Region
End Module
