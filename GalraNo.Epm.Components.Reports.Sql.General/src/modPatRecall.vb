' Builds the whole definition of a patient recall plan report and leaves it in shared report
' globals; it runs no SQL itself. NGSetupPatientRecallPlan fills gacTempTbls with nine temp-table
' definitions and gacTransTS with 46 ordered SQL statements. Trans 1 creates one wide temp table
' and trans 2 loads one row per patient recall plan. Most later statements are UPDATEs that look
' up names and descriptions from ids written earlier, so their order in the array matters. It then
' defines eleven filters in gacFilterFields, the final select in gcTrans and the display columns
' in gacColumns, and each column refers back to the statements that fill it by their gacTransTS
' index.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports GalraNo.Epm.Components
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security

Imports Microsoft.VisualBasic.Compatibility

''' <summary>
''' Holds only the recall plan setup routine and keeps no state of its own. Everything is written
''' into globals declared elsewhere, and each ReDim runs without Preserve, so every call discards
''' whatever a previous report setup left in those arrays.
''' </summary>
Friend Module modPatRecall

    ''' <summary>
    ''' Reads the database clock and preferences through gcODBC and temp table names through
    ''' gcReportMisc, then overwrites the report globals. No statement is executed here: each one is
    ''' only built as text and stored in a .Sql property, so errors in the SQL surface only when the
    ''' report engine later runs them.
    ''' </summary>
    Public Sub NGSetupPatientRecallPlan()

        ' Interim fix until all dates are stored as char(8).

        Dim nTmp As Short
        ' One scratch buffer is reused for every statement. Each block builds it fresh, passes it
        ' through gcODBC where needed and copies it into one gacTransTS slot before the next block
        ' reassigns it, so the With assignment must follow each build or that statement is lost.
        Dim sSQL As String
        Dim sFromDate As String
        Dim sToDate As String
        ' Holds each user-defined field caption read from enterprise preferences near the end; an
        ' empty value makes the matching ud_demo column fall back to its raw field name as
        ' caption.
        Dim sOut As String
        ' Each of these holds a temp table name obtained once from gcReportMisc; the same name is
        ' used both in a gacTempTbls slot and spliced directly into SQL text, so the two always
        ' agree.
        Dim sTempTbl_act_rms As String
        Dim sTempTbl_exp_rms As String
        Dim sTempTbl_events As String
        Dim sTempTbl_locs As String
        Dim sTempTbl_L1 As String
        Dim sTempTbl_L2 As String
        Dim sTempTbl_recall_plan As String
        Dim sTempTbl_practice As String
        Dim sTempTbl_NP As String = String.Empty

        ' Both ends of the default filter range come from the database clock in YYYYMMDD form, the
        ' same text layout the char(8) date columns use, so comparisons against them are plain
        ' string comparisons.
        sFromDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' sToDate is read the same way as sFromDate, so the four date filters default to a range
        ' that starts and ends on the current database date.
        sToDate = gcODBC.DBGetDateTime("YYYYMMDD")


        'Resize the Temp table definition array
        ReDim gacTempTbls(9)

        ' Slots 1 to 9 are filled and slot 0 stays Nothing; every array loop in this routine
        ' starts at 1, so index 0 is never used.
        For nTmp = 1 To UBound(gacTempTbls)
            gacTempTbls(nTmp) = New BelraVo()
        Next

        ' The two-letter codes are passed as they stand. The names returned are inserted unquoted
        ' into CREATE, INSERT, UPDATE and filter text below, so each must be usable as a table
        ' identifier on the current DBMS.
        sTempTbl_act_rms = gcReportMisc.GetRptTempTableName("FA")
        sTempTbl_practice = gcReportMisc.GetRptTempTableName("PR")
        sTempTbl_exp_rms = gcReportMisc.GetRptTempTableName("RC")
        sTempTbl_locs = gcReportMisc.GetRptTempTableName("RS")
        sTempTbl_events = gcReportMisc.GetRptTempTableName("EV")
        sTempTbl_recall_plan = gcReportMisc.GetRptTempTableName("LO")
        sTempTbl_L1 = gcReportMisc.GetRptTempTableName("L1")
        sTempTbl_L2 = gcReportMisc.GetRptTempTableName("L2")
        ' sTempTbl_NP names the notification-preference helper table that trans 38 creates and
        ' trans 39 to 46 use.
        sTempTbl_NP = gcReportMisc.GetRptTempTableName("NP")


        'Define the 1st temp table - Set up only one temp table for all below studies
        With gacTempTbls(1)
            ' Slot 1 registers the wide table that trans 1 creates and gcTrans selects from at the
            ' end.
            .TempTblName = sTempTbl_act_rms
            ' The RecordSet01 type code is shared with slot 9; the other slots each use a
            ' different code.
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet01, Byte)
            .TempTblAll = True
        End With

        'Define the 2nd temp table
        With gacTempTbls(2)
            .TempTblName = sTempTbl_exp_rms
            ' Slot 2 holds the table named by sTempTbl_exp_rms, which filter 11 joins on
            ' recall_plan_id.
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet22, Byte)
            .TempTblAll = True
        End With

        'Define the 3rd temp table
        With gacTempTbls(3)
            ' Slot 3 holds the table named by sTempTbl_locs, which filter 10 joins on resource_id.
            .TempTblName = sTempTbl_locs
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet03, Byte)
            .TempTblAll = True
        End With

        'Define the 4th temp table
        With gacTempTbls(4)
            ' Slot 4 holds the table named by sTempTbl_events, which filter 9 joins on event_id.
            .TempTblName = sTempTbl_events
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet04, Byte)
            .TempTblAll = True
        End With

        'Define the 5th temp table
        With gacTempTbls(5)
            ' Slot 5 holds the table named by sTempTbl_recall_plan, which filter 8 joins on
            ' location_id.
            .TempTblName = sTempTbl_recall_plan
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet12, Byte)
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = sTempTbl_practice
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet06, Byte)
            ' Slot 6, the practice filter table joined by filter 7, is the only definition with
            ' TempTblAll set to False.
            .TempTblAll = False
        End With

        With gacTempTbls(7)
            .TempTblName = sTempTbl_L1
            ' Slots 7 and 8 use the location subgrouping type codes; no filter or statement in
            ' this routine refers to their names.
            .TempTblType = CType(RptTmpTblType.kRptTmpTblLocSubGrp1, Byte)
            .TempTblAll = True
        End With

        With gacTempTbls(8)
            .TempTblName = sTempTbl_L2
            .TempTblType = CType(RptTmpTblType.kRptTmpTblLocSubGrp2, Byte)
            .TempTblAll = True
        End With

        ' Slot 9 registers the helper table that trans 38 creates; listing it here alongside slot
        ' 1 keeps both temp tables under the report's temp table definitions.
        With gacTempTbls(9)
            .TempTblName = sTempTbl_NP
            .TempTblType = CType(RptTmpTblType.kRptTmpTblRecordSet01, Byte)
            .TempTblAll = True
        End With

        'Setting array for TransTS
        ReDim gacTransTS(46)

        'Redim array for filtering SQL statment
        ReDim gayFilterSQLType(46)

        ' Both arrays are sized 46 to match the 46 statements built below, and every slot gets the
        ' same temp-table SQL type, so adding a statement means raising both bounds and filling
        ' the new slot.
        For nTmp = 1 To UBound(gacTransTS)
            gacTransTS(nTmp) = New MITAREXTransTSType()
            gayFilterSQLType(nTmp) = CType(MITAREXTransType.kSQLTypeTempTable, Byte)
        Next

        'Trans 1 - Creates the first temp table

        sSQL = gcODBC.CreateTempTableConversion(sTempTbl_act_rms, Nothing) & " " & _
            "(practice_id char(4) null, " & _
            "practice_name varchar(40) null, " & _
            "recall_plan_id uniqueidentifier null, " & _
            "plan_name varchar(30) null, " & _
            "person_id uniqueidentifier null, " & _
            "first_name varchar(60) null, " & _
            "middle_name varchar(88) null, " & _
            "last_name varchar(60) null, " & _
            "plan_start_date char(8) null, " & _
            "plan_end_date char(8) null, " & _
            "letter1_sched_date char(8) null," & _
            "letter2_sched_date char(8) null, " & _
            "letter3_sched_date char(8) null, " & _
            "letter1_sent_date char(8) null, " & _
            "letter2_sent_date char(8) null, " & _
            "letter3_sent_date char(8) null, " & _
            "created_by int null, " & _
            "creator_name varchar(40) null, " & _
            "create_timestamp datetime null, " & _
            "modified_by int null, " & _
            "signature_name varchar(40) null, " & _
            "modify_timestamp datetime null, " & _
            "rendering_prov_id uniqueidentifier null, " & _
            "rendering_phys_name varchar(78) null, " & _
            "active_plan_ind char(1) null, " & _
            "expired_ind char(1) null, " & _
            "plan_location_id uniqueidentifier null, " & _
            "plan_resource_id uniqueidentifier null, " & _
            "plan_event_id uniqueidentifier null, " & _
            "plan_event varchar(30) null, " & _
            "plan_location_desc varchar(40) null, " & _
            "plan_resource_desc varchar(30) null, " & _
            "form_name_1 varchar(40) null, " & _
            "form_name_2 varchar(40) null, " & _
            "form_name_3 varchar(40) null, " & _
            "expected_return_date char(8) null, " & _
            "stop_reason char(1) null, " & _
            "stop_reason_desc varchar(20) null, " & _
            "ud_demo1_id uniqueidentifier null, " & _
            "ud_demo1 varchar(100) null, " & _
            "ud_demo2_id uniqueidentifier null, " & _
            "ud_demo2 varchar(100) null, " & _
            "ud_demo3_id uniqueidentifier null, " & _
            "ud_demo3 varchar(100) null, " & _
            "ud_demo4_id uniqueidentifier null, " & _
            "ud_demo4 varchar(100) null, " & _
            "ud_demo5_id uniqueidentifier null, " & _
            "ud_demo5 varchar(100) null, " & _
            "ud_demo6_id uniqueidentifier null, " & _
            "ud_demo6 varchar(100) null, " & _
            "ud_demo7_id uniqueidentifier null, " & _
            "ud_demo7 varchar(100) null, " & _
            "ud_demo8_id uniqueidentifier null, " & _
            "ud_demo8 varchar(100) null, " & _
            "ud_demo9_id uniqueidentifier null, " & _
            "ud_demo9 varchar(100) null, " & _
            "ud_demo10_id uniqueidentifier null, " & _
            "ud_demo10 varchar(100) null, " & _
            "ud_demo11_id uniqueidentifier null, " & _
            "ud_demo11 varchar(100) null, " & _
            "ud_demo12_id uniqueidentifier null, " & _
            "ud_demo12 varchar(100) null, " & _
            "ud_demo13_id uniqueidentifier null, " & _
            "ud_demo13 varchar(100) null, " & _
            "ud_demo14_id uniqueidentifier null, " & _
            "ud_demo14 varchar(100) null, " & _
            "note varchar(255) null, " & _
            "birthdate char(8) null, " & _
            "home_phone char(10) null, " & _
            "day_phone char(10) null, " & _
            "day_phone_ext varchar(10) null, " & _
            "alt_phone Varchar(10) NULL, " & _
            "alt_phone_ext Char(5) NULL, " & _
            "sec_home_phone Varchar(10) NULL, " & _
            "cell_phone Varchar(10) NULL, " & _
            "med_rec_nbr varchar(12) null, " & _
            "email_address varchar(80) null, " & _
            "location_subgrouping1_id uniqueidentifier null, " & _
            "location_subgrouping2_id uniqueidentifier null, " & _
            "location_subgrouping1_desc varchar(100) null, " & _
            "location_subgrouping2_desc varchar(100) null, " & _
            "person_nbr char(12) null, " & _
            "next_appt_id uniqueidentifier null, " & _
            "next_event_id uniqueidentifier null, " & _
            "next_event_name varchar(30) null, " & _
            "next_appt_date char(8) null, " & _
            "next_begintime char(4) null, " & _
            "elec_not1_sent_date datetime null, " & _
            "elec_not2_sent_date datetime null, " & _
            "elec_not3_sent_date datetime null, " & _
            "elec_not1_read_date datetime null, " & _
            "elec_not2_read_date datetime null, " & _
            "elec_not3_read_date datetime null, " & _
            "acct_nbr numeric null, " & _
            "address_line_1 varchar(55) null, " & _
            "address_line_2 varchar(55) null, " & _
            "city varchar(35) null, " & _
            "state char(3) null, " & _
            "zip char(9) null, " & _
            "date_of_birth char(8) null, " & _
            "patient_age char(8) null, " & _
            "last_kept_appt char(8) null, " & _
            "primarycare_prov_name varchar(75) null , " & _
            "primarycare_prov_id uniqueidentifier null, " & _
            "location_id uniqueidentifier null, " & _
            "country_id uniqueidentifier null, " & _
            "country_desc varchar(100) null, " & _
            "county_id uniqueidentifier null ," & _
            "county_desc varchar(100) null, " & _
            "contact_pref_desc varchar(50) null, " & _
            "home_phone_comment varchar(50) null, " & _
            "day_phone_comment varchar(50) null, " & _
            "alt_phone_comment varchar(50) null," & _
            "sec_home_phone_comment varchar(50) null, " & _
            "email_address_comment varchar(50) null, " & _
            "cell_phone_comment varchar(50) null, " & _
            "home_phone_seq int null, " & _
            "day_phone_seq int null, " & _
            "alt_phone_seq int null," & _
            "sec_home_phone_seq int null, " & _
            "email_address_seq int null," & _
            "cell_phone_seq integer null, " & _
            "portal_enrollment varchar(40) null, " & _
            "notification_preferences varchar(70)) " & _
            gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Trans 1 is the CREATE for the main table. Its prefix comes from
        ' CreateTempTableConversion and its suffix from CreateTempTableOnCommitPreserveRows, so
        ' the DBMS-specific parts come from gcODBC and only the column list is written here. Text
        ' dates use char(8) YYYYMMDD, while audit timestamps and the electronic notification dates
        ' are datetime. Every column is nullable because most are filled by later UPDATEs rather
        ' than by the INSERT.
        With gacTransTS(1)
            .Sql = sSQL
        End With

        ' The INSERT target list and the SELECT that follows must stay aligned position by
        ' position. Notable pairings: recall_plan_mstr.description lands in plan_name;
        ' nr.location_id, resource_id and event_id land in the plan_* id columns; each
        ' notification join's send and read timestamps fill elec_notN_sent_date and
        ' elec_notN_read_date; patient_age receives date_of_birth a second time; last_kept_appt is
        ' inserted as null for trans 33; and portal_enrollment starts as 'Not Enrolled' so rows
        ' that trans 37 does not match keep that text.
        sSQL = "INSERT into " & sTempTbl_act_rms & _
            "(practice_id, " & _
            "recall_plan_id, " & _
            "plan_name, " & _
            "person_id, " & _
            " plan_start_date, " & _
            "plan_end_date, " & _
            "letter1_sched_date, " & _
            "letter2_sched_date, " & _
            "letter3_sched_date, " & _
            "letter1_sent_date, " & _
            "letter2_sent_date, " & _
            "letter3_sent_date, " & _
            "created_by, " & _
            "create_timestamp, " & _
            "modified_by, " & _
            "modify_timestamp, " & _
            "rendering_prov_id, " & _
            "plan_location_id, " & _
            "plan_resource_id, " & _
            "plan_event_id, " & _
            "expected_return_date, " & _
            "stop_reason, " & _
            "active_plan_ind, " & _
            "expired_ind, " & _
            "note, " & _
            "med_rec_nbr, " & _
            "elec_not1_sent_date," &
            "elec_not2_sent_date," &
            "elec_not3_sent_date, " &
                "elec_not1_read_date, " &
                "elec_not2_read_date, " &
                "elec_not3_read_date, " &
            "acct_nbr, " & _
            "address_line_1, " & _
            "address_line_2," & _
            "city, " & _
            "state, " & _
            "zip, " & _
            "date_of_birth, " & _
            "patient_age, " & _
            "last_kept_appt, " & _
            "primarycare_prov_name , " & _
            "primarycare_prov_id, " & _
            "country_id, " & _
            "county_id," &
            "contact_pref_desc, " &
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
            "cell_phone_seq, " &
                "portal_enrollment) "

        ' Each of the six CASE expressions turns person.contact_seq into a 1-based position. The
        ' first of characters 1 to 6 that equals the method's letter (H home, D day, A alt, S
        ' second home, E email, C cell) gives the number, but only if that contact value is
        ' non-blank after RTRIM. For example, contact_seq 'CHE' with a home phone present gives
        ' home_phone_seq 2; with home_phone blank or null it gives NULL, as does a letter that is
        ' absent or beyond position 6.
        sSQL = sSQL & _
        "SELECT rp.practice_id, rp.recall_plan_id, description, nr.person_id, " & _
        "plan_start_date, plan_end_date, letter1_sched_date, letter2_sched_date, letter3_sched_date, letter1_sent_date, " & _
        "letter2_sent_date, letter3_sent_date, nr.created_by, nr.create_timestamp, " & _
        "nr.modified_by, nr.modify_timestamp, pt.rendering_prov_id, nr.location_id, nr.resource_id, nr.event_id, nr.expected_return_date, " & _
        "nr.stop_reason, nr.active_plan_ind, " & _
        "per.expired_ind, nr.note, pt.med_rec_nbr, " &
            "npr1.notification_send_ts, " &
            "npr2.notification_send_ts, " &
            "npr3.notification_send_ts," &
        "npr1.read_when, " &
        "npr2.read_when, " &
        "npr3.read_when, " &
        "acc.acct_nbr, " &
        "per.address_line_1, " &
        "per.address_line_2, " &
        "per.city, " &
        "per.state, " &
        "per.zip, " &
        "per.date_of_birth, " &
        "per.date_of_birth, " &
        "null, " &
        "per.primarycare_prov_name , " &
        "per.primarycare_prov_id, " &
        " per.country_id, " &
        "per.county_id," &
        "per.contact_pref_desc, " &
        "per.home_phone_comment, " &
        "per.day_phone_comment, " &
        "per.alt_phone_comment, " &
        "per.sec_home_phone_comment, " &
        "per.email_address_comment, " &
        "per.cell_phone_comment," &
         "CASE WHEN (SUBSTRING(contact_seq,1,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 1 WHEN (SUBSTRING(contact_seq,2,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) " &
        "THEN 2 WHEN (SUBSTRING(contact_seq,3,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 3 WHEN (SUBSTRING(contact_seq,4,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 4 " &
        "WHEN (SUBSTRING(contact_seq,5,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 5 WHEN (SUBSTRING(contact_seq,6,1)='H' AND LEN(RTRIM(ISNULL(per.home_phone,''))) > 0) THEN 6 ELSE NULL END, " &
         "CASE WHEN (SUBSTRING(contact_seq,1,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 1 WHEN (SUBSTRING(contact_seq,2,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) " &
       "THEN 2 WHEN (SUBSTRING(contact_seq,3,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 3 WHEN (SUBSTRING(contact_seq,4,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) " &
       "THEN 4 WHEN (SUBSTRING(contact_seq,5,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 5 WHEN (SUBSTRING(contact_seq,6,1)='D' AND LEN(RTRIM(ISNULL(per.day_phone,''))) > 0) THEN 6 ELSE NULL END, " &
        "CASE WHEN (SUBSTRING(contact_seq,1,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 1 WHEN (SUBSTRING(contact_seq,2,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) " &
        "THEN 2 WHEN (SUBSTRING(contact_seq,3,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 3 WHEN (SUBSTRING(contact_seq,4,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) " &
        "THEN 4 WHEN (SUBSTRING(contact_seq,5,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 5 WHEN (SUBSTRING(contact_seq,6,1)='A' AND LEN(RTRIM(ISNULL(per.alt_phone,''))) > 0) THEN 6 ELSE NULL END, " &
        "CASE WHEN (SUBSTRING(contact_seq,1,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 1 WHEN (SUBSTRING(contact_seq,2,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) " &
        "THEN 2 WHEN (SUBSTRING(contact_seq,3,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 3 WHEN (SUBSTRING(contact_seq,4,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) " &
        "THEN 4 WHEN (SUBSTRING(contact_seq,5,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 5 WHEN (SUBSTRING(contact_seq,6,1)='S' AND LEN(RTRIM(ISNULL(per.sec_home_phone,''))) > 0) THEN 6 ELSE NULL END, " &
         "CASE WHEN (SUBSTRING(contact_seq,1,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 1 " &
         "WHEN (SUBSTRING(contact_seq,2,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 2 WHEN (SUBSTRING(contact_seq,3,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) " &
         "THEN 3 WHEN (SUBSTRING(contact_seq,4,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 4 WHEN (SUBSTRING(contact_seq,5,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 5 " &
         "WHEN (SUBSTRING(contact_seq,6,1)='E' AND LEN(RTRIM(ISNULL(per.email_address,''))) > 0) THEN 6  ELSE NULL END, " &
         "CASE WHEN (SUBSTRING(contact_seq,1,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 1 " &
         "WHEN (SUBSTRING(contact_seq,2,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 2 WHEN (SUBSTRING(contact_seq,3,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) " &
         "THEN 3 WHEN (SUBSTRING(contact_seq,4,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 4 WHEN (SUBSTRING(contact_seq,5,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) " &
         "THEN 5 WHEN (SUBSTRING(contact_seq,6,1)='C' AND LEN(RTRIM(ISNULL(per.cell_phone,''))) > 0) THEN 6  ELSE NULL END, " &
         "'Not Enrolled'"

        ' The inner joins keep only plans whose practice and person resolve to a patient and a
        ' person row, so a recall plan without them yields no report row. The three
        ' ngweb_patient_recalls joins are outer joins, each tied to the plan's first, second or
        ' third form id and limited to notification_sent_ind 'Y', so the electronic dates stay
        ' null when nothing was sent. accounts is also outer joined, through the patient's
        ' guarantor and practice.
        sSQL = sSQL & "FROM " &
" patient_recall_plans nr " &
"inner join  recall_plan_mstr rp on rp.practice_id = nr.practice_id and rp.recall_plan_id = nr.recall_plan_id " &
"inner join  patient pt on nr.practice_id = pt.practice_id and nr.person_id = pt.person_id " &
"inner join  person per on per.person_id = pt.person_id " &
"left outer join ngweb_patient_recalls npr1 on nr.person_id = npr1.person_id and nr.recall_plan_id = npr1.recall_plan_id and npr1.form_id = rp.first_form_id  and npr1.notification_sent_ind = 'Y' " &
"left outer join ngweb_patient_recalls npr2 on nr.person_id = npr2.person_id and nr.recall_plan_id = npr2.recall_plan_id and npr2.form_id = rp.second_form_id and npr2.notification_sent_ind = 'Y' " &
"left outer join ngweb_patient_recalls npr3 on nr.person_id = npr3.person_id and nr.recall_plan_id = npr3.recall_plan_id and npr3.form_id = rp.third_form_id  and npr3.notification_sent_ind = 'Y' " &
"left outer join accounts acc on pt.guar_id = acc.guar_id and pt.practice_id = acc.practice_id"

        ' Trans 2 carries no filtering WHERE clause of its own; the table filters defined near the
        ' end are 'AND ...' fragments that refer to the nr and rp aliases introduced in this FROM
        ' clause.
        With gacTransTS(2)
            .Sql = sSQL
        End With

        'Set creator_name
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
            "FROM user_mstr um " & _
            "WHERE " & sTempTbl_act_rms & ".created_by = um.user_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Builds 'last, first mi' from user_mstr, with GetDBConcat supplying the DBMS
        ' concatenation operator and isnull turning each missing part into empty text: last L,
        ' first F, mi M gives 'L, F M', and a null mi leaves a trailing space. Rows whose
        ' created_by has no user_mstr match keep a null creator_name.
        With gacTransTS(3)
            .Sql = sSQL
        End With

        'Set signature_name
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET signature_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
            "FROM user_mstr um " & _
            "WHERE " & sTempTbl_act_rms & ".modified_by = um.user_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The same construction as the creator name, keyed on modified_by instead. Trans 3 and 4
        ' write different columns and read only ids from trans 2, so they do not depend on each
        ' other. Single-column SET clauses like these contain no '~', so the delimiter argument
        ' matters only for the multi-column updates.
        With gacTransTS(4)
            .Sql = sSQL
        End With

        'Set practice_name
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET practice_name = pm.practice_name " & _
            "FROM practice pm " & _
            "WHERE " & sTempTbl_act_rms & ".practice_id = pm.practice_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' practice_name is the first ORDER BY key and the combo-box Prac Name column; a
        ' practice_id with no practice row leaves it null.
        With gacTransTS(5)
            .Sql = sSQL
        End With

        'Set person name
        sSQL = "UPDATE " & sTempTbl_act_rms & " " &
            "SET first_name = per.first_name~ " &
            "middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(per.nickname,'') " & gcODBC.GetDBConcat() & " ')' else isnull(per.middle_name,'') end~ " &
            "last_name = per.last_name~ " &
            " home_phone = per.home_phone~ " &
            "day_phone = per.day_phone~ " &
            "day_phone_ext = per.day_phone_ext~ " &
            "alt_phone = per.alt_phone~ " &
            "alt_phone_ext = per.alt_phone_ext~ " &
                     "sec_home_phone = per.sec_home_phone~ " &
                     "cell_phone = per.cell_phone~ " &
            "email_address = per.email_address~ " &
            "person_nbr = per.person_nbr FROM person per WHERE " & sTempTbl_act_rms & ".person_id = per.person_id"
        'The ~ is where gcOracleUpdateStatementColumnDelimiter will go
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Re-reads display fields from person by person_id; the eleven '~' markers separate the
        ' twelve SET items. When GetDBIsNotBlankOrNull passes, middle_name gets the nickname in
        ' parentheses: middle 'M' with nickname 'N' gives 'M (N)', a null middle with nickname 'N'
        ' gives ' (N)', and a blank nickname gives just the middle name or ''. The Pat Name column
        ' later formats this combined value.
        With gacTransTS(6)
            .Sql = sSQL
        End With

        'Set Rendering
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET rendering_phys_name = pm.description " & _
            "FROM provider_mstr pm " & _
            "WHERE " & sTempTbl_act_rms & ".rendering_prov_id = pm.provider_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The name comes from provider_mstr.description for the patient's rendering provider
        ' copied from patient in trans 2, not from any provider on the recall plan.
        With gacTransTS(7)
            .Sql = sSQL
        End With

        'Set plan_event 
        sSQL = "UPDATE " & sTempTbl_act_rms & " " &
           "SET plan_event = event " &
           "FROM events e " &
           "WHERE " & sTempTbl_act_rms & ".plan_event_id = e.event_id and " & sTempTbl_act_rms & ".practice_id = e.practice_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Matching on both event_id and practice_id keeps an event of another practice with the
        ' same id from supplying the name. The SET source is the unqualified events column event.
        With gacTransTS(8)
            .Sql = sSQL
        End With

        'Set plan_location.
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET plan_location_desc = l.location_name~ " &
                        "location_subgrouping1_id = l.location_subgrouping1_id~ " &
                        "location_subgrouping2_id = l.location_subgrouping2_id~ " &
                        "location_id = l.location_id " &
            "FROM location_mstr l " &
            "WHERE " & sTempTbl_act_rms & ".plan_location_id = l.location_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Besides the location name, this copies location_subgrouping1_id,
        ' location_subgrouping2_id and location_id from location_mstr. Trans 25 and 26 read those
        ' subgrouping ids and the hidden LocationID column reads location_id, so this statement
        ' has to stay ahead of them in the array.
        With gacTransTS(9)
            .Sql = sSQL
        End With

        'Set Resource
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET plan_resource_desc = r.description " & _
            "FROM resources r " & _
            "WHERE " & sTempTbl_act_rms & ".plan_resource_id = r.resource_id and " & sTempTbl_act_rms & ".practice_id = r.practice_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Like the event lookup, the resource description is matched on both resource id and
        ' practice.
        With gacTransTS(10)
            .Sql = sSQL
        End With

        'Set Stop Reason Desc
        'Set Kept
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET stop_reason_desc = 'Kept' " & _
            "WHERE " & sTempTbl_act_rms & ".stop_reason = '" & gcMisc.RecallCancelPlanKept & "'"

        ' Trans 11 to 13 each map one stop_reason code, taken from gcMisc and quoted into the SQL
        ' text, to the label 'Kept', 'Scheduled' or 'None'. A row whose code matches none of the
        ' three, including a null stop_reason, keeps a null stop_reason_desc.
        With gacTransTS(11)
            .Sql = sSQL
        End With

        'Set Scheduled
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET stop_reason_desc = 'Scheduled' " & _
            "WHERE " & sTempTbl_act_rms & ".stop_reason = '" & gcMisc.RecallCancelPlanScheduled & "'"

        ' Only one of trans 11 to 13 can match a given row, since each tests stop_reason for
        ' equality with a different gcMisc value.
        With gacTransTS(12)
            .Sql = sSQL
        End With

        'Set Neither
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET stop_reason_desc = 'None' " & _
            "WHERE " & sTempTbl_act_rms & ".stop_reason = '" & gcMisc.RecallCancelPlanNeither & "'"

        ' The Stop Reason column lists trans 11, 12 and 13 together, because any one of them may
        ' have set the row's description.
        With gacTransTS(13)
            .Sql = sSQL
        End With

        'Set UD demo
        'get ud_demo1, etc. status, creator, stop reason, etc.
        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo1_id = pu.ud_demo1_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo2_id = pu.ud_demo2_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo3_id = pu.ud_demo3_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo4_id = pu.ud_demo4_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo5_id = pu.ud_demo5_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo6_id = pu.ud_demo6_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo7_id = pu.ud_demo7_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo8_id = pu.ud_demo8_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo9_id = pu.ud_demo9_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo10_id = pu.ud_demo10_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo11_id = pu.ud_demo11_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo12_id = pu.ud_demo12_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo13_id = pu.ud_demo13_id~ " & _
                    "" & sTempTbl_act_rms & ".ud_demo14_id = pu.ud_demo14_id " & _
            "FROM person_ud pu "
        sSQL = sSQL & "WHERE " & sTempTbl_act_rms & ".person_id = pu.person_id"
        'The ~ is where gcOracleUpdateStatementColumnDelimiter will go
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Copies all fourteen ud_demo ids from person_ud in one statement. Trans 15 to 24 and 29
        ' to 32 turn those ids into descriptions, so this statement must run before any of them.
        ' Each SET target is qualified with the temp table name; a person with no person_ud row
        ' keeps null ids and therefore null descriptions.
        With gacTransTS(14)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo1 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo1_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo1' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Each ud_demo lookup resolves an id through mstr_lists restricted to its own
        ' mstr_list_type and to the enterprise of the row's practice, found by joining practice on
        ' practice_id. An id with no list item of that type in that enterprise leaves the
        ' description null. Trans 16 to 24 repeat this for ud_demo2 to ud_demo10, and trans 29 to
        ' 32 for ud_demo11 to ud_demo14.
        With gacTransTS(15)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo2 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo2_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo2' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The ud_demo2 lookup, list type 'ud_demo2'; its column names trans 16.
        With gacTransTS(16)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo3 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo3_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo3' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(17)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo4 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo4_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo4' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The ud_demo4 lookup, the last of the four fields whose captions come from
        ' PatientInfoEntryUserDef preferences.
        With gacTransTS(18)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo5 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo5_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo5' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The ud_demo5 lookup; its caption comes from the MiCustomCategory2 preference rather than
        ' a PatientInfoEntryUserDef key.
        With gacTransTS(19)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo6 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo6_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo6' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(20)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo7 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo7_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo7' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(21)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo8 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo8_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo8' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(22)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo9 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo9_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo9' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(23)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo10 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo10_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo10' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The ud_demo10 lookup ends the first run of description lookups; the appointment and
        ' subgrouping statements take slots 25 to 28 before the remaining ud_demo fields continue
        ' at 29.
        With gacTransTS(24)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & sTempTbl_act_rms & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Unlike the ud_demo lookups, both subgrouping lookups use list type
        ' 'location_subgrouping' with no enterprise restriction, and they read the subgrouping ids
        ' written by trans 9.
        With gacTransTS(25)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & sTempTbl_act_rms & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The second subgrouping uses the same list type as the first; only the id column differs.
        With gacTransTS(26)
            .Sql = sSQL
        End With

        'Set next_appt_id - this trans can not be run through the ODBC update function
        If gcODBC.DBMS = DBMSList.Oracle Then
            ' The two branches pick the first row in different ways: row_number() over the same
            ' ordering, keeping rnk <= 1, here, and TOP 1 with ORDER BY below.
            sSQL = "UPDATE " & sTempTbl_act_rms & " "
            ' In the Oracle form, the inner query ranks the patient's qualifying appointments by
            ' date and begin time and the outer query keeps rank 1. Both levels correlate to the
            ' temp table row through practice_id and person_id.
            sSQL = sSQL & "SET " & sTempTbl_act_rms & ".next_appt_id = (select appt_id from"
            sSQL = sSQL & " (select a.appt_id, row_number() over (ORDER BY a.appt_date, begintime) rnk from appointments a where a.practice_id = " & sTempTbl_act_rms & ".practice_id "
            sSQL = sSQL & "and a.person_id = " & sTempTbl_act_rms & ".person_id and a.appt_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and a.delete_ind = 'N' and a.cancel_ind = 'N' and (a.appt_type is null or a.appt_type <> 'D')) c where rnk <= 1 ) "
        Else
            ' Qualifying appointments belong to the same practice and person, are dated strictly
            ' after the current YYYYMMDD from the database clock, are neither deleted nor
            ' cancelled, and have a null type or any type except 'D'. When none qualifies, the
            ' subquery returns no row and next_appt_id becomes null. Neither branch is passed
            ' through OracleUpdateStatementConversion.
            sSQL = "UPDATE " & sTempTbl_act_rms & " "
            sSQL = sSQL & "SET next_appt_id = (select top 1 a.appt_id from appointments a where a.practice_id = " & sTempTbl_act_rms & ".practice_id "
            sSQL = sSQL & "and a.person_id = " & sTempTbl_act_rms & ".person_id and a.appt_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' and a.delete_ind = 'N' and a.cancel_ind = 'N' and (a.appt_type is null or a.appt_type <> 'D') order by a.appt_date, a.begintime) "
        End If

        ' Trans 27 has to precede trans 28, which reads the next_appt_id written here.
        With gacTransTS(27)
            .Sql = sSQL
        End With

        'Set appt date, begin time, and event
        sSQL = "UPDATE " & sTempTbl_act_rms & " "
        sSQL = sSQL & "SET next_appt_date = ap.appt_date~ "
        sSQL = sSQL & "next_begintime = ap.begintime~ "
        sSQL = sSQL & "next_event_name = ev.event "
        sSQL = sSQL & "FROM appointments ap, events ev "
        sSQL = sSQL & "WHERE " & sTempTbl_act_rms & ".next_appt_id = ap.appt_id and " & sTempTbl_act_rms & ".practice_id = ap.practice_id and ap.practice_id = ev.practice_id and ap.event_id = ev.event_id"

        'The ~ is where gcOracleUpdateStatementColumnDelimiter will go
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Rows with a null next_appt_id match no appointment and keep null date, time and event.
        ' Because events is inner joined on practice and event id, an appointment whose event is
        ' missing for that practice also leaves the date and time null.
        With gacTransTS(28)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo11 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo11_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo11' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' ud_demo11 to ud_demo14 sit at trans 29 to 32, after the appointment statements, and
        ' their columns point at those indexes.
        With gacTransTS(29)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo12 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo12_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo12' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(30)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo13 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo13_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo13' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(31)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " " & _
            "SET " & sTempTbl_act_rms & ".ud_demo14 = ml.mstr_list_item_desc "
        sSQL = sSQL & _
            "FROM mstr_lists ml, practice p "
        sSQL = sSQL & _
            "WHERE " & sTempTbl_act_rms & ".ud_demo14_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo14' and " & _
            sTempTbl_act_rms & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The ud_demo14 lookup is the last description lookup; what follows fills appointment,
        ' provider, geography, portal and notification fields.
        With gacTransTS(32)
            .Sql = sSQL
        End With

        'Last kept appointment
        sSQL = "UPDATE " & sTempTbl_act_rms & " "
        sSQL = sSQL & "SET last_kept_appt = (SELECT top 1 appt_date FROM appointments ap WHERE " &
               sTempTbl_act_rms & ".practice_id = ap.practice_id and " &
               sTempTbl_act_rms & ".person_id = ap.person_id and not enc_id is null and appt_kept_ind = 'Y'and (appt_type is null or appt_type <> 'D') ORDER BY appt_date desc) "

        ' Takes the most recent appt_date among the patient's appointments at the row's practice
        ' that have an encounter (enc_id not null), are marked kept and are not type 'D'. If none
        ' qualifies, it sets null. This is the only statement that fills last_kept_appt, since
        ' trans 2 inserts null there.
        With gacTransTS(33)
            .Sql = sSQL
        End With

        'Primary Care Physician
        sSQL = "UPDATE " & sTempTbl_act_rms & " "
        sSQL = sSQL & "SET primarycare_prov_name = pm.description FROM provider_mstr pm WHERE " & sTempTbl_act_rms & ".primarycare_prov_id = pm.provider_id and " & sTempTbl_act_rms & ".primarycare_prov_id is not null "
        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Overwrites the primarycare_prov_name copied from person in trans 2 with
        ' provider_mstr.description when the id resolves; rows with a null id or an unknown
        ' provider keep the person's own value.
        With gacTransTS(34)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " "
        sSQL = sSQL & "SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTbl_act_rms & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country' "
        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Country and county descriptions come from mstr_lists by type 'country' and 'county',
        ' using ids copied from person in trans 2; neither lookup is restricted by enterprise.
        With gacTransTS(35)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_act_rms & " "
        sSQL = sSQL & "SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sTempTbl_act_rms & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(36)
            .Sql = sSQL
        End With
        'Set Portal Enrollment column
        sSQL = "UPDATE " & sTempTbl_act_rms & " "
        sSQL = sSQL & "SET portal_enrollment = " &
                        "CASE WHEN ne.enrollment_status = '1' THEN 'Pending'  WHEN ne.enrollment_status = '3' THEN 'Completed' WHEN ne.account_locked = 'Y' THEN 'Locked' ELSE 'Not Enrolled' END "
        sSQL = sSQL & "FROM ngweb_enrollments ne, brilelix_practices np  "
        sSQL = sSQL & "WHERE " & sTempTbl_act_rms & ".person_id = ne.person_id AND ne.nx_practice_id = np.nx_practice_id AND np.practice_id = " & sTempTbl_act_rms & ".practice_id "

        'Convert outer join syntax for Oracle
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The CASE tests status '1', then '3', then account_locked, so a completed enrollment
        ' on a locked account shows 'Completed'. Any other status without a lock writes 'Not
        ' Enrolled' explicitly. The enrollment is tied to the row's practice through
        ' brilelix_practices.
        With gacTransTS(37)
            ' Rows with no enrollment match through ngweb_enrollments and brilelix_practices are
            ' untouched and keep the 'Not Enrolled' text inserted by trans 2.
            .Sql = sSQL
        End With

        sSQL = gcODBC.CreateTempTableConversion(sTempTbl_NP, Nothing) & "(person_id uniqueidentifier null," &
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
        "Notification_preferences6 varchar(30))" & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Trans 38 creates a second temp table holding each person's six contact flags and six
        ' label slots, one slot per flag; trans 40 to 45 fill the slots and trans 46 joins them
        ' into one string.
        With gacTransTS(38)
            .Sql = sSQL
        End With

        sSQL = "Insert into " & sTempTbl_NP & " (person_id, email_ind, phone_ind, portal_ind, sms_ind, voice_ind, optout_ind) " &
            "SELECT p.person_id,p.email_ind, p.phone_ind, p.portal_ind, p.sms_ind, p.voice_ind, p.optout_ind "
        sSQL = sSQL & "From person p," & sTempTbl_act_rms & " temp "
        sSQL = sSQL & " where p.person_id = temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Copies the flags from person for every person_id in the main table. A person with
        ' several recall plan rows gets one helper row per plan row, all carrying identical flags,
        ' so trans 46 builds the same string from any of them.
        With gacTransTS(39)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_NP & " SET Notification_preferences1='Email' "
        sSQL = sSQL & "From " & sTempTbl_act_rms & " temp "
        sSQL = sSQL & "WHERE " & sTempTbl_NP & ".email_ind='Y' and " & sTempTbl_NP & ".person_id= temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Trans 40 to 45 each write one fixed label into its own slot when the matching flag is
        ' 'Y': email 'Email', phone 'Phone Call', portal 'Portal', sms 'Text', voice 'Voice
        ' Reminder', optout 'Opt Out'. A flag other than 'Y' leaves its slot null. The join to the
        ' main table adds no restriction beyond what trans 39 applied.
        With gacTransTS(40)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_NP & " SET Notification_preferences2='Phone Call' "
        sSQL = sSQL & "From " & sTempTbl_act_rms & " temp "
        sSQL = sSQL & "WHERE " & sTempTbl_NP & ".phone_ind='Y' and " & sTempTbl_NP & ".person_id= temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(41)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_NP & " SET Notification_preferences3='Portal' "
        sSQL = sSQL & "From " & sTempTbl_act_rms & " temp "
        sSQL = sSQL & "WHERE " & sTempTbl_NP & ".portal_ind='Y' and " & sTempTbl_NP & ".person_id= temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' The portal flag fills slot 3, so 'Portal' appears after 'Email' and 'Phone Call' in the
        ' joined string.
        With gacTransTS(42)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_NP & " SET Notification_preferences4='Text' "
        sSQL = sSQL & "From " & sTempTbl_act_rms & " temp "
        sSQL = sSQL & "WHERE " & sTempTbl_NP & ".sms_ind='Y' and " & sTempTbl_NP & ".person_id= temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(43)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_NP & " SET Notification_preferences5='Voice Reminder' "
        sSQL = sSQL & "From " & sTempTbl_act_rms & " temp "
        sSQL = sSQL & "WHERE " & sTempTbl_NP & ".voice_ind='Y' and " & sTempTbl_NP & ".person_id= temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        With gacTransTS(44)
            .Sql = sSQL
        End With

        sSQL = "UPDATE " & sTempTbl_NP & " SET Notification_preferences6='Opt Out' "
        sSQL = sSQL & "From " & sTempTbl_act_rms & " temp "
        sSQL = sSQL & "WHERE " & sTempTbl_NP & ".optout_ind='Y' and " & sTempTbl_NP & ".person_id= temp.person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ' Opt Out is slot 6, so when set it always ends the joined string.
        With gacTransTS(45)
            .Sql = sSQL
        End With


        ' Joins the six labels in slot order. Each non-empty label gets a leading comma, NULLIF
        ' turns '' into null so that it drops out, and STUFF removes the first comma. With Email
        ' and Portal set and the rest null, the pieces under SQL Server's default null
        ' concatenation are ',Email', '', ',Portal', '', '', '', giving ',Email,Portal' and then
        ' 'Email,Portal'. With all six empty, the inner string is empty and STUFF at position 1
        ' returns NULL.
        sSQL = "UPDATE " & sTempTbl_act_rms & " SET notification_preferences = " & "STUFF(COALESCE(',' + NULLIF( " & sTempTbl_NP & ".Notification_preferences1,''),'')+COALESCE(',' + NULLIF( " & sTempTbl_NP & ".Notification_preferences2,''),'')" & "+COALESCE(',' + NULLIF( " & sTempTbl_NP & ".Notification_preferences3,''),'')+COALESCE(',' + NULLIF( " & sTempTbl_NP & ".Notification_preferences4,''),'')" & "+COALESCE(',' + NULLIF( " & sTempTbl_NP & ".Notification_preferences5,''),'')+COALESCE(',' + NULLIF( " & sTempTbl_NP & ".Notification_preferences6,''),''),1,1,'') "

        sSQL = sSQL & " From " & sTempTbl_NP & ""

        ' Main-table rows whose person has no helper row keep a null notification_preferences.
        sSQL = sSQL & " where " & sTempTbl_act_rms & ". person_id= " & sTempTbl_NP & ".person_id"

        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",")

        With gacTransTS(46)
            .Sql = sSQL
        End With

        'Resize the filter field array
        ReDim gacFilterFields(11)
        ' Eleven filter definitions follow: four date ranges on char(8) dates, two string
        ' conditions, and five table filters whose fragments join the report's selection temp
        ' tables.
        For nTmp = 1 To UBound(gacFilterFields)
            gacFilterFields(nTmp) = New MITAREXRptFilterFields()
        Next

        'set filter data parameters
        With gacFilterFields(1)
            .SQLInfo = " letter1_sent_date "
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeDate, Short)
            .FormatString = "YYYYMMDD"
            ' The default is the quoted pair joined by 'and', both set to the current database
            ' date, so when switched on this filter covers a single day. IncludeFilter False
            ' leaves each of the four date filters off by default.
            .DefaultData = "'" & sFromDate & "' and '" & sToDate & "'"
            .CaptionInfo = "1st Letter Sent"
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .DateType = CType(RptFilterFieldDateType.kFilFldDtRelative, Byte)
            .IncludeFilter = False
        End With

        'set filter data parameters
        With gacFilterFields(2)
            .SQLInfo = " letter2_sent_date "
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeDate, Short)
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sFromDate & "' and '" & sToDate & "'"
            .CaptionInfo = "2nd Letter Sent"
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .DateType = CType(RptFilterFieldDateType.kFilFldDtRelative, Byte)
            .IncludeFilter = False
        End With

        With gacFilterFields(3)
            .SQLInfo = " letter3_sent_date "
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeDate, Short)
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sFromDate & "' and '" & sToDate & "'"
            .CaptionInfo = "3rd Letter Sent"
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .DateType = CType(RptFilterFieldDateType.kFilFldDtRelative, Byte)
            .IncludeFilter = False
        End With


        'set filter data parameters
        With gacFilterFields(4)
            ' Expected Return uses the same relative default and YYYYMMDD format as the three
            ' letter-sent filters.
            .SQLInfo = " expected_return_date "
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeDate, Short)
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sFromDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Expected Return"
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .DateType = CType(RptFilterFieldDateType.kFilFldDtRelative, Byte)
            .IncludeFilter = False
        End With

        With gacFilterFields(5)
            ' SQLInfo and DefaultData are two halves of one condition: read together they form "
            ' and (active_plan_ind = 'Y')", so a change to either half must keep the parentheses
            ' balanced.
            .SQLInfo = " and (active_plan_ind"
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeString, Short)
            .FormatString = Nothing
            .DefaultData = " = 'Y')"
            .CaptionInfo = "Active Plans"
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
        End With

        With gacFilterFields(6)
            ' Unlike Active Plans, DefaultData is Nothing here, so only the opening half of the
            ' condition is defined in this routine.
            .SQLInfo = " and (per.expired_ind"
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeString, Short)
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Expired Patients"
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
        End With

        With gacFilterFields(7)
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeTable, Short)
            .TabType = CStr(RptTableType.kTblTypePractice)
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            ' Table filters 7 to 11 are enabled by default. Each TempTableSQL joins an alias from
            ' trans 2 to the temp table holding the selections: rp.practice_id to slot 6,
            ' nr.location_id to the table in sTempTbl_recall_plan (slot 5), nr.event_id to slot 4,
            ' nr.resource_id to sTempTbl_locs (slot 3), and rp.recall_plan_id to sTempTbl_exp_rms
            ' (slot 2).
            .TempTableSQL = "AND rp.practice_id = " & sTempTbl_practice & ".practice_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(8)
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeTable, Short)
            .TabType = CStr(RptTableType.kTblTypeLocation)
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .TempTableSQL = "AND nr.location_id = " & sTempTbl_recall_plan & ".location_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(9)
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeTable, Short)
            .TabType = CStr(RptTableType.kTblTypeEvent)
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .TempTableSQL = "AND nr.event_id = " & sTempTbl_events & ".event_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(10)
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeTable, Short)
            .TabType = CStr(RptTableType.kTblTypeResource)
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .TempTableSQL = "AND nr.resource_id = " & sTempTbl_locs & ".resource_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(11)
            .DataType = CType(NGEP.Report.PrintFieldTypes.kFieldTypeTable, Short)
            .TabType = CStr(RptTableType.kTblTypeRecallPlan)
            .SQLStatement = CType(RptFilterFieldSQLStatement.kFilFldSQLTempTable, Short)
            .TempTableSQL = "AND rp.recall_plan_id = " & sTempTbl_exp_rms & ".recall_plan_id"
            .IncludeFilter = True
        End With

        'Create the transaction for this report.
        gcTrans = New MITAREXTransType()
        ' The final select reads only the main temp table after all 46 statements have shaped it.
        ' Ordering by practice_name, plan_name and last_name matches the SortOrder values 1, 2 and
        ' 3 given to the Prac Name, Pln Name and Pat Name columns below.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTempTbl_act_rms
            ' notification_preferences is selected whether or not its display column is added
            ' below.
            .Columns = "practice_name, plan_name, active_plan_ind, expired_ind, first_name, middle_name, last_name, person_nbr, contact_pref_desc, home_phone, home_phone_seq, home_phone_comment, day_phone, day_phone_ext, day_phone_seq, day_phone_comment, alt_phone, alt_phone_ext, alt_phone_seq, alt_phone_comment,sec_home_phone, sec_home_phone_seq, sec_home_phone_comment, cell_phone, cell_phone_seq, cell_phone_comment, email_address, email_address_seq, email_address_comment, med_rec_nbr, plan_start_date, plan_end_date, expected_return_date, stop_reason_desc, rendering_phys_name, plan_event, plan_resource_desc, plan_location_desc, location_subgrouping1_desc, location_subgrouping2_desc, next_appt_date, next_begintime, next_event_name, letter1_sched_date, letter2_sched_date, letter3_sched_date, letter1_sent_date, letter2_sent_date, letter3_sent_date, ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, note, creator_name, create_timestamp, signature_name, modify_timestamp, practice_id, person_id, acct_nbr, address_line_1, address_line_2, city, state, zip, country_desc, county_desc, date_of_birth, patient_age, last_kept_appt, primarycare_prov_name, notification_preferences, portal_enrollment, location_id "
            .OrderBy = "order by practice_name, plan_name, last_name"
        End With

        'Show practice columns
        If gcODBC.GetPracticePref(PreferenceKeyID.ShowPatientsPracticeAreaName, False) Then ' 2161
            'resize the array to include all of the possible columns
            ReDim gacColumns(87)
        Else
            'resize the array to include all of the possible columns
            ReDim gacColumns(86)
        End If

        'initialize column object array
        For nTmp = 1 To UBound(gacColumns)
            ' Every column starts with the fuzzy filter type; blocks below override it with combo
            ' box, date or timestamp where needed, so a block that sets no FilterType keeps fuzzy.
            gacColumns(nTmp) = New MITAREXReportColumns()
            gacColumns(nTmp).FilterType = CType(RptFilterFieldDataType.kFilFldTypeFuzzy, Byte)
        Next
        ' nTmp is the running column slot: each block fills gacColumns(nTmp) and then advances it,
        ' so display order is block order. The blocks add 86 columns, plus Notification
        ' Preferences when ShowPatientsPracticeAreaName is on, which is why the bound is 87 or 86;
        ' inserting a column means raising both bounds.
        nTmp = 1

        'set the periph column data parameters

        '
        ' Prac Name
        '
        With gacColumns(nTmp)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnAlias = 1
            ' Prac Name is the first sort key and one of the columns filtered through a combo box.
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        '
        ' Pln Name
        '
        With gacColumns(nTmp)
            .ColumnName = "Pln Name"
            .ColumnWidth = 93
            .FilterColumn = "plan_name"
            .SortOrder = 2
            .ColumnAlias = 706
        End With
        nTmp = nTmp + 1

        '
        ' Act
        '
        With gacColumns(nTmp)
            .ColumnName = "Act"
            .ColumnWidth = 24
            .FilterColumn = "active_plan_ind"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptYNPaintCheckbox, Short)
            .ColumnAlias = 707
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        '
        ' Exp
        '
        With gacColumns(nTmp)
            .ColumnName = "Exp"
            .ColumnWidth = 24
            .FilterColumn = "expired_ind"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptYNPaintCheckbox, Short)
            .ColumnAlias = 451
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        '
        ' Pat Name
        '
        With gacColumns(nTmp)
            .ColumnName = "Pat Name"
            .ColumnWidth = 80
            ' Filtering uses last, first, middle order, while SQLColumn passes first, middle and
            ' last to the person-name format; middle_name already carries any nickname added by
            ' trans 6.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = CType(Rpt_Base.RptFormatCols.kRptFormatColPerName, Short)
            .SortOrder = 3
            .ColumnAlias = 94
        End With
        nTmp = nTmp + 1

        '
        ' Per Nbr
        '
        With gacColumns(nTmp)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPersonNbr, Short)
            .ColumnAlias = 574
        End With
        nTmp = nTmp + 1

        '
        ' Acct Nbr
        '
        With gacColumns(nTmp)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 0
            .FilterColumn = "acct_nbr"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPersonNbr, Short)
            .ColumnAlias = 4
            ' Acct Nbr reuses the person-number format and is the only column in this routine
            ' given an alignment.
            .ColumnAlign = CType(System.Windows.Forms.HorizontalAlignment.Center, Byte)
        End With
        nTmp = nTmp + 1


        '
        ' Address 1
        '
        With gacColumns(nTmp)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            ' Addr 1 and Birth Dt set a ColumnGroupByName equal to their own field; Pat Age and
            ' Portal Enrollment do the same further down.
            .ColumnGroupByName = "address_line_1"
            .ColumnAlias = 9
        End With
        nTmp = nTmp + 1

        '
        ' Address 2
        '
        With gacColumns(nTmp)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 3172
        End With
        nTmp = nTmp + 1

        '
        ' City
        '
        With gacColumns(nTmp)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeFuzzy, Byte)
            .ColumnAlias = 3173
        End With
        nTmp = nTmp + 1

        '
        ' State
        '
        With gacColumns(nTmp)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeFuzzy, Byte)
            .ColumnAlias = 3174
        End With
        nTmp = nTmp + 1

        '
        ' Zip
        '
        With gacColumns(nTmp)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FilterColumn = "zip"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptZipCode, Short)
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeFuzzy, Byte)
            .ColumnAlias = 3175
        End With
        nTmp = nTmp + 1

        '
        ' Country
        '
        With gacColumns(nTmp)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            ' SQLStatement names by index the gacTransTS entry that fills this column, here trans
            ' 35 for country_desc. The same convention links County to 36, Last Kept Appt to 33,
            ' Stop Reason to 11 to 13, and the other lookup columns below.
            .SQLStatement = "35"
            .ColumnAlias = 3176
        End With
        nTmp = nTmp + 1

        '
        ' County
        '
        With gacColumns(nTmp)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "36"
            .ColumnAlias = 15
        End With
        nTmp = nTmp + 1

        '
        ' Contact Pref 
        '
        With gacColumns(nTmp)
            .ColumnName = "Contact Pref"
            ' The width is 0 when the ShowContactPreference practice preference is on and -1
            ' otherwise; contact_pref_desc itself is always copied in trans 2.
            .ColumnWidth = IIf(gcODBC.GetPracticePref(PreferenceKeyID.ShowContactPreference, False), 0, -1)  ' 1908
            .FilterColumn = "contact_pref_desc"
            nTmp = nTmp + 1
            .ColumnAlias = 455
        End With

        '
        ' Birth Dt
        '
        With gacColumns(nTmp)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .ColumnGroupByName = "date_of_birth"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 97
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
        End With
        nTmp = nTmp + 1

        '
        ' Pat Age
        '
        With gacColumns(nTmp)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            ' patient_age holds the same char(8) birth date as date_of_birth, because trans 2
            ' copies it twice; this column pairs it with the age format.
            .FilterColumn = "patient_age"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptAge, Short)
            .ColumnGroupByName = "patient_age"
            .ColumnAlias = 6
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        '
        ' Home Phone
        '
        With gacColumns(nTmp)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "home_phone"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPhone, Short)
            .ColumnAlias = 12
        End With
        nTmp = nTmp + 1

        '
        ' Home Phone Pos
        '
        With gacColumns(nTmp)
            .ColumnName = "Hm Phone Pos"
            .ColumnWidth = 0
            ' The Pos columns show the 1-based contact_seq positions computed by the CASE
            ' expressions in trans 2, and are null where the method is not among the first six
            ' places or has no value.
            .FilterColumn = "home_phone_seq"
            .ColumnAlias = 456
        End With
        nTmp = nTmp + 1

        '
        ' Home Phone Comment
        '
        With gacColumns(nTmp)
            .ColumnName = "Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "home_phone_comment"
            .ColumnAlias = 457
        End With
        nTmp = nTmp + 1

        '
        ' Day Phone
        '
        With gacColumns(nTmp)
            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            ' Two fields feed the phone-with-extension format; Alt Phone below passes
            ' alt_phone_ext the same way, while the home, second home and cell phones use the
            ' plain phone format.
            .FilterColumn = "day_phone, day_phone_ext"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPhoneExt, Short)
            .ColumnAlias = 13
        End With
        nTmp = nTmp + 1

        '
        ' Day Phone Pos
        '
        With gacColumns(nTmp)
            .ColumnName = "Day Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_seq"
            .ColumnAlias = 458
        End With
        nTmp = nTmp + 1

        '
        ' Day Phone Comment
        '
        With gacColumns(nTmp)
            .ColumnName = "Day Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_comment"
            .ColumnAlias = 459
        End With
        nTmp = nTmp + 1

        '
        ' Alt Phone
        '
        With gacColumns(nTmp)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPhoneExt, Short)
            .ColumnAlias = 460
        End With
        nTmp = nTmp + 1

        '
        ' Alt Phone Pos
        '
        With gacColumns(nTmp)
            .ColumnName = "Alt Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_seq"
            .ColumnAlias = 461
        End With
        nTmp = nTmp + 1

        '
        ' Alt Phone Comment
        '
        With gacColumns(nTmp)
            .ColumnName = "Alt Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_comment"
            .ColumnAlias = 462
        End With
        nTmp = nTmp + 1

        '
        'Sec Home Phone
        '
        With gacColumns(nTmp)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .ColumnAlias = 463
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPhone, Short)
        End With
        nTmp = nTmp + 1

        '
        ' Sec Home Phone Pos
        '
        With gacColumns(nTmp)
            .ColumnName = "Sec Hm Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_seq"
            .ColumnAlias = 464
        End With
        nTmp = nTmp + 1

        '
        ' Sec Home Phone Comment
        '
        With gacColumns(nTmp)
            .ColumnName = "Sec Hm Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone_comment"
            .ColumnAlias = 465
        End With
        nTmp = nTmp + 1

        '
        ' Cell Phone
        '
        With gacColumns(nTmp)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 80
            .FilterColumn = "cell_phone"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPhone, Short)
            .ColumnAlias = 2597
        End With
        nTmp = nTmp + 1

        '
        ' Cell Phone Pos
        '
        With gacColumns(nTmp)
            .ColumnName = "Cell Phone Pos"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_seq"
            .ColumnAlias = 3285
        End With
        nTmp = nTmp + 1

        '
        ' Cell Phone Comment
        '
        With gacColumns(nTmp)
            .ColumnName = "Cell Phone Comment"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone_comment"
            .ColumnAlias = 3284
        End With
        nTmp = nTmp + 1

        '
        ' Email
        '
        With gacColumns(nTmp)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 14
        End With
        nTmp = nTmp + 1

        '
        ' Email Pos
        '
        With gacColumns(nTmp)
            .ColumnName = "Email Addr Pos"
            .ColumnWidth = 0
            .FilterColumn = "email_address_seq"
            .ColumnAlias = 466
        End With
        nTmp = nTmp + 1

        '
        ' Email Comment
        '
        With gacColumns(nTmp)
            .ColumnName = "Email Addr Comment"
            .ColumnWidth = 0
            .FilterColumn = "email_address_comment"
            .ColumnAlias = 467
        End With
        nTmp = nTmp + 1

        '
        ' Med Rec Nbr
        '
        With gacColumns(nTmp)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptPerIdentMRN, Short)
            .ColumnAlias = 214
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Pln St Dt"
            ' The plan dates are char(8) YYYYMMDD values, so these columns use a date filter and
            ' the medium date format.
            .ColumnWidth = 58
            .FilterColumn = "plan_start_date"
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 708
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Pln End Dt"
            .ColumnWidth = 58
            .FilterColumn = "plan_end_date"
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 709
        End With
        nTmp = nTmp + 1

        'Last Kept Appt
        With gacColumns(nTmp)
            .ColumnName = "Last Kept Appt"
            .ColumnWidth = 0
            .FilterColumn = "last_kept_appt"
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            ' Points at trans 33, the only statement that fills last_kept_appt.
            .SQLStatement = "33"
            .ColumnAlias = 2618
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Exp Rtn Dt"
            .ColumnWidth = 58
            .FilterColumn = "expected_return_date"
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 710
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Stop Reason"
            .ColumnWidth = 73
            .FilterColumn = "stop_reason_desc"
            ' Lists all three label statements, because any one of them may be the one that set
            ' the row's description.
            .SQLStatement = "11,12,13"
            .ColumnAlias = 711
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "rendering_phys_name"
            ' Trans 7 fills this from the patient's rendering provider, not from the plan.
            .SQLStatement = "7"
            .ColumnAlias = 468
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 0
            .FilterColumn = "primarycare_prov_name"
            ' Trans 34 fills this, falling back to the person's own value when the provider id
            ' does not resolve.
            .SQLStatement = "34"
            .ColumnAlias = 592
        End With
        nTmp = nTmp + 1


        With gacColumns(nTmp)
            .ColumnName = "Pln Event"
            .ColumnWidth = 80
            .FilterColumn = "plan_event"
            .SQLStatement = "8"
            .ColumnAlias = 712
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Pln Resource"
            .ColumnWidth = 80
            .FilterColumn = "plan_resource_desc"
            .SQLStatement = "10"
            .ColumnAlias = 713
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Pln Location"
            .ColumnWidth = 80
            .FilterColumn = "plan_location_desc"
            .ColumnAlias = 714
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeComboBox, Byte)
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            ' The caption comes from MMGetLocationSubGrp1Name rather than a fixed string; the
            ' value is filled by trans 25.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "25"
            .ColumnAlias = 75
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            ' The second subgrouping caption also comes from a function, with trans 26 filling the
            ' value.
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "26"
            .ColumnAlias = 76
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Nxt Appt Dt"
            .ColumnWidth = 0
            .FilterColumn = "next_appt_date"
            .ColumnAlias = 2389
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            ' All three next-appointment columns name both trans 27 and 28, since 28 reads the
            ' appointment id written by 27.
            .SQLStatement = "27,28"
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Nxt Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "next_begintime"
            .ColumnAlias = 2391
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptTime, Short)
            .SQLStatement = "27,28"
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Nxt Event"
            .ColumnWidth = 0
            .FilterColumn = "next_event_name"
            .ColumnAlias = 2390
            .SQLStatement = "27,28"
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "1 Let Dt"
            .ColumnWidth = 58
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "letter1_sched_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 715
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "2 Let Dt"
            .ColumnWidth = 58
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "letter2_sched_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 716
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "3 Let Dt"
            .ColumnWidth = 58
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "letter3_sched_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 717
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "1 Let St Dt"
            .ColumnWidth = 58
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "letter1_sent_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 718
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "2 Let St Dt"
            .ColumnWidth = 58
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "letter2_sent_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 719
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "3 Let St Dt"
            .ColumnWidth = 58
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "letter3_sent_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateMedium, Short)
            .ColumnAlias = 720
        End With
        nTmp = nTmp + 1

        '
        ' Elec Not 1st Letter Sent Date 
        '
        With gacColumns(nTmp)
            ' The six electronic notification columns use a date-time format because their fields
            ' are datetime rather than char(8); numbers 1 to 3 match the plan's first, second and
            ' third form joins in trans 2.
            .ColumnName = "1 Elec Not St Dt"
            .ColumnWidth = 93
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "elec_not1_sent_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateTimeMedium, Short)
            .ColumnAlias = 2505
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "2 Elec Not St Dt"
            .ColumnWidth = 93
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "elec_not2_sent_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateTimeMedium, Short)
            .ColumnAlias = 2506
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "3 Elec Not St Dt"
            .ColumnWidth = 93
            .FilterType = CType(RptFilterFieldDataType.kFilFldTypeDate, Byte)
            .FilterColumn = "elec_not3_sent_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateTimeMedium, Short)
            .ColumnAlias = 2507
        End With
        nTmp = nTmp + 1

        'Elec Not 1st Letter Read Date 
        With gacColumns(nTmp)
            .ColumnName = "1 Elec Not Rd Dt"
            .ColumnWidth = 93
            ' The read-date columns take their date filter value from
            ' NGEP.Report.filterFieldDataType, while the sent-date columns above use
            ' RptFilterFieldDataType.
            .FilterType = CType(NGEP.Report.filterFieldDataType.filFldTypeDate, Byte)
            .FilterColumn = "elec_not1_read_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateTimeMedium, Short)
            .ColumnAlias = 2508
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "2 Elec Not Rd Dt"
            .ColumnWidth = 93
            .FilterType = CType(NGEP.Report.filterFieldDataType.filFldTypeDate, Byte)
            .FilterColumn = "elec_not2_read_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateTimeMedium, Short)
            .ColumnAlias = 2509
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "3 Elec Not Rd Dt"
            .ColumnWidth = 93
            .FilterType = CType(NGEP.Report.filterFieldDataType.filFldTypeDate, Byte)
            .FilterColumn = "elec_not3_read_date"
            .FormatCol = CType(NGEP.Report.FormatsToApply.kformatRptDateTimeMedium, Short)
            .ColumnAlias = 2510
        End With
        nTmp = nTmp + 1

        ' For each user-defined field, the enterprise preference supplies the caption. An empty
        ' preference gives the raw field name as caption and width -1; a non-empty one gives width
        ' 0. Fields 1 to 4 and 11 to 14 read PatientInfoEntryUserDef keys, while fields 5 to 10
        ' read MiCustomCategory2 to MiCustomCategory7.
        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef1, False)

        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo1", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo1"
            ' ud_demo1 to ud_demo10 map to trans 15 to 24, and ud_demo11 to ud_demo14 map to trans
            ' 29 to 32.
            .SQLStatement = "15"
            .ColumnAlias = 181
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef2, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo2", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "16"
            .ColumnAlias = 182
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef3, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo3", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "17"
            .ColumnAlias = 183
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef4, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo4", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "18"
            .ColumnAlias = 184
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MiCustomCategory2, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo5", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "19"
            .ColumnAlias = 185
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MiCustomCategory3, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo6", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "20"
            .ColumnAlias = 186
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MiCustomCategory4, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo7", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "21"
            .ColumnAlias = 187
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MiCustomCategory5, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo8", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "22"
            .ColumnAlias = 188
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MiCustomCategory6, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo9", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "23"
            .ColumnAlias = 189
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.MiCustomCategory7, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo10", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "24"
            .ColumnAlias = 190
        End With
        nTmp = nTmp + 1
        ' From here on, the ud_demo columns point at trans 29 onward, because slots 25 to 28 hold
        ' the subgrouping and appointment statements.
        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef11, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo11", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "29"
            .ColumnAlias = 2570
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef12, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo12", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "30"
            .ColumnAlias = 2571
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef13, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo13", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "31"
            .ColumnAlias = 2572
        End With
        nTmp = nTmp + 1

        sOut = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.PatientInfoEntryUserDef14, False)
        With gacColumns(nTmp)
            .ColumnName = IIf(sOut = vbNullString, "ud_demo14", sOut)
            .ColumnWidth = IIf(sOut <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "32"
            .ColumnAlias = 2573
        End With
        nTmp = nTmp + 1

        '
        ' Note
        '
        With gacColumns(nTmp)
            .ColumnName = "Note"
            .ColumnWidth = 0
            .FilterColumn = "note"
            .ColumnAlias = 154
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            ' Created By and Modified By point at trans 3 and 4, which build the 'last, first mi'
            ' names from user_mstr.
            .SQLStatement = "3"
            .ColumnAlias = 202
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            ' FormatCol and FilterType are assigned without CType here, unlike earlier blocks;
            ' with Option Strict Off the enum values convert implicitly.
            .FormatCol = NGEP.Report.FormatsToApply.kformatRptDateLong
            .ColumnAlias = 201
            .FilterType = RptFilterFieldDataType.kFilFldTypeTimestamp
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            .SQLStatement = "4"
            .ColumnAlias = 204
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = NGEP.Report.FormatsToApply.kformatRptDateLong
            .FilterType = RptFilterFieldDataType.kFilFldTypeTimestamp
            .ColumnAlias = 203
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "practice_id"
            ' Prac ID and Person ID both have width -1 and a ColumnType marking them as practice
            ' and person ids; Person ID is the only column in this routine with DrillColumn set.
            .ColumnType = MITAREXColMgr.ColumnTypes.kPracticeID
            .ColumnAlias = 68
        End With
        nTmp = nTmp + 1

        With gacColumns(nTmp)
            .ColumnName = "Person ID"
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .ColumnType = MITAREXColMgr.ColumnTypes.kPersonID
            .DrillColumn = True
            .ColumnAlias = 205
        End With
        nTmp = nTmp + 1

        'Portal Enrollment 
        With gacColumns(nTmp)
            .ColumnName = "Portal Enrollment"
            .ColumnWidth = 0
            .FilterColumn = "portal_enrollment"
            .FilterType = RptFilterFieldDataType.kFilFldTypeFuzzy

            .ColumnAlias = 3268
            .ColumnGroupByName = "portal_enrollment"
            ' Trans 37 sets Pending, Completed or Locked; otherwise the value stays as inserted by
            ' trans 2.
            .SQLStatement = "37"
        End With
        nTmp = nTmp + 1

        ' This is the same preference check that chose the 87 or 86 bound above, so the column
        ' count and the array size stay in step. Trans 38 to 46 are stored whether or not this
        ' column is added.
        If gcODBC.GetPracticePref(PreferenceKeyID.ShowPatientsPracticeAreaName, False) Then '2161
            'Patient Notification Preferences
            With gacColumns(nTmp)
                .ColumnName = "Notification Preferences"
                .ColumnWidth = 0
                .FilterColumn = "notification_preferences"
                ' Names all nine notification statements, from creating the helper table to the
                ' final join of labels.
                .SQLStatement = "38,39,40,41,42,43,44,45,46"
                .ColumnAlias = 3249
            End With
            nTmp = nTmp + 1
        End If

        'Location ID
        With gacColumns(nTmp)
            ' The last column is always added, landing in slot 87 with the preference on or 86
            ' without, which is exactly the upper bound chosen earlier; its location_id comes from
            ' trans 9.
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = GalraNo.Epm.Components.Reports.Columns.MITAREXColumnsBase.ColumnType.GroupID
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = CByte(NGEP.Report.filterFieldDataType.filFldTypeComboBox)
        End With
        nTmp = nTmp + 1

    End Sub

End Module
