' Builds the complete definition of an appointment statistics report in shared global arrays,
' without running any SQL itself. A detail temp table is created and filled with one row per
' appointment and resource for each outcome category, each INSERT writing its count into a
' different column; slot capacity and location data are then added to it. A second temp table is
' created from sums over the detail rows and finished with percentages and description lookups,
' and gcTrans selects from it. Filter fields and report columns point back at statements by their
' index in gacTransTS, so those indices, the column order of both CREATE TABLE statements and
' every array bound must stay in step.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc

Module modStatAnlsAppt

    ''' <summary>
    ''' Discards and refills gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and
    ''' gacColumns, so nothing left by an earlier report survives. Element 0 of each array is never
    ''' filled. The database clock is read while the SQL text is built, for the default date range
    ''' and for the no-show/pending split, so those dates are fixed inside the strings rather than
    ''' evaluated when the statements run.
    ''' </summary>
    Public Sub NGSetupStatAnalysisAppt()

        ' Each of these holds a name returned by GetRptTempTableName and is concatenated directly
        ' into SQL text, so all of them are assigned before any statement is built.
        Dim sTblRS As String
        Dim sTblPR As String
        Dim sTblLO As String
        Dim sTblEV As String
        Dim sTblL1 As String
        Dim sTblL2 As String
        Dim sTblSA As String
        Dim sTblSJ As String

        Dim nIdx As Short
        Dim sSQL As String
        ' Start and end dates are kept as YYYYMMDD text, not Date values, because they are spliced
        ' into SQL literals for the default appointment date range.
        Dim dtStartDate As String
        Dim dtEndDate As String

        'First do the following:
        'setup temp tables used and build create sql statements
        'setup tsSQL array for non-standard sql statements for loading data into temp tables
        'setup Filter fields and Captions and build SQL statement segments
        'setup all columns that can be used on the report, set various options and override options
        '   any special needs will be taken care of in the calling routine.
        dtStartDate = Left$(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        ' The line above keeps the first six characters (year and month) of the database date and
        ' appends "01", so YYYYMM17 becomes YYYYMM01. MMGetReportMonthEnd receives that value, and
        ' its result is the upper bound of every default date filter below.
        dtEndDate = MMGetReportMonthEnd(dtStartDate)


        '********************************************************************************
        'Temp Tables Record definition.  Set the temp table name and type for each temp table
        '********************************************************************************
        gacTempTbls = Nothing
        ' Upper bound 8 gives usable entries 1 to 8; entry 0 stays Nothing because the fill loop
        ' starts at 1.
        ReDim gacTempTbls(8)
        For nIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(nIdx) = New BelraVo
        Next nIdx

        ' Each two-letter code is handed to gcReportMisc to get this run's physical table name;
        ' the same names appear later in CREATE, INSERT, UPDATE and filter join text.
        sTblRS = gcReportMisc.GetRptTempTableName("RS")
        sTblSA = gcReportMisc.GetRptTempTableName("SA")
        sTblSJ = gcReportMisc.GetRptTempTableName("SJ")
        sTblPR = gcReportMisc.GetRptTempTableName("PR")
        sTblLO = gcReportMisc.GetRptTempTableName("LO")
        sTblEV = gcReportMisc.GetRptTempTableName("EV")
        sTblL1 = gcReportMisc.GetRptTempTableName("L1")
        sTblL2 = gcReportMisc.GetRptTempTableName("L2")

        'start with index 1 since we didn't set up a tstblsql statement for the 1st one in the first pass
        With gacTempTbls(1)
            ' SA and SJ both get type 1; the CREATE TABLE text for them is statement 1 and
            ' statement 12 of gacTransTS.
            .TempTblName = sTblSA
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(2)
            .TempTblName = sTblSJ
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(3)
            ' The types given to LO (12), RS (3), PR (6) and EV (4) are the same numbers used as
            ' TabType by standard filter fields 25 to 48, which join these tables into the loader
            ' statements.
            .TempTblName = sTblLO
            .TempTblType = 12
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = sTblRS
            .TempTblType = 3
            .TempTblAll = True
        End With
        With gacTempTbls(5)
            .TempTblName = sTblPR
            .TempTblType = 6
            .TempTblAll = False
        End With
        With gacTempTbls(6)
            .TempTblName = sTblEV
            .TempTblType = 4
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = sTblL1
            .TempTblType = 41
            .TempTblAll = True
        End With
        With gacTempTbls(8)
            .TempTblName = sTblL2
            .TempTblType = 42
            .TempTblAll = True
        End With


        '********************************************************************************
        ' Set the table names for all temp tables to be used in the TS SQL statemnents
        '********************************************************************************
        gayFilterSQLType = Nothing
        gacTransTS = Nothing
        ' Slots 1 to 24 are filled strictly in order below. A slot's index is what filter fields
        ' and report columns reference through SQLStatement, so inserting a statement in the
        ' middle means renumbering all of those references.
        ReDim gacTransTS(24)
        ReDim gayFilterSQLType(24)
        For nIdx = 1 To UBound(gacTransTS)
            gacTransTS(nIdx) = New MITAREXTransTSType
            gayFilterSQLType(nIdx) = 1
        Next nIdx
        ' Only statement 13, the SA-to-SJ aggregation, gets a different filter SQL type; every
        ' other slot keeps the 1 set by the loop.
        gayFilterSQLType(13) = 7

        ' Statement 1 creates SA. The INSERTs below supply values by position, so their 27 select
        ' items must follow this column order exactly: sched count 4th, kept 5th, cancelled 7th,
        ' no-shows 9th, pending 11th, expected 13th, delete_ind 15th and appt_id last.
        sSQL = gcODBC.CreateTempTableConversion(sTblSA, vbNullString) & " (" & _
            "practice_id char(4) null, " & _
            "resource_id uniqueidentifier not null, " & _
            "appt_date char(8) not null, " & _
            "appt_sched_count integer null, " & _
            "appt_kept_count integer null, " & _
            "appt_kept_perc float null, " & _
            "appt_cancelled_count integer null, " & _
            "appt_cancelled_perc float null, " & _
            "appt_noshows_count integer null, " & _
            "appt_noshows_perc float null, " & _
            "appt_pending_count integer null, " & _
            "appt_pending_perc float null, " & _
            "appt_expected_count integer null, " & _
            "appt_expected_perc float null, " & _
            "delete_ind char(1) null, " & _
            "location_id uniqueidentifier null, " & _
            "event_id uniqueidentifier null, " & _
            "location_name varchar(40) null, " & _
            "location_subgrouping1_id uniqueidentifier null, " & _
            "location_subgrouping2_id uniqueidentifier null, " & _
            "begintime char(4) not null, " & _
            "endtime char(4) not null, " & _
            "duration int null, " & _
            "slots_avail integer null, " & _
            "slots_booked integer null, " & _
            "slots_open integer null, " & _
            "appt_id uniqueidentifier null )" & _
            gcODBC.CreateTempTableOnCommitPreserveRows
        ' Statement 1 must run before any statement that reads or writes SA.
        gacTransTS(1).Sql = sSQL

        'load appt_sched_count  (get unique count of all appts except deleted ones)
        sSQL = "INSERT into " & sTblSA & " "
        ' Statement 2 groups by ap.appt_id, so each result row is one appointment for one
        ' resource. count(ap.practice_id) counts that appointment's member rows for the resource.
        ' Unlike the other loaders, it tests no kept, cancel or status flag.
        sSQL = sSQL & "SELECT am.practice_id, am.resource_id, ap.appt_date, count(ap.practice_id), "
        ' Ten nulls fill positions 5 to 14 so that delete_ind lands in 15. The three nulls after
        ' event_id are left for statement 11 (location name and subgrouping ids), and the three
        ' before appt_id are left for the slot columns filled by statements 8 and 9.
        sSQL = sSQL & "null, null, null, null, null, null, null, null, null, null, ap.delete_ind, ap.location_id, ap.event_id, null, null, null, ap.begintime, ap.endtime, ap.duration, "
        sSQL = sSQL & "null, null, null, ap.appt_id "
        sSQL = sSQL & "FROM appointments ap, appointment_members am "
        ' The join also requires the same appt_date on both tables. GetDBIsBlankOrNull lets
        ' appointments with no appt_type through along with any type other than 'D'; every loader
        ' repeats this test. delete_ind is copied into SA rather than tested here, which leaves
        ' deleted appointments to filter fields 7 to 12.
        sSQL = sSQL & "WHERE ap.practice_id = am.practice_id and ap.appt_id = am.appt_id and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_type") & " or ap.appt_type <> 'D') and ap.appt_date = am.appt_date "
        sSQL = sSQL & "group by am.practice_id, am.resource_id, ap.appt_date, ap.delete_ind, ap.location_id, ap.event_id, "
        sSQL = sSQL & "ap.begintime, ap.endtime, ap.duration, ap.appt_id "
        ' Slot 2 is the target of filter fields 1, 7, 13, 19 and 25 to 28, all of which carry
        ' SQLStatement 2.
        gacTransTS(2).Sql = sSQL

        'load appt_kept_count  (get unique count of all appts where kept ind = 'y'
        sSQL = "INSERT into " & sTblSA & " "
        ' Statement 3 puts its count in position 5. A kept appointment therefore has one SA row
        ' from statement 2 and another from here, and statement 13 later sums these back into one
        ' row.
        sSQL = sSQL & "SELECT am.practice_id, am.resource_id, ap.appt_date, null, count(ap.practice_id), "
        sSQL = sSQL & "null, null, null, null, null, null, null, null, null, ap.delete_ind, ap.location_id, ap.event_id, null, null, null, ap.begintime, ap.endtime, ap.duration, "
        sSQL = sSQL & "null, null, null, ap.appt_id "
        sSQL = sSQL & "FROM appointments ap, appointment_members am "
        ' Kept requires appt_kept_ind 'Y' and excludes appt_status 'P'. Statement 7 requires not
        ' kept, so an appointment that is kept with status 'P' appears only in the scheduled
        ' count.
        sSQL = sSQL & "WHERE ap.practice_id = am.practice_id and ap.appt_id = am.appt_id and ap.appt_kept_ind = 'Y' and (ap.appt_status IS NULL or ap.appt_status <> 'P') and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_type") & " or ap.appt_type <> 'D') and ap.appt_date = am.appt_date "
        sSQL = sSQL & "group by am.practice_id, am.resource_id, ap.appt_date, ap.delete_ind, ap.location_id, ap.event_id, "
        sSQL = sSQL & "ap.begintime, ap.endtime, ap.duration, ap.appt_id "
        ' Slot 3 is the target of filter fields 2, 8, 14, 20 and 29 to 32.
        gacTransTS(3).Sql = sSQL

        'load appt_cancelled_count  (get unique count of all appts where cancel_ind = 'y'
        sSQL = "INSERT into " & sTblSA & " "
        ' Statement 4 writes its count at position 7, after nulls for the scheduled, kept and
        ' kept-percentage positions.
        sSQL = sSQL & "SELECT am.practice_id, am.resource_id, ap.appt_date, null, null, null, "
        sSQL = sSQL & "count(ap.practice_id), null, null, null, null, null, null, null, ap.delete_ind, ap.location_id, ap.event_id, null, null, null, ap.begintime, ap.endtime, ap.duration, "
        sSQL = sSQL & "null, null, null, ap.appt_id "
        sSQL = sSQL & "FROM appointments ap, appointment_members am "
        ' Cancelled tests only cancel_ind 'Y' and appt_type, not the kept flag or status, so an
        ' appointment flagged both cancelled and kept is counted by both statement 3 and statement
        ' 4.
        sSQL = sSQL & "WHERE ap.practice_id = am.practice_id and ap.appt_id = am.appt_id and ap.cancel_ind = 'Y' and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_type") & " or ap.appt_type <> 'D') and ap.appt_date = am.appt_date "
        sSQL = sSQL & "group by am.practice_id, am.resource_id, ap.appt_date, ap.delete_ind, ap.location_id, ap.event_id, "
        sSQL = sSQL & "ap.begintime, ap.endtime, ap.duration, ap.appt_id "
        ' Slot 4 is the target of filter fields 3, 9, 15, 21 and 33 to 36.
        gacTransTS(4).Sql = sSQL

        'load appt_noshows_count ( get count of all appts where kept_ind was not checked and appt_date prior to sysdate)
        sSQL = "INSERT into " & sTblSA & " "
        ' Statement 5 writes its count at position 9, appt_noshows_count.
        sSQL = sSQL & "SELECT am.practice_id, am.resource_id, ap.appt_date, null, null, null, null, null, "
        sSQL = sSQL & "count(ap.practice_id), null, null, null, null, null, ap.delete_ind, ap.location_id, ap.event_id, null, null, null, ap.begintime, ap.endtime, ap.duration, "
        sSQL = sSQL & "null, null, null, ap.appt_id "
        sSQL = sSQL & "FROM appointments ap, appointment_members am "
        ' A no-show is not cancelled, not kept, not status 'P', and dated strictly before today.
        ' Today is read from the database once, while this string is built, and embedded as a
        ' quoted YYYYMMDD literal. The blank-or-null tests make a missing cancel_ind or kept flag
        ' count as not set.
        sSQL = sSQL & "WHERE ap.practice_id = am.practice_id and ap.appt_id = am.appt_id and (ap.cancel_ind <> 'Y' or " & gcODBC.GetDBIsBlankOrNull("ap.cancel_ind") & ") and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_kept_ind") & " or ap.appt_kept_ind <> 'Y') and (ap.appt_status IS NULL or ap.appt_status <> 'P') and ap.appt_date < '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_type") & " or ap.appt_type <> 'D') and ap.appt_date = am.appt_date "
        sSQL = sSQL & "group by am.practice_id, am.resource_id, ap.appt_date, ap.delete_ind, ap.location_id, ap.event_id, "
        sSQL = sSQL & "ap.begintime, ap.endtime, ap.duration, ap.appt_id "
        ' Slot 5 is the target of filter fields 4, 10, 16, 22 and 37 to 40.
        gacTransTS(5).Sql = sSQL

        'load appt_pending_count  (get count of all appts where kept_ind was not checked and appt_date on or after sysdate)
        sSQL = "INSERT into " & sTblSA & " "
        ' Statement 6 writes pending at position 11 with the same conditions as statement 5,
        ' except that the date test is >= today. The two therefore split on one date, and an
        ' appointment dated today counts as pending, not as a no-show.
        sSQL = sSQL & "SELECT am.practice_id, am.resource_id, ap.appt_date, null, null, null, null, null, null, null, "
        sSQL = sSQL & "count(ap.practice_id), null, null, null, ap.delete_ind, ap.location_id, ap.event_id, null, null, null, ap.begintime, ap.endtime, ap.duration, "
        sSQL = sSQL & "null, null, null, ap.appt_id "
        sSQL = sSQL & "FROM appointments ap, appointment_members am "
        sSQL = sSQL & "WHERE ap.practice_id = am.practice_id and ap.appt_id = am.appt_id and (ap.cancel_ind <> 'Y' or " & gcODBC.GetDBIsBlankOrNull("ap.cancel_ind") & ") and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_kept_ind") & " or ap.appt_kept_ind <> 'Y') and (ap.appt_status IS NULL or ap.appt_status <> 'P') and ap.appt_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_type") & " or ap.appt_type <> 'D') and ap.appt_date = am.appt_date "
        sSQL = sSQL & "group by am.practice_id, am.resource_id, ap.appt_date, ap.delete_ind, ap.location_id, ap.event_id, "
        sSQL = sSQL & "ap.begintime, ap.endtime, ap.duration, ap.appt_id "
        ' Slot 6 is the target of filter fields 5, 11, 17, 23 and 41 to 44.
        gacTransTS(6).Sql = sSQL

        'load appt_expected_count  (get count of all appts where kept_ind was not checked and appt_status = 'P')
        sSQL = "INSERT into " & sTblSA & " "
        ' Statement 7 writes expected at position 13 and has no date test. It requires appt_status
        ' 'P', which statements 3, 5 and 6 exclude, so a status-'P' appointment that is neither
        ' kept nor cancelled is counted only here.
        sSQL = sSQL & "SELECT am.practice_id, am.resource_id, ap.appt_date, null, null, null, null, null, null, null, null, null, "
        sSQL = sSQL & "count(ap.practice_id), null, ap.delete_ind, ap.location_id, ap.event_id, null, null, null, ap.begintime, ap.endtime, ap.duration, "
        sSQL = sSQL & "null, null, null, ap.appt_id "
        sSQL = sSQL & "FROM appointments ap, appointment_members am "
        sSQL = sSQL & "WHERE ap.practice_id = am.practice_id and ap.appt_id = am.appt_id and (ap.cancel_ind <> 'Y' or " & gcODBC.GetDBIsBlankOrNull("ap.cancel_ind") & ") and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_kept_ind") & " or ap.appt_kept_ind <> 'Y') and (ap.appt_status = 'P') and (" & gcODBC.GetDBIsBlankOrNull("ap.appt_type") & " or ap.appt_type <> 'D') and ap.appt_date = am.appt_date "
        sSQL = sSQL & "group by am.practice_id, am.resource_id, ap.appt_date, ap.delete_ind, ap.location_id, ap.event_id, "
        sSQL = sSQL & "ap.begintime, ap.endtime, ap.duration, ap.appt_id "
        ' Slot 7 is the target of filter fields 6, 12, 18, 24 and 45 to 48.
        gacTransTS(7).Sql = sSQL

        'oracle update section below
        sSQL = "UPDATE " & sTblSA & " set slots_avail = a.slots_avail~ slots_booked = a.slots_booked~ slots_open = a.total_slots - a.slots_booked  " &
                    "from (select asl.start_date, asl.resource_id, sum(asl.overbook_limit) as slots_avail, sum(asl.appt_count) as slots_booked, sum(asl.overbook_limit) as total_slots " &
                    "              from (select ap.appt_date, apm.resource_id " &
                    "                    from appointments ap " &
                    "                    join " & sTblSA & " on " & sTblSA & ".practice_id = ap.practice_id and " & sTblSA & ".appt_id = ap.appt_id and " & sTblSA & ".appt_date = ap.appt_date " &
                    "                    join appointment_members apm on apm.appt_id = ap.appt_id and ap.appt_date = apm.appt_date and apm.practice_id = ap.practice_id and ap.appt_date = apm.appt_date and apm.resource_id = " & sTblSA & ".resource_id " &
                    "                    join resource_templates rt on apm.resource_id = rt.resource_id and ap.appt_date >= rt.week_start_date and ap.appt_date <= rt.week_end_date and rt.template_count = 1 " &
                    "                    group by ap.appt_date, apm.resource_id ) ap1 " &
                    "               left outer join appt_slots asl on ap1.resource_id = asl.resource_id and ap1.appt_date = asl.start_date " &
                    "              group by asl.start_date, asl.resource_id ) a " &
                    "         where " & sTblSA & ".appt_date = a.start_date and " & sTblSA & ".resource_id = a.resource_id"
        ' Statement 8 covers resources whose resource_templates row for the appointment's week has
        ' template_count = 1. The inner query lists each distinct date and resource present in SA.
        ' Their appt_slots rows are summed: an overbook_limit sum of 20 and an appt_count sum of
        ' 14 give slots_avail 20, slots_booked 14 and slots_open 6. A date with no appt_slots rows
        ' produces a null start_date from the outer join, so no SA row matches and its slot
        ' columns stay null.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Every SA row for the same date and resource receives the same totals, whichever
        ' appointment it came from. The '~' marks separate the SET assignments from the commas
        ' inside the subquery, and that same mark is passed to OracleUpdateStatementConversion.
        gacTransTS(8).Sql = sSQL

        'Slots Avail Template > 1 per appt_date
        sSQL = "UPDATE " & sTblSA & " set slots_avail = a.slots_avail~ slots_booked = case category_count when 0 then (a.slots_booked / template_count) else (a.slots_booked - category_count) end~ slots_open = a.total_slots - case category_count when 0 then (a.slots_booked / template_count) else (a.slots_booked - category_count) end  " &
                    "from (select asl.start_date, asl.resource_id, sum(asl.overbook_limit) as slots_avail, sum(asl.appt_count) as slots_booked, sum(asl.overbook_limit) as total_slots, sum(asl.category_count) as category_count, ap1.template_count " &
                    "              from (select ap.appt_date, apm.resource_id, rt.template_count " &
                    "                    from appointments ap " &
                    "                    join " & sTblSA & " on " & sTblSA & ".practice_id = ap.practice_id and " & sTblSA & ".appt_id = ap.appt_id and " & sTblSA & ".appt_date = ap.appt_date " &
                    "                    join appointment_members apm on apm.appt_id = ap.appt_id and ap.appt_date = apm.appt_date and apm.practice_id = ap.practice_id and ap.appt_date = apm.appt_date and apm.resource_id = " & sTblSA & ".resource_id " &
                    "                    join resource_templates rt on apm.resource_id = rt.resource_id and ap.appt_date >= rt.week_start_date and ap.appt_date <= rt.week_end_date and rt.template_count > 1 " &
                    "                    group by ap.appt_date, apm.resource_id, rt.template_count ) ap1 " &
                    "               left outer join appt_slots asl on ap1.resource_id = asl.resource_id and ap1.appt_date = asl.start_date " &
                    "              group by asl.start_date, asl.resource_id, ap1.template_count ) a " &
                    "         where " & sTblSA & ".appt_date = a.start_date and " & sTblSA & ".resource_id = a.resource_id"
        ' Statement 9 covers template_count above 1, which does not overlap statement 8, so weeks
        ' with template_count 0 or no template row get no slot values. Booked is sum(appt_count)
        ' divided by template_count when the category_count sum is 0, and sum(appt_count) minus
        ' category_count otherwise: 12 booked with template_count 2 gives 6, or 8 if
        ' category_count sums to 4. A null category_count sum falls to the ELSE branch and yields
        ' null.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(9).Sql = sSQL

        ' Statement 10 must follow 8 and 9. It floors negative slots_open at 0: 10 available and
        ' 12 booked gives -2, which is stored as 0, while slots_booked keeps 12.
        sSQL = "UPDATE " & sTblSA & " SET  slots_open = 0 where slots_open < 0 "
        gacTransTS(10).Sql = sSQL

        'Update location name, subgroupings
        sSQL = "UPDATE " & sTblSA & " SET " & sTblSA & ".location_name = l.location_name~ " &
                    sTblSA & ".location_subgrouping1_id = l.location_subgrouping1_id~ " &
                    sTblSA & ".location_subgrouping2_id = l.location_subgrouping2_id "
        sSQL = sSQL & "FROM location_mstr l "
        sSQL = sSQL & "WHERE " & sTblSA & ".location_id = l.location_id"
        ' Statement 11 copies the location name and both subgrouping ids from location_mstr by
        ' location_id. It must run before statement 13, which groups by and copies these values,
        ' and SA rows with a null location_id keep nulls here.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(11).Sql = sSQL

        ' Statement 12 creates SJ. Its order differs from SA: practice_name comes first and
        ' expected precedes pending. Statement 13's positional select follows SJ's order, not
        ' SA's.
        sSQL = gcODBC.CreateTempTableConversion(sTblSJ, vbNullString) & " (" & _
            "practice_name varchar(40) null, " & _
            "practice_id char(4) null, " & _
            "resource_id uniqueidentifier null, " & _
            "appt_date char(8) null, " & _
            "appt_sched_count integer null, " & _
            "appt_kept_count integer null, " & _
            "appt_kept_perc float null, " & _
            "appt_cancelled_count integer null, " & _
            "appt_cancelled_perc float null, " & _
            "appt_noshows_count integer null, " & _
            "appt_noshows_perc float null, " & _
            "appt_expected_count integer null, " & _
            "appt_expected_perc float null, " & _
            "appt_pending_count integer null, " & _
            "appt_pending_perc float null, " & _
            "location_name varchar(40) null, " & _
            "resource_desc varchar(30) null, " & _
            "event_id uniqueidentifier null, " & _
            "event_desc varchar(30) null, " & _
            "location_subgrouping1_id uniqueidentifier, " & _
            "location_subgrouping2_id uniqueidentifier, " & _
            "location_subgrouping1_desc varchar(100) null, " & _
            "location_subgrouping2_desc varchar(100) null, " & _
            "begintime char(4) null, " & _
            "endtime char(4) null, " & _
            "duration int null, " & _
            "slots_avail integer null, " & _
            "slots_booked integer null, " & _
            "slots_open integer null, " & _
            "util_pct float null, " & _
            "location_id uniqueidentifier null)" & _
            gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(12).Sql = sSQL

        ' Statement 13 groups without appt_id or delete_ind. All category rows of an appointment,
        ' and all appointments sharing resource, date, location, event, times and duration, merge
        ' into one SJ row. For example, two appointments, one kept and one a no-show, give SA rows
        ' sched 1, sched 1, kept 1 and noshows 1, which sum to sched 2, kept 1 and noshows 1.
        ' Cancelled stays null, because SUM over only nulls is null, not 0.
        sSQL = "INSERT into " & sTblSJ & " "
        ' practice_name, resource_desc and event_desc start as empty strings; the percentages,
        ' subgrouping descriptions and util_pct start as null. Statements 14 to 24 replace them.
        sSQL = sSQL & "SELECT '', practice_id, resource_id, appt_date, sum(appt_sched_count), "
        sSQL = sSQL & "sum(appt_kept_count), null, sum(appt_cancelled_count), null, sum(appt_noshows_count), "
        sSQL = sSQL & "null, sum(appt_expected_count), null, sum(appt_pending_count), null, "
        sSQL = sSQL & "location_name, '', event_id, '', location_subgrouping1_id, location_subgrouping2_id, "
        sSQL = sSQL & "null, null, begintime, endtime, duration, slots_avail, "
        sSQL = sSQL & "slots_booked, slots_open, null, location_id "
        sSQL = sSQL & "FROM " & sTblSA & " "
        ' The slot columns can be in the grouping because statements 8 and 9 gave every row of a
        ' date and resource the same values, so they pass through without splitting groups.
        sSQL = sSQL & "group by practice_id, resource_id, appt_date, location_name, event_id, location_subgrouping1_id, location_subgrouping2_id, begintime, endtime, duration, slots_avail, slots_booked, slots_open, location_id"
        gacTransTS(13).Sql = sSQL

        ' Statements 14 to 18 divide each count by appt_sched_count after converting both to float
        ' through GetDBConvert, so 8 kept of 10 scheduled gives 80 rather than an integer
        ' quotient. A count that summed to null gives a null percentage.
        sSQL = "UPDATE " & sTblSJ & " SET appt_kept_perc = ((" & gcODBC.GetDBConvert("appt_kept_count", "float", "") & "/" & gcODBC.GetDBConvert("appt_sched_count", "float", "") & ") * 100)"
        gacTransTS(14).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET appt_cancelled_perc = ((" & gcODBC.GetDBConvert("appt_cancelled_count", "float", "") & "/" & gcODBC.GetDBConvert("appt_sched_count", "float", "") & ") * 100)"
        gacTransTS(15).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET appt_noshows_perc = ((" & gcODBC.GetDBConvert("appt_noshows_count", "float", "") & "/" & gcODBC.GetDBConvert("appt_sched_count", "float", "") & ") * 100)"
        gacTransTS(16).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET appt_expected_perc = ((" & gcODBC.GetDBConvert("appt_expected_count", "float", "") & "/" & gcODBC.GetDBConvert("appt_sched_count", "float", "") & ") * 100)"
        gacTransTS(17).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET appt_pending_perc = ((" & gcODBC.GetDBConvert("appt_pending_count", "float", "") & "/" & gcODBC.GetDBConvert("appt_sched_count", "float", "") & ") * 100)"
        gacTransTS(18).Sql = sSQL

        ' Statement 19 sets util_pct to slots_booked over slots_avail, times 100, so 14 of 20
        ' gives 70. Rows whose slot columns stayed null after statements 8 to 10 get a null
        ' util_pct.
        sSQL = "UPDATE " & sTblSJ & " SET  util_pct = ((" & gcODBC.GetDBConvert("slots_booked", "float", "") & "/" & gcODBC.GetDBConvert("slots_avail", "float", "") & ") * 100) "
        gacTransTS(19).Sql = sSQL

        ' Statements 20 to 22 replace the empty-string placeholders: resource and event by id plus
        ' practice_id, practice by id only. A row with no match keeps the empty string. Each has a
        ' single assignment, so no '~' is present, but the text still passes through
        ' OracleUpdateStatementConversion like the other UPDATE ... FROM statements.
        sSQL = "UPDATE " & sTblSJ & " SET resource_desc = r.description FROM resources r WHERE " & sTblSJ & ".resource_id = r.resource_id and " & sTblSJ & ".practice_id = r.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(20).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET practice_name = p.practice_name FROM practice p WHERE " & sTblSJ & ".practice_id = p.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(21).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET event_desc = e.event FROM events e WHERE " & sTblSJ & ".event_id = e.event_id and " & sTblSJ & ".practice_id = e.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(22).Sql = sSQL

        ' Statements 23 and 24 read descriptions from mstr_lists, limited to list type
        ' 'location_subgrouping'; an id with no match leaves the description null as statement 13
        ' inserted it.
        sSQL = "UPDATE " & sTblSJ & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & sTblSJ & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(23).Sql = sSQL

        sSQL = "UPDATE " & sTblSJ & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & sTblSJ & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(24).Sql = sSQL

        '********************************************************************************
        ' Set up the Filter Fields and Captions to be used and initialize fields
        '********************************************************************************
        gacFilterFields = Nothing
        ' There are 48 entries. For each loader statement 2 to 7 there is a date range, a
        ' delete_ind, a linked-appointment and an appointment-time field, plus four temp-table
        ' joins. A field's SQLStatement equals the index of the loader it belongs to, and the ap
        ' and am aliases used in its text are those the loaders define.
        ReDim gacFilterFields(48)
        For nIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(nIdx) = New MITAREXRptFilterFields
        Next nIdx

        'appt range standard
        With gacFilterFields(1)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' Both default bounds are quoted YYYYMMDD literals joined by "and": the first of the
            ' database's current month, then the MMGetReportMonthEnd value.
            .DefaultData = "'" & dtStartDate & "' and '" & dtEndDate & "'"
            .CaptionInfo = "Appt Date"
            ' Fields 2 to 6 are identical apart from pointing at statements 3 to 7, so every
            ' category starts with the same default date range.
            .SQLStatement = 2
            .DateType = 5
        End With

        'appt range resource
        With gacFilterFields(2)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dtStartDate & "' and '" & dtEndDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 3
            .DateType = 5
        End With

        'appt range daily
        With gacFilterFields(3)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dtStartDate & "' and '" & dtEndDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 4
            .DateType = 5
        End With

        'appt range event
        With gacFilterFields(4)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dtStartDate & "' and '" & dtEndDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 5
            .DateType = 5
        End With

        'appt range location subgrouping1
        With gacFilterFields(5)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dtStartDate & "' and '" & dtEndDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 6
            .DateType = 5
        End With

        'appt range location sub grouping 2
        With gacFilterFields(6)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dtStartDate & "' and '" & dtEndDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 7
            .DateType = 5
        End With


        '******************************************************
        '*** Appointment Filters
        'delete ind
        With gacFilterFields(7)
            .SQLInfo = " and (ap.delete_ind"
            .DataType = 12
            .FormatString = vbNullString
            ' SQLInfo opens a parenthesis that this default closes, giving " and (ap.delete_ind =
            ' 'N')". The loaders do not test delete_ind themselves.
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 2
        End With
        'delete ind
        With gacFilterFields(8)
            .SQLInfo = " and (ap.delete_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 3
        End With
        'delete ind
        With gacFilterFields(9)
            .SQLInfo = " and (ap.delete_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 4
        End With
        'delete ind
        With gacFilterFields(10)
            .SQLInfo = " and (ap.delete_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 5
        End With
        'delete ind
        With gacFilterFields(11)
            .SQLInfo = " and (ap.delete_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 6
        End With
        'delete ind
        With gacFilterFields(12)
            .SQLInfo = " and (ap.delete_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 7
        End With

        'Linked Appt Filters
        'linked appointment policy
        With gacFilterFields(13)
            .SQLInfo = " and (ap.person_id"
            .DataType = 16
            .FormatString = vbNullString
            ' The linked-appointment fields have no default text at all, unlike the delete_ind
            ' fields, even though their SQLInfo also opens a parenthesis.
            .DefaultData = vbNullString
            .CaptionInfo = "Linked Appt"
            .SQLStatement = 2
        End With
        'linked appointment policy
        With gacFilterFields(14)
            .SQLInfo = " and (ap.person_id"
            .DataType = 16
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Linked Appt"
            .SQLStatement = 3
        End With
        'linked appointment policy
        With gacFilterFields(15)
            .SQLInfo = " and (ap.person_id"
            .DataType = 16
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Linked Appt"
            .SQLStatement = 4
        End With
        'linked appointment policy
        With gacFilterFields(16)
            .SQLInfo = " and (ap.person_id"
            .DataType = 16
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Linked Appt"
            .SQLStatement = 5
        End With
        'linked appointment policy
        With gacFilterFields(17)
            .SQLInfo = " and (ap.person_id"
            .DataType = 16
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Linked Appt"
            .SQLStatement = 6
        End With
        'linked appointment policy
        With gacFilterFields(18)
            .SQLInfo = " and (ap.person_id"
            .DataType = 16
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Linked Appt"
            .SQLStatement = 7
        End With

        ' appt time
        With gacFilterFields(19)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 2
            ' The appointment-time fields on ap.begintime are created with IncludeFilter False,
            ' while the temp-table join fields below set it to True.
            .IncludeFilter = False
        End With
        'appt time
        With gacFilterFields(20)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 3
            .IncludeFilter = False
        End With
        'appt time
        With gacFilterFields(21)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 4
            .IncludeFilter = False
        End With
        'appt time
        With gacFilterFields(22)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 5
            .IncludeFilter = False
        End With
        'appt time
        With gacFilterFields(23)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 6
            .IncludeFilter = False
        End With
        'appt time
        With gacFilterFields(24)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 7
            .IncludeFilter = False
        End With

        'Standard Filters
        With gacFilterFields(25)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            ' Each TempTableSQL begins with AND, so it extends a loader's WHERE clause. The
            ' practice join constrains both ap and am, which the loaders already keep equal
            ' through their own join.
            .TempTableSQL = "AND ap.practice_id = " & sTblPR & ".practice_id AND am.practice_id = " & sTblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'location
        With gacFilterFields(26)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 2
            .TempTableSQL = "AND ap.location_id = " & sTblLO & ".location_id"
            .IncludeFilter = True
        End With
        'resources
        With gacFilterFields(27)
            .DataType = 21
            .TabType = CStr(3)
            .SQLStatement = 2
            ' The resource join uses am.resource_id, the member's resource that SA rows are
            ' grouped by, not a column of appointments.
            .TempTableSQL = "AND am.resource_id = " & sTblRS & ".resource_id"
            .IncludeFilter = True
        End With
        'events
        With gacFilterFields(28)
            .DataType = 21
            .TabType = CStr(4)
            .SQLStatement = 2
            .TempTableSQL = "AND ap.event_id = " & sTblEV & ".event_id"
            .IncludeFilter = True
        End With

        'Standard Filters
        With gacFilterFields(29)
            .DataType = 21
            .TabType = CStr(6)
            ' The same four joins repeat for statement 3, and in the blocks below for statements 4
            ' to 7; every copy must change together when one does.
            .SQLStatement = 3
            .TempTableSQL = "AND ap.practice_id = " & sTblPR & ".practice_id AND am.practice_id = " & sTblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'location
        With gacFilterFields(30)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 3
            .TempTableSQL = "AND ap.location_id = " & sTblLO & ".location_id"
            .IncludeFilter = True
        End With
        'resources
        With gacFilterFields(31)
            .DataType = 21
            .TabType = CStr(3)
            .SQLStatement = 3
            .TempTableSQL = "AND am.resource_id = " & sTblRS & ".resource_id"
            .IncludeFilter = True
        End With
        'events
        With gacFilterFields(32)
            .DataType = 21
            .TabType = CStr(4)
            .SQLStatement = 3
            .TempTableSQL = "AND ap.event_id = " & sTblEV & ".event_id"
            .IncludeFilter = True
        End With

        'Standard Filters
        With gacFilterFields(33)
            .DataType = 21
            .TabType = CStr(6)
            ' These four joins apply to statement 4, the cancelled-count loader.
            .SQLStatement = 4
            .TempTableSQL = "AND ap.practice_id = " & sTblPR & ".practice_id AND am.practice_id = " & sTblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'location
        With gacFilterFields(34)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 4
            .TempTableSQL = "AND ap.location_id = " & sTblLO & ".location_id"
            .IncludeFilter = True
        End With
        'resources
        With gacFilterFields(35)
            .DataType = 21
            .TabType = CStr(3)
            .SQLStatement = 4
            .TempTableSQL = "AND am.resource_id = " & sTblRS & ".resource_id"
            .IncludeFilter = True
        End With
        'events
        With gacFilterFields(36)
            .DataType = 21
            .TabType = CStr(4)
            .SQLStatement = 4
            .TempTableSQL = "AND ap.event_id = " & sTblEV & ".event_id"
            .IncludeFilter = True
        End With

        'Standard Filters
        With gacFilterFields(37)
            .DataType = 21
            .TabType = CStr(6)
            ' These four joins apply to statement 5, the no-show loader.
            .SQLStatement = 5
            .TempTableSQL = "AND ap.practice_id = " & sTblPR & ".practice_id AND am.practice_id = " & sTblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'location
        With gacFilterFields(38)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 5
            .TempTableSQL = "AND ap.location_id = " & sTblLO & ".location_id"
            .IncludeFilter = True
        End With
        'resources
        With gacFilterFields(39)
            .DataType = 21
            .TabType = CStr(3)
            .SQLStatement = 5
            .TempTableSQL = "AND am.resource_id = " & sTblRS & ".resource_id"
            .IncludeFilter = True
        End With
        'events
        With gacFilterFields(40)
            .DataType = 21
            .TabType = CStr(4)
            .SQLStatement = 5
            .TempTableSQL = "AND ap.event_id = " & sTblEV & ".event_id"
            .IncludeFilter = True
        End With

        'Standard Filters
        With gacFilterFields(41)
            .DataType = 21
            .TabType = CStr(6)
            ' These four joins apply to statement 6, the pending loader.
            .SQLStatement = 6
            .TempTableSQL = "AND ap.practice_id = " & sTblPR & ".practice_id AND am.practice_id = " & sTblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'location
        With gacFilterFields(42)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 6
            .TempTableSQL = "AND ap.location_id = " & sTblLO & ".location_id"
            .IncludeFilter = True
        End With
        'resources
        With gacFilterFields(43)
            .DataType = 21
            .TabType = CStr(3)
            .SQLStatement = 6
            .TempTableSQL = "AND am.resource_id = " & sTblRS & ".resource_id"
            .IncludeFilter = True
        End With
        'events
        With gacFilterFields(44)
            .DataType = 21
            .TabType = CStr(4)
            .SQLStatement = 6
            .TempTableSQL = "AND ap.event_id = " & sTblEV & ".event_id"
            .IncludeFilter = True
        End With

        'Standard Filters
        With gacFilterFields(45)
            .DataType = 21
            .TabType = CStr(6)
            ' These four joins apply to statement 7, the expected loader, which closes the set of
            ' filter fields at the array's upper bound of 48.
            .SQLStatement = 7
            .TempTableSQL = "AND ap.practice_id = " & sTblPR & ".practice_id AND am.practice_id = " & sTblPR & ".practice_id "
            .IncludeFilter = True
        End With

        'location
        With gacFilterFields(46)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 7
            .TempTableSQL = "AND ap.location_id = " & sTblLO & ".location_id"
            .IncludeFilter = True
        End With
        'resources
        With gacFilterFields(47)
            .DataType = 21
            .TabType = CStr(3)
            .SQLStatement = 7
            .TempTableSQL = "AND am.resource_id = " & sTblRS & ".resource_id"
            .IncludeFilter = True
        End With
        'events
        With gacFilterFields(48)
            .DataType = 21
            .TabType = CStr(4)
            .SQLStatement = 7
            .TempTableSQL = "AND ap.event_id = " & sTblEV & ".event_id"
            .IncludeFilter = True
        End With

        '********************************************************************************
        ' Create Base Transaction record and set base level properties
        '********************************************************************************
        gcTrans = New MITAREXTransType
        ' gcTrans reads the finished SJ table under the alias tmp. Its column list holds the same
        ' 27 fields, in the same order, as the FilterColumn values of gacColumns. The ORDER BY
        ' matches SortOrder 1 to 4 on Prac Name, Loc Name, Res Name and Appt Dt.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTblSJ & " tmp "
            .Columns = "practice_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, resource_desc, event_desc, appt_date, begintime, endtime, duration, appt_sched_count, appt_kept_count, appt_kept_perc, appt_cancelled_count, appt_cancelled_perc, appt_noshows_count, appt_noshows_perc, appt_expected_count, appt_expected_perc, appt_pending_count, appt_pending_perc, slots_avail, slots_booked, slots_open, util_pct, tmp.practice_id, location_id "
            .Where = vbNullString
            .OrderBy = "order by practice_name, location_name, resource_desc, appt_date"
        End With


        '********************************************************************************
        ' Create array of available columns for this report
        '********************************************************************************
        gacColumns = Nothing
        ' Upper bound 27 matches the 27 With blocks below, which are filled in gcTrans column
        ' order by advancing nIdx after each block.
        ReDim gacColumns(27)
        For nIdx = 1 To UBound(gacColumns)
            gacColumns(nIdx) = New MITAREXReportColumns
        Next nIdx
        nIdx = 1

        'prac name
        With gacColumns(nIdx)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnAlias = 1
            nIdx += 1
        End With

        'LOCATION NAME
        With gacColumns(nIdx)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .PageBreak = True
            .ColumnGroupByName = "location_name"
            .ColumnAlias = 73
            ' SQLStatement holds gacTransTS indices as text. location_name is written by statement
            ' 11; the subgrouping descriptions, resource and event descriptions below name
            ' statements 23, 24, 20 and 22.
            .SQLStatement = "11"
            nIdx += 1
        End With

        'Location Subgrouping1
        With gacColumns(nIdx)
            ' The caption is whatever MMGetLocationSubGrp1Name returns at the moment this Sub
            ' runs; the next column reads its caption the same way.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnGroupByName = "location_subgrouping1_id"
            .SQLStatement = "23"
            .ColumnAlias = 75
            nIdx += 1
        End With

        'Location Subgrouping2
        With gacColumns(nIdx)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnGroupByName = "location_subgrouping2_id"
            .SQLStatement = "24"
            .ColumnAlias = 76
            nIdx += 1
        End With

        'RESOURCE NAME
        With gacColumns(nIdx)
            .ColumnName = "Res Name"
            .ColumnWidth = 80
            .ColumnGroupBy = True
            .FilterColumn = "resource_desc"
            .SortOrder = 3
            ' resource_desc is displayed with resource_id as its group-by name, the same
            ' id/description pairing used for event and for both subgroupings.
            .ColumnGroupByName = "resource_id"
            .SQLStatement = "20"
            .ColumnAlias = 445
            nIdx += 1
        End With

        'event
        With gacColumns(nIdx)
            .ColumnName = "Event"
            .ColumnWidth = 0
            .FilterColumn = "event_desc"
            .ColumnGroupByName = "event_id"
            .SQLStatement = "22"
            .ColumnAlias = 452
            nIdx += 1
        End With

        'appt date
        With gacColumns(nIdx)
            ' appt_date is char(8) YYYYMMDD text in SJ, as are the char(4) begin and end times, so
            ' their presentation comes from column settings rather than from a date type.
            .ColumnName = "Appt Dt"
            .ColumnWidth = 58
            .FilterColumn = "appt_date"
            .SortOrder = 4
            .ColumnGroupByName = "appt_date"
            .FormatCol = 13
            .ColumnAlias = 446
            nIdx += 1
        End With

        'begin time
        With gacColumns(nIdx)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "begintime"
            .ColumnGroupByName = "begintime"
            .FormatCol = 14
            .ColumnAlias = 447
            nIdx += 1
        End With

        'end time
        With gacColumns(nIdx)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "endtime"
            .ColumnGroupByName = "endtime"
            .FormatCol = 14
            .ColumnAlias = 448
            nIdx += 1
        End With

        'duration
        With gacColumns(nIdx)
            .ColumnName = "Dur"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterType = 3
            .FilterColumn = "duration"
            .ColumnGroupByName = "duration"
            .ColumnAlias = 449
            nIdx += 1
        End With

        ' # SCHEDULED APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Nbr Sched"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "appt_sched_count"
            .FormatCol = 67
            .ColumnAlias = 1001
            nIdx += 1
        End With

        ' # KEPT APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Nbr Kept"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "#,##0;-#,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "appt_kept_count"
            .FormatCol = 67
            .ColumnAlias = 1002
            nIdx += 1
        End With

        ' % KEPT APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Per Kept"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            ' Count and slot columns use subtotal and report-total type 1, while every percentage
            ' column, including Util Pct, uses type 3.
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "appt_kept_perc"
            .FormatCol = 67
            ' Per Kept lists only statement 14, the UPDATE that computes it, although its inputs
            ' come from statement 13.
            .SQLStatement = "14"
            .ColumnAlias = 1003
            nIdx += 1
        End With

        ' # CANCELLED APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Nbr Canc"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "appt_cancelled_count"
            .FormatCol = 67
            .ColumnAlias = 1004
            nIdx += 1
        End With

        ' % CANCELLED APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Per Canc"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "appt_cancelled_perc"
            .FormatCol = 67
            .SQLStatement = "15"
            .ColumnAlias = 1005
            nIdx += 1
        End With

        ' # NO SHOW APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Nbr NS"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "appt_noshows_count"
            .FormatCol = 67
            .ColumnAlias = 1006
            nIdx += 1
        End With

        ' % NO SHOW APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Per NS"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "appt_noshows_perc"
            .FormatCol = 67
            .SQLStatement = "16"
            .ColumnAlias = 1007
            nIdx += 1
        End With

        ' # Expected Cancellations
        With gacColumns(nIdx)
            .ColumnName = "Nbr Exp"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "appt_expected_count"
            .FormatCol = 67
            .ColumnAlias = 1008
            nIdx += 1
        End With

        'Percent Expected Cancellations
        With gacColumns(nIdx)
            .ColumnName = "Per Exp"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "appt_expected_perc"
            .FormatCol = 67
            .SQLStatement = "17"
            .ColumnAlias = 1009
            nIdx += 1
        End With

        ' # PENDING APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Nbr Pnd"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "appt_pending_count"
            .FormatCol = 67
            .ColumnAlias = 1010
            nIdx += 1
        End With

        ' % PENDING APPOINTMENTS
        With gacColumns(nIdx)
            .ColumnName = "Per Pnd"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "appt_pending_perc"
            .FormatCol = 67
            .SQLStatement = "18"
            .ColumnAlias = 1011
            nIdx += 1
        End With

        'Slots Available
        With gacColumns(nIdx)
            .ColumnName = "Slots Avail"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "slots_avail"
            .FormatCol = 67
            ' The three slot columns list 8, 9 and 10 together: either 8 or 9 fills them depending
            ' on template_count, and 10 then floors slots_open.
            .SQLStatement = "8,9,10"
            .ColumnAlias = 2233
            nIdx += 1
        End With

        'Slots Booked
        With gacColumns(nIdx)
            .ColumnName = "Slots Booked"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "slots_booked"
            .FormatCol = 67
            .SQLStatement = "8,9,10"
            .ColumnAlias = 2226
            nIdx += 1
        End With

        'Slots Open
        With gacColumns(nIdx)
            .ColumnName = "Slots Open"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "slots_open"
            .FormatCol = 67
            .SQLStatement = "8,9,10"
            .ColumnAlias = 2227
            .ColumnGroupByName = "slots_open"
            nIdx += 1
        End With

        'Util %
        With gacColumns(nIdx)
            .ColumnName = "Util Pct"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "##,###,##0.00"
            .SubTotal = True
            .SubTotalType = 3
            .ReportTotal = True
            .ReportTotalType = 3
            .FilterColumn = "util_pct"
            .FormatCol = 67
            ' Util Pct adds statement 19, the division, to the three slot statements it is
            ' computed from.
            .SQLStatement = "8,9,10,19"
            .ColumnAlias = 2228
            nIdx += 1
        End With


        'prac id
        With gacColumns(nIdx)
            .ColumnName = "Prac ID"
            ' Prac ID and the hidden location id use width -1, unlike the 0 or positive widths
            ' above. The Prac ID FilterColumn keeps the tmp alias exactly as written in
            ' gcTrans.Columns.
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "tmp.practice_id"
            .ColumnAlias = 68
            nIdx += 1
        End With

        'LOCATION_ID (Hidden)
        With gacColumns(nIdx)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
            ' The final block does not advance nIdx, so the counter ends equal to
            ' UBound(gacColumns). Adding a column needs both a larger ReDim and an increment here.
            nIdx = nIdx
        End With

    End Sub


End Module
