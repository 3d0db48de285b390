' Builds the SQL batch, the main query and the column layout for an anesthesia concurrency audit
' report, passing everything out through shared globals rather than return values. The one routine
' fills modReport.gacTempTbls with three local temp tables. It appends statements in code order to
' modReport.gacTransTS, with a matching entry in modReport.gayFilterSQLType, then sets gcTrans to
' select from those tables and fills gacColumns. The statements copy three caller-named tables
' into the local ones and enrich the charge rows from encounter, charge, provider, person, payer,
' code and transaction tables. They then drop the caller's tables and recreate them from the
' enriched copies, and later statements depend on what earlier ones wrote, so the batch entries
' must run from index 1 upward before the main query.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Sql.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Security

Module modAnesConcurAudit

    ''' <summary>
    ''' The three arguments are used only as table names: the routine never assigns them, reads each
    ''' named table near the start of the batch and replaces it near the end with a copy of the
    ''' local table. Each must already exist with its columns in exactly the order of the matching
    ''' local table, because rows move with Select * and no column list.
    ''' </summary>
    Public Sub NGSetupAnesthesiaConcurrencyAudit(ByRef sFinTmpTblRet As String, ByRef sXREFTmpTblRet As String, ByRef sStatusTmpTblRet As String)

        'Setup Temp Tables
        ReDim modReport.gacTempTbls(3)
        ' i is reused later as the cursor through gacColumns, so its Short range must cover the
        ' column count of 57.
        Dim i As Short
        ' Slot 0 of each global array stays empty; every loop and index in this routine starts at
        ' 1.
        For i = 1 To UBound(modReport.gacTempTbls)
            modReport.gacTempTbls(i) = New TempTables.BelraVo
        Next i

        Dim sFinTmpTbl As String
        ' The batch reads from the caller's table and later drops the caller's table, so each
        ' generated local name must differ from the matching caller name.
        sFinTmpTbl = gcReportMisc.GetRptTempTableName("FA")

        Dim sXREFTmpTbl As String
        sXREFTmpTbl = gcReportMisc.GetRptTempTableName("XR")

        Dim sStatusTmpTbl As String
        sStatusTmpTbl = gcReportMisc.GetRptTempTableName("ST")

        ' Slot 1 holds the charge table, slot 2 the cross-reference table and slot 3 the status
        ' table, all with the same type and flag values.
        modReport.gacTempTbls(1).TempTblName = sFinTmpTbl
        modReport.gacTempTbls(1).TempTblType = 1
        modReport.gacTempTbls(1).TempTblAll = True

        modReport.gacTempTbls(2).TempTblName = sXREFTmpTbl
        modReport.gacTempTbls(2).TempTblType = 1
        modReport.gacTempTbls(2).TempTblAll = True

        modReport.gacTempTbls(3).TempTblName = sStatusTmpTbl
        modReport.gacTempTbls(3).TempTblType = 1
        modReport.gacTempTbls(3).TempTblAll = True

        ' Both arrays start with one usable slot and grow by one per statement, so gacTransTS(n)
        ' and gayFilterSQLType(n) always describe the same statement, and every entry here gets
        ' filter type 1.
        ReDim modReport.gacTransTS(1)
        ReDim modReport.gayFilterSQLType(1)
        Dim sSql As String
        For i = 1 To UBound(modReport.gacTransTS)
            modReport.gacTransTS(i) = New Odbc.MITAREXTransTSType
            modReport.gayFilterSQLType(i) = 1
        Next i
        ' iCurrIndex is the index of the last filled statement slot; each block below increments
        ' it before growing both arrays, so the array order of the statements follows their order
        ' in this code.
        Dim iCurrIndex As Int64
        iCurrIndex = 1


        ' The charge table holds current charge fields, old_ copies taken from the source charge,
        ' anesthesia configuration and contract fields, and the four concurrency counts and audit
        ' indicators, which no statement in the batch writes and so come only from the caller's
        ' rows. Its column order must match the caller's table column for column, since rows move
        ' in both directions with Select *.
        sSql = MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableConversion(sFinTmpTbl, Nothing) & "(practice_id char(4) NULL, charge_id uniqueidentifier NULL, source_charge_id uniqueidentifier NULL, person_id uniqueidentifier NULL, source_id uniqueidentifier NULL, location_id uniqueidentifier NULL, service_item_lib_id uniqueidentifier NULL, service_item_id varchar(12) NULL, amt numeric(19, 2) NULL, quantity numeric(19, 2) NULL, unit_price numeric(19, 2) NULL, begin_date_of_service varchar(8) NULL, end_date_of_service varchar(8) NULL, modifier_1 char(2) NULL, modifier_2 char(2) NULL, modifier_3 char(2) NULL, modifier_4 char(2) NULL, status char(1) NULL, rendering_id uniqueidentifier NULL, cpt4_code_id varchar(13) NULL, place_of_service char(2) NULL, closing_date varchar(8) NULL, start_time char(4) NULL, stop_time char(4) NULL, total_time char(4) NULL, base_unit int NULL, alt_code varchar(10) NULL, referring_name varchar(75) NULL, referring_id uniqueidentifier NULL, anesthesia_billing_ind char(1) NULL, anesthesia_units numeric(19, 2) NULL, enc_nbr numeric(12, 0) NULL, cob1_payer_id uniqueidentifier NULL, encounter_rendering_id uniqueidentifier NULL, medical_director_id uniqueidentifier NULL, concur_supv_for_supv int, concur_rend_for_supv int, concur_supv_for_rend int, concur_rend_for_rend int, supervisor_name varchar(75) null, rendering_name varchar(75) null, patient_name varchar(150) null, payer_name varchar(100) null, conc_supv_times varchar(1000) null, audit_pass_ind char(1) NULL, audit_hold_ind char(1) NULL, exempt_enc_concur_ind char(1) NULL, error_severity char(1) NULL, modifier_units numeric(19,2) null, time_based_units numeric(19,2) null, old_amt numeric(19, 2) NULL, old_modifier_units numeric(19,2) null, old_time_based_units numeric(19,2) null,old_modifier_1 char(2) NULL, old_modifier_2 char(2) NULL, old_modifier_3 char(2) NULL, old_modifier_4 char(2) NULL, old_base_unit int NULL, old_anesthesia_units numeric(19, 2) NULL, old_unit_price numeric(19, 2) NULL ,anes_lib_config_id uniqueidentifier NULL, anes_lib_config_desc varchar(50) NULL, anes_mins_per_unit int NULL, anes_flat_rate_ind char(1) NULL, anes_round_code int NULL, anes_round_desc varchar(50) NULL, batch_info varchar(40) NULL,anes_med_dir_cd int NULL,anes_med_dir_desc varchar(80) NULL,anes_sysmed_dir_cd varchar(2) NULL,anes_sysmed_dir_desc varchar(80) NULL, contract_trans_code uniqueidentifier NULL,contract_trans_desc varchar(50) NULL, contract_allwd_unit_price numeric(19,2) NULL, contract_allwd_amt numeric(19,2) NULL, contract_adj_amt numeric(19,2) NULL , exempt_con_adj_ind char(1) NULL, cob2_amt numeric(19,2) null, cob3_amt numeric(19,2) null, pat_amt numeric(19,2) null   ) " & MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' Each cross-reference row pairs an audited charge_id with a concurrent charge_id; a
        ' charge may have many rows, and the concurrent-times list near the end reads them.
        sSql = MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableConversion(sXREFTmpTbl, Nothing) & "(audit_charge_id uniqueidentifier NULL, concur_charge_id uniqueidentifier NULL) " & MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        iCurrIndex += 1
        ' Every block from here on uses this append pattern: bump the index, grow both arrays
        ' keeping existing entries, create the statement object, set filter type 1 and attach the
        ' SQL.
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql


        'Status Temp Table
        sSql = MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableConversion(sStatusTmpTbl, Nothing) & "(audit_charge_id uniqueidentifier NULL, audit_status varchar(1000) null) " & MITAREXFinancialRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()
        ' A charge may have zero, one or several rows here, which shapes the output of the main
        ' select's join.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' The copy from the caller must follow the three creates and precede every update, since
        ' all later statements work only on the local tables.
        sSql = "Insert into " & sFinTmpTbl & " Select * from " & sFinTmpTblRet
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' The cross-reference and status copies are plain Select * moves, so each caller table
        ' must have exactly the two columns declared above, in that order.
        sSql = "Insert into " & sXREFTmpTbl & " Select * from " & sXREFTmpTblRet
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "Insert into " & sStatusTmpTbl & " Select * from " & sStatusTmpTblRet
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' Severity is set in three passes, and their order decides the result: 'C' for
        ' audit_pass_ind 'N', 'F' for 'Y', then 'W' overwriting either when its conditions hold. A
        ' row with audit_pass_ind 'Y' and audit_hold_ind 'Y' becomes 'F' and then 'W'. A row with
        ' a null audit_pass_ind gets no severity unless exempt_enc_concur_ind is 'Y', because the
        ' null also makes the != 'N' test fail.
        sSql = "UPDATE " & sFinTmpTbl & " SET error_severity = 'C' where " & sFinTmpTbl & ".audit_pass_ind = 'N'"
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "UPDATE " & sFinTmpTbl & " SET error_severity = 'F' where " & sFinTmpTbl & ".audit_pass_ind = 'Y'"
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' The 'W' pass reads contract_trans_code and contract_allwd_unit_price as copied from the
        ' caller, before later steps null those fields, so it must stay ahead of the contract
        ' clean-up. Its last condition catches a passed audit that has an allowed unit price but
        ' no transaction code.
        sSql = "UPDATE " & sFinTmpTbl & " SET error_severity = 'W' where " & sFinTmpTbl & ".exempt_enc_concur_ind = 'Y' or (" & sFinTmpTbl & ".exempt_con_adj_ind = 'Y' and " & sFinTmpTbl & ".audit_pass_ind != 'N') or (" & sFinTmpTbl & ".audit_pass_ind = 'Y' and " & sFinTmpTbl & ".audit_hold_ind = 'Y') or (" & sFinTmpTbl & ".audit_pass_ind = 'Y' and " & sFinTmpTbl & ".contract_trans_code is null and " & sFinTmpTbl & ".contract_allwd_unit_price is not null )"
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'New anes.config fields enc_nbr, cob1_payer_id, med_dir_cd
        sSql = "UPDATE " & sFinTmpTbl & " SET enc_nbr = pe.enc_nbr, cob1_payer_id = pe.cob1_payer_id, anes_med_dir_cd=pe.anes_med_dir_cd FROM patient_encounter pe, " & sFinTmpTbl & " where pe.enc_id = " & sFinTmpTbl & ".source_id"
        ' Encounter values come from the match source_id = enc_id; rows with no matching encounter
        ' keep the values copied from the caller. The anes_med_dir_cd written here is what the
        ' medical direction description lookup further down reads.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'New anes.config field batch_info
        sSql = "UPDATE " & sFinTmpTbl & " SET service_item_id = c.service_item_id, medical_director_id = c.medical_director_id, begin_date_of_service = c.begin_date_of_service, end_date_of_service = c.end_date_of_service, start_time = c.start_time, stop_time = c.stop_time, status = c.status, old_amt = c.amt, old_modifier_units = c.modifier_units, old_time_based_units = c.time_based_units, old_modifier_1 = c.modifier_1, old_modifier_2 = c.modifier_2, old_modifier_3 = c.modifier_3, old_modifier_4 = c.modifier_4, old_base_unit = c.base_unit, old_anesthesia_units = c.anesthesia_units, old_unit_price = c.unit_price, batch_info=c.batch_info, cob2_amt=c.cob2_amt, cob3_amt=c.cob3_amt, pat_amt=c.pat_amt " & _
                    " FROM charges c, " & sFinTmpTbl & " where c.charge_id = " & sFinTmpTbl & ".source_charge_id"
        ' This pass takes its values from the charge named by source_charge_id. It fills every
        ' old_ column and also replaces status, service item, medical director, dates and times.
        ' Its position matters twice: the supervisor name lookup later uses the medical director
        ' written here, and the next pass copies current values only when the charge's status
        ' equals the status written here.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'New anes.config field batch_info
        sSql = "UPDATE " & sFinTmpTbl & " SET amt = c.amt, modifier_units = c.modifier_units, time_based_units = c.time_based_units, modifier_1 = c.modifier_1, modifier_2 = c.modifier_2, modifier_3 = c.modifier_3, modifier_4 = c.modifier_4, base_unit = c.base_unit, anesthesia_units = c.anesthesia_units, unit_price=c.unit_price, batch_info=c.batch_info" & _
                    " FROM charges c, " & sFinTmpTbl & " where c.charge_id = " & sFinTmpTbl & ".charge_id and c.status=" & sFinTmpTbl & ".status and c.status !='I' "
        ' Current amounts, units, modifiers and price come from the charge named by charge_id, but
        ' only when that charge's status equals the row's status and is not 'I'; otherwise the
        ' values copied from the caller stay. batch_info is written again here, so on matched rows
        ' it ends up from charge_id rather than from source_charge_id.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Set Old Amt & Unit Price to Null for DBs with no Audit Snapshot
        sSql = "UPDATE " & sFinTmpTbl & " SET old_amt = NULL, old_unit_price = NULL FROM charges c, " & sFinTmpTbl & " where c.charge_id = " & sFinTmpTbl & ".source_charge_id and " & sFinTmpTbl & ".status !='I' "
        ' Applies only to rows whose status is not 'I' and whose source charge exists in charges;
        ' rows with status 'I', a null status or no source charge keep the old values filled
        ' above, and the other old_ columns are never cleared.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' The outer join updates every row, including those with no medical director or an unknown
        ' one, and ISNULL gives those the text '<No MDA>', so supervisor_name is never null after
        ' this step.
        sSql = "UPDATE " & sFinTmpTbl & " "
        sSql = sSql & "SET supervisor_name = ISNULL(pr.description, '<No MDA>') "
        sSql = sSql & "FROM " & sFinTmpTbl & " t left outer join provider_mstr pr on t.medical_director_id = pr.provider_id"
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Update rendering_name
        sSql = "UPDATE " & sFinTmpTbl & " "
        ' Unlike the supervisor name, this is an inner match: a row whose rendering_id has no
        ' provider keeps the rendering_name copied from the caller, which may be null.
        sSql = sSql & "SET rendering_name = pr.description "
        sSql = sSql & "FROM provider_mstr pr WHERE " & sFinTmpTbl & ".rendering_id = pr.provider_id "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql


        sSql = "UPDATE " & sFinTmpTbl & " "
        ' The name is last, comma and space, first, space, middle, joined with the database's
        ' concat operator, and each missing part becomes an empty string. For last 'A', first 'B'
        ' and no middle name the result is 'A, B ' with a trailing space. Rows whose source_id
        ' matches no encounter keep the caller's patient_name.
        sSql = sSql & "SET patient_name = isnull(per.last_name,'') " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " ', ' " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " ' ' " & MITAREXFinancialRptsGlobals.gcODBC.GetDBConcat() & " isnull(per.middle_name,'') "
        sSql = sSql & "FROM person per left join patient_encounter pe on per.person_id = pe.person_id "
        sSql = sSql & "WHERE " & sFinTmpTbl & ".source_id = pe.enc_id"
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "UPDATE " & sFinTmpTbl & " "
        sSql = sSql & "SET payer_name = pm.payer_name "
        sSql = sSql & "FROM payer_mstr pm "
        ' Payers with delete_ind 'Y' are skipped, so a row whose primary payer is flagged that way
        ' keeps the payer_name copied from the caller; a null delete_ind counts as not flagged.
        sSql = sSql & "where (delete_ind IS NULL or delete_ind <> 'Y') and " & sFinTmpTbl & ".cob1_payer_id = pm.payer_id "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Lib config desc
        sSql = "UPDATE " & sFinTmpTbl & " "
        ' Rows with a null anes_lib_config_id match nothing here and are handled by the clearing
        ' step further down.
        sSql = sSql & "SET anes_lib_config_desc = acl.description "
        sSql = sSql & "FROM ac_audit_lib_config acl "
        sSql = sSql & "where " & sFinTmpTbl & ".anes_lib_config_id = acl.ac_audit_lib_config_id "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        ' Rounding and medical direction descriptions come from code_tables, matched on the code
        ' together with a code_type, so the same code number under another type is never picked
        ' up.
        sSql = "UPDATE " & sFinTmpTbl & " SET anes_round_desc = ct.description "
        sSql = sSql & "FROM code_tables ct "
        sSql = sSql & "WHERE " & sFinTmpTbl & ".anes_round_code = ct.code and ct.code_type='anes_round_code' "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql



        ' This depends on anes_med_dir_cd having been refreshed from the encounter earlier in the
        ' batch. The next lookup's anes_sysmed_dir_cd is never refreshed and is matched, as it
        ' came from the caller, against the same 'anes_med_dir' list.
        sSql = "UPDATE " & sFinTmpTbl & " SET anes_med_dir_desc = ct.description "
        sSql = sSql & "FROM code_tables ct "
        sSql = sSql & "WHERE " & sFinTmpTbl & ".anes_med_dir_cd = ct.code and ct.code_type='anes_med_dir' "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "UPDATE " & sFinTmpTbl & " SET anes_sysmed_dir_desc = ct.description "
        sSql = sSql & "FROM code_tables ct "
        sSql = sSql & "WHERE " & sFinTmpTbl & ".anes_sysmed_dir_cd = ct.code and ct.code_type='anes_med_dir' "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'No Lib Config Defined
        sSql = "UPDATE " & sFinTmpTbl & " "
        ' Runs after the rounding description lookup, so for rows with no library configuration it
        ' also blanks any description that lookup wrote, together with the minutes, flat-rate and
        ' rounding code fields. If the two steps were swapped, a looked-up description would
        ' survive on such rows.
        sSql = sSql & "SET anes_mins_per_unit = null, anes_flat_rate_ind = '', anes_round_code ='', anes_round_desc =''"
        sSql = sSql & "where " & sFinTmpTbl & ".anes_lib_config_id is null "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Contract: Trans Code Desc
        sSql = "UPDATE " & sFinTmpTbl & " "
        ' Only transaction codes with source 'T' and type 'A' supply a description; rows with any
        ' other code keep the contract_trans_desc copied from the caller.
        sSql = sSql & "SET contract_trans_desc = tcm.description "
        sSql = sSql & "FROM tran_code_mstr tcm  "
        sSql = sSql & "where " & sFinTmpTbl & ".contract_trans_code = tcm.tran_code_id and tcm.source='T' and tcm.type='A' and " & sFinTmpTbl & ".contract_trans_code is not null "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql


        'Contract: Null out amt and Unit Price
        sSql = "UPDATE " & sFinTmpTbl & " "
        ' Together with the next pass, this nulls the allowed and adjustment amounts whenever
        ' either the transaction code or the allowed unit price is missing, so those amounts can
        ' remain only when both are present.
        sSql = sSql & "SET contract_allwd_amt= null, contract_adj_amt=null "
        sSql = sSql & "FROM tran_code_mstr tcm  "
        sSql = sSql & "where " & sFinTmpTbl & ".contract_trans_code is null "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "UPDATE " & sFinTmpTbl & " "
        sSql = sSql & "SET contract_allwd_amt= null, contract_adj_amt=null "
        sSql = sSql & "FROM tran_code_mstr tcm  "
        sSql = sSql & "where " & sFinTmpTbl & ".contract_allwd_unit_price is null "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql


        ' Every row whose status is not 'I' loses all five contract fields, so contract values
        ' reach the report only on rows whose status is 'I' or null. Because this runs last, the
        ' contract description and amount steps above have a lasting effect only on those rows.
        sSql = "UPDATE " & sFinTmpTbl & " "
        sSql = sSql & "SET contract_trans_desc = null, contract_trans_code = null, contract_allwd_amt= null, contract_adj_amt=null, contract_allwd_unit_price = null "
        sSql = sSql & "where " & sFinTmpTbl & ".status !='I' "
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql


        'Concurrent supervision times
        sSql = "UPDATE " & sFinTmpTbl & " SET conc_supv_times = (select substring((Main.conc_supv_times_str),3, 2000) As conc_supv_times_str From (Select distinct T2.charge_id, (select ', ' + isnull(c.start_time + '-' + c.stop_time,'') FROM " & sFinTmpTbl & " T1 LEFT OUTER JOIN " & sXREFTmpTbl & " ON (T1.charge_id = " & sXREFTmpTbl & ".audit_charge_id)LEFT OUTER JOIN charges c ON " & sXREFTmpTbl & ".concur_charge_id = c.charge_id where(T1.charge_id = T2.charge_id) for xml path('')) [conc_supv_times_str] From " & sFinTmpTbl & " T2) [Main] Where Main.charge_id = " & sFinTmpTbl & ".charge_id)"
        ' The statement above builds, for each charge, a list of its concurrent charges'
        ' start-stop times: FOR XML PATH('') joins one ', start-stop' piece per cross-reference
        ' row, and substring from position 3 drops the leading comma and space. For concurrent
        ' charges at 0800-0930 and 1000-1100, ', 0800-0930, 1000-1100' becomes '0800-0930,
        ' 1000-1100'. A charge with no cross-reference rows yields a single ', ' through the outer
        ' joins and ends up with an empty string.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Check the name, otherwise poor performance
        sSql = "IF  OBJECT_ID(N'tempdb..[" & sFinTmpTblRet & "]') IS NOT NULL drop table " & sFinTmpTblRet
        ' Only the three inserts near the top read the caller's tables, so every drop must come
        ' after them; the OBJECT_ID test skips the drop when the name is not found in tempdb.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Check the name, otherwise poor performance
        sSql = "IF  OBJECT_ID(N'tempdb..[" & sXREFTmpTblRet & "]') IS NOT NULL drop table " & sXREFTmpTblRet
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Check the name, otherwise poor performance
        sSql = "IF  OBJECT_ID(N'tempdb..[" & sStatusTmpTblRet & "]') IS NOT NULL drop table " & sStatusTmpTblRet
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql
        'Create or replace all temp tables


        sSql = "Select * into " & sFinTmpTblRet & " from " & sFinTmpTbl
        ' Select into recreates each caller table from the enriched local copy with the local
        ' column layout, so a later run that copies it back with Select * still lines up column
        ' for column.
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "Select * into " & sXREFTmpTblRet & " from " & sXREFTmpTbl
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        sSql = "Select * into " & sStatusTmpTblRet & " from " & sStatusTmpTbl
        iCurrIndex += 1
        ReDim Preserve modReport.gacTransTS(iCurrIndex)
        ReDim Preserve modReport.gayFilterSQLType(iCurrIndex)
        modReport.gacTransTS(iCurrIndex) = New Odbc.MITAREXTransTSType
        modReport.gayFilterSQLType(iCurrIndex) = 1
        modReport.gacTransTS(iCurrIndex).Sql = sSql

        'Setup Main Select
        gcTrans = New Odbc.MITAREXTransType
        ' The main query reads the local tables rather than the caller's, so it only shows
        ' enriched rows once the batch built above has run.
        With gcTrans
            .Init()
            .Trans = "SELECT DISTINCT"

            ' The outer join keeps charges that have no status row, with a null audit_status. A
            ' charge with several status rows appears once per distinct message, since DISTINCT
            ' removes only rows that match in every selected column.
            .Table = sFinTmpTbl & " left outer join " & sStatusTmpTbl & " on (" & sFinTmpTbl & ".charge_id = " & sStatusTmpTbl & ".audit_charge_id)"

            ' Every FilterColumn set on gacColumns below appears in this list, and the list also
            ' carries fields with no report column, such as anes_med_dir_cd and
            ' anes_sysmed_dir_cd.
            .Columns = "enc_nbr, supervisor_name, rendering_name, patient_name, service_item_id, payer_name, begin_date_of_service, end_date_of_service, start_time, stop_time, amt, anesthesia_units, concur_supv_for_supv, concur_rend_for_supv, concur_supv_for_rend, concur_rend_for_rend, conc_supv_times, audit_status, audit_pass_ind, modifier_1, modifier_2, modifier_3, modifier_4,error_severity, status, source_id,base_unit, modifier_units, time_based_units, old_amt, old_modifier_units, old_time_based_units, old_modifier_1, old_modifier_2, old_modifier_3, old_modifier_4, old_base_unit, old_anesthesia_units, old_unit_price, anes_lib_config_id, anes_lib_config_desc, anes_mins_per_unit, anes_flat_rate_ind, anes_round_code, anes_round_desc, unit_price, batch_info, anes_med_dir_cd, anes_med_dir_desc,anes_sysmed_dir_cd,anes_sysmed_dir_desc, exempt_con_adj_ind, contract_trans_desc, contract_allwd_unit_price, contract_allwd_amt, contract_adj_amt, cob2_amt, cob3_amt, pat_amt "

            ' Rows are ordered only by the supervised-procedure count for the supervisor, so rows
            ' with equal counts come back in no defined order.
            .OrderBy = "ORDER BY concur_supv_for_supv"

        End With

        'Setup Report Columns
        ReDim gacColumns(57)
        ' The bound of 57 equals the number of column blocks below, so adding a column means
        ' raising it. Each column starts with filter type 6, which only the blocks that set
        ' FilterType replace.
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New Columns.MITAREXReportColumns
            gacColumns(i).FilterType = 6
        Next i
        'setup columns
        i = 1

        ' Columns are filled in sequence through i, which is incremented after each block. This is
        ' the only column that sets ColumnGroupBy, and its field, supervisor_name, is never null
        ' after the '<No MDA>' step.
        With gacColumns(i)
            .ColumnName = "Charge MDA"
            .ColumnWidth = 106
            .ColumnGroupBy = True
            .FilterColumn = "supervisor_name"
            .ColumnAlias = 3107
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Encounter Nbr"
            .ColumnWidth = 106
            .FilterColumn = "enc_nbr"
            .ColumnAlias = 3106
            .FilterType = 3
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Rendering"
            .ColumnWidth = 106
            .FilterColumn = "rendering_name"
            .ColumnAlias = 3108
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Patient"
            .ColumnWidth = 106
            .FilterColumn = "patient_name"
            .ColumnAlias = 3109
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "SIM"
            .ColumnWidth = 106
            .FilterColumn = "service_item_id"
            .ColumnAlias = 3110
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Payer"
            .ColumnWidth = 106
            .FilterColumn = "payer_name"
            .ColumnAlias = 3111
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Begin Date"
            .ColumnWidth = 106
            .FilterColumn = "begin_date_of_service"
            .ColumnAlias = 3127
            ' Both service dates are stored as eight-character text and share FormatCol 13 and
            ' FilterType 2; the start and stop times, stored as four-character text, share
            ' FormatCol 113 instead.
            .FormatCol = 13
            .FilterType = 2
            .SortOrder = 1
        End With
        i = i + 1


        With gacColumns(i)
            .ColumnName = "End Date"
            .ColumnWidth = 106
            .FilterColumn = "end_date_of_service"
            .ColumnAlias = 3128
            .FormatCol = 13
            .FilterType = 2
            .SortOrder = 1

        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Start Time"
            .ColumnWidth = 106
            .FilterColumn = "start_time"
            .ColumnAlias = 3112
            .FormatCol = 113
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Stop Time"
            .ColumnWidth = 106
            .FilterColumn = "stop_time"
            .ColumnAlias = 3113
            .FormatCol = 113
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Chg Status"
            .ColumnWidth = 106
            .FilterColumn = "status"
            .ColumnAlias = 3056
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Audit Pass"
            .ColumnWidth = 106
            .FilterColumn = "audit_pass_ind"
            .ColumnAlias = 3130
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Audit Status Message"
            .ColumnWidth = 150
            .FilterColumn = "audit_status"
            .ColumnAlias = 3131
            ' Audit Status Message and Error Severity are the only columns with RepeatColumn set,
            ' and audit_status can differ between rows of the same charge.
            .RepeatColumn = True
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Error Severity"
            ' Error Severity uses the -1 width also given to the columns named Hidden; its value
            ' is the 'C', 'F' or 'W' set early in the batch, or null when none of those passes
            ' matched.
            .ColumnWidth = -1
            .FilterColumn = "error_severity"
            .RepeatColumn = True
            .ColumnType = 26
            .ColumnAlias = 849
        End With
        i = i + 1


        With gacColumns(i)
            .ColumnName = "Unit Price"
            .ColumnWidth = 73
            .FilterColumn = "unit_price"
            .ColumnAlias = 3088
            .FilterType = 5
            ' Every money column shares this format string, FormatCol 11 and FilterType 5;
            ' Contract Allow Unit, although a price, sets none of the three.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With


        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prev Unit Price"
            .ColumnWidth = 80
            .FilterColumn = "old_unit_price"
            .ColumnAlias = 3283
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1


        With gacColumns(i)
            .ColumnName = "Amt"
            .ColumnWidth = 106
            .FilterColumn = "amt"
            .ColumnAlias = 3029
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prev Amt"
            .ColumnWidth = 106
            .FilterColumn = "old_amt"
            .ColumnAlias = 3094
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1


        With gacColumns(i)
            .ColumnName = "Units"
            .ColumnWidth = 106
            .FilterColumn = "anesthesia_units"
            .ColumnAlias = 3028
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prev Units"
            .ColumnWidth = 106
            .FilterColumn = "old_anesthesia_units"
            .ColumnAlias = 3095
            .SortOrder = 1
        End With
        i = i + 1


        With gacColumns(i)
            .ColumnName = "Mod1"
            .ColumnWidth = 106
            .FilterColumn = "modifier_1"
            .ColumnAlias = 3132
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mod2"
            .ColumnWidth = 106
            .FilterColumn = "modifier_2"
            .ColumnAlias = 3133
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mod3"
            .ColumnWidth = 106
            .FilterColumn = "modifier_3"
            .ColumnAlias = 3134
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mod4"
            .ColumnWidth = 106
            .FilterColumn = "modifier_4"
            .ColumnAlias = 3027
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prev Mod1"
            .ColumnWidth = 106
            .FilterColumn = "old_modifier_1"
            .ColumnAlias = 3096
            .SortOrder = 1
        End With
        i = i + 1


        With gacColumns(i)
            .ColumnName = "Prev Mod2"
            .ColumnWidth = 106
            .FilterColumn = "old_modifier_2"
            .ColumnAlias = 3097
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prev Mod3"
            .ColumnWidth = 106
            .FilterColumn = "old_modifier_3"
            .ColumnAlias = 3098
            .SortOrder = 1
        End With
        i = i + 1
        With gacColumns(i)
            .ColumnName = "Prev Mod4"
            .ColumnWidth = 106
            .FilterColumn = "old_modifier_4"
            .ColumnAlias = 3099
            .SortOrder = 1
        End With
        i = i + 1

        ' All four concurrency counts come straight from the caller's rows, since no statement in
        ' the batch writes them; of the four, only the supervised-for-rendering count sets
        ' SortOrder.
        With gacColumns(i)
            .ColumnName = "# Concur. supervised procs for supervisor"
            .ColumnWidth = 106
            .FilterColumn = "concur_supv_for_supv"

            .ColumnAlias = 3114

        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Concur. supervision times"
            .ColumnWidth = 146
            .FilterColumn = "conc_supv_times"
            .ColumnAlias = 3129
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "# Concur. rendered procs for supervising"
            .ColumnWidth = 106
            .FilterColumn = "concur_rend_for_supv"

            .ColumnAlias = 3115

        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "# Concur. supervised procs for rendering"
            .ColumnWidth = 106
            .FilterColumn = "concur_supv_for_rend"

            .ColumnAlias = 3116

            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "# Concur. rendered procs for rendering"
            .ColumnWidth = 146
            .FilterColumn = "concur_rend_for_rend"

            .ColumnAlias = 3117

        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "SourceID (Hidden)"
            ' This is the only drill column, and its value is the encounter id that the batch
            ' matched for encounter number, payer id and patient name.
            .ColumnWidth = -1
            .DrillColumn = True
            .ColumnType = 6
            .FilterColumn = "source_id"
            .ColumnAlias = 207
            .FilterType = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Base Units"
            .ColumnWidth = 106
            .FilterColumn = "base_unit"
            .ColumnAlias = 3059
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prev Base Units"
            .ColumnWidth = 106
            .FilterColumn = "old_base_unit"
            .ColumnAlias = 3100
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Modifier Units"
            .ColumnWidth = 106
            .FilterColumn = "modifier_units"
            .ColumnAlias = 3060
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prev Modifier Units"
            .ColumnWidth = 106
            .FilterColumn = "old_modifier_units"
            .ColumnAlias = 3101
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Time based Units"
            .ColumnWidth = 106
            .FilterColumn = "time_based_units"
            .ColumnAlias = 3061
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prev Time based Units"
            .ColumnWidth = 106
            .FilterColumn = "old_time_based_units"
            .ColumnAlias = 3102
            .SortOrder = 1
        End With
        i = i + 1


        ' Hidden columns share width -1, ColumnType 6 and FilterType 1; this one and the rounding
        ' code hold the raw values behind the visible description columns beside them.
        With gacColumns(i)
            .ColumnName = "Anes.Lib ConfigId (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "anes_lib_config_id"
            .ColumnAlias = 3163
            .FilterType = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Anes.Lib ConfigDesc"
            .ColumnWidth = 106
            .FilterColumn = "anes_lib_config_desc"
            .ColumnAlias = 3164
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Anes.MinsPerUnit"
            .ColumnWidth = 53
            .FilterColumn = "anes_mins_per_unit"
            .ColumnAlias = 3069
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Anes.Flat Rate Ind"
            .ColumnWidth = 53
            .FilterColumn = "anes_flat_rate_ind"
            .ColumnAlias = 3165
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Anes.Round Code (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "anes_round_code"
            .ColumnAlias = 3093
            .FilterType = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Anes.Round Desc"
            .ColumnWidth = 106
            .FilterColumn = "anes_round_desc"
            .ColumnAlias = 2318
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Chg Batch Info"
            .ColumnWidth = 106
            .FilterColumn = "batch_info"
            .ColumnAlias = 3214
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Med Direction"
            .ColumnWidth = 106
            .FilterColumn = "anes_med_dir_desc"
            .ColumnAlias = 3166
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sys.Gen Med Direction"
            .ColumnWidth = 106
            .FilterColumn = "anes_sysmed_dir_desc"
            .ColumnAlias = 3167
            .SortOrder = 1
        End With
        i = i + 1

        'Contract
        With gacColumns(i)
            .ColumnName = "Contract Trans Code"
            .ColumnWidth = 53
            .FilterColumn = "contract_trans_desc"
            .ColumnAlias = 3230
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Contract Allow Unit"
            .ColumnWidth = 53
            .FilterColumn = "contract_allwd_unit_price"
            .ColumnAlias = 3232
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Contract Allow Amt"
            .ColumnWidth = 53
            .FilterColumn = "contract_allwd_amt"
            .ColumnAlias = 3233
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Contract Adj Amt"
            .ColumnWidth = 106
            .FilterColumn = "contract_adj_amt"
            .ColumnAlias = 3234
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Contract Exempt"
            .ColumnWidth = 106
            .FilterColumn = "exempt_con_adj_ind"
            .ColumnAlias = 3267
            ' Contract Exempt is the only column that sets ColumnDescription.
            .ColumnDescription = "SIM Exempt from Contract Adjustments"
            .SortOrder = 1
        End With
        i = i + 1

        'Cob2, Cob3 and patient responsibility fields
        With gacColumns(i)
            .ColumnName = "Cob2 Amt"
            ' The COB and patient responsibility columns are the only ones that set ColumnAlign,
            ' and their amounts are filled from the source charge in the old_ values pass.
            .ColumnAlign = 2
            .ColumnWidth = 106
            .FilterColumn = "cob2_amt"
            .ColumnAlias = 19
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Cob3 Amt"
            .ColumnAlign = 2
            .ColumnWidth = 106
            .FilterColumn = "cob3_amt"
            .ColumnAlias = 20
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Resp"
            .ColumnAlign = 2
            .ColumnWidth = 106
            .FilterColumn = "pat_amt"
            .ColumnAlias = 3269
            .FilterType = 5
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = 11
            .SortOrder = 1
        End With
        ' i ends one past the last filled slot, at 58, and is not read after this point.
        i = i + 1
    End Sub

End Module
