' Builds the full definition of a waitlist report by filling shared globals: the temp-table list,
' an indexed list of SQL steps, the filter fields, the final select, and the column list. Step 1
' creates a working table, step 2 copies non-deleted appointment_waitlist rows into it, and steps
' 3 to 42 fill its columns with names, contact details, appointment details and a status label
' from related tables. Steps 43 to 51 stage each person's notification flags in a second table and
' fold them into one text column. Many steps read columns that earlier steps wrote, so the steps
' must keep their index order. Every global array is used from index 1, and each ReDim leaves slot
' 0 unfilled.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App

Module modWaitlist
    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole result is the state it leaves in
    ''' gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and gacColumns. Each
    ''' call first sets those arrays to Nothing and then redimensions them, so nothing from an
    ''' earlier report definition survives.
    ''' </summary>
    Public Sub NGSetupWaitList()

        '*******************************************************************************
        '	Purpose:  			Set Up Waitlist report definition.
        '	Parameters:			None
        '	Returns:				Nothing
        '*******************************************************************************
        Dim lstrSQL As String
        ' One Short serves as the loop index for every array fill and, from the column section on,
        ' as the cursor that walks gacColumns one slot at a time.
        Dim i As Short
        ' Both dates come from the same gcODBC.DBGetDateTime call in YYYYMMDD form, so the default
        ' range in filter fields 1 and 2 starts and ends on the same day.
        Dim lstrBeginDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim lstrEndDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        ' Despite its name, this variable is reused for each of the fourteen user-defined field
        ' labels read from enterprise preferences in the column section.
        Dim lstrNotificationPreferences As String

        '**************************************************************
        '*			Create Temporary Tables needed						*
        '**************************************************************
        gacTempTbls = Nothing
        ' ReDim with an upper bound of 5 gives slots 0 through 5; the loop below fills only 1
        ' through 5, and slot 0 stays Nothing.
        ReDim gacTempTbls(5)

        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next

        'For non sort (column) columns from temp table
        Dim lstrFATempTable As String = gcReportMisc.GetRptTempTableName("FA")
        Dim lstrPRTempTable As String = gcReportMisc.GetRptTempTableName("PR")
        Dim lstrRSTempTable As String = gcReportMisc.GetRptTempTableName("RS")
        Dim lstrEvTempTable As String = gcReportMisc.GetRptTempTableName("EV")
        Dim lstrNPTempTable As String = gcReportMisc.GetRptTempTableName("NP")

        ' The working table is listed first. Its DDL is built in step 1 below rather than here.
        With gacTempTbls(1)
            .TempTblName = lstrFATempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Slots 2 to 4 carry the same TEMP_TABLE_TYPES values that filter fields 6, 5 and 4 put in
        ' TabType, which pairs each filter with its temp table. Slot 4 is the only one with
        ' TempTblAll set to False.
        With gacTempTbls(2)
            .TempTblName = lstrRSTempTable
            .TempTblType = TEMP_TABLE_TYPES.Resource_Table
            .TempTblAll = True
        End With
        With gacTempTbls(3)
            .TempTblName = lstrEvTempTable
            .TempTblType = TEMP_TABLE_TYPES.Event_Table
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = lstrPRTempTable
            .TempTblType = TEMP_TABLE_TYPES.Practice_And_Clinic_Table
            .TempTblAll = False
        End With
        ' The notification-preference staging table gets the same literal type and TempTblAll
        ' setting as the working table in slot 1.
        With gacTempTbls(5)
            .TempTblName = lstrNPTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        '**************************************************************
        '*			Create SQL & Set up Transaction array				*
        '**************************************************************

        gacTransTS = Nothing
        ' There are 51 SQL steps, filled as indexes 1 to 51. gayFilterSQLType gets the same bound
        ' so each step has a matching entry, and the loop sets every one to 1.
        ReDim gacTransTS(51)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(51)

        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = 1
        Next

        '*********************************CREATE FIRST ACTIVITIES TEMP TABLE
        lstrSQL = gcODBC.CreateTempTableConversion(lstrFATempTable, Nothing) & " (" & "practice_id char(4) null, " & "practice_name varchar(40) null, " & "waitlist_id uniqueidentifier null, " & "person_id uniqueidentifier null, " & "first_name varchar(60) null, " & "middle_name varchar(25) null, " & "last_name varchar(60) null, " & "interim_appt_id uniqueidentifier null, " & "interim_appt_date char(8), " & "interim_appt_begin_time char(4), " & "interim_event_id varchar(36), " & "interim_event_desc varchar(255), " & "interim_resource_id varchar(36), " & "interim_resource_desc varchar(255), " & "interim_location_id varchar(36), " & "interim_location_name varchar(255), " & "final_appt_id uniqueidentifier null, " & "final_appt_date char(8), " & "final_appt_begin_time char(4), " & "final_event_id varchar(36), " & "final_event_desc varchar(255), " & "final_resource_id varchar(36), " & "final_resource_desc varchar(255), " & "final_location_id varchar(36), " & "final_location_name varchar(255), " & "event_id uniqueidentifier null, " & "resource_id uniqueidentifier null, " & "class_id uniqueidentifier null, " & "event varchar(30) null, " & " resource_desc varchar(30) null, " & "class_desc varchar(30) null, " & "begindate char(8) null, " & "enddate char(8) null, " & "begintime char(4) null, " & "endtime char(4) null, " & "duration integer null, " & "status char(1) null, " & "mo_ind char(1) null, " & "tu_ind char(1) null, " & "we_ind char(1) null, " & "th_ind char(1) null, " & "fr_ind char(1) null, " & "sa_ind char(1) null, " & "su_ind char(1) null, " & "delete_ind char(1) null, " & "created_by int null, " & "creator_name varchar(40) null, " & "create_timestamp datetime null, " & "modified_by int null, " & "signature_name varchar(40) null, " & "modify_timestamp datetime null, " & "ud_demo1_id uniqueidentifier null, " & "ud_demo1 varchar(100) null, " & "ud_demo2_id uniqueidentifier null, " & "ud_demo2 varchar(100) null, " & "ud_demo3_id uniqueidentifier null, " & "ud_demo3 varchar(100) null, " & "ud_demo4_id uniqueidentifier null, " & "ud_demo4 varchar(100) null," & "ud_demo5_id uniqueidentifier null, " & "ud_demo5 varchar(100) null, " & "ud_demo6_id uniqueidentifier null, " & "ud_demo6 varchar(100) null, " & "ud_demo7_id uniqueidentifier null, " & "ud_demo7 varchar(100) null, " & "ud_demo8_id uniqueidentifier null, " & "ud_demo8 varchar(100) null," & "ud_demo9_id uniqueidentifier null, " & "ud_demo9 varchar(100) null, " & "ud_demo10_id uniqueidentifier null, " & "ud_demo10 varchar(100) null, " & "ud_demo11_id uniqueidentifier null, " & "ud_demo11 varchar(100) null, " & "ud_demo12_id uniqueidentifier null, " & "ud_demo12 varchar(100) null, " & "ud_demo13_id uniqueidentifier null, " & "ud_demo13 varchar(100) null, " & "ud_demo14_id uniqueidentifier null, " & "ud_demo14 varchar(100) null, " & "address_line_1 varchar(55) null, " & "address_line_2 varchar(55) null, " & "city varchar(35) null, " & "state varchar(3) null, " & "zip varchar(9) null, " & "county_id uniqueidentifier null, " & "county_desc varchar(100) null, " & "home_phone varchar(10) null, " & "day_phone varchar(10) null, " & "day_phone_ext varchar(10) null, " & "high_priority_ind char(1), " & "contact_pref varchar(20), " & "contact_pref_value varchar(80), " & "person_nbr char(12) null, " & "locations_text varchar(2000), " & "status_text varchar(50) null, " & "task_id varchar(36) null, " & "last_visit_date char(8) null, " & "last_visit_loc_name varchar(40) null, " & "location_id uniqueidentifier null, " & " alt_phone char(10) null," & "alt_phone_ext char(5) null, " & "sec_home_phone char(10) null, " & "email_address char(80) null, " & "cell_phone char(10) null, " & "home_phone_comment varchar(50) null, " & "day_phone_comment varchar(50) null, " & "alt_phone_comment varchar(50) null, " & "sec_home_phone_comment varchar(50) null, " & "email_address_comment varchar(50) null, " & "cell_phone_comment varchar(50) null, " &
            "home_phone_seq integer null, " &
            "day_phone_seq integer null, " &
            "alt_phone_seq integer null, " &
            "sec_home_phone_seq integer null, " &
            "email_address_seq integer null, " &
            "cell_phone_seq integer null, " &
            "notification_preferences varchar(70) null " & ")"

        ' Step 1 creates the working table. The on-commit suffix from gcODBC is appended to the
        ' DDL. notification_preferences is sized varchar(70), and all six labels joined by commas,
        ' "Email,Phone Call,Portal,Text,Voice Reminder,Opt Out", come to 46 characters plus 5
        ' commas = 51, which fits.
        gacTransTS(1).Sql = lstrSQL & gcODBC.CreateTempTableOnCommitPreserveRows

        '**************************** -  WAITLIST
        lstrSQL = "INSERT into " & lstrFATempTable & "(practice_id, practice_name, waitlist_id, person_id, interim_appt_id, final_appt_id, task_id, event_id, locations_text, resource_id, class_id, begindate, enddate, begintime, endtime, duration, status, mo_ind, tu_ind, we_ind, th_ind, fr_ind, sa_ind, su_ind, delete_ind, high_priority_ind, created_by, create_timestamp, modified_by, modify_timestamp) "
        ' Only the columns listed here are filled at insert time. Names, descriptions, appointment
        ' details, status text and contact fields stay null until the update steps that follow.
        lstrSQL = lstrSQL & "SELECT a.practice_id, p.practice_name, waitlist_id, person_id, interim_appt_id, final_appt_id, task_id, a.event_id, a.locations_text, a.resource_id, a.class_id, a.begindate, a.enddate, a.begintime, a.endtime, duration, status, mo_ind, tu_ind, we_ind, th_ind, fr_ind, sa_ind, su_ind, a.delete_ind, high_priority_ind, a.created_by, a.create_timestamp, a.modified_by, a.modify_timestamp "
        lstrSQL = lstrSQL & "FROM appointment_waitlist a, practice p "
        ' Rows whose waitlist delete_ind is not 'N' are never copied. A waitlist row whose
        ' practice_id has no practice row is also dropped by the inner join.
        lstrSQL = lstrSQL & "WHERE a.practice_id = p.practice_id and a.delete_ind = 'N'"

        ' Step 2 uses the alias a for appointment_waitlist. Every filter field below has
        ' SQLStatement 2, and their SQL fragments (a.delete_ind, a.practice_id, a.event_id and so
        ' on) name that same alias.
        gacTransTS(2).Sql = lstrSQL

        ' Each name part is wrapped in isnull before concatenation so a missing part becomes empty
        ' instead of turning the whole name null. For example, last "Smith", first "Ann" and a
        ' null mi give "Smith, Ann " with a trailing space. Rows whose created_by has no user_mstr
        ' row keep a null creator_name.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " & "FROM user_mstr um " & "WHERE " & lstrFATempTable & ".created_by = um.user_id"
        ' gcODBC.OracleUpdateStatementConversion is given "~", the same marker these UPDATE
        ' statements put between SET assignments instead of a comma.
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(3).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET signature_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " & "FROM user_mstr um " & "WHERE " & lstrFATempTable & ".modified_by = um.user_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        ' Step 4 repeats the name build of step 3 for modified_by into signature_name.
        gacTransTS(4).Sql = lstrSQL

        ' contact_seq has no column in the working table, so here it is read from person. Its
        ' first character picks both the label and the value: H, D, A and S give a phone number
        ' formatted from characters 1–3, 4–6 and 7–10, so "5551234567" becomes "(555) 123-4567",
        ' and E gives the raw email address. Any other first character, or a null contact_seq,
        ' leaves both columns null.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET first_name = per.first_name~ " &
            "middle_name = per.middle_name~ " &
            "last_name = per.last_name~ " &
            " address_line_1 = per.address_line_1~ " &
            "address_line_2 = per.address_line_2~ " &
            "city = per.city~ " &
            "state = per.state~ " &
            "zip = per.zip~ " &
            "county_id = per.county_id~ " &
            "day_phone = per.day_phone~ " &
            "day_phone_ext = per.day_phone_ext~ " &
            "home_phone = per.home_phone~ " &
            "contact_pref = case substring(contact_seq,1,1) " &
            "                     when 'H' then 'Home Phone' " &
            "                     when 'D' then 'Day Phone' " &
            "                     when 'A' then 'Alt Phone' " &
            "                     when 'S' then 'Secondary Home Phone' " &
            "                     when 'E' then 'Email' " &
            "                end~ " &
            "contact_pref_value = case substring(contact_seq,1,1) " &
            "                         when 'H' then '" & "(' " & gcODBC.GetDBConcat & " substring(per.home_phone, 1, 3) " & gcODBC.GetDBConcat & " ') ' " & gcODBC.GetDBConcat & " substring(per.home_phone, 4,3) " & gcODBC.GetDBConcat & " '-' " & gcODBC.GetDBConcat & " substring(per.home_phone, 7,4) " &
            "                         when 'D' then '" & "(' " & gcODBC.GetDBConcat & " substring(per.day_phone, 1, 3) " & gcODBC.GetDBConcat & " ') ' " & gcODBC.GetDBConcat & " substring(per.day_phone, 4,3) " & gcODBC.GetDBConcat & " '-' " & gcODBC.GetDBConcat & " substring(per.day_phone, 7,4) " &
            "                         when 'A' then '" & "(' " & gcODBC.GetDBConcat & " substring(per.alt_phone, 1, 3) " & gcODBC.GetDBConcat & " ') ' " & gcODBC.GetDBConcat & " substring(per.alt_phone, 4,3) " & gcODBC.GetDBConcat & " '-' " & gcODBC.GetDBConcat & " substring(per.alt_phone, 7,4) " &
            "                         when 'S' then '" & "(' " & gcODBC.GetDBConcat & " substring(per.sec_home_phone, 1, 3) " & gcODBC.GetDBConcat & " ') ' " & gcODBC.GetDBConcat & " substring(per.sec_home_phone, 4,3) " & gcODBC.GetDBConcat & " '-' " & gcODBC.GetDBConcat & " substring(per.sec_home_phone, 7,4) " &
            "                         when 'E' then per.email_address " &
            "                    end~ " &
            "person_nbr = per.person_nbr " &
            "FROM person per " &
            "WHERE " & lstrFATempTable & ".person_id = per.person_id"

        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        ' Step 5 must run before steps 41, 42 and 44. It is the first step to read person, but
        ' those later steps do not depend on its output except through person_id, which was
        ' already set in step 2.
        gacTransTS(5).Sql = lstrSQL

        ' The event lookup matches on both event_id and practice_id, so an event defined under a
        ' different practice does not match and event stays null.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET event = e.event " & "FROM events e " & "WHERE " & lstrFATempTable & ".event_id = e.event_id and " & lstrFATempTable & ".practice_id = e.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(6).Sql = lstrSQL

        ' resource_desc is scoped by practice in the same way as the event lookup.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET resource_desc = r.description " & "FROM resources r " & "WHERE " & lstrFATempTable & ".resource_id = r.resource_id and " & lstrFATempTable & ".practice_id = r.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(7).Sql = lstrSQL

        ' Step 8 copies the fourteen user-defined ids from person_ud. It must run before steps 9
        ' to 18 and 37 to 40, which turn those ids into descriptions. A person with no person_ud
        ' row keeps all fourteen ids null.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo1_id = pu.ud_demo1_id~ " & lstrFATempTable & ".ud_demo2_id = pu.ud_demo2_id~ " & lstrFATempTable & ".ud_demo3_id = pu.ud_demo3_id~ " & lstrFATempTable & ".ud_demo4_id = pu.ud_demo4_id~ " & lstrFATempTable & ".ud_demo5_id = pu.ud_demo5_id~ " & lstrFATempTable & ".ud_demo6_id = pu.ud_demo6_id~ " & lstrFATempTable & ".ud_demo7_id = pu.ud_demo7_id~ " & lstrFATempTable & ".ud_demo8_id = pu.ud_demo8_id~ " & lstrFATempTable & ".ud_demo9_id = pu.ud_demo9_id~ " & lstrFATempTable & ".ud_demo10_id = pu.ud_demo10_id~ " & lstrFATempTable & ".ud_demo11_id = pu.ud_demo11_id~ " & lstrFATempTable & ".ud_demo12_id = pu.ud_demo12_id~ " & lstrFATempTable & ".ud_demo13_id = pu.ud_demo13_id~ " & lstrFATempTable & ".ud_demo14_id = pu.ud_demo14_id " & "FROM person_ud pu " & "WHERE " & lstrFATempTable & ".person_id = pu.person_id"

        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(8).Sql = lstrSQL

        ' The description comes from mstr_lists, restricted to list type 'ud_demo1' and to the
        ' enterprise of the row's practice through the practice join. The same id under another
        ' enterprise is not picked up.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo1 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(9).Sql = lstrSQL

        ' Steps 10 to 18 repeat this lookup for ud_demo2 to ud_demo10, changing only the id
        ' column, the target column and the list type. The lookups for 11 to 14 come later, as
        ' steps 37 to 40.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo2 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(10).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo3 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(11).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo4 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(12).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo5 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(13).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo6 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(14).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo7 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(15).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo8 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(16).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo9 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(17).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo10 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(18).Sql = lstrSQL

        ' Unlike the user-defined lookups, the county description is matched on id and list type
        ' alone, with no enterprise restriction.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET county_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & lstrFATempTable & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(19).Sql = lstrSQL

        ' Step 20 must come before steps 24, 26, 35 and 36. Those steps read interim_event_id,
        ' interim_location_id and interim_appt_date, which are set only here. The join also
        ' requires the appointment's practice_id to equal the waitlist row's.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET interim_appt_date = a.appt_date~ " & "interim_appt_begin_time = a.begintime~ " & "interim_event_id = a.event_id~ " & "interim_location_id = a.location_id " & "FROM appointments a " & "WHERE " & lstrFATempTable & ".interim_appt_id = a.appt_id and " & lstrFATempTable & ".practice_id = a.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(20).Sql = lstrSQL

        ' The interim resource comes from appointment_members, not from appointments. It stays
        ' null when the interim appointment has no member row under the same practice.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET interim_resource_id = am.resource_id " & "FROM appointment_members am " & "WHERE " & lstrFATempTable & ".interim_appt_id = am.appt_id and " & lstrFATempTable & ".practice_id = am.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(21).Sql = lstrSQL

        ' location_id is filled only here, from the final appointment. The hidden LocationID
        ' column therefore holds a value only for rows that already have a matched final
        ' appointment.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET final_appt_date = a.appt_date~ " & "final_appt_begin_time = a.begintime~ " &
            "final_event_id = a.event_id~ " &
            "final_location_id = a.location_id~ " &
            "location_id = a.location_id  " &
            "FROM appointments a " & "WHERE " & lstrFATempTable & ".final_appt_id = a.appt_id and " & lstrFATempTable & ".practice_id = a.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(22).Sql = lstrSQL

        ' Step 23 mirrors step 21 for the final appointment and must precede step 29, which
        ' describes final_resource_id.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET final_resource_id = am.resource_id " & "FROM appointment_members am " & "WHERE " & lstrFATempTable & ".final_appt_id = am.appt_id and " & lstrFATempTable & ".practice_id = am.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(23).Sql = lstrSQL

        ' Steps 24 and 25 turn the interim and final event ids from steps 20 and 22 into event
        ' names, keyed by event_id and practice_id.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET interim_event_desc = e.event " & "FROM events e " & "WHERE " & lstrFATempTable & ".interim_event_id = e.event_id and " & lstrFATempTable & ".practice_id = e.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(24).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET final_event_desc = e.event " & "FROM events e " & "WHERE " & lstrFATempTable & ".final_event_id = e.event_id and " & lstrFATempTable & ".practice_id = e.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(25).Sql = lstrSQL

        ' Location names come from location_mstr by id alone, with no practice condition, for both
        ' the interim lookup here and the final lookup in step 27.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET interim_location_name = l.location_name " & "FROM location_mstr l " & "WHERE " & lstrFATempTable & ".interim_location_id = l.location_id "
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(26).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET final_location_name = l.location_name " & "FROM location_mstr l " & "WHERE " & lstrFATempTable & ".final_location_id = l.location_id "
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(27).Sql = lstrSQL

        ' Steps 28 and 29 describe the resource ids filled by steps 21 and 23, so they must follow
        ' those steps.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET interim_resource_desc = r.description " & "FROM resources r " & "WHERE " & lstrFATempTable & ".interim_resource_id = r.resource_id and " & lstrFATempTable & ".practice_id = r.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(28).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET final_resource_desc = r.description " & "FROM resources r " & "WHERE " & lstrFATempTable & ".final_resource_id = r.resource_id and " & lstrFATempTable & ".practice_id = r.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(29).Sql = lstrSQL

        ' The classification description is matched on class_id and practice_id. Rows with a null
        ' class_id keep class_desc null.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET class_desc = c.description " & "FROM classifications c " & "WHERE " & lstrFATempTable & ".class_id = c.class_id and " & lstrFATempTable & ".practice_id = c.practice_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(30).Sql = lstrSQL

        ' Steps 31 to 34 set status_text in order, and when several match, the later step wins.
        ' Because dates are YYYYMMDD strings, string comparison follows date order. A row with a
        ' task and no final appointment that ended before today becomes 'Pending Booking' in step
        ' 32 and then 'Unsuccessful' in step 34. A row with no task, no final appointment and an
        ' enddate equal to today matches none of the four and keeps a null status.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET status_text = 'Pending Open Appt Slot' " & "WHERE " & lstrFATempTable & ".task_id is null and " & lstrFATempTable & ".final_appt_id is null and " & lstrFATempTable & ".enddate > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' "
        gacTransTS(31).Sql = lstrSQL

        ' This step has no date condition, so it catches open rows with a task whatever their
        ' enddate. Step 34 may still overwrite that value.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET status_text = 'Pending Booking' " & "WHERE " & lstrFATempTable & ".task_id is not null and " & lstrFATempTable & ".final_appt_id is null"
        gacTransTS(32).Sql = lstrSQL

        ' Any row with a final appointment id is labeled 'Successful', regardless of its dates or
        ' task.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET status_text = 'Successful' " & "WHERE " & lstrFATempTable & ".final_appt_id is not null "
        gacTransTS(33).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET status_text = 'Unsuccessful' " & "WHERE " & lstrFATempTable & ".final_appt_id is null and " & lstrFATempTable & ".enddate < '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' "
        gacTransTS(34).Sql = lstrSQL

        ' Style 112 gives YYYYMMDD, which makes the encounter date comparable as a string with
        ' interim_appt_date. TOP 1 with ORDER BY enc_timestamp DESC keeps the latest encounter
        ' before the interim appointment. When interim_appt_date is null, the comparison matches
        ' nothing and the value stays null.
        lstrSQL = "UPDATE " & lstrFATempTable & " " &
            "SET last_visit_date = (" &
            "SELECT TOP 1 convert(char(8), pe.enc_timestamp, 112) " &
            "FROM patient_encounter pe " &
            "WHERE pe.practice_id = " & lstrFATempTable & ".practice_id AND pe.person_id = " & lstrFATempTable & ".person_id " &
            " AND convert(char(8), pe.enc_timestamp, 112) < " & lstrFATempTable & ".interim_appt_date " &
            "ORDER BY enc_timestamp DESC)"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(35).Sql = lstrSQL

        ' Step 36 uses the same filter and order as step 35, so the location name comes from the
        ' same latest encounter as the date. Encounters whose location has no location_mstr row
        ' are dropped by the inner join before TOP 1 is applied.
        lstrSQL = "UPDATE " & lstrFATempTable & " " &
            "SET last_visit_loc_name = (" &
            "SELECT TOP 1 lm.location_name " &
            "FROM patient_encounter pe " &
            "INNER JOIN location_mstr lm on pe.location_id = lm.location_id " &
            "WHERE pe.practice_id = " & lstrFATempTable & ".practice_id AND pe.person_id = " & lstrFATempTable & ".person_id " &
            " AND convert(char(8), pe.enc_timestamp, 112) < " & lstrFATempTable & ".interim_appt_date " &
            "ORDER BY enc_timestamp DESC)"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(36).Sql = lstrSQL

        ' Steps 37 to 40 finish the user-defined descriptions for fields 11 to 14 with the same
        ' enterprise-scoped lookup as steps 9 to 18. They rely on the ids that step 8 wrote.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo11 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(37).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo12 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(38).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo13 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(39).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & lstrFATempTable & ".ud_demo14 = ml.mstr_list_item_desc " & "FROM mstr_lists ml, practice p " & "WHERE " & lstrFATempTable & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & lstrFATempTable & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(40).Sql = lstrSQL

        ' Step 41 copies the remaining contact numbers and all six contact comments from person.
        ' Several contact columns name 41 in their SQLStatement.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & "alt_phone=per.alt_phone~ " & "alt_phone_ext=per.alt_phone_ext~ " & "sec_home_phone=per.sec_home_phone~ " & "email_address=per.email_address~ " & "cell_phone=per.cell_phone~ " & "home_phone_comment=per.home_phone_comment~ " & "day_phone_comment=per.day_phone_comment~ " & "alt_phone_comment=per.alt_phone_comment~ " & "sec_home_phone_comment=per.sec_home_phone_comment~ " & "email_address_comment=per.email_address_comment~ " & "cell_phone_comment=per.cell_phone_comment " & "FROM person per " & "WHERE " & lstrFATempTable & ".person_id = per.person_id "

        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(41).Sql = lstrSQL

        ' Each _seq column gets the 1-based position of that contact type's letter within the
        ' first six characters of contact_seq, but only when the matching person field is
        ' non-blank after RTRIM. For example, with contact_seq "DHE" and a filled home phone,
        ' home_phone_seq is 2. If day_phone is blank, day_phone_seq is null even though D is
        ' first. Letters absent from the first six positions also give null. Cell phone uses the
        ' letter C here, which the contact_pref case in step 5 has no branch for.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET " & "home_phone_seq=CASE WHEN " & "(SUBSTRING(contact_seq,1,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 1 " & "WHEN (SUBSTRING(contact_seq,2,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 2 " & "WHEN (SUBSTRING(contact_seq,3,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 3 " & "WHEN (SUBSTRING(contact_seq,4,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 4 " & "WHEN (SUBSTRING(contact_seq,5,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 5 " & "WHEN (SUBSTRING(contact_seq,6,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 6 " & "ELSE NULL END~ " & "day_phone_seq= CASE WHEN " & "(SUBSTRING(contact_seq,1,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 1 " & "WHEN (SUBSTRING(contact_seq,2,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 2 " & "WHEN (SUBSTRING(contact_seq,3,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 3 " & "WHEN (SUBSTRING(contact_seq,4,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 4 " & "WHEN (SUBSTRING(contact_seq,5,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 5 " & "WHEN (SUBSTRING(contact_seq,6,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 6 " & "ELSE NULL END~ " & "alt_phone_seq=CASE WHEN " & "(SUBSTRING(contact_seq,1,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 1 " & "WHEN (SUBSTRING(contact_seq,2,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 2 " & "WHEN (SUBSTRING(contact_seq,3,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 3 " & "WHEN (SUBSTRING(contact_seq,4,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 4 " & "WHEN (SUBSTRING(contact_seq,5,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 5 " & "WHEN (SUBSTRING(contact_seq,6,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 6 " & "ELSE NULL END~ " & "sec_home_phone_seq=CASE WHEN " & "(SUBSTRING(contact_seq,1,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 1 " & "WHEN (SUBSTRING(contact_seq,2,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 2 " & "WHEN (SUBSTRING(contact_seq,3,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 3 " & "WHEN (SUBSTRING(contact_seq,4,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 4 " & "WHEN (SUBSTRING(contact_seq,5,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 5 " & "WHEN (SUBSTRING(contact_seq,6,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 6 " & "ELSE NULL END~ " & "email_address_seq=CASE WHEN " & "(SUBSTRING(contact_seq,1,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 1 " & "WHEN (SUBSTRING(contact_seq,2,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 2 " & "WHEN (SUBSTRING(contact_seq,3,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 3 " & "WHEN (SUBSTRING(contact_seq,4,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 4 " & "WHEN (SUBSTRING(contact_seq,5,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 5 " & "WHEN (SUBSTRING(contact_seq,6,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 6  " & "ELSE NULL END~ " & "cell_phone_seq=CASE WHEN " & "(SUBSTRING(contact_seq,1,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 1 " & "WHEN (SUBSTRING(contact_seq,2,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 2 " & "WHEN (SUBSTRING(contact_seq,3,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 3 " & "WHEN (SUBSTRING(contact_seq,4,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 4 " & "WHEN (SUBSTRING(contact_seq,5,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 5 " & "WHEN (SUBSTRING(contact_seq,6,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 6  " & "ELSE NULL END " & "FROM person per " & "WHERE " & lstrFATempTable & ".person_id = per.person_id "

        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(42).Sql = lstrSQL

        '*********************************CREATE NOTIFICATION_PREFERENCE TEMP TABLE
        lstrSQL = gcODBC.CreateTempTableConversion(lstrNPTempTable, Nothing) &
            "(person_id uniqueidentifier null," &
            "email_ind char(1) NULL," &
            "phone_ind char(1) NULL," &
            "portal_ind char(1) NULL," &
            "sms_ind char(1) NULL," &
            "voice_ind char(1) NULL," &
            "optout_ind char(1) NULL," &
            "Notification_preferences1 varchar(30)," &
            "Notification_preferences2 varchar(30)," &
            "Notification_preferences3 varchar(30)," &
            "Notification_preferences4 varchar(30)," &
            "Notification_preferences5 varchar(30)," &
            "Notification_preferences6 varchar(30))"

        ' Step 43 creates the staging table. Its six Notification_preferences columns receive one
        ' label each, in the order they are later joined.
        gacTransTS(43).Sql = lstrSQL & gcODBC.CreateTempTableOnCommitPreserveRows
        ' Rows come from joining person to the working table, so a person with several waitlist
        ' rows gets one staging row per waitlist row.
        lstrSQL = "Insert into " & lstrNPTempTable &
            " (person_id, email_ind, phone_ind, portal_ind, sms_ind, " &
            "voice_ind, optout_ind) " &
            "SELECT p.person_id,p.email_ind, p.phone_ind, p.portal_ind, p.sms_ind, " &
            "p.voice_ind, p.optout_ind " &
            "From person p," & lstrFATempTable & " temp " &
            " where p.person_id = temp.person_id"

        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(44).Sql = lstrSQL

        ' Steps 45 to 50 each write one fixed label into their own slot when the matching person
        ' flag is 'Y'. The join back to the working table adds no condition beyond person_id,
        ' which the staging rows already share.
        lstrSQL = "UPDATE " & lstrNPTempTable & " SET Notification_preferences1='Email' " &
            "From " & lstrFATempTable & " temp " &
            "WHERE " & lstrNPTempTable & ".email_ind='Y' and " & lstrNPTempTable & ".person_id= temp.person_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(45).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrNPTempTable & " SET Notification_preferences2='Phone Call' " &
            "From " & lstrFATempTable & " temp " &
            "WHERE " & lstrNPTempTable & ".phone_ind='Y' and " & lstrNPTempTable & ".person_id= temp.person_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(46).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrNPTempTable & " SET Notification_preferences3='Portal' " &
            "From " & lstrFATempTable & " temp " &
            "WHERE " & lstrNPTempTable & ".portal_ind='Y' and " & lstrNPTempTable & ".person_id= temp.person_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(47).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrNPTempTable & " SET Notification_preferences4='Text' " &
            "From " & lstrFATempTable & " temp " &
            "WHERE " & lstrNPTempTable & ".sms_ind='Y' and " & lstrNPTempTable & ".person_id= temp.person_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(48).Sql = lstrSQL

        lstrSQL = "UPDATE " & lstrNPTempTable & " SET Notification_preferences5='Voice Reminder' " &
            "From " & lstrFATempTable & " temp " &
            "WHERE " & lstrNPTempTable & ".voice_ind='Y' and " & lstrNPTempTable & ".person_id= temp.person_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(49).Sql = lstrSQL

        ' Opt Out is the sixth slot, so when it is present it always comes last in the joined
        ' text.
        lstrSQL = "UPDATE " & lstrNPTempTable & " SET Notification_preferences6='Opt Out' " &
            "From " & lstrFATempTable & " temp " &
            "WHERE " & lstrNPTempTable & ".optout_ind='Y' and " & lstrNPTempTable & ".person_id= temp.person_id"
        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, "~")
        gacTransTS(50).Sql = lstrSQL

        ' Each label is prefixed with a comma. NULLIF turns an empty label into null, so ',' +
        ' null stays null and COALESCE makes it ''. STUFF then removes the first character, the
        ' leading comma. For example, only email and text flags set gives ",Email,Text" and then
        ' "Email,Text". With no flag set, all six parts are '', and STUFF on an empty string
        ' returns null.
        lstrSQL = "UPDATE " & lstrFATempTable & " SET notification_preferences = " &
            "STUFF" & "(COALESCE" & "(',' + NULLIF" & "( " & lstrNPTempTable & ".Notification_preferences1" & ",'')," & "'')+COALESCE" & "(',' + NULLIF" & "( " & lstrNPTempTable & ".Notification_preferences2" & ",'')," & "'')+COALESCE" & "(',' + NULLIF" & "( " & lstrNPTempTable & ".Notification_preferences3" & ",'')," & "'')+COALESCE" & "(',' + NULLIF" & "( " & lstrNPTempTable & ".Notification_preferences4" & ",'')," & "'')+COALESCE" & "(',' + NULLIF" & "( " & lstrNPTempTable & ".Notification_preferences5" & ",'')," & "'')+COALESCE" & "(',' + NULLIF" & "( " & lstrNPTempTable & ".Notification_preferences6" & ",'')," & "''),1,1,'') "
        lstrSQL = lstrSQL & " From " & lstrNPTempTable & ""
        ' Because the staging table can hold several identical rows per person, the working row
        ' may match more than one. All such rows carry the same flags, so they yield the same
        ' text.
        lstrSQL = lstrSQL & " where " & lstrFATempTable & ". person_id= " & lstrNPTempTable & ".person_id"

        lstrSQL = gcODBC.OracleUpdateStatementConversion(lstrSQL, ",")
        ' Step 51 is the last step. The Notification Preferences column lists 43 to 51, exactly
        ' the steps that build, fill and fold the staging table.
        gacTransTS(51).Sql = lstrSQL

        '**************************************************************
        '*			Create SQL																*
        '**************************************************************
        '****************************FILTERING FIELDS**************************************************
        gacFilterFields = Nothing
        ' Nine filter fields, filled as slots 1 to 9. All nine set SQLStatement to 2, the step
        ' that copies waitlist rows, so the filters narrow what enters the working table.
        ReDim gacFilterFields(9)

        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next

        With gacFilterFields(1)
            .SQLInfo = " begindate "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            ' The default is a quoted "between" pair built from the two dates read at the top, so
            ' by default it matches a single day. IncludeFilter is off for both date filters.
            .DefaultData = "'" & lstrBeginDate & "' and '" & lstrEndDate & "'"
            .CaptionInfo = "Begin Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(2)
            .SQLInfo = " enddate "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lstrBeginDate & "' and '" & lstrEndDate & "'"
            .CaptionInfo = "End Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        With gacFilterFields(3)
            ' The opening parenthesis here is closed only by the ")" at the end of DefaultData, so
            ' SQLInfo and DefaultData must change together. Joined, they read " and (a.delete_ind
            ' = 'N')".
            .SQLInfo = " and (a.delete_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = " = 'N')"
            .CaptionInfo = "Deleted"
            .SQLStatement = 2
        End With

        With gacFilterFields(4)
            .DataType = 21
            .TabType = CType(TEMP_TABLE_TYPES.Practice_And_Clinic_Table, String)
            .SQLStatement = 2
            ' Filter fields 4 to 6 carry join fragments against the PR, EV and RS temp tables.
            ' Their TabType matches the type stored for that table in gacTempTbls, and each
            ' fragment compares alias a from step 2 with the temp table's key column.
            .TempTableSQL = "AND a.practice_id = " & lstrPRTempTable & ".practice_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(5)
            .DataType = 21
            .TabType = CType(TEMP_TABLE_TYPES.Event_Table, String)
            .SQLStatement = 2
            .TempTableSQL = "AND a.event_id = " & lstrEvTempTable & ".event_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(6)
            .DataType = 21
            .TabType = CType(TEMP_TABLE_TYPES.Resource_Table, String)
            .SQLStatement = 2
            .TempTableSQL = "AND a.resource_id = " & lstrRSTempTable & ".resource_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(7)
            ' Filter fields 7 and 8 default to keeping only waitlist rows that already have an
            ' interim or a final appointment id, respectively.
            .SQLInfo = " and a.interim_appt_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = " is not null "
            .CaptionInfo = "Interim Appt"
            .SQLStatement = 2
        End With

        With gacFilterFields(8)
            .SQLInfo = " and a.final_appt_id"
            .DataType = 16
            .FormatString = Nothing
            .DefaultData = " is not null "
            .CaptionInfo = "Final Appt"
            .SQLStatement = 2
        End With

        ' The waitlist status filter carries no SQL fragment of its own, only a caption, a data
        ' type and the default text "none".
        With gacFilterFields(9)
            .SQLInfo = Nothing
            .DataType = 34
            .FormatString = Nothing
            .DefaultData = "none"
            .CaptionInfo = "Waitlist Statuses"
            .SQLStatement = 2
        End With

        '*********************************CREATE TRANSACTIONS
        gcTrans = New MITAREXTransType
        With gcTrans
            ' Init is called before any property is set, so the transaction starts from its
            ' initial state before the select is described.
            .Init()
            'SELECT Trans
            .Trans = "select"
            ' The final select reads the working table. Every name in Columns has to be a column
            ' created in step 1.
            .Table = lstrFATempTable
            .Columns = "person_id, " &
                "practice_name, " &
                "first_name, " &
                "middle_name, " &
                "last_name, " &
                "person_nbr, " &
                "status_textaddress_line_1, " &
                "address_line_2, " &
                "city, " &
                "state, " &
                "zip, " &
                "county_desc, " &
                "home_phone, " &
                "day_phone, " &
                "day_phone_ext, " &
                "contact_pref, " &
                "contact_pref_value, " &
                "event, " &
                "locations_text, " &
                "resource_desc, " &
                "begindate, " &
                "enddate, " &
                "begintime, " &
                "endtime, " &
                "duration, " &
                "mo_ind, " &
                "tu_ind, " &
                "we_ind, " &
                "th_ind, " &
                "fr_ind, " &
                "sa_ind, " &
                "su_ind, " &
                "interim_appt_date, " &
                "interim_appt_begin_time, " &
                "interim_event_desc, " &
                "interim_resource_desc, " &
                "interim_location_name, " &
                "final_appt_date, " &
                "final_appt_begin_time, " &
                "final_event_desc, " &
                "final_resource_desc, " &
                "final_location_name, " &
                "delete_ind, " &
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
                "creator_name, " &
                "create_timestamp, " &
                "signature_name, " &
                "modify_timestamp, " &
                "practice_id, " &
                "waitlist_id, " &
                " interim_appt_id, " &
                "final_appt_id, " &
                "location_id, " &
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
            .OrderBy = "order by practice_name, plan_name, last_name, last_visit_date, last_visit_loc_name "
        End With

        '*********************************CREATE COLUMN COLLECTION
        gacColumns = Nothing

        ' The column count depends on the practice preference: 81 slots when multiple contact
        ' numbers are supported, 80 otherwise. The one extra slot is the Notification Preferences
        ' column added near the end under the same preference. The preference is read again there,
        ' and both reads must agree or the last slot is left unfilled or overrun.
        If CType(gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PracticeSupportsMultipleContactNumbers, False), Boolean) Then
            ReDim gacColumns(81)
        Else
            ReDim gacColumns(80)
        End If

        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            ' Every column starts with FilterType 6. Only the entries below that set FilterType
            ' replace it.
            gacColumns(i).FilterType = 6
        Next i

        ' Each block advances i before filling, starting from 1 here. The column count is
        ' therefore fixed by the number of blocks, and the final block lands exactly on
        ' UBound(gacColumns).
        i = 1
        With gacColumns(i)
            .ColumnName = "Person ID"
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 1
            .FilterType = 1
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            ' Filtering uses the order last, first, middle, while SQLColumn lists the same three
            ' fields as first, middle, last.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .SortOrder = 2
            .ColumnGroupBy = True
            .FormatCol = 16
            .ColumnAlias = 94
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Status"
            .ColumnWidth = 0
            .FilterColumn = "status_text"
            .ColumnAlias = 169
            .ColumnDescription = "Waitlist Status"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 0
            ' One display column covers three table columns, and FormatCol combines them into a
            ' single "City, State Zip" cell.
            .FilterColumn = "city, state, zip"
            .FormatCol = 77
            .ColumnAlias = 11
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "22"
            .ColumnAlias = 15
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "home_phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_seq"
            .ColumnAlias = 456
            ' 42 is the index of the step that computes all six _seq columns.
            .SQLStatement = "42"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_comment"
            .ColumnAlias = 457
            ' 41 is the index of the step that copies the comment and extra contact fields from
            ' person.
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Day Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_seq"
            .ColumnAlias = 458
            .SQLStatement = "42"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Day Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_comment"
            .ColumnAlias = 459
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 460
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Alt Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_seq"
            .ColumnAlias = 461
            .SQLStatement = "42"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Alt Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_comment"
            .ColumnAlias = 462
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .FormatCol = 5
            .ColumnAlias = 463
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sec Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_seq"
            .ColumnAlias = 464
            .SQLStatement = "42"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sec Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_comment"
            .ColumnAlias = 465
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 14
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Email Addr Pos"
            .ColumnWidth = 0
            .FilterColumn = "email_address_seq"
            .ColumnAlias = 466
            .SQLStatement = "42"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Email Addr Comment"
            .ColumnWidth = 0
            .FilterColumn = "email_address_comment"
            .ColumnAlias = 467
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone"
            .FormatCol = 5
            .ColumnAlias = 2597
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Cell Ph Pos"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_seq"
            .ColumnAlias = 3285
            .SQLStatement = "42"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Cell Ph Comment"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_comment"
            .ColumnAlias = 3284
            .SQLStatement = "41"
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Contact Pref"
            .ColumnWidth = 0
            .FilterColumn = "contact_pref"
            .ColumnAlias = 455
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Contact Pref Value"
            .ColumnWidth = 0
            .FilterColumn = "contact_pref_value"
            .ColumnAlias = 1012
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Event"
            .ColumnWidth = 80
            .FilterColumn = "event"
            .SQLStatement = "6"
            .ColumnAlias = 452
        End With

        ' Both branches take exactly one slot and differ only in width, 240 when MMShowLocation
        ' returns true and 0 otherwise. The column count stays the same either way.
        If (MMShowLocation()) Then
            i = i + 1
            With gacColumns(i)
                .ColumnName = "Loc Name"
                .ColumnWidth = 240
                .FilterColumn = "locations_text"
                .ColumnAlias = 73
            End With
        Else
            i = i + 1
            With gacColumns(i)
                .ColumnName = "Loc Name"
                .ColumnWidth = 0
                .FilterColumn = "locations_text"
                .ColumnAlias = 73
            End With
        End If

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Res Name"
            .ColumnWidth = 80
            .FilterColumn = "resource_desc"
            .SQLStatement = "8"
            .ColumnAlias = 445
            .FilterType = 1
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Begin Dt"
            .ColumnWidth = 58
            .FilterColumn = "begindate"
            .SortOrder = 3
            .FormatCol = 13
            .ColumnAlias = 1013
            .FilterType = 1
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "End Dt"
            .ColumnWidth = 58
            .FilterColumn = "enddate"
            .FormatCol = 13
            .ColumnAlias = 1014
            .FilterType = 1
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 43
            .FilterColumn = "begintime"
            .FormatCol = 14
            .ColumnAlias = 447
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "End Tm"
            .ColumnWidth = 43
            .FilterColumn = "endtime"
            .FormatCol = 14
            .ColumnAlias = 448
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Dur"
            .ColumnWidth = 0
            .FilterColumn = "duration"
            .ColumnAlign = 2
            .FormatCol = 9
            .ColumnAlias = 991
            .FilterType = 3
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Mon"
            .ColumnWidth = 0
            .FilterColumn = "mo_ind"
            .FormatCol = 45
            .ColumnAlias = 1015
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Tu"
            .ColumnWidth = 0
            .FilterColumn = "tu_ind"
            .FormatCol = 45
            .ColumnAlias = 1016
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Wed"
            .ColumnWidth = 0
            .FilterColumn = "we_ind"
            .FormatCol = 45
            .ColumnAlias = 1017
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Thr"
            .ColumnWidth = 0
            .FilterColumn = "th_ind"
            .FormatCol = 45
            .ColumnAlias = 1018
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Fri"
            .ColumnWidth = 0
            .FilterColumn = "fr_ind"
            .FormatCol = 45
            .ColumnAlias = 1019
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sat"
            .ColumnWidth = 0
            .FilterColumn = "sa_ind"
            .FormatCol = 45
            .ColumnAlias = 1020
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Sun"
            .ColumnWidth = 0
            .FilterColumn = "su_ind"
            .FormatCol = 45
            .ColumnAlias = 1045
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interim Appt Date"
            .ColumnWidth = 0
            .FilterColumn = "interim_appt_date"
            .FormatCol = 13
            .ColumnAlias = 1021
            .FilterType = 1
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interim Appt Time"
            .ColumnWidth = 0
            .FilterColumn = "interim_appt_begin_time"
            .FormatCol = 14
            .ColumnAlias = 1022
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interim Appt Event"
            .ColumnWidth = 0
            .FilterColumn = "interim_event_desc"
            .ColumnAlias = 1023
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interim Appt Resource"
            .ColumnWidth = 0
            .FilterColumn = "interim_resource_desc"
            .ColumnAlias = 1024
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interim Appt Location"
            .ColumnWidth = 0
            .FilterColumn = "interim_location_name"
            .ColumnAlias = 1025
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Final Appt Date"
            .ColumnWidth = 0
            .FilterColumn = "final_appt_date"
            .FormatCol = 13
            .ColumnAlias = 1026
            .FilterType = 1
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Final Appt Time"
            .ColumnWidth = 0
            .FilterColumn = "final_appt_begin_time"
            .FormatCol = 14
            .ColumnAlias = 1027
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Final Appt Event"
            .ColumnWidth = 0
            .FilterColumn = "final_event_desc"
            .ColumnAlias = 1028
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Final Appt Resource"
            .ColumnWidth = 0
            .FilterColumn = "final_resource_desc"
            .ColumnAlias = 1029
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Final Appt Location"
            .ColumnWidth = 0
            .FilterColumn = "final_location_name"
            .ColumnAlias = 1030
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
            .FilterType = 1
        End With

        i = i + 1
        ' The first label is read by casting a numeric key to EnterprisePreferenceKeyID, while the
        ' other thirteen use named members. In VB, a string compares equal to Nothing when it is
        ' Nothing or empty, so an empty preference also gets the field name "ud_demo1" as its
        ' heading and a width of -1 instead of 0.
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(CType(4008, GalraNo.Epm.Components.App.EnterprisePreferenceKeyID), False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo1", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "10"
            .ColumnAlias = 181
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDdem02, False)
        With gacColumns(i)
            ' The same fallback is repeated for ud_demo2 to ud_demo14. A configured label becomes
            ' the heading with width 0, and a missing one leaves the raw field name with width -1.
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo2", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "11"
            .ColumnAlias = 182
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDdem03, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo3", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "12"
            .ColumnAlias = 183
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDdem04, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo4", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "13"
            .ColumnAlias = 184
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem05, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo5", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "14"
            .ColumnAlias = 185
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem06, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo6", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "15"
            .ColumnAlias = 186
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem07, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo7", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "16"
            .ColumnAlias = 187
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDdem08, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo8", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "17"
            .ColumnAlias = 188
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDdem09, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo9", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "18"
            .ColumnAlias = 189
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem10, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo10", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "19"
            .ColumnAlias = 190
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem11, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo11", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo11"
            ' The SQLStatement values for ud_demo11 to ud_demo14, 37 to 40, equal the indexes of
            ' the steps that fill those descriptions.
            .SQLStatement = "37"
            .ColumnAlias = 2570
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem12, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo12", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "38"
            .ColumnAlias = 2571
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem13, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo13", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "39"
            .ColumnAlias = 2572
        End With

        i = i + 1
        lstrNotificationPreferences = gcODBC.GetEnterprisePref(GalraNo.Epm.Components.App.EnterprisePreferenceKeyID.EP_UDDem14, False)
        With gacColumns(i)
            .ColumnName = IIf(lstrNotificationPreferences = Nothing, "ud_demo14", lstrNotificationPreferences)
            .ColumnWidth = IIf(lstrNotificationPreferences = Nothing, -1, 0)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "40"
            .ColumnAlias = 2573
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            ' 3 is the index of the step that fills creator_name. Modified By below names 4, which
            ' fills signature_name.
            .SQLStatement = "3"
            .ColumnAlias = 202
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            .SQLStatement = "4"
            .ColumnAlias = 204
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Waitlist ID"
            .ColumnType = 22
            ' Of all the columns, only the waitlist id is marked as the drill column. It is hidden
            ' with width -1, like the other id columns.
            .DrillColumn = True
            .ColumnWidth = -1
            .FilterColumn = "waitlist_id"
            .ColumnAlias = 1031
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Interim Appt ID"
            .ColumnWidth = -1
            .FilterColumn = "interim_appt_id"
            .ColumnAlias = 1032
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Final Appt ID"
            .ColumnWidth = -1
            .FilterColumn = "final_appt_id"
            .ColumnAlias = 493
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Lst Enc Date"
            .ColumnWidth = 0
            .FilterColumn = "last_visit_date"
            ' 35 and 36 are the indexes of the two steps that look up the latest prior encounter's
            ' date and location.
            .SQLStatement = "35"
            .FormatCol = 13
            .ColumnAlias = 2292
            .FilterType = 2
        End With

        i = i + 1
        With gacColumns(i)
            .ColumnName = "Lst Enc Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "last_visit_loc_name"
            .SQLStatement = "36"
            .ColumnAlias = 2293
            .FilterType = 6
        End With

        ' The preference is read a second time here. This block must run only when the first read
        ' made room for it, so that i reaches UBound exactly at the last column.
        If (CType(gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.PracticeSupportsMultipleContactNumbers, False), Boolean)) Then
            i = i + 1
            With gacColumns(i)
                .ColumnName = "Notification Preferences"
                .ColumnWidth = 0
                .FilterColumn = "notification_preferences"
                ' The list names every step in the notification chain, from creating the staging
                ' table in step 43 to folding the labels in step 51.
                .SQLStatement = "43,44,45,46,47,48,49,50,51"
                .ColumnAlias = 3249
            End With
        End If

        ' This block always fills the final slot, 80 or 81. location_id is set only by step 22, so
        ' this hidden column is null for rows without a matched final appointment.
        i = i + 1
        With gacColumns(i)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
        End With

    End Sub

End Module
