' Builds the definition of a budget-plan listing report in shared arrays and runs no report SQL
' itself; the only query it makes is the current-date lookup. It registers two temp tables, stores
' 28 SQL statements in gacTransTS, defines two filters and the final select, and describes 60
' output columns. Statement 1 creates the FI table, statement 2 loads active accounts_budget rows
' into it, and statements 3 to 28 update those rows in place with guarantor details, lookup
' descriptions and user names. Filters refer to statement 2 through its ab alias, and many columns
' name the statement that fills them through SQLStatement, so the slot numbers are part of the
' contract. Every array here is used from index 1, and slot 0 is never assigned.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Sql
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Security
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.App.EnterprisePreferenceHelper

''' <summary>
''' Contains only the setup routine. The state it writes (gacTempTbls, gacTransTS, gayFilterSQLType,
''' gacFilterFields, gcTrans, gacColumns) is assigned here but declared outside this module.
''' </summary>
Module modBudgetPlans

    ''' <summary>
    ''' Rebuilds the whole report definition on every call: each shared array is set to Nothing and
    ''' re-dimensioned before it is filled, so nothing from an earlier report setup survives. Temp
    ''' table names are fetched first because every SQL string, the practice filter and the final
    ''' select embed them.
    ''' </summary>
    Public Sub NGSetupBudgetPlansRpt()
        Dim rptCodes As New MITAREXReportFunctions
        ' i and j are loop counters. cCols is the running slot in gacColumns and is advanced
        ' before each column block.
        Dim i, j, cCols As Short
        Dim sPrevRptDate As String
        Dim sTodaysDate As String
        Dim sSql As String
        Dim iRptFTInfo As Short

        'Start of process - used All through out this program when RptSTFT = false
        sPrevRptDate = "19500101"
        ' The date comes from the database server in the same eight-character YYYYMMDD form as the
        ' char(8) date columns. Together with sPrevRptDate it forms the default range of the
        ' Create Date filter.
        sTodaysDate = gcODBC.DBGetDateTime("YYYYMMDD")

        'Temp Tables in Report
        gacTempTbls = Nothing

        ' redim the array to the number of tmp tables; else get memory issues
        ReDim gacTempTbls(2)
        ' ReDim(2) yields slots 0 to 2. Temp tables are addressed from 1, so only slots 1 and 2
        ' receive objects and slot 0 stays Nothing.
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next

        ' Each name is fetched once and reused in every statement below. The FI table is the one
        ' this report creates and fills; the PR table is referenced only by the practice filter's
        ' join.
        Dim FITempTable As String = gcReportMisc.GetRptTempTableName("FI")
        Dim PrPrPlTempTable As String = gcReportMisc.GetRptTempTableName("PR")

        ' The two entries differ in TempTblType (1 versus 6) and TempTblAll (True for FI, False
        ' for PR).
        With gacTempTbls(1)
            .TempTblName = FITempTable
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = PrPrPlTempTable
            .TempTblType = 6
            .TempTblAll = False
        End With

        'Sql Statements in Report
        gacTransTS = Nothing
        ' Slots 1 to 28 each receive exactly one statement below, so this bound must equal the
        ' highest slot used. gayFilterSQLType has to be sized the same, because the loop below
        ' indexes it with the bounds of gacTransTS and a smaller array would fail there.
        ReDim gacTransTS(28)
        'Section to hold the array of Filter Array settings - just created...no parent routine
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(28)

        ' Every statement starts with filter SQL type 1. Nothing later in this routine changes an
        ' entry, so all 28 keep that default.
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            'These values are all set to defaults - individual changes are made as needed below
            gayFilterSQLType(i) = 1
        Next

        ' Inside this block the leading-dot calls (.CreateTempTableConversion, .GetDBConcat,
        ' .GetDBIsNotBlankOrNull, .OracleUpdateStatementConversion) go to gcODBC, which supplies
        ' the database-specific pieces of each statement.
        With gcODBC
            ' Statement 1 is the DDL for the FI table. The helper returns the opening of the
            ' create statement for FITempTable, the column list is then appended in pieces, and
            ' the helper's on-commit-preserve-rows suffix follows the closing parenthesis. Every
            ' column that the later INSERT and UPDATE statements name must exist in this list.
            sSql = .CreateTempTableConversion(FITempTable, Nothing)
            'We are breaking this statement into two parts because there are more than 50 columns in the insert
            sSql = sSql & " (practice_id char(4) NOT NULL,  process_date varchar(8) null, acct_id uniqueidentifier null, acct_nbr numeric null, "
            sSql = sSql & "guar_id uniqueidentifier NULL, guar_type char(1) null, last_budget_letter_date char(8) null, budget_start_date char(8) null, "
            sSql = sSql & "budget_due_date char(8) null, budget_cycle char(5) null, budget_cycle_desc varchar(50) null, budget_num_payments numeric, "
            sSql = sSql & "budget_payment_amt numeric(19,2) null, budget_total_amt numeric(19,2) null, budget_delinquent_date char(8) null, "
            sSql = sSql & "budget_defunct_date char(8) null, budget_termination_date char(8) null, budget_remaining_amt numeric(19,2) null, "
            sSql = sSql & "budget_type char(1) null, budget_type_desc varchar(40) null,  create_timestamp datetime null, created_by int null, "
            sSql = sSql & "modify_timestamp datetime null, modified_by int null, creator_name varchar(40) null, modify_name varchar(40) null, "
            sSql = sSql & "name varchar(215) null, ssn char(9) null, date_of_birth char(8) null, patient_age char(8) null, sex char(1) null, "
            sSql = sSql & "sex_desc varchar(30) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, "
            sSql = sSql & "state char(3) null, zip char(9) null, phone varchar(10) null, country_id uniqueidentifier null, country_desc varchar(100) null, "
            sSql = sSql & "county_id uniqueidentifier null, county_desc varchar(100) null, contact varchar(40) null, contact_phone char(10) null, "
            sSql = sSql & "contact_phone_ext char(5) null, fax varchar(10) null, day_phone char(10) null, day_phone_ext varchar(10) null, "
            sSql = sSql & "email_address char(80) null, person_nbr char(12) null, source_type char(1) null, "

            ' The uds_* id columns are copied from person by statement 3. Each matching *_desc
            ' column is filled by its own lookup update: homeless status through veteran status in
            ' statements 10 to 20, and descendancy, IHS eligibility and tribal class in statements
            ' 23 to 25.
            sSql = sSql & "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, "
            sSql = sSql & "uds_migrant_worker_status_id uniqueidentifier null, "
            sSql = sSql & "uds_migrant_worker_status_desc varchar(100) null, "
            sSql = sSql & "uds_language_barrier_id uniqueidentifier null, "
            sSql = sSql & "uds_language_barrier_desc varchar(100) null, "
            sSql = sSql & "uds_primary_med_coverage_id uniqueidentifier null, "
            sSql = sSql & "uds_primary_med_coverage_desc varchar(100) null, "
            sSql = sSql & "uds_race_desc varchar(255), "
            sSql = sSql & "uds_ethnicity_id uniqueidentifier null, "
            sSql = sSql & "uds_ethnicity_desc varchar(100) null, "
            sSql = sSql & "uds_tribal_affiliation_id uniqueidentifier null, "
            sSql = sSql & "uds_tribal_affiliation_desc varchar(100) null, "
            sSql = sSql & "uds_blood_quantum_id uniqueidentifier null, "
            sSql = sSql & "uds_blood_quantum_desc varchar(100) null, "
            sSql = sSql & "uds_school_hlth_ctr_id uniqueidentifier null, "
            sSql = sSql & "uds_school_hlth_ctr_desc varchar(100), "
            sSql = sSql & "uds_pub_hsng_pri_care_id uniqueidentifier null, "
            sSql = sSql & "uds_pub_hsng_pri_care_desc varchar(100) null, "
            sSql = sSql & "uds_veteran_status char(1) null, "
            sSql = sSql & "uds_veteran_status_desc varchar(100) null, "
            sSql = sSql & "uds_consent_to_treat_ind char(1) null, "

            sSql = sSql & "uds_descendancy_id uniqueidentifier null, "
            sSql = sSql & "uds_descendancy_desc varchar(100) null, "
            sSql = sSql & "uds_ihs_elig_status_id uniqueidentifier null, "
            sSql = sSql & "uds_ihs_elig_status_desc varchar(100) null, "
            sSql = sSql & "uds_tribal_class_id uniqueidentifier null, "
            sSql = sSql & "uds_tribal_class_desc varchar(100) null, "
            sSql = sSql & "uds_consent_to_treat_date char(8) null, "

            sSql = sSql & "community_code_id uniqueidentifier null, "
            sSql = sSql & "community_code_desc varchar(100), "
            sSql = sSql & "enc_homeless_status_id uniqueidentifier, enc_homeless_status_desc varchar(100) null, "
            ' This line closes the column list, so person_id is the last column; a new column has
            ' to be inserted before it, or the closing parenthesis moved along with it.
            sSql = sSql & "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null," & "person_id uniqueidentifier  )" & .CreateTempTableOnCommitPreserveRows

            ' Slot 1 holds the create statement. The insert in slot 2 and every later update need
            ' the table it makes.
            gacTransTS(1).Sql = sSql

            'From accounts_budget insert into tmp_accounts_FI
            sSql = "INSERT INTO " & FITempTable & " (practice_id, acct_id, source_type, acct_nbr, guar_id, guar_type, last_budget_letter_date, "
            sSql = sSql & "budget_start_date, budget_due_date, budget_cycle, "
            sSql = sSql & " budget_num_payments, budget_payment_amt, budget_total_amt, budget_delinquent_date, budget_defunct_date, "
            sSql = sSql & " budget_termination_date, budget_remaining_amt, budget_type, "
            sSql = sSql & "create_timestamp, created_by, modify_timestamp,  modified_by ) "

            sSql = sSql & "SELECT  ab.practice_id, ab.acct_id, 'A', a.acct_nbr, a.guar_id, a.guar_type, ab.budget_last_letter_date, ab.budget_start_date, " & _
                "ab.budget_due_date, ab.budget_cycle, " & _
                "ab.budget_num_payments, " & _
                "ab.budget_payment_amt, ab.budget_total_amt, ab.budget_delinquent_date, ab.budget_defunct_date, ab.budget_termination_date, " & _
                "ab.budget_remaining_amt, ab.budget_type, ab.create_timestamp, ab.created_by, ab.modify_timestamp, ab.modified_by "
            ' Accounts are matched on both acct_id and practice_id, so a budget is loaded only
            ' when its account exists under the same practice. The clause ends with a space and no
            ' dangling AND. The filters defined below refer to the ab alias, which only this
            ' statement defines, and the practice filter's fragment begins with AND.
            sSql = sSql & "FROM accounts_budget ab, " & _
                "accounts a " & _
                "WHERE ab.active_ind = 'Y' AND " & _
                "ab.acct_id = a.acct_id AND " & _
                "ab.practice_id = a.practice_id "
            gacTransTS(2).Sql = sSql

            'Update to populate person data in FITempTable
            sSql = "UPDATE " & FITempTable &
                   " SET name = isnull(per.last_name,'') " & .GetDBConcat & " ', ' " & .GetDBConcat & " isnull(per.first_name,'') " & _
                                                                    .GetDBConcat &
                   " ' '  " & .GetDBConcat &
                   " CASE WHEN (" & .GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'') " & .GetDBConcat &
                   " ' (' " & .GetDBConcat & " isnull(per.nickname,'') " & .GetDBConcat & " ')' else isnull(per.middle_name,'') end~ " &
                  "ssn = per.ssn~ " &
                   "date_of_birth = per.date_of_birth~ " &
                   "patient_age = per.date_of_birth~ " &
                   "sex = per.sex~ " &
                   "address_line_1 = per.address_line_1~ " &
                   "address_line_2 = per.address_line_2~ " &
                   "city = per.city~ " &
                   "state = per.state~ " &
                   "zip = per.zip~ " &
                   "phone = per.home_phone~ " &
                   "country_id = per.country_id~ " &
                   "county_id = per.county_id~ " &
                   "day_phone = per.day_phone~ " &
                   "day_phone_ext = per.day_phone_ext~ " &
                   "email_address = per.email_address~ " &
                   "person_nbr = per.person_nbr~ " & _
                   "uds_homeless_status_id = per.uds_homeless_status_id~ " & _
                   "uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~ " &
                   " uds_language_barrier_id = per.uds_language_barrier_id~ " & _
                   "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~ " &
                   " uds_ethnicity_id = per.uds_ethnicity_id~ " & _
                   "uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " & _
                   "uds_blood_quantum_id = per.uds_blood_quantum_id~ " & _
                   "uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " & _
                   "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " & _
                   "uds_veteran_status = per.uds_veteran_status~ " & _
                   "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " & _
                   "uds_descendancy_id = per.uds_decendancy_id~ " &
                   "uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " & _
                   "uds_tribal_class_id = per.uds_tribal_class_id~ " & _
                   "uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " & _
                   "community_code_id = per.community_code_id~ " &
                   "primary_dental_prov_id = per.primary_dental_prov_id~ " &
                   "person_id = per.person_id " &
                   " FROM person per" &
                   " WHERE " & FITempTable & ".guar_id = per.person_id and " & FITempTable & ".guar_type = 'P'"

            ' Statement 3 copies person details onto rows whose guarantor is a person (guar_type
            ' 'P', guar_id matched to person_id). Assignments are joined with ~ instead of commas,
            ' and ~ is passed to OracleUpdateStatementConversion as the separator, which keeps
            ' them apart from the ', ' literal inside the name expression. The name is built as
            ' Last, First Middle, or as Last, First Middle (Nick) when a nickname is present.
            ' isnull turns each missing part into '' so the rest still forms a name.
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            ' patient_age receives the raw birth date, the same value as date_of_birth; no age is
            ' computed in SQL. person_id is set only on person rows, and statement 14 reads it.
            gacTransTS(3).Sql = sSql

            'Update to change for employer

            sSql = "UPDATE " & FITempTable & " " &
                "SET name = emp.name~ " &
                "phone = emp.phone~ " &
                "contact = emp.contact_last_name~ " &
                "contact_phone = emp.contact_phone~ " &
                "contact_phone_ext = emp.contact_phone_ext~ " &
                "fax = emp.fax~ " &
                "address_line_1 = emp.address_line_1~ " &
                "address_line_2 = emp.address_line_2~ " &
                "city = emp.city~ " &
                "state = emp.state~ " &
                "zip = emp.zip~ " &
                "country_id = emp.country_id~ " &
                "county_id = emp.county_id " &
                "FROM employer_mstr emp " &
                "WHERE " & FITempTable & ".guar_id = emp.employer_id and " & FITempTable & ".guar_type = 'E'"

            ' Statement 4 fills employer guarantors (guar_type 'E') from employer_mstr: name,
            ' phones, address and contact. contact takes only the contact's last name. Person-only
            ' fields such as ssn, sex, person_id and the UDS ids stay null on these rows, so
            ' lookups keyed on those fields leave their descriptions null.
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(4).Sql = sSql

            'Update to change for sex
            sSql = "UPDATE " & FITempTable & " SET sex_desc = ct.description FROM code_tables ct WHERE sex = ct.code and ct.code_type = 'sex'"

            ' Statements 5 to 7 turn codes copied by statements 3 and 4 into descriptions; the
            ' Gender Desc, County and Country columns name them through SQLStatement 5, 6 and 7. A
            ' code with no matching code_tables or mstr_lists entry leaves its description null.
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(5).Sql = sSql

            'Update to change for county

            sSql = "UPDATE " & FITempTable & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

            ' County and country both read mstr_lists. They differ only in the target column, the
            ' id column compared and the mstr_list_type value.
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(6).Sql = sSql

            'Update to change for country

            sSql = "UPDATE " & FITempTable & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

            ' country_id is filled by both statement 3 and statement 4, so this lookup covers
            ' person and employer guarantors alike.
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(7).Sql = sSql

            'Change to populate Budget Cycle Description
            sSql = "UPDATE " & FITempTable & " SET budget_cycle_desc = CASE budget_cycle WHEN '1D' THEN 'Every 1 Day'   WHEN '7D' THEN 'Every 7 Days'  " & _
                        " WHEN '10D' THEN 'Every 10 Days'   WHEN '12D' THEN 'Every 12 Days'   " & _
                        "WHEN '15D' THEN 'Every 15 Days'   WHEN '20D' THEN 'Every 20 Days'   " & _
                        "WHEN '25D' THEN 'Every 25 Days'   WHEN '30D' THEN 'Every 30 Days'   " & _
                        "WHEN 'W' THEN 'Every Week' END "

            ' Statements 8 and 9 decode with a CASE and no FROM, and they are not passed through
            ' OracleUpdateStatementConversion. The CASE has no ELSE, so an unlisted code gives
            ' NULL: '7D' becomes 'Every 7 Days', but a code such as '14D' leaves budget_cycle_desc
            ' null.
            gacTransTS(8).Sql = sSql

            'Change to populate Budget Type Description
            sSql = "UPDATE " & FITempTable & " SET budget_type_desc = CASE budget_type WHEN 'N' THEN 'Non-Perpetual'  " & _
                          " WHEN 'P' THEN 'Perpetual' END "
            ' Only 'N' and 'P' are described. Any other budget_type, including null, leaves
            ' budget_type_desc null.
            gacTransTS(9).Sql = sSql

            'Updates to change full UDS data
            sSql = "UPDATE " & FITempTable & " "
            ' From here most statements follow one pattern: look up the id copied by statement 3
            ' in mstr_lists under a fixed mstr_list_type and write the item description. Inserting
            ' or reordering a statement shifts the slot numbers that the columns' SQLStatement
            ' values rely on.
            sSql = sSql & "SET uds_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(10).Sql = sSql

            ' Same pattern as statement 10, with the migrant worker id and list type; it feeds the
            ' Migrant Worker column through SQLStatement 11.
            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(11).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_language_barrier_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(12).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_primary_med_coverage_desc = pm.payer_name "

            ' Enterprise preference 4020 decides whether the payer must also be listed among the
            ' current practice's 'PY' master files. When the preference is on, a payer not
            ' attached to gcMisc.PracticeID leaves uds_primary_med_coverage_desc null even though
            ' the payer exists. In both branches a payer whose delete_ind is 'Y' is skipped, and a
            ' null delete_ind counts as not deleted.
            If gcODBC.GetEnterprisePref(4020, False) Then
                sSql = sSql & "FROM payer_mstr pm, practice_mstr_files pmf "
                ' The practice id is embedded as a literal with each single quote doubled so that
                ' it stays inside the quotes; a value such as ab'c is written as 'ab''c'.
                sSql = sSql & "where pmf.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and pmf.mstr_file_type = 'PY' and " & _
                              "pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & _
                              FITempTable & ".uds_primary_med_coverage_id = pm.payer_id "
            Else
                ' Without the preference, any payer that is not marked deleted matches on payer_id
                ' alone.
                sSql = sSql & "FROM payer_mstr pm "
                sSql = sSql & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & FITempTable & ".uds_primary_med_coverage_id = pm.payer_id "
            End If

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(13).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            ' Race comes from a database function keyed on person_id, which only statement 3
            ' fills. This update therefore depends on statement 3 having run, and employer rows
            ' still have a null person_id when it does.
            sSql = sSql & "SET uds_race_desc = dbo.fn_get_person_race(person_id) "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(14).Sql = sSql

            ' Ethnicity follows the mstr_lists pattern with list type 'uds_ethnicity'; the
            ' Ethnicity column names it through SQLStatement 15.
            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_ethnicity_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ethnicity' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(15).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(16).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            ' Blood quantum follows the same pattern and feeds the Blood Quantum column through
            ' SQLStatement 17.
            sSql = sSql & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(17).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(18).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(19).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            ' Veteran status is a code stored directly on the row, so its description comes from
            ' code_tables rather than mstr_lists, as sex does in statement 5.
            sSql = sSql & "SET uds_veteran_status_desc = ct.description FROM code_tables ct WHERE " & FITempTable & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(20).Sql = sSql

            'Update to set the Created and Modified Names
            sSql = "UPDATE " & FITempTable & " "
            ' Statements 21 and 22 build user names as Last, First MI from user_mstr, wrapping
            ' each part in isnull so that one missing part becomes '' rather than spoiling the
            ' whole value. created_by and modified_by come from the budget row through statement
            ' 2. The Created By and Modified By columns name these statements through SQLStatement
            ' 21 and 22.
            sSql = sSql & "SET creator_name = isnull(um.last_name,'') " & .GetDBConcat & " ', ' " & .GetDBConcat & " isnull(um.first_name,'') " & _
                            .GetDBConcat & " ' ' " & .GetDBConcat & " isnull(um.mi,'') "
            sSql = sSql & "FROM user_mstr um "
            sSql = sSql & "WHERE " & FITempTable & ".created_by = um.user_id"

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(21).Sql = sSql

            sSql = "UPDATE " & FITempTable & " "
            ' The same name expression as statement 21, but keyed on modified_by. A budget never
            ' modified, or one whose user is not in user_mstr, keeps modify_name null.
            sSql = sSql & "SET modify_name = isnull(um.last_name,'') " & .GetDBConcat & " ', ' " & .GetDBConcat & " isnull(um.first_name,'') " & _
                            .GetDBConcat & " ' ' " & .GetDBConcat & " isnull(um.mi,'') "
            sSql = sSql & "FROM user_mstr um "
            sSql = sSql & "WHERE " & FITempTable & ".modified_by = um.user_id"

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(22).Sql = sSql

            'Change to populate Descendancy Desc
            sSql = "UPDATE " & FITempTable & " "
            ' Statements 23 to 25 extend the mstr_lists pattern to the descendancy, IHS
            ' eligibility and tribal classification ids that statement 3 copies. Their columns
            ' name them with the numeric SQLStatement values 23 to 25.
            sSql = sSql & "SET uds_descendancy_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(23).Sql = sSql

            'Change to populate IHS Eligibility status Desc
            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc  FROM mstr_lists ml WHERE " & FITempTable & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(24).Sql = sSql
            'End of change to populate IHS Eligibility status Desc

            'Change to populate Tribal Classification Beneficiary Desc
            sSql = "UPDATE " & FITempTable & " "
            sSql = sSql & "SET uds_tribal_class_desc = ml.mstr_list_item_desc  FROM mstr_lists ml WHERE " & FITempTable & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(25).Sql = sSql
            'End of change to populate Tribal Classification Beneficiary Desc

            'Change to populate Community Code Desc
            sSql = "UPDATE " & FITempTable & " "
            ' The community code id also comes from person through statement 3. Its list type is
            ' 'uds_community_code'.
            sSql = sSql & "SET community_code_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "

            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(26).Sql = sSql
            'End of change to populate Community Code Desc

            'Update Homelss Status
            sSql = "UPDATE " & FITempTable & " "
            ' Encounter homeless status reads the same 'uds_homeless_status' list as statement 10,
            ' but from enc_homeless_status_id, which is a separate column of the FI table.
            sSql = sSql & "SET enc_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & FITempTable & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(27).Sql = sSql

            'Update to set the Primary Dental Prov
            sSql = "UPDATE " & FITempTable & " "
            ' Statement 28 resolves the dental provider id copied from person to
            ' provider_mstr.description; the not-null test limits the update to rows that have
            ' such an id. The alias pm means provider_mstr here and payer_mstr in statement 13,
            ' while the final select uses pm for practice. Each alias is local to its own
            ' statement.
            sSql = sSql & "SET primary_dental_prov_name = pm.description FROM provider_mstr pm WHERE " & _
                    FITempTable & ".primary_dental_prov_id = pm.provider_id and " & FITempTable & ".primary_dental_prov_id is not null "
            sSql = .OracleUpdateStatementConversion(sSql, "~")
            gacTransTS(28).Sql = sSql

        End With 'gcODBC

        'End prep of temp table
        'Filter Fields in Report
        gacFilterFields = Nothing
        ' Two filters are defined, in slots 1 and 2. iRptFTInfo tracks the current slot, and this
        ' ReDim has to grow with it if a filter is added.
        ReDim gacFilterFields(2)
        gacFilterFields(1) = New MITAREXRptFilterFields
        iRptFTInfo = 1
        'Filter: Create Date
        With gacFilterFields(iRptFTInfo)
            ' The filter is written against ab.create_timestamp, and ab exists only in statement
            ' 2, the accounts_budget insert. It therefore narrows which budgets enter the FI
            ' table, not the final select over it.
            .SQLInfo = " ab.create_timestamp "
            .DataType = 1  'Text Filter
            .FormatString = "YYYYMMDD"
            ' The default is two quoted YYYYMMDD values joined by and, running from the fixed
            ' lower bound to the database date, for example '19500101' and '<today as YYYYMMDD>'.
            .DefaultData = "'" & sPrevRptDate & "' and '" & sTodaysDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2  'Temp Table Query
            .DateType = 18
            .IncludeFilter = True  'Include in Filter Query
        End With

        'Filter: Practices
        gacFilterFields(2) = New MITAREXRptFilterFields
        ' The counter is advanced before use, so this filter lands in slot 2, the object created
        ' just above.
        iRptFTInfo = iRptFTInfo + 1

        With gacFilterFields(iRptFTInfo)
            .DataType = 21  'ListDataType - Practice
            .TabType = CStr(6)  'Practice Tab
            .SQLStatement = 2  'Temp Table Query
            ' The fragment begins with AND and joins ab.practice_id to the PR temp table
            ' registered in gacTempTbls(2). When it is added to statement 2, only budgets whose
            ' practice appears in that table are kept.
            .TempTableSQL = "AND ab.practice_id = " & PrPrPlTempTable & ".practice_id"
            .IncludeFilter = True  'Include in Filter Query
        End With

        'Transaction and Columns in Report
        gcTrans = New MITAREXTransType
        ' gcTrans holds the final query, which reads the FI table after the statements above have
        ' filled it.
        With gcTrans
            .Init()

            .Trans = "select"

            ' The FI table is aliased tmp and practice is aliased pm; columns that are qualified
            ' in the list below use those aliases.
            .Table = FITempTable & " tmp, practice pm"

            ' This is what the final select returns. Each gacColumns entry's FilterColumn names
            ' one or more of these expressions; the multi-field entries, such as
            ' city/state/zip/country_id and day_phone/day_phone_ext, are each shown by a single
            ' report column.
            .Columns = "pm.practice_name, name, person_nbr, acct_nbr, ssn, date_of_birth, patient_age, sex, sex_desc, tmp.address_line_1, tmp.address_line_2, " & _
                                  "tmp.city, tmp.state, tmp.zip, tmp.country_id, tmp.phone, day_phone, day_phone_ext, email_address, " & _
                                  "county_desc, country_desc, contact, contact_phone, contact_phone_ext, process_date, budget_type_desc, budget_cycle_desc, " & _
                                  "budget_start_date, budget_due_date, last_budget_letter_date, budget_delinquent_date, budget_defunct_date, " & _
                                  "budget_termination_date, budget_num_payments, budget_payment_amt, budget_total_amt, budget_remaining_amt, " & _
                                  "tmp.create_timestamp, creator_name, tmp.modify_timestamp, modify_name, tmp.practice_id, guar_type, guar_id, " & _
                                  "acct_id, source_type, "
            ' The UDS part of the list runs in a different order from the column blocks below (for
            ' example, consent_to_treat_ind comes before descendancy here but after community code
            ' in the columns). The pairing goes by FilterColumn name, not by position.
            .Columns = .Columns & "uds_homeless_status_desc, uds_migrant_worker_status_desc, uds_language_barrier_desc, uds_primary_med_coverage_desc, uds_race_desc, " & _
                                     "uds_ethnicity_desc, uds_tribal_affiliation_desc, uds_blood_quantum_desc, uds_school_hlth_ctr_desc, " & _
                                     "uds_pub_hsng_pri_care_desc, uds_veteran_status_desc, uds_consent_to_treat_ind, " & _
                                     "uds_descendancy_desc, uds_ihs_elig_status_desc, uds_tribal_class_desc, " & _
                                     "uds_consent_to_treat_date, community_code_desc, primary_dental_prov_name, enc_homeless_status_desc "

            ' The inner join on practice_id drops any FI row whose practice has no practice
            ' record. Ordering by practice name and then guarantor name matches SortOrder 1 and 2
            ' on the first two columns.
            .Where = "Where tmp.practice_id = pm.practice_id "
            .OrderBy = "Order by pm.practice_name, name "
        End With

        gacColumns = Nothing
        'ReDim the columns array to the number of columns for the report.
        ReDim gacColumns(60)
        ' Exactly 60 columns are configured below, filling slots 1 to 60, so this bound has to be
        ' raised when a column is added. FilterType 6 is the default. Overrides are 1 for practice
        ' name, 2 for the char(8) date columns, 3 for account number, age and payment count, 5 for
        ' money and 9 for timestamps.
        For j = 1 To UBound(gacColumns)
            gacColumns(j) = New MITAREXReportColumns
            'Set the default column types - no individual changes needed unless the column is totaled
            gacColumns(j).FilterType = 6
        Next

        ' cCols is bumped before every block, so the order of the blocks decides which slot each
        ' column occupies.
        cCols = 1
        ' Prac Name
        With gacColumns(cCols)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            ' Only this column carries ColumnGroupBy and PageBreak, and its SortOrder 1 matches
            ' the first key of the OrderBy.
            .ColumnGroupBy = True
            .FilterColumn = "pm.practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = 1
        End With

        cCols = cCols + 1
        ' Guar Name
        With gacColumns(cCols)
            .ColumnName = "Guar Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            .SortOrder = 2
            ' SortOrder 2 matches the second OrderBy key, name, which statements 3 and 4 fill for
            ' person and employer guarantors.
            .ColumnAlias = 3

        End With

        cCols = cCols + 1
        'Per Nbr 
        With gacColumns(cCols)
            .ColumnName = "Per Nbr"
            ' Many detail columns, from here through the contact and audit fields, take width 0
            ' instead of a positive width. Width -1 appears only on the five key columns near the
            ' end and on the UDS columns when preference 4084 is off.
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        cCols = cCols + 1
        'Guar Acct Nbr
        With gacColumns(cCols)
            .ColumnName = "Acct Nbr"
            .ColumnWidth = 53
            .FilterColumn = "acct_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 4
            .FilterType = 3
            ' Twelve # placeholders print the numeric account number as plain digits with no
            ' grouping separators or decimals; for example, 1234 prints as 1234.
            .ColumnFormat = "############"
        End With

        cCols = cCols + 1
        'SSN
        With gacColumns(cCols)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With

        cCols = cCols + 1
        'Date of Birth
        With gacColumns(cCols)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            ' Birth date is a char(8) YYYYMMDD string, so it takes date format 13 and date
            ' FilterType 2, like the budget dates below.
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Pat Age
        With gacColumns(cCols)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            ' The value is the same birth-date string as Birth Dt. This column differs only by
            ' FormatCol 24 instead of 13 and by FilterType 3 instead of 2.
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = 3
        End With

        cCols = cCols + 1
        'Gender
        With gacColumns(cCols)
            .ColumnName = "Gen"
            .ColumnWidth = 0
            .FilterColumn = "sex"
            .ColumnAlias = 7
        End With

        cCols = cCols + 1
        'Gender Desc
        With gacColumns(cCols)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            ' "5" is the slot in gacTransTS of the update that fills sex_desc. The same pairing
            ' holds for County (6), Country (7), Created By (21), Modified By (22) and the UDS,
            ' community, encounter and dental columns (10 to 28).
            .SQLStatement = "5"
            .ColumnAlias = 8
        End With

        cCols = cCols + 1
        'Addr Line 1
        With gacColumns(cCols)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_1"
            .ColumnAlias = 9
        End With

        cCols = cCols + 1
        'Addr Line 2
        With gacColumns(cCols)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "tmp.address_line_2"
            .ColumnAlias = 10
        End With

        cCols = cCols + 1
        'City, State Zip
        With gacColumns(cCols)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' One report column spans four select expressions and FormatCol 21 renders them
            ' together. country_id is carried as the raw id, while the description is available
            ' separately in Country.
            .FilterColumn = "tmp.city, tmp.state, tmp.zip, tmp.country_id"
            .FormatCol = 21
            .ColumnAlias = 11
        End With

        cCols = cCols + 1
        'Hm Phone
        With gacColumns(cCols)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "tmp.phone"
            .FormatCol = 5
            ' phone holds the person's home phone or the employer phone, depending on which of
            ' statements 3 and 4 matched the row.
            .ColumnAlias = 12
        End With

        cCols = cCols + 1
        'Day Phone
        With gacColumns(cCols)
            .ColumnName = "Day Phone"
            .ColumnWidth = 150
            ' Day phone and its extension share one column with FormatCol 12, the same format used
            ' for the employer contact phone below.
            .FilterColumn = "tmp.day_phone, tmp.day_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 13
        End With

        cCols = cCols + 1
        'Email Address
        With gacColumns(cCols)
            .ColumnName = "Email Addr"
            .ColumnWidth = 0
            .FilterColumn = "tmp.email_address"
            .ColumnAlias = 14
        End With

        cCols = cCols + 1
        'County
        With gacColumns(cCols)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            ' SQLStatement 6 ties this column to the county lookup; county_id itself comes from
            ' statement 3 or 4.
            .SQLStatement = "6"
            .ColumnAlias = 15
        End With

        cCols = cCols + 1
        'Country
        With gacColumns(cCols)
            .ColumnName = "Country"
            .ColumnWidth = 0
            .FilterColumn = "country_desc"
            .SQLStatement = "7"
            .ColumnAlias = 16
        End With

        cCols = cCols + 1
        'Emp Cont
        With gacColumns(cCols)
            .ColumnName = "Emp Cont"
            .ColumnWidth = 0
            .FilterColumn = "contact"
            ' contact holds only the employer contact's last name from statement 4 and stays null
            ' for person guarantors.
            .ColumnAlias = 722
        End With

        cCols = cCols + 1
        'Emp Ext
        With gacColumns(cCols)
            .ColumnName = "Emp Ext"
            .ColumnWidth = 0
            .FilterColumn = "contact_phone, contact_phone_ext"
            .FormatCol = 12
            .ColumnAlias = 17
        End With

        cCols = cCols + 1
        'Process Date
        With gacColumns(cCols)
            .ColumnName = "Process Dt"
            .ColumnWidth = 0
            ' process_date is a column of the FI table but is not named in the insert or in any
            ' update above.
            .FilterColumn = "process_date"
            .FormatCol = 13
            .ColumnAlias = 28
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Budget Type Desc
        With gacColumns(cCols)
            .ColumnName = "Bdg Type Desc"
            .ColumnWidth = 53
            .FilterColumn = "budget_type_desc"
            ' Budget type and cycle descriptions come from the CASE updates in statements 8 and 9,
            ' and these two columns do not name them through SQLStatement.
            .ColumnAlias = 2092
        End With

        cCols = cCols + 1
        'Budget Cycle Desc
        With gacColumns(cCols)
            .ColumnName = "Bdg Cycle Desc"
            .ColumnWidth = 53
            .FilterColumn = "budget_cycle_desc"
            .ColumnAlias = 2093
        End With

        cCols = cCols + 1
        'Budget Start Date
        With gacColumns(cCols)
            .ColumnName = "Bdg St Dt"
            .ColumnWidth = 58
            .FilterColumn = "budget_start_date"
            .FormatCol = 13
            .ColumnAlias = 36
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Budget Due Date
        With gacColumns(cCols)
            ' The caption speaks of the next letter, but the column is bound to budget_due_date,
            ' as FilterColumn shows.
            .ColumnName = "Bdg Nxt Let"
            .ColumnWidth = 58
            .ColumnType = 2
            .FilterColumn = "budget_due_date"
            .FormatCol = 13
            .ColumnAlias = 37
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Last Budget Letter Date
        With gacColumns(cCols)
            .ColumnName = "Lst Bdg Let"
            .ColumnWidth = 58
            .ColumnType = 2
            .FilterColumn = "last_budget_letter_date"
            .FormatCol = 13
            .ColumnAlias = 38
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Budget Delinquent Date
        With gacColumns(cCols)
            .ColumnName = "Delinq Dt"
            .ColumnWidth = 58
            .ColumnType = 2
            .FilterColumn = "budget_delinquent_date"
            .FormatCol = 13
            .ColumnAlias = 39
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Change Budget Defunct Date to Pre-List Date
        'Budget Defunct Date
        With gacColumns(cCols)
            .ColumnName = "Pre-List Dt"
            .ColumnWidth = 58
            .ColumnType = 2
            .FilterColumn = "budget_defunct_date"
            .FormatCol = 13
            .ColumnAlias = 2095
            ' Like the other budget dates, the value is a char(8) string copied from
            ' accounts_budget, so it uses FormatCol 13 and FilterType 2.
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Budget Termination Date
        With gacColumns(cCols)
            .ColumnName = "Term Dt"
            .ColumnWidth = 58
            .ColumnType = 2
            .FilterColumn = "budget_termination_date"
            .FormatCol = 13
            .ColumnAlias = 40
            .FilterType = 2
        End With

        cCols = cCols + 1
        'Budget Number of Payments
        With gacColumns(cCols)
            .ColumnName = "# Pmt"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "budget_num_payments"
            .ColumnAlias = 41
            ' The payment count is numeric in the FI table, so it takes FilterType 3 and right
            ' alignment (ColumnAlign 2) like the account number.
            .FilterType = 3

        End With

        cCols = cCols + 1
        'Budget Payment Amount
        With gacColumns(cCols)
            .ColumnName = "Bdg Pmt Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            ' The two format sections differ only by the leading minus: 1234.5 shows as $1,234.50
            ' and -20 as -$20.00.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_payment_amt"
            .ColumnAlias = 42
            .FilterType = 5
        End With

        cCols = cCols + 1
        'Beginning Budget Total Amount
        With gacColumns(cCols)
            .ColumnName = "Beg Bdg Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_total_amt"
            .ColumnAlias = 43
            ' budget_total_amt is numeric(19,2), so the two-decimal format shows it without
            ' rounding.
            .FilterType = 5
        End With

        cCols = cCols + 1
        'Budget Remaining Amt
        With gacColumns(cCols)
            .ColumnName = "Bdg Rem Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterColumn = "budget_remaining_amt"
            ' The remaining amount is copied as stored in accounts_budget; nothing here derives it
            ' from the total and the payments.
            .ColumnAlias = 2094
            .FilterType = 5
        End With

        cCols = cCols + 1
        'Created Date
        With gacColumns(cCols)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.create_timestamp"
            ' Created and modified timestamps are datetime in the FI table, unlike the char(8)
            ' budget dates, which is why they use FormatCol 39 and FilterType 9 instead of 13 and
            ' 2.
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 9
        End With

        cCols = cCols + 1
        'Created By Name
        With gacColumns(cCols)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            ' creator_name is filled only by statement 21, which this value names.
            .SQLStatement = "21"
            .ColumnAlias = 202
        End With

        cCols = cCols + 1
        'Modified Date
        With gacColumns(cCols)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "tmp.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        cCols = cCols + 1
        'Modified By Name
        With gacColumns(cCols)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "modify_name"
            .SQLStatement = "22"
            .ColumnAlias = 204
        End With

        cCols = cCols + 1
        'Prac ID
        With gacColumns(cCols)
            .ColumnName = "Prac ID"
            ' The five key columns from here through Source Type all take width -1, each with its
            ' own ColumnType (1, 8, 7, 6 and 2).
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "tmp.practice_id"
            .ColumnAlias = 68
        End With

        cCols = cCols + 1
        'Guar Type
        With gacColumns(cCols)
            .ColumnName = "Guar Type"
            .ColumnWidth = -1
            .ColumnType = 8
            .FilterColumn = "guar_type"
            ' guar_type is 'P' or 'E' for the rows that statements 3 and 4 enrich; rows of any
            ' other type keep null name and address fields.
            .ColumnAlias = 70
        End With

        cCols = cCols + 1
        'Guar ID
        With gacColumns(cCols)
            .ColumnName = "Guar ID"
            .ColumnWidth = -1
            .FilterColumn = "guar_id"
            .ColumnType = 7
            ' guar_id holds the person id or the employer id, depending on guar_type.
            .ColumnAlias = 71
        End With

        cCols = cCols + 1
        'Account ID 
        With gacColumns(cCols)
            .ColumnName = "Acct ID - Hidden"
            .ColumnWidth = -1
            .FilterColumn = "acct_id"
            ' acct_id is the only DrillColumn in the report. It is copied from accounts_budget by
            ' statement 2, so every row has one.
            .DrillColumn = True
            .ColumnType = 6
            .ColumnAlias = 72
        End With

        cCols = cCols + 1
        'Source Type
        With gacColumns(cCols)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .ColumnType = 2
            .FilterColumn = "source_type"
            ' source_type is always 'A', because statement 2 inserts that literal.
            .ColumnAlias = 69
        End With

        cCols = cCols + 1
        'uds_homeless_status_desc
        With gacColumns(cCols)
            ' Enterprise preference 4084 switches each UDS column between a readable caption with
            ' width 0 and the raw column name with width -1. IIf evaluates both branches and
            ' returns Object, which Option Strict Off lets these properties accept. The local
            ' Object variables are scoped to this With block, so each block below can declare the
            ' same names again.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Homeless Status", "uds_homeless_status_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "10"
            ' SQLStatement "10" points to the homeless status lookup. The blocks that follow
            ' repeat this shape with statements 11 to 20.
            .ColumnAlias = 404
        End With

        cCols = cCols + 1
        'uds_migrant_worker_status_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "11"
            .ColumnAlias = 405
        End With

        cCols = cCols + 1
        'uds_language_barrier_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Language Barrier", "uds_language_barrier_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "12"
            .ColumnAlias = 406
        End With

        cCols = cCols + 1
        'uds_primary_med_coverage_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Primary Medical", "uds_primary_med_coverage_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "13"
            .ColumnAlias = 407
        End With

        cCols = cCols + 1
        'uds_race_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Race", "uds_race_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_race_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "14"
            ' Race has no id column; its text comes from the function call in statement 14, which
            ' this column names.
            .ColumnAlias = 2283
        End With

        cCols = cCols + 1
        'uds_ethnicity_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Ethnicity", "uds_ethnicity_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_ethnicity_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "15"
            .ColumnAlias = 2284
        End With

        cCols = cCols + 1
        'uds_tribal_affiliation_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "16"
            .ColumnAlias = 2285
        End With

        cCols = cCols + 1
        'uds_blood_quantum_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Blood Quantum", "uds_blood_quantum_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "17"
            .ColumnAlias = 2286
        End With

        cCols = cCols + 1
        'uds_school_hlth_ctr_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "18"
            .ColumnAlias = 2203
        End With

        cCols = cCols + 1
        'uds_pub_hsng_pri_care_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "19"
            .ColumnAlias = 2202
        End With

        cCols = cCols + 1
        'uds_veteran_status_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Veteran Status", "uds_veteran_status_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = "20"
            .ColumnAlias = 2287
        End With

        cCols = cCols + 1
        'uds_descendancy_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Descendancy", "uds_descendancy_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = iNonFltrColAlgn
            ' From here the SQLStatement values are written as numbers instead of strings, still
            ' naming slots 23 to 25; Option Strict Off lets both forms compile.
            .SQLStatement = 23
            .ColumnAlias = 2464
        End With

        cCols = cCols + 1
        'uds_ihs_elig_status_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = 24
            .ColumnAlias = 2462
        End With

        cCols = cCols + 1
        'uds_tribal_class_desc
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = 25
            .ColumnAlias = 2463
        End With

        cCols = cCols + 1
        'uds_community_code
        With gacColumns(cCols)
            ' Community Code has a fixed caption and width 0 regardless of preference 4084, unlike
            ' the UDS columns around it.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = 26
            .ColumnAlias = 2289
        End With

        cCols = cCols + 1
        'uds_consent_to_treat_ind
        With gacColumns(cCols)
            ' The two consent columns show values copied straight from person, so neither has an
            ' SQLStatement. The indicator uses FormatCol 45, and the char(8) date uses the usual
            ' date format 13 with FilterType 2.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            Dim iNonFilterColWidth1 As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With

        cCols = cCols + 1
        'uds_consent_to_treat_date
        With gacColumns(cCols)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            Dim iNonFilterColWidth1 As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = 2
            .ColumnAlias = 2469
        End With

        cCols = cCols + 1
        'enc_homeless_status_desc
        With gacColumns(cCols)
            ' enc_homeless_status_desc is filled by statement 27, which reads the encounter id and
            ' not the person's uds_homeless_status_id.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Enc Homeless Status", "enc_homeless_status_desc")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = 27
            .ColumnAlias = 2503
        End With

        cCols = cCols + 1
        'primary_dental_prov_name
        With gacColumns(cCols)
            ' This is the 60th block, the last slot of gacColumns. It names statement 28, the
            ' provider_mstr lookup.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(4084, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            Dim iNonFilterColWidth1 As Object = 0
            Dim iNonFltrColAlgn As Object = 0
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(4084, False), iNonFilterColWidth1, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = iNonFltrColAlgn
            .SQLStatement = 28
            .ColumnAlias = 2504
        End With

        cCols = cCols + 1
    End Sub

End Module
