''' <summary>
''' Builds the full definition of a report of kept appointments that carry no charges, storing SQL
''' text and settings in shared global arrays rather than executing the statements. Working-table
''' names are registered in gacTempTbls first. gacTransTS slots 2 to 61 then hold an ordered script
''' that creates a working table, inserts the qualifying appointments, indexes the table and
''' enriches every row through chained UPDATEs. gacFilterFields adds date, time, case and
''' selection-table criteria aimed at the two insert slots, gcTrans holds the final SELECT, and
''' gacColumns describes each output column and the slots that fill it. Later slots read columns
''' that earlier slots wrote, so slot order carries meaning.
''' </summary>
Module modKeptApptNoChg

    ''' <summary>
    ''' Rebuilds every shared report array from scratch on each call, discarding whatever an earlier
    ''' report left in gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and
    ''' gacColumns. It calls gcODBC and gcReportMisc without any checks, so both must be ready
    ''' before it runs. Three settings shape the result. Practice preference 1930 adds the case
    ''' steps, the case filters and numeric case filtering. Practice preference 2161 adds the
    ''' notification column and grows gacColumns from 91 to 92 entries. The DBMS type decides the
    ''' index step and the weekday expression in the category step.
    ''' </summary>
    Public Sub NGSetupKeptApptNoCharges()

        Dim lCounter As Int16, lCol As Int16
        ' lMainCount tracks the last filled gacFilterFields entry. It finishes at 12, or at 14
        ' when preference 1930 adds the two case filters, and it is then used to trim the array to
        ' the entries actually set.
        Dim lMainCount As Int32
        Dim sTempTable As String, sTempTable2 As String
        Dim sTempTransTable As String
        ' Holds the first day of the current server month as YYYYMMDD text. It is the lower bound
        ' of the default date range in both appointment-date filter fields.
        Dim sLast3Mths As String
        ' Holds today's server date as YYYYMMDD text. It is the upper bound of the same default
        ' range, so a report run with the defaults covers the current month up to and including
        ' today.
        Dim sCurrDate As String
        ' Scratch value reused for each enterprise preference that may supply a ud_demo column
        ' heading. It is overwritten before every use, so no value carries from one demo column to
        ' the next.
        Dim sCurrGlbValue As String

        ' Each table-name variable is filled exactly once from GetRptTempTableName. The same
        ' string is then quoted in its gacTempTbls registration and in every statement or join
        ' clause that touches the table, so it has to be obtained once and reused rather than
        ' requested again.
        Dim sLocationTable As String
        Dim sPracticeTable As String

        Dim sEventTable As String
        Dim sApptStatusTable As String

        Dim sTypeUDTable As String
        Dim sGroupUDTable As String
        Dim sResourceTable As String
        Dim sNotificationTable As String

        ' Takes the first six characters of the server's YYYYMMDD date, which are the year and
        ' month, and appends 01. For example, a server date of the form YYYYMM17 becomes YYYYMM01.
        sLast3Mths = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        sCurrDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Releasing the old array first means no registration from an earlier report survives.
        ' ReDim(10) yields indexes 0 to 10. The loop fills indexes 1 to 10, and every registration
        ' that follows is 1-based, so slot 0 stays Nothing.
        gacTempTbls = Nothing
        ReDim gacTempTbls(10)
        For lCounter = 1 To UBound(gacTempTbls)
            gacTempTbls(lCounter) = New TempTables.BelraVo
        Next

        ' Each call returns a working-table name for the two-letter code passed in. The location,
        ' event, resource and practice names are later joined from the selection filters.
        ' sTempTable is the main working table, and sNotificationTable is the scratch table used
        ' by the notification block.
        sResourceTable = gcReportMisc.GetRptTempTableName("RS")
        sEventTable = gcReportMisc.GetRptTempTableName("EV")
        sTempTable2 = gcReportMisc.GetRptTempTableName("AS")
        sApptStatusTable = gcReportMisc.GetRptTempTableName("OR")
        sTempTable = gcReportMisc.GetRptTempTableName("FA")
        sPracticeTable = gcReportMisc.GetRptTempTableName("PR")
        sLocationTable = gcReportMisc.GetRptTempTableName("LO")
        sTypeUDTable = gcReportMisc.GetRptTempTableName("L1")
        sGroupUDTable = gcReportMisc.GetRptTempTableName("L2")
        sNotificationTable = gcReportMisc.GetRptTempTableName("NP")


        ' Registers each working table with a type number and a TempTblAll flag, both passed
        ' through unchanged. Slots 4 to 7 hold the location, resource, event and practice tables
        ' that the selection filters in gacFilterFields join against. Slot 10 holds the
        ' notification table that transaction slot 53 creates.
        With gacTempTbls(1)
            .TempTblName = sTempTable2
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sApptStatusTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = sTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sLocationTable
            .TempTblType = 12
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = sResourceTable
            .TempTblType = 3
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = sEventTable
            .TempTblType = 4
            .TempTblAll = True
        End With

        With gacTempTbls(7)
            .TempTblName = sPracticeTable
            .TempTblType = 6
            ' The practice table is the only registration whose TempTblAll is False. Every other
            ' entry in gacTempTbls sets it to True.
            .TempTblAll = False
        End With

        With gacTempTbls(8)
            .TempTblName = sTypeUDTable
            .TempTblType = 41
            .TempTblAll = True
        End With

        With gacTempTbls(9)
            .TempTblName = sGroupUDTable
            .TempTblType = 42
            .TempTblAll = True
        End With

        ' The notification table is registered here even though its CREATE TABLE text is stored
        ' much later, in transaction slot 53. Registration and creation are separate steps, and
        ' both refer to the same sNotificationTable string.
        With gacTempTbls(10)
            .TempTblName = sNotificationTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' lNumOfTranSteps must equal the highest gacTransTS slot written in this method, which is
        ' 61. If a new step is added without raising this constant, the assignment to the new slot
        ' fails with an index out of range.
        Const lNumOfTranSteps As Int32 = 61
        ReDim gacTransTS(lNumOfTranSteps)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(lNumOfTranSteps)
        ' Gives all 61 slots a fresh transaction object and a gayFilterSQLType value of 1.
        ' gayFilterSQLType is sized together with gacTransTS, so any slot index that is valid in
        ' one array is valid in the other.
        For lCounter = 1 To UBound(gacTransTS)
            gacTransTS(lCounter) = New Odbc.MITAREXTransTSType
            gayFilterSQLType(lCounter) = 1
        Next

        'create temp table to hold the scheduled activity info
        sTempTransTable = Nothing
        gacTransTS(1).Sql = sTempTransTable

        ' Creates the working table that every later step reads or updates. Column order is
        ' binding, because neither INSERT names its target columns, so both select lists fill
        ' these columns purely by position. Some widths follow from later steps. For example,
        ' med_rec_term_digit is char(14) because slot 13 puts two characters in front of the
        ' twelve-character med_rec_nbr.
        sTempTransTable = gcODBC.CreateTempTableConversion(sTempTable, vbNullString) & " (practice_id char(4) not null, " &
            "practice_name varchar(40) null, " &
            "appt_id uniqueidentifier not null, " &
            "resource_id uniqueidentifier not null, " &
            "resource_desc varchar(30) null, " &
            "appt_date char(8) not null, " &
            "begintime char(4) not null, " &
            "endtime char(4) not null, " &
            "duration int null, " &
            "first_name varchar(60) null, " &
            "middle_name varchar(88) null, " &
            "last_name varchar(60) null, " &
            "address_line_1 varchar(55) null, " &
            "address_line_2 varchar(55) null, " &
            "city varchar(35) null, " &
            "state varchar(3) null, " &
            "zip varchar(9) null, " &
            "county_id uniqueidentifier null, " &
            "county_desc varchar(100) null," &
            "category varchar(30) null, " &
            "event varchar(30) not null, " &
            "event_chain uniqueidentifier null, " &
            "details varchar(255) null, " &
            "home_phone varchar(10) null, " &
            "work_phone varchar(10) null, " &
            "work_extension char(5) null, " &
            "rendering_provider_id uniqueidentifier null, " &
            "refer_provider_id uniqueidentifier null, " &
            "attend_phys_name varchar(75) null, " &
            "refer_provider_name varchar(75) null, " &
            "user_defined1 varchar(40) null, " &
            "user_defined2 varchar(40) null, " &
            "confirm_ind char(1) null, " &
            "cancel_ind char(1) null, " &
            "proc_as_precept_ind char(1) null, " &
            "med_rec_nbr char(12) null, " &
            "person_id uniqueidentifier null, " &
            "delete_ind char(1) null, " &
            "location_id uniqueidentifier null, " &
            "checkin_datetime datetime null, " &
            "checkout_datetime datetime null, " &
            "elapsedtime integer null, " &
            "enc_id uniqueidentifier null, " &
            "med_rec_term_digit char(14) null, " &
            "todays_bal numeric(19,2) null, " &
            "self_bal numeric(19,2) null, " &
            "task_count integer null, " &
            "patient_status_id uniqueidentifier null, " &
            "patient_status_desc varchar(40) null, " &
            "patient_status_rsn_chng_id uniqueidentifier null, " &
            "patient_status_reason_desc varchar(100) null, " &
            "ud_demo1_id uniqueidentifier null, " &
            "ud_demo1 varchar(100) null, " &
            "ud_demo2_id uniqueidentifier null, " &
            "ud_demo2 varchar(100) null, " &
            "ud_demo3_id uniqueidentifier null, " &
            "ud_demo3 varchar(100) null, " &
            "ud_demo4_id uniqueidentifier null, " &
            "ud_demo4 varchar(100) null, " &
            "ud_demo5_id uniqueidentifier null, " &
            "ud_demo5 varchar(100) null, " &
            "ud_demo6_id uniqueidentifier null, " &
            "ud_demo6 varchar(100) null, " &
            "ud_demo7_id uniqueidentifier null, " &
            "ud_demo7 varchar(100) null, " &
            "ud_demo8_id uniqueidentifier null, " &
            "ud_demo8 varchar(100) null, " &
            "ud_demo9_id uniqueidentifier null, " &
            "ud_demo9 varchar(100) null, " &
            "ud_demo10_id uniqueidentifier null, " &
            "ud_demo10 varchar(100) null, " &
            "ud_demo11_id uniqueidentifier null, " &
            "ud_demo11 varchar(100) null, " &
            "ud_demo12_id uniqueidentifier null, " &
            "ud_demo12 varchar(100) null, " &
            "ud_demo13_id uniqueidentifier null, " &
            "ud_demo13 varchar(100) null, " &
            "ud_demo14_id uniqueidentifier null, " &
            "ud_demo14 varchar(100) null, " &
            "baddebt_amt numeric(19,2) null, " &
            "self_less_baddebt_amt numeric(19,2) null, " &
            "location_name varchar(40) null, " &
            "location_subgrouping1_id uniqueidentifier null, " &
            "location_subgrouping2_id uniqueidentifier null, " &
            "location_subgrouping1_desc varchar(100) null, " &
            "location_subgrouping2_desc varchar(100) null, " &
            "enc_nbr int null, " &
            "expired_ind char(1) null, " &
            "nickname varchar(60) null, " &
            "event_chain_ind char(1) null, " &
            "person_nbr char(12) null, " &
            "hid_appt_date char(8) null, " &
            "casemgt_case_id uniqueidentifier, " &
            "case_num numeric(12,0) null, " &
            "case_desc varchar(255) null, " &
            "case_sts varchar(40) null, " &
            "case_emp_id uniqueidentifier, " &
            "case_emp_name varchar(40) null, " &
            "user_defined3 varchar(40) null, " &
            "user_defined4 varchar(40) null, " &
            "user_defined5 varchar(36) null, " &
            "user_defined6 varchar(36) null, " &
            "user_defined7 varchar(36) null, " &
            "user_defined8 varchar(36) null, " &
            "user_defined5_desc varchar(100) null, " &
            "user_defined6_desc varchar(100) null, " &
            "user_defined7_desc varchar(100) null, " &
            "user_defined8_desc varchar(100) null, " &
            "last_visit_date char(8) null, " &
            "last_visit_loc_name varchar(40) null, " &
            "day_phone char(10) null,day_phone_ext varchar(10) null, " &
            "alt_phone char(10) null," &
            "alt_phone_ext char(5) null, " &
            "sec_home_phone char(10) null, " &
            "email_address char(80) null, " &
            "cell_phone char(10) null, " &
            " home_phone_comment varchar(50) null, " &
            "day_phone_comment varchar(50) null, " &
            "alt_phone_comment varchar(50) null, " &
            "sec_home_phone_comment varchar(50) null, " &
            "email_address_comment varchar(50) null, " &
            "cell_phone_comment varchar(50) null,"
        ' The column list closes after notification_preferences, and the text from
        ' CreateTempTableOnCommitPreserveRows is appended after the closing parenthesis. A new
        ' column therefore goes before that parenthesis and needs a matching value at the same
        ' position in both insert select lists.
        sTempTransTable = sTempTransTable & "home_phone_seq integer null, " &
            "day_phone_seq integer null, " &
            "alt_phone_seq integer null, " &
            "sec_home_phone_seq integer null, " &
            "email_address_seq integer null, " &
            "cell_phone_seq integer null, " &
            "notification_preferences varchar(70) null ) " & gcODBC.CreateTempTableOnCommitPreserveRows

        ' Slot 2 has to come before every other data step. Slots 3 to 52 and 54 to 61 all name
        ' sTempTable, which exists only once this statement has run.
        gacTransTS(2).Sql = sTempTransTable

        'insert kept appts with no chgs into temp table
        sTempTransTable = "INSERT into " & sTempTable &
            " select ap.practice_id, '', ap.appt_id, am.resource_id, '', " &
            "ap.appt_date,ap.begintime, ap.endtime, ap.duration, " &
            "ap.first_name, " &
            "ap.middle_name, " &
            "ap.last_name, " &
            "null, null, null, null, null, null, null, " &
            "'', " &
            "ev.event, " &
            "ap.appt_chain_id, " &
            "ap.details, " &
            "ap.home_phone, " &
            "ap.work_phone, " &
            "ap.work_extension, " &
            "ap.rendering_provider_id, " &
            "ap.refer_provider_id, " &
            "'', " &
            "refer_provider_name, " &
            "ap.user_defined1, " &
            "ap.user_defined2, " &
            "ap.confirm_ind, " &
            "ap.cancel_ind, " &
            "ap.proc_as_precept_ind, " &
            "'', " &
            "ap.person_id, " &
            "ap.delete_ind, " &
            "ap.location_id, " &
            "null, " &
            "null, " &
            "0, " &
            "ap.enc_id, " &
            "0, " &
            "null, " &
            "null, " &
            "0, " &
            "null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null," &
            "0, " &
            "0, " &
            "'', " &
            "null, " &
            "null, " &
            "'', " &
            "'', " &
            "null, " &
            "null, " &
            "null, " &
            "'N', " &
            "null, " &
            "ap.appt_date, " &
            "casemgt_case_id, " &
            "null, " &
            "null, " &
            "null, " &
            "null, " &
            "null, " &
            "ap.user_defined3, " &
            "ap.user_defined4, " &
            "ap.user_defined5, " &
            "ap.user_defined6, " &
            "ap.user_defined7, " &
            "ap.user_defined8, " &
            "'', " &
            "'', " &
            "'', " &
            "'', " &
            "null, null, null, null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, null, null, null " &
            "FROM appointments ap, " &
            "appointment_members am, " &
            "resources res, " &
            "events ev "
        ' The first insert selects kept appointments that have no encounter (enc_id is null). A
        ' row must be kept ('Y') and not deleted in either appointments or appointment_members,
        ' and it must be linked to a person. Its status must be other than 'P' and its type other
        ' than 'D', with nulls allowed for both. The member row must also carry the same
        ' appt_date. The join to appointment_members yields one working row per member resource,
        ' so an appointment booked on two resources appears twice. The filter fields for slot 3
        ' quote the same ap, am and ev aliases, so these aliases cannot be renamed here on their
        ' own.
        sTempTransTable = sTempTransTable &
            "WHERE am.practice_id = ap.practice_id " &
            "and am.appt_id = ap.appt_id " &
            "and am.practice_id = res.practice_id " &
            "and am.resource_id = res.resource_id " &
            "and ap.practice_id = ev.practice_id " &
            "and ap.event_id = ev.event_id " &
            "and ap.appt_kept_ind = 'Y' " &
            "and (ap.appt_status IS NULL or ap.appt_status <> 'P') " &
            "and (ap.appt_type is null or ap.appt_type <> 'D') " &
            "and ap.delete_ind = 'N' " &
            "and am.delete_ind = 'N' " &
            "and ap.person_id is not null " &
            "and ap.enc_id is null " &
            "and ap.appt_date = am.appt_date "
        ' Storing this INSERT in slot 3 runs it before the encounter-based insert in slot 4 and
        ' before the index in slot 5. Both inserts therefore load the table before it is indexed.
        gacTransTS(3).Sql = sTempTransTable

        'insert kept appts whose encounter has no chgs into temp table
        sTempTransTable = "INSERT into " & sTempTable & " "
        ' This select list repeats slot 3 value for value, and position by position: The seven
        ' nulls after ap.last_name fill address_line_1 through county_desc. The four rows of eight
        ' nulls fill the four patient-status columns and the fourteen ud_demo id and description
        ' pairs (4 + 28 = 32). The twenty-two trailing nulls cover last_visit_date through
        ' notification_preferences. Placeholders are overwritten by later slots. hid_appt_date is
        ' seeded with ap.appt_date and event_chain_ind with 'N'.
        sTempTransTable = sTempTransTable & "SELECT ap.practice_id, " &
            "'', " &
            "ap.appt_id, " &
            "am.resource_id, " &
            "'', " &
            "ap.appt_date, " &
            "ap.begintime, " &
            "ap.endtime, " &
            "ap.duration, " &
            "ap.first_name, " &
            "ap.middle_name, " &
            "ap.last_name, " &
            "null, null, null, null, null, null, null, " &
            "'', " &
            "ev.event, " &
            "ap.appt_chain_id, " &
            "ap.details, " &
            "ap.home_phone, " &
            "ap.work_phone, " &
            "ap.work_extension, " &
            "ap.rendering_provider_id, " &
            "ap.refer_provider_id, " &
            "'', " &
            "refer_provider_name, " &
            "ap.user_defined1, " &
            "ap.user_defined2, " &
            "ap.confirm_ind, " &
            "ap.cancel_ind, " &
            "ap.proc_as_precept_ind, " &
            "'', " &
            "ap.person_id, " &
            "ap.delete_ind, " &
            "ap.location_id, " &
            "null, " &
            "null, " &
            "0, " &
            "ap.enc_id, " &
            "0, " &
            "null, " &
            "null, " &
            "0, " &
            "null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, " &
            "0, " &
            "0, " &
            "'', " &
            "null, " &
            "null, " &
            "'', " &
            "'', " &
            "null, " &
            "null, " &
            "null, " &
            "'N', " &
            "null, " &
            "ap.appt_date, " &
            "casemgt_case_id, " &
            "null, " &
            "null, " &
            "null, " &
            "null, " &
            "null, " &
            "ap.user_defined3, " &
            "ap.user_defined4, " &
            "ap.user_defined5, " &
            "ap.user_defined6, " &
            "ap.user_defined7, " &
            "ap.user_defined8, " &
            "'', " &
            "'', " &
            "'', " &
            "'', " &
            "null, null, null, null, null, null, null, null, null, null, null, " &
            "null, null, null, null, null, null, null, null, null, null, null " &
            "FROM appointments ap, " &
            "appointment_members am, " &
            "resources res, " &
            "events ev "
        ' The second insert takes the same kept, undeleted, person-linked appointments, but only
        ' those that have an encounter. It keeps an appointment only when no charges row with
        ' source_type 'V' points at that encounter in the same practice. Slot 3 requires enc_id to
        ' be null and this slot requires it to be non-null, so no appointment is picked by both
        ' inserts. For example, an encounter with one 'V' charge drops its appointment, while an
        ' encounter whose only charges have another source_type keeps it.
        sTempTransTable = sTempTransTable &
            "WHERE am.practice_id = ap.practice_id " &
            "and am.appt_id = ap.appt_id " &
            "and am.practice_id = res.practice_id " &
            "and am.resource_id = res.resource_id " &
            "and ap.practice_id = ev.practice_id " &
            "and ap.event_id = ev.event_id " &
            "and ap.appt_kept_ind = 'Y' " &
            "and (ap.appt_status IS NULL or ap.appt_status <> 'P') " &
            "and (ap.appt_type is null or ap.appt_type <> 'D') " &
            "and ap.delete_ind = 'N' " &
            "and am.delete_ind = 'N' " &
            "and ap.person_id is not null " &
            "and ap.enc_id is not null " &
            "and not exists " &
            "(select * from charges " &
            "where source_type = 'V' " &
            "and charges.source_id = ap.enc_id " &
            "and charges.practice_id = ap.practice_id) " &
            "and ap.appt_date = am.appt_date "

        gacTransTS(4).Sql = sTempTransTable

        ' The index on (practice_id, appt_id) is built only after both inserts have loaded the
        ' table, and it covers the keys the category step joins on. On Access the slot still
        ' exists but holds an empty string, so the numbering of every later slot stays the same.
        If gcODBC.DBMS <> DBMSList.Access Then
            sTempTransTable = gcODBC.CreateIndexConversion(False, False) & " XPK" & sTempTable & _
            " ON " & sTempTable & " (practice_id, appt_id)"
        Else
            sTempTransTable = vbNullString
        End If

        gacTransTS(5).Sql = sTempTransTable

        'Update categories
        sTempTransTable = "UPDATE " & sTempTable & " SET category = c.category "
        ' For each working row, the category step finds the resource template whose week spans the
        ' appointment date. It then finds the template member on that weekday whose time window
        ' contains the start time, and copies that member's category name. Start times are
        ' zero-padded four-character strings, so text comparison orders them like numbers. A
        ' begintime of '0930' falls in a member running from '0900' to '1000', while '1000' itself
        ' falls in the next member, because the upper bound is exclusive. Rows with no matching
        ' member keep the empty category written by the inserts.
        sTempTransTable = sTempTransTable & " FROM appointment_members am, resources res, " &
            "resource_templates rt, appt_templates tmp, template_members tm, categories c "

        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".practice_id = am.practice_id and " _
                                          & sTempTable & ".appt_id = am.appt_id " &
                                          "and am.practice_id = res.practice_id " &
                                          "and am.resource_id = res.resource_id " &
                                          "and res.practice_id = rt.practice_id " &
                                          "and res.resource_id = rt.resource_id " _
                                          & "and " & sTempTable & ".practice_id = rt.practice_id " _
                                          & "and " & sTempTable & ".appt_date >= rt.week_start_date " _
                                          & "and " & sTempTable & ".appt_date <= rt.week_end_date " &
                                          "and rt.practice_id = tmp.practice_id and rt.appt_template_id = tmp.appt_template_id " &
                                          "and tmp.practice_id = tm.practice_id and tmp.appt_template_id = tm.appt_template_id " &
                                          "and " & sTempTable & ".practice_id = tm.practice_id "
        ' The Access branch converts the YYYYMMDD text to a date and takes the weekday through
        ' gcODBC's helpers. The other branch passes the char(8) column straight to datepart. In
        ' both branches the weekday number is compared with tm.day, so both must use the same
        ' numbering for it.
        If gcODBC.DBMS = DBMSList.Access Then
            sTempTransTable = sTempTransTable & "and " & sTempTable & ".begintime >= tm.begintime " _
            & "and " & sTempTable & ".begintime < tm.endtime " _
            & "and " & gcODBC.GetDBDatePart("weekday", gcODBC.GetDBConvert(sTempTable & ".appt_date", "date", "YYYYMMDD"), "MM/DD/YYYY") & " = tm.day "
        Else
            sTempTransTable = sTempTransTable & "and " & sTempTable & ".begintime >= tm.begintime " _
            & "and " & sTempTable & ".begintime < tm.endtime " & "and datepart(weekday, " _
            & sTempTable & ".appt_date) = tm.day "
        End If
        sTempTransTable = sTempTransTable & "and tm.practice_id = c.practice_id and tm.category_id = c.category_id"

        ' OracleUpdateStatementConversion is applied to most of the UPDATEs in this method, with
        ' '~' as its second argument. Several statements use that same '~' marker between SET
        ' assignments where a comma would normally go. When adding an assignment to one of those
        ' statements, join it with '~' as well.
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(6).Sql = sTempTransTable

        'Update provider name attending
        sTempTransTable = "UPDATE " & sTempTable & " SET attend_phys_name = pm.description "

        ' The rendering provider's description is matched on provider_id alone, with no practice
        ' condition. Rows without a rendering provider keep the empty string that the inserts
        ' wrote into attend_phys_name.
        sTempTransTable = sTempTransTable &
            "FROM provider_mstr pm WHERE " & sTempTable & ".rendering_provider_id = pm.provider_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(7).Sql = sTempTransTable

        'Update refering provider name
        sTempTransTable = "UPDATE " & sTempTable & " SET refer_provider_name = pm.description "

        ' The referring provider follows the same pattern. When refer_provider_id finds a
        ' provider_mstr row, its description replaces the refer_provider_name value the inserts
        ' selected. When no row is found, that selected value stays as it was.
        sTempTransTable = sTempTransTable &
            "FROM provider_mstr pm WHERE " & sTempTable & ".refer_provider_id = pm.provider_id "
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(8).Sql = sTempTransTable

        'Update Practice name
        sTempTransTable = "UPDATE " & sTempTable & " SET practice_name = pm.practice_name "

        ' Fills practice_name, which is the first sort key and the first group and page-break
        ' column. A row whose practice_id has no practice entry keeps the empty string from the
        ' inserts, and that empty name sorts ahead of every named practice.
        sTempTransTable = sTempTransTable &
            "FROM practice pm WHERE " & sTempTable & ".practice_id = pm.practice_id "
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(9).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " SET med_rec_nbr = pt.med_rec_nbr "

        ' med_rec_nbr comes from the patient row for the same practice and person. Slot 13 derives
        ' the term digit from this value, so this slot has to run first. A person with no patient
        ' row keeps the empty string from the inserts.
        sTempTransTable = sTempTransTable &
            "FROM patient pt WHERE " & sTempTable & ".practice_id = pt.practice_id and " & sTempTable &
            ".person_id = pt.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(10).Sql = sTempTransTable

        'Update Resource name
        sTempTransTable = "UPDATE " & sTempTable & " "
        ' Resolves the resource description by practice and resource. Every row finds a match
        ' here, because both inserts already required a resources row. The description is the
        ' third sort key, after practice and location names.
        sTempTransTable = sTempTransTable &
            "SET resource_desc = r.description FROM resources r WHERE " & sTempTable & ".practice_id = r.practice_id " &
            "and " & sTempTable & ".resource_id = r.resource_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(11).Sql = sTempTransTable

        'Update Encounter Patient Enctr info
        sTempTransTable = "UPDATE " & sTempTable & " "
        ' Check-in time, check-out time, the minutes between them and the encounter number are
        ' copied only from billable encounters (billable_ind 'Y'). For other rows, check-in and
        ' check-out stay null, elapsedtime stays 0 and enc_nbr stays null. For example, a check-in
        ' at 09:10 and a check-out at 09:55 give an elapsedtime of 45 with the 'mi' unit. Rows
        ' from slot 3 have a null enc_id and never match.
        sTempTransTable = sTempTransTable & "SET checkin_datetime = pe.checkin_datetime~ " &
            "checkout_datetime = pe.checkout_datetime~ " &
            "elapsedtime = " & gcODBC.GetDBDateDiff("mi", "pe.checkin_datetime", "pe.checkout_datetime", "") & "~ " &
            "enc_nbr = pe.enc_nbr " & "FROM patient_encounter pe " &
            "WHERE " & sTempTable & ".practice_id = pe.practice_id " & "AND " & sTempTable &
            ".enc_id = pe.enc_id and pe.billable_ind = 'Y'"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(12).Sql = sTempTransTable

        'Update med rec number term digit
        sTempTransTable = "UPDATE " & sTempTable &
            " SET med_rec_term_digit = right(med_rec_nbr, 2) " & gcODBC.GetDBConcat & " med_rec_nbr"
        ' Places the rightmost two characters of med_rec_nbr in front of the full number, using
        ' the operator from GetDBConcat. For example, '000000012345' becomes '45000000012345',
        ' which exactly fills char(14). Because med_rec_nbr is char(12), right() reads its last
        ' two stored characters.
        gacTransTS(13).Sql = sTempTransTable

        'Update Charge Todays Balance
        sTempTransTable = "Update " & sTempTable & " set todays_bal = ( select " &
            "sum(isnull(ch.cob1_amt,0)) + sum(isnull(ch.cob2_amt,0)) + sum(isnull(ch.cob3_amt,0)) + sum(isnull(ch.pat_amt,0)) from "
        ' todays_bal adds up every source_type 'V' charge for the person in this practice, not
        ' only charges tied to this appointment or this day. Each charge contributes its three COB
        ' amounts and its patient amount, with nulls counted as 0. For example, charges of (cob1
        ' 50, pat 10) and (cob2 20, pat null) give 50 + 20 + 10 = 80. A person with no such
        ' charges gets NULL from the empty SUM.
        sTempTransTable = sTempTransTable & " charges ch where " & sTempTable & ".practice_id = ch.practice_id and "
        sTempTransTable = sTempTransTable & sTempTable & ".person_id = ch.person_id and "
        sTempTransTable = sTempTransTable & " ch.source_type = 'V') "
        ' Slots 14, 15 and 31 each use their own correlated subquery over charges, so none of them
        ' reads another's result and they can run in any order among themselves. Only slot 32
        ' combines two of them.
        gacTransTS(14).Sql = sTempTransTable

        'Update Charges Patient Blance
        sTempTransTable = "Update " & sTempTable & " set self_bal = ( select " &
            "sum(isnull(ch.pat_amt,0)) from "
        ' self_bal sums only pat_amt over the same set of the person's 'V' charges. With no such
        ' charges it stays NULL, which slot 32 and the report column both treat as 0.
        sTempTransTable = sTempTransTable & " charges ch where " & sTempTable & ".practice_id = ch.practice_id and "
        sTempTransTable = sTempTransTable & sTempTable & ".person_id = ch.person_id and "
        sTempTransTable = sTempTransTable & " ch.source_type = 'V') "

        gacTransTS(15).Sql = sTempTransTable

        'update task count
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".task_count = " _
            & "(select count(*) FROM task_mstr t, task_appointment_xref tax WHERE " & sTempTable & _
            ".practice_id = tax.practice_id AND " & sTempTable & ".person_id = tax.person_id AND " & sTempTable & _
            ".appt_id = tax.appointment_id AND tax.practice_id = t.practice_id AND tax.task_id = t.task_id AND " &
            "t.task_status in (1,3) AND (expiration_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " &
            gcODBC.GetDBIsBlankOrNull("expiration_date") & ") AND (" & gcODBC.GetDBIsBlankOrNull("delete_ind") & " or delete_ind = 'N')) "

        ' task_count counts tasks linked to this exact appointment through task_appointment_xref,
        ' matched on practice and person. A task counts when its status is 1 or 3, its
        ' expiration_date is later than today's YYYYMMDD or blank, and its delete_ind is blank or
        ' 'N'. The comparison is strict, so a task expiring today is excluded. COUNT(*) yields 0
        ' rather than NULL when nothing matches.
        gacTransTS(16).Sql = sTempTransTable

        '       update Patient Status
        sTempTransTable = "UPDATE " & sTempTable & " "
        ' Copies the status id and the change-reason id from patient_status. Slots 18 and 19 turn
        ' these ids into text, so this slot has to run before both of them.
        sTempTransTable = sTempTransTable &
            "SET patient_status_id = ps.patient_status_id~ " &
            "patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " &
            "FROM patient_status ps WHERE " &
            sTempTable & ".practice_id = ps.practice_id AND " & sTempTable & ".person_id = ps.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(17).Sql = sTempTransTable

        '       update Patient Status Description
        sTempTransTable = "UPDATE " & sTempTable & " "
        ' The status description is looked up in patient_status_mstr within the same practice. A
        ' null status id finds nothing and leaves patient_status_desc null.
        sTempTransTable = sTempTransTable &
            "SET patient_status_desc = psm.description " &
            "FROM patient_status_mstr psm " &
            "WHERE " & sTempTable & ".practice_id = psm.practice_id AND " & sTempTable & ".patient_status_id = psm.patient_status_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(18).Sql = sTempTransTable

        ' The reason text comes from mstr_lists of type 'pat_status_chng_reason'. It is matched on
        ' the item id only, with no practice or enterprise condition.
        sTempTransTable = "UPDATE " & sTempTable & " "
        sTempTransTable = sTempTransTable &
            "SET patient_status_reason_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & sTempTable & ".patient_status_rsn_chng_id = ml.mstr_list_item_id " &
            "AND mstr_list_type = 'pat_status_chng_reason'"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(19).Sql = sTempTransTable

        '       update patient user defined demo
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo1_id = pu.ud_demo1_id~ " & sTempTable & ".ud_demo2_id = pu.ud_demo2_id~ " & sTempTable & ".ud_demo3_id = pu.ud_demo3_id~ " & sTempTable & ".ud_demo4_id = pu.ud_demo4_id~ " & sTempTable & ".ud_demo5_id = pu.ud_demo5_id~ " & sTempTable & ".ud_demo6_id = pu.ud_demo6_id~ " & sTempTable & ".ud_demo7_id = pu.ud_demo7_id~ " & sTempTable & ".ud_demo8_id = pu.ud_demo8_id~ " & sTempTable & ".ud_demo9_id = pu.ud_demo9_id~ " & sTempTable & ".ud_demo10_id = pu.ud_demo10_id~ " & sTempTable & ".ud_demo11_id = pu.ud_demo11_id~ " & sTempTable & ".ud_demo12_id = pu.ud_demo12_id~ " & sTempTable & ".ud_demo13_id = pu.ud_demo13_id~ " & sTempTable & ".ud_demo14_id = pu.ud_demo14_id "

        ' Loads all fourteen ud_demo ids from person_ud in one statement. Slots 21 to 30 and 47 to
        ' 50 each turn one of these ids into a description, so this slot has to precede all of
        ' them.
        sTempTransTable = sTempTransTable & "FROM person_ud pu " &
                          "WHERE " & sTempTable & ".person_id = pu.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(20).Sql = sTempTransTable

        '       update user demo 1 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo1 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        ' Each ud_demo description is looked up in mstr_lists by id and by a list type equal to
        ' the column name. The lookup is limited to the enterprise that owns the row's practice,
        ' reached through the practice table. Demos 1 to 10 use slots 21 to 30, and each report
        ' column lists its pair of slots, for example '20,21'.
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo1_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo1' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(21).Sql = sTempTransTable

        '       update user demo 2 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo2 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo2_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo2' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(22).Sql = sTempTransTable

        '       update user demo 3 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo3 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo3_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo3' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(23).Sql = sTempTransTable

        '       update user demo 4 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo4 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo4_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo4' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(24).Sql = sTempTransTable

        '       update user demo 5 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo5 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo5_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo5' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(25).Sql = sTempTransTable

        '       update user demo 6 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo6 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo6_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo6' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(26).Sql = sTempTransTable

        '       update user demo 7 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo7 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo7_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo7' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(27).Sql = sTempTransTable

        '       update user demo 8 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo8 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo8_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo8' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(28).Sql = sTempTransTable

        '       update user demo 9 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo9 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo9_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo9' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(29).Sql = sTempTransTable

        '       update user demo 10 desc
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo10 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo10_id = ml.mstr_list_item_id " &
                          "and mstr_list_type = 'ud_demo10' and " & sTempTable &
                          ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(30).Sql = sTempTransTable

        'get bad debt
        sTempTransTable = "UPDATE " & sTempTable & " " &
                          "SET baddebt_amt = ( SELECT SUM(isnull(ch.pat_amt,0)) " &
                          "FROM charges ch WHERE " & sTempTable & ".practice_id = ch.practice_id AND " &
                          sTempTable & ".person_id = ch.person_id AND ch.source_type = 'V'" &
                          " AND " & "ch.status = 'A') "

        ' baddebt_amt sums pat_amt over the person's source_type 'V' charges whose status is 'A'.
        ' A person with no such charge keeps NULL.
        gacTransTS(31).Sql = sTempTransTable


        'Update charges less bad debt....self-balance - baddebt_amt
        sTempTransTable = "UPDATE " & sTempTable & " SET self_less_baddebt_amt = ISNULL(self_bal,0) - ISNULL(baddebt_amt,0) "
        ' Computes self_less_baddebt_amt as self_bal minus baddebt_amt, treating either null as 0.
        ' For example, 120.00 - 30.00 = 90.00, and a person with no charges gets 0. This step
        ' reads the results of slots 15 and 31, so it has to stay after both.
        gacTransTS(32).Sql = sTempTransTable

        'Update Locations info
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".location_name = l.location_name~ " &
                          sTempTable & ".location_subgrouping1_id = l.location_subgrouping1_id~ " & sTempTable &
                          ".location_subgrouping2_id = l.location_subgrouping2_id "
        ' Copies the location name and both subgrouping ids by location_id alone. Slots 34 and 35
        ' resolve the two ids to text. location_name is the second sort key and a page-break
        ' group.
        sTempTransTable = sTempTransTable & "FROM location_mstr l "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".location_id = l.location_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(33).Sql = sTempTransTable

        'Update Locations GrpName1
        sTempTransTable = "UPDATE " & sTempTable & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml "
        ' Both subgrouping descriptions come from mstr_lists of type 'location_subgrouping'. A
        ' null subgrouping id matches nothing and leaves the empty string written by the inserts.
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".location_subgrouping1_id = ml.mstr_list_item_id" _
                                          & " and ml.mstr_list_type = 'location_subgrouping' "

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(34).Sql = sTempTransTable

        'Update Locations GrpName2
        sTempTransTable = "UPDATE " & sTempTable & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".location_subgrouping2_id = ml.mstr_list_item_id" _
                                          & " and ml.mstr_list_type = 'location_subgrouping'"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(35).Sql = sTempTransTable


        'Update the patient address and demographics from the person record
        sTempTransTable = "UPDATE " & sTempTable & " SET address_line_1 = p.address_line_1~ " _
                          & "address_line_2 = p.address_line_2~ " _
                          & "city = p.city~ " _
                          & "state = p.state~ " _
                          & "zip = p.zip~ " _
                          & "expired_ind = p.expired_ind~ " _
                          & "middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("p.nickname") & ") THEN isnull(p.middle_name,'') " _
                            & gcODBC.GetDBConcat _
                            & " ' (' " _
                            & gcODBC.GetDBConcat _
                            & " isnull(p.nickname,'') " _
                            & gcODBC.GetDBConcat _
                            & " ')' " _
                          & "else isnull(p.middle_name,'') " _
                          & "end~ " _
                          & "county_id = p.county_id~ " _
                          & "person_nbr = p.person_nbr "

        ' Refreshes the patient's address, expired flag, county id and person number from the
        ' person row. It also rebuilds middle_name, replacing the value taken from the
        ' appointment. When the nickname is not blank, the result is the middle name followed by
        ' the nickname in parentheses. For example, middle name 'A' with nickname 'Al' gives 'A
        ' (Al)', and no middle name gives ' (Al)'. With a blank nickname the middle name alone is
        ' kept, or '' when it is null.
        sTempTransTable = sTempTransTable & "FROM person p "

        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".person_id = p.person_id "

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(36).Sql = sTempTransTable

        ' County text needs the county_id written by slot 36, so this slot has to come after it.
        ' The lookup uses list type 'county'.
        sTempTransTable = "UPDATE " & sTempTable & " SET county_desc = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".county_id = ml.mstr_list_item_id" & " and ml.mstr_list_type = " _
                                          & "'county' "

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")

        gacTransTS(37).Sql = sTempTransTable
        'Update event chain ind for recurring events

        sTempTransTable = "UPDATE " & sTempTable & " SET event_chain_ind = 'Y' "
        ' Rows linked to an appointment chain switch event_chain_ind from the 'N' the inserts
        ' wrote to 'Y'. Unchained rows keep 'N'.
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".event_chain is not null "

        gacTransTS(38).Sql = sTempTransTable

        'Update case info
        If CBool(gcODBC.GetPracticePref(1930, False)) Then
            ' The case steps exist only when practice preference 1930 is on. Otherwise slots 39
            ' and 40 hold empty strings, but the slots stay in place, so the numbering of every
            ' later slot is unchanged. When the preference is on, case number, description, status
            ' and employer id come from patient_case, matched on practice and on the
            ' casemgt_case_id the inserts copied.
            sTempTransTable = "UPDATE " & sTempTable & " SET case_num = pc.case_num~ " &
                                                        "case_desc = pc.case_desc~ " &
                                                        "case_sts = pc.case_status~ " &
                                                        "case_emp_id = pc.employer_id " &
                                                        "FROM patient_case pc " &
                                                        "WHERE " & sTempTable & ".practice_id = pc.practice_id and " &
                                                        sTempTable & ".casemgt_case_id = pc.casemgt_case_id  "
            sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        Else
            sTempTransTable = vbNullString
        End If
        gacTransTS(39).Sql = sTempTransTable

        'Update the case employer
        If CBool(gcODBC.GetPracticePref(1930, False)) Then
            ' The employer name is resolved from the case_emp_id that slot 39 sets. This step
            ' therefore depends on slot 39 and is switched by the same preference.
            sTempTransTable = "UPDATE " & sTempTable & " SET case_emp_name = emp.name " &
                                                        "FROM employer_mstr emp " &
                                                        "WHERE " & sTempTable & ".case_emp_id = emp.employer_id "
            sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        Else
            sTempTransTable = vbNullString
        End If
        gacTransTS(40).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " "
        ' user_defined5 to user_defined8 hold list item ids. Slots 41 to 44 turn each id into text
        ' from mstr_lists, using types 'as_user_defined_5' through 'as_user_defined_8'. The report
        ' columns show these _desc values, not the raw ids.
        sTempTransTable = sTempTransTable &
            "SET user_defined5_desc = ml.mstr_list_item_desc FROM mstr_lists ml " &
            "WHERE " & sTempTable & ".user_defined5 = ml.mstr_list_item_id and ml.mstr_list_type = " _
            & "'as_user_defined_5'"
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(41).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " "
        sTempTransTable = sTempTransTable &
            "SET user_defined6_desc = ml.mstr_list_item_desc FROM mstr_lists ml " &
            "WHERE " & sTempTable & ".user_defined6 = ml.mstr_list_item_id and ml.mstr_list_type = " _
            & "'as_user_defined_6'"
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(42).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " "
        sTempTransTable = sTempTransTable &
            "SET user_defined7_desc = ml.mstr_list_item_desc FROM mstr_lists ml " &
            "WHERE " & sTempTable & ".user_defined7 = ml.mstr_list_item_id and ml.mstr_list_type = " _
            & "'as_user_defined_7'"
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(43).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " "
        sTempTransTable = sTempTransTable &
            "SET user_defined8_desc = ml.mstr_list_item_desc FROM mstr_lists ml " &
            "WHERE " & sTempTable & ".user_defined8 = ml.mstr_list_item_id and ml.mstr_list_type = " _
            & "'as_user_defined_8'"
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(44).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " "
        sTempTransTable = sTempTransTable & "SET last_visit_date = ("
        ' last_visit_date is the date of the person's latest encounter in this practice that falls
        ' strictly before the appointment date. Style 112 renders enc_timestamp as YYYYMMDD, so
        ' the text compares correctly with appt_date. TOP 1 with ORDER BY enc_timestamp DESC keeps
        ' the newest of those encounters. An encounter on the appointment day itself is ignored,
        ' and with no earlier encounter the value stays NULL.
        sTempTransTable = sTempTransTable & "SELECT TOP 1 convert(char(8), pe.enc_timestamp, 112) "
        sTempTransTable = sTempTransTable & "FROM patient_encounter pe "
        sTempTransTable = sTempTransTable & "WHERE pe.practice_id = " & sTempTable & ".practice_id " _
        & "AND pe.person_id = " & sTempTable & ".person_id "
        sTempTransTable = sTempTransTable & " AND convert(char(8), pe.enc_timestamp, 112) < " & sTempTable & ".appt_date "
        sTempTransTable = sTempTransTable & "ORDER BY enc_timestamp DESC)"
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(45).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " "
        ' Picks an encounter the same way to get the location name, but the inner join to
        ' location_mstr skips encounters without a matching location. When the newest earlier
        ' encounter has no such location, the name can come from an older encounter than the one
        ' that set the date in slot 45.
        sTempTransTable = sTempTransTable & "SET last_visit_loc_name = ("
        sTempTransTable = sTempTransTable & "SELECT TOP 1 lm.location_name "
        sTempTransTable = sTempTransTable & "FROM patient_encounter pe "
        sTempTransTable = sTempTransTable & "INNER JOIN location_mstr lm on pe.location_id = lm.location_id "
        sTempTransTable = sTempTransTable & "WHERE pe.practice_id = " & sTempTable & ".practice_id " _
        & "AND pe.person_id = " & sTempTable & ".person_id "
        sTempTransTable = sTempTransTable & " AND convert(char(8), pe.enc_timestamp, 112) < " & sTempTable & ".appt_date "
        sTempTransTable = sTempTransTable & "ORDER BY enc_timestamp DESC)"
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(46).Sql = sTempTransTable

        ' Descriptions for ud_demo11 to ud_demo14 use the same enterprise-scoped lookup as demos 1
        ' to 10. They sit in slots 47 to 50, after the last-visit steps, and the matching columns
        ' refer to '20,47' through '20,50'.
        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo11 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo11_id = ml.mstr_list_item_id " _
          & "and mstr_list_type = 'ud_demo11' and " & sTempTable _
          & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(47).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo12 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo12_id = ml.mstr_list_item_id " _
                                          & "and mstr_list_type = 'ud_demo12' and " & sTempTable _
                                          & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(48).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo13 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo13_id = ml.mstr_list_item_id " _
                                          & "and mstr_list_type = 'ud_demo13' and " & sTempTable _
                                          & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(49).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sTempTable & " SET " & sTempTable & ".ud_demo14 = ml.mstr_list_item_desc "
        sTempTransTable = sTempTransTable & "FROM mstr_lists ml, practice p "
        sTempTransTable = sTempTransTable & "WHERE " & sTempTable & ".ud_demo14_id = ml.mstr_list_item_id " _
                                          & "and mstr_list_type = 'ud_demo14' and " & sTempTable _
                                          & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(50).Sql = sTempTransTable

        ' Copies the day, alternate, second-home, email and cell contacts from person, along with
        ' their extensions and comment texts. home_phone is not refreshed here, so it keeps the
        ' value the inserts took from the appointment.
        sTempTransTable = "UPDATE " & sTempTable & " SET day_phone = per.day_phone~ day_phone_ext=per.day_phone_ext~ " &
        "alt_phone=per.alt_phone~ alt_phone_ext=per.alt_phone_ext~ sec_home_phone=per.sec_home_phone~ " &
                          "email_address=per.email_address~ cell_phone=per.cell_phone~ home_phone_comment=per.home_phone_comment~ " &
                          "day_phone_comment=per.day_phone_comment~ alt_phone_comment=per.alt_phone_comment~ " &
                          "sec_home_phone_comment=per.sec_home_phone_comment~ email_address_comment=per.email_address_comment~ " &
                          "cell_phone_comment=per.cell_phone_comment FROM person per WHERE " &
                          sTempTable & ".person_id = per.person_id "


        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(51).Sql = sTempTransTable

        ' Each *_seq column gives the 1-based position of that contact's letter in contact_seq: H
        ' for home, D for day, A for alternate, S for second home, E for email and C for cell.
        ' Positions 1 to 6 are checked in turn. A position counts only when the matching person
        ' field is non-blank after trimming. For example, contact_seq 'CHD' with a cell and a home
        ' number but no day phone gives cell 1, home 2 and day NULL. A letter past the sixth
        ' position yields NULL.
        sTempTransTable = "UPDATE " & sTempTable &
                       " SET home_phone_seq=CASE WHEN (SUBSTRING(contact_seq,1,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 1 " &
                       "WHEN (SUBSTRING(contact_seq,2,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 2 " &
                       "WHEN (SUBSTRING(contact_seq,3,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 3 " &
                       "WHEN (SUBSTRING(contact_seq,4,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 4 " &
                       "WHEN (SUBSTRING(contact_seq,5,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 5 " &
                       "WHEN (SUBSTRING(contact_seq,6,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 6 " &
                       "ELSE NULL " &
                       "END~ " & "day_phone_seq= " & _
                 "CASE WHEN (SUBSTRING(contact_seq,1,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 1 " &
                  "WHEN (SUBSTRING(contact_seq,2,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 2 " &
                  "WHEN (SUBSTRING(contact_seq,3,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 3 " &
                  "WHEN (SUBSTRING(contact_seq,4,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 4 " &
                  "WHEN (SUBSTRING(contact_seq,5,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 5 " &
                  "WHEN (SUBSTRING(contact_seq,6,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 6 " &
                  "ELSE NULL " &
                  "END~ " &
                 "alt_phone_seq=CASE WHEN (SUBSTRING(contact_seq,1,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 1 " &
                "WHEN (SUBSTRING(contact_seq,2,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 2 " &
                "WHEN (SUBSTRING(contact_seq,3,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 3 " &
                "WHEN (SUBSTRING(contact_seq,4,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 4 " &
                "WHEN (SUBSTRING(contact_seq,5,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 5 " &
                "WHEN (SUBSTRING(contact_seq,6,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 6 " &
                "ELSE NULL " &
                "END~ " &
                 "sec_home_phone_seq=CASE WHEN (SUBSTRING(contact_seq,1,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 1 " &
                 "WHEN (SUBSTRING(contact_seq,2,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 2 " &
                 "WHEN (SUBSTRING(contact_seq,3,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 3 " &
                 "WHEN (SUBSTRING(contact_seq,4,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 4 " &
                 "WHEN (SUBSTRING(contact_seq,5,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 5 " &
                 "WHEN (SUBSTRING(contact_seq,6,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 6 " &
                 "ELSE NULL " &
                 "END~ " &
                 "email_address_seq=CASE WHEN (SUBSTRING(contact_seq,1,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 1 " &
                 "WHEN (SUBSTRING(contact_seq,2,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 2 " &
                 "WHEN (SUBSTRING(contact_seq,3,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 3 " &
                 "WHEN (SUBSTRING(contact_seq,4,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 4 " &
                 "WHEN (SUBSTRING(contact_seq,5,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 5 " &
                 "WHEN (SUBSTRING(contact_seq,6,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 6  " &
                 "ELSE NULL" & "" & " " &
                 "END~ " &
                  "cell_phone_seq=CASE WHEN (SUBSTRING(contact_seq,1,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 1 " &
                  "WHEN (SUBSTRING(contact_seq,2,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 2 " &
                  "WHEN (SUBSTRING(contact_seq,3,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 3 " &
                  "WHEN (SUBSTRING(contact_seq,4,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 4 " &
                  "WHEN (SUBSTRING(contact_seq,5,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 5 " &
                  "WHEN (SUBSTRING(contact_seq,6,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 6  " &
                  "ELSE NULL" & "" & " " &
                  "END " &
                  "FROM person per WHERE " & sTempTable & _
                  ".person_id = per.person_id "
        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        ' Slot 52 reads contact_seq and the contact fields directly from person, not from the
        ' copies that slot 51 wrote. The two slots therefore do not depend on each other's order.
        gacTransTS(52).Sql = sTempTransTable

        ' The notification scratch table holds the six opt-in flags and six label columns for each
        ' person. The block of slots 53 to 61 ends by writing a single text column back into
        ' sTempTable.
        sTempTransTable = gcODBC.CreateTempTableConversion(sNotificationTable, vbNullString) &
            "(person_id uniqueidentifier null," &
            "email_ind char(1) NULL," & "phone_ind char(1) NULL," & "portal_ind char(1) NULL," &
            "sms_ind char(1) NULL," & "voice_ind char(1) NULL," & "optout_ind char(1) NULL," &
            "Notification_preferences1 varchar(30)," & "Notification_preferences2 varchar(30)," &
            "Notification_preferences3 varchar(30)," & "Notification_preferences4 varchar(30)," &
            "Notification_preferences5 varchar(30)," & "Notification_preferences6 varchar(30))" _
            & gcODBC.CreateTempTableOnCommitPreserveRows

        ' Slot 53 creates the notification table on each run. The insert in slot 54 and every
        ' label update need this table, so it has to stay first in the block.
        gacTransTS(53).Sql = sTempTransTable

        sTempTransTable = "Insert into " & sNotificationTable _
            & " (person_id, email_ind, phone_ind, portal_ind, sms_ind, voice_ind, optout_ind) "


        ' Joining person to sTempTable copies the flags once for every working row. A person with
        ' three appointment rows therefore gets three identical notification rows.
        sTempTransTable = sTempTransTable & "SELECT p.person_id,p.email_ind, p.phone_ind, p.portal_ind, " _
            & "p.sms_ind, p.voice_ind, p.optout_ind "

        sTempTransTable = sTempTransTable & "From person p," & sTempTable & " temp "
        sTempTransTable = sTempTransTable & " where p.person_id = temp.person_id"


        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(54).Sql = sTempTransTable

        ' Slots 55 to 60 each write one fixed label into their own column when the matching flag
        ' is 'Y'. The labels are email 'Email', phone 'Phone Call', portal 'Portal', sms 'Text',
        ' voice 'Voice Reminder' and optout 'Opt Out'. A column whose flag is not 'Y' stays NULL.
        sTempTransTable = "UPDATE " & sNotificationTable & _
            " SET Notification_preferences1='Email' "
        sTempTransTable = sTempTransTable & "From " & sTempTable & " temp "

        sTempTransTable = sTempTransTable & "WHERE " _
           & sNotificationTable & ".email_ind='Y' and " & sNotificationTable & ".person_id= temp.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(55).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sNotificationTable & _
            " SET Notification_preferences2='Phone Call' "
        sTempTransTable = sTempTransTable & "From " & sTempTable & " temp "

        sTempTransTable = sTempTransTable & "WHERE " _
           & sNotificationTable & ".phone_ind='Y' and " & sNotificationTable & ".person_id= temp.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(56).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sNotificationTable & _
            " SET Notification_preferences3='Portal' "
        sTempTransTable = sTempTransTable & "From " & sTempTable & " temp "

        sTempTransTable = sTempTransTable & "WHERE " _
           & sNotificationTable & ".portal_ind='Y' and " & sNotificationTable & ".person_id= temp.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(57).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sNotificationTable & _
            " SET Notification_preferences4='Text' "
        sTempTransTable = sTempTransTable & "From " & sTempTable & " temp "

        sTempTransTable = sTempTransTable & "WHERE " _
           & sNotificationTable & ".sms_ind='Y' and " & sNotificationTable & ".person_id= temp.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(58).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sNotificationTable & _
            " SET Notification_preferences5='Voice Reminder' "
        sTempTransTable = sTempTransTable & "From " & sTempTable & " temp "

        sTempTransTable = sTempTransTable & "WHERE " _
           & sNotificationTable & ".voice_ind='Y' and " & sNotificationTable & ".person_id= temp.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(59).Sql = sTempTransTable

        sTempTransTable = "UPDATE " & sNotificationTable & _
            " SET Notification_preferences6='Opt Out' "
        sTempTransTable = sTempTransTable & "From " & sTempTable & " temp "

        sTempTransTable = sTempTransTable & "WHERE " _
           & sNotificationTable & ".optout_ind='Y' and " & sNotificationTable & ".person_id= temp.person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, "~")
        gacTransTS(60).Sql = sTempTransTable

        ' Builds a comma list from the six labels. Each non-empty label becomes ',' followed by
        ' the label, NULLIF and COALESCE turn missing labels into '', and STUFF removes the
        ' leading comma. For example, email and sms give ',Email' + ',Text' = ',Email,Text', which
        ' is stored as 'Email,Text'. With no flags set the joined text is empty, and STUFF then
        ' returns NULL. The order of the six terms fixes the order of the labels in the output.
        sTempTransTable = "UPDATE " & sTempTable & " SET notification_preferences = " & _
            "STUFF(" & _
            "COALESCE(','" & " + NULLIF( " & sNotificationTable & ".Notification_preferences1,'')" & "," & "'')+" & _
            "COALESCE(','" & " + NULLIF( " & sNotificationTable & ".Notification_preferences2,'')" & "," & "'')+" & _
            "COALESCE(','" & " + NULLIF( " & sNotificationTable & ".Notification_preferences3,'')" & "," & "'')+" & _
            "COALESCE(','" & " + NULLIF( " & sNotificationTable & ".Notification_preferences4,'')" & "," & "'')+" & _
            "COALESCE(','" & " + NULLIF( " & sNotificationTable & ".Notification_preferences5,'')" & "," & "'')+" & _
            "COALESCE(','" & " + NULLIF( " & sNotificationTable & ".Notification_preferences6,'')" & "," & "''),1,1,'')" _
            & " "
        sTempTransTable = sTempTransTable & " From " & sNotificationTable & ""
        ' The join back uses person_id alone. Every notification row for a person carries the same
        ' labels, so duplicate copies all produce the same text.
        sTempTransTable = sTempTransTable & " where " & sTempTable & ". person_id= " & sNotificationTable & ".person_id"

        sTempTransTable = gcODBC.OracleUpdateStatementConversion(sTempTransTable, ",")
        gacTransTS(61).Sql = sTempTransTable


        ' gacFilterFields is sized for the largest case of fourteen entries: four date and time
        ' filters, two case filters and eight selection-table filters. When preference 1930 is
        ' off, only twelve are filled, and the ReDim Preserve at the end trims the array to
        ' lMainCount.
        gacFilterFields = Nothing
        ReDim gacFilterFields(14)
        For lCounter = 1 To UBound(gacFilterFields)
            gacFilterFields(lCounter) = New FilterFields.MITAREXRptFilterFields
        Next

        lMainCount = 1
        ' Filter fields come in pairs, one with SQLStatement 3 and one with 4, which are the slot
        ' numbers of the two INSERTs. Each criterion is therefore set up for both the no-encounter
        ' insert and the encounter insert. The date default is the quoted first-of-month and today
        ' values joined by "and", the form that follows a BETWEEN on ap.appt_date.
        With gacFilterFields(1)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLast3Mths & "' and '" & sCurrDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 3
            .DateType = DateDisplay.Between
        End With
        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .SQLInfo = " ap.appt_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLast3Mths & "' and '" & sCurrDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = 4
            .DateType = DateDisplay.Between
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            ' The time filter carries its own "and ap.begintime between" text and a default range
            ' of 0000 to 0000. Both copies set IncludeFilter to False.
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 3
            .IncludeFilter = False
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .SQLInfo = " and ap.begintime between "
            .DataType = 40
            .FormatString = vbNullString
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = 4
            .IncludeFilter = False
        End With

        ' The case filters exist only with preference 1930, the same switch that gates slots 39
        ' and 40. Adding them moves every later filter entry up by two, which is why the indexes
        ' come from lMainCount rather than fixed numbers.
        If CBool(gcODBC.GetPracticePref(1930, False)) Then
            lMainCount = lMainCount + 1
            With gacFilterFields(lMainCount)
                .SQLInfo = " and (casemgt_case_id"  'See ap.casemgt_case_id in the main sql
                .DataType = 16
                .FormatString = vbNullString
                .DefaultData = vbNullString
                .CaptionInfo = "Case"
                .SQLStatement = 3
            End With

            lMainCount = lMainCount + 1
            With gacFilterFields(lMainCount)
                .SQLInfo = " and (casemgt_case_id"  'See ap.casemgt_case_id in the main sql
                .DataType = 16
                .FormatString = vbNullString
                .DefaultData = vbNullString
                .CaptionInfo = "Case"
                .SQLStatement = 4
            End With
        End If

        ' Each selection filter's TempTableSQL joins an alias from the insert queries (ap, ev or
        ' am) to the working table registered in gacTempTbls under the same name variable. The
        ' filters cover location, event, resource and practice in that order, once for slot 3 and
        ' once for slot 4.
        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Loc
            .SQLStatement = 3
            .TempTableSQL = "AND ap.location_id = " & sLocationTable & ".location_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Event
            .SQLStatement = 3
            .TempTableSQL = "AND ev.event_id = " & sEventTable & ".event_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Resource
            .SQLStatement = 3
            .TempTableSQL = "AND am.resource_id = " & sResourceTable & ".resource_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Prac
            .SQLStatement = 3
            .TempTableSQL = "AND ap.practice_id = " & sPracticeTable & ".practice_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Loc
            .SQLStatement = 4
            .TempTableSQL = "AND ap.location_id = " & sLocationTable & ".location_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Event
            .SQLStatement = 4
            .TempTableSQL = "AND ev.event_id = " & sEventTable & ".event_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Resource
            .SQLStatement = 4
            .TempTableSQL = "AND am.resource_id = " & sResourceTable & ".resource_id"
            .IncludeFilter = True
        End With

        lMainCount = lMainCount + 1
        With gacFilterFields(lMainCount)
            .DataType = 21
            .TabType = TabValue.Prac
            .SQLStatement = 4
            .TempTableSQL = "AND ap.practice_id = " & sPracticeTable & ".practice_id"
            .IncludeFilter = True
        End With

        ' Trims gacFilterFields to the entries actually filled: 12 without the case filters and 14
        ' with them. Preserve keeps the objects already configured.
        ReDim Preserve gacFilterFields(lMainCount)

        '       no group by is in this trans
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            ' The final query reads only the working table, aliased tmp, and has no WHERE text of
            ' its own. All row selection has already happened in the two inserts and their filter
            ' fields.
            .Trans = "select"
            .Table = sTempTable & " tmp "
            .Columns = "practice_name, " &
                "location_name, " &
                "location_subgrouping1_desc, " &
                "location_subgrouping2_desc, " &
                "resource_desc, " &
                "appt_date, " &
                "begintime, " &
                "endtime, " &
                "duration, " &
                "first_name, " &
                "middle_name, " &
                "last_name, " &
                "person_nbr, " &
                "address_line_1, " &
                "address_line_2, " &
                "city, " &
                "state, " &
                "zip, " &
                "county_desc, " &
                 "expired_ind, " &
                "category, " &
                "event, " &
                "event_chain_ind, " &
                "details, " &
                "home_phone, " &
                "work_phone, " &
                "work_extension, " &
                "case_num, " &
                "case_desc, " &
                "case_sts, " &
                "case_emp_name, " &
                "attend_phys_name, " &
                "refer_provider_name, " &
                "user_defined1, " &
                "user_defined2, " &
                "confirm_ind, " &
                "cancel_ind, " &
                "med_rec_nbr, " &
                "med_rec_nbr, " &
                "checkin_datetime, " &
                "checkout_datetime, " &
                "elapsedtime, " &
                "todays_bal, " &
                "self_bal, " &
                "baddebt_amt, " &
                "self_less_baddebt_amt, " &
                "task_count, " &
                "patient_status_desc, " &
                "patient_status_reason_desc, " &
                "ud_demo1, " &
                "ud_demo2, " &
                "ud_demo3, " &
                "ud_demo4, " &
                "ud_demo5, " &
                "ud_demo6, " &
                "ud_demo7, " &
                "ud_demo8, " &
                "ud_demo9, " &
                "ud_demo10, " &
                "ud_demo11, " &
                "ud_demo12, " &
                "ud_demo13, " &
                "ud_demo14, " &
                "tmp.delete_ind, " &
                "appt_id, " &
                "tmp.practice_id, " &
                "person_id, " &
                "med_rec_term_digit, " &
                "enc_nbr, " &
                "hid_appt_date, " &
                "user_defined3, " &
                "user_defined4, " &
                "user_defined5_desc, " &
                "user_defined6_desc, " &
                "user_defined7_desc, " &
                "user_defined8_desc, " &
                "last_visit_date, " &
                "last_visit_loc_name, " &
                "location_id, " &
                "day_phone, " &
                "day_phone_ext, " &
                "alt_phone, " &
                "alt_phone_ext, " &
                "sec_home_phone, " &
                "email_address, " &
                "cell_phone, " &
                "home_phone_comment, " &
                "day_phone_comment, " &
                "alt_phone_comment, " &
                "sec_home_phone_comment, " &
                "email_address_comment, " &
                "cell_phone_comment, " &
                "home_phone_seq, " &
                "day_phone_seq, " &
                "alt_phone_seq, " &
                "sec_home_phone_seq, " &
                "email_address_seq, " &
                "cell_phone_seq "
            .Where = vbNullString
            ' Rows sort by practice, location and resource, then by date and start time. Because
            ' appt_date is YYYYMMDD text and begintime is zero-padded HHMM text, plain text order
            ' is also chronological.
            .OrderBy = "order by practice_name, location_name, resource_desc, appt_date, begintime"
        End With

        gacColumns = Nothing
        ' The column array has to be sized exactly: 91 entries normally, or 92 when preference
        ' 2161 adds the notification column. The last entry written is the hidden location id, at
        ' index 91 or 92, so a mismatch either overruns the array or leaves an empty trailing
        ' entry.
        If CBool(gcODBC.GetPracticePref(2161, False)) Then
            ReDim gacColumns(92)
        Else
            ReDim gacColumns(91)
        End If
        ' Every entry starts with FilterType.None. Any column that sets no FilterType of its own
        ' keeps None.
        For lCounter = 1 To UBound(gacColumns)
            gacColumns(lCounter) = New Columns.MITAREXReportColumns
            gacColumns(lCounter).FilterType = FilterType.None
        Next

        lCol = 1
        ' Practice name is the first sort and group column and breaks pages. The SortOrder values
        ' 1 to 5 on the first columns follow the same practice, location, resource, date and
        ' start-time order as gcTrans.OrderBy.
        With gacColumns(lCol)
            .ColumnName = "Prac Name"    '"Practice Name" Modified the Name for Prod-301
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = DispColType.cString
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = FilterType.Alpha
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Loc Name"    '"Location Name" Modified the Name for Prod-301
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = DispColType.cLocation
            .PageBreak = True
            ' SQLStatement lists the gacTransTS slots that fill this column, here slot 33 for
            ' location_name. The two subgrouping columns list '33,34' and '33,35', because their
            ' ids come from slot 33 and their text from slot 34 or 35.
            .SQLStatement = "33"
            .ColumnAlias = 73
            .FilterType = FilterType.Alpha
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = mmGetLocationSubGrp1Name() ' recode ID Case 3900
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "33,34"
            .ColumnAlias = 75
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = mmGetLocationSubGrp2Name() ' recode ID Case 3900
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "33,35"
            .ColumnAlias = 76
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Res Name"     '"Resource Name" Modified the Name for Prod-301
            .ColumnWidth = 80
            .FilterColumn = "resource_desc"
            .SortOrder = 3
            .SQLStatement = "11"
            .ColumnAlias = 445
            .FilterType = FilterType.Alpha
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Appt Dt"      '"Appt Date" Modified the Name for Prod-301
            .ColumnWidth = 58
            .FilterColumn = "appt_date"
            .FormatCol = 13
            .SortOrder = 4
            .ColumnAlias = 446
            .FilterType = FilterType.Alpha
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Beg Tm"       '"Beg Time" Modified the Name for Prod-301
            .ColumnWidth = 43
            .FilterColumn = "begintime"
            .FormatCol = 14
            .SortOrder = 5
            .ColumnAlias = 447
            .FilterType = FilterType.Alpha
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "End Tm"      '"End Time" Modified the Name for Prod-301
            .ColumnWidth = 43
            .FilterColumn = "endtime"
            .FormatCol = 14
            .ColumnAlias = 448
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Dur"
            .ColumnWidth = 33
            .ColumnAlign = CAlignValue.Right
            .FilterType = FilterType.Numeric
            .FilterColumn = "Duration"
            .ColumnAlias = 449
            .FilterType = FilterType.Numeric
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Pat Name"    '"Patient Name" Modified the Name for Prod-301
            .ColumnWidth = 93
            ' Patient name filters on last, first and middle name, in that order, while SQLColumn
            ' supplies first, middle and last. The middle name includes any nickname that slot 36
            ' added.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .ColumnAlias = 94
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Per Nbr"        '"Person Nbr" Modified the Name for Prod-301
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 0
            .FilterColumn = "city, state, zip"
            .FormatCol = 77
            .ColumnAlias = 11
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "County"     'County Name
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "37"
            .ColumnAlias = 15
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Expired"    'Expired Indicator
            .ColumnWidth = 0
            .FormatCol = 45
            .FilterColumn = "expired_ind"
            .ColumnAlign = 1
            .ColumnAlias = 451
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Category"
            .ColumnWidth = 80
            .FilterColumn = "category"
            .SQLStatement = "6"
            .ColumnAlias = 1043
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Event"       '"Event" Modified the Name for Prod-301
            .ColumnWidth = 80
            .FilterColumn = "event"
            .ColumnAlias = 452
            .FilterType = FilterType.Alpha
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Event Chain"
            .ColumnWidth = 24
            .FilterColumn = "event_chain_ind"
            .SQLStatement = "38"
            .ColumnAlias = 1044
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Details"
            .ColumnWidth = 240
            .FilterColumn = "details"
            .ColumnAlias = 986
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Hm Phone"    '"Home Phone" Modified the Name for Prod-301
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_seq"
            .ColumnAlias = 456
            ' The contact columns point at slot 51 for the copied values and at slot 52 for the
            ' position numbers. Home phone lists no slot, because its value already comes from the
            ' inserts.
            .SQLStatement = "52"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_comment"
            .ColumnAlias = 457
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Day Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_seq"
            .ColumnAlias = 458
            .SQLStatement = "52"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Day Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_comment"
            .ColumnAlias = 459
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 460
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Alt Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_seq"
            .ColumnAlias = 461
            .SQLStatement = "52"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Alt Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_comment"
            .ColumnAlias = 462
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .FormatCol = 5
            .ColumnAlias = 463
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Sec Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_seq"
            .ColumnAlias = 464
            .SQLStatement = "52"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Sec Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_comment"
            .ColumnAlias = 465
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 14
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Email Addr Pos"
            .ColumnWidth = 0
            .FilterColumn = "email_address_seq"
            .ColumnAlias = 466
            .SQLStatement = "52"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Email Addr Comment"
            .ColumnWidth = 0
            .FilterColumn = "email_address_comment"
            .ColumnAlias = 467
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone"
            .FormatCol = 5
            .ColumnAlias = 2597
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Cell Ph Pos"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_seq"
            .ColumnAlias = 3285
            .SQLStatement = "52"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Cell Ph Comment"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_comment"
            .ColumnAlias = 3284
            .SQLStatement = "51"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Wk Phone"
            .ColumnWidth = 150
            .FilterColumn = "work_phone, work_extension"
            .FormatCol = 12
            .ColumnAlias = 454
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Case Nbr"       '"Case Number" Modified the Name for Prod-301
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = "39"
            ' Case number is filtered numerically only when preference 1930 is on. Without the
            ' preference the case steps are empty and case_num stays NULL, and the filter type is
            ' Alpha.
            If CBool(gcODBC.GetPracticePref(1930, False)) Then
                .FilterType = FilterType.Numeric
            Else
                .FilterType = FilterType.Alpha
            End If
            .ColumnAlign = 2
            .ColumnAlias = 2188
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Case Desc"      '"Case Description" Modified the Name for Prod-301
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = "39"
            .ColumnAlias = 2189
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Case Sts"       '"Case Status"  Modified the Name for Prod-301
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = "39"
            ' Case status gets an Alpha filter only when preference 1930 reads as false. With the
            ' preference on, its FilterType stays None.
            If Not gcODBC.GetPracticePref(1930, False) Then
                .FilterType = FilterType.Alpha
            End If
            .ColumnAlias = 2190
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Case Emp"      '"Case Employer"  Modified the Name for Prod-301
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            .SQLStatement = "39,40"
            .ColumnAlias = 2191
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Rendering"       '"Rendering Provider" Modified the Name for Prod-301
            .ColumnWidth = 80
            .FilterColumn = "attend_phys_name"
            .SQLStatement = "7"
            .ColumnAlias = 468
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Referring"     '"Referring Provider" Modified the Name for Prod-301
            .ColumnWidth = 80
            .FilterColumn = "refer_provider_name"
            .SQLStatement = "8"
            .ColumnAlias = 469
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            ' The heading is the practice's label for user_defined1 when one is set, and the raw
            ' column name otherwise. IIf evaluates both branches, so the preference is read twice
            ' in every case. mmGetUserDefinedWidth sets the width from the same preference.
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined1, Nothing) = Nothing, "user_defined1", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined1, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined1, False))
            .FilterColumn = "user_defined1"
            .FilterType = FilterType.User
            .ColumnAlias = 470
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined2, Nothing) = Nothing, "user_defined2", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined2, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined2, False))
            .FilterColumn = "user_defined2"
            .FilterType = FilterType.User
            .ColumnAlias = 471
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Cnf"
            .ColumnWidth = 24
            .FilterColumn = "confirm_ind"
            .FormatCol = 44
            .ColumnAlias = 473
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Can"
            .ColumnWidth = 24
            .FilterColumn = "cancel_ind"
            .FormatCol = 44
            .ColumnAlias = 474
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Md Rc"      '"Med Rec Nbr" Modified the Name for Prod-301
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "med_rec_nbr"
            .FormatCol = 87
            .SQLStatement = "10"
            .ColumnAlias = 214
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Md Rc Term Dig" '"Med Rec Term Digit" Modified the Name for Prod-301
            .ColumnWidth = Nothing
            .ColumnAlign = 2
            .FilterColumn = "med_rec_term_digit"
            .FormatCol = 87
            ' The term-digit column needs slot 10 for med_rec_nbr and slot 13 for the derived
            ' value, which is why it lists '10,13'.
            .SQLStatement = "10,13"
            .ColumnAlias = 481
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Chkin Dt"     '"Check-In Date Time) Modified the Name for Prod-301
            .ColumnWidth = 76
            .FilterColumn = "checkin_datetime"
            .FormatCol = 43
            ' Check-in, check-out, elapsed time and encounter number all come from slot 12. They
            ' stay empty for appointments whose encounter is absent or not billable.
            .SQLStatement = "12"
            .ColumnAlias = 277
            .FilterType = FilterType.DateRange
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Chkout Dt"     '"Check-Out Date Time) Modified the Name for Prod-301
            .ColumnWidth = 76
            .FilterColumn = "checkout_datetime"
            .FormatCol = 43
            .SQLStatement = "12"
            .ColumnAlias = 278
            .FilterType = FilterType.DateRange
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "ETime"     '"Elapsed Time) Modified the Name for Prod-301
            .ColumnWidth = 27
            .FilterColumn = "elapsedtime"
            .FormatCol = 73
            .SQLStatement = "12"
            .ColumnAlias = 279
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Cht Bal"     '"Chart Balance"  Modified the Name for Prod-301
            .ColumnWidth = Nothing
            ' The currency columns filter on isnull(...,0), so persons with no matching charges,
            ' whose sums are NULL, compare as zero.
            .FilterColumn = "isnull(todays_bal,0)"
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .FilterType = FilterType.Currency
            .SQLStatement = "14"
            .ColumnAlias = 488
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Pat Slf Bal"       '"Patient Self Balance"  Modified the Name for Prod-301
            .ColumnWidth = Nothing
            .FilterColumn = "isnull(self_bal,0)"
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .SQLStatement = "15"
            .ColumnAlias = 603
            .FilterType = FilterType.Currency
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Bad Debt"       '"Bad Debt Amount" modified the Name for Prod-301
            .ColumnWidth = Nothing
            .FilterColumn = "isnull(baddebt_amt,0)"
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .SQLStatement = "31"
            .ColumnAlias = 23
            .FilterType = FilterType.Currency
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Self Less Bad Debt"       '"Self Less Bad Debt Amount" modified the Name for Prod-301
            .ColumnWidth = Nothing
            .FilterColumn = "isnull(self_less_baddebt_amt,0)"
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 59
            .SQLStatement = "32"
            .ColumnAlias = 24
            .FilterType = FilterType.Currency
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Task Cnt"       '"Task Count"  Modified the Name for Prod-301
            .ColumnWidth = Nothing
            .FilterColumn = "task_count"
            .FilterType = FilterType.Numeric
            .SQLStatement = "16"
            .ColumnAlias = 45
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Pat Sts"       '"Patient Status"  Modified the Name for Prod-301
            .ColumnWidth = Nothing
            .FilterColumn = "patient_status_desc"
            ' Status text needs slot 17 for the id and slot 18 for the description. The status
            ' reason needs slots 17 and 19.
            .SQLStatement = "17,18"
            .ColumnAlias = 175
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Pat Sts Rsn"       '"Patient Status Reason" Modified the Name for Prod-301
            .ColumnWidth = Nothing
            .FilterColumn = "patient_status_reason_desc"
            .SQLStatement = "17,19"
            .ColumnAlias = 176
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            ' Each ud_demo heading is the enterprise preference text when one is present, and the
            ' column name otherwise. The width is 0 when a label exists and -1 when it does not,
            ' the same -1 width the Appt ID, Prac ID and PersonID columns use.
            sCurrGlbValue = gcODBC.GetEnterprisePref(4008, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                             "ud_demo1", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "20,21"
            .ColumnAlias = 181
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4009, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo2", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "20,22"
            .ColumnAlias = 182
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4010, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo3", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "20,23"
            .ColumnAlias = 183
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4011, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo4", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "20,24"
            .ColumnAlias = 184
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4051, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo5", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "20,25"
            .ColumnAlias = 185
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4052, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo6", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "20,26"
            .ColumnAlias = 186
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4053, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo7", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "20,27"
            .ColumnAlias = 187
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4054, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo8", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "20,28"
            .ColumnAlias = 188
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4055, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo9", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "20,29"
            .ColumnAlias = 189
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4056, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                "ud_demo10", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "20,30"
            .ColumnAlias = 190
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4129, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                         "ud_demo11", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "20,47"
            .ColumnAlias = 2570
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4130, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                         "ud_demo12", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "20,48"
            .ColumnAlias = 2571
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4131, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                         "ud_demo13", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "20,49"
            .ColumnAlias = 2572
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            sCurrGlbValue = gcODBC.GetEnterprisePref(4132, False)
            .ColumnName = IIf(sCurrGlbValue = Nothing, _
                                         "ud_demo14", sCurrGlbValue)
            .ColumnWidth = IIf(sCurrGlbValue <> Nothing, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "20,50"
            .ColumnAlias = 2573
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Hid"       ' Changed for PROD-301
            .ColumnWidth = 24
            .ColumnAlign = CAlignValue.Center
            .FilterColumn = "tmp.delete_ind"
            .FormatCol = 44
            .ColumnAlias = 492
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Appt ID"      ' Changed for Prod-301
            .ColumnWidth = -1
            .FilterColumn = "appt_id"
            ' Appt ID is the drill column, typed dAppointment. Its value comes straight from the
            ' inserts and is never updated.
            .ColumnType = DispColType.dAppointment
            .DrillColumn = True
            .ColumnAlias = 493
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Prac ID"     ' Changed for Prod-301
            .ColumnWidth = -1
            .FilterColumn = "tmp.practice_id"
            .ColumnType = DispColType.MasterCode
            .ColumnAlias = 68
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "PersonID"     ' Changed for Prod-301
            .ColumnWidth = -1
            .ColumnType = DispColType.dPatient
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Term Digit"    ' Changed for Prod-301
            .ColumnWidth = -1
            .FilterColumn = "med_rec_term_digit"
            .ColumnAlias = 494
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Encounter"   ' Changed for Prod-301
            .ColumnWidth = 0
            .FilterColumn = "enc_nbr"
            .SQLStatement = "12"
            .ColumnAlias = 91
            .ColumnFormat = "############"
            .FilterType = FilterType.Numeric
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            'We need this field for reporting
            .ColumnName = "Hid Appt Dt"
            ' Both inserts seed hid_appt_date with ap.appt_date, and no slot updates either
            ' column. The value therefore always equals appt_date.
            .ColumnWidth = -1
            .FilterColumn = "hid_appt_date"
            .ColumnAlias = 1775
            .ColumnType = DispColType.HiddenColumn
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined3, Nothing) = Nothing, "user_defined3", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined3, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined3, False))
            .FilterColumn = "user_defined3"
            .FilterType = FilterType.User
            .ColumnAlias = 2220
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined4, Nothing) = Nothing, "user_defined4", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined4, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined4, False))
            .FilterColumn = "user_defined4"
            .FilterType = FilterType.User
            .ColumnAlias = 2221
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined5, Nothing) = Nothing, "user_defined5", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined5, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined5, False))
            ' user_defined5 to user_defined8 show the _desc text written by slots 41 to 44. That
            ' is why these four columns list a slot while user_defined3 and user_defined4 do not.
            .FilterColumn = "user_defined5_desc"
            .FilterType = FilterType.User
            .ColumnAlias = 2222
            .SQLStatement = "41"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined6, Nothing) = Nothing, "user_defined6", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined6, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined6, False))
            .FilterColumn = "user_defined6_desc"
            .FilterType = FilterType.User
            .ColumnAlias = 2223
            .SQLStatement = "42"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined7, Nothing) = Nothing, "user_defined7", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined7, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined7, False))
            .FilterColumn = "user_defined7_desc"
            .FilterType = FilterType.User
            .ColumnAlias = 2224
            .SQLStatement = "43"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined8, Nothing) = Nothing, "user_defined8", gcODBC.GetPracticePref(PreferenceKeyID.UserDefined8, Nothing))
            .ColumnWidth = mmGetUserDefinedWidth(gcODBC.GetPracticePref(PreferenceKeyID.UserDefined8, False))
            .FilterColumn = "user_defined8_desc"
            .FilterType = FilterType.User
            .ColumnAlias = 2225
            .SQLStatement = "44"
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Lst Enc Date"
            .ColumnWidth = Nothing
            .FilterColumn = "last_visit_date"
            .SQLStatement = "45"
            .FormatCol = FormatValue.DD_YYYYMMDD
            .ColumnAlias = 2292
            .FilterType = FilterType.Date_8
        End With

        lCol = lCol + 1
        With gacColumns(lCol)
            .ColumnName = "Lst Enc Loc Name"
            .ColumnWidth = Nothing
            .FilterColumn = "last_visit_loc_name"
            .SQLStatement = "46"
            .ColumnAlias = 2293
            .FilterType = FilterType.User
        End With

        lCol = lCol + 1
        ' The notification column is added only with preference 2161. It lists every slot of the
        ' notification block, 53 to 61. When added, it moves the hidden location column from index
        ' 91 to 92, matching the array size chosen for this preference.
        If CBool(gcODBC.GetPracticePref(2161, False)) Then
            With gacColumns(lCol)
                .ColumnName = "Notification Preferences"
                .ColumnWidth = Nothing
                .FilterColumn = "notification_preferences"
                .SQLStatement = "53,54,55,56,57,58,59,60,61"
                .ColumnAlias = 3249
            End With
            lCol = lCol + 1
        End If
        ' Added for fixing the bug #20298
        With gacColumns(lCol)
            ' The hidden location id is always the last entry. lCol already points one past the
            ' previous column here, having been advanced before the preference check, and again
            ' inside it when the notification column was added.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = DispColType.dLocation
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = FilterType.Alpha
        End With
        lCol = lCol


    End Sub


End Module
