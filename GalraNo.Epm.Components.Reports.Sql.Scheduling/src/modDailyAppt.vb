' Builds the definition of the daily appointment list report and leaves it in shared globals
' instead of running it. gacTempTbls registers the temp tables to clear, and gacTransTS holds an
' ordered chain of SQL statements. gacFilterFields holds the user filters, gcTrans holds the final
' SELECT, and gacColumns describes the output columns. The chain creates one working table and
' inserts a row for each appointment and resource. It then runs updates that each fill a few
' columns from lookup tables, so many statements depend on values written by earlier ones.
' Practice and enterprise preferences choose captions, hidden columns and a few optional steps.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' Holds only the setup routine below. Everything it produces goes into globals (gacTempTbls,
''' gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans, gacColumns), so whatever runs the report
''' reads its setup from those arrays after this routine has filled them.
''' </summary>
Module modDailyAppt
    ''' <summary>
    ''' Rebuilds each global report array with ReDim, so calling it again discards any earlier
    ''' setup. Index 0 of every array is left empty because each loop and each With block starts at
    ''' 1.
    ''' </summary>
    Public Sub NGSetupDailyApptList()
        ' Also serves as the write cursor for gacColumns later on. Its largest value is the column
        ' bound, under 170, so Short is wide enough.
        Dim i As Short = 0          'generic counter variable
        ' Counts filter fields as they are added. Its final value trims gacFilterFields with ReDim
        ' Preserve, so every filter block must advance it exactly once before writing.
        Dim c As Integer            'column counter variable
        Dim sNHD1ColHead As String  'New Health Data column header from practice pref
        ' sNHD1ColHead to sNHD8ColHead are only compared with an empty string. When one is empty,
        ' the matching chart user-defined column gets a fixed "Chart Udf n" caption instead.
        Dim sNHD2ColHead As String
        Dim sNHD3ColHead As String
        Dim sNHD4ColHead As String
        Dim sNHD5ColHead As String
        Dim sNHD6ColHead As String
        Dim sNHD7ColHead As String
        Dim sNHD8ColHead As String

        'ar 4702 
        Dim sTFUDF20013071Enterprisepref1 As String 'epref 4004 'Provider_subgrouping1'
        Dim sTFUDF20013071Enterprisepref2 As String 'epref 4005 'Provider_subgrouping2'

        'BF 7/14/03 added BegDate and EndDate variables to avoid problems with UpdateAllTempTables in DB pkg
        Dim sBegDate As String      'variables will be used to hold BegDate and EndDate for all temp tables
        ' Both dates are set from the same call with the same format, so the two date filters
        ' default to a range that starts and ends on the current date.
        Dim sEndDate As String

        'table alias variables will be used to keep track of temp table names and to aid in maint.
        Dim sDATab As String        'Daily Appt report all table
        Dim sOTab As String         'Originating user table
        Dim sMUTab As String        'Encounter user table
        Dim sASUTab As String       'Appointment sched user table
        ' sFATab is the working table that the create, insert and nearly every update below act
        ' on. The final SELECT reads it under the alias fin.
        Dim sFATab As String        'Final Appointments table
        Dim sETab As String         'Events table
        Dim sRsTab As String        'Resources table
        Dim sLTab As String         'Location table
        Dim sAPTab As String        'AS provider table
        Dim sEPTab As String        'Encounter provider table
        Dim sFPTab As String        'Final patient info table

        ' Used by the practice filter link, where its practice_id is joined to the ap, am and ev
        ' aliases of the populate statement.
        Dim sCRTab As String        'Combined Resource code table
        Dim sVFT1Tab As String      'Visit filter temp table 1
        Dim sVFT2Tab As String

        'AR9321
        Dim sNPTab As String        'Notification preferences temp table

        ' Reused for every statement. Each transaction block begins with a plain assignment rather
        ' than an append, so no text from one statement leaks into the next.
        Dim sSQL As String          'used to build sSQL statements

        'AR11045
        Dim sENCENBR As String
        ' sPRACUD1 to sPRACUD8 hold appointment user-defined captions. A value that is blank after
        ' Trim makes the column fall back to its raw column name with width -1.
        Dim sPRACUD1 As String
        Dim sPRACUD2 As String
        Dim sPRACUD3 As String
        Dim sPRACUD4 As String
        Dim sPRACUD5 As String
        Dim sPRACUD6 As String
        Dim sPRACUD7 As String
        Dim sPRACUD8 As String

        ' All practice and enterprise preferences used for captions are read before any table or
        ' column is defined. CStr turns each returned value into a string so the later
        ' empty-string tests compare strings.
        With gcODBC
            ' Preferences 1103 and 1104 caption user_defined1 and user_defined2. The same two
            ' preferences are read again when those columns are sized.
            sPRACUD1 = CStr(.GetPracticePref(1103, False))
            sPRACUD2 = CStr(.GetPracticePref(1104, False))
            ' Preferences 1171 to 1176 caption user_defined3 through user_defined8. The last four
            ' of these label description columns rather than the raw id columns.
            sPRACUD3 = CStr(.GetPracticePref(1171, False))
            sPRACUD4 = CStr(.GetPracticePref(1172, False))
            sPRACUD5 = CStr(.GetPracticePref(1173, False))
            sPRACUD6 = CStr(.GetPracticePref(1174, False))
            sPRACUD7 = CStr(.GetPracticePref(1175, False))
            sPRACUD8 = CStr(.GetPracticePref(1176, False))
            ' Preferences 1409 to 1412 and 1485 to 1488 caption the eight chart user-defined
            ' columns nc_user_defined1 to nc_user_defined8, in that order.
            sNHD1ColHead = CStr(.GetPracticePref(1409, False))
            sNHD2ColHead = CStr(.GetPracticePref(1410, False))
            sNHD3ColHead = CStr(.GetPracticePref(1411, False))
            sNHD4ColHead = CStr(.GetPracticePref(1412, False))
            sNHD5ColHead = CStr(.GetPracticePref(1485, False))
            sNHD6ColHead = CStr(.GetPracticePref(1486, False))
            sNHD7ColHead = CStr(.GetPracticePref(1487, False))
            sNHD8ColHead = CStr(.GetPracticePref(1488, False))
            ' Enterprise-level rather than practice-level preferences. They caption the provider
            ' subgrouping description columns that the populate statement fills from the provider
            ' subgrouping lists.
            sTFUDF20013071Enterprisepref1 = CStr(.GetEnterprisePref(4004, False))
            sTFUDF20013071Enterprisepref2 = CStr(.GetEnterprisePref(4005, False))
        End With

        'create the temp tables for the report
        sBegDate = gcODBC.DBGetDateTime("YYYYMMDD")
        sEndDate = gcODBC.DBGetDateTime("YYYYMMDD")

        'set the number of temp tables to clear for the report instance
        ReDim gacTempTbls(14)
        ' Every slot gets a new object before its With block sets it, so no setting from an
        ' earlier run of the report carries over.
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i

        'set variables for sub temp table names so that code maint. is easier
        'AR9321 Get notification preferences temp table.
        sRsTab = gcReportMisc.GetRptTempTableName("RS")
        sETab = gcReportMisc.GetRptTempTableName("EV")
        sDATab = gcReportMisc.GetRptTempTableName("AS")
        sOTab = gcReportMisc.GetRptTempTableName("OR")
        sFATab = gcReportMisc.GetRptTempTableName("FA")
        sCRTab = gcReportMisc.GetRptTempTableName("PR")
        sLTab = gcReportMisc.GetRptTempTableName("LO")
        sMUTab = gcReportMisc.GetRptTempTableName("CR")
        sVFT1Tab = gcReportMisc.GetRptTempTableName("L1")
        sVFT2Tab = gcReportMisc.GetRptTempTableName("L2")
        sASUTab = gcReportMisc.GetRptTempTableName("MP")
        sAPTab = gcReportMisc.GetRptTempTableName("AP")
        sFPTab = gcReportMisc.GetRptTempTableName("RF")
        sNPTab = gcReportMisc.GetRptTempTableName("NP")


        ' Slot numbers in gacTempTbls are independent of transaction numbers. The ordering here
        ' carries no meaning; what matters is that every table name used later is registered
        ' somewhere in slots 1 to 14.
        With gacTempTbls(1)
            .TempTblName = sDATab
            .TempTblType = TempTableType.FinalAppointments
            .TempTblAll = True
        End With

        'Originating_User_Mstr
        With gacTempTbls(2)
            .TempTblName = sOTab
            .TempTblType = TempTableType.FinalAppointments
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = sFATab
            .TempTblType = TempTableType.FinalAppointments
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sRsTab
            .TempTblType = TempTableType.ResourcesMaster
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = sETab
            .TempTblType = TempTableType.EventsMaster
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = sLTab
            .TempTblType = TempTableType.LocationMaster
            .TempTblAll = True
        End With

        ' The practice table is the only entry registered with TempTblAll set to False. Its name
        ' sCRTab is what the practice filter link joins against.
        With gacTempTbls(7)
            .TempTblName = sCRTab
            .TempTblType = TempTableType.PracticeMaster
            .TempTblAll = False
        End With

        With gacTempTbls(8)
            .TempTblName = sMUTab
            .TempTblType = TempTableType.CREATORMaster
            .TempTblAll = True
        End With

        With gacTempTbls(9)
            .TempTblName = sVFT1Tab
            .TempTblType = TempTableType.VisitFilterTemp1
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            .TempTblName = sVFT2Tab
            .TempTblType = TempTableType.VisitFilterTemp2
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = sASUTab
            .TempTblType = TempTableType.MarketingPlan
            .TempTblAll = True
        End With

        With gacTempTbls(12)
            .TempTblName = sAPTab
            .TempTblType = TempTableType.AttProviderMaster
            .TempTblAll = True
        End With

        With gacTempTbls(13)
            .TempTblName = sFPTab
            .TempTblType = TempTableType.RefProviderMaster
            .TempTblAll = True
        End With

        ' The notification preferences table is registered with the FinalAppointments type, the
        ' same type given to slots 1, 2 and 3.
        With gacTempTbls(14)
            .TempTblName = sNPTab
            .TempTblType = TempTableType.FinalAppointments
            .TempTblAll = True
        End With

        'end temp table creation 

        'Instantiate and initialize the transaction object
        ReDim gacTransTS(107)
        ' Sized the same as gacTransTS so every statement index has a filter type. All start as
        ' SELECT1 and this routine never changes any of them.
        ReDim gayFilterSQLType(107)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            ' Every index from 1 to 107 also gets a new MITAREXTransTSType in the line above.
            ' Slots set to Nothing or vbNullString below still hold an object.
            gayFilterSQLType(i) = FILTERSQLTYPE.SELECT1
        Next

        'The first transaction drops the existing temp table (sFATemp) with the same name,
        '    then, recreates the table and reads data into the temp table.

        'The code continues to read the data into the temp table (sFATemp) and updates 
        'most of the columns with the data relevant to that particular column.

        'All transactions should have the proper where clauses set correctly to ensure that the 
        'data between the owning practice and the temp table is properly linked.

        'create temp table
        sSQL = gcODBC.CreateTempTableConversion(sFATab, Nothing) & " (" & "practice_id char(4) not null, " & _
            "practice_name varchar(40) null, " & _
            "appt_id uniqueidentifier not null, " & _
            "resource_id uniqueidentifier not null, " & _
            "resource_desc varchar(30) null, " & _
            "appt_date char(8) not null, " & _
            "begintime char(4) not null, " & _
            "endtime char(4) not null, " & _
            "duration int null, " & _
            "first_name varchar(60) null, " & _
            "middle_name varchar(88) null, " & _
            "last_name varchar(60) null, " & _
            "ssn char(9) null , " & _
             "county_id uniqueidentifier, " & _
            "county_desc varchar(100) null, " & _
            "event varchar(30) not null, " & _
            "event_chain uniqueidentifier null, " & _
            "details varchar(255) null, " & _
            "home_phone varchar(10) null, " & _
            "work_phone varchar(10) null, " & _
            "work_extension varchar(10) null, " & _
            "rendering_provider_id uniqueidentifier null, " & _
            "refer_provider_id uniqueidentifier null, " & _
            "att_provider_name varchar(75) null, " & _
            "rfr_provider_name varchar(75) null, " & _
            "user_defined1 varchar(40) null, " & _
            "user_defined2 varchar(40) null, " & _
            "confirm_ind char(1) null,  " & _
            "cancel_ind char(1) null, " & _
            "proc_as_precept_ind char(1) null, " & _
            "med_rec_nbr char(12) null, " & _
            "date_of_birth char(8) null, " & _
            "date_of_birth_age char(8) null, " & _
            "sex char(1), " & _
             "sex_desc varchar(30) null, " & _
             "person_id uniqueidentifier null, " & _
             "delete_ind char(1) null, " & _
             "retain_ind char(1) null, " & _
             "resched_ind char(1) null, " & _
             "cancel_reason uniqueidentifier null, " & _
             "cancel_desc varchar(100) null, " & _
             "resched_reason uniqueidentifier null, " & _
             "resched_desc varchar(100) null, " & _
             "appt_kept_ind char(1) null, " & _
             "location_id uniqueidentifier null, " & _
             "location_name varchar(40) null, " & _
             "appt_status char(1) null, " & _
             "appt_status_text char(10) null, " & _
             "orig_create_timestamp datetime null, " & _
             "orig_created_by int null, " & _
             "create_timestamp datetime null, " & _
             "created_by int null, " & _
             "modified_by int null, " & _
             "modify_timestamp datetime null, " & _
             "creator_name varchar(40) null, " & _
             "orig_creator_name varchar(40) null, " & _
             "sig_name varchar(40) null, " & _
             "email_address char(80) null, " & _
             "checkin_datetime datetime null, " & _
             "checkout_datetime datetime null, " & _
             "enc_id uniqueidentifier null, " & _
             "elapsedtime integer null, " & _
             "med_rec_term_digit char(14) null, " & _
             "todays_bal numeric(19,2) null, " & _
             "self_bal numeric(19,2) null, " & _
             "task_count integer null, " & _
             "nc_user_defined1 varchar(40) null, " & _
             "nc_user_defined2 varchar(40) null, " & _
             "nc_user_defined3 varchar(40) null, " & _
             "nc_user_defined4 varchar(40) null, " & _
             "nc_user_defined5 varchar(40) null, " & _
             "nc_user_defined6 varchar(40) null, " & _
             "nc_user_defined7 varchar(40) null, " & _
             "nc_user_defined8 varchar(40) null, " & _
             "patient_status_id uniqueidentifier null, " & _
             "patient_status_desc varchar(100) null, " & _
             "patient_status_rsn_chng_id uniqueidentifier null, " & _
             "patient_status_reason_desc varchar(100) null, " & _
             "ud_demo1_id uniqueidentifier null, " & _
             "ud_demo1 char(100) null, " & _
             "ud_demo2_id uniqueidentifier null, " & _
             "ud_demo2 char(100) null, " & _
             "ud_demo3_id uniqueidentifier null, " & _
             "ud_demo3 char(100) null, " & _
             "ud_demo4_id uniqueidentifier null, " & _
             "ud_demo4 char(100) null, " & _
             "ud_demo5_id uniqueidentifier null, " & _
             "ud_demo5 char(100) null, " & _
             "ud_demo6_id uniqueidentifier null, " & _
             "ud_demo6 char(100) null, " & _
             "ud_demo7_id uniqueidentifier null, " & _
             "ud_demo7 char(100) null, " & _
             "ud_demo8_id uniqueidentifier null, " & _
             "ud_demo8 char(100) null, " & _
             "ud_demo9_id uniqueidentifier null, " & _
             "ud_demo9 char(100) null, " & _
             "ud_demo10_id uniqueidentifier null, " & _
             "ud_demo10 char(100) null, " & _
             "ud_demo11_id uniqueidentifier null, " & _
             "ud_demo11 char(100) null, " & _
             "ud_demo12_id uniqueidentifier null, " & _
             "ud_demo12 char(100) null, " & _
             "ud_demo13_id uniqueidentifier null, " & _
             "ud_demo13 char(100) null, " & _
             "ud_demo14_id uniqueidentifier null, " & _
             "ud_demo14 char(100) null, " & _
             "baddebt_amt numeric(19,2) null, " & _
             "self_less_baddebt_amt numeric(19,2) null, " & _
             "day_phone char(10) null, " & _
             "day_phone_ext varchar(10) null, " & _
             "first_app_ind char(1) null, " & _
             "last_app_ind char(1) null, " & _
             "location_subgrouping1_id uniqueidentifier null, " & _
             "location_subgrouping2_id uniqueidentifier null, " & _
             "location_subgrouping1_desc varchar(100) null, " & _
             "location_subgrouping2_desc varchar(100) null, " & _
             "person_payer_id uniqueidentifier null, " & _
             "payer_name varchar(40) null, " & _
             "def_guar_id uniqueidentifier, " & _
             "def_guar_type char(1) null, " & _
             "ins_list_payer_name varchar(40) null, " & _
             "ins_list_person_payer_id uniqueidentifier, " & _
             "enc_nbr numeric(12,0) null, " & _
             "expired_ind char(1) null, " & _
             "address_line_1 varchar(55) null, " & _
             "address_line_2 varchar(55) null, " & _
             "city varchar(35) null, " & _
             "state varchar(3) null, " & _
             "zip varchar(9) null, " & _
             "num_appts int null, " & _
             "nickname varchar(60) null, " & _
             "orig_appt_id uniqueidentifier, " & _
             "prior_last_name varchar(40) null, " & _
             "contact_pref_desc varchar(50) null, " & _
             "home_phone_comment varchar(50) null, " & _
             "day_phone_comment varchar(50) null, " & _
             "alt_phone_comment varchar(50) null, " & _
             "sec_home_phone_comment varchar(50) null,  " & _
             "email_address_comment varchar(50) null, " & _
             "home_phone_seq integer null, " & _
             "day_phone_seq integer null, " & _
             "alt_phone_seq integer null, " & _
             "sec_home_phone_seq integer null,  " & _
             "email_address_seq integer null, " & _
             "alt_phone char(10) null, " & _
             "alt_phone_ext varchar(10) null, " & _
             "sec_home_phone char(10) null, " & _
             "person_nbr char(12) null, " & _
             "other_id_number varchar(15),  " & _
             "external_id varchar(80), " & _
             "appt_description varchar(122) null, " & _
             "mrkt_plan_id uniqueidentifier null, " & _
             "mrkt_source_id uniqueidentifier null, " & _
             "mrkt_source_type integer null,  " & _
             "mrkt_comments varchar(255) null, " & _
             "mrkt_details varchar(255), " & _
             "mrkt_plan uniqueidentifier null, " & _
             "marketing_desc varchar(40) null, " & _
             "marketing_plan_desc varchar(100) null, " & _
             "financial_class uniqueidentifier null, " & _
             "financial_class_desc varchar(100) null, " & _
             "ins_list_financial_class uniqueidentifier null, " & _
             "ins_list_financial_class_desc varchar(100) null, " & _
             "appt_date_yyyymmdd char(8) null, " & _
             "guar_id uniqueidentifier, " & _
             "guar_type char(1) null, " & _
             "guar_name varchar(150) null, " & _
             "guar_address_line_1 varchar(55) null, " & _
             "guar_address_line_2 varchar(55) null, " & _
             "guar_city varchar(35) null, " & _
             "guar_state char(3) null, " & _
             "guar_zip char(9) null, " & _
             "guar_country_id uniqueidentifier, " & _
             "guar_home_phone char(10) null, " & _
             "guar_day_phone char(10) null, " & _
             "guar_day_phone_ext varchar(10) null, " & _
             "patient_guar_relation varchar(200) null, " & _
             "guar_person_nbr varchar(12) null, " & _
             "casemgt_case_id uniqueidentifier, " & _
             "case_num numeric(12,0) null, " & _
             "case_desc varchar(255) null, " & _
             "case_sts varchar(40) null, " & _
             "case_emp_id uniqueidentifier, " & _
             "case_emp_name varchar(40) null, "
        ' The working table's column list continues across several appends. The order of columns
        ' here is the order the INSERT in transaction 2 must supply values in, because that INSERT
        ' names no target columns.
        sSQL = sSQL & "user_defined3 varchar(40) null, "
        sSQL = sSQL & "user_defined4 varchar(40) null, "

        ' These four columns are 36 characters wide, the text length of a uniqueidentifier.
        ' Transactions 67 to 70 match them against mstr_list_item_id to fill the four _desc
        ' columns.
        sSQL = sSQL & "user_defined5 varchar(36) null, "
        sSQL = sSQL & "user_defined6 varchar(36) null, "
        sSQL = sSQL & "user_defined7 varchar(36) null, "
        sSQL = sSQL & "user_defined8 varchar(36) null, "

        'ARline6104
        sSQL = sSQL & "user_defined5_desc varchar(100) null, "
        sSQL = sSQL & "user_defined6_desc varchar(100) null, "
        sSQL = sSQL & "user_defined7_desc varchar(100) null, "
        sSQL = sSQL & "user_defined8_desc varchar(100) null, "

        ' The two provider subgrouping descriptions are filled by the populate statement itself,
        ' from mstr_lists joined through the resource's provider, not by a later update.
        sSQL = sSQL & "prov_subgrouping1_desc varchar(100), " & _
                      "prov_subgrouping2_desc varchar(100), " & _
                      "policy_nbr varchar(80) null, " & _
                      "ins_list_policy_nbr varchar(80) null, " & _
                      "last_visit_date char(8) null, " & _
                      "last_visit_loc_name varchar(40) null, " & _
                      "next_appt_id uniqueidentifier null, " & _
                      "next_event_id uniqueidentifier null, " & _
                      "next_event_name varchar(30) null, " & _
                      "next_appt_date char(8) null, " & _
                      "next_begintime char(4) null, " & _
                      "patient_age_unformatted integer null, " & _
                      "patient_age_dos_unformatted integer null, " & _
                      "auth_code varchar(1000) null, " & _
                      "referral_nbr varchar(1000) null, " & _
                      "ins_list_auth_code varchar(1000) null, " & _
                      "ins_list_referral_nbr varchar(1000) null, " & _
                      " primarycare_prov_name varchar(75) null , " & _
                      "primarycare_prov_id uniqueidentifier null, " & _
                      "patient_age_in_months integer null,patient_age_in_months_on_dos integer null, " & _
                      "lst_enc_contracted_payer_ind char(1) null, " & _
                      "ins_list_contracted_payer_ind char(1) null,ins2_name varchar(40) null,ins3_name varchar(40) null,"

        ' The last append closes the column list and adds the CreateTempTableOnCommitPreserveRows
        ' suffix. That suffix is named for the ON COMMIT PRESERVE ROWS clause, which keeps temp
        ' rows across commits where the DBMS uses it.
        sSQL = sSQL & " elig_status varchar(30) null,elig_response varchar(30) null , guar_person_payer_id2 uniqueidentifier null, guar_payer_name2 varchar(40) null, guar_person_payer_id3 uniqueidentifier null , guar_payer_name3 varchar(40) null, portal_enrollment varchar(40) null, notification_preferences varchar(70) null, cell_phone char(10) null, cell_phone_comment varchar(50) null, cell_phone_seq integer null ) " & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Transaction 1 only creates the working table. It must run before the populate in
        ' transaction 2 and before every update that targets sFATab.
        gacTransTS(1).Sql = sSQL
        'end ct1

        'populate temp table from appointments
        sSQL = "INSERT into " & sFATab & " "
        ' Values are positional against the CREATE TABLE above. Each '', null or 0 is a
        ' placeholder for a column that a later update fills, so adding or removing a table column
        ' needs the same change at the same position here. The age columns subtract one year when
        ' the birthday's month*100+day is later in the year than today's. A birth month-day of
        ' 1231 against today's 615 gives 1231 > 615, so one year less than the raw year
        ' difference. The month ages subtract one when the birth day of month is greater than
        ' today's.
        sSQL = sSQL & "SELECT ap.practice_id, '', ap.appt_id, am.resource_id, '', " & _
                        "ap.appt_date, ap.begintime, ap.endtime, ap.duration, ap.first_name, " & _
                        "CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("per.nickname") & ") THEN isnull(per.middle_name,'') " & _
                        gcODBC.GetDBConcat() & " ' (' " & _
                        gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & _
                        gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end, ap.last_name, per.ssn," & _
                        "per.county_id, null, ev.event, ap.appt_chain_id, ap.details, per.home_phone, ap.work_phone, ap.work_extension, " & _
                        "ap.rendering_provider_id, ap.refer_provider_id, '', '', ap.user_defined1 , ap.user_defined2, ap.confirm_ind, " & _
                        "ap.cancel_ind, ap.proc_as_precept_ind, '', per.date_of_birth, per.date_of_birth, per.sex, null, ap.person_id, ap.delete_ind, " & _
                        "ap.retain_ind, ap.resched_ind, cancel_reason, '', resched_reason, '', ap.appt_kept_ind, " & _
                        "ap.location_id, '', ap.appt_status, '', ap.create_timestamp as origts, ap.created_by as origcb, ap.create_timestamp, ap.created_by, ap.modified_by, ap.modify_timestamp, '', '', '', " & _
                        "per.email_address, null, null, enc_id, 0, null, 0, 0, 0, " & _
                        "null, null, null, null, null, null, null, null, null, null, " & _
                        "null, null, null, null, null, null, null, null, null, null, " & _
                        "null, null, null, null, null, null, null, null, null, null, " & _
                        "null, null, null, null, null, null, null, null, null, null, " & _
                        "0, 0, per.day_phone, per.day_phone_ext, ap.first_app_ind, ap.last_app_ind, " & _
                        "null, null, null, null, null, null, null, null, null, null, null, " & _
                        "per.expired_ind, per.address_line_1, per.address_line_2, per.city, per.state, per.zip, null, null, ap.orig_appt_id, per.prior_last_name, " & _
                        "per.contact_pref_desc, per.home_phone_comment, per.day_phone_comment, per.alt_phone_comment, per.sec_home_phone_comment, per.email_address_comment, " & _
                        "CASE WHEN (SUBSTRING(contact_seq,1,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 1 " & _
                        "WHEN (SUBSTRING(contact_seq,2,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 2 " & _
                        "WHEN (SUBSTRING(contact_seq,3,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 3 " & _
                        "WHEN (SUBSTRING(contact_seq,4,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 4 " & _
                        "WHEN (SUBSTRING(contact_seq,5,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 5 " & _
                        "WHEN (SUBSTRING(contact_seq,6,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 6 " & _
                        "ELSE NULL END, " & _
                        "CASE WHEN (SUBSTRING(contact_seq,1,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 1 " & _
                        "WHEN (SUBSTRING(contact_seq,2,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 2 " & _
                        "WHEN (SUBSTRING(contact_seq,3,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 3 " & _
                        "WHEN (SUBSTRING(contact_seq,4,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 4 " & _
                        "WHEN (SUBSTRING(contact_seq,5,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 5 " & _
                        "WHEN (SUBSTRING(contact_seq,6,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 6 " & _
                        "ELSE NULL END, " & _
                        "CASE WHEN (SUBSTRING(contact_seq,1,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 1 " & _
                        "WHEN (SUBSTRING(contact_seq,2,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 2 " & _
                        "WHEN (SUBSTRING(contact_seq,3,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 3 " & _
                        "WHEN (SUBSTRING(contact_seq,4,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 4 " & _
                        "WHEN (SUBSTRING(contact_seq,5,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 5 " & _
                        "WHEN (SUBSTRING(contact_seq,6,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 6 " & _
                        "ELSE NULL END, " & _
                        "CASE WHEN (SUBSTRING(contact_seq,1,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 1 " & _
                        "WHEN (SUBSTRING(contact_seq,2,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 2 " & _
                        "WHEN (SUBSTRING(contact_seq,3,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 3 " & _
                        "WHEN (SUBSTRING(contact_seq,4,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 4 " & _
                        "WHEN (SUBSTRING(contact_seq,5,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 5 " & _
                        "WHEN (SUBSTRING(contact_seq,6,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 6 " & _
                        "ELSE NULL END, " & _
                        "CASE WHEN (SUBSTRING(contact_seq,1,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 1 " & _
                        "WHEN (SUBSTRING(contact_seq,2,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 2 " & _
                        "WHEN (SUBSTRING(contact_seq,3,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 3 " & _
                        "WHEN (SUBSTRING(contact_seq,4,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 4 " & _
                        "WHEN (SUBSTRING(contact_seq,5,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 5 " & _
                        "WHEN (SUBSTRING(contact_seq,6,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 6  " & _
                        "ELSE NULL END, " & _
                        "per.alt_phone, per.alt_phone_ext, per.sec_home_phone, per.person_nbr, per.other_id_number, '', ap.description, " & _
                        "mrkt_plan_id, mrkt_source_id, mrkt_source_type, mrkt_comments, mrkt_details, null, null, null, null, null, null, null, ap.appt_date as appdate, " & _
                        "null, null, null, null, null, null, null, null, null, null, " & _
                        "null, null, null, null, casemgt_case_id, null, null, null, null, null, " & _
                        "ap.user_defined3, ap.user_defined4, ap.user_defined5, ap.user_defined6, ap.user_defined7, ap.user_defined8, " & _
                        "'', '', '', '', ml1.mstr_list_item_desc, ml2.mstr_list_item_desc, '', '', null, null, null, null, null, null, null, " & _
                        "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle10g, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & ", " & _
                        "patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle10g, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(ap.appt_date,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, ap.appt_date) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(ap.appt_date)*100 + DAY(ap.appt_date)) ) THEN 1 ELSE 0 END") & ", " & _
                        "null, null, null, null, " & _
                        " per.primarycare_prov_name , per.primarycare_prov_id, " & _
                        "Patient_age_in_months  =DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END " & _
                        ",patient_age_in_months_on_dos=DATEDIFF(MM, per.date_of_birth, ap.appt_date) - CASE WHEN (DAY(per.date_of_birth) > DAY(ap.appt_date)) THEN 1 ElSE 0 END, " & _
                        "null, null, null, null,null,null ,null,null,null,null, 'Not Enrolled' , null,per.cell_phone,per.cell_phone_comment," & _
                        "CASE WHEN (SUBSTRING(contact_seq,1,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 1 " & _
                        "WHEN (SUBSTRING(contact_seq,2,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 2 " & _
                        "WHEN (SUBSTRING(contact_seq,3,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 3 " & _
                        "WHEN (SUBSTRING(contact_seq,4,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 4 " & _
                        "WHEN (SUBSTRING(contact_seq,5,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 5 " & _
                        "WHEN (SUBSTRING(contact_seq,6,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 6  " & _
                        "ELSE NULL END  " & _
                        " "
        ' Person is a left join, so an appointment with no linked person still produces a row,
        ' with every per column null and middle_name ''. When a nickname is present the middle
        ' name becomes middle + ' (' + nickname + ')', so M with nickname N gives 'M (N)'. The
        ' inner join to appointment_members yields one row per resource booked on the appointment.
        ' The umng join only matches appointments created by one specific application login.
        sSQL = sSQL & "FROM appointments ap left outer join person per " & _
                            "ON ap.person_id = per.person_id " & _
                            "join appointment_members am " & _
                            "on am.practice_id = ap.practice_id and am.appt_id = ap.appt_id and ap.appt_date = am.appt_date " & _
                            "join events ev " & _
                            "on ev.practice_id = ap.practice_id and ev.event_id = ap.event_id " & _
                            "join resources r " & _
                            "on r.practice_id = ap.practice_id and r.resource_id = am.resource_id " & _
                            "left outer join provider_mstr pm " & _
                            "on r.phys_id = pm.provider_id " & _
                            "left outer join mstr_lists ml1 " & _
                            "on pm.provider_subgrouping1_id = ml1.mstr_list_item_id and ml1.mstr_list_type = 'provider_subgrouping' " & _
                            "left outer join mstr_lists ml2 " & _
                            "on pm.provider_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'provider_subgrouping' " & _
                            "left outer join user_mstr umng " & _
                            "on ap.created_by = umng.user_id and umng.login_id = 'NextMDApplication' "
        'ar line 9030 exclude the appointments that are being rescheduled right now
        'ar 6225 exclude schedule only (owner type D) as these are only booking for scheduling providers and not individuals 
        'exclude appointments made for scheduling providers

        sSQL = sSQL & "WHERE (ap.appt_type is null or ap.appt_type <> 'D') "

        ' Each *_seq column is the position, 1 to 6, of its letter in per.contact_seq, counted
        ' only when that contact value is not blank. With contact_seq 'DHE', filled home and day
        ' phones and an email, day_phone_seq is 1, home_phone_seq is 2 and email_address_seq is 3.
        ' A letter absent from the first six characters, or a blank contact value, leaves the
        ' sequence NULL.
        gacTransTS(2).Sql = sSQL

        'transaction 3
        'update rfr_provider_name with provider table name
        sSQL = "UPDATE " & sFATab & " "
        ' The explicit null test means only appointments that carry a referring provider id can
        ' take a provider_mstr description here. Rows left blank are handled by transaction 4.
        sSQL = sSQL & "SET rfr_provider_name = pm.description " & _
                      "FROM provider_mstr pm " & _
                      "WHERE " & sFATab & ".refer_provider_id = pm.provider_id and refer_provider_id is not null"
        ' OracleUpdateStatementConversion receives the UPDATE ... FROM text together with the
        ' separator used between SET assignments. Statements with a single assignment still pass
        ' '~' as that separator.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(3).Sql = sSQL
        'transaction 4
        sSQL = "UPDATE " & sFATab & " "
        ' Runs after transaction 3 and only touches rows whose rfr_provider_name is still blank or
        ' null. The name stored on the appointment is therefore used only when no provider record
        ' supplied one.
        sSQL = sSQL & "SET rfr_provider_name = ap.refer_provider_name " & _
                      "FROM appointments ap " & _
                      "WHERE " & sFATab & ".practice_id = ap.practice_id and " & _
                      sFATab & ".appt_id = ap.appt_id and " & gcODBC.GetDBIsBlankOrNull("" & sFATab & ".rfr_provider_name") & " "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(4).Sql = sSQL
        'transaction 5
        gacTransTS(5).Sql = Nothing

        'transaction 6
        ' added the cancel description to the temp table
        sSQL = "UPDATE " & sFATab & " "
        ' cancel_reason holds a master list item id. The list type test keeps a matching id from
        ' another list from supplying the cancel text; rows with no match keep the '' from the
        ' populate.
        sSQL = sSQL & "SET cancel_desc = ml.mstr_list_item_desc " & _
                      "FROM mstr_lists ml " & _
                      "WHERE " & sFATab & ".cancel_reason = ml.mstr_list_item_id " & _
                      "and ml.mstr_list_type = 'as_cancel_reason'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(6).Sql = sSQL
        'transaction 7

        sSQL = "UPDATE " & sFATab & " "
        ' Same lookup as the cancel description, for the reschedule reason id and the
        ' 'as_resched_reason' list.
        sSQL = sSQL & "SET resched_desc = ml.mstr_list_item_desc " & _
                      "FROM mstr_lists ml " & _
                      "WHERE " & sFATab & ".resched_reason = ml.mstr_list_item_id " & _
                      "and ml.mstr_list_type = 'as_resched_reason'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(7).Sql = sSQL
        'transaction 8
        sSQL = "UPDATE " & sFATab & " "
        ' Unlike the referring name, the rendering name has no fallback. Rows whose
        ' rendering_provider_id matches no provider keep the '' the populate statement wrote.
        sSQL = sSQL & "SET att_provider_name = pm.description " & _
                      "FROM provider_mstr pm " & _
                      "WHERE " & sFATab & ".rendering_provider_id = pm.provider_id "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(8).Sql = sSQL

        'transaction 9
        'determine status of the appointment
        '1) Set status to 'Kept' if kept
        sSQL = "UPDATE " & sFATab & " "
        ' Transactions 9 to 13 each overwrite appt_status_text, so a row matched by several ends
        ' with the last one's text. A past appointment with kept 'N', cancel 'Y' and status 'P'
        ' gets 'Pending' from 11, then 'Cancelled' from 12. It is skipped by 10, which needs
        ' cancel_ind 'N'.
        sSQL = sSQL & "SET appt_status_text = 'Kept' " & _
                      "WHERE " & sFATab & ".appt_kept_ind = 'Y' "

        gacTransTS(9).Sql = sSQL

        'transaction 10
        '2) Set status to 'No Show' if appt date < current date and nok
        sSQL = "UPDATE " & sFATab & " "
        ' appt_date and the converted current date are both YYYYMMDD text, so the less-than
        ' compares in calendar order because year, then month, then day come first. A row with
        ' kept blank, cancel 'N' and an earlier date becomes 'No Show' and keeps it, since 13 only
        ' matches dates from today on.
        sSQL = sSQL & "SET appt_status_text = 'No Show' " & _
                      "WHERE (" & gcODBC.GetDBIsBlankOrNull("" & sFATab & ".appt_kept_ind") & " or " & sFATab & ".appt_kept_ind <> 'Y') and (cancel_ind = 'N') " & _
                      "and appt_date < " & gcODBC.GetDBConvert("getdate()", "char(8)", "YYYYMMDD")

        gacTransTS(10).Sql = sSQL

        'transaction 11
        '3) Set status to 'Pending'
        sSQL = "UPDATE " & sFATab & " "
        ' Only appt_status 'P' is tested. This text is later replaced by 'Cancelled' when
        ' cancel_ind is 'Y', or by 'Expected' when the appointment is uncancelled, unkept and
        ' dated today or later.
        sSQL = sSQL & "SET appt_status_text = 'Pending' " & _
                      "WHERE " & sFATab & ".appt_status = 'P' "

        gacTransTS(11).Sql = sSQL

        'transaction 12
        '4) Set status to 'Cancelled' if cancelled
        sSQL = "UPDATE " & sFATab & " "
        ' Any row with cancel_ind 'Y' ends as 'Cancelled', because the only later status step
        ' requires cancel_ind 'N'.
        sSQL = sSQL & "SET appt_status_text = 'Cancelled' " & _
                      "WHERE " & sFATab & ".cancel_ind = 'Y' "

        gacTransTS(12).Sql = sSQL

        'transaction 13
        '5) Set status to 'Expected' if kept indicator is 'N' and cancel_ind is 'N' and appt date >= current date
        sSQL = "UPDATE " & sFATab & " "
        ' Runs last, so a future uncancelled appointment with kept 'N' and status 'P' ends as
        ' 'Expected', not 'Pending'. Rows whose kept flag is null are not matched here, unlike the
        ' No Show step.
        sSQL = sSQL & "SET appt_status_text = 'Expected' " & _
                      "WHERE (" & sFATab & ".appt_kept_ind = 'N') and (cancel_ind = 'N') " & _
                      "and appt_date >= " & gcODBC.GetDBConvert("getdate()", "char", "YYYYMMDD")

        gacTransTS(13).Sql = sSQL


        'transaction 14
        sSQL = "UPDATE " & sFATab & " "
        ' Copies the practice-specific patient row. It supplies med_rec_nbr, which transaction 20
        ' needs, and the default guarantor, which transactions 44 and 60 build on. The SET
        ' assignments are joined with '~', the separator handed to the conversion call, so new
        ' assignments here must use '~' as well.
        sSQL = sSQL & "SET med_rec_nbr = pt.med_rec_nbr~ " & _
                          "nc_user_defined1 = pt.user_defined1~ " & _
                          "nc_user_defined2 = pt.user_defined2~ " & _
                          "nc_user_defined3 = pt.user_defined3~ " & _
                          "nc_user_defined4 = pt.user_defined4~ " & _
                          "nc_user_defined5 = pt.user_defined5~ " & _
                          "nc_user_defined6 = pt.user_defined6~ " & _
                          "nc_user_defined7 = pt.user_defined7~ " & _
                          "nc_user_defined8 = pt.user_defined8~ " & _
                          "def_guar_id = pt.guar_id~ " & _
                          "def_guar_type = pt.guar_type " & _
                          "FROM patient pt WHERE " & sFATab & ".practice_id = pt.practice_id " & _
                          "and " & sFATab & ".person_id = pt.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(14).Sql = sSQL

        'transaction 15
        sSQL = "UPDATE " & sFATab & " "
        ' Replaces the '' placeholder that the populate statement wrote for practice_name.
        sSQL = sSQL & "SET practice_name = pr.practice_name " & _
                      "FROM practice pr " & _
                      "WHERE " & sFATab & ".practice_id = pr.practice_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(15).Sql = sSQL


        'transaction 16
        sSQL = "UPDATE " & sFATab & " "
        ' Replaces the '' placeholder for resource_desc using the resource row of the same
        ' practice.
        sSQL = sSQL & "SET resource_desc = r.description " & _
                      "FROM resources r " & _
                      "WHERE " & sFATab & ".practice_id = r.practice_id " & _
                      "and " & sFATab & ".resource_id = r.resource_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(16).Sql = sSQL

        'transaction 17
        If gcODBC.DBMS = DBMSList.Oracle10g Then 'need to do this to use rank function in Oracle
            ' The Oracle form sets both names through one row-valued subquery. The other form uses
            ' UPDATE ... FROM, and neither form is passed through the conversion call. Each name
            ' is built as last, comma, first, space, middle initial, so L, F and M give 'L, F M'.
            sSQL = "UPDATE " & sFATab & " "
            sSQL = sSQL & "SET (creator_name, orig_creator_name)" & _
                          " = (select " & _
                          "isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'')," & _
                          " isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
                          "FROM user_mstr um WHERE " & sFATab & ".created_by = um.user_id)"
        Else
            sSQL = "UPDATE " & sFATab & " "
            ' Both names come from the appointment's creator. Transaction 50 later overwrites
            ' orig_creator_name, together with the original timestamp and user, for appointments
            ' that point to an original appointment.
            sSQL = sSQL & "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'')," & _
                          " orig_creator_name = " & _
                          "isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
                          "FROM user_mstr um WHERE " & sFATab & ".created_by = um.user_id"
        End If


        ' Stored without OracleUpdateStatementConversion, since each branch already has the form
        ' its DBMS needs.
        gacTransTS(17).Sql = sSQL
        'transaction 18
        sSQL = "UPDATE " & sFATab & " "
        ' sig_name uses the same 'Last, First M' layout as the creator names but is keyed on
        ' modified_by, the last user who changed the appointment.
        sSQL = sSQL & "SET sig_name = " & _
                      "isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
                      "FROM user_mstr um " & _
                      "WHERE " & sFATab & ".modified_by = um.user_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(18).Sql = sSQL

        'transaction 19
        sSQL = "UPDATE " & sFATab & " "
        ' Copies encounter details for rows that have an enc_id in the same practice. elapsedtime
        ' is the minute difference from check-in to check-out, so a check-in at 09:00 and a
        ' check-out at 09:45 give 45. guar_id set here takes precedence over the default guarantor
        ' applied in transaction 60.
        sSQL = sSQL & "SET checkin_datetime = pe.checkin_datetime~ " & _
                          "checkout_datetime = pe.checkout_datetime~ " & _
                          "elapsedtime = " & gcODBC.GetDBDateDiff("mi", "pe.checkin_datetime", "pe.checkout_datetime", "") & "~ " & _
                          "enc_nbr = pe.enc_nbr~ " & _
                          "guar_id = pe.guar_id~ " & _
                          "guar_type = pe.guar_type " & _
                          "FROM patient_encounter pe " & _
                          "WHERE " & sFATab & ".practice_id = pe.practice_id " & _
                          "AND " & sFATab & ".enc_id = pe.enc_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(19).Sql = sSQL

        'transaction 20
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET med_rec_term_digit = right(med_rec_nbr, 2) " & gcODBC.GetDBConcat() & " med_rec_nbr"

        ' Builds the last two characters of med_rec_nbr followed by the whole number, which fits
        ' char(14). A med_rec_nbr of '000000012345' gives '45000000012345'. Needs transaction 14
        ' to have filled med_rec_nbr first.
        gacTransTS(20).Sql = sSQL

        'transaction 21
        sSQL = "Update " & sFATab & " set todays_bal = " & _
                            "( select sum(isnull(ch.cob1_amt,0)) + " & _
                            "sum(isnull(ch.cob2_amt,0)) + " & _
                            "sum(isnull(ch.cob3_amt,0)) + " & _
                            "sum(isnull(ch.pat_amt,0)) "
        'ar148
        sSQL = sSQL & "from charges ch where " & sFATab & ".practice_id = ch.practice_id and "
        ' Sums all four amount columns over the person's charges in the same practice with
        ' source_type 'V'. ISNULL makes a missing amount count as 0, so cob1 100, cob2 null, cob3
        ' 0 and pat 25 give 125. A person with no such charges gets NULL, because SUM over no rows
        ' is NULL.
        sSQL = sSQL & sFATab & ".person_id = ch.person_id and "
        sSQL = sSQL & " ch.source_type = 'V') "

        gacTransTS(21).Sql = sSQL

        'transaction 22
        sSQL = "Update " & sFATab & " set self_bal = " & _
                            "( select sum(isnull(ch.pat_amt,0)) from "
        'ar148
        sSQL = sSQL & " charges ch where " & sFATab & ".practice_id = ch.practice_id and "
        ' Same charge rows as the chart balance, but only pat_amt is summed. This value feeds
        ' self_less_baddebt_amt in transaction 39.
        sSQL = sSQL & sFATab & ".person_id = ch.person_id and "
        sSQL = sSQL & " ch.source_type = 'V') "

        gacTransTS(22).Sql = sSQL

        'transaction 23
        sSQL = "UPDATE " & sFATab & " SET " & sFATab & ".task_count = " & _
            "(select count(*) FROM task_mstr t, task_appointment_xref tax " & _
            "WHERE " & sFATab & ".practice_id = tax.practice_id " & _
            "AND " & sFATab & ".person_id = tax.person_id " & _
            "AND " & sFATab & ".appt_id = tax.appointment_id " & _
            "AND tax.practice_id = t.practice_id AND tax.task_id = t.task_id " & _
            "AND t.task_status in (1,3) AND (expiration_date > '" & _
                gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & _
                gcODBC.GetDBIsBlankOrNull("expiration_date") & ") AND (" & _
                gcODBC.GetDBIsBlankOrNull("delete_ind") & " or delete_ind = 'N')) "

        ' Counts tasks linked to this exact appointment through task_appointment_xref whose status
        ' is 1 or 3. Each counted task has not been deleted and has either no expiration date or
        ' one later than today in YYYYMMDD text. An appointment with no matching task gets 0,
        ' since COUNT never returns NULL.
        gacTransTS(23).Sql = sSQL


        'transaction 24
        sSQL = "UPDATE " & sFATab & " "
        ' Copies the person's status id and change-reason id from patient_status for the same
        ' practice. Transactions 25 and 26 turn these ids into text, so they must run after this
        ' one.
        sSQL = sSQL & "SET patient_status_id = ps.patient_status_id~ " & _
                          "patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " & _
                          "FROM patient_status ps " & _
                          "WHERE " & sFATab & ".practice_id = ps.practice_id " & _
                          "AND " & sFATab & ".person_id = ps.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(24).Sql = sSQL

        'transaction 25
        sSQL = "UPDATE " & sFATab & " "
        ' patient_status_mstr is matched by practice as well as id, so a status defined for
        ' another practice does not supply the text.
        sSQL = sSQL & "SET patient_status_desc = psm.description " & _
                      "FROM patient_status_mstr psm " & _
                      "WHERE " & sFATab & ".practice_id = psm.practice_id " & _
                      "AND " & sFATab & ".patient_status_id = psm.patient_status_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(25).Sql = sSQL

        'transaction 26
        sSQL = "UPDATE " & sFATab & " "
        ' The change reason comes from the 'pat_status_chng_reason' master list. Rows with no
        ' reason keep the null from the populate statement.
        sSQL = sSQL & "SET patient_status_reason_desc = ml.mstr_list_item_desc " & _
                      "FROM mstr_lists ml " & _
                      "WHERE " & sFATab & ".patient_status_rsn_chng_id = ml.mstr_list_item_id " & _
                      "AND mstr_list_type = 'pat_status_chng_reason'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(26).Sql = sSQL

        'transaction 27
        sSQL = "UPDATE " & sFATab & " " & _
                "SET " & sFATab & ".ud_demo1_id = pu.ud_demo1_id~ " & _
                 sFATab & ".ud_demo2_id = pu.ud_demo2_id~ " & _
                 sFATab & ".ud_demo3_id = pu.ud_demo3_id~ " & _
                 sFATab & ".ud_demo4_id = pu.ud_demo4_id~ " & _
                 sFATab & ".ud_demo5_id = pu.ud_demo5_id~ " & _
                 sFATab & ".ud_demo6_id = pu.ud_demo6_id~ " & _
                 sFATab & ".ud_demo7_id = pu.ud_demo7_id~ " & _
                 sFATab & ".ud_demo8_id = pu.ud_demo8_id~ " & _
                 sFATab & ".ud_demo9_id = pu.ud_demo9_id~ " & _
                 sFATab & ".ud_demo10_id = pu.ud_demo10_id~ " & _
                 sFATab & ".ud_demo11_id = pu.ud_demo11_id~ " & _
                 sFATab & ".ud_demo12_id = pu.ud_demo12_id~ " & _
                 sFATab & ".ud_demo13_id = pu.ud_demo13_id~ " & _
                 sFATab & ".ud_demo14_id = pu.ud_demo14_id " & _
                "FROM person_ud pu " & _
                "WHERE " & sFATab & ".person_id = pu.person_id"
        ' Copies the fourteen ud_demo ids from person_ud. Transactions 28 to 37 and 82 to 85 then
        ' look up the text for ids 1 to 10 and 11 to 14, so all of them depend on this one running
        ' first.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(27).Sql = sSQL

        'transaction 28
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo1 = ml.mstr_list_item_desc "
        ' The practice join ties each list item to the enterprise of the appointment's practice.
        ' The mstr_list_type value ties each ud_demo column to its own list, so the same id cannot
        ' pick up text from another list.
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(28).Sql = sSQL

        'transaction 29
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo2 = ml.mstr_list_item_desc "
        ' Same enterprise-scoped lookup as ud_demo1, for the 'ud_demo2' list.
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(29).Sql = sSQL

        'transaction 30
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo3 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(30).Sql = sSQL

        'transaction 31
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo4 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(31).Sql = sSQL

        'transaction 32
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo5 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(32).Sql = sSQL

        'transaction 33
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo6 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(33).Sql = sSQL

        'transaction 34
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo7 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(34).Sql = sSQL

        'transaction 35
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo8 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(35).Sql = sSQL

        'transaction 36
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo9 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(36).Sql = sSQL

        'transaction 37
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".ud_demo10 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        ' Last of the first ten ud_demo lookups. The remaining four, for ud_demo11 to ud_demo14,
        ' come after the authorization code steps as transactions 82 to 85.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(37).Sql = sSQL

        'transaction 38
        sSQL = "Update " & sFATab & " SET baddebt_amt = " & _
                "( SELECT sum(isnull(ch.pat_amt,0)) FROM "
        'ar148
        sSQL = sSQL & " charges ch where " & sFATab & ".practice_id = ch.practice_id and "
        ' Same charges as the patient self balance, further limited to status 'A'. Transaction 39
        ' needs both sums in place before it subtracts.
        sSQL = sSQL & sFATab & ".person_id = ch.person_id and "
        sSQL = sSQL & " ch.source_type = 'V' AND ch.status = 'A' )"

        gacTransTS(38).Sql = sSQL

        'transaction 39
        sSQL = "Update " & sFATab & " SET self_less_baddebt_amt = ISNULL(self_bal,0) - ISNULL(baddebt_amt,0) "

        ' ISNULL treats either missing sum as 0, so a self balance of 150 and bad debt of 40 give
        ' 110, and two NULL sums give 0 rather than NULL.
        gacTransTS(39).Sql = sSQL

        'transaction 40
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET " & sFATab & ".location_name = l.location_name~ " & _
                            sFATab & ".location_subgrouping1_id = l.location_subgrouping1_id~ " & _
                            sFATab & ".location_subgrouping2_id = l.location_subgrouping2_id "
        ' Copies the location name and both subgrouping ids. Transactions 41 and 47 look up the
        ' subgrouping texts from these ids, so this must run before them.
        sSQL = sSQL & "FROM location_mstr l "
        sSQL = sSQL & "WHERE " & sFATab & ".location_id = l.location_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(40).Sql = sSQL

        'transaction 41
        sSQL = "UPDATE " & sFATab & " " & _
            "SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        ' The first location subgrouping text comes from the 'location_subgrouping' list; the
        ' second is filled later by transaction 47 from the same list.
        sSQL = sSQL & "WHERE " & sFATab & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(41).Sql = sSQL
        'transaction 42
        'BF 11/24 NGPAYERFRAME2 person_payer_id should always be populated, no longer need appointment_payer logic
        If gcODBC.DBMS = DBMSList.Oracle10g Then 'need to do this to use rank function in Oracle
            ' The Oracle form ranks billable encounters with a non-null first coverage payer by
            ' latest billable_timestamp, then highest enc_nbr, and keeps rank 1. The EXISTS limits
            ' the update to rows that have such an encounter.
            sSQL = "UPDATE " & sFATab & " SET person_payer_id = " & _
            "(select cob1_person_payer_id " & _
            "from (select pe.cob1_person_payer_id, rank() over (ORDER BY pe.billable_timestamp desc, pe.enc_nbr desc, appt_id) rnk " & _
            "FROM patient_encounter pe, " & sFATab & " Where " & sFATab & ".person_id = pe.person_id and pe.billable_ind = 'Y' and pe.cob1_person_payer_id is not null and pe.practice_id = " & sFATab & ".practice_id ) a  where rnk <= 1) where exists(select pe.cob1_person_payer_id " & _
              " FROM patient_encounter pe WHERE " & sFATab & ".person_id = pe.person_id and pe.billable_ind = 'Y' " & _
              " and pe.cob1_person_payer_id is not null " & _
              " and pe.practice_id = " & sFATab & ".practice_id )"
        Else
            ' Picks the first coverage payer of the person's most recent billable encounter in the
            ' same practice. Ties on billable_timestamp go to the higher enc_nbr. Rows with no
            ' billable encounter that has such a payer get NULL.
            sSQL = "UPDATE " & sFATab & " " & _
                          "SET " & sFATab & ".person_payer_id = " & _
                          "(select top 1 cob1_person_payer_id " & _
                          "FROM patient_encounter pe " & _
                          "WHERE " & sFATab & ".person_id = pe.person_id " & _
                          "and pe.billable_ind = 'Y' " & _
                          "and pe.cob1_person_payer_id is not null " & _
                          "and pe.practice_id = " & sFATab & ".practice_id ORDER BY billable_timestamp desc, enc_nbr desc)"
        End If

        gacTransTS(42).Sql = sSQL

        'transaction 43
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET payer_name = pp.payer_name, policy_nbr = pp.policy_nbr " & _
                      "FROM person_payer pp " & _
                      "WHERE " & sFATab & ".person_payer_id = pp.person_payer_id "
        ' Fills the last-encounter payer name and policy number from the payer chosen above.
        ' Transaction 71 may later replace policy_nbr with a patient-specific number.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(43).Sql = sSQL

        'transaction 44
        ' Update the Default guarantor ID and type on the appointment level so we can
        'pick us the default payer
        sSQL = "UPDATE " & sFATab & " " & _
            "SET def_guar_id = person_id, def_guar_type = 'P' " & _
            "WHERE " & sFATab & ".def_guar_id is null "

        ' When the patient row supplied no default guarantor, the patient is made its own default
        ' guarantor of type 'P'. The payer steps and transaction 60 rely on def_guar_id being set.
        gacTransTS(44).Sql = sSQL

        'transaction 45
        'get the person_payer_id based on the guar_id (Default Guarantor)
        If gcODBC.DBMS = DBMSList.Oracle10g Then 'need to do this to use rank function in Oracle
            ' The Oracle form ranks the default guarantor's active, undeleted payers by def_cob.
            ' It keeps the first one whose policy is in effect on the appointment date.
            sSQL = "UPDATE " & sFATab & " " & _
                   "SET " & sFATab & ".ins_list_person_payer_id = " & _
                   "(select person_payer_id " & _
                   "from (select pp.person_payer_id, rank() over (ORDER BY pp.def_cob, appt_id) rnk " & _
                    "FROM person_payer pp, " & sFATab & " " & _
                   "WHERE " & sFATab & ".def_guar_id = pp.person_id and active_ind = 'Y' and " & sFATab & ".delete_ind = 'N' " & _
                    "and (pp.policy_exp_date > appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_exp_date") & ") " & _
                    "and (pp.policy_eff_date < appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_eff_date") & ") ) a where rnk <= 1 ) "

        Else
            ' Takes the default guarantor's payer with the lowest def_cob among active, undeleted
            ' payers in effect on appt_date. Both date bounds are strict, so a policy that starts
            ' or ends exactly on the appointment date is not picked. Missing effective or
            ' expiration dates count as open.
            sSQL = "UPDATE " & sFATab & " " & _
                   "SET " & sFATab & ".ins_list_person_payer_id = " & _
                   "(select top 1 person_payer_id " & _
                    "FROM person_payer pp " & _
                   "WHERE " & sFATab & ".def_guar_id = pp.person_id and active_ind = 'Y' " & _
                    "and delete_ind = 'N' and (pp.policy_exp_date > appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_exp_date") & ") " & _
                     "and (pp.policy_eff_date < appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_eff_date") & ") ORDER BY def_cob )"
        End If

        gacTransTS(45).Sql = sSQL

        'transaction 46
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET ins_list_payer_name = pp.payer_name, ins_list_policy_nbr = pp.policy_nbr " & _
                      "FROM person_payer pp " & _
                      "WHERE " & sFATab & ".ins_list_person_payer_id = pp.person_payer_id "
        ' Fills the chart guarantor payer name and policy number. Transaction 72 may later replace
        ' the policy number.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(46).Sql = sSQL

        'transaction 47
        sSQL = "UPDATE " & sFATab & " " & _
            "SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        ' Needs the second subgrouping id copied by transaction 40. It reads the same list type as
        ' the first subgrouping lookup.
        sSQL = sSQL & "WHERE " & sFATab & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(47).Sql = sSQL

        'transaction 48
        If gcODBC.DBMS = DBMSList.Oracle10g Then
            ' The Oracle form counts rows of the working table that share this row's appt_date and
            ' person_id, using dual to hold the CASE. The EXISTS restricts the update to rows that
            ' have at least one such match.
            sSQL = "Update " & sFATab & " SET num_appts = (select case when " & _
                            "(select count(*) from " & sFATab & " b where " & sFATab & ".appt_date = b.appt_date and " & sFATab & ".person_id = b.person_id) <> 0 " & _
                            "then (select count(*) from " & sFATab & " b where " & sFATab & ".appt_date = b.appt_date and " & sFATab & ".person_id = b.person_id) " & _
                            "Else 1 end  from dual c) " & _
                            "where exists(select 1 from " & sFATab & " b where " & sFATab & ".appt_date = b.appt_date and " & sFATab & ".person_id = b.person_id)"
        Else
            ' num_appts counts the rows with the same appt_date and person_id, including the row
            ' itself. A person with one appointment on two resources plus another appointment that
            ' day gets 3 on each row. A null person_id matches nothing, so the ELSE branch gives
            ' 1.
            sSQL = "UPDATE a"
            sSQL = sSQL & " SET num_appts = case when (select count(*) from " & sFATab & " b where a.appt_date = b.appt_date and a.person_id = b.person_id) <> 0 "
            sSQL = sSQL & " then (select count(*) from " & sFATab & " b where a.appt_date = b.appt_date and a.person_id = b.person_id)"
            sSQL = sSQL & " Else 1 end "
            sSQL = sSQL & " FROM " & sFATab & " a "
        End If

        gacTransTS(48).Sql = sSQL

        'transaction 49
        sSQL = "UPDATE " & sFATab & " " & _
            "SET county_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        ' The county text comes from the 'county' master list via the county_id copied from
        ' person.
        sSQL = sSQL & "WHERE " & sFATab & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(49).Sql = sSQL

        'transaction 50
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET orig_create_timestamp = ap.create_timestamp~ " & _
                            "orig_created_by = ap.created_by~ " & _
                            "orig_creator_name = " & _
                            "isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') "
        sSQL = sSQL & "FROM appointments ap, user_mstr um "
        ' Only rows whose orig_appt_id is set are changed. They take the creation timestamp,
        ' creating user and creator name of that original appointment, replacing the values
        ' transaction 17 wrote.
        sSQL = sSQL & "WHERE " & sFATab & ".orig_appt_id = ap.appt_id and " & sFATab & ".orig_appt_id is not null and ap.created_by = um.user_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(50).Sql = sSQL

        'transaction 51
        sSQL = "UPDATE " & sFATab & " "
        ' The marketing plan is matched by practice and plan id. This also copies mrkt_plan, which
        ' transaction 52 needs to find the plan type text.
        sSQL = sSQL & "SET marketing_desc = mm.description~ " & _
                          "mrkt_plan = mm.mrkt_plan " & _
                      "FROM marketing_mstr mm " & _
                      "WHERE " & sFATab & ".practice_id = mm.practice_id and " & sFATab & ".mrkt_plan_id = mm.plan_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(51).Sql = sSQL

        'transaction 52
        sSQL = "UPDATE " & sFATab & " "
        ' Depends on mrkt_plan set in transaction 51. The text comes from the 'mrkt_plan' master
        ' list.
        sSQL = sSQL & "SET marketing_plan_desc = ml.mstr_list_item_desc " & _
                          "FROM mstr_lists ml " & _
                          "WHERE " & sFATab & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(52).Sql = sSQL

        'transaction 53
        sSQL = "UPDATE " & sFATab & " "
        ' These three steps replace the mrkt_comments copied from the appointment with a name
        ' chosen by mrkt_source_type. Type 0 takes the provider's name, built as last, comma,
        ' first, space, middle.
        sSQL = sSQL & "SET mrkt_comments = isnull(pm.last_name,'')" & gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & "isnull(pm.first_name,'')" & gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & "isnull(pm.middle_name,'') " & _
                            "FROM provider_mstr pm " & _
                            "WHERE " & sFATab & ".mrkt_source_id = pm.provider_id and " & sFATab & ".mrkt_source_type = 0"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(53).Sql = sSQL

        'transaction 54
        sSQL = "UPDATE " & sFATab & " "
        ' Source type 1 takes the linked person's name in the same 'Last, First Middle' layout.
        sSQL = sSQL & "SET mrkt_comments = isnull(per.last_name,'')" & gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & "isnull(per.middle_name,'') " & _
                            "FROM person per " & _
                            "WHERE " & sFATab & ".mrkt_source_id = per.person_id and " & sFATab & ".mrkt_source_type = 1"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(54).Sql = sSQL

        'transaction 55
        sSQL = "UPDATE " & sFATab & " "
        ' Source type 3 takes the location name. Rows with any other source type keep the comments
        ' copied from the appointment.
        sSQL = sSQL & "SET mrkt_comments = lm.location_name " & _
                          "FROM location_mstr lm " & _
                          "WHERE " & sFATab & ".mrkt_source_id = lm.location_id and " & sFATab & ".mrkt_source_type = 3"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(55).Sql = sSQL


        'transaction 56
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET financial_class = pm.financial_class, lst_enc_contracted_payer_ind = pm.contracted_payer_ind " & _
                      "FROM payer_mstr pm, person_payer pp " & _
                      "WHERE " & sFATab & ".person_payer_id = pp.person_payer_id " & _
                      "and pp.payer_id = pm.payer_id "
        ' Neither financial class step goes through OracleUpdateStatementConversion, and each
        ' writes its SET with plain commas. This one uses the last-encounter payer chosen in
        ' transaction 42.
        gacTransTS(56).Sql = sSQL

        'transaction 57
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET ins_list_financial_class = pm.financial_class, ins_list_contracted_payer_ind = pm.contracted_payer_ind " & _
                      "FROM payer_mstr pm, person_payer pp " & _
                      "WHERE " & sFATab & ".ins_list_person_payer_id = pp.person_payer_id " & _
                      "and pp.payer_id = pm.payer_id "
        ' Same lookup through payer_mstr, using the chart guarantor payer from transaction 45.
        gacTransTS(57).Sql = sSQL

        'transaction 58
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET financial_class_desc = (select ml.mstr_list_item_desc " & _
                      "FROM mstr_lists ml " & _
                      "WHERE " & sFATab & ".financial_class = ml.mstr_list_item_id " & _
                      "and ml.mstr_list_type = 'fin_class') "
        ' Written as a scalar subquery, so every row is updated. Rows whose class matches no
        ' 'fin_class' item get NULL rather than keeping an earlier value.
        gacTransTS(58).Sql = sSQL

        'transaction 59
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET ins_list_financial_class_desc = (select ml.mstr_list_item_desc " & _
                      "FROM mstr_lists ml " & _
                      "WHERE " & sFATab & ".ins_list_financial_class = ml.mstr_list_item_id " & _
                      "and ml.mstr_list_type = 'fin_class') "
        ' Same scalar-subquery form, for the chart guarantor payer's financial class.
        gacTransTS(59).Sql = sSQL

        'transaction 60
        sSQL = "UPDATE " & sFATab & " " & _
            "SET guar_id = def_guar_id, guar_type = def_guar_type " & _
            "WHERE " & sFATab & ".guar_id is null "

        ' Rows whose encounter gave no guarantor take the default from the patient row, or the
        ' patient itself as set in transaction 44. The guarantor steps after this one rely on
        ' guar_id and guar_type being set.
        gacTransTS(60).Sql = sSQL

        'transaction 61
        sSQL = "UPDATE " & sFATab & " " & _
                       "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ " & _
                              "guar_address_line_1 = per.address_line_1~ " & _
                              "guar_address_line_2 = per.address_line_2~ " & _
                              "guar_city = per.city~ " & _
                              "guar_state= per.state~ " & _
                              "guar_zip = per.zip~ " & _
                              "guar_country_id = per.country_id~ " & _
                              "guar_person_nbr = per.person_nbr~ " & _
                              "guar_home_phone = per.home_phone~ " & _
                              "guar_day_phone = per.day_phone~ " & _
                              "guar_day_phone_ext = per.day_phone_ext "
        sSQL = sSQL & "FROM person per "
        ' Person guarantors, type 'P', take name, address and phones from their person row. The
        ' name is built as last, comma, first, space, middle, so L, F and M give 'L, F M'.
        sSQL = sSQL & "WHERE " & sFATab & ".guar_id = per.person_id and " & sFATab & ".guar_type = 'P' "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(61).Sql = sSQL

        'transaction 62
        'AR 732 - added to set patients relationship to guarantors
        sSQL = "UPDATE " & sFATab & " " & _
                     "SET patient_guar_relation = c.description "
        sSQL = sSQL & "FROM code_tables c, person_relationship pr "
        ' Takes the relationship code from a non-deleted person_relationship where the guarantor
        ' is person_id and the patient is related_person_id. The code is then translated through
        ' the 'relation' code table.
        sSQL = sSQL & "WHERE " & sFATab & ".guar_id = pr.person_id and " & sFATab & ".person_id = pr.related_person_id and pr.relation_code = c.code and pr.delete_ind = 'N' and c.code_type ='relation' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(62).Sql = sSQL

        'transaction 63
        ' NextMD ID 19832
        'If Guarantor's Relationship to Guarantor is not defined and Guarantor is Patient OR Default Payer, then set the relationship as self.
        sSQL = "UPDATE " & sFATab & " " & _
                     "SET patient_guar_relation= 'Self' "
        ' When the guarantor is the patient and no relationship was found, the text becomes
        ' 'Self'. A patient defaulted to its own guarantor by transactions 44 and 60 ends here.
        sSQL = sSQL & "WHERE " & sFATab & ".guar_id = person_id and (" & gcODBC.GetDBIsBlankOrNull("patient_guar_relation") & ") "
        gacTransTS(63).Sql = sSQL

        'transaction 64
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET guar_name = em.name, " & _
                           "guar_address_line_1 = em.address_line_1, " & _
                           "guar_address_line_2 = em.address_line_2, " & _
                           "guar_city = em.city, " & _
                           "guar_state = em.state, " & _
                           "guar_zip = em.zip, " & _
                           "guar_country_id = em.country_id, " & _
                           "guar_day_phone = em.phone, " & _
                           "guar_day_phone_ext = em.phone_ext "

        sSQL = sSQL & "FROM employer_mstr em "
        sSQL = sSQL & "WHERE " & sFATab & ".guar_id = em.employer_id and " & sFATab & ".guar_type = 'E'"
        ' Employer guarantors, type 'E', take their details from employer_mstr. This statement
        ' writes its SET with commas and passes ',' as the separator to the conversion call,
        ' unlike the '~' statements.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")

        gacTransTS(64).Sql = sSQL


        ' Preference 1930 decides whether the two case steps have SQL at all. The same preference
        ' adds the case filter and sets the case column filter types.
        If gcODBC.GetPracticePref(1930, False) Then

            'transaction 65 
            sSQL = "UPDATE " & sFATab & " " & _
                            "SET case_num = pc.case_num~ " & _
                            "case_desc = pc.case_desc~ " & _
                            "case_sts = pc.case_status~ " & _
                            "case_emp_id = pc.employer_id " & _
                        "FROM patient_case pc " & _
                        "WHERE " & sFATab & ".practice_id = pc.practice_id and " & _
                                   "" & sFATab & ".casemgt_case_id = pc.casemgt_case_id  "
            ' Fills case number, description, status and employer id from patient_case for the
            ' same practice, using the casemgt_case_id copied from the appointment.
            sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        Else
            sSQL = Nothing
        End If

        ' Slots 65 and 66 are always assigned, holding Nothing when the preference is off, so the
        ' numbers of all later transactions stay the same either way.
        gacTransTS(65).Sql = sSQL

        'transaction 66
        If gcODBC.GetPracticePref(1930, False) Then
            ' Needs case_emp_id from transaction 65. The employer name comes from employer_mstr.
            sSQL = "UPDATE " & sFATab & " " & _
                    "SET case_emp_name = emp.name " & _
                    "FROM employer_mstr emp " & _
                    "WHERE " & sFATab & ".case_emp_id = emp.employer_id "
            sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        Else
            sSQL = Nothing
        End If

        gacTransTS(66).Sql = sSQL

        'transaction 67
        'BF 11/29 user_defined5 no longer exists in appointments table, now loaded in main query
        sSQL = "UPDATE " & sFATab & " "
        ' The four appointment user-defined values 5 to 8 hold list item ids. Each is matched
        ' against its own 'as_user_defined_n' list, and rows with no match keep the '' from the
        ' populate.
        sSQL = sSQL & "SET user_defined5_desc = ml.mstr_list_item_desc " & _
                          "FROM mstr_lists ml " & _
                          "WHERE " & sFATab & ".user_defined5 = ml.mstr_list_item_id and ml.mstr_list_type = 'as_user_defined_5'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(67).Sql = sSQL

        'transaction 68
        'BF 11/29 user_defined6 no longer exists in appointments table, now loaded in main query
        sSQL = "UPDATE " & sFATab & " "
        ' Same lookup for user_defined6 against the 'as_user_defined_6' list.
        sSQL = sSQL & "SET user_defined6_desc = ml.mstr_list_item_desc " & _
                          "FROM mstr_lists ml " & _
                          "WHERE " & sFATab & ".user_defined6 = ml.mstr_list_item_id and ml.mstr_list_type = 'as_user_defined_6'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(68).Sql = sSQL

        'transaction 69
        'BF 11/29 user_defined7 no longer exists in appointments table, now loaded in main query
        sSQL = "UPDATE " & sFATab & " "
        sSQL = sSQL & "SET user_defined7_desc = ml.mstr_list_item_desc " & _
                          "FROM mstr_lists ml " & _
                          "WHERE " & sFATab & ".user_defined7 = ml.mstr_list_item_id and ml.mstr_list_type = 'as_user_defined_7'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(69).Sql = sSQL

        'transaction 70
        'BF 11/29 user_defined8 no longer exists in appointments table, now loaded in main query
        sSQL = "UPDATE " & sFATab & " "
        sSQL = sSQL & "SET user_defined8_desc = ml.mstr_list_item_desc " & _
                          "FROM mstr_lists ml " & _
                          "WHERE " & sFATab & ".user_defined8 = ml.mstr_list_item_id and ml.mstr_list_type = 'as_user_defined_8'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(70).Sql = sSQL

        '***TFS 5879 updates
        'transaction 71
        'Update the policy number based on the patient_policy_nbr for each payer with Insured
        sSQL = "UPDATE " & sFATab & " "
        ' Runs after transaction 43. It replaces the last-encounter policy number with a non-blank
        ' patient_policy_nbr when the policy's insured person is someone other than the patient.
        sSQL = sSQL & "SET policy_nbr = npp.patient_policy_nbr " & _
                        "FROM person_payers_pat_pol_nbrs npp " & _
                        "WHERE " & sFATab & ".person_payer_id = npp.person_payer_id and " & _
                         gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr ") & " and " & _
                         sFATab & ".person_id <> npp.insured_person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")


        gacTransTS(71).Sql = sSQL

        'transaction 72
        'Update the guarantor's policy number based on the patient_policy_nbr for each payer with Insured
        sSQL = "UPDATE " & sFATab & " "
        ' Same override for the chart guarantor policy number set in transaction 46.
        sSQL = sSQL & "SET ins_list_policy_nbr = npp.patient_policy_nbr " & _
                        "FROM person_payers_pat_pol_nbrs npp " & _
                        "WHERE " & sFATab & ".ins_list_person_payer_id = npp.person_payer_id and " & _
                         gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr ") & " and " & _
                         sFATab & ".person_id <> npp.insured_person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(72).Sql = sSQL

        'transaction 73
        'TFS 12369 Adding the last_visit_date information to the report.
        sSQL = "UPDATE " & sFATab & " "
        ' Convert style 112 gives YYYYMMDD, so the encounter date compares with appt_date as text.
        ' The latest encounter strictly before the appointment date wins, and a person with no
        ' earlier encounter gets NULL.
        sSQL = sSQL & "SET last_visit_date = ("
        sSQL = sSQL & "SELECT TOP 1 convert(char(8), pe.enc_timestamp, 112) "
        sSQL = sSQL & "FROM patient_encounter pe "
        sSQL = sSQL & "WHERE pe.practice_id = " & sFATab & ".practice_id " & _
                        "AND pe.person_id = " & sFATab & ".person_id "
        sSQL = sSQL & " AND convert(char(8), pe.enc_timestamp, 112) < " & sFATab & ".appt_date "
        sSQL = sSQL & "ORDER BY enc_timestamp DESC)"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(73).Sql = sSQL

        'transaction 74
        'TFS 12369 Adding the last_visit_loc_name information to the report.
        sSQL = "UPDATE " & sFATab & " " & _
            "SET last_visit_loc_name = ("


        ' Uses the same encounter choice as last_visit_date, latest before the appointment date,
        ' and takes that encounter's location name.
        sSQL = sSQL & "SELECT TOP 1 lm.location_name "
        sSQL = sSQL & "FROM patient_encounter pe "
        sSQL = sSQL & "INNER JOIN location_mstr lm on pe.location_id = lm.location_id "
        sSQL = sSQL & "WHERE pe.practice_id = " & sFATab & ".practice_id " & _
                "AND pe.person_id = " & sFATab & ".person_id "
        sSQL = sSQL & " AND convert(char(8), pe.enc_timestamp, 112) < " & sFATab & ".appt_date "
        sSQL = sSQL & "ORDER BY enc_timestamp DESC)"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(74).Sql = sSQL

        'transaction 75
        'TFS 13027 Adding the next_appt_id information to the report.
        If gcODBC.DBMS = DBMSList.Oracle10g Then 'need to do this to use rank function in Oracle
            ' The Oracle form ranks the person's other appointments in the same practice by date,
            ' then begin time, and keeps rank 1.
            sSQL = "UPDATE " & sFATab & " "
            sSQL = sSQL & "SET " & sFATab & ".next_appt_id = (select appt_id from " & _
                            "(select a.appt_id, rank() over (ORDER BY a.appt_date, begintime) rnk " & _
                            "from appointments a where a.practice_id = " & sFATab & ".practice_id " & _
                            "and a.appt_id <> " & sFATab & ".appt_id " & _
                            "and a.person_id = " & sFATab & ".person_id " & _
                            "and a.appt_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & _
                            "' and a.delete_ind = 'N' and a.cancel_ind = 'N' and (a.appt_type is null or a.appt_type <> 'D')) c where rnk <= 1 ) "
        Else
            sSQL = "UPDATE " & sFATab & " "
            ' Picks the earliest other appointment for the same person and practice dated after
            ' today, not after this appointment. Deleted and cancelled appointments are skipped,
            ' as is appt_type 'D'. Two appointments the same day are ordered by begintime.
            sSQL = sSQL & "SET next_appt_id = (select top 1 a.appt_id " & _
                            "from appointments a where a.practice_id = " & sFATab & ".practice_id " & _
                            "and a.appt_id <> " & sFATab & ".appt_id " & _
                            "and a.person_id = " & sFATab & ".person_id " & _
                            "and a.appt_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & _
                            "' and a.delete_ind = 'N' and a.cancel_ind = 'N' and (a.appt_type is null or a.appt_type <> 'D') " & _
                            "order by a.appt_date, a.begintime) "
        End If

        gacTransTS(75).Sql = sSQL

        'transaction 76
        'TFS 13027 Adding the next_appt_id information to the report.
        sSQL = "UPDATE " & sFATab & " "
        ' Depends on next_appt_id from transaction 75. It fills the next date, begin time and
        ' event name from that appointment and its event.
        sSQL = sSQL & "SET next_appt_date = ap.appt_date~ " & _
                        "next_begintime = ap.begintime~ " & _
                        "next_event_name = ev.event "
        sSQL = sSQL & "FROM appointments ap, events ev "
        sSQL = sSQL & "WHERE " & sFATab & ".next_appt_id = ap.appt_id and " & sFATab & ".practice_id = ap.practice_id " & _
            "and ap.practice_id = ev.practice_id and ap.event_id = ev.event_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(76).Sql = sSQL


        'transaction 77
        'TFS 13065.
        sSQL = "UPDATE " & sFATab & " SET sex_desc = ct.description "
        sSQL = sSQL & "FROM code_tables ct "
        ' The gender text comes from the 'sex' code table, keyed on the single-character sex
        ' copied from person.
        sSQL = sSQL & "WHERE sex = ct.code and ct.code_type = 'sex'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(77).Sql = sSQL

        'transaction 78
        sSQL = "UPDATE " & sFATab & " SET auth_code = dbo.fn_get_auth_ref_codes(person_payer_id, appt_date, 'AUTH') "

        ' fn_get_auth_ref_codes is called with a payer id, the appointment date and 'AUTH' or
        ' 'REF'. The four calls depend on payer ids from transactions 42 and 45 and go through no
        ' conversion call.
        gacTransTS(78).Sql = sSQL

        'transaction 79
        sSQL = "UPDATE " & sFATab & " SET referral_nbr = dbo.fn_get_auth_ref_codes(person_payer_id, appt_date, 'REF') "

        ' Same function with 'REF' for the last-encounter payer.
        gacTransTS(79).Sql = sSQL
        'transaction 80

        sSQL = "UPDATE " & sFATab & " SET ins_list_auth_code = dbo.fn_get_auth_ref_codes(ins_list_person_payer_id, appt_date, 'AUTH') "

        ' These two use ins_list_person_payer_id, the chart guarantor payer, instead of the
        ' last-encounter payer.
        gacTransTS(80).Sql = sSQL

        'transaction 81

        sSQL = "UPDATE " & sFATab & " SET ins_list_referral_nbr = dbo.fn_get_auth_ref_codes(ins_list_person_payer_id, appt_date, 'REF') "

        gacTransTS(81).Sql = sSQL

        'AR 5879 
        'transaction 82
        sSQL = "UPDATE " & sFATab & " " & _
                "SET " & sFATab & ".ud_demo11 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        ' Same enterprise-scoped lookup as the first ten ud_demo steps, for the 'ud_demo11' list.
        ' It needs the ids copied in transaction 27.
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(82).Sql = sSQL

        'transaction 83
        sSQL = "UPDATE " & sFATab & " " & _
           "SET " & sFATab & ".ud_demo12 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(83).Sql = sSQL

        'transaction 84
        sSQL = "UPDATE " & sFATab & " " & _
           "SET " & sFATab & ".ud_demo13 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(84).Sql = sSQL

        'transaction 85
        sSQL = "UPDATE " & sFATab & " " & _
           "SET " & sFATab & ".ud_demo14 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & sFATab & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & sFATab & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(85).Sql = sSQL

        'transaction 86
        'TFS 16593 Adding the Primary care provider name in this column.
        sSQL = "UPDATE " & sFATab & " "
        ' The populate already copied a name from person. This replaces it with the provider_mstr
        ' description whenever the stored id matches a provider.
        sSQL = sSQL & "SET primarycare_prov_name = pm.description FROM provider_mstr pm WHERE "
        sSQL = sSQL & "" & sFATab & ".primarycare_prov_id = pm.provider_id and " & sFATab & ".primarycare_prov_id is not null "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(86).Sql = sSQL

        'transaction 87
        'TFS 13065.
        'Resubmitting for PROD-285 fix
        sSQL = "UPDATE " & sFATab & " "
        ' Takes the payer name for coverage order 2 on this appointment's own encounter. Rows
        ' without an encounter, or without a second payer, keep NULL.
        sSQL = sSQL & "SET ins2_name = pp.payer_name "
        sSQL = sSQL & "FROM encounter_payer ep, person_payer pp "
        sSQL = sSQL & "WHERE " & sFATab & ".person_id = ep.person_id AND "
        sSQL = sSQL & "" & sFATab & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id " & _
            "AND " & sFATab & ".enc_id = ep.enc_id and ep.cob = 2 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id  "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(87).Sql = sSQL

        'transaction 88
        'TFS 13065.
        'Resubmitting for PROD-285 fix
        sSQL = "UPDATE " & sFATab & " "
        ' Same as the secondary payer, for coverage order 3.
        sSQL = sSQL & "SET ins3_name = pp.payer_name "
        sSQL = sSQL & "FROM encounter_payer ep, person_payer pp "
        sSQL = sSQL & "WHERE " & sFATab & ".person_id = ep.person_id AND "
        sSQL = sSQL & "" & sFATab & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id " & _
            "AND " & sFATab & ".enc_id = ep.enc_id and ep.cob = 3 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id  "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(88).Sql = sSQL


        'transaction 89
        sSQL = "UPDATE " & sFATab & " "
        ' Eligibility text comes from elig_ref_transactions for the same appointment and practice,
        ' translated through the 'elig_ref_status' code table.
        sSQL = sSQL & "SET elig_Status = ct.description " & _
                     "FROM elig_ref_transactions ert, code_tables ct " & _
                     "WHERE " & sFATab & ".practice_id = ert.practice_id and " & sFATab & ".appt_id = ert.appt_id and  ert.status = ct.code and ct.code_type = 'elig_ref_status'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(89).Sql = sSQL

        'transaction 90
        sSQL = "UPDATE " & sFATab & " "
        ' Uses the response status column of the same eligibility row and the same code table.
        sSQL = sSQL & "SET elig_response = ct.description " & _
                     "FROM elig_ref_transactions ert, code_tables ct " & _
                     "WHERE " & sFATab & ".practice_id = ert.practice_id and " & sFATab & ".appt_id = ert.appt_id and  ert.resp_status = ct.code and ct.code_type = 'elig_ref_status'"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(90).Sql = sSQL

        'transaction 91
        'get the person_payer_id for Sec Payer based on the guar_id (Default Guarantor)


        sSQL = "UPDATE " & sFATab & " " & _
               "SET " & sFATab & ".guar_person_payer_id2 = " & _
               "(Select t.person_payer_id from(Select ROW_NUMBER() over (order by def_cob) as row_num,person_payer_id " & _
                "FROM person_payer pp " & _
               "WHERE " & sFATab & ".def_guar_id = pp.person_id and active_ind = 'Y' and delete_ind = 'N' " & _
                "and (pp.policy_exp_date > appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_exp_date") & ") " & _
                "and (pp.policy_eff_date < appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_eff_date") & ") ) As t where t.row_num=2 ) "

        ' ROW_NUMBER over def_cob picks the second qualifying payer of the default guarantor,
        ' under the same filters as transaction 45. With payers at def_cob 1, 2 and 3, this takes
        ' the one at 2. A guarantor with one qualifying payer gets NULL.
        gacTransTS(91).Sql = sSQL

        'transaction 92
        sSQL = "UPDATE " & sFATab & " " & _
                      "SET guar_payer_name2 = pp.payer_name " & _
                      "FROM person_payer pp " & _
                      "WHERE " & sFATab & ".guar_person_payer_id2 = pp.person_payer_id "
        ' Fills the secondary chart guarantor payer name from the id chosen above.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(92).Sql = sSQL

        'transaction 93
        'get the person_payer_id for Tert Payer based on the guar_id (Default Guarantor)

        sSQL = "UPDATE " & sFATab & " " & _
               "SET " & sFATab & ".guar_person_payer_id3 = " & _
               "(Select t.person_payer_id from(select ROW_NUMBER() over (order by def_cob) as row_num, person_payer_id  " & _
                "FROM person_payer pp " & _
               "WHERE " & sFATab & ".def_guar_id = pp.person_id and active_ind = 'Y' and delete_ind = 'N' " & _
                "and (pp.policy_exp_date > appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_exp_date") & ") " & _
                "and (pp.policy_eff_date < appt_date or " & gcODBC.GetDBIsBlankOrNull("pp.policy_eff_date") & ") ) As t where t.row_num=3 ) "

        ' Same as the secondary payer but with row number 3, so the third qualifying payer by
        ' def_cob.
        gacTransTS(93).Sql = sSQL

        'transaction 94
        sSQL = "UPDATE " & sFATab & " " & _
                          "SET guar_payer_name3 = pp.payer_name " & _
                          "FROM person_payer pp " & _
                          "WHERE " & sFATab & ".guar_person_payer_id3 = pp.person_payer_id "
        ' Fills the tertiary chart guarantor payer name.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        gacTransTS(94).Sql = sSQL

        'AR9321 Create notification preferences temp table.
        sSQL = gcODBC.CreateTempTableConversion(sNPTab, Nothing) & "(person_id uniqueidentifier null,email_ind char(1) NULL,phone_ind char(1) NULL,portal_ind char(1) NULL,sms_ind char(1) NULL,voice_ind char(1) NULL,optout_ind char(1) NULL," & _
         "Notification_preferences1 varchar(30),Notification_preferences2 varchar(30),Notification_preferences3 varchar(30),Notification_preferences4 varchar(30),Notification_preferences5 varchar(30),Notification_preferences6 varchar(30))" & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Transactions 95 to 103 build the notification text. They create a flags table, copy each
        ' matched person's six channel flags, write a label into a separate slot for each 'Y'
        ' flag, and then join the non-empty labels into the working table.
        gacTransTS(95).Sql = sSQL

        'AR9321 Fill notification preferences temp table.
        sSQL = "Insert into " & sNPTab & " (person_id, email_ind, phone_ind, portal_ind, sms_ind, voice_ind, optout_ind) " & _
           "SELECT p.person_id,p.email_ind, p.phone_ind, p.portal_ind, p.sms_ind, p.voice_ind, p.optout_ind "
        ' Copies the channel flags for persons that appear in the working table. The label columns
        ' start null and are filled one by one below.
        sSQL = sSQL & "From person p," & sFATab & " temp "
        sSQL = sSQL & " where p.person_id = temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(96).Sql = sSQL

        'AR9321 Create notification preferences for email in temp table.
        sSQL = "UPDATE " & sNPTab & " SET Notification_preferences1='Email' "
        ' Each label step writes only its own column, so the six updates can run in any order
        ' among themselves, as long as all come before the joining step.
        sSQL = sSQL & "From " & sFATab & " temp "
        sSQL = sSQL & "WHERE " & sNPTab & ".email_ind='Y' and " & _
                           "" & sNPTab & ".person_id= temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(97).Sql = sSQL

        'AR9321 Create notification preferences for phone in temp table.
        sSQL = "UPDATE " & sNPTab & " SET Notification_preferences2='Phone Call' "
        sSQL = sSQL & "From " & sFATab & " temp "
        sSQL = sSQL & "WHERE " & sNPTab & ".phone_ind='Y' and " & _
                           "" & sNPTab & ".person_id= temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(98).Sql = sSQL

        'AR9321 Create notification preferences for portal in temp table.
        sSQL = "UPDATE " & sNPTab & " SET Notification_preferences3='Portal' "
        sSQL = sSQL & "From " & sFATab & " temp "
        sSQL = sSQL & "WHERE " & sNPTab & ".portal_ind='Y' and " & _
                           "" & sNPTab & ".person_id= temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(99).Sql = sSQL

        'AR9321 Create notification preferences for text in temp table.
        sSQL = "UPDATE " & sNPTab & " SET Notification_preferences4='Text' "
        sSQL = sSQL & "From " & sFATab & " temp "
        sSQL = sSQL & "WHERE " & sNPTab & ".sms_ind='Y' and " & _
                           "" & sNPTab & ".person_id= temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(100).Sql = sSQL

        'AR9321 Create notification preferences for voice reminder in temp table.
        sSQL = "UPDATE " & sNPTab & " SET Notification_preferences5='Voice Reminder' "
        sSQL = sSQL & "From " & sFATab & " temp "
        sSQL = sSQL & "WHERE " & sNPTab & ".voice_ind='Y' and " & _
                           "" & sNPTab & ".person_id= temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(101).Sql = sSQL

        'AR9321 Create notification preferences for opt out in temp table.
        sSQL = "UPDATE " & sNPTab & " SET Notification_preferences6='Opt Out' "
        sSQL = sSQL & "From " & sFATab & " temp "
        sSQL = sSQL & "WHERE " & sNPTab & ".optout_ind='Y' and " & _
                           "" & sNPTab & ".person_id= temp.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(102).Sql = sSQL


        'AR9321 Create notification preferences string in temp table.
        sSQL = "UPDATE " & sFATab & " SET notification_preferences = " & _
                "STUFF(COALESCE(',' + NULLIF( " & sNPTab & ".Notification_preferences1,''),'')+COALESCE(',' + NULLIF( " & sNPTab & ".Notification_preferences2,''),'')+COALESCE(',' + NULLIF( " & _
                    "" & sNPTab & ".Notification_preferences3,''),'')+COALESCE(',' + NULLIF( " & sNPTab & ".Notification_preferences4,''),'')+COALESCE(',' + NULLIF( " & sNPTab & ".Notification_preferences5,''),'')+COALESCE(',' + NULLIF( " & _
                    "" & sNPTab & ".Notification_preferences6,''),''),1,1,'') "

        ' Each non-empty label is prefixed with a comma and null labels add nothing; STUFF then
        ' removes the first character. With only 'Email' and 'Portal' set, ',Email,Portal' becomes
        ' 'Email,Portal'.
        sSQL = sSQL & " From " & sNPTab & ""
        sSQL = sSQL & " where " & sFATab & ". person_id= " & sNPTab & ".person_id"
        ' This statement passes ',' as the separator. Its only assignment contains commas inside
        ' the STUFF call.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")
        gacTransTS(103).Sql = sSQL

        'empty transaction that is used to update temp tables with the correct BegDate and EndDate, runs update in db package
        gacTransTS(104).Sql = vbNullString

        'AR9321
        'transaction 105
        sSQL = "UPDATE " & sFATab & " "
        ' The first matching WHEN wins, so a status of '3' with a locked account shows
        ' 'Completed', not 'Locked'. Rows without an enrollment matched through the practice
        ' mapping keep the 'Not Enrolled' written by the populate.
        sSQL = sSQL & "SET portal_enrollment = CASE WHEN ne.enrollment_status = '1' THEN 'Pending' " & _
            " WHEN ne.enrollment_status = '3' THEN 'Completed'" & _
                    " WHEN ne.account_locked = 'Y' THEN 'Locked'" & _
                    " ELSE 'Not Enrolled' END "
        sSQL = sSQL & "FROM ngweb_enrollments ne, brilelix_practices np  "
        sSQL = sSQL & "WHERE " & sFATab & ".person_id = ne.person_id AND ne.nx_practice_id = np.nx_practice_id AND np.practice_id = " & sFATab & ".practice_id "

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(105).Sql = sSQL

        'transaction 106
        sSQL = "UPDATE " & sFATab & " "
        ' Copies external_id from person_external_xref. It replaces the '' placeholder the
        ' populate wrote for that column.
        sSQL = sSQL & "SET external_id = pex.external_id " & _
                              "FROM person_external_xref pex " & _
                          "WHERE " & sFATab & ".person_id = pex.person_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(106).Sql = sSQL

        'TFS 29361
        sSQL = "UPDATE " & sFATab & " "
        ' Takes resched_ind from the appointment named in this appointment's appt_resched_id. When
        ' that id is null, the subquery finds nothing and the row keeps the flag copied by the
        ' populate.
        sSQL = sSQL & "SET resched_ind = ap.resched_ind " & _
                              "FROM appointments ap where ap.appt_id = (SELECT appt_resched_id FROM appointments where appt_id = " & sFATab & ".appt_id) "

        ' Stored without the Oracle conversion call. It is the last transaction, matching the
        ' gacTransTS bound of 107.
        gacTransTS(107).Sql = sSQL

        'set up filter fields array
        ReDim gacFilterFields(20)
        ' Twenty slots is the most this routine fills: nineteen filters, plus one when preference
        ' 1930 adds the case filter. ReDim Preserve trims the array to c once the last filter is
        ' written.
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next

        'set up the filter fields
        '1 filter

        c = 1
        ' The default appointment date range is built as "'X' and 'X'", where X is the current
        ' date text. By default only appointments on the current date qualify.
        With gacFilterFields(1)
            .SQLInfo = " ap.appt_date "
            .DataType = FieldDataType.DateData
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sBegDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Appt Date"
            .SQLStatement = SQLClauseType.WhereClause
            .DateType = EnterpriseDateType.UserSelectableDate
        End With

        c = c + 1
        With gacFilterFields(c)
            ' Same default range as the appointment date, but IncludeFilter is False.
            .SQLInfo = " ap.create_timestamp "
            .DataType = FieldDataType.DateData
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sBegDate & "' and '" & sEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = SQLClauseType.WhereClause
            .DateType = EnterpriseDateType.UserSelectableDate
            .IncludeFilter = False
        End With

        c = c + 1
        With gacFilterFields(c)
            .SQLInfo = Nothing
            ' No SQL text or default is set here; the AppointmentStatus data type carries the
            ' filter, with "none" as the default data.
            .DataType = FieldDataType.AppointmentStatus
            .FormatString = Nothing
            .DefaultData = "none"
            .CaptionInfo = "Appt Statuses"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        c = c + 1
        With gacFilterFields(c)
            ' The SQL fragment deliberately leaves a parenthesis open. The comparison supplied for
            ' the filter's value must close it.
            .SQLInfo = " and (ap.confirm_ind"
            .DataType = FieldDataType.YesNo
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Confirmed"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        c = c + 1
        With gacFilterFields(c)
            ' Combined with its default, this filter becomes " and (ap.delete_ind = 'N') ", so
            ' deleted appointments are excluded unless the user changes it.
            .SQLInfo = " and (ap.delete_ind"
            .DataType = FieldDataType.YesNo
            .FormatString = Nothing
            .DefaultData = " = 'N') "
            .CaptionInfo = "Deleted"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        c = c + 1
        With gacFilterFields(c)
            ' Boolean filter on whether the appointment points to a reschedule target through
            ' appt_resched_id.
            .SQLInfo = " and (ap.appt_resched_id" 'AR 8382
            .DataType = FieldDataType.Boolean
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Rescheduled"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        c = c + 1
        With gacFilterFields(c)
            .SQLInfo = " and (ap.retain_ind"
            .DataType = FieldDataType.YesNo
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Retained"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        c = c + 1
        With gacFilterFields(c)
            ' Boolean filter on whether the appointment is linked to a person at all.
            .SQLInfo = " and (ap.person_id"
            .DataType = FieldDataType.Boolean
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Linked Appt"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        'ar 6225 
        c = c + 1
        With gacFilterFields(c)
            ' IsBlank test on the login_id of the umng join, which only matches appointments
            ' created by one specific application login. A blank value therefore means the
            ' appointment was not created through that login.
            .SQLInfo = " and (umng.login_id "
            .DataType = FieldDataType.IsBlank
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "NextMD Booking"
            .SQLStatement = SQLClauseType.WhereClause
        End With

        c = c + 1
        With gacFilterFields(c)
            ' The person number range defaults to 0 and 0 and is left out of the SQL because
            ' IncludeFilter is False.
            .SQLInfo = " and per.person_nbr between "
            .DataType = FieldDataType.Number
            .FormatString = Nothing
            .DefaultData = " 0 and 0 "
            .CaptionInfo = "Person Nbr"
            .SQLStatement = SQLClauseType.WhereClause
            .IncludeFilter = False
        End With

        c = c + 1
        With gacFilterFields(c)
            ' Begin times are four-character HHMM text, and the default 0000 and 0000 range is
            ' likewise not applied since IncludeFilter is False.
            .SQLInfo = " and ap.begintime between "
            .DataType = FieldDataType.Time
            .FormatString = Nothing
            .DefaultData = " 0000 and 0000 "
            .CaptionInfo = "Appt Time"
            .SQLStatement = SQLClauseType.WhereClause
            .IncludeFilter = False
        End With
        ' case #
        If gcODBC.GetPracticePref(1930, False) Then
            ' Added only when preference 1930 is on. This is why c can end at either 19 or 20.
            c = c + 1
            With gacFilterFields(c)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = FieldDataType.Boolean
                .FormatString = Nothing
                .DefaultData = Nothing
                .CaptionInfo = "Case"
                .SQLStatement = SQLClauseType.WhereClause
            End With
        End If

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            ' Joins the chosen practices to ap, am and ev. These are aliases from the populate
            ' statement in transaction 2, so renaming them there would break this and the other
            ' links.
            .TabType = TabType.PracticeMaster
            .SQLStatement = SQLClauseType.WhereClause
            .TempTableSQL = "AND ap.practice_id = " & sCRTab & ".practice_id " & _
                              "AND am.practice_id = " & sCRTab & ".practice_id " & _
                              "AND ev.practice_id = " & sCRTab & ".practice_id "
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.LocationMaster
            .SQLStatement = SQLClauseType.WhereClause
            ' Links the chosen locations to the appointment's location_id.
            .TempTableSQL = "AND ap.location_id = " & sLTab & ".location_id"
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.EventsMaster
            .SQLStatement = SQLClauseType.WhereClause
            ' Links the chosen events through ev, the events alias of the populate statement.
            .TempTableSQL = "AND ev.event_id = " & sETab & ".event_id"
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.ResourcesMaster
            .SQLStatement = SQLClauseType.WhereClause
            ' Links the chosen resources through am, so resource filtering works per appointment
            ' member.
            .TempTableSQL = "AND am.resource_id = " & sRsTab & ".resource_id"
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.CreatorMaster
            .SQLStatement = SQLClauseType.WhereClause
            ' Links the chosen users to the appointment's creator through created_by.
            .TempTableSQL = "AND ap.created_by = " & sMUTab & ".user_id"
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.MarketingPlan
            ' Refers to fin, the alias of the working table in the final SELECT, not to the
            ' populate aliases. It is the only link marked OrderByClause.
            .SQLStatement = SQLClauseType.OrderByClause
            .TempTableSQL = "AND fin.mrkt_plan = " & sASUTab & ".mrkt_plan"
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.AttProviderMaster
            .SQLStatement = SQLClauseType.WhereClause
            ' Links the chosen rendering providers through the appointment's
            ' rendering_provider_id.
            .TempTableSQL = "AND ap.rendering_provider_id = " & sAPTab & ".provider_id"
            .IncludeFilter = True
        End With

        c = c + 1
        With gacFilterFields(c)
            .DataType = FieldDataType.DatabaseLink
            .TabType = TabType.RefProviderMaster
            .SQLStatement = SQLClauseType.WhereClause
            ' Links the chosen referring providers through the appointment's refer_provider_id.
            .TempTableSQL = "AND ap.refer_provider_id = " & sFPTab & ".provider_id"
            .IncludeFilter = True
        End With

        ' Trims the array to the filters actually written, so no empty slot remains after the last
        ' one.
        ReDim Preserve gacFilterFields(c)


        ' A new object each run, so nothing from an earlier setup survives. Init is called before
        ' any other property is set.
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' The working table is read under the alias fin, the alias the marketing plan filter
            ' link refers to.
            .Table = "" & sFATab & " fin "

            ' The qualified names fin.create_timestamp, fin.modify_timestamp, fin.delete_ind and
            ' fin.practice_id are the same strings used as FilterColumn by the matching gacColumns
            ' entries.
            .Columns = "practice_name, " & _
                "location_name, " & _
                "location_subgrouping1_desc, " & _
                "location_subgrouping2_desc, " & _
                "resource_desc, " & _
                "appt_date, " & _
                "begintime, " & _
                "endtime, " & _
                "duration, " & _
                "first_name, " & _
                "middle_name, " & _
                "last_name, " & _
                "appt_description, " & _
                "person_nbr, " & _
                "prior_last_name, " & _
                "ssn, " & _
                "date_of_birth_age, " & _
                "date_of_birth, " & _
                "patient_age_unformatted, " & _
                "patient_age_dos_unformatted, " & _
                "sex, " & _
                "sex_desc, " & _
                "expired_ind, " & _
                "address_line_1, " & _
                "address_line_2, " & _
                "city, " & _
                "state, " & _
                "zip, " & _
                "county_desc, " & _
                "email_address, " & _
                "event, " & _
                "details, " & _
                "next_appt_date, " & _
                "next_begintime, " & _
                "next_event_name, " & _
                "home_phone, " & _
                "work_phone, " & _
                "work_extension, " & _
                "contact_pref_desc, " & _
                "home_phone, " & _
                "home_phone_seq," & _
                "home_phone_comment, " & _
                "day_phone, " & _
                "day_phone_ext, " & _
                "day_phone_seq, " & _
                "day_phone_comment, " & _
                "alt_phone, " & _
                "alt_phone_ext, " & _
                "alt_phone_seq, " & _
                "alt_phone_comment, " & _
                "sec_home_phone, " & _
                "sec_home_phone_seq, " & _
                "sec_home_phone_comment," & _
                "email_address, " & _
                "email_address_seq, " & _
                "email_address_comment, " & _
                "enc_nbr, " & _
                "case_num, " & _
                "case_desc, " & _
                "case_sts, " & _
                "case_emp_name, " & _
                "att_provider_name, " & _
                "rfr_provider_name, " & _
                "att_provider_name, " & _
                "rfr_provider_name, " & _
                "user_defined1, " & _
                "user_defined2, " & _
                "appt_status_text, " & _
                "confirm_ind, " & _
                "cancel_ind, " & _
                "cancel_desc, " & _
                "resched_ind, " & _
                "resched_desc, " & _
                "appt_kept_ind, " & _
                "appt_status, " & _
                "proc_as_precept_ind, " & _
                "med_rec_nbr, " & _
                "rtrim(med_rec_nbr), " & _
                "guar_name, " & _
                "guar_person_nbr, " & _
                "guar_address_line_1, " & _
                "guar_address_line_2, " & _
                "guar_city, " & _
                "guar_state, " & _
                "guar_zip, " & _
                "guar_country_id, " & _
                "guar_home_phone, " & _
                "guar_day_phone, " & _
                "guar_patient_relation, " & _
                "nc_user_defined1, " & _
                "nc_user_defined2, " & _
                "nc_user_defined3, " & _
                "nc_user_defined4, " & _
                "nc_user_defined5, " & _
                "nc_user_defined6, " & _
                "nc_user_defined7, " & _
                "nc_user_defined8, " & _
                "checkin_datetime, " & _
                "checkout_datetime, " & _
                "elapsedtime, " & _
                "payer_name, " & _
                "financial_class_desc, " & _
                "policy_nbr, " & _
                "auth_code, " & _
                "referral_nbr, " & _
                "lst_enc_contracted_payer_ind, " & _
                "ins_list_payer_name, " & _
                "ins_list_financial_class_desc, " & _
                "ins_list_policy_nbr, " & _
                "ins_list_auth_code, " & _
                "ins_list_referral_nbr, " & _
                "ins_list_contracted_payer_ind, " & _
                "todays_bal, " & _
                "self_bal, " & _
                "baddebt_amt, " & _
                "self_less_baddebt_amt, " & _
                "task_count, " & _
                "patient_status_desc, " & _
                "patient_status_reason_desc, " & _
                "ud_demo1, " & _
                "ud_demo2, " & _
                "ud_demo3, " & _
                "ud_demo4, " & _
                "ud_demo5, " & _
                "ud_demo6, " & _
                "ud_demo7, " & _
                "ud_demo8, " & _
                "ud_demo9, " & _
                "ud_demo10, " & _
                "ud_demo11, " & _
                "ud_demo12, " & _
                "ud_demo13, " & _
                "ud_demo14, " & _
                "first_app_ind, " & _
                "last_app_ind, " & _
                "num_appts, " & _
                "other_id_number, " & _
                "external_id, " & _
                "marketing_desc, " & _
                "marketing_plan_desc, " & _
                "mrkt_comments, " & _
                "mrkt_details, " & _
                "orig_create_timestamp, " & _
                "orig_creator_name, " & _
                "fin.create_timestamp, " & _
                "creator_name, " & _
                "fin.modify_timestamp, " & _
                "sig_name, " & _
                "fin.delete_ind, " & _
                "appt_id, " & _
                "fin.practice_id, " & _
                "person_id, " & _
                "med_rec_term_digit, " & _
                "appt_date_yyyymmdd, " & _
                "user_defined3, " & _
                "user_defined4, " & _
                "user_defined5_desc, " & _
                "user_defined6_desc, " & _
                "user_defined7_desc, " & _
                "user_defined8_desc, " & _
                "prov_subgrouping1_desc, " & _
                "prov_subgrouping2_desc, " & _
                "last_visit_date, " & _
                "last_visit_location,patient_age_in_months,patient_age_in_months_on_dos,ins2_name ,ins3_name,eligibility_status,eligibility_response,guar_payer_name2, guar_payer_name3, location_id ,portal_enrollment , notification_preferences,cell_phone, cell_phone_comment, cell_phone_seq  "
            ' No WHERE is set here. The filter clauses are written against the aliases of the
            ' populate statement, so row selection happens when the working table is filled.
            .Where = Nothing
            ' Sorts by practice, location, resource, date, begin time and event. These match
            ' SortOrder 1 to 6 on the Prac Name, Loc Name, Res Name, Appt Dt, Beg Tm and Event
            ' columns. appt_date is YYYYMMDD text, so it sorts chronologically.
            .OrderBy = "ORDER BY practice_name, location_name, resource_desc, appt_date, begintime, event"
        End With

        'set up column information
        'redimension the array that holds column information and set up properties
        If gcODBC.GetPracticePref(2161, False) Then
            ' One extra slot when preference 2161 is on, for the Notification Preferences column
            ' added at the very end under the same test.
            ReDim gacColumns(167)
        Else
            ReDim gacColumns(166)
        End If


        'be sure the page break column is always first in this array
        For i = 1 To UBound(gacColumns)
            ' Every column starts with FilterType 6. Blocks below that do not set a filter type
            ' keep this value.
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i
        ' i is the write cursor for every column block. A block writes at i, and either the block
        ' itself or the next one advances it.
        i = 1


        ' Practice name is the grouping column that breaks pages and sorts first; it is hidden in
        ' the grid with width 0.
        With gacColumns(i)

            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = ColumnClassType.Grouping
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = FilterTypeNum.FilterString

        End With

        'ar 7400
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            ' SQLStatement lists transaction numbers from gacTransTS. Here 40 is the update that
            ' copies location_name into the working table.
            .SQLStatement = "40"
            .ColumnAlias = 73
            .FilterType = FilterTypeNum.FilterString
        End With

        'location subgroup 1 Name
        i += 1
        With gacColumns(i)
            ' The caption comes from modReport rather than a literal. Transaction 40 copies the
            ' subgrouping id and 41 looks up its text.
            .ColumnName = modReport.MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "40,41"
            .ColumnAlias = 75
            .FilterType = FilterTypeNum.FilterString
        End With

        'location subgroup 2 Name
        i += 1
        With gacColumns(i)
            ' Same as the first subgroup, with 47 supplying the text for the second subgrouping
            ' id.
            .ColumnName = modReport.MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "40,47"
            .ColumnAlias = 76
            .FilterType = FilterTypeNum.FilterString
        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Res Name"
            .ColumnWidth = 80
            .ColumnGroupBy = True
            .FilterColumn = "resource_desc"
            ' Transaction 16 replaces the '' the populate wrote for resource_desc.
            .SQLStatement = "16"
            .SortOrder = 3
            .ColumnAlias = 445
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1
        With gacColumns(i)

            ' Shown as a short date while the filter treats the raw YYYYMMDD value as a string.
            .ColumnName = "Appt Dt"
            .ColumnWidth = 58
            .FilterColumn = "appt_date"
            .SortOrder = 4
            .FormatCol = DateFormat.ShortDate
            .ColumnAlias = 446
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1
        With gacColumns(i)

            ' begintime is four-character HHMM text and is shown without seconds.
            .ColumnName = "Beg Tm"
            .ColumnWidth = 43
            .FilterColumn = "begintime"
            .SortOrder = 5
            .FormatCol = DateFormat.TimeNoSeconds
            .ColumnAlias = 447
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "End Tm"
            .ColumnWidth = 43
            .FilterColumn = "endtime"
            .FormatCol = DateFormat.TimeNoSeconds
            .ColumnAlias = 448

        End With

        i += 1

        With gacColumns(i)
            .ColumnName = "Dur"
            .ColumnWidth = 33
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .FilterType = FilterTypeNum.FilterInteger
            ' Duration is the integer minutes copied from the appointment, right-aligned and
            ' filtered as an integer.
            .FilterColumn = "Duration"
            .ColumnAlias = 449
        End With

        'group the three name fields because a joined where filter wasn't working properly
        i += 1
        With gacColumns(i)

            ' Filters on last, first, middle but selects first, middle, last. The Name format
            ' joins the three parts; middle_name already carries any nickname in parentheses.
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = DateFormat.Name
            .ColumnAlias = 94

        End With

        'Description
        i += 1
        With gacColumns(i)
            .ColumnName = "Desc"
            .ColumnWidth = 0
            .FilterColumn = "appt_description"
            .ColumnAlias = 1750


        End With

        'ar 8142
        i += 1
        With gacColumns(i)

            ' person_nbr is shown as a number without thousands separators.
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = DateFormat.NumberNoComma
            .ColumnAlias = 574
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Prev Lst Name"
            .ColumnWidth = 0
            .FilterColumn = "prior_last_name"

            .ColumnAlias = 450

        End With

        i += 1

        With gacColumns(i)

            ' FormatCol is given a numeric literal here rather than a named DateFormat member.
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "SSN"
            .FormatCol = 7
            .ColumnAlias = 5

        End With

        i += 1

        With gacColumns(i)

            ' date_of_birth_age holds the raw birth date, copied a second time by the populate
            ' statement. The Age format turns that date into the shown age.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth_age"
            .FormatCol = DateFormat.Age
            .ColumnAlias = 6
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = DateFormat.ShortDate
            .ColumnAlias = 97
            .FilterType = FilterTypeNum.FilterDate

        End With

        i += 1
        With gacColumns(i)

            ' patient_age_unformatted is the whole-year age computed in the populate statement,
            ' shown right-aligned and filtered as an integer.
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = FilterTypeNum.FilterInteger
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnAlias = 2438

        End With

        i += 1
        With gacColumns(i)

            ' The month age drops one month when the birth day of month is later than today's day
            ' of month.
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = FilterTypeNum.FilterInteger
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnAlias = 2626

        End With

        i += 1
        With gacColumns(i)
            ' The same year calculation as the age in years, measured against the appointment date
            ' instead of today.
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = FilterTypeNum.FilterInteger
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnAlias = 2471

        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = FilterTypeNum.FilterInteger
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnAlias = 2627

        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Gen"
            .ColumnWidth = 0
            .FilterColumn = "sex"
            .ColumnAlias = 7
            ' 6 is also the FilterType the setup loop gave every column, so this line restates the
            ' default.
            .FilterType = 6

        End With

        i += 1
        With gacColumns(i)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            ' Transaction 77 translates the single-character sex code into text.
            .SQLStatement = "77"
            .ColumnAlias = 8

        End With


        i += 1
        With gacColumns(i)

            .ColumnName = "Expired"
            .ColumnWidth = 0
            .FilterColumn = "expired_ind"
            ' Shown as a check box, left-aligned, from the expired_ind copied from person.
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlign = ColumnAlignmentType.ToTheLeft
            .ColumnAlias = 451

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10

        End With

        i += 1

        With gacColumns(i)

            ' Three columns are combined into one under format 77.
            .ColumnName = "City, State Zip"
            .ColumnWidth = 0
            .FilterColumn = "city, state, zip"
            .FormatCol = 77
            .ColumnAlias = 11

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            ' Transaction 49 fills the county text from county_id.
            .SQLStatement = "49"
            .ColumnAlias = 15

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Event"
            ' Event is the sixth sort key, after begin time.
            .ColumnWidth = 80
            .FilterColumn = "event"
            .SortOrder = 6
            .ColumnAlias = 452
            .FilterType = FilterTypeNum.FilterString
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Details"
            .ColumnWidth = 240
            .FilterColumn = "details"
            .ColumnAlias = 453

        End With

        i += 1

        With gacColumns(i)
            ' Transaction 75 picks the next appointment and 76 copies its date, so both are
            ' listed.
            .ColumnName = "Nxt Appt Dt"
            .ColumnWidth = 0
            .FilterColumn = "next_appt_date"
            .ColumnAlias = 2389
            .FilterType = FilterTypeNum.FilterDate
            .FormatCol = DateFormat.ShortDate
            .SQLStatement = "75,76"
        End With

        i += 1

        With gacColumns(i)
            ' Same pair of transactions as the next appointment date.
            .ColumnName = "Nxt Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "next_begintime"
            .ColumnAlias = 2391
            .FormatCol = DateFormat.TimeNoSeconds
            .SQLStatement = "75,76"
        End With

        i += 1

        With gacColumns(i)
            .ColumnName = "Nxt Event"
            .ColumnWidth = 0
            .FilterColumn = "next_event_name"
            .ColumnAlias = 2390
            .SQLStatement = "75,76"
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Wk Phone"
            .ColumnWidth = 0
            ' Phone and extension are passed together so format 12 can render them as one value.
            .FilterColumn = "work_phone, work_extension"
            .FormatCol = 12
            .ColumnAlias = 454

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Contact Pref"
            ' Width 0 when practice preference 1908 is on, otherwise -1.
            .ColumnWidth = IIf(gcODBC.GetPracticePref(1908, False), 0, -1)
            .FilterColumn = "contact_pref_desc"
            .ColumnAlias = 455
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .FormatCol = DateFormat.Phone
            .ColumnAlias = 12

        End With

        i += 1

        With gacColumns(i)

            ' The position comes from the contact_seq CASE in the populate statement and is NULL
            ' when the home phone is blank.
            .ColumnName = "Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_seq"
            .ColumnAlias = 456

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_comment"
            .ColumnAlias = 457

        End With

        i += 1

        With gacColumns(i)

            ' Day phone and its extension are combined the same way as the work phone.
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Day Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_seq"
            .ColumnAlias = 458

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Day Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_comment"
            .ColumnAlias = 459

        End With

        i += 1

        With gacColumns(i)

            ' Alternate phone and its extension use the same combined format as the work and day
            ' phones.
            .ColumnName = "Alt Phone"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 460

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Alt Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_seq"
            .ColumnAlias = 461

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Alt Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_comment"
            .ColumnAlias = 462

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .FormatCol = DateFormat.Phone
            .ColumnAlias = 463

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Sec Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_seq"
            .ColumnAlias = 464

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Sec Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_comment"
            .ColumnAlias = 465

        End With
        i += 1

        With gacColumns(i)

            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 14

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Email Addr Pos"
            .ColumnWidth = 0
            .FilterColumn = "email_address_seq"
            .ColumnAlias = 466

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Email Addr Comment"
            .ColumnWidth = 0
            .FilterColumn = "email_address_comment"
            .ColumnAlias = 467

        End With

        'ar 9321
        i += 1

        With gacColumns(i)

            ' cell_phone and its comment are copied from person by the populate statement's final
            ' values.
            .ColumnName = "Cell Phone"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone"
            .FormatCol = DateFormat.Phone
            .ColumnAlias = 2597

        End With

        i += 1

        With gacColumns(i)

            ' The cell phone position uses the 'C' letter in contact_seq.
            .ColumnName = "Cell Ph Pos"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_seq"
            .ColumnAlias = 3285

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Cell Ph Comment"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_comment"
            .ColumnAlias = 3284

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Encounter"
            .ColumnWidth = 0
            .FilterColumn = "enc_nbr"            'field is numeric
            .FilterType = FilterTypeNum.FilterInteger
            ' Twelve digit placeholders match numeric(12,0), so an encounter number prints in full
            ' with no separators.
            .ColumnFormat = "############"
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .SQLStatement = "19"
            .ColumnAlias = 91

        End With

        ' Case #
        i += 1

        With gacColumns(i)

            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .SQLStatement = "65"
            ' The case number is filtered as an integer only when preference 1930 is on. When it
            ' is off, transaction 65 has no SQL and the column is filtered as text.
            If gcODBC.GetPracticePref(1930, False) Then
                .FilterType = FilterTypeNum.FilterInteger
            Else
                .FilterType = FilterTypeNum.FilterString
            End If
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnAlias = 2188

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .SQLStatement = "65"
            .ColumnAlias = 2189

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .SQLStatement = "65"
            ' When preference 1930 is on, no filter type is set here, so the column keeps the
            ' default 6 from the setup loop.
            If Not gcODBC.GetPracticePref(1930, False) Then
                .FilterType = FilterTypeNum.FilterString
            End If
            .ColumnAlias = 2190

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            ' Transaction 65 supplies case_emp_id and 66 looks up the employer name from it.
            .SQLStatement = "65,66"
            .ColumnAlias = 2191

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "att_provider_name"  'field names have been changed so BOTH atnd referring use the new name
            ' Transaction 8 fills the rendering provider name, with no fallback.
            .SQLStatement = "8"
            .ColumnAlias = 468
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Referring"
            .ColumnWidth = 80
            .FilterColumn = "rfr_provider_name"
            ' Transaction 3 tries provider_mstr and 4 falls back to the appointment's own
            ' referring name.
            .SQLStatement = "3,4"
            .ColumnAlias = 469
            .FilterType = FilterTypeNum.FilterString

        End With

        ' TFS 16593 :Adding column for Primary Care Physician column
        i += 1

        With gacColumns(i)
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 0
            .FilterColumn = "primarycare_prov_name"
            ' Transaction 86 replaces the person-level name with the provider description.
            .SQLStatement = "86"
            .ColumnAlias = 592

        End With

        i += 1

        'user defined field
        If Trim(sPRACUD1) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD1
                ' Width comes from MMGetUserDefinedWidth applied to the same preference text used
                ' as the caption.
                .ColumnWidth = modReport.MMGetUserDefinedWidth(CStr(gcODBC.GetPracticePref(1103, False)))
                .FilterColumn = "user_defined1"
                .ColumnAlias = 470
                ' i advances inside both branches, so the block after the second user-defined
                ' field writes at the new index with no increment of its own. A branch that
                ' skipped this would let the next column overwrite this one.
                i += 1
            End With

        Else
            With gacColumns(i)

                ' With no caption configured, the raw column name is shown as the caption and the
                ' column is hidden with width -1.
                .ColumnName = "user_defined1"
                .ColumnWidth = -1
                .FilterColumn = "user_defined1"
                .ColumnAlias = 470
                i += 1
            End With
        End If

        'user defined field
        If Trim(sPRACUD2) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD2
                .ColumnWidth = modReport.MMGetUserDefinedWidth(CStr(gcODBC.GetPracticePref(1104, False)))
                .FilterColumn = "user_defined2"
                .ColumnAlias = 471
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined2"
                .ColumnWidth = -1
                .FilterColumn = "user_defined2"
                .ColumnAlias = 471
                i += 1
            End With

        End If
        'end user defined fields

        With gacColumns(i)

            ' No increment before this block because the user-defined branches already advanced i.
            ' The status text depends on transactions 9 to 13 in that order.
            .ColumnName = "Sts"
            .ColumnWidth = 53
            .FilterColumn = "appt_status_text"
            .SQLStatement = "9,10,11,12,13"
            .ColumnAlias = 472
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            ' confirm_ind comes straight from the appointment and is shown as a check box.
            .ColumnName = "Con"
            .ColumnWidth = 0
            .FilterColumn = "confirm_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 473
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Can"
            .ColumnWidth = 0
            .FilterColumn = "cancel_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 474
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Can Desc"
            .ColumnWidth = 80
            .FilterColumn = "cancel_desc"
            .SQLStatement = "6"
            .ColumnAlias = 475

        End With

        i += 1

        With gacColumns(i)

            ' Lists 107 because the final transaction may replace resched_ind with the flag of the
            ' appointment named in appt_resched_id.
            .ColumnName = "Rschd"
            .ColumnWidth = 0
            .FilterColumn = "resched_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 476
            .FilterType = FilterTypeNum.FilterString
            .SQLStatement = "107"
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Rschd Desc"
            .ColumnWidth = 80
            .FilterColumn = "resched_desc"
            ' Transaction 7 fills the reschedule reason text.
            .SQLStatement = "7"
            .ColumnAlias = 477

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Kept"
            .ColumnWidth = 0
            .FilterColumn = "appt_kept_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 478
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Pend"
            .ColumnWidth = 0
            ' Shows the raw appt_status code, which transaction 11 tests for 'P'.
            .FilterColumn = "appt_status"
            .ColumnAlias = 479
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Prc"
            .ColumnWidth = 0
            .FilterColumn = "proc_as_precept_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 480

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Md Rc"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .FilterColumn = "med_rec_nbr"
            'ar line 6225
            If gcODBC.GetPracticePref(1620, False) = "C" Or gcODBC.GetPracticePref(1620, False) = "D" Then
            Else
                ' FormatCol stays at its default when preference 1620 is 'C' or 'D' and is set to
                ' AsIs for any other value.
                .FormatCol = DateFormat.AsIs
            End If
            .ColumnAlias = 214


        End With

        i += 1

        '**according to ERD, this field is populated in the PATIENT table.
        With gacColumns(i)

            .ColumnName = "Md Rc Term Dig"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .FilterColumn = "med_rec_term_digit"
            ' Transaction 20 builds this value from the med_rec_nbr filled in transaction 14.
            .SQLStatement = "20"
            .ColumnAlias = 481

        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Guar Name"
            .ColumnWidth = 0
            .FilterColumn = "guar_name"
            .ColumnAlias = 3
            ' 60 settles guar_id and guar_type, 61 fills person guarantors and 64 fills employer
            ' guarantors.
            .SQLStatement = "60,61,64"
        End With

        ' Guar nbr
        i += 1
        With gacColumns(i)
            .ColumnName = "Guar Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "guar_person_nbr"
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .FormatCol = DateFormat.NumberNoComma
            .ColumnAlias = 1688
            ' Only 60 and 61 apply, because employer guarantors have no person number.
            .SQLStatement = "60,61"
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "guar_address_line_1"
            .ColumnAlias = 53
            .SQLStatement = "60,61,64"

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "guar_address_line_2"
            .ColumnAlias = 215
            .SQLStatement = "60,61,64"

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar City"
            .ColumnWidth = 0
            .FilterColumn = "guar_city"
            .ColumnAlias = 217
            .SQLStatement = "60,61,64"

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar State"
            .ColumnWidth = 0
            .FilterColumn = "guar_state"
            .ColumnAlias = 216
            .SQLStatement = "60,61,64"

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar Zip"
            .ColumnWidth = 0
            .FilterColumn = "guar_zip, guar_country_id"
            ' Zip and country id are passed together to the ZipCode format.
            .FormatCol = DateFormat.ZipCode
            .ColumnAlias = 218
            .SQLStatement = "60,61,64"

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_home_phone"
            .FormatCol = DateFormat.Phone
            .SQLStatement = "60,61,64"

            .ColumnAlias = 219

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_day_phone"
            .FormatCol = DateFormat.Phone
            .SQLStatement = "60,61,64"

            .ColumnAlias = 520

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Guar Relationship"
            .ColumnWidth = 0
            .FilterColumn = "patient_guar_relation"
            'converting stmt to tbl col named patient_guar_relation
            .SQLStatement = "60,62,63"
            .ColumnAlias = 221
        End With

        i += 1

        ' An empty preference caption gives the fixed label 'Chart Udf 1'. Both branches otherwise
        ' set identical values.
        If sNHD1ColHead = "" Then
            With gacColumns(i)
                .ColumnName = "Chart Udf 1"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined1"
                .ColumnAlias = 482
            End With
            i += 1
        Else
            With gacColumns(i)
                .ColumnName = sNHD1ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined1"
                .ColumnAlias = 482
            End With
            i += 1
        End If

        If sNHD2ColHead = "" Then
            With gacColumns(i)
                .ColumnName = "Chart Udf 2"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined2"
                .ColumnAlias = 483
            End With
            i += 1
        Else
            With gacColumns(i)
                .ColumnName = sNHD2ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined2"
                .ColumnAlias = 483
            End With
            i += 1
        End If

        If sNHD3ColHead = "" Then
            With gacColumns(i)
                .ColumnName = "Chart Udf 3"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined3"
                .ColumnAlias = 484
            End With
            i += 1
        Else
            With gacColumns(i)
                .ColumnName = sNHD3ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined3"
                .ColumnAlias = 484
            End With
            i += 1
        End If

        If sNHD4ColHead = "" Then
            With gacColumns(i)
                .ColumnName = "Chart Udf 4"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined4"
                .ColumnAlias = 485
            End With
            i += 1
        Else
            With gacColumns(i)
                .ColumnName = sNHD4ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined4"
                .ColumnAlias = 485
            End With
            i += 1
        End If

        If sNHD5ColHead = "" Then
            With gacColumns(i)

                ' The With target is fixed when the block opens, so the increment inside it does
                ' not retarget. The later ColumnWidth = 0 replaces the 80 on this same column.
                .ColumnName = "Chart Udf 5"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined5"
                .ColumnAlias = 1784
                i += 1
                .ColumnWidth = 0

            End With
        Else
            With gacColumns(i)

                .ColumnName = sNHD5ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined5"
                .ColumnAlias = 1784
                i += 1
                .ColumnWidth = 0

            End With
        End If

        If sNHD6ColHead = "" Then
            With gacColumns(i)

                ' Same pattern as chart field 5: i advances inside the block and the width ends at
                ' 0.
                .ColumnName = "Chart Udf 6"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined6"
                .ColumnAlias = 1785
                i += 1
                .ColumnWidth = 0

            End With
        Else
            With gacColumns(i)

                .ColumnName = sNHD6ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined6"
                .ColumnAlias = 1785
                i += 1
                .ColumnWidth = 0

            End With
        End If

        If sNHD7ColHead = "" Then
            With gacColumns(i)

                .ColumnName = "Chart Udf 7"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined7"
                .ColumnAlias = 1786
                i += 1
                .ColumnWidth = 0

            End With
        Else
            With gacColumns(i)

                .ColumnName = sNHD7ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined7"
                .ColumnAlias = 1786
                i += 1
                .ColumnWidth = 0

            End With
        End If

        If sNHD8ColHead = "" Then
            With gacColumns(i)

                .ColumnName = "Chart Udf 8"
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined8"
                .ColumnAlias = 1787
                i += 1
                .ColumnWidth = 0

            End With
        Else
            With gacColumns(i)

                .ColumnName = sNHD8ColHead
                .ColumnWidth = 80
                .FilterColumn = "nc_user_defined8"
                .ColumnAlias = 1787
                i += 1
                .ColumnWidth = 0

            End With
        End If

        With gacColumns(i)

            ' No increment before this block because the last chart branch already advanced i.
            ' Check-in time comes from transaction 19.
            .ColumnName = "Chkin Dt"
            .ColumnWidth = 76
            .FilterColumn = "checkin_datetime"
            .FormatCol = DateFormat.ShortDateAndShortTimeNoSeconds
            .SQLStatement = "19"
            .ColumnAlias = 277
            .FilterType = FilterTypeNum.FilterTimestamp

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Chkout Dt"
            .ColumnWidth = 76
            .FilterColumn = "checkout_datetime"
            .FormatCol = DateFormat.ShortDateAndShortTimeNoSeconds
            .SQLStatement = "19"
            .ColumnAlias = 278
            .FilterType = FilterTypeNum.FilterTimestamp

        End With

        i += 1

        'ARline 7398.
        With gacColumns(i)

            ' Minutes between check-in and check-out, computed in transaction 19 and shown as
            ' total minutes.
            .ColumnName = "ETime"
            .ColumnWidth = 27
            .FilterColumn = "elapsedtime"
            .FormatCol = DateFormat.TotalMinutes
            .SQLStatement = "19"
            .ColumnAlias = 279

        End With

        'create ins payer column here
        i += 1

        With gacColumns(i)

            .ColumnName = "Payer Name (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "payer_name"
            ' 42 chooses the last-encounter payer and 43 copies its name.
            .SQLStatement = "42,43"
            .ColumnAlias = 486

        End With

        'ar line 7399.
        i += 1

        With gacColumns(i)

            ' Transaction 87 fills the secondary payer name from the encounter's coverage order 2.
            .ColumnName = "Sec Payer (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "ins2_name"
            .ColumnAlias = 2813
            .SQLStatement = 87

        End With
        i += 1

        With gacColumns(i)

            .ColumnName = "Tert Payer (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "ins3_name"
            .ColumnAlias = 2814
            .SQLStatement = 88

        End With
        i += 1

        With gacColumns(i)
            .ColumnName = "Fin Class (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "financial_class_desc"
            'convert stmt to tbl col named financial_class_desc
            .SQLStatement = "42,56,58"
            .ColumnAlias = 2260
        End With

        i += 1

        'create insurance policy number column
        With gacColumns(i)

            .ColumnName = "Pol Nbr (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "policy_nbr"
            ' 71 may replace the number set in 43 with a patient-specific policy number.
            .SQLStatement = "42,43,71"
            .ColumnAlias = 2261

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Auth Cd (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "auth_code"
            ' 78 looks up authorization codes for the payer chosen by 42.
            .SQLStatement = "42,43,78"
            .ColumnAlias = 2567

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Referral Nbr (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "referral_nbr"
            .SQLStatement = "42,43,79"
            .ColumnAlias = 2575

        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Contracted Ind (Lst Enc)"
            .ColumnWidth = 0
            .FilterColumn = "lst_enc_contracted_payer_ind"
            .ColumnAlias = 2704
            .ColumnAlign = ColumnAlignmentType.ToTheLeft
            .FormatCol = DateFormat.ShowAsCheckBox
            ' The contracted flag is copied from payer_mstr by 56, for the payer chosen by 42.
            .SQLStatement = "42,56"

        End With

        i += 1

        'create ins payer column here
        With gacColumns(i)

            .ColumnName = "Payer Name (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "ins_list_payer_name"
            ' 45 picks the chart guarantor's first payer and 46 copies its name.
            .SQLStatement = "45,46"
            .ColumnAlias = 487

        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Sec Payer (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "guar_payer_name2"
            ' 91 picks the second payer by def_cob and 92 copies its name.
            .SQLStatement = "91,92"
            .ColumnAlias = 2815
        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Tert Payer (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "guar_payer_name3"
            .SQLStatement = "93,94"
            .ColumnAlias = 2816
        End With


        i += 1

        With gacColumns(i)
            .ColumnName = "Fin Class (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "ins_list_financial_class_desc"
            'convert stmt to tbl col named ins_list_financial_class_desc
            .SQLStatement = "45,57,59"
            .ColumnAlias = 2263
        End With

        i += 1

        'create insurance policy number column
        With gacColumns(i)
            .ColumnName = "Pol Nbr (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "ins_list_policy_nbr"
            ' 72 may replace the number set in 46 with a patient-specific policy number.
            .SQLStatement = "45,46,72"
            .ColumnAlias = 2262
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Auth Cd (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "ins_list_auth_code"
            .SQLStatement = "45,46,80"
            .ColumnAlias = 2568

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Referral Nbr (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "ins_list_referral_nbr"
            .SQLStatement = "45,46,81"
            .ColumnAlias = 2576

        End With

        i += 1
        With gacColumns(i)

            .ColumnName = "Contracted Ind (Cht Guar)"
            .ColumnWidth = 0
            .FilterColumn = "ins_list_contracted_payer_ind"
            .ColumnAlias = 2705
            .ColumnAlign = ColumnAlignmentType.ToTheLeft
            .FormatCol = DateFormat.ShowAsCheckBox
            .SQLStatement = "45,57"

        End With


        i += 1

        With gacColumns(i)

            .ColumnName = "Cht Bal"
            .ColumnWidth = 0
            .FilterColumn = "todays_bal"
            .FilterType = FilterTypeNum.FilterCurrency
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            ' The format shows negatives with a leading minus, so -1234.5 appears as -$1,234.50.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = DateFormat.TotalCurrency
            .SQLStatement = "21"
            .ColumnAlias = 488

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Pat Slf Bal"
            .ColumnWidth = 0
            .FilterColumn = "self_bal"
            .FilterType = FilterTypeNum.FilterCurrency
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = DateFormat.TotalCurrency
            ' Transaction 22 sums only pat_amt, so this is the patient share of the chart balance.
            .SQLStatement = "22"
            .ColumnAlias = 21

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Bad Debt"
            .ColumnWidth = 0
            .FilterColumn = "baddebt_amt"
            .FilterType = FilterTypeNum.FilterCurrency
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = DateFormat.TotalCurrency
            ' Transaction 38 limits the patient amount to charges with status 'A'.
            .SQLStatement = "38"
            .ColumnAlias = 23

        End With


        i += 1

        With gacColumns(i)

            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 0
            .FilterColumn = "self_less_baddebt_amt"
            .FilterType = FilterTypeNum.FilterCurrency
            .ColumnAlign = ColumnAlignmentType.ToTheRight
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = DateFormat.TotalCurrency
            ' Transaction 39 subtracts the bad debt from the self balance, treating either NULL as
            ' 0.
            .SQLStatement = "39"
            .ColumnAlias = 24

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Task Cnt"
            .ColumnWidth = 0
            .FilterColumn = "task_count"
            .FilterType = FilterTypeNum.FilterInteger
            ' Transaction 23 counts the qualifying tasks linked to this appointment.
            .SQLStatement = "23"
            .ColumnAlias = 45

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            ' 24 copies the status id and 25 translates it.
            .SQLStatement = "24,25"
            .ColumnAlias = 175

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_reason_desc"
            .SQLStatement = "24,26"
            .ColumnAlias = 176

        End With

        i += 1

        With gacColumns(i)
            ' Enterprise preference 4008 captions this column. An empty value leaves the raw name
            ' as caption and hides the column with -1.
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4008, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo1"
            Else
                .ColumnName = sENCENBR
            End If

            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "27,28"
            .ColumnAlias = 181
        End With

        i += 1

        With gacColumns(i)
            ' Enterprise preference 4009 captions the second ud_demo column under the same
            ' empty-value rule.
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4009, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo2"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "27,29"
            .ColumnAlias = 182
        End With

        i += 1

        With gacColumns(i)

            sENCENBR = CStr(gcODBC.GetEnterprisePref(4010, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo3"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "27,30"
            .ColumnAlias = 183

        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4011, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo4"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "27,31"
            .ColumnAlias = 184

        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4051, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo5"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "27,32"
            .ColumnAlias = 185
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4052, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo6"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "27,33"
            .ColumnAlias = 186
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4053, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo7"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "27,34"
            .ColumnAlias = 187
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4054, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo8"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "27,35"
            .ColumnAlias = 188
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4055, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo9"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "27,36"
            .ColumnAlias = 189
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4056, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo10"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "27,37"
            .ColumnAlias = 190
        End With
        i += 1

        With gacColumns(i)
            ' From the eleventh ud_demo column on, captions come from enterprise preferences 4129
            ' to 4132, and the text from transactions 82 to 85.
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4129, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo11"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "27,82"
            .ColumnAlias = 2570
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4130, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo12"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "27,83"
            .ColumnAlias = 2571
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4131, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo13"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "27,84"
            .ColumnAlias = 2572
        End With

        i += 1

        With gacColumns(i)
            sENCENBR = CStr(gcODBC.GetEnterprisePref(4132, False))
            If sENCENBR = "" Then
                .ColumnName = "ud_demo14"
            Else
                .ColumnName = sENCENBR
            End If
            .ColumnWidth = IIf(sENCENBR <> "", 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "27,85"
            .ColumnAlias = 2573
        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "First Appt In Series"
            ' The IIf condition is constant, so the width is always 0.
            .ColumnWidth = IIf(2 = 2, 0, -1)
            .FilterColumn = "first_app_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 489

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Lst Appt In Series"
            .ColumnWidth = IIf(2 = 2, 0, -1)
            .FilterColumn = "last_app_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 490

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Num Appts"
            .ColumnWidth = 0
            .FilterColumn = "num_appts"
            .FilterType = FilterTypeNum.FilterInteger
            ' Transaction 48 counts this person's rows on the same date.
            .SQLStatement = "48"
            .ColumnAlias = 491

        End With


        i += 1

        'Other ID column
        With gacColumns(i)

            .ColumnName = "Other ID Nbr"
            .ColumnWidth = 0
            .FilterColumn = "other_id_number"
            .ColumnAlias = 1727

        End With

        'pms 7125
        'Tfs 6063
        i += 1

        With gacColumns(i)
            .ColumnName = "External ID"
            .ColumnWidth = 0
            .FilterColumn = "external_id"
            ' Transaction 106 copies the external id from person_external_xref.
            .SQLStatement = "106"
            .ColumnAlias = 739
        End With

        '9/28 changes
        'added marketing columns ...
        'Marketing Name
        i += 1
        With gacColumns(i)

            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .FilterType = FilterTypeNum.FilterString

        End With

        'Marketing Plan type
        i += 1
        With gacColumns(i)

            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "20"
            .ColumnAlias = 1037
        End With

        'Marketing Comments
        i += 1
        With gacColumns(i)

            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .SQLStatement = "21,22"
            .ColumnAlias = 1038
        End With

        'Marketing details
        i += 1
        With gacColumns(i)

            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .SQLStatement = "63"
            .ColumnAlias = 1794
        End With

        'create original timestamp column here
        i += 1

        With gacColumns(i)

            .ColumnName = "Orig Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "orig_create_timestamp"
            .FormatCol = DateFormat.ShortDateLongTimeNoSeconds
            '***BF 7/10/03 the column name is right, not an alias
            .ColumnAlias = 2460
            ' Transaction 50 replaces the creation values with those of the original appointment
            ' when one exists.
            .SQLStatement = "50"
            .FilterType = FilterTypeNum.FilterString

        End With

        'create original user column here
        i += 1

        With gacColumns(i)

            .ColumnName = "Orig Created By"
            .ColumnWidth = 0
            .FilterColumn = "orig_creator_name"
            ' 17 sets the creator name and 50 may replace it with the original creator.
            .SQLStatement = "17,50"
            .ColumnAlias = 2461

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' The fin. prefix matches the name used in the SELECT column list.
            .FilterColumn = "fin.create_timestamp"
            .FormatCol = DateFormat.ShortDateLongTimeNoSeconds
            .ColumnAlias = 64
            .FilterType = FilterTypeNum.FilterString

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            ' Transaction 17 builds the name from the appointment's created_by user.
            .SQLStatement = "17"
            .ColumnAlias = 202

        End With

        i += 1

        With gacColumns(i)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "fin.modify_timestamp"
            .FormatCol = DateFormat.ShortDateLongTimeNoSeconds
            .ColumnAlias = 66
            .FilterType = FilterTypeNum.FilterTimestamp

        End With


        i += 1

        With gacColumns(i)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "sig_name"
            ' Transaction 18 builds the name from modified_by.
            .SQLStatement = "18"
            .ColumnAlias = 204

        End With


        i += 1

        With gacColumns(i)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = ColumnAlignmentType.ToTheLeft
            .FilterColumn = "fin.delete_ind"
            .FormatCol = DateFormat.ShowAsCheckBox
            .ColumnAlias = 492

        End With

        i += 1

        With gacColumns(i)
            .ColumnName = "Appt ID"
            .ColumnWidth = -1
            .FilterColumn = "appt_id"
            ' The appointment id is hidden with width -1 and marked as the drill-down column.
            .ColumnType = ColumnClassType.DrillDown
            .DrillColumn = True
            .ColumnAlias = 493

        End With

        i += 1

        With gacColumns(i)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            ' ColumnType is given as a numeric literal here.
            .ColumnType = 1
            .FilterColumn = "fin.practice_id"
            .ColumnAlias = 68

        End With

        'create person_id column here(hidden)
        i += 1

        With gacColumns(i)

            .ColumnName = "PersonID"
            .ColumnWidth = -1
            ' The person id is hidden with width -1 and uses column type 7.
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "Term Digit"
            .ColumnWidth = -1
            ' The FilterColumn carries its own alias inside the string, so the hidden copy gets a
            ' separate result name from the visible term digit column.
            .FilterColumn = "med_rec_term_digit as medrecnbrtermdigithid"
            .ColumnAlias = 494

        End With

        'print appointment date as CCYYMMDD so appts can be sorted across months and between years
        i += 1
        With gacColumns(i)

            .ColumnName = "Appt DtHid"
            .ColumnWidth = -1
            .FilterColumn = "appt_date_yyyymmdd"
            .ColumnAlias = 1775
            ' Hidden YYYYMMDD copy of the appointment date, marked as a sort key.
            .ColumnType = ColumnClassType.SortKey

        End With

        i += 1

        'user defined field
        If Trim(sPRACUD3) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD3
                .ColumnWidth = 0
                .FilterColumn = "user_defined3"
                ' Sets FilterType 6 explicitly, the same value the setup loop already gave this
                ' column.
                .FilterType = 6
                .ColumnAlias = 2220
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined3"
                .ColumnWidth = -1
                .FilterColumn = "user_defined3"
                .ColumnAlias = 2220
                i += 1
            End With

        End If
        'end user defined fields

        'user defined field
        If Trim(sPRACUD4) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD4
                .ColumnWidth = 0
                .FilterColumn = "user_defined4"
                .FilterType = 6
                .ColumnAlias = 2221
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined4"
                .ColumnWidth = -1
                .FilterColumn = "user_defined4"
                .ColumnAlias = 2221
                i += 1
            End With

        End If
        'end user defined fields

        'user defined field
        If Trim(sPRACUD5) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD5
                .ColumnWidth = 0
                .FilterColumn = "user_defined5_desc"
                ' Transaction 67 looks up the text for the user_defined5 list id.
                .SQLStatement = "67"
                .ColumnAlias = 2222
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined5_desc"
                .ColumnWidth = -1
                .FilterColumn = "user_defined5_desc"
                .SQLStatement = "67"
                .ColumnAlias = 2222
                i += 1
            End With

        End If
        'end user defined fields

        'user defined field
        If Trim(sPRACUD6) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD6
                .ColumnWidth = 0
                .FilterColumn = "user_defined6_desc"
                .SQLStatement = "68"
                .ColumnAlias = 2223
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined6_desc"
                .ColumnWidth = -1
                .FilterColumn = "user_defined6_desc"
                .SQLStatement = "68"
                .ColumnAlias = 2223
                i += 1
            End With

        End If
        'end user defined fields

        'user defined field
        If Trim(sPRACUD7) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD7
                .ColumnWidth = 0
                .FilterColumn = "user_defined7_desc"
                .SQLStatement = "69"
                .ColumnAlias = 2224
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined7_desc"
                .ColumnWidth = -1
                .FilterColumn = "user_defined7_desc"
                .SQLStatement = "69"
                .ColumnAlias = 2224
                i += 1
            End With

        End If
        'end user defined fields

        'user defined field
        If Trim(sPRACUD8) <> "" Then
            With gacColumns(i)

                .ColumnName = sPRACUD8
                .ColumnWidth = 0
                .FilterColumn = "user_defined8_desc"
                .SQLStatement = "70"
                .ColumnAlias = 2225
                i += 1
            End With

        Else
            With gacColumns(i)

                .ColumnName = "user_defined8_desc"
                .ColumnWidth = -1
                .FilterColumn = "user_defined8_desc"
                .SQLStatement = "70"
                .ColumnAlias = 2225
                i += 1
            End With

        End If
        'end user defined fields

        'ar 4702
        If sTFUDF20013071Enterprisepref1 <> "" Then
            With gacColumns(i)

                ' The caption is the enterprise preference text. The else branch keeps the same
                ' empty caption but hides the column.
                .ColumnName = sTFUDF20013071Enterprisepref1
                .ColumnWidth = 0
                .FilterColumn = "prov_subgrouping1_desc"
                .ColumnAlias = 1548
                i += 1
            End With
        Else
            With gacColumns(i)
                .ColumnName = sTFUDF20013071Enterprisepref1
                .ColumnWidth = -1
                .FilterColumn = "prov_subgrouping1_desc"
                .ColumnAlias = 1548
                i += 1
            End With
        End If
        If sTFUDF20013071Enterprisepref2 <> "" Then
            With gacColumns(i)

                .ColumnName = sTFUDF20013071Enterprisepref2
                .ColumnWidth = 0
                .FilterColumn = "prov_subgrouping2_desc"
                .ColumnAlias = 1549
                i += 1
            End With
        Else
            With gacColumns(i)
                .ColumnName = sTFUDF20013071Enterprisepref2
                .ColumnWidth = -1
                .FilterColumn = "prov_subgrouping2_desc"
                .ColumnAlias = 1549
                i += 1
            End With
        End If

        'TFS 12369
        With gacColumns(i)

            ' No increment before this block because the provider subgrouping branches already
            ' advanced i. Transaction 73 supplies the date.
            .ColumnName = "Lst Enc Date"
            .ColumnWidth = 0
            .FilterColumn = "last_visit_date"
            .SQLStatement = "73"
            .FormatCol = DateFormat.ShortDate
            .ColumnAlias = 2292
            .FilterType = FilterTypeNum.FilterDate

        End With

        'TFS 12369
        i += 1

        With gacColumns(i)

            .ColumnName = "Lst Enc Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "last_visit_loc_name"
            ' Transaction 74 supplies the location name of the same last encounter.
            .SQLStatement = "74"
            .ColumnAlias = 2293
            .FilterType = 6

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "RTS Status"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "elig_status"
            ' Transaction 89 supplies the eligibility status text.
            .SQLStatement = "89"
            .ColumnAlias = 2176

        End With

        i += 1

        With gacColumns(i)

            .ColumnName = "RTS Resp Status"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "elig_response"
            'AR 5878
            .SQLStatement = "90"
            .ColumnAlias = 2177

        End With

        ' Location ID
        i += 1

        With gacColumns(i)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            ' The location id is hidden with width -1 and marked as a link column.
            .ColumnType = ColumnClassType.LinkColumn
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = FilterTypeNum.FilterString
        End With

        'AR9321
        i += 1
        With gacColumns(i)

            .ColumnName = "Portal Enrollment"
            .ColumnWidth = 0
            .FilterColumn = "portal_enrollment"
            .FilterType = 6
            .ColumnAlias = 3268
            .ColumnGroupByName = "portal_enrollment"
            ' Transaction 105 sets the enrollment text over the 'Not Enrolled' default from the
            ' populate statement.
            .SQLStatement = 105

        End With

        'AR9321
        If gcODBC.GetPracticePref(2161, False) Then
            ' Added only under preference 2161, the same test that made the column array one slot
            ' larger.
            i += 1
            With gacColumns(i)
                .ColumnName = "Notification Preferences"
                .ColumnWidth = 0
                .FilterColumn = "notification_preferences"
                ' Transactions 95 to 103 build this text, ending with the comma join of the
                ' channel labels.
                .SQLStatement = "95,96,97,98,99,100,101,102,103"
                .ColumnAlias = 3249
            End With
        End If


    End Sub
End Module
