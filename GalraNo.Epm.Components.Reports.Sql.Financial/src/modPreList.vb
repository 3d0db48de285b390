' Composes, without running anything, the SQL script and column layout for a report of encounters
' with pre_list_ind 'Y', billed status 'B' and an effective date on or before sEffDate, limited to
' encounters that carry a patient amount and no coordination-of-benefits amounts. Its results go
' into shared globals: two temp table descriptors, a 1-based array of SQL statements, one final
' SELECT definition, and the report column definitions. The statements first build a per-charge
' staging table, then collapse it into a per-encounter table, then run a chain of UPDATEs that
' copy encounter, patient, guarantor, payer and employer fields and turn ids into descriptions.
' Many later UPDATEs read ids written by earlier ones, so they must run in index order. Columns
' name the statements that fill them through SQLStatement, so renumbering a statement needs the
' matching column edit.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' The routine returns nothing; all of its output goes into globals declared outside this module.
''' Each call sets every array to Nothing and re-dimensions it, so a second call replaces all
''' earlier definitions rather than adding to them.
''' </summary>
Module modPreList

    '-------------------------------------------------------------------------------
    ' Function:     NGSetupPreList
    ' Parameters:   sEffDate    - report as of date
    ' Description:  setup the report into sql statements
    '-------------------------------------------------------------------------------
    Public Sub NGSetupPreList(ByRef sEffDate As String, ByRef sAgency As String)
        ' sTempTbl ends up as the per-encounter table that the final SELECT reads, and sTempTbl01
        ' as the per-charge staging table that feeds it. sEffDate is escaped before it goes into
        ' SQL, while sAgency is inserted as given.
        Dim sTempTbl As String
        Dim sTempTbl01 As String
        Dim sATrans As String
        ' i is only a loop counter for filling arrays. j is the running position in gacColumns, so
        ' the order of the With blocks further down is the order of the report columns.
        Dim i As Short
        Dim j As Short
        ' Reused for each of the fourteen ud_demo preference lookups. It is declared Object
        ' because it is passed through CStr and IIf before it becomes a column name.
        Dim vDemoDesc As Object

        'define the tables used
        gacTempTbls = Nothing
        ' Gives indexes 0 to 2; the loop starts at 1, and the code below only addresses slots 1
        ' and 2.
        ReDim gacTempTbls(2)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next

        'temp table for first select statement - lvl 1
        sTempTbl = gcReportMisc.GetRptTempTableName("FI")
        sTempTbl01 = gcReportMisc.GetRptTempTableName("FA")

        ' Slot 1 describes the staging table and slot 2 the final table; both use type 1 with
        ' TempTblAll set.
        With gacTempTbls(1)
            .TempTblName = sTempTbl01
            .TempTblType = 1
            .TempTblAll = True
        End With

        'temp table for 2nd select statement
        With gacTempTbls(2)
            .TempTblName = sTempTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        'define the types of sql statements
        gacTransTS = Nothing
        ' gacTransTS and gayFilterSQLType are parallel arrays indexed together by the loop below,
        ' so they must keep the same upper bound. Statements 1 to 54 receive SQL text further
        ' down.
        ReDim gacTransTS(56)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(56)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            ' Every statement gets filter type 1; no entry is set to any other value here.
            gayFilterSQLType(i) = 1
        Next i

        '1st select statement
        sATrans = gcODBC.CreateTempTableConversion(sTempTbl01, vbNullString) & "("

        ' Staging schema holds one row per charge. amt_due and amt_unpost are numeric(19,2), and
        ' begin_date_of_service is char(8) so that it can be sorted as text in statement 7.
        sATrans += "practice_id char(4) NOT NULL, enc_id uniqueidentifier NOT NULL, enc_nbr numeric null, guar_id uniqueidentifier NOT NULL, guar_type CHAR(1) NOT NULL, "
        sATrans += "charge_id uniqueidentifier NOT NULL, amt_due numeric(19,2) NULL, amt_unpost numeric(19,2) NULL, patient_person_id uniqueidentifier NULL, "
        sATrans += "acct_nbr numeric NULL, begin_date_of_service char(8) NULL, enc_homeless_status_id uniqueidentifier null) "

        ' Appends gcODBC's clause for keeping temp table rows after a commit, after the closing
        ' parenthesis of the column list.
        sATrans += gcODBC.CreateTempTableOnCommitPreserveRows

        ' Statement 1 creates the staging table and must run before the INSERT in statement 2.
        gacTransTS(1).Sql = sATrans

        ' The INSERT is positional, so this column list and the SELECT list on the next line must
        ' stay in the same order and have the same count.
        sATrans = "INSERT INTO " & sTempTbl01 & " (practice_id, enc_id, enc_nbr, guar_id, guar_type, charge_id, amt_due, amt_unpost, patient_person_id, acct_nbr, begin_date_of_service, enc_homeless_status_id) "

        ' amt_due is the charge amount plus the summed posted paid_amt and adj_amt. For example,
        ' amt 100 with posted rows summing paid_amt -30 and adj_amt -10 gives 60. amt_unpost is
        ' seeded with c.amt only to have a value; statement 3 recomputes it for every row.
        sATrans += "SELECT pe.practice_id, pe.enc_id, pe.enc_nbr, pe.guar_id, pe.guar_type, c.charge_id, ISNULL(c.amt,0) + SUM(isnull(td.paid_amt,0)) + SUM(isnull(td.adj_amt,0)), c.amt , pe.person_id, a.acct_nbr, c.begin_date_of_service, pe.uds_homeless_status_id "
        ' Only charges with source_type 'V' whose source_id is the encounter id are joined, so an
        ' encounter without such charges produces no rows at all.
        sATrans += "FROM patient_encounter pe INNER JOIN charges c ON pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V' "
        ' Only posted ('Y') detail rows join. A charge with none still yields one row with NULL
        ' detail columns, and the isnull-wrapped SUMs turn those into 0, so a 100 charge with no
        ' posted activity shows amt_due 100.
        sATrans += " LEFT OUTER JOIN trans_detail td ON c.practice_id = td.practice_id AND c.source_id = td.source_id AND c.charge_id = td.charge_id AND td.source_type = 'V' AND td.post_ind = 'Y' "
        ' Outer join on the guarantor's type, id and practice, so acct_nbr is NULL when no account
        ' matches rather than the charge being dropped.
        sATrans += " LEFT OUTER JOIN accounts a ON  pe.guar_type = a.guar_type and pe.guar_id = a.guar_id and pe.practice_id = a.practice_id "
        ' Practice id and sEffDate have single quotes doubled before being embedded.
        ' pre_list_eff_date is compared as text, so sEffDate must use the same fixed-width form as
        ' the stored value for <= to follow date order.
        sATrans += "WHERE pe.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' AND pe.pre_list_ind = 'Y' AND pe.enc_status = 'B' AND pe.pre_list_eff_date <= '" & Replace(sEffDate, "'", "''") & "' AND "
        ' Keeps only encounters whose summed pat_amt across their 'V' charges is above zero and
        ' whose summed cob1_amt, cob2_amt and cob3_amt is exactly zero. For example, charges with
        ' pat_amt 40 and 0 and no cob amounts qualify; if either charge had cob1_amt 25 the
        ' encounter would be excluded.
        sATrans += "pe.enc_id IN " & _
                "(SELECT pe.enc_id FROM patient_encounter pe, charges c WHERE pe.pre_list_ind = 'Y' AND pe.pre_list_eff_date <= '" & Replace(sEffDate, "'", "''") & "'" & _
                " AND pe.practice_id = c.practice_id AND pe.enc_id = c.source_id AND c.source_type = 'V'" & _
                " GROUP BY pe.practice_id, pe.enc_id HAVING SUM(pat_amt) > 0 AND (SUM(isnull(cob1_amt,0)) + SUM(isnull(cob2_amt,0)) + SUM(isnull(cob3_amt,0)) = 0)) "

        ' A Nothing or empty sAgency compares equal to vbNullString, so the agency filter is
        ' skipped. Any other value is spliced verbatim inside IN ( ), so it must already be a
        ' valid SQL list of literals, such as quoted ids separated by commas.
        If sAgency > vbNullString Then
            sATrans += " AND pe.agency_id IN (" & sAgency & ") "
        End If

        ' Every non-aggregated SELECT column must appear here. Because charge_id is included, the
        ' result is one row per charge, or more if several accounts match the guarantor.
        sATrans += " GROUP BY pe.practice_id, pe.enc_id, pe.enc_nbr, pe.guar_id, pe.guar_type, c.charge_id, c.amt, pe.person_id, a.acct_nbr, c.begin_date_of_service, pe.uds_homeless_status_id "

        gacTransTS(2).Sql = sATrans

        ' Statement 3 has no WHERE clause, so every staging row's amt_unpost is replaced by the
        ' correlated subquery. A charge whose unposted rows sum paid_amt 15 and adj_amt 5 gets 20;
        ' a charge with no unposted rows gets NULL because the subquery returns no row.
        sATrans = "UPDATE " & sTempTbl01 & " SET amt_unpost = ("
        sATrans += "SELECT SUM(isnull(td.paid_amt,0)) + SUM(isnull(td.adj_amt,0)) "
        sATrans += "FROM trans_detail td "
        ' The subquery matches on practice and charge only, and the GROUP BY on the already fixed
        ' charge_id keeps it to at most one row, as a scalar subquery in SET requires.
        sATrans += "WHERE " & sTempTbl01 & ".practice_id = td.practice_id AND " & sTempTbl01 & ".charge_id = td.charge_id AND td.post_ind = 'N' GROUP BY td.charge_id) "

        ' Must run after statement 2 has filled the table.
        gacTransTS(3).Sql = sATrans

        '2nd select statement - this is a group by to get everything into 1 record
        sATrans = gcODBC.CreateTempTableConversion(sTempTbl, vbNullString) & "("
        ' Final per-encounter schema. Only practice_id, enc_id, guar_id and guar_type are NOT
        ' NULL, and statement 5 supplies all of them; every other column starts NULL and stays
        ' NULL wherever no later UPDATE finds a match.
        sATrans += "practice_id char(4) NOT NULL, enc_id uniqueidentifier NOT NULL, enc_nbr numeric null, "
        sATrans += "guar_id uniqueidentifier NOT NULL, guar_type CHAR(1) NOT NULL, "
        sATrans += "amt_due numeric(19,2) NULL, amt_unpost numeric(19,2) NULL, begin_date_of_service char(8) null, bad_debt_status_id uniqueidentifier null, "
        sATrans += "patient_person_id uniqueidentifier NULL, patient_name char(150) null, patient_dob char(8) null, patient_ssn char(9) null, "
        sATrans += "patient_home_phone char(10) null, patient_day_phone char(10) null, patient_day_phone_ext varchar(10) null, "
        sATrans += "patient_email_address char(80) null, patient_address1 varchar(55) null, patient_address2 varchar(55) null, "
        sATrans += "patient_city varchar(35), patient_state char(3) null, patient_zip char(9) null, patient_county_id uniqueidentifier null, patient_county_desc varchar(100) null, "
        ' patient_age is char(8) because statement 8 stores the raw date of birth in it. The
        ' *_unformatted columns are integers computed from the date of birth.
        sATrans += "patient_country_id uniqueidentifier null, patient_country_desc varchar(100) null, patient_sex char(1) null, patient_age char(8) null, patient_age_unformatted integer null, patient_age_dos_unformatted integer null, "
        sATrans += "guar_name varchar(150) null, guar_ssn char(9) null, guar_dob char(8) null, guar_age char(8) null, "
        sATrans += "guar_home_phone char(10) null, guar_day_phone char(10) null, guar_day_phone_ext varchar(10) null, "
        sATrans += "guar_email_address char(80) null, guar_address1 varchar(55) null, guar_address2 varchar(55) null, "
        sATrans += "guar_city varchar(35), guar_state char(3) null, guar_zip char(9) null, "
        sATrans += "guar_county_id uniqueidentifier null, guar_county_desc varchar(100) null, guar_country_id uniqueidentifier null, guar_country_desc varchar(100) null, "
        ' billable_timestamp is the only datetime here; the other date-like columns are char(8)
        ' copies of the source values.
        sATrans += "agency_id uniqueidentifier null, agency_name varchar(40) null, billable_timestamp datetime null, pat_resp_date char(8) null, pre_list_eff_date char(8) null, "
        sATrans += "ins1_name varchar(40) null, ins1_address1 varchar(55) null, ins1_address2 varchar(55) null, ins1_city varchar(35) null, ins1_state char(3) null, ins1_zip char(9) null, "
        sATrans += "ins1_contact varchar(80) null, ins1_contact_phone char(10) null, ins1_contact_ext char(5) null, ins1_contact_fax char(10) null, "
        sATrans += "ins2_name varchar(40) null, ins2_address1 varchar(55) null, ins2_address2 varchar(55) null, ins2_city varchar(35) null, ins2_state char(3) null, ins2_zip char(9) null, "
        sATrans += "ins2_contact varchar(80) null, ins2_contact_phone char(10) null, ins2_contact_ext char(5) null, ins2_contact_fax char(10) null, "
        sATrans += "ins3_name varchar(40) null, ins3_address1 varchar(55) null, ins3_address2 varchar(55) null, ins3_city varchar(35) null, ins3_state char(3) null, ins3_zip char(9) null, "
        sATrans += "ins3_contact varchar(80) null, ins3_contact_phone char(10) null, ins3_contact_ext char(5) null, ins3_contact_fax char(10) null, "
        sATrans += "emp_name varchar(40) null, emp_address1 varchar(55) null, emp_address2 varchar(55) null, emp_city varchar(35) null, emp_state char(3) null, emp_zip char(9) null, "
        sATrans += "emp_phone char(10) null, emp_fax char(10) null, emp_contact varchar(80) null, emp_contact_phone varchar(10) null, emp_contact_ext char(5) null, "
        sATrans += "patient_sex_desc varchar(100) null, bad_debt_status_desc varchar(100) null, rendering_provider_id uniqueidentifier NULL, provider_name char(75), "
        ' Fourteen id and description pairs: statement 23 fills the ids and statements 24 to 33
        ' and 51 to 54 fill the descriptions.
        sATrans += "ud_demo1_id uniqueidentifier null, ud_demo1 char(100) null, ud_demo2_id uniqueidentifier null, ud_demo2 char(100) null, "
        sATrans += "ud_demo3_id uniqueidentifier null, ud_demo3 char(100) null, ud_demo4_id uniqueidentifier null, ud_demo4 char(100) null, "
        sATrans += "ud_demo5_id uniqueidentifier null, ud_demo5 char(100) null, ud_demo6_id uniqueidentifier null, ud_demo6 char(100) null, "
        sATrans += "ud_demo7_id uniqueidentifier null, ud_demo7 char(100) null, ud_demo8_id uniqueidentifier null, ud_demo8 char(100) null, "
        sATrans += "ud_demo9_id uniqueidentifier null, ud_demo9 char(100) null, ud_demo10_id uniqueidentifier null, ud_demo10 char(100) null, "
        sATrans += "ud_demo11_id uniqueidentifier null, ud_demo11 char(100) null, ud_demo12_id uniqueidentifier null, ud_demo12 char(100) null, "
        sATrans += "ud_demo13_id uniqueidentifier null, ud_demo13 char(100) null, ud_demo14_id uniqueidentifier null, ud_demo14 char(100) null, "
        sATrans += "acct_nbr numeric null, "
        ' Each uds id column has a matching _desc column that a later statement fills from
        ' mstr_lists, code_tables or payer_mstr.
        sATrans += "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, uds_migrant_worker_status_id uniqueidentifier null, "
        sATrans += "uds_migrant_worker_status_desc varchar(100) null, uds_language_barrier_id uniqueidentifier null, uds_language_barrier_desc varchar(100) null, "
        sATrans += "uds_primary_med_coverage_id uniqueidentifier null, uds_primary_med_coverage_desc varchar(100) null, race_desc varchar(255), "
        sATrans += "ethnicity_id uniqueidentifier null, ethnicity_desc varchar(100) null, uds_tribal_affiliation_id uniqueidentifier null, "
        sATrans += "uds_tribal_affiliation_desc varchar(100) null, uds_blood_quantum_id uniqueidentifier null, uds_blood_quantum_desc varchar(100) null, "
        sATrans += "uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100), uds_pub_hsng_pri_care_id uniqueidentifier null, "
        sATrans += "uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100) null, "
        sATrans += "uds_consent_to_treat_ind char(1) null, "
        sATrans += "uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, "
        sATrans += "uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, uds_consent_to_treat_date char(8) null, "
        sATrans += "community_code_id uniqueidentifier null, community_code_desc varchar(100), enc_homeless_status_id uniqueidentifier, enc_homeless_status_desc varchar(100) null, "
        ' The final parenthesis closes the column list that was opened at the end of the
        ' CreateTempTableConversion prefix.
        sATrans += "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null,patient_age_in_months integer null,patient_age_in_months_on_dos integer null  )"

        sATrans += gcODBC.CreateTempTableOnCommitPreserveRows
        ' Statement 4 creates the final table and must run before the INSERT in statement 5.
        gacTransTS(4).Sql = sATrans

        ' Statement 5 collapses the per-charge rows into one row per encounter by summing. For
        ' example, charge rows with amt_due 60 and 40 become 100. SUM skips the NULL amt_unpost
        ' values left by statement 3, and gives NULL if all of them are NULL.
        ' begin_date_of_service is not copied here; statement 7 sets it.
        sATrans = "INSERT INTO " & sTempTbl & " (practice_id, enc_id, enc_nbr, guar_id, guar_type, amt_due, amt_unpost, patient_person_id, acct_nbr, enc_homeless_status_id) "
        sATrans += "SELECT practice_id, enc_id, enc_nbr, guar_id, guar_type, SUM(amt_due), SUM(amt_unpost), patient_person_id, acct_nbr, enc_homeless_status_id "
        sATrans += "FROM " & sTempTbl01
        ' acct_nbr and enc_homeless_status_id are grouping keys, so if an encounter's staging rows
        ' differ in acct_nbr it stays as separate rows.
        sATrans += " GROUP BY practice_id, enc_id, enc_nbr, guar_id, guar_type, patient_person_id, acct_nbr, enc_homeless_status_id "
        gacTransTS(5).Sql = sATrans

        'update all the encounter fields
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 6 copies encounter-level values by enc_id. Later statements depend on them: 11
        ' reads agency_id, 21 reads bad_debt_status_id and 22 reads rendering_provider_id. The SET
        ' assignments are separated by '~' instead of commas.
        sATrans += "SET " & sTempTbl & ".agency_id = pe.agency_id~ " & _
            sTempTbl & ".billable_timestamp = pe.billable_timestamp~ " & _
            sTempTbl & ".pat_resp_date = pe.pat_resp_date~ " & _
            sTempTbl & ".pre_list_eff_date = pe.pre_list_eff_date~ " & _
            sTempTbl & ".bad_debt_status_id = pe.bad_debt_status_id~ " & _
            sTempTbl & ".rendering_provider_id = pe.rendering_provider_id "
        sATrans += "FROM patient_encounter pe "
        sATrans += "WHERE " & sTempTbl & ".enc_id = pe.enc_id "
        ' The separator character used in the SET list is passed to
        ' OracleUpdateStatementConversion, and the statement is replaced with that call's result.
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(6).Sql = sATrans

        'Fix the min begin_date_of_service is there is more than 1
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 7 sets the earliest begin date among the encounter's charges. The values are
        ' yyyymmdd text, as the to_date masks in statement 8 imply, so text order is date order:
        ' '20230115' sorts before '20230302'. On SQL Server, NULLs sort first in ascending order,
        ' so a charge with no date would supply NULL.
        sATrans += "SET begin_date_of_service = "
        sATrans += "(SELECT TOP 1 " & sTempTbl01 & ".begin_date_of_service "
        sATrans += " FROM " & sTempTbl01
        sATrans += " WHERE " & sTempTbl & ".enc_id = " & sTempTbl01 & ".enc_id "
        ' ORDER BY 1 sorts on the first (and only) select column. TOP 1 is SQL Server syntax, so
        ' this statement relies on the conversion call for other databases.
        sATrans += " ORDER BY 1)"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(7).Sql = sATrans

        'update all the patient fields
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 8 fills the patient columns from person. The name is built as last, ", ",
        ' first, " ", middle, with each part wrapped in isnull; last 'A', first 'B' and no middle
        ' name gives 'A, B '. GetDBConcat supplies the concatenation operator. Each age expression
        ' is chosen by gcODBC.DBMS = 1, which selects the Oracle functions MONTHS_BETWEEN, SYSDATE
        ' and TO_CHAR.
        sATrans += "SET patient_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,'')~ " & _
         "patient_dob = per.date_of_birth~ " & _
         "patient_address1 = per.address_line_1~ patient_address2 = per.address_line_2~ " & _
         "patient_city = per.city~ patient_state = per.state~ " & _
         "patient_county_id = per.county_id~ patient_country_id = per.country_id~ patient_zip = per.zip~ " & _
         "patient_home_phone = per.home_phone~ " & _
         "patient_day_phone = per.day_phone~ patient_day_phone_ext = per.day_phone_ext~ patient_ssn = per.ssn~ " & _
         "patient_email_address = per.email_address~ " & _
         "patient_sex = per.sex~ patient_age = per.date_of_birth~ " & _
         "uds_homeless_status_id = per.uds_homeless_status_id~ uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~  " & _
         "uds_language_barrier_id = per.uds_language_barrier_id~ uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~  " & _
         "ethnicity_id = per.ethnicity_id~ uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & _
         "uds_blood_quantum_id = per.uds_blood_quantum_id~ uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " & _
         "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ uds_veteran_status = per.uds_veteran_status~ " & _
         "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ patient_age_unformatted = " & _
         IIf(gcODBC.DBMS = 1, _
         "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", _
         "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + " & _
         "DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & _
         "~ patient_age_dos_unformatted = " & _
         IIf(gcODBC.DBMS = 1, _
         "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", _
         "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + " & _
         "DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + " & _
         "DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & "~ " & _
         "uds_descendancy_id = per.uds_decendancy_id~ uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " & _
         "uds_tribal_class_id = per.uds_tribal_class_id~ uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " & _
         "community_code_id = per.community_code_id~ primary_dental_prov_id = per.primary_dental_prov_id~  " & _
         "Patient_age_in_months  =" & _
         IIf(gcODBC.DBMS = 1, _
         "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", _
         "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END ") & _
         "~ patient_age_in_months_on_dos=" & _
         IIf(gcODBC.DBMS = 1, _
         "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", _
         "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END  ") & _
         " "
        ' Age in years on SQL Server is DATEDIFF's count of year boundaries, minus one if the
        ' birthday's month*100+day has not yet been reached. For a birth date of 15 Aug 2000 and a
        ' reference of 1 Mar 2024, that is 24 minus 1 (815 > 301), giving 23. The DOS variant uses
        ' begin_date_of_service as the reference, which is why statement 7 must run first.
        sATrans += "FROM person per "
        ' Age in months subtracts one when the birth day-of-month exceeds the reference day. For a
        ' birth date of 20 Jan 2023 and a reference of 10 Mar 2023, that is 2 minus 1, giving 1.
        ' The join is on patient_person_id, which statement 5 copied from the encounter.
        sATrans += "WHERE " & sTempTbl & ".patient_person_id = per.person_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(8).Sql = sATrans

        'update all the person guarantor fields
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 9 fills the guarantor columns from person, using the same name pattern as the
        ' patient. guar_age receives the raw date of birth, just as patient_age does.
        sATrans += "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,'')~ " & _
         "guar_dob = per.date_of_birth~ " & _
         "guar_age = per.date_of_birth~ guar_address1 = per.address_line_1~ guar_address2 = per.address_line_2~ guar_city = per.city~ guar_state = per.state~ " & _
         "guar_county_id = per.county_id~ guar_country_id = per.country_id~ guar_zip = per.zip~ guar_home_phone = per.home_phone~ " & _
         "guar_day_phone = per.day_phone~ guar_day_phone_ext = per.day_phone_ext~ guar_ssn = per.ssn~ guar_email_address = per.email_address "
        sATrans += "FROM person per "
        ' Restricted to guar_type 'P', so only person guarantors are matched here; statement 10
        ' covers employer guarantors.
        sATrans += "WHERE " & sTempTbl & ".guar_id = per.person_id AND " & sTempTbl & ".guar_type = 'P'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(9).Sql = sATrans

        'update the employer if this is an employer
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 10 handles guar_type 'E' from employer_mstr. For employer guarantors, the SSN,
        ' birth date, phone and email guarantor columns are never set and stay NULL.
        sATrans += "SET guar_name = em.name~ guar_address1 = em.address_line_1~ guar_address2 = em.address_line_2~ guar_city = em.city~ guar_state = em.state~ guar_county_id = em.county_id~ guar_country_id = em.country_id~ guar_zip = em.zip "
        sATrans += "FROM employer_mstr em "
        sATrans += "WHERE " & sTempTbl & ".guar_id = em.employer_id AND " & sTempTbl & ".guar_type = 'E'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(10).Sql = sATrans

        'update the agency name
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 11 depends on agency_id written by statement 6; rows without an agency keep a
        ' NULL agency_name.
        sATrans += "SET agency_name = am.description "
        sATrans += "FROM agency_mstr am "
        sATrans += "WHERE " & sTempTbl & ".agency_id = am.agency_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(11).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statements 12 to 15 resolve county and country ids to descriptions using the list types
        ' 'county' and 'country'. The patient ids come from statement 8 and the guarantor ids from
        ' statement 9 or 10, so those must run first.
        sATrans += "SET patient_county_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".patient_county_id = ml.mstr_list_item_id and mstr_list_type = 'county'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(12).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Guarantor county; for employer guarantors this reads the county_id that statement 10
        ' copied from employer_mstr.
        sATrans += "SET guar_county_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".guar_county_id = ml.mstr_list_item_id and mstr_list_type = 'county'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(13).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET patient_country_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".patient_country_id = ml.mstr_list_item_id and mstr_list_type = 'country'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(14).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET guar_country_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".guar_country_id = ml.mstr_list_item_id and mstr_list_type = 'country'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(15).Sql = sATrans

        'first insurance
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 16 fills the primary payer from the encounter_payer row with cob 1, using the
        ' same last, first, middle pattern for the contact name.
        sATrans += "SET ins1_name = pp.payer_name~ ins1_address1 = pp.address_line_1~ ins1_address2 = pp.address_line_2~ ins1_city = pp.city~ ins1_state = pp.state~ ins1_zip = pp.zip~ ins1_contact = isnull(pp.contact_last_name,'') " & _
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pp.contact_first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pp.contact_middle_name,'')~ ins1_contact_phone = pp.contact_phone~ ins1_contact_ext = pp.contact_phone_ext~ ins1_contact_fax = pp.contact_fax "
        sATrans += "FROM encounter_payer ep, person_payer pp "
        ' The row must match on person, practice and encounter, and person_payer must match on
        ' person, payer_id and person_payer_id. If there is no cob 1 payer, every ins1 column
        ' stays NULL.
        sATrans += "WHERE " & sTempTbl & ".patient_person_id = ep.person_id AND " & sTempTbl & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id AND " & sTempTbl & ".enc_id = ep.enc_id and ep.cob = 1 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(16).Sql = sATrans

        'second insurance
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 17 repeats statement 16 for cob 2; only the cob value and the target column
        ' prefix differ.
        sATrans += "SET ins2_name = pp.payer_name~ ins2_address1 = pp.address_line_1~ ins2_address2 = pp.address_line_2~ ins2_city = pp.city~ ins2_state = pp.state~ ins2_zip = pp.zip~ ins2_contact = isnull(pp.contact_last_name,'') " & _
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pp.contact_first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pp.contact_middle_name,'')~ ins2_contact_phone = pp.contact_phone~ ins2_contact_ext = pp.contact_phone_ext~ ins2_contact_fax = pp.contact_fax "
        sATrans += "FROM encounter_payer ep, person_payer pp "
        sATrans += "WHERE " & sTempTbl & ".patient_person_id = ep.person_id AND " & sTempTbl & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id AND " & sTempTbl & ".enc_id = ep.enc_id and ep.cob = 2 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(17).Sql = sATrans

        'third insurance
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 18 repeats statement 16 for cob 3.
        sATrans += "SET ins3_name = pp.payer_name~ ins3_address1 = pp.address_line_1~ ins3_address2 = pp.address_line_2~ ins3_city = pp.city~ ins3_state = pp.state~ ins3_zip = pp.zip~ ins3_contact = isnull(pp.contact_last_name,'') " & _
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pp.contact_first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pp.contact_middle_name,'')~ ins3_contact_phone = pp.contact_phone~ ins3_contact_ext = pp.contact_phone_ext~ ins3_contact_fax = pp.contact_fax "
        sATrans += "FROM encounter_payer ep, person_payer pp "
        sATrans += "WHERE " & sTempTbl & ".patient_person_id = ep.person_id AND " & sTempTbl & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id AND " & sTempTbl & ".enc_id = ep.enc_id and ep.cob = 3 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(18).Sql = sATrans

        'update the employer if this is an employeer
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 19 fills the patient's employer through person_employers. Nothing in the WHERE
        ' clause chooses among several employers, so a patient linked to more than one gets values
        ' from one of the matching rows.
        sATrans += "SET emp_name = em.name~ emp_address1 = em.address_line_1~ emp_address2 = em.address_line_2~ emp_city = em.city~ emp_state = em.state~ emp_zip = em.zip~ emp_phone = em.phone~ emp_fax = em.fax~ emp_contact = isnull(em.contact_last_name,'') " & _
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(em.contact_first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(em.contact_middle_name,'')~ emp_contact_phone = em.contact_phone~ emp_contact_ext = em.contact_phone_ext "
        sATrans += "FROM employer_mstr em, person_employers pe "
        sATrans += "WHERE " & sTempTbl & ".patient_person_id = pe.person_id AND pe.employer_id = em.employer_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(19).Sql = sATrans

        'update the patient sext desc
        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 20 needs patient_sex from statement 8 and looks it up in code_tables under
        ' code_type 'sex'.
        sATrans += "SET patient_sex_desc = ct.description "
        sATrans += "FROM code_tables ct "
        sATrans += "WHERE " & sTempTbl & ".patient_sex = ct.code and ct.code_type = 'sex'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(20).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 21 needs bad_debt_status_id from statement 6.
        sATrans += "SET bad_debt_status_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".bad_debt_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'bad_debt_status'"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(21).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 22 needs rendering_provider_id from statement 6; the Provider report column is
        ' the one that groups on this value.
        sATrans += "SET provider_name = pm.description "
        sATrans += "FROM provider_mstr pm "
        sATrans += "WHERE " & sTempTbl & ".rendering_provider_id = pm.provider_id"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(22).Sql = sATrans

        'update the userdefined fields for the patient_encounter table
        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo1_id = pu.ud_demo1_id, " & sTempTbl & ".ud_demo2_id = pu.ud_demo2_id, " & sTempTbl & ".ud_demo3_id = pu.ud_demo3_id, " & _
            sTempTbl & ".ud_demo4_id = pu.ud_demo4_id, " & sTempTbl & ".ud_demo5_id = pu.ud_demo5_id, " & sTempTbl & ".ud_demo6_id = pu.ud_demo6_id, " & _
            sTempTbl & ".ud_demo7_id = pu.ud_demo7_id, " & sTempTbl & ".ud_demo8_id = pu.ud_demo8_id, " & sTempTbl & ".ud_demo9_id = pu.ud_demo9_id, " & _
            sTempTbl & ".ud_demo10_id = pu.ud_demo10_id, " & sTempTbl & ".ud_demo11_id = pu.ud_demo11_id, " & sTempTbl & ".ud_demo12_id = pu.ud_demo12_id, " & _
            sTempTbl & ".ud_demo13_id = pu.ud_demo13_id, " & sTempTbl & ".ud_demo14_id = pu.ud_demo14_id "
        ' Statement 23 copies all fourteen ud_demo ids from person_ud. Unlike the other UPDATEs,
        ' its SET list is comma-separated with table-qualified targets, so ',' rather than '~' is
        ' passed to the conversion call.
        sATrans += "FROM person_ud pu "
        sATrans += "WHERE " & sTempTbl & ".patient_person_id = pu.person_id"
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, ",")
        gacTransTS(23).Sql = sATrans

        ' Statement 24 resolves ud_demo1 using list type 'ud_demo1'. The extra join through
        ' practice keeps only list items from the same enterprise as the row's practice. It needs
        ' the ids from statement 23.
        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo1 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(24).Sql = sATrans

        ' Statements 25 to 33 repeat the statement 24 pattern for ud_demo2 to ud_demo10, each with
        ' a list type equal to its column name. The ud_demo column definitions reference these
        ' indexes together with 23.
        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo2 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(25).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo3 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(26).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo4 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(27).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo5 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(28).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo6 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(29).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo7 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(30).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo8 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(31).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo9 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(32).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo10 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(33).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 34 resolves the person-level homeless status id copied by statement 8.
        sATrans += "SET uds_homeless_status_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(34).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(35).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_language_barrier_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(36).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 37 takes the coverage description from payer_mstr.payer_name rather than
        ' mstr_lists. The epmReportPayerFilter enterprise preference decides whether payers are
        ' limited to the current practice.
        sATrans += "SET uds_primary_med_coverage_desc = pm.payer_name "
        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportPayerFilter, False) Then
            sATrans += "FROM payer_mstr pm, practice_mstr_files pmf "
            ' With the preference on, only payers that appear in practice_mstr_files for the
            ' current practice with type 'PY' match. The practice id is quote-escaped as in
            ' statement 2.
            sATrans += "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & sTempTbl & ".uds_primary_med_coverage_id = pm.payer_id "

        Else
            ' Both branches exclude payers whose delete_ind is 'Y'; a NULL delete_ind counts as
            ' not deleted.
            sATrans += "FROM payer_mstr pm "
            sATrans += "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sTempTbl & ".uds_primary_med_coverage_id = pm.payer_id "
        End If

        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(37).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 38 has no WHERE clause, so dbo.fn_get_person_race is called for every row of
        ' the final table with that row's patient_person_id.
        sATrans += "SET race_desc = dbo.fn_get_person_race(patient_person_id) "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(38).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statements 39 to 43 follow the statement 34 pattern, each matching ids filled by
        ' statement 8 against the list type written in its WHERE clause.
        sATrans += "SET ethnicity_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(39).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(40).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_blood_quantum_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(41).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(42).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(43).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_veteran_status_desc = ct.description "
        sATrans += "FROM code_tables ct "
        ' Statement 44 resolves the veteran status code through code_tables, as statement 20 does
        ' for sex, rather than through mstr_lists.
        sATrans += "WHERE " & sTempTbl & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(44).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_descendancy_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        ' The list type text must match the stored mstr_list_type exactly; for this column it is
        ' 'uds_decendancy'.
        sATrans += "WHERE " & sTempTbl & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(45).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc "
        sATrans += " FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(46).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET uds_tribal_class_desc = ml.mstr_list_item_desc "
        sATrans += " FROM mstr_lists ml "
        ' The list types are not always derived from the column name: this one is
        ' 'uds_tribal_classification', and statement 48 uses 'uds_community_code'.
        sATrans += "WHERE " & sTempTbl & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(47).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        sATrans += "SET community_code_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(48).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' Statement 49 uses the encounter-level homeless id carried from the encounter through
        ' statements 2 and 5, against the same list type that statement 34 uses for the
        ' person-level id.
        sATrans += "SET enc_homeless_status_desc = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml "
        sATrans += "WHERE " & sTempTbl & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(49).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " "
        ' The explicit null check on primary_dental_prov_id adds nothing to the equality join,
        ' which already skips NULL ids.
        sATrans += "SET primary_dental_prov_name = pm.description FROM provider_mstr pm WHERE " & sTempTbl & ".primary_dental_prov_id = pm.provider_id and " & sTempTbl & ".primary_dental_prov_id is not null "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(50).Sql = sATrans

        ' Statements 51 to 54 resolve ud_demo11 to ud_demo14 with the statement 24 pattern; they
        ' come after statement 50, so their columns reference 23 together with 51 to 54.
        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo11 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(51).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo12 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(52).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo13 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(53).Sql = sATrans

        sATrans = "UPDATE " & sTempTbl & " SET " & sTempTbl & ".ud_demo14 = ml.mstr_list_item_desc "
        sATrans += "FROM mstr_lists ml, practice p "
        sATrans += "WHERE " & sTempTbl & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & sTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        sATrans = gcODBC.OracleUpdateStatementConversion(sATrans, "~")
        gacTransTS(54).Sql = sATrans

        'Create the statements for the temp table that the transctions are happening against.
        gcTrans = New MITAREXTransType
        ' gcTrans defines the final SELECT over the per-encounter table, after all numbered
        ' statements have filled it.
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' Every name listed must exist in the final table's schema. The country id columns are
            ' included because the City, State Zip columns name them in their FilterColumn lists.
            .Columns = "agency_name, enc_nbr, billable_timestamp, pat_resp_date, pre_list_eff_date, " & _
                    "amt_due, amt_unpost, patient_name, bad_debt_status_desc, patient_address1, patient_address2, patient_city, " & _
                    "patient_state, patient_zip, patient_country_id, patient_country_desc, patient_county_desc, " & _
                    "patient_ssn, patient_home_phone, patient_day_phone, patient_day_phone_ext, patient_sex_desc, " & _
                    "patient_dob, patient_age, patient_age_unformatted, patient_age_dos_unformatted, patient_email_address, " & _
                    "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, " & _
                    "ud_demo11, ud_demo12, ud_demo13, ud_demo14, acct_nbr, " & _
                    "guar_name, guar_address1, guar_address2, guar_city, guar_state, guar_zip, guar_country_id, guar_country_desc, " & _
                    "guar_county_desc, guar_ssn, guar_home_phone, guar_day_phone, guar_day_phone_ext, guar_dob, " & _
                    "guar_age, guar_email_address, emp_name, emp_address1, emp_address2, emp_city, emp_state, emp_zip, " & _
                    "emp_phone, emp_fax, emp_contact, emp_contact_phone, emp_contact_ext, ins1_name, ins1_address1, ins1_address2, " & _
                    "ins1_city, ins1_state, ins1_zip, ins1_contact, ins1_contact_phone, ins1_contact_ext, ins1_contact_fax, " & _
                    "ins2_name, ins2_address1, ins2_address2, ins2_city, ins2_state, ins2_zip, ins2_contact, ins2_contact_phone, " & _
                    "ins2_contact_ext, ins2_contact_fax, ins3_name, ins3_address1, ins3_address2, ins3_city, ins3_state, " & _
                    "ins3_zip, ins3_contact, ins3_contact_phone, ins3_contact_ext, ins3_contact_fax, practice_id, patient_person_id, " & _
                    "enc_id, provider_name, "

            .Columns &= "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, " & _
                      "uds_primary_med_coverage_desc, race_desc, ethnicity_desc, uds_tribal_affiliation_desc, " & _
                      "uds_blood_quantum_desc, uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, " & _
                      "uds_veteran_status_desc, uds_consent_to_treat_ind, uds_descendancy_desc, uds_ihs_elig_status_desc, " & _
                      "uds_tribal_class_desc, uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, " & _
                      "enc_homeless_status_desc, patient_age_in_months,patient_age_in_months_on_dos  "
            ' Points the SELECT at the final table, not the staging table.
            .Table = sTempTbl
            ' This fixed ORDER BY is on agency then encounter number, while the column definitions
            ' below separately assign SortOrder 1 to Provider, 2 to Agency and 3 to Encounter.
            .OrderBy = "ORDER BY agency_name, enc_nbr"
        End With


        '*** setup all the columns for this report ***
        gacColumns = Nothing
        ' All 106 slots receive a fresh column object; j counts the ones actually configured
        ' below.
        ReDim gacColumns(106)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
        Next i
        ' j starts at 1 to match the 1-based column array; each block configures column j and then
        ' advances it.
        j = 1

        'Agency
        With gacColumns(j)
            ' SQLStatement "11" matches the index of the agency name UPDATE that fills this
            ' column; the other SQLStatement values below match their filling statements in the
            ' same way.
            .ColumnName = "Agency"
            .ColumnWidth = 93
            .FilterColumn = "agency_name"
            .SortOrder = 2
            .SQLStatement = "11"
            .ColumnAlias = 282
        End With
        j += 1

        'Encounter Nbr
        With gacColumns(j)
            ' enc_nbr comes through the GROUP BY in statement 5; it has no SQLStatement because
            ' the INSERT itself supplies it.
            .ColumnName = "Encounter"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .SortOrder = 3
            .ColumnAlias = 91
        End With
        j += 1

        'Enc DT
        With gacColumns(j)
            ' billable_timestamp is the datetime copied by statement 6.
            .ColumnName = "Enc Dt"
            .ColumnWidth = 58
            .FilterColumn = "billable_timestamp"
            .FormatCol = 27
            .ColumnAlias = 269
        End With
        j += 1

        'Pat Resp DT
        With gacColumns(j)
            ' pat_resp_date and pre_list_eff_date are char(8) copies from statement 6, and they
            ' share FormatCol 13 with the other char(8) date columns.
            .ColumnName = "Pat Rsp Dt"
            .ColumnWidth = 58
            .FilterColumn = "pat_resp_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 410
        End With
        j += 1

        'Pre DT
        With gacColumns(j)
            .ColumnName = "Pre Eff Dt"
            .ColumnWidth = 58
            .FilterColumn = "pre_list_eff_date"
            .FilterType = 2
            .FormatCol = 13
            .ColumnAlias = 281
        End With
        j += 1

        'Amt Due
        With gacColumns(j)
            ' The value is the per-encounter sum from statement 5, with subtotal and report total
            ' both enabled with type 1.
            .ColumnName = "Amt Due"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "amt_due"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FormatCol = 11
            .ColumnAlias = 521 'ColumnAliasAmtDue
        End With
        j += 1

        'Amt Unposted
        With gacColumns(j)
            ' The value can be NULL for encounters with no unposted detail rows, because of
            ' statements 3 and 5.
            .ColumnName = "UnPosted Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "amt_unpost"
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = 5
            .FormatCol = 11
            .ColumnAlias = 522
        End With
        j += 1

        'Pat Name
        With gacColumns(j)
            ' Built by statement 8 in last, first middle form.
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            .FilterColumn = "patient_name"
            .ColumnAlias = 94
        End With
        j += 1

        'Debt Status
        With gacColumns(j)
            ' Filled by statement 21 from the bad_debt_status_id that statement 6 copied.
            .ColumnName = "Debt Sts"
            .ColumnWidth = 80
            .FilterColumn = "bad_debt_status_desc"
            .SQLStatement = "21"
            .ColumnAlias = 169
        End With
        j += 1

        'Pat Addr 1
        With gacColumns(j)
            ' FilterColumn can name more than one table column; here both address lines feed one
            ' column through FormatCol 48.
            .ColumnName = "Pat Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "patient_address1, patient_address2"
            .FormatCol = 48 'multiple addresses
            .ColumnAlias = 9
        End With
        j += 1

        'Pat City, State, Zip
        With gacColumns(j)
            ' Four source columns, including patient_country_id, which is why gcTrans selects that
            ' id even though no column shows it on its own.
            .ColumnName = "Pat City, State Zip"
            .ColumnWidth = 0
            .FilterColumn = "patient_city, patient_state, patient_zip, patient_country_id"
            .FormatCol = 64
            .ColumnAlias = 11
        End With
        j += 1

        'Pat Country
        With gacColumns(j)
            ' Filled by statement 14; the county column that follows is filled by statement 12.
            .ColumnName = "Pat Country"
            .ColumnWidth = 0
            .FilterColumn = "patient_country_desc"
            .SQLStatement = "14"
            .ColumnAlias = 16
        End With
        j += 1

        'Pat County
        With gacColumns(j)
            .ColumnName = "Pat County"
            .ColumnWidth = 0
            .FilterColumn = "patient_county_desc"
            .SQLStatement = "12"
            .ColumnAlias = 15
        End With
        j += 1

        'Patient SSN
        With gacColumns(j)
            ' The raw ssn copied by statement 8, shown through FormatCol 7; the guarantor SSN
            ' column uses the same format.
            .ColumnName = "Pat SSN"
            .ColumnWidth = 0
            .FilterColumn = "patient_ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With
        j += 1

        'Pat Phone
        With gacColumns(j)
            .ColumnName = "Pat Phone"
            .ColumnWidth = 0
            .FilterColumn = "patient_home_phone"
            .FormatCol = 5
            .ColumnAlias = 12
        End With
        j += 1

        'Pat Day Phone
        With gacColumns(j)
            .ColumnName = "Pat Day Phone"
            .ColumnWidth = 0
            ' Phone and extension are combined through FormatCol 12, the same format used for the
            ' contact phone and extension columns further down.
            .FilterColumn = "patient_day_phone, patient_day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With
        j += 1

        'Patient sex_desc
        With gacColumns(j)
            ' Filled by statement 20.
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "patient_sex_desc"
            .SQLStatement = "20"
            .ColumnAlias = 8
        End With
        j += 1

        'Pat DoB
        With gacColumns(j)
            .ColumnName = "Pat Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "patient_dob"
            .FormatCol = 13
            .ColumnAlias = 97
        End With
        j += 1

        'Pat Age
        With gacColumns(j)
            ' The underlying value is the raw date of birth stored by statement 8, so any age
            ' shown here comes from FormatCol 24 and not from the SQL.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 1
        End With
        j += 1

        'Pat Age
        With gacColumns(j)
            ' The integer computed in statement 8 against the current date; this group of four
            ' integer age columns uses FilterType 3.
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
        End With
        j += 1

        'Pat Age in Months
        With gacColumns(j)
            ' Months since birth against the current date, using the day-of-month adjustment from
            ' statement 8.
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
        End With
        j += 1

        'Pat Age in Years (DOS)
        With gacColumns(j)
            ' Same calculation as the column above, but against the encounter's earliest begin
            ' date set by statement 7.
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2471
        End With
        j += 1

        'Pat Age in Months (DOS)
        With gacColumns(j)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2627
        End With
        j += 1

        'Pat Email addr
        With gacColumns(j)
            .ColumnName = "Pat Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "patient_email_address"
            .ColumnAlias = 14
        End With
        j += 1

        'UD Demo 1
        With gacColumns(j)
            ' The enterprise preference supplies the heading. For example, a value of "Referral"
            ' gives a column titled "Referral" with width 0, while a blank or all-space value
            ' trims to empty and gives the title "ud_demo1" with width -1, the hidden setting.
            ' SQLStatement lists both statement 23, which fills the id, and statement 24, which
            ' fills the description.
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo1, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo1") 'if there is no desc use ud_demo
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1) 'if there is no desc then hide
            .FilterColumn = "ud_demo1"
            .SQLStatement = "23,24"
            .ColumnAlias = 181
        End With
        j += 1

        'UD Demo 2
        With gacColumns(j)
            ' ud_demo2 to ud_demo10 repeat the pattern with their own preference keys, pairing 23
            ' with statements 25 to 33.
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo2, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo2")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "23,25"
            .ColumnAlias = 182
        End With
        j += 1

        'UD Demo 3
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo3, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo3")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "23,26"
            .ColumnAlias = 183
        End With
        j += 1

        'UD Demo 4
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo4, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo4")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "23,27"
            .ColumnAlias = 184
        End With
        j += 1

        'UD Demo 5
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo5, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo5")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "23,28"
            .ColumnAlias = 185
        End With
        j += 1

        'UD Demo 6
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo6, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo6")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "23,29"
            .ColumnAlias = 186
        End With
        j += 1

        'UD Demo 7
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo7, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo7")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "23,30"
            .ColumnAlias = 187
        End With
        j += 1

        'UD Demo 8
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo8, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo8")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "23,31"
            .ColumnAlias = 188
        End With
        j += 1

        'UD Demo 9
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo9, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo9")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "23,32"
            .ColumnAlias = 189
        End With
        j += 1

        'UD Demo 10
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo10, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo10")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "23,33"
            .ColumnAlias = 190
        End With
        j += 1

        'UD Demo 11
        With gacColumns(j)
            ' ud_demo11 to ud_demo14 pair 23 with statements 51 to 54, matching where their
            ' UPDATEs were placed.
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo11, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo11")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "23,51"
            .ColumnAlias = 2570
        End With
        j += 1

        'UD Demo 12
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo12, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo12")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "23,52"
            .ColumnAlias = 2571
        End With
        j += 1

        'UD Demo 13
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo13, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo13")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "23,53"
            .ColumnAlias = 2572
        End With
        j += 1

        'UD Demo 14
        With gacColumns(j)
            vDemoDesc = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportudDemo14, False) 'get the ud_demo desc
            .ColumnName = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, vDemoDesc, "ud_demo14")
            .ColumnWidth = IIf(Trim(CStr(vDemoDesc)) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "23,54"
            .ColumnAlias = 2573
        End With
        j += 1

        'Guar Name
        With gacColumns(j)
            ' Filled by statement 9 for person guarantors or statement 10 for employer guarantors.
            .ColumnName = "Guar Name"
            .ColumnWidth = 93
            .FilterColumn = "guar_name"
            .ColumnAlias = 3
        End With
        j += 1

        'Guarantor Address Line 1
        With gacColumns(j)
            .ColumnName = "Guar Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "guar_address1, guar_address2"
            .FormatCol = 48 'multiple addresses
            .ColumnAlias = 53
        End With
        j += 1

        'gua City, State, Zip
        With gacColumns(j)
            ' Includes guar_country_id for the same reason as the patient column, so gcTrans
            ' selects it as well.
            .ColumnName = "Guar City, State Zip"
            .ColumnWidth = 0
            .FilterColumn = "guar_city, guar_state, guar_zip, guar_country_id"
            .FormatCol = 64
            .ColumnAlias = 523
        End With
        j += 1

        'Guar Country
        With gacColumns(j)
            ' Statement 15 fills the country description and statement 13 the county description.
            .ColumnName = "Guar Country"
            .ColumnWidth = 0
            .FilterColumn = "guar_country_desc"
            .SQLStatement = "15"
            .ColumnAlias = 524
        End With
        j += 1

        'Guar County
        With gacColumns(j)
            .ColumnName = "Guar County"
            .ColumnWidth = 0
            .FilterColumn = "guar_county_desc"
            .SQLStatement = "13"
            .ColumnAlias = 525
        End With
        j += 1

        'Guar SSN
        With gacColumns(j)
            .ColumnName = "Guar SSN"
            .ColumnWidth = 0
            .FilterColumn = "guar_ssn"
            .FormatCol = 7
            .ColumnAlias = 526
        End With
        j += 1

        'Guar Phone
        With gacColumns(j)
            .ColumnName = "Guar Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_home_phone"
            .FormatCol = 5
            .ColumnAlias = 219
        End With
        j += 1

        'Guar Day Phone
        With gacColumns(j)
            .ColumnName = "Guar Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "guar_day_phone, guar_day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 520
        End With
        j += 1

        'Guar DoB
        With gacColumns(j)
            .ColumnName = "Guar Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "guar_dob"
            .FormatCol = 13
            .ColumnAlias = 518
        End With
        j += 1

        'Guar Age
        With gacColumns(j)
            ' As with the patient age column, the value is a raw date of birth, and employer
            ' guarantors have none.
            .ColumnName = "Guar Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "guar_age"
            .FormatCol = 24
            .ColumnAlias = 519
        End With
        j += 1

        'Guar Email Address
        With gacColumns(j)
            .ColumnName = "Guar Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "guar_email_address"
            .ColumnAlias = 527
        End With
        j += 1

        'Employer Name
        With gacColumns(j)
            ' Filled by statement 19 from the patient's employer, not from the guarantor.
            .ColumnName = "Emp Name"
            .ColumnWidth = 93
            .FilterColumn = "Emp_name"
            .ColumnAlias = 723
        End With
        j += 1

        'Emp Addr 1
        With gacColumns(j)
            .ColumnName = "Emp Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "emp_address1, emp_address2"
            .FormatCol = 48 'multiple addresses
            .ColumnAlias = 528
        End With
        j += 1

        'Emp City
        With gacColumns(j)
            .ColumnName = "Emp City"
            .ColumnWidth = 0
            .FilterColumn = "emp_city"
            .ColumnAlias = 529
        End With
        j += 1

        'Emp St
        With gacColumns(j)
            .ColumnName = "Emp State"
            .ColumnWidth = 0
            .FilterColumn = "emp_state"
            .ColumnAlias = 530
        End With
        j += 1

        'Emp Zip
        With gacColumns(j)
            ' The employer and payer zip columns share FormatCol 19.
            .ColumnName = "Emp Zip"
            .ColumnWidth = 0
            .FilterColumn = "emp_zip"
            .FormatCol = 19
            .ColumnAlias = 531
        End With
        j += 1

        'Emp Phone
        With gacColumns(j)
            .ColumnName = "Emp Phone"
            .ColumnWidth = 0
            .FilterColumn = "emp_phone"
            .FormatCol = 5
            .ColumnAlias = 1687
        End With
        j += 1

        'Emp FAX
        With gacColumns(j)
            .ColumnName = "Emp Fax"
            .ColumnWidth = 0
            .FilterColumn = "emp_fax"
            .FormatCol = 5
            .ColumnAlias = 532
        End With
        j += 1

        'EMP Contact Name
        With gacColumns(j)
            .ColumnName = "Emp Cont"
            .ColumnWidth = 0
            .FilterColumn = "emp_contact"
            .ColumnAlias = 722
        End With
        j += 1

        'EMP Contact Phone
        With gacColumns(j)
            .ColumnName = "Emp Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "emp_contact_phone, emp_contact_ext"
            .FormatCol = 12
            .ColumnAlias = 17
        End With
        j += 1

        'Primary Insurance Name
        With gacColumns(j)
            ' The primary, secondary and tertiary payer groups are filled by statements 16, 17 and
            ' 18. They have no SQLStatement, and each group stays NULL when no payer with that cob
            ' value exists.
            .ColumnName = "Prim Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins1_name"
            .ColumnAlias = 263
        End With
        j += 1

        'Primary insurance Address Line 1
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins1_address1, ins1_address2"
            .FormatCol = 48 'multiple addresses
            .ColumnAlias = 222
        End With
        j += 1

        'Primary insurance City
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "City"
            .ColumnWidth = 0
            .FilterColumn = "ins1_city"
            .ColumnAlias = 224
        End With
        j += 1

        'Primary insurance State
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "State"
            .ColumnWidth = 0
            .FilterColumn = "ins1_state"
            .ColumnAlias = 225
        End With
        j += 1

        'Primary insurance Zip
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins1_zip"
            .FormatCol = 19
            .ColumnAlias = 226
        End With
        j += 1

        'Primary insurance Contact
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact"
            .ColumnAlias = 533
        End With
        j += 1

        'Primary insurance Contact Phone
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact_phone , ins1_contact_ext"
            .FormatCol = 12 'phone with extension
            .ColumnAlias = 534
        End With
        j += 1

        'Primary insurance Contact FAX
        With gacColumns(j)
            .ColumnName = "Prim Payer" & Space(1) & "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins1_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 535
        End With
        j += 1

        'Secondary insurance Name
        With gacColumns(j)
            .ColumnName = "Sec Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins2_name"
            .ColumnAlias = 232
        End With
        j += 1

        'Secondary insurance Address Line 1
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins2_address1, ins2_address2"
            .FormatCol = 48 'multiple address lines
            .ColumnAlias = 233
        End With
        j += 1

        'Secondary insurance City
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "City"
            .ColumnWidth = 0
            .FilterColumn = "ins2_city"
            .ColumnAlias = 235
        End With
        j += 1

        'Secondary insurance State
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "State"
            .ColumnWidth = 0
            .FilterColumn = "ins2_state"
            .ColumnAlias = 236
        End With
        j += 1

        'Secondary insurance Zip
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins2_zip"
            .FormatCol = 19
            .ColumnAlias = 237
        End With
        j += 1

        'Secondary insurance Contact
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact"
            .ColumnAlias = 536
        End With
        j += 1

        'Secondary insurance Contact Phone
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact_phone , ins2_contact_ext"
            .FormatCol = 12 'phone with extension
            .ColumnAlias = 537
        End With
        j += 1

        'Secondary insurance Contact FAX
        With gacColumns(j)
            .ColumnName = "Sec Payer" & Space(1) & "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins2_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 538
        End With
        j += 1

        'Tertiary insurance Name
        With gacColumns(j)
            .ColumnName = "Tert Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins3_name"
            .ColumnAlias = 425
        End With
        j += 1

        'Tertiary insurance Address Line 1
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "ins3_address1, ins3_address2"
            .FormatCol = 48 'multiple address lines
            .ColumnAlias = 539
        End With
        j += 1

        'Tertiary insurance City
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "City"
            .ColumnWidth = 0
            .FilterColumn = "ins3_city"
            .ColumnAlias = 541
        End With
        j += 1

        'Tertiary insurance State
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "State"
            .ColumnWidth = 0
            .FilterColumn = "ins3_state"
            .ColumnAlias = 542
        End With
        j += 1

        'Tertiary insurance Zip
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "Zip"
            .ColumnWidth = 0
            .FilterColumn = "ins3_zip"
            .FormatCol = 19
            .ColumnAlias = 543
        End With
        j += 1

        'Tertiary insurance Contact
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "Cont"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact"
            .ColumnAlias = 544
        End With
        j += 1

        'Tertiary insurance contact phone
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "Cont Phone"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact_phone , ins3_contact_ext"
            .FormatCol = 12 'phone with extension
            .ColumnAlias = 545
        End With
        j += 1

        'Tertiary insurance Contact FAX
        With gacColumns(j)
            .ColumnName = "Tert Payer" & Space(1) & "Fax"
            .ColumnWidth = 0
            .FilterColumn = "ins3_contact_fax"
            .FormatCol = 5
            .ColumnAlias = 546
        End With
        j += 1

        'Practice ID - need to hide this
        With gacColumns(j)
            ' Width -1 keeps the practice id out of view while it is still selected by gcTrans.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With
        j += 1

        'Patient Person ID - need to hide this
        With gacColumns(j)
            ' The patient person id is carried hidden with ColumnType 7, next to the hidden
            ' encounter id below.
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "patient_person_id"
            .ColumnAlias = 205
        End With
        j += 1

        'Enc ID -- need to hide this for drill downs
        With gacColumns(j)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "enc_id"
            .DrillColumn = True
            .ColumnAlias = 207
        End With
        j += 1

        'Provider
        With gacColumns(j)
            ' Filled by statement 22 but given no SQLStatement. It is the only column here with
            ' ColumnGroupBy set, and it has the first SortOrder.
            .ColumnName = "Provider"
            .ColumnWidth = 93
            .FilterColumn = "provider_name"
            .ColumnAlias = 999 'ColumnAliasProvider
            .ColumnGroupBy = True
            .SortOrder = 1
        End With
        j += 1

        'Acct Nbr
        With gacColumns(j)
            ' acct_nbr comes from the outer join in statement 2 and is NULL when no account
            ' matched.
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "acct_nbr"
            .ColumnAlias = 4 'ColumnAliasAcctNbr
        End With
        j += 1

        'uds_homeless_status_desc
        With gacColumns(j)
            ' The epmReportData preference is read again for both the title and the width of every
            ' column in this group. When it is on, the column gets a readable title and width 0;
            ' when it is off, it shows the raw column name with width -1.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "34"
            .ColumnAlias = 404 'ColumnAliasUDSHomelessStatusDesc
        End With
        j += 1

        'uds_migrant_worker_status_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "35"
            .ColumnAlias = 405 'ColumnAliasUDSMigrantWorkerStatusDesc
        End With
        j += 1

        'uds_language_barrier_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "36"
            .ColumnAlias = 406 'ColumnAliasUDSLanguageBarrierDesc
        End With
        j += 1

        'uds_primary_med_coverage_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "37"
            .ColumnAlias = 407 'ColumnAliasUDSPrimaryMedCoverageDesc
        End With
        j += 1

        'race_desc
        With gacColumns(j)
            ' Filled by the function call in statement 38 for every row.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = 0
            .SQLStatement = "38"
            .ColumnAlias = 2283
        End With
        j += 1

        'ethnicity_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "39"
            .ColumnAlias = 2284
        End With
        j += 1

        'uds_tribal_affiliation_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "40"
            .ColumnAlias = 2285
        End With
        j += 1

        'uds_blood_quantum_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "41"
            .ColumnAlias = 2286
        End With
        j += 1

        'uds_school_hlth_ctr_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "42"
            .ColumnAlias = 2203
        End With
        j += 1

        'uds_pub_hsng_pri_care_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "43"
            .ColumnAlias = 2202
        End With
        j += 1

        'uds_veteran_status_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "44"
            .ColumnAlias = 2287
        End With
        j += 1

        'uds_descendancy_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = 0
            .SQLStatement = 45
            .ColumnAlias = 2464
        End With
        j += 1

        'uds_ihs_elig_status_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = 0
            .SQLStatement = 46
            .ColumnAlias = 2462
        End With
        j += 1

        'uds_tribal_class_desc
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = 0
            .SQLStatement = 47
            .ColumnAlias = 2463
        End With
        j += 1

        'community_code_desc
        With gacColumns(j)
            ' Unlike its neighbours, this column ignores epmReportData and always uses a fixed
            ' title with width 0.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = 48
            .ColumnAlias = 2289
        End With
        j += 1

        'uds_consent_to_treat_ind
        With gacColumns(j)
            ' No SQLStatement: statement 8 copies uds_consent_to_treat_ind directly from person,
            ' and no lookup statement applies to it.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With
        j += 1

        'uds_consent_to_treat_date
        With gacColumns(j)
            ' A char(8) date copied by statement 8; it uses the same FormatCol and FilterType as
            ' the other char(8) dates.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
        End With
        j += 1

        'enc_homeless_status_desc
        With gacColumns(j)
            ' Shows the encounter-level homeless description from statement 49, separate from the
            ' person-level one from statement 34.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = 49
            .ColumnAlias = 2503
        End With
        j += 1

        'primary_dental_prov_name
        With gacColumns(j)
            ' Filled by statement 50 from primary_dental_prov_id, which statement 8 copied.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epmReportData, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = 0
            .SQLStatement = 50
            .ColumnAlias = 2504
        End With
        ' After this increment, j is one past the last configured column; the remaining array
        ' slots keep their default settings.
        j += 1
    End Sub

End Module
