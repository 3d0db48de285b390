' Builds the whole definition of an account summary report and stores it in shared globals, and
' runs none of the report SQL itself. The pieces are temp-table descriptors, a 1-based list of 62
' SQL statement slots, filter definitions, the final select held in gcTrans, and the column
' layout. The statements depend on running in slot order. Slot 1 creates a detail table, slots 2–9
' load charge and unapplied-credit rows into it and attach account data, slot 10 creates a wide
' per-account table, slot 11 rolls the detail into it, and later slots fill its remaining columns
' by UPDATE. Filter fields and report columns point back at slots by number, so slot numbers tie
' the three sections together.
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.App

Friend Module modAcctSum
    ''' <summary>
    ''' Replaces gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields and gcTrans, and through
    ''' the final call also gacColumns, so nothing from an earlier setup survives. The temp table
    ''' names are fetched once per call and concatenated into every statement, so the arrays only
    ''' fit the tables named during this call.
    ''' </summary>
    Public Sub NGSetupAccountSummary()

        Dim iCntr As Short
        Dim sTCurTimeStamp As String
        Dim sTFSTemp As String
        Dim sTFATemp As String
        Dim sTPRTemp As String
        Dim sTSQL As String


        ' Read once from the database clock as a YYYYMMDD string. It is used only as the default
        ' value of the "No Self Pmt Since" filter.
        sTCurTimeStamp = gcODBC.DBGetDateTime("YYYYMMDD")


        'Temp Table Stuff
        gacTempTbls = Nothing
        '
        ' this array will tell our program how many temp tables
        ' to prepare
        ' TempTblAll is used to create this temp table for all practices in a
        '  consolidated report or just for the practice in a prac spec report
        '
        ReDim gacTempTbls(3)
        ' ReDim(3) gives indexes 0 to 3 and the loop starts at 1, so index 0 stays Nothing. Every
        ' array built in this module uses 1-based slots in the same way.
        For iCntr = 1 To UBound(gacTempTbls)
            gacTempTbls(iCntr) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next
        ' The names are requested under three distinct codes. No statement below creates the PR
        ' table. Its descriptor uses TempTblType 6, which matches the TabType 6 of filter fields
        ' 3–7, and those fields join to it on practice_id.
        sTFSTemp = gcReportMisc.GetRptTempTableName("FS")
        sTFATemp = gcReportMisc.GetRptTempTableName("FA")
        sTPRTemp = gcReportMisc.GetRptTempTableName("PR")
        With gacTempTbls(1) ' this is the one used in summary functions
            .TempTblName = sTFSTemp
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(2) ' this is the consolidated temp table used for the areports
            .TempTblName = sTFATemp
            .TempTblType = 1
            .TempTblAll = True
        End With
        With gacTempTbls(3) ' this is a consolidated temp table used to hold practice info
            .TempTblName = sTPRTemp
            ' Type 6 sets the PR table apart from the FS and FA tables, which are both type 1.
            .TempTblType = 6
            .TempTblAll = False
        End With

        'Setup transaction default information
        gacTransTS = Nothing
        ' Each index from 1 to 62 is a statement number. Filter fields (SQLStatement 2–6 and 11)
        ' and report columns (for example "37" or 52) refer to these numbers, so a statement must
        ' not be moved to another slot without updating those references. gayFilterSQLType is a
        ' parallel array and must keep the same bound.
        ReDim gacTransTS(62)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(62)
        ' Fills both parallel arrays in one pass, so every slot holds an object with filter type
        ' 1. This includes slots whose Sql is later set to Nothing or an empty string.
        For iCntr = 1 To UBound(gacTransTS)
            gacTransTS(iCntr) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(iCntr) = 1
        Next


        'create fs temp table
        sTSQL = gcODBC.CreateTempTableConversion(sTFSTemp, Nothing) & " (practice_id char(4) NOT NULL, source_id uniqueidentifier null, source_type char(1) null, acct_id uniqueidentifier null, guar_id uniqueidentifier NULL, guar_type char(1) null, cob1_amt money null, cob2_amt money null, cob3_amt money null, pat_amt money null, unapplied_amt money null, unapplied_trans char(1) null, budget_enabled_ind char(1) null, baddebt_amt money null, statement_counter integer null, enc_homeless_status_id uniqueidentifier null " & _
                ") " & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Slot 1 creates the detail table. Only practice_id is NOT NULL, because charge rows and
        ' unapplied rows fill different columns. The create prefix and the preserve-rows suffix
        ' come from gcODBC, so the same text serves whichever DBMS gcODBC targets.
        gacTransTS(1).Sql = sTSQL

        'Insert from Encounter Transactions
        sTSQL = "INSERT INTO " & sTFSTemp & " (practice_id, acct_id, guar_id, guar_type, budget_enabled_ind, cob1_amt, cob2_amt, cob3_amt, pat_amt, statement_counter, enc_homeless_status_id ) "
        ' Slot 2 loads one detail row per encounter charge. It links accounts to encounters
        ' through the guarantor within the same practice, and takes only billable encounters,
        ' charges of source type 'V', and status other than 'A'. Null amounts become 0 so the
        ' later sums include them. Only this statement carries statement_counter, and it defaults
        ' that counter to 0.
        sTSQL = sTSQL & "SELECT  ac.practice_id, ac.acct_id, ac.guar_id, ac.guar_type, isnull(ab.active_ind, 'N'), isnull(ch.cob1_amt,0), isnull(ch.cob2_amt,0), isnull(ch.cob3_amt,0), isnull(ch.pat_amt,0), isnull(ac.statement_counter, 0), pe.uds_homeless_status_id "
        ' The active_ind = 'Y' test sits in the ON clause rather than WHERE, so accounts with no
        ' active budget row are kept and isnull turns their missing indicator into 'N'. Moving the
        ' test into WHERE would drop every account without an active budget.
        sTSQL = sTSQL & "FROM accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y', patient_encounter pe, charges ch "
        sTSQL = sTSQL & "WHERE ac.practice_id = pe.practice_id and ac.guar_id = pe.guar_id and pe.practice_id = ch.practice_id and pe.enc_id = ch.source_id and pe.billable_ind = 'Y' and ch.source_type = 'V' AND ch.status <> 'A' "
        gacTransTS(2).Sql = sTSQL

        'Insert from Encounter Transactions, when WO'ed off
        sTSQL = "INSERT INTO " & sTFSTemp & " (practice_id, acct_id, guar_id, guar_type, budget_enabled_ind, cob1_amt, cob2_amt, cob3_amt, pat_amt, baddebt_amt, enc_homeless_status_id )"
        ' Slot 3 covers the status 'A' encounter charges and copies pat_amt into baddebt_amt as
        ' well. Example: an 80.00 patient amount on such a charge adds 80.00 to both columns, so
        ' slot 36 later shows 0 self less bad debt for it.
        sTSQL = sTSQL & "SELECT  ac.practice_id, ac.acct_id, ac.guar_id, ac.guar_type, isnull(ab.active_ind, 'N'), isnull(ch.cob1_amt,0), isnull(ch.cob2_amt,0), isnull(ch.cob3_amt,0), isnull(ch.pat_amt,0), isnull(ch.pat_amt,0), pe.uds_homeless_status_id "
        sTSQL = sTSQL & "FROM accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y', patient_encounter pe, charges ch "
        sTSQL = sTSQL & "WHERE ac.practice_id = pe.practice_id and ac.guar_id = pe.guar_id and pe.practice_id = ch.practice_id and pe.enc_id = ch.source_id and pe.billable_ind = 'Y' and ch.source_type = 'V' AND ch.status = 'A' "
        gacTransTS(3).Sql = sTSQL

        'Insert from Invoice Transactions
        sTSQL = "INSERT INTO " & sTFSTemp & " (practice_id, acct_id, guar_id, guar_type, budget_enabled_ind, cob1_amt, cob2_amt, cob3_amt, pat_amt) "
        ' Slot 4 loads invoice charges. It joins accounts by acct_id rather than by guarantor.
        ' Invoice rows leave enc_homeless_status_id and statement_counter null.
        sTSQL = sTSQL & "SELECT ac.practice_id, ac.acct_id, ac.guar_id, ac.guar_type, isnull(ab.active_ind, 'N'), isnull(ch.cob1_amt,0), isnull(ch.cob2_amt,0), isnull(ch.cob3_amt,0), isnull(ch.pat_amt,0) "
        sTSQL = sTSQL & "FROM accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y', invoices i, charges ch "
        sTSQL = sTSQL & "WHERE ac.practice_id = i.practice_id and ac.acct_id = i.acct_id and i.practice_id = ch.practice_id and i.invoice_id = ch.source_id and ch.source_type = 'I' AND ch.status <> 'A' "
        gacTransTS(4).Sql = sTSQL

        'Insert from Invoice Transactions, when WO'ed off
        sTSQL = "INSERT INTO " & sTFSTemp & " (practice_id, acct_id, guar_id, guar_type, budget_enabled_ind, cob1_amt, cob2_amt, cob3_amt, pat_amt, baddebt_amt) "
        ' Slot 5 mirrors slot 4 for status 'A' invoice charges, with pat_amt duplicated into
        ' baddebt_amt as in slot 3.
        sTSQL = sTSQL & "SELECT ac.practice_id, ac.acct_id, ac.guar_id, ac.guar_type, isnull(ab.active_ind, 'N'), isnull(ch.cob1_amt,0), isnull(ch.cob2_amt,0), isnull(ch.cob3_amt,0), isnull(ch.pat_amt,0), isnull(ch.pat_amt,0) "
        sTSQL = sTSQL & "FROM accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y', invoices i, charges ch  "
        sTSQL = sTSQL & "WHERE ac.practice_id = i.practice_id and ac.acct_id = i.acct_id and i.practice_id = ch.practice_id and i.invoice_id = ch.source_id and ch.source_type = 'I' AND ch.status = 'A' "
        gacTransTS(5).Sql = sTSQL


        'Get the unapplied transactions for the plans
        sTSQL = "INSERT INTO " & sTFSTemp & " (practice_id, source_id, unapplied_amt, source_type, unapplied_trans) "
        ' Slot 6 stores only the practice, the source id and type, and an amount of paid plus
        ' adjustment with each null treated as 0. For example, paid 25.00 with a null adjustment
        ' stores 25.00. Account, guarantor and budget columns stay null here and are filled by
        ' slots 7–9. The unapplied_trans 'Y' flag is what those updates select on.
        sTSQL = sTSQL & "SELECT  tr.practice_id, tr.source_id, isnull(td.paid_amt, 0) + isnull(td.adj_amt,0), tr.source_type, 'Y' "
        sTSQL = sTSQL & "FROM transactions tr, trans_detail td "
        ' Only posted transactions qualify, and only detail lines whose system charge code is one
        ' of the seven gcTransMisc values quoted into the IN list. Filter field 7 holds join text
        ' for this slot written against the tr alias.
        sTSQL = sTSQL & "WHERE tr.trans_id = td.trans_id " & _
            "and tr.post_ind = 'Y' " & _
            "and td.system_charge_code IN ('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', " & "'" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' )"
        gacTransTS(6).Sql = sTSQL

        'Update the table with the acct_id info now that we've executed the unapplied visit code
        sTSQL = "UPDATE " & sTFSTemp & " SET acct_id = ac.acct_id~ guar_id = ac.guar_id~ guar_type = ac.guar_type~ budget_enabled_ind = isnull(ab.active_ind, 'N') "
        sTSQL = sTSQL & "FROM patient_encounter pe, accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y' "
        sTSQL = sTSQL & "WHERE " & sTFSTemp & ".practice_id = pe.practice_id AND " & sTFSTemp & ".source_id = pe.enc_id AND pe.practice_id = ac.practice_id AND pe.guar_id = ac.guar_id AND source_type = 'V' AND unapplied_trans = 'Y'"
        ' The SET assignments are separated with "~" instead of commas, and that character is
        ' passed with the statement to OracleUpdateStatementConversion. Every converted UPDATE
        ' below follows the same convention.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(7).Sql = sTSQL

        'Update the table with the acct_id info now that we've executed the unapplied inv code
        sTSQL = "UPDATE " & sTFSTemp & " SET acct_id = ac.acct_id~ guar_id = ac.guar_id~ guar_type = ac.guar_type~ budget_enabled_ind = isnull(ab.active_ind, 'N') "
        ' Slot 8 resolves unapplied rows from invoices through the invoice's own acct_id. It keeps
        ' the same left join so that budget_enabled_ind becomes 'N' when there is no active
        ' budget.
        sTSQL = sTSQL & "FROM invoices inv, accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y' "
        sTSQL = sTSQL & "WHERE " & sTFSTemp & ".practice_id = inv.practice_id AND " & sTFSTemp & ".source_id = inv.invoice_id AND inv.practice_id = ac.practice_id AND inv.acct_id = ac.acct_id AND source_type = 'I' AND unapplied_trans = 'Y'"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(8).Sql = sTSQL

        'Update the table with the acct_id info now that we've executed the unapplied acct code
        sTSQL = "UPDATE " & sTFSTemp & " SET acct_id = ac.acct_id~ guar_id = ac.guar_id~ guar_type = ac.guar_type~ budget_enabled_ind = isnull(ab.active_ind, 'N') "
        sTSQL = sTSQL & "FROM accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id  and ab.active_ind = 'Y' "
        ' Slot 9 handles source types 'A' and 'B', whose source_id is already an account id. Slots
        ' 7–9 must run after slot 6 and before slot 11. Otherwise unapplied rows would be summed
        ' under a null acct_id. Rows with any other source type keep null account data.
        sTSQL = sTSQL & "WHERE " & sTFSTemp & ".practice_id = ac.practice_id AND " & sTFSTemp & ".source_id = ac.acct_id AND source_type in ('A','B') AND unapplied_trans = 'Y'"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(9).Sql = sTSQL

        'create fa temp table
        sTSQL = gcODBC.CreateTempTableConversion(sTFATemp, Nothing) & " (practice_id char(4) NOT NULL, site_id char(3) null, acct_id uniqueidentifier null, acct_nbr numeric null, guar_id uniqueidentifier NULL, guar_type char(1) null, print_stmt_ind char(1) null, print_invoice_ind char(1) null, last_stmt_date char(8) null, last_letter_date char(8) null, last_budget_letter_date char(8) null, last_invoice_date char(8) null, budget_enabled_ind char(1) null, budget_date char(8) null, budget_due_date char(8) null, budget_cycle varchar(10) null, budget_num_payments integer, budget_payment_amt money null, budget_total money null, budget_delinquent_date char(8) null, budget_termination_date char(8) null, next_stmt_date char(8) null, next_invoice_date char(8) null, credit_rating char(1) null, credit_desc varchar(200) null, last_self_pay_date char(8) null, cob1_amt money null, cob2_amt money null, cob3_amt money null, pat_amt money null, unapplied_amt money null, unapplied_trans char(1) null, create_timestamp datetime null, created_by int null, modify_timestamp datetime null, modified_by int null, creator_name varchar(40) null, sig_name varchar(40) null, name varchar(215) null, source_type char(1) null, ssn char(9) null, date_of_birth char(8) null, age char(8) null, sex char(1) null, sex_desc varchar(30) null, address_line_1 varchar(55) null, " &
        "address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, phone varchar(10) null, country_id uniqueidentifier null, country_desc varchar(100) null, county_id uniqueidentifier null, county_desc varchar(100) null, contact varchar(40) null, contact_phone char(10) null, contact_phone_ext char(5) null, fax varchar(10) null, day_phone char(10) null, day_phone_ext varchar(10) null, email_address char(80) null, task_count integer null, ud_demo1_id uniqueidentifier null, ud_demo1 varchar(100) null, ud_demo2_id uniqueidentifier null, ud_demo2 varchar(100) null, ud_demo3_id uniqueidentifier null, ud_demo3 varchar(100) null, ud_demo4_id uniqueidentifier null, ud_demo4 varchar(100) null, ud_demo5_id uniqueidentifier null, ud_demo5 varchar(100) null, ud_demo6_id uniqueidentifier null, ud_demo6 varchar(100) null, ud_demo7_id uniqueidentifier null, ud_demo7 varchar(100) null, ud_demo8_id uniqueidentifier null, ud_demo8 varchar(100) null, ud_demo9_id uniqueidentifier null, ud_demo9 varchar(100) null, ud_demo10_id uniqueidentifier null, ud_demo10 varchar(100) null, ud_demo11_id uniqueidentifier null, ud_demo11 varchar(100) null, ud_demo12_id uniqueidentifier null, ud_demo12 varchar(100) null, ud_demo13_id uniqueidentifier null, ud_demo13 varchar(100) null, ud_demo14_id uniqueidentifier null, ud_demo14 varchar(100) null, family_size_nbr smallint null, family_annual_income numeric null, verify_date char(8) null, baddebt_amt money null, self_less_baddebt_amt money null, force_stmt_ind char(1) null, suppress_dunning_msg_ind char(1) null, last_print_stmt_date char(8) null, line_item_bal money null, uds_homeless_status_id uniqueidentifier, uds_homeless_status_desc varchar(100), uds_migrant_worker_status_id uniqueidentifier, uds_migrant_worker_status_desc varchar(100), uds_language_barrier_id uniqueidentifier, uds_language_barrier_desc varchar(100), uds_primary_med_coverage_id uniqueidentifier, uds_primary_med_coverage_desc varchar(100), person_nbr char(12) null, statement_counter integer null, race_id uniqueidentifier null, race_desc varchar(255), ethnicity_id uniqueidentifier null, ethnicity_desc varchar(100), uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100), uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100), uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100), uds_consent_to_treat_ind char(1) null, uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100) null, head_of_household_id uniqueidentifier, hoh_first_name varchar(60) null, hoh_middle_name varchar(88) null, hoh_last_name varchar(60) null, poverty_pct numeric null, poverty_cat varchar(20) null, patient_age_unformatted integer null, uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, uds_consent_to_treat_date char(8) null, community_code_id uniqueidentifier null, community_code_desc varchar(100), enc_homeless_status_id uniqueidentifier, refused_to_report_ind char(1) null, enc_homeless_status_desc varchar(100) null, primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null, patient_age_in_months integer null " & _
        " )" & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Slot 10 creates the wide per-account table. Slot 11 fills only its key and amount
        ' columns. Every later UPDATE writes into this table, and the final select reads from it.
        gacTransTS(10).Sql = sTSQL

        'Build the fa table base records from the fs temp table
        sTSQL = "INSERT INTO " & sTFATemp & " (practice_id, acct_id, guar_id, guar_type, source_type, budget_enabled_ind, cob1_amt, cob2_amt, cob3_amt, pat_amt, unapplied_amt, baddebt_amt, enc_homeless_status_id ) "
        ' Slot 11 sums the detail rows and writes source_type 'A' on every result row. Because
        ' budget_enabled_ind and enc_homeless_status_id are part of the grouping, one account can
        ' yield several rows. Example: two encounters with different homeless ids plus one invoice
        ' (null id) give three rows for that account. Filter field 2 refers to this slot.
        sTSQL = sTSQL & "SELECT  practice_id, acct_id, guar_id, guar_type, 'A', budget_enabled_ind, sum(isnull(cob1_amt,0)), sum(isnull(cob2_amt,0)), sum(isnull(cob3_amt,0)), sum(isnull(pat_amt,0)), sum(isnull(unapplied_amt,0)), sum(isnull(baddebt_amt,0)), enc_homeless_status_id "
        sTSQL = sTSQL & "FROM " & sTFSTemp & " "
        sTSQL = sTSQL & "GROUP BY practice_id, acct_id, guar_id, guar_type, budget_enabled_ind, enc_homeless_status_id"
        gacTransTS(11).Sql = sTSQL


        'Pull Person Information
        sTSQL = "UPDATE " & sTFATemp & " SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & " " & gcODBC.GetDBConcat & " CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & gcODBC.GetDBConcat & " ' (' " & gcODBC.GetDBConcat & " isnull(per.nickname,'') " & gcODBC.GetDBConcat & " ')' else isnull(per.middle_name,'') end~ ssn = per.ssn~ date_of_birth = per.date_of_birth~ age = per.date_of_birth~ sex = per.sex~ address_line_1 = per.address_line_1~ address_line_2 = per.address_line_2~ city = per.city~ " & _
            "state = per.state~ zip = per.zip~ phone = per.home_phone~ country_id = per.country_id~ county_id = per.county_id~ day_phone = per.day_phone~ day_phone_ext = per.day_phone_ext~ email_address = per.email_address~ " & _
            "uds_homeless_status_id = per.uds_homeless_status_id~ uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~  uds_language_barrier_id = per.uds_language_barrier_id~ uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~ person_nbr = per.person_nbr~ " & _
            "ethnicity_id = per.ethnicity_id~ uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & _
            "uds_blood_quantum_id = per.uds_blood_quantum_id~ uds_veteran_status = per.uds_veteran_status~ uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " & _
            "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~ " & _
            "uds_descendancy_id = per.uds_decendancy_id~ uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " & _
            "uds_tribal_class_id = per.uds_tribal_class_id~ uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " & _
            "community_code_id = per.community_code_id~ primary_dental_prov_id = per.primary_dental_prov_id~  " & _
            "Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.ORACLE, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " & _
            " " & _
            "FROM person per WHERE " & sTFATemp & ".guar_id = per.person_id and " & sTFATemp & ".guar_type = 'P'"
        ' Slot 12 copies person data for guarantors of type 'P' only. The name is built as "Last,
        ' First Middle", with " (Nick)" added after the middle name when a nickname is present.
        ' Each missing part becomes an empty string. The age column receives the raw date_of_birth
        ' string, while the two computed columns hold whole years and whole months.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        ' On SQL Server, whole years are the DATEDIFF year count minus 1 when month*100+day of the
        ' birth date is later than today's. Example: a 615 birthday checked on 301, with 14 year
        ' boundaries crossed, gives 13. Months subtract 1 when the birth day of month is later
        ' than today's, so the 20th checked on the 10th, two boundaries on, gives 1. Oracle uses
        ' FLOOR of MONTHS_BETWEEN instead.
        gacTransTS(12).Sql = sTSQL

        'Pull employer information
        sTSQL = "UPDATE " & sTFATemp & " SET name = emp.name~ phone = emp.phone~ contact = emp.contact_last_name~ contact_phone = emp.contact_phone~ contact_phone_ext = emp.contact_phone_ext~ fax = emp.fax~ address_line_1 = emp.address_line_1~ address_line_2 = emp.address_line_2~ city = emp.city~ state = emp.state~ zip = emp.zip~ country_id = emp.country_id~ county_id = emp.county_id " & _
                "FROM employer_mstr emp WHERE " & sTFATemp & ".guar_id = emp.employer_id and " & sTFATemp & ".guar_type = 'E'"
        ' Slot 13 fills the same name and address columns for guarantors of type 'E' from the
        ' employer record. The contact column gets only the contact's last name. Rows with any
        ' other guarantor type keep these columns null.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(13).Sql = sTSQL


        'get decoded sex
        sTSQL = "UPDATE " & sTFATemp & " SET sex_desc = ct.description FROM code_tables ct WHERE sex = ct.code and ct.code_type = 'sex'"
        ' Slot 14 decodes sex through code_tables, matching the code against the value slot 12
        ' copied. Rows without a person keep a null description.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(14).Sql = sTSQL

        'get decoded county information
        sTSQL = "UPDATE " & sTFATemp & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        ' Slots 15 and 16 decode county and country through mstr_lists by item id and list type.
        ' Unlike the ud_demo lookups, these are not limited to the practice's enterprise.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(15).Sql = sTSQL

        'get decoded country information
        sTSQL = "UPDATE " & sTFATemp & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(16).Sql = sTSQL

        ' Slot 17 copies account and active-budget fields by practice and acct_id. It rewrites
        ' budget_enabled_ind after the grouping in slot 11 has already split rows on it. Here
        ' statement_counter comes straight from accounts without the 0 default, and rows with a
        ' null acct_id receive none of these values.
        sTSQL = "UPDATE " & sTFATemp & " SET print_stmt_ind = ac.print_stmt_ind~ print_invoice_ind = ac.print_invoice_ind~ last_stmt_date = ac.last_stmt_date~ last_letter_date = ac.last_letter_date~ last_budget_letter_date = ab.budget_last_letter_date~ last_invoice_date = ac.last_invoice_date~ budget_enabled_ind = isnull(ab.active_ind, 'N')~ budget_date = ab.budget_start_date~ budget_due_date = ab.budget_due_date~ budget_cycle = ab.budget_cycle~ budget_num_payments = ab.budget_num_payments~ budget_payment_amt = ab.budget_payment_amt~ budget_total = ab.budget_total_amt~ budget_delinquent_date = ab.budget_delinquent_date~ budget_termination_date = ab.budget_termination_date~ next_stmt_date = ac.next_stmt_date~ next_invoice_date = ac.next_invoice_date~ credit_rating = ac.credit_rating~ last_self_pay_date = ac.last_self_pay_date~ force_stmt_ind = ac.force_stmt_ind~ suppress_dunning_msg_ind = ac.suppress_dunning_msg_ind~ last_print_stmt_date = ac.last_print_stmt_date~ site_id = ac.site_id~ acct_nbr = ac.acct_nbr~ statement_counter = ac.statement_counter~ create_timestamp = ac.create_timestamp~ created_by = ac.created_by~ modify_timestamp = ac.modify_timestamp~ modified_by = ac.modified_by "
        sTSQL = sTSQL & "FROM accounts ac left outer join accounts_budget ab on ac.acct_id = ab.acct_id and ab.active_ind = 'Y' WHERE " & sTFATemp & ".practice_id = ac.practice_id and " & sTFATemp & ".acct_id = ac.acct_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(17).Sql = sTSQL


        'get decoded created and modified by information
        sTSQL = "UPDATE " & sTFATemp & " SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') FROM user_mstr um WHERE " & sTFATemp & ".created_by = um.user_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(18).Sql = sTSQL

        ' Slot 19 builds the same format for modified_by and stores it in sig_name, which is the
        ' column the "Modified By" report column reads.
        sTSQL = "UPDATE " & sTFATemp & " SET sig_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') FROM user_mstr um WHERE " & sTFATemp & ".modified_by = um.user_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(19).Sql = sTSQL

        'get credit rating description
        sTSQL = "UPDATE " & sTFATemp & " SET credit_desc = ct.description FROM code_tables ct WHERE " & sTFATemp & ".credit_rating = ct.code and ct.code_type = 'sys_credit'"
        ' Slot 20 decodes the credit rating copied by slot 17, so it must run after that slot.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(20).Sql = sTSQL

        'get the task count
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".task_count = (select count(*) FROM task_mstr t, task_account_xref tax WHERE " & sTFATemp & ".practice_id = tax.practice_id AND " & sTFATemp & ".acct_id = tax.acct_id AND tax.practice_id = t.practice_id AND tax.task_id = t.task_id AND t.task_status in (1,3) AND (expiration_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ") AND (" & gcODBC.GetDBIsBlankOrNull("delete_ind") & " or delete_ind = 'N')) "
        gacTransTS(21).Sql = sTSQL

        'pull in the ud_demo ids
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo1_id = pu.ud_demo1_id~ " & sTFATemp & ".ud_demo2_id = pu.ud_demo2_id~ " & sTFATemp & ".ud_demo3_id = pu.ud_demo3_id~ " & sTFATemp & ".ud_demo4_id = pu.ud_demo4_id~ " & sTFATemp & ".ud_demo5_id = pu.ud_demo5_id~ " & sTFATemp & ".ud_demo6_id = pu.ud_demo6_id~ " & _
            sTFATemp & ".ud_demo7_id = pu.ud_demo7_id~ " & sTFATemp & ".ud_demo8_id = pu.ud_demo8_id~ " & sTFATemp & ".ud_demo9_id = pu.ud_demo9_id~ " & sTFATemp & ".ud_demo10_id = pu.ud_demo10_id~ " & sTFATemp & ".ud_demo11_id = pu.ud_demo11_id~ " & _
            sTFATemp & ".ud_demo12_id = pu.ud_demo12_id~ " & sTFATemp & ".ud_demo13_id = pu.ud_demo13_id~ " & sTFATemp & ".ud_demo14_id = pu.ud_demo14_id "
        sTSQL = sTSQL & "FROM person_ud pu "
        ' Slot 22 copies all fourteen ud_demo ids in one statement, matching person_ud on guar_id
        ' without checking guar_type. Slots 23–32 and 58–61 read these ids, so this slot must come
        ' first.
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".guar_id = pu.person_id "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(22).Sql = sTSQL

        'get ud_demo1 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo1 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        ' Slot 23 decodes ud_demo1 only through list entries whose enterprise_id matches the
        ' enterprise of the row's practice. An id stored under another enterprise leaves the
        ' description null.
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(23).Sql = sTSQL

        'get ud_demo2 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo2 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        ' Slots 24–32 repeat the slot 23 pattern for ud_demo2 to ud_demo10. Each report column's
        ' SQLStatement names its own slot, from "24" to "32".
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(24).Sql = sTSQL

        'get ud_demo3 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo3 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(25).Sql = sTSQL

        'get ud_demo4 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo4 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(26).Sql = sTSQL

        'get ud_demo5 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo5 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(27).Sql = sTSQL

        'get ud_demo6 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo6 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(28).Sql = sTSQL

        'get ud_demo7 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo7 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(29).Sql = sTSQL

        'get ud_demo8 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo8 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(30).Sql = sTSQL

        'get ud_demo9 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo9 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(31).Sql = sTSQL

        'get ud_demo10 desc
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo10 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(32).Sql = sTSQL

        ' Slot 33 carries no SQL. Keeping the slot preserves the numbering that later columns and
        ' statements rely on.
        gacTransTS(33).Sql = Nothing

        'Update the temp table with the family info
        sTSQL = "UPDATE " & sTFATemp & " SET family_size_nbr = ppfi.family_size_nbr~ family_annual_income = ppfi.family_annual_income~ verify_date = ppfi.verify_date~ refused_to_report_ind = ppfi.refused_to_report_ind "
        sTSQL = sTSQL & "FROM patient pt, practice_person_family_info ppfi "
        ' Slot 34 takes family data from the guarantor's patient record through its head of
        ' household, and only rows in force on the setup day (eff_date up to exp_date inclusive).
        ' The "Fam Size", "Fam Yr Inc", "Ref" and "Verify Dt" columns all name this slot.
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".practice_id = pt.practice_id AND " & sTFATemp & ".guar_id = pt.person_id and pt.practice_id = ppfi.practice_id AND pt.head_of_household_id = ppfi.person_id AND (ppfi.eff_date <= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' AND ppfi.exp_date >= '" & gcODBC.DBGetDateTime("YYYYMMDD") & "')"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(34).Sql = sTSQL

        ' Slot 35 likewise has no SQL, so slot 36 keeps its number.
        gacTransTS(35).Sql = Nothing

        'Update the temp table with the calculated self less baddebt columns
        sTSQL = "UPDATE " & sTFATemp & " SET self_less_baddebt_amt = ISNULL(pat_amt,0) - ISNULL(baddebt_amt,0) "
        gacTransTS(36).Sql = sTSQL

        'Update the temp table with the calculated account balance columns
        sTSQL = "UPDATE " & sTFATemp & " SET line_item_bal = ISNULL(cob1_amt,0) + ISNULL(cob2_amt,0) + ISNULL(cob3_amt,0) + ISNULL(pat_amt,0)"
        gacTransTS(37).Sql = sTSQL

        'get decoded uds_homeless_status information
        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_homeless_status_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        ' Slot 38 decodes the person-level homeless status id copied in slot 12 through the
        ' 'uds_homeless_status' list.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(38).Sql = sTSQL


        ' Slots 39 to 48 all follow the same shape: an id copied by slot 12 is decoded by matching
        ' it against mstr_lists under one fixed list type.
        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(39).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_language_barrier_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(40).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' When the WoPrLevel enterprise preference is true, the payer must also be listed for the
        ' current practice under file type 'PY'. Otherwise any payer qualifies. Both branches skip
        ' payers whose delete_ind is 'Y'.
        If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.WoPrLevel, False)) Then
            ' Each single quote in the practice id is doubled before it is placed inside the SQL
            ' literal, so an embedded quote cannot end the string early.
            sTSQL = sTSQL & "FROM payer_mstr pm, practice_mstr_files pmf " & _
                "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sTFATemp & ".uds_primary_med_coverage_id = pm.payer_id "
        Else
            sTSQL = sTSQL & "FROM payer_mstr pm " & _
                "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sTFATemp & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(41).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET race_desc = dbo.fn_get_person_race(" & sTFATemp & ".guar_id)"
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(42).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET ethnicity_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(43).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                 "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & _
                 "FROM mstr_lists ml " & _
                 "WHERE " & sTFATemp & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(44).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(45).Sql = sTSQL

        ' Slot 46 decodes veteran status through code_tables rather than mstr_lists, because slot
        ' 12 copies a one-character code instead of an id.
        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_veteran_status_desc = ct.description " & _
                "FROM code_tables ct " & _
                "WHERE " & sTFATemp & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(46).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(47).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(48).Sql = sTSQL


        'Pull H.O.H. information
        gacTransTS(49).Sql = String.Empty
        sTSQL = "UPDATE " & sTFATemp & " SET hoh_first_name = per.first_name, hoh_middle_name = per.middle_name, hoh_last_name = per.last_name " & _
                "FROM patient pt, person per " & _
                "WHERE " & sTFATemp & ".practice_id = pt.practice_id and " & sTFATemp & ".guar_id = pt.person_id and pt.head_of_household_id = per.person_id "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        ' Slot 50 looks up the head of household named on the guarantor's patient record in the
        ' same practice. The "HOH Name" column points at this slot.
        gacTransTS(50).Sql = sTSQL


        'Create poverty report sql
        sTSQL = BuildPovertyPctSQL(sTFATemp)
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(51).Sql = sTSQL

        'get decoded desendancy information
        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_descendancy_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        ' Slot 52 matches the id copied from per.uds_decendancy_id in slot 12 against list type
        ' 'uds_decendancy'. Both strings are compared literally with the stored values.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(52).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
                " FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(53).Sql = sTSQL

        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
                " FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(54).Sql = sTSQL


        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET community_code_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        ' Slot 55 decodes the community code copied in slot 12. Its report column shows regardless
        ' of the UDS reporting preference.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(55).Sql = sTSQL

        'get decoded homeless status
        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET enc_homeless_status_desc = ml.mstr_list_item_desc " & _
                "FROM mstr_lists ml " & _
                "WHERE " & sTFATemp & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        ' Slot 56 uses the encounter-level homeless id that slot 11 grouped on, with the same list
        ' type as slot 38. Invoice-only rows, whose id is null, get no description.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(56).Sql = sTSQL

        'get primary dental provider name
        sTSQL = "UPDATE " & sTFATemp & " " & _
                "SET primary_dental_prov_name = pm.description " & _
                "FROM provider_mstr pm " & _
                "WHERE " & sTFATemp & ".primary_dental_prov_id = pm.provider_id and " & sTFATemp & ".primary_dental_prov_id is not null "
        ' Slot 57 fills the name only for rows that have a primary dental provider id, using that
        ' provider's description.
        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(57).Sql = sTSQL

        'pull in ud demo 11-14
        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo11 = ml.mstr_list_item_desc "
        ' Slots 58–61 apply the enterprise-scoped pattern of slot 23 to ud_demo11–14. Each result
        ' goes straight into its slot.
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(58).Sql = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")

        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo12 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(59).Sql = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")

        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo13 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(60).Sql = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")

        sTSQL = "UPDATE " & sTFATemp & " SET " & sTFATemp & ".ud_demo14 = ml.mstr_list_item_desc "
        sTSQL = sTSQL & "FROM mstr_lists ml, practice p "
        sTSQL = sTSQL & "WHERE " & sTFATemp & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & sTFATemp & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(61).Sql = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")

        sTSQL = gcODBC.OracleUpdateStatementConversion(sTSQL, "~")
        gacTransTS(62).Sql = sTSQL


        'Filters
        gacFilterFields = Nothing
        ' Seven filter definitions, indexed from 1 like the other arrays.
        ReDim gacFilterFields(7)
        For iCntr = 1 To UBound(gacFilterFields)
            gacFilterFields(iCntr) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next

        'No Self Pmt Since
        With gacFilterFields(1)
            ' SQLInfo opens a parenthesis and SpecialtyString closes it around the value. With the
            ' default value, the result reads "and (<blank test> or last_self_pay_date <=
            ' '<today>')", so accounts with no self-pay date always pass. The filter starts
            ' excluded.
            .SQLInfo = " and (" & gcODBC.GetDBIsBlankOrNull("last_self_pay_date") & " or last_self_pay_date <= "
            .DataType = 9
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sTCurTimeStamp & "'"
            .CaptionInfo = "No Self Pmt Since"
            .SQLStatement = -1
            .DateType = 20
            .IncludeFilter = False
            .SpecialtyString = ")"
        End With

        'Budget Accounts Only
        With gacFilterFields(2)
            ' Filter 2 names slot 11, the grouped insert that reads the detail table, where
            ' budget_enabled_ind is already a column.
            .SQLInfo = " where (budget_enabled_ind"
            .DataType = 12
            .FormatString = Nothing
            .DefaultData = Nothing
            .CaptionInfo = "Budget Accts"
            .SQLStatement = 11
        End With

        'tempTable
        With gacFilterFields(3)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 2
            ' Filters 3–7 each name one load statement and supply join text against the PR table
            ' that uses exactly that statement's aliases. Filters 3 and 4 use ac, pe and ch for
            ' slots 2 and 3. Filters 5 and 6 use ac, ch and i for slots 4 and 5. Filter 7 uses tr
            ' for slot 6. Renaming an alias in a load statement means editing the matching text
            ' here.
            .TempTableSQL = "AND ac.practice_id = " & sTPRTemp & _
                ".practice_id AND pe.practice_id = " & sTPRTemp & _
                ".practice_id AND ch.practice_id = " & sTPRTemp & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(4)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 3
            .TempTableSQL = "AND ac.practice_id = " & sTPRTemp & _
                ".practice_id AND pe.practice_id = " & sTPRTemp & _
                ".practice_id AND ch.practice_id = " & sTPRTemp & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(5)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 4
            .TempTableSQL = "AND ac.practice_id = " & sTPRTemp & _
                ".practice_id AND ch.practice_id = " & sTPRTemp & _
                ".practice_id AND i.practice_id = " & sTPRTemp & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(6)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 5
            .TempTableSQL = "AND ac.practice_id = " & sTPRTemp & _
                ".practice_id AND ch.practice_id = " & sTPRTemp & _
                ".practice_id AND i.practice_id = " & sTPRTemp & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(7)
            .DataType = 21
            .TabType = 6
            .SQLStatement = 6
            .TempTableSQL = "AND tr.practice_id = " & sTPRTemp & ".practice_id "
            .IncludeFilter = True
        End With

        ' Init resets the transaction before the select is described. The inner join to practice
        ' drops any summary row whose practice_id has no practice record. The ordering by practice
        ' name then guarantor name matches the SortOrder 1 and 2 given to the first and third
        ' columns.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()  'initialize to defaults
            .Trans = "select"
            .Table = sTFATemp & " tmp, practice pm"
            .Columns = "pm.practice_name, site_id, name, guar_type, person_nbr, acct_nbr, ssn, date_of_birth, age, patient_age_unformatted, sex, sex_desc, tmp.address_line_1, tmp.address_line_2, tmp.city, tmp.state, tmp.zip, tmp.country_id, tmp.phone, day_phone, day_phone_ext, email_address, county_desc, country_desc, contact, contact_phone, contact_phone_ext, cob1_amt, cob2_amt, cob3_amt, pat_amt, line_item_bal, baddebt_amt, self_less_baddebt_amt, unapplied_amt, print_stmt_ind, print_invoice_ind, next_stmt_date, last_stmt_date, last_print_stmt_date, last_self_pay_date, last_letter_date, next_invoice_date, last_invoice_date, budget_enabled_ind, budget_date, budget_due_date, last_budget_letter_date, budget_delinquent_date, budget_termination_date, budget_num_payments, budget_payment_amt, budget_total, credit_desc, task_count, hoh_first_name, hoh,middle_name, hoh_last_name, family_size_nbr, family_annual_income, verify_date, suppress_dunning_msg_ind, ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, uds_homeless_status_desc,uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, statement_counter, tmp.create_timestamp, creator_name, tmp.modify_timestamp, sig_name, tmp.practice_id, source_type, guar_id, acct_id, race_desc, ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, uds_pub_hsng_pri_care_desc, uds_school_hlth_ctr_desc, poverty_pct, poverty_cat, uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc,patient_age_in_months "
            .Where = "Where tmp.practice_id = pm.practice_id"
            .OrderBy = "Order by pm.practice_name, name "
        End With

        'Setup Column Headers
        NGSetupAccountSummaryCols()

    End Sub

    ''' <summary>
    ''' Builds exactly 102 column definitions, one per With block, and their order is the column
    ''' order. Adding a column means raising the ReDim bound as well. Most columns that show a value
    ''' filled by UPDATE carry an SQLStatement naming that slot, while values copied directly, such
    ''' as site or account number, carry none.
    ''' </summary>
    Private Sub NGSetupAccountSummaryCols()

        Dim iCntr As Short
        Dim iCurCol As Short
        Dim vTempVar As Object

        'Column header information
        gacColumns = Nothing
        ReDim gacColumns(102)
        For iCntr = 1 To UBound(gacColumns)
            gacColumns(iCntr) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts with FilterType 6, and only the blocks that set FilterType
            ' override it.
            gacColumns(iCntr).FilterType = 6
        Next

        iCurCol = 1
        ' The first column groups by practice name, breaks pages on it and sorts first, matching
        ' the gcTrans ordering.
        With gacColumns(iCurCol)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .ColumnGroupBy = True
            .FilterColumn = "pm.practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = 1
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Site"
            .ColumnWidth = 0
            .FilterColumn = "site_id"
            .ColumnAlias = 2
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Guar Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            .SortOrder = 2
            .ColumnAlias = 3
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Guar Type"
            .ColumnWidth = 0
            .FilterColumn = "guar_type"
            .ColumnAlias = 70
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            ' A second column over guar_type, with width -1, ColumnType 8 and its own alias, sits
            ' beside the visible "Guar Type" column.
            .ColumnName = "Hid"
            .ColumnWidth = -1
            .ColumnType = 8
            .FilterColumn = "guar_type"
            .ColumnAlias = 2791
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Acct ID"
            .ColumnWidth = 0
            .FilterColumn = "acct_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 4
            .FilterType = 3
            ' Twelve digit placeholders show the account number as plain digits without grouping
            ' separators.
            .ColumnFormat = "############"
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Age"
            .ColumnWidth = 0
            ' This column filters on the age field, which holds the raw birth date string. The
            ' numeric ages are in the next two columns.
            .FilterColumn = "age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Gen"
            .ColumnWidth = 0
            .FilterColumn = "sex"
            .ColumnAlias = 7
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .SQLStatement = "14"
            .ColumnAlias = 8
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_1"
            .ColumnAlias = 9
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_2"
            .ColumnAlias = 10
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' One report column spans four table fields, and FormatCol 21 is applied to all of
            ' them together.
            .FilterColumn = "tmp.city, tmp.state, tmp.zip, tmp.country_id"
            .FormatCol = 21
            .ColumnAlias = 11
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "tmp.phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            .FilterColumn = "tmp.day_phone, tmp.day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "tmp.email_address"
            .ColumnAlias = 14
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .SQLStatement = "15"
            .ColumnAlias = 15
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            .SQLStatement = "16"
            .ColumnAlias = 16
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Emp Cont"
            .ColumnWidth = 0
            .FilterColumn = "contact"
            .ColumnAlias = 722
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Emp Ext"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 17
        End With

        'Monetary Fields
        iCurCol = iCurCol + 1
        ' The money columns all subtotal and report-total with type 1. Only the first five of them
        ' (the three coverage amounts, patient amount and account balance) also set CalcColumn.
        With gacColumns(iCurCol)
            .ColumnName = "Ins1 Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "cob1_amt"
            .CalcColumn = True
            .FormatCol = 67
            .ColumnAlias = 18
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Ins2 Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "cob2_amt"
            .CalcColumn = True
            .FormatCol = 67
            .ColumnAlias = 19
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Ins3 Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "cob3_amt"
            .CalcColumn = True
            .FormatCol = 67
            .ColumnAlias = 20
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "pat_amt"
            .CalcColumn = True
            .FormatCol = 67
            .ColumnAlias = 21
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Acct Bal"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "line_item_bal"
            .CalcColumn = True
            .FormatCol = 67
            ' "Acct Bal" names slot 37 and "Self Less Bad Debt" below names slot 36, the two
            ' statements that compute these values from the summed amounts.
            .SQLStatement = "37"
            .ColumnAlias = 22
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Bad Debt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "baddebt_amt"
            .FormatCol = 67
            .ColumnAlias = 23
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Self Less Bad Debt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "self_less_baddebt_amt"
            .FormatCol = 67
            .SQLStatement = "36"
            .ColumnAlias = 24
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Unappld Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FilterColumn = "unapplied_amt"
            .FormatCol = 67
            .ColumnAlias = 25
        End With
        'Misc Fields
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Stmt"
            .ColumnWidth = 0
            .FilterColumn = "print_stmt_ind"
            .FormatCol = 45
            .ColumnAlias = 26
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Inv"
            .ColumnWidth = 0
            .FilterColumn = "print_invoice_ind"
            .FormatCol = 45
            .ColumnAlias = 27
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Nxt Stmt Dt"
            .ColumnWidth = 0
            .FilterColumn = "next_stmt_date"
            .FormatCol = 13
            .ColumnAlias = 28
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Lst Stmt Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_stmt_date"
            .FormatCol = 13
            .ColumnAlias = 29
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Lst Stmt Prt Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_print_stmt_date"
            .FormatCol = 13
            .ColumnAlias = 30
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Lst Self Pay Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_self_pay_date"
            .FormatCol = 13
            .ColumnAlias = 31
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Lst Let Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_letter_date"
            .FormatCol = 13
            .ColumnAlias = 32
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Nxt Inv Dt"
            .ColumnWidth = 0
            .FilterColumn = "next_invoice_date"
            .FormatCol = 13
            .ColumnAlias = 33
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Lst Inv Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_invoice_date"
            .FormatCol = 13
            .ColumnAlias = 34
            .FilterType = 2
        End With

        'Budget Information
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Bdg"
            .ColumnWidth = 0
            .FilterColumn = "budget_enabled_ind"
            .FormatCol = 45
            .ColumnAlias = 35
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Bdg St Dt"
            .ColumnWidth = 0
            .FilterColumn = "budget_date"
            .FormatCol = 13
            .ColumnAlias = 36
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Bdg Nxt Let"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_due_date"
            .FormatCol = 13
            .ColumnAlias = 37
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Lst Bdg Let"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "last_budget_letter_date"
            .FormatCol = 13
            .ColumnAlias = 38
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Delinq Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_delinquent_date"
            .FormatCol = 13
            .ColumnAlias = 39
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Term Dt"
            .ColumnWidth = 0
            .ColumnType = 2
            .FilterColumn = "budget_termination_date"
            .FormatCol = 13
            .ColumnAlias = 40
            .FilterType = 2
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "# Pmt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "budget_num_payments"
            .ColumnAlias = 41
            .FilterType = 3
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Bdg Pmt Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            ' A two-section format string, where the second section handles negative values. So
            ' 1234.5 shows as "$1,234.50" and -12.5 as "-$12.50".
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_payment_amt"
            .ColumnAlias = 42
            .FilterType = 5
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Beg Bdg Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_total"
            .ColumnAlias = 43
            .FilterType = 5
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Cr Rating"
            .ColumnWidth = 0
            .FilterColumn = "credit_desc"
            .SQLStatement = "20"
            .ColumnAlias = 44
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Task Cnt"
            .ColumnWidth = 0
            .FilterColumn = "task_count"
            .FilterType = 3
            .SQLStatement = "21"
            .ColumnAlias = 45
        End With

        'Family Information
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "HOH Name"
            .ColumnWidth = 0
            .FilterColumn = "hoh_last_name, hoh_first_name, hoh_middle_name"
            ' FilterColumn lists the names last, first, middle, while SQLColumn lists them first,
            ' middle, last. Both use the columns filled by slot 50.
            .SQLColumn = "hoh_first_name, hoh_middle_name, hoh_last_name"
            .FormatCol = 16
            .SQLStatement = "50"
            .ColumnAlias = 2339
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Fam Size"
            .ColumnWidth = 0
            .FilterColumn = "family_size_nbr"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 47
            .SQLStatement = "34"
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Fam Yr Inc"
            .ColumnWidth = 0
            .FilterColumn = "family_annual_income"
            .FilterType = 5
            .ColumnAlias = 48
            .ColumnAlign = 2
            .SQLStatement = "34"
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Ref"
            .ColumnWidth = 0
            .FilterColumn = "refused_to_report_ind"
            .FilterType = 6
            .ColumnAlias = 2600
            .ColumnAlign = 1
            .SQLStatement = "34"
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Verify Dt"
            .ColumnWidth = 0
            .FilterColumn = "verify_date"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 49
            .SQLStatement = "34"
        End With

        'Poverty Percent
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Pct Poverty"
            .ColumnWidth = 0
            .FilterColumn = "poverty_pct"
            .FilterType = 3
            .ColumnAlias = 2436
            .ColumnAlign = 2
            .SQLStatement = "51"
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Poverty Cat"
            .ColumnWidth = 0
            .FilterColumn = "poverty_cat"
            .FilterType = 6
            .ColumnAlias = 2437
            .SQLStatement = "51"
        End With

        'Misc Fields
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Sup Dng"
            .ColumnWidth = 0
            .FilterColumn = "suppress_dunning_msg_ind"
            .FormatCol = 45
            .ColumnAlias = 52
        End With

        'User Defined Fields
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            ' The header comes from the enterprise preference label when one is set, with width 0.
            ' Otherwise the raw field name is used with width -1. ud_demo1 to ud_demo10 compare
            ' the untrimmed value.
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo1, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo1", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "23"
            .ColumnAlias = 54
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo2, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo2", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "24"
            .ColumnAlias = 55
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo3, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo3", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "25"
            .ColumnAlias = 56
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo4, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo4", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "26"
            .ColumnAlias = 57
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo5, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo5", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "27"
            .ColumnAlias = 58
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo6, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo6", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "28"
            .ColumnAlias = 59
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo7, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo7", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "29"
            .ColumnAlias = 60
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo8, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo8", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "30"
            .ColumnAlias = 61
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo9, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo9", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "31"
            .ColumnAlias = 62
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo10, False)
            .ColumnName = IIf(vTempVar = Nothing, "ud_demo10", vTempVar)
            .ColumnWidth = IIf(vTempVar <> Nothing, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "32"
            .ColumnAlias = 63
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo11, False)
            ' ud_demo11 to ud_demo14 trim the label first, so a label made only of spaces falls
            ' back to the raw field name and width -1.
            .ColumnName = IIf(Trim(vTempVar) <> Nothing, vTempVar, "ud_demo11")
            .ColumnWidth = IIf(Trim(vTempVar) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "58"
            .ColumnAlias = 2570
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo12, False)
            .ColumnName = IIf(Trim(vTempVar) <> Nothing, vTempVar, "ud_demo12")
            .ColumnWidth = IIf(Trim(vTempVar) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "59"
            .ColumnAlias = 2571
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo13, False)
            .ColumnName = IIf(Trim(vTempVar) <> Nothing, vTempVar, "ud_demo13")
            .ColumnWidth = IIf(Trim(vTempVar) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "60"
            .ColumnAlias = 2572
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            vTempVar = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDDemo14, False)
            .ColumnName = IIf(Trim(vTempVar) <> Nothing, vTempVar, "ud_demo14")
            .ColumnWidth = IIf(Trim(vTempVar) <> Nothing, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "61"
            .ColumnAlias = 2573
        End With
        'Misc Fields 
        iCurCol = iCurCol + 1
        'Insert UDS government Reporting fields
        With gacColumns(iCurCol)
            ' The UDSReporting preference decides both the header and the width. When true, the
            ' column gets a readable header and width 0. When false, it gets the raw field name
            ' and width -1. The preference is read again for each property.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "38"
            .ColumnAlias = 404
        End With
        'Insert UDS government Reporting fields
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Migrant Worker Status", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "39"
            .ColumnAlias = 405
        End With
        'Insert UDS government Reporting fields
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "40"
            .ColumnAlias = 406
        End With
        'Insert UDS government Reporting fields
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Primary Med Cov", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "41"
            .ColumnAlias = 407
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Stmt Counter"
            .ColumnWidth = 66
            .FilterColumn = "statement_counter"
            .FilterType = 3
            .ColumnAlias = 1824
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            .SQLStatement = "18"
            .ColumnAlias = 65
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 66
            .FilterType = 9
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "sig_name"
            .SQLStatement = "19"
            .ColumnAlias = 67
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            ' The trailing columns for practice id, source type, guarantor id and account id all
            ' use width -1 and each has its own ColumnType. Only the account id column is marked
            ' as the drill column.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "tmp.practice_id"
            .ColumnAlias = 68
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .ColumnType = 2
            .FilterColumn = "source_type"
            .ColumnAlias = 69
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Guar ID"
            .ColumnWidth = -1
            .FilterColumn = "guar_id"
            .ColumnType = 7
            .ColumnAlias = 71
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Acct ID - Hidden"
            .ColumnWidth = -1
            .FilterColumn = "acct_id"
            .DrillColumn = True
            .ColumnType = 6
            .ColumnAlias = 72
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = 0
            .SQLStatement = "42"
            .ColumnAlias = 2283
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "43"
            .ColumnAlias = 2284
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "44"
            .ColumnAlias = 2285
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "45"
            .ColumnAlias = 2286
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "46"
            .ColumnAlias = 2287
        End With
        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "47"
            .ColumnAlias = 2202
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "48"
            .ColumnAlias = 2203
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = 0
            ' This SQLStatement is given as an integer while earlier columns use strings, but both
            ' forms name the slot that fills the value, here 52.
            .SQLStatement = 52
            .ColumnAlias = 2464
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = 0
            .SQLStatement = 53
            .ColumnAlias = 2462
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = 0
            .SQLStatement = 54
            .ColumnAlias = 2463
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = 55
            .ColumnAlias = 2289
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            ' The consent indicator is copied directly by slot 12 and needs no decode, so this
            ' column names no SQLStatement.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With

        'Misc Fields
        iCurCol = iCurCol + 1
        'Insert UDS government Reporting fields
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = 56
            .ColumnAlias = 2503
        End With

        iCurCol = iCurCol + 1
        With gacColumns(iCurCol)
            ' The dental provider name is filled by slot 57, and like the other UDS columns it
            ' shows under the reporting preference.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.UDSReporting, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = 0
            .SQLStatement = 57
            .ColumnAlias = 2504
        End With

    End Sub

End Module
