' Sets up a data-integrity report entirely in global report state: temp-table descriptors in
' gacTempTbls, an ordered list of SQL statements in gacTransTS, the final select in gcTrans, and
' the column layout in gacColumns. The statements create a findings table and two helper tables,
' then run several dozen checks that each insert one kind of inconsistency into the findings
' table, then fill in practice names and record numbers. A per-run GUID tags the stored-procedure
' names of findings that have a matching auto-fix entry, so a procedure can be called and rows it
' fixed can be pruned before the tagged rows are deleted. Statement order matters because later
' statements read tables and rows that earlier ones create.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc

''' <summary>
''' Holds one routine. All of its output goes into globals declared elsewhere (gacTempTbls,
''' gacTransTS, gayFilterSQLType, gcTrans, gacColumns), and it resets each of them on every call.
''' </summary>
Module modDataInteg
	
	''' <summary>
	''' Takes no arguments and returns nothing. A second call replaces the earlier setup, because
	''' each global array is set to Nothing and redimensioned before it is filled. The one practice
	''' preference it reads twice switches the batch check and the process-date check between two
	''' query forms.
	''' </summary>
	Public Sub NGSetupDataIntegrity()
		Dim loTransType As New MITAREXTransType
		' Used as the 1-based slot counter for gacTransTS, and reused as the loop index for the
		' temp-table, transaction and column arrays. Each check stores its SQL at slot liTransSN
		' and then advances it by one, so a check placed between two others shifts every later
		' slot.
		Dim liTransSN As Short
		Dim lacFieldValues() As Object
		Dim lsFAFile As String
		Dim lsPRFile As String
		Dim lsCOFILE As String
		Dim lsApprovals As String
		' The GUID returned by gcODBC.CreateGUID is used only as the report_session_id value
		' written to and deleted from dm_misc_xref. It keeps this run's rows apart from rows other
		' runs may have in that shared table.
		Dim lsGuidTableName As String = gcODBC.CreateGUID
		
		ReDim lacFieldValues(1)
		
		''******************************************************************
		''* Create temp tables
		''******************************************************************
		gacTempTbls = Nothing '' Resetting global variable to nothing
		' ReDim with an upper bound of 4 creates indices 0 to 4. Only 1 to 4 are filled below, so
		' index 0 stays Nothing and the array is used 1-based.
		ReDim gacTempTbls(4)
		
		''********************************************
		''Initialize Temp Table & Transaction Type Arrays
		''********************************************
		' Processing reports need more Temp Tables
		For liTransSN = 1 To UBound(gacTempTbls)
			' Each descriptor has to exist before the With blocks below set its properties;
			' without this loop those blocks would work on Nothing.
			gacTempTbls(liTransSN) = New BelraVo
		Next 
		
		' The four physical table names come from GetRptTempTableName by two-letter key. FA
		' receives the findings, CO the cob count and sum per encounter, AP the encounters tied to
		' approval tasks, and PR the practices that the practice-scoped checks join against.
		lsFAFile = MITAREXGeneralRptsGlobals.gcReportMisc.GetRptTempTableName("FA")
		lsPRFile = MITAREXGeneralRptsGlobals.gcReportMisc.GetRptTempTableName("PR")
		lsCOFILE = MITAREXGeneralRptsGlobals.gcReportMisc.GetRptTempTableName("CO")
		lsApprovals = MITAREXGeneralRptsGlobals.gcReportMisc.GetRptTempTableName("AP")
		' FA, CO and AP share type 1 with TempTblAll set to True, and they are the three tables
		' the statements below create.
		With gacTempTbls(1)
			.TempTblName = lsFAFile
			.TempTblType = 1
			.TempTblAll = True
		End With
		With gacTempTbls(2)
			.TempTblName = lsCOFILE
			.TempTblType = 1
			.TempTblAll = True
		End With
		' PR is set up with type 6 and TempTblAll False, and no statement here creates or fills
		' it. Each practice-scoped check joins it on practice_id, so only practices present in PR
		' produce findings.
		With gacTempTbls(3)
			.TempTblName = lsPRFile
			.TempTblType = 6
			.TempTblAll = False
		End With
		With gacTempTbls(4)
			.TempTblName = lsApprovals
			.TempTblType = 1
			.TempTblAll = True
		End With
		''********************************************
		'' Initialize Transaction Type Arrays
		''********************************************
		gacTransTS = Nothing
		' Gives 63 slots, indexed 1 to 63. The statements below are placed from slot 1 up to slot
		' 62 in order, so adding checks means staying under this bound or raising it here and for
		' gayFilterSQLType together.
		ReDim gacTransTS(63)
		gayFilterSQLType = Nothing
		ReDim gayFilterSQLType(63)
		' gayFilterSQLType is kept parallel to gacTransTS with the same bounds, and slots 1 to 63
		' are given the value 1. Each transaction slot gets a fresh MITAREXTransTSType so that
		' only the Sql property needs setting later.
		For liTransSN = 1 To UBound(gacTransTS)
			gacTransTS(liTransSN) = New MITAREXTransTSType
			gayFilterSQLType(liTransSN) = 1
		Next 
		
		' The For loop leaves liTransSN at 64, one past its upper bound, so it has to be reset
		' before the first statement is stored.
		liTransSN = 1
		
		'*** Temp tables used for union
		Dim sSql = gcODBC.CreateTempTableConversion(lsFAFile, Nothing) & " (practice_id char(4) NOT NULL, source_id varchar(36) NOT NULL, error_description varchar(300) NULL, table_name varchar(25) NULL, practice_name varchar(40) null, enc_id varchar(36) null, source_nbr varchar(36) null, di_error_type varchar(2), closing_date varchar(8) null, tran_amt numeric(19,2) null, fixed_ind char(1) null, sp_name varchar(50) null)" & gcODBC.CreateTempTableOnCommitPreserveRows
		' The findings table is the target of every check. source_id is varchar(36) so GUIDs and
		' other ids share one column. di_error_type is varchar(2), which fits the numeric codes
		' embedded below, up to 25. The create prefix and suffix come from gcODBC, so only the
		' column list is fixed text.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		' The index name is "XIE" plus the temp table name, so it is unique to this run's table.
		' It covers practice_id, which the later UPDATE statements and the final select's practice
		' grouping match on.
		sSql = "CREATE INDEX  XIE" + lsFAFile + "  ON " & lsFAFile + "(practice_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1
		
		sSql = gcODBC.CreateTempTableConversion(lsApprovals, Nothing) & " (practice_id char(4) NOT NULL, enc_id varchar(36) null)" & gcODBC.CreateTempTableOnCommitPreserveRows
		' The approvals table holds practice_id and encounter id pairs. The batch, process-date,
		' posted-transaction and charge link_id checks use it to exclude those encounters with a
		' NOT IN correlated on practice_id.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsApprovals & " (practice_id, enc_id) "
		sSql = sSql & "SELECT DISTINCT ttx.practice_id, ttx.source_id "
		sSql = sSql & "FROM task_trans_approval_xref ttx (NOLOCK) "
		sSql = sSql & "INNER JOIN task_mstr tm (NOLOCK) ON ttx.task_id = tm.task_id AND ttx.practice_id = tm.practice_id "
		sSql = sSql & "WHERE tm.task_status != 2 and tm.delete_ind <> 'Y'"
		' Transaction approvals supply ttx.source_id as the encounter id. Only tasks whose
		' task_status is not 2 and whose delete_ind is not 'Y' are counted. DISTINCT removes
		' duplicates within this insert only.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsApprovals & " (practice_id, enc_id) "
		sSql = sSql & "SELECT DISTINCT tex.practice_id, tex.enc_id "
		sSql = sSql & "FROM task_enc_approval_xref tex (NOLOCK) "
		sSql = sSql & "INNER JOIN task_mstr tm (NOLOCK) ON tex.task_id = tm.task_id AND tex.practice_id = tm.practice_id "
		sSql = sSql & "WHERE tm.task_status != 2 and tm.delete_ind <> 'Y'"
		' Encounter approvals add tex.enc_id under the same task filter. An encounter listed by
		' both inserts appears twice, which has no effect on the NOT IN tests that read this
		' table.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''*** Charge orphanaged
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date) "
		' Concatenating the integer literal through & turns it into text in the SQL, so the select
		' yields di_error_type '2' for these rows. The same pattern is used for the other error
		' codes below.
		sSql = sSql & "SELECT c.practice_id, c.charge_id, 'Orphaned encounter charge record.', 'Charges', c.source_id, " & 2 & ", c.closing_date "
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		' A visit-sourced charge (source_type 'V') is flagged when the correlated NOT IN subquery
		' finds no patient_encounter row for its practice and encounter id. The charge's own id
		' becomes source_id and its encounter id becomes enc_id.
		sSql = sSql & "WHERE c.practice_id = pra.practice_id AND c.source_type = 'V' AND c.charge_id not in ( select charge_id from patient_encounter pe  where pe.practice_id = pra.practice_id and pe.practice_id = c.practice_id and pe.enc_id = c.source_id and c.source_type = 'V')"

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''*** Charge rendering provider not in provider_practice_mstr
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind) "
		sSql = sSql & "SELECT c.practice_id, c.charge_id, 'Charge Rendering not in provider_practice_mstr.', 'Charges', c.source_id, " & 16 & ", c.closing_date, 'N' "
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		' A charge with a rendering_id is flagged when the correlated count of
		' provider_practice_mstr rows for that provider in the charge's practice is 0. Charges
		' with a null rendering_id are never examined.
		sSql = sSql & "WHERE c.practice_id = pra.practice_id AND c.rendering_id is not null AND (select count(*) from provider_practice_mstr ppm where ppm.practice_id = pra.practice_id and ppm.provider_id = c.rendering_id) = 0"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' Encounter_payer orphanaged
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id) "
		' Flags encounter_payer rows whose payer_id is absent from payer_mstr. The payer_mstr
		' lookup is not limited by practice. The row gets no di_error_type or closing_date, so
		' those columns stay null.
		sSql = sSql & "SELECT ep.practice_id, ep.enc_id, 'Encounter_payer record has an invalid reference to payer_mstr.', 'encounter_payer', ep.enc_id "
		sSql = sSql & "FROM encounter_payer ep (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE ep.practice_id = pra.practice_id AND ep.payer_id not in (select payer_id from payer_mstr)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''*** Transaction source_id has an insured personID that is not in person_payer personID
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind) "
		sSql = sSql & "SELECT distinct t.practice_id, t.source_id, 'The source_id in the Transactions table has an insured personID not in person_payer personID.', 'transactions', t.source_id, " & 18 & ", t.closing_date, t.tran_amt, 'N'"
		sSql = sSql & " FROM transactions t (nolock), " & lsPRFile & " pra "
		' Only transactions with both insured_person_id and payer_id set are tested. NOT EXISTS
		' matches person_payer on person id alone, so any person_payer row for that person passes.
		' DISTINCT gives one finding per practice, source and amount combination.
		sSql = sSql & "WHERE t.practice_id = pra.practice_id and t.insured_person_id is not null and t.payer_id is not null and Not Exists (select person_id from person_payer where t.insured_person_id = person_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' ENCOUNTER" had personID is not in PATIENT ' personID
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, fixed_ind) "
		sSql = sSql & "SELECT distinct pe.practice_id, pe.enc_id, 'The encounter personID does not have a corresponding person personID.', 'patient_encounter', pe.enc_id, 'N' "
		sSql = sSql & "FROM patient_encounter pe (nolock), " & lsPRFile & " pra "
		' An encounter is flagged when its person_id has no person row. The subquery is correlated
		' on person_id, so each encounter gets its own lookup.
		sSql = sSql & "WHERE pe.practice_id = pra.practice_id and person_id not in (select per.person_id from person per where pe.person_id = per.person_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1


		''*** ENCOUNTER_PAYER payer who has cob that is not in sequence such as having COB4 without COB3
		'' first, formulate a table with match count and total cob value
		sSql = gcODBC.CreateTempTableConversion(lsCOFILE, Nothing) & "(practice_id char(4) not null, enc_id uniqueidentifier not null, ccount integer null, ssum integer null)" & gcODBC.CreateTempTableOnCommitPreserveRows
		' The cob helper table stores enc_id as uniqueidentifier, while the findings table stores
		' ids as varchar(36).
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsCOFILE & " "
		sSql = sSql & "SELECT ep.practice_id, ep.enc_id, count(*), sum(cob) "
		sSql = sSql & " from encounter_payer ep (nolock), " & lsPRFile & " pra "
		sSql = sSql & "where ep.practice_id = pra.practice_id group by ep.practice_id, ep.enc_id"
		' Counts the encounter_payer rows per practice and encounter and sums their cob values,
		' for encounters in the PR practices only.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' if total count is not equal to the total cob value
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, sp_name) "
		sSql = sSql & "SELECT practice_id, enc_id, 'The cob order is corrupt for this encounter.', 'encounter_payer', enc_id, 'ng_dm_cob_order' "
		sSql = sSql & "FROM " & lsCOFILE & " "
		' A run of cob values 1..n sums to n(n+1)/2, so counts 1 to 5 must sum to 1, 3, 6, 10 and
		' 15. For example, cob values 1, 2 and 4 give a count of 3 and a sum of 7, which is not 6,
		' so the encounter is flagged. Encounters with more than five payer rows never match any
		' branch and are never flagged.
		sSql = sSql & "WHERE ((ccount = 1 and ssum <> 1) or (ccount = 2 and ssum <> 3) or (ccount = 3 and ssum <> 6) or (ccount = 4 and ssum <> 10)or (ccount = 5 and ssum <> 15))"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' TRANS_DETAIL have trans_id that is not in TRANSACTIONS table
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind, sp_name) "
		' Flags transactions whose trans_id has no trans_detail row, with code 4. source_id and
		' enc_id both take the transaction's source_id, not its trans_id.
		sSql = sSql & "SELECT t.practice_id, t.source_id, 'The current trans_id does not have a matching id in the trans_detail table.', 'transactions', t.source_id, " & 4 & ", t.closing_date, t.tran_amt, 'N', 'ng_dm_missing_trans_records'"
		sSql = sSql & " FROM transactions t (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE t.practice_id = pra.practice_id and t.trans_id not in (select trans_id from trans_detail) "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1


		''   Third Party transaction should have source ="P"
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt, sp_name) "
		' Here source_id takes trans_id while enc_id takes the transaction's source_id. A
		' transaction is flagged when it has a payer and is visit-sourced but its source column is
		' 'P'.
		sSql = sSql & "SELECT t.practice_id, t.trans_id, 'Third party transaction identified with invalid source.', 'transactions', t.source_id, t.closing_date, t.tran_amt, 'ng_dm_invalid_source' "
		sSql = sSql & "FROM transactions t (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE t.practice_id = pra.practice_id and payer_id is not null and source_type = 'V' and source = 'P'"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		' GetPracticePref is called with a default of False, and CBool turns its result into the
		' branch test. When the preference is set, the query also joins patient_encounter on
		' source_id, which keeps only transactions sourced from an encounter, and exempts
		' in-progress ('I') encounters from the blank-closing-date half of the test.
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.gciPostUnpostedBatches, False)) Then
			''  POSTED batch has unposted transactions OR unposted batch's transactions have been posted
			sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind) "
			' The batch number and batch date are joined into the message with the operator text
			' from GetDBConcat, so each row's message is built in the database. Code 11 follows as
			' di_error_type.
			sSql += "SELECT tr.practice_id, tr.trans_id, 'Unposted transaction which was part of posted batch '  " & gcODBC.GetDBConcat() & "  tr.batch_nbr  " & gcODBC.GetDBConcat() & "  ' for date '  " & gcODBC.GetDBConcat() & "  tr.batch_date  " & gcODBC.GetDBConcat() & "  '. This could affect reporting.', 'transactions', tr.source_id, "
			sSql += CStr(11) & ", tr.closing_date, tr.tran_amt, 'N'"
			sSql += " FROM transactions tr (nolock), batches bat (nolock), " & lsPRFile & " pra, patient_encounter pe (nolock) "
			sSql += "WHERE tr.practice_id = bat.practice_id and tr.practice_id = pra.practice_id and tr.batch_nbr = bat.batch_nbr and tr.batch_date = bat.batch_date and tr.source_id = pe.enc_id and "
			sSql += "(tr.post_ind = 'N' " & " or " & "(tr.post_ind = 'Y' and " & gcODBC.GetDBIsBlankOrNull("tr.closing_date") & " and pe.enc_status <> 'I')) and "
			' A batch counts as posted when batch_status is '03' or posted_date is not blank.
			' Inside it, a transaction is flagged when post_ind is 'N', or when post_ind is 'Y'
			' and its closing date is blank. Encounters in the approvals table are skipped.
			sSql += "(bat.batch_status = '03' or " & gcODBC.GetDBIsNotBlankOrNull("bat.posted_date") & ") " & " AND tr.source_id not in (select enc_id from " & lsApprovals & " where tr.practice_id = " & lsApprovals & ".practice_id) "
			gacTransTS(liTransSN).Sql = sSql
		Else
			''  POSTED batch has unposted transactions OR unposted batch's transactions have been posted
			sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind) "
			sSql += "SELECT tr.practice_id, tr.trans_id, 'Unposted transaction which was part of posted batch '  " & gcODBC.GetDBConcat() & "  tr.batch_nbr  " & gcODBC.GetDBConcat() & "  ' for date '  " & gcODBC.GetDBConcat() & "  tr.batch_date  " & gcODBC.GetDBConcat() & "  '. This could affect reporting.', 'transactions', tr.source_id, "
			sSql += CStr(11) & ", tr.closing_date, tr.tran_amt, 'N'"
			sSql += " FROM transactions tr (nolock), batches bat (nolock), " & lsPRFile & " pra "
			sSql += "WHERE tr.practice_id = bat.practice_id and tr.practice_id = pra.practice_id and tr.batch_nbr = bat.batch_nbr and tr.batch_date = bat.batch_date and "
			sSql += "(tr.post_ind = 'N'" & " or " & "(tr.post_ind = 'Y' and " & gcODBC.GetDBIsBlankOrNull("tr.closing_date") & ")) and "
			sSql += "(bat.batch_status = '03' or " & gcODBC.GetDBIsNotBlankOrNull("bat.posted_date") & ") " & " AND tr.source_id not in (select enc_id from " & lsApprovals & " where tr.practice_id = " & lsApprovals & ".practice_id) "
			gacTransTS(liTransSN).Sql = sSql
		End If
		' One increment serves both branches, because each branch stores its statement in the same
		' slot.
		liTransSN = liTransSN + 1

		''   No entry for COB1 in encounter_payer
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, fixed_ind, sp_name) "
		sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'Encounters cob1_payer_id and cob1_insured_person_id not in person payers.', 'patient_encounter', pe.enc_id, 'N', 'ng_dm_cob1_missing' "
		sSql = sSql & "FROM patient_encounter pe (nolock), " & lsPRFile & " pra "
		' Only encounters with a cob1_person_payer_id are tested. They are flagged when no
		' person_payer row pairs cob1_insured_person_id with cob1_payer_id.
		sSql = sSql & "WHERE pe.practice_id = pra.practice_id and pe.cob1_person_payer_id is not null and not exists (select * from person_payer where person_id = pe.cob1_insured_person_id and payer_id = pe.cob1_payer_id) "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' orphan person_payers w. insured_person_id and payer_id and cob info
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, fixed_ind, sp_name) "
		' The message embeds the cob number using '+' and convert(varchar(2), ...) directly, not
		' through the gcODBC helpers. Each encounter_payer row whose insured person and payer pair
		' has no person_payer row gives one finding.
		sSql = sSql & "SELECT ep.practice_id, ep.enc_id, 'Encounter_payer payer_id and insured_person_id for cob: ' + convert(varchar(2),ep.cob) + ' not in person payers.', 'encounter_payer', ep.enc_id, 'N', 'ng_dm_enc_ins_mismatch' "
		sSql = sSql & "FROM encounter_payer ep (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE ep.practice_id = pra.practice_id and not exists (select * from person_payer where person_id = ep.insured_person_id and payer_id = ep.payer_id) "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''*** Transactions without person_payer_id
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind) "
		sSql = sSql & "SELECT t.practice_id, t.source_id, 'Transaction person_payer_id column is null or blank.', 'transactions', t.source_id, " & 15 & ", t.closing_date, t.tran_amt, 'N'"
		sSql = sSql & " FROM transactions t (nolock), " & lsPRFile & " "
		' The PR table is referenced by its full name instead of an alias, so the WHERE clause
		' repeats the name. Only visit-sourced transactions with a payer and a null
		' person_payer_id are flagged, with code 15.
		sSql = sSql & "WHERE t.practice_id = " & lsPRFile & ".practice_id and t.payer_id is not null and t.source_type = 'V' and t.person_payer_id is null"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' Billed/History encounters without appropriate billed dates.
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, fixed_ind, sp_name) "
		sSql = sSql & "SELECT patient_encounter.practice_id, enc_id, 'Billed/History encounters without appropriate billed dates.', 'patient_encounter', enc_id, " & 6 & ", 'N', 'ng_dm_enc_hist_dates'"
		sSql = sSql & " FROM patient_encounter (nolock), " & lsPRFile & " "
		' Encounters with status B, R or H are flagged with code 6 when either final_bill_date or
		' last_bill_date is blank or null. The blank test comes from gcODBC.GetDBIsBlankOrNull.
		sSql = sSql & "WHERE patient_encounter.practice_id = " & lsPRFile & ".practice_id AND enc_status IN ('B','R','H') AND (" & gcODBC.GetDBIsBlankOrNull("final_bill_date") & " OR " & gcODBC.GetDBIsBlankOrNull("last_bill_date") & ")"

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''Claims for encounters that do not exist/are not billed
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, fixed_ind, sp_name) "
		sSql = sSql & "SELECT claims.practice_id, enc_id, 'Claim exists in claims table with no encounter record.', 'patient_encounter', enc_id, " & 1 & ", 'N', 'ng_dm_orphan_claim' "
		sSql = sSql & " FROM claims (nolock), " & lsPRFile & " "
		' A claim is flagged when no patient_encounter row with the same practice and encounter id
		' exists. The source_id and enc_id columns both take the claim's enc_id.
		sSql = sSql & "WHERE claims.practice_id = " & lsPRFile & ".practice_id and enc_id not in (select enc_id FROM patient_encounter where patient_encounter.practice_id = " & lsPRFile & ".practice_id and patient_encounter.enc_id = claims.enc_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' Only select records where tr.source_id and td.source_id are not the same.
		''   If they are, there is no need for this check, and the query is causing a join
		''   with a result containing many times more rows than are necessary.

		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, closing_date, tran_amt) "
		sSql += "SELECT tr.practice_id, tr.source_id, 'An unmatching source_id exists between transactions and trans_detail on trans_id.', 'trans_detail', tr.closing_date, tr.tran_amt "
		sSql += "FROM transactions tr (nolock), trans_detail td (nolock), " & lsPRFile & " "
		' The GROUP BY collapses several mismatching trans_detail rows for one transaction into a
		' single finding. For example, three detail rows under one trans_id, each with another
		' source_id, yield one row.
		sSql += "WHERE tr.practice_id = " & lsPRFile & ".practice_id and td.practice_id = " & lsPRFile & ".practice_id and tr.trans_id = td.trans_id and tr.source_id <> td.source_id and tr.source_type in ('V', 'I') " & "group by tr.practice_id, tr.source_id, td.trans_id, tr.source_type, tr.closing_date, tr.tran_amt"

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''   Contractual modifier effective and expiration date validation
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name) "
		' Fee schedule modifiers are read without the PR join, so rows for every contract are
		' checked, and each finding gets a constant practice id and the contract_id as source_id.
		' The CPT4 code id is appended to the message through GetDBConcat.
		sSql = sSql & "SELECT '', contract_id, 'Blank effective or expiration date for a required contractual modifier for CPT4 Code ID: '  " & gcODBC.GetDBConcat() & "  cpt4_code_id  " & gcODBC.GetDBConcat() & "  '.', 'fee_schedule_modifiers' "
		sSql = sSql & "FROM fee_schedule_modifiers "
		sSql = sSql & "WHERE " & gcODBC.GetDBIsBlankOrNull("eff_date") & " OR " & gcODBC.GetDBIsBlankOrNull("exp_date") & ""
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''   Contractual diagnosis effective and expiration date validation
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name) "
		' Same test as the modifier check, applied to fee_schedule_req_diags, with that table name
		' recorded in table_name.
		sSql = sSql & "SELECT '', contract_id, 'Blank effective or expiration date for a required contractual diagnosis for CPT4 Code ID: '  " & gcODBC.GetDBConcat() & "  cpt4_code_id  " & gcODBC.GetDBConcat() & "  '.', 'fee_schedule_req_diags' "
		sSql = sSql & "FROM fee_schedule_req_diags "
		sSql = sSql & "WHERE " & gcODBC.GetDBIsBlankOrNull("eff_date") & " OR " & gcODBC.GetDBIsBlankOrNull("exp_date") & ""
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''  TRANS_DETAIL have trans_dtl_id that is not in TRANSACTIONS table
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, fixed_ind, sp_name) "
		sSql = sSql & "SELECT td.practice_id, td.source_id, 'The current trans_id does not have a matching id in the transactions table.', 'trans_detail', td.source_id, " & 3 & ", 'N', 'ng_dm_missing_trans_records' "
		sSql = sSql & " FROM trans_detail td (nolock), " & lsPRFile & " pra "
		' The reverse of the earlier trans_detail check: a detail row whose trans_id has no
		' transactions row is flagged with code 3, using the same stored procedure name.
		sSql = sSql & "WHERE td.practice_id = pra.practice_id and td.trans_id not in (select trans_id from transactions) "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''  no entry for COB1 in encounter
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, fixed_ind, sp_name) "
		sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'Encounter cob1_person_payer_id, cob1_insured_person_id and cob1_payer_id can not be null if the encounter has insurance.', 'patient_encounter', pe.enc_id, " & 17 & ", 'N', 'ng_dm_null_cob1' "
		sSql = sSql & " FROM patient_encounter pe (nolock), " & lsPRFile & " pra "
		' Flags encounters with a null cob1_person_payer_id that still have at least one
		' encounter_payer row, as counted by the correlated subquery, with code 17.
		sSql = sSql & "WHERE pra.practice_id = pe.practice_id and pe.cob1_person_payer_id is null and (select count(*) from encounter_payer ep where pe.practice_id = ep.practice_id and pe.enc_id = ep.enc_id) > 0"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' Where clause uses guar_id against the accounts table

		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, sp_name) "
		sSql = sSql & "Select pe.practice_id, pe.enc_id, 'Guarantor id in encounters does not have a matching guarantor id in the accounts table.', 'patient_encounter', pe.enc_id, 'ng_dm_guar_id_mismatch' "
		sSql = sSql & "FROM patient_encounter pe (nolock), " & lsPRFile & " pra "
		' An encounter is flagged when no accounts row in its practice has its guar_id.
		sSql = sSql & "WHERE pra.practice_id = pe.practice_id and NOT EXISTS (select accounts.practice_id from accounts where accounts.practice_id = pra.practice_id and accounts.guar_id = pe.guar_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' transactions source id that should match to the accounts.acct_id has no match
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt) "
		sSql = sSql & "Select t.practice_id, t.source_id, 'Source id in transactions does not have a matching account id in the accounts table.', 'accounts', t.source_id, t.closing_date, t.tran_amt "
		sSql = sSql & "FROM transactions t (nolock), " & lsPRFile & " pra "
		' Only transactions sourced from an account (source_type 'A' or 'B') are tested. Their
		' source_id must equal an acct_id in the same practice.
		sSql = sSql & "WHERE pra.practice_id = t.practice_id and t.source_type in ('A','B') and not exists (select * from accounts where accounts.practice_id = pra.practice_id and accounts.acct_id = t.source_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''   charges with no processing date
		If CBool(gcODBC.GetPracticePref(PreferenceKeyID.gciPostUnpostedBatches, False)) Then
			' Same preference switch as the batch check. When it is set, the charge must belong to
			' an encounter, and in-progress encounters are exempt. In both forms, encounters in
			' the approvals table are skipped.
			sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date) "
			sSql = sSql & "Select c.practice_id, c.source_id, 'Charge record has a null process date.  This will affect reporting.', 'charges', c.source_id, c.closing_date "
			sSql = sSql & "FROM charges c (nolock), " & lsPRFile & " pra, patient_encounter pe (nolock) "
			sSql = sSql & "WHERE pra.practice_id = c.practice_id AND  pe.enc_id = c.source_id AND (" & gcODBC.GetDBIsBlankOrNull("c.closing_date") & " and pe.enc_status <> 'I')  AND c.source_id not in (select enc_id from " & lsApprovals & " where c.practice_id = " & lsApprovals & ".practice_id) "
			gacTransTS(liTransSN).Sql = sSql
		Else
			sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date) "
			sSql = sSql & "Select c.practice_id, c.source_id, 'Charge record has a null process date.  This will affect reporting.', 'charges', c.source_id, c.closing_date "
			sSql = sSql & "FROM charges c (nolock), " & lsPRFile & " pra "
			sSql = sSql & "WHERE pra.practice_id = c.practice_id AND " & gcODBC.GetDBIsBlankOrNull("c.closing_date") & " AND c.source_id not in (select enc_id from " & lsApprovals & " where c.practice_id = " & lsApprovals & ".practice_id) "
		End If
		' The statement built by whichever branch ran is stored here, so this slot always holds
		' the current form.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' POSTED TRANSACTION BELONG TO UNPOSTED BATCH
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind) "
		sSql += "SELECT tr.practice_id, tr.trans_id, 'Posted transaction which was part of unposted batch '  " & gcODBC.GetDBConcat() & "  tr.batch_nbr  " & gcODBC.GetDBConcat() & "  ' for date '  " & gcODBC.GetDBConcat() & "  tr.batch_date  " & gcODBC.GetDBConcat() & "  '.', 'transactions', tr.source_id, "
		sSql += CStr(12) & ", tr.closing_date, tr.tran_amt, 'N'"
		sSql += " FROM transactions tr (nolock), batches bat (nolock), " & lsPRFile & " pra "
		sSql += "WHERE tr.practice_id = bat.practice_id and tr.practice_id = pra.practice_id and tr.batch_nbr = bat.batch_nbr and tr.batch_date = bat.batch_date and "
		' The mirror of the earlier batch check: a posted transaction (post_ind 'Y') is flagged
		' with code 12 when its batch has a null batch_status or a blank posted_date. Approved
		' encounters are excluded.
		sSql += "tr.post_ind = 'Y'  and (bat.batch_status is NULL or " & gcODBC.GetDBIsBlankOrNull("bat.posted_date") & ") " & " AND tr.source_id not in (select enc_id from " & lsApprovals & " where tr.practice_id = " & lsApprovals & ".practice_id) "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' APPOINTMENTS marked Deleted and Kept
		''   appt_kept_ind = 'Y' by appt_type = 'D'
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, fixed_ind, sp_name) "
		sSql = sSql & "SELECT a.practice_id, a.appt_id, 'An appointment cannot be both cancelled and kept at the same time.', 'appointments', a.enc_id, 'Y', 'ng_dm_appt_kept_cancelled' "
		sSql = sSql & "FROM appointments a (nolock), " & lsPRFile & " pra "
		' An appointment marked both kept and cancelled is flagged when its appt_type is blank or
		' anything other than 'D'. source_id takes appt_id and enc_id the appointment's encounter.
		' fixed_ind is 'Y' here, unlike most checks.
		sSql = sSql & "WHERE a.practice_id = pra.practice_id and (" & gcODBC.GetDBIsBlankOrNull("a.appt_type") & " or a.appt_type <> 'D') and appt_kept_ind = 'Y' and cancel_ind = 'Y'"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1


		'' ENCOUNTER_PAYER'S COB > 3 in pending trans
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt) "
		sSql = sSql & "SELECT t.practice_id, t.trans_id, 'An unposted transaction references an encounter insurance with cob > 3.', 'transactions', t.source_id, t.closing_date, t.tran_amt "
		sSql = sSql & "FROM transactions t (nolock), encounter_payer ep (nolock), " & lsPRFile & " pra "
		' Ties each unposted visit transaction to its own encounter payer through practice,
		' encounter and person_payer_id, and flags it when that payer's cob is above 3.
		sSql = sSql & "WHERE t.practice_id = pra.practice_id AND  t.source_type='V' and t.post_ind = 'N' AND ep.cob > 3 AND  t.practice_id = ep.practice_id AND t.source_id = ep.enc_id AND t.person_payer_id = ep.person_payer_id "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1


		'TRANS_COD_ID_IS_BLANK
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt) "
		sSql = sSql & "SELECT t.practice_id, t.trans_id, 'The transaction code id cannot be blank.', 'transactions', t.source_id, t.closing_date, t.tran_amt "
		sSql = sSql & "FROM transactions t (nolock), " & lsPRFile & " pra "
		' Flags transactions whose tran_code_id is null or equal to the all-nines id.
		sSql = sSql & "WHERE t.practice_id = pra.practice_id and (tran_code_id is null or tran_code_id = '99999999-9999-9999-9999-999999999999')"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''   Out of balance system generated offsetting transactions.
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, di_error_type, closing_date, tran_amt, sp_name) "
		' Transactions sharing a link_id are summed, with nulls treated as 0, and any group whose
		' sum is not 0 is flagged. For example, +50.00 and -45.00 under one link_id give a row
		' with tran_amt 5.00. closing_date is taken from one non-blank row of the group, and
		' source_id holds the link_id.
		sSql = sSql & "SELECT t.practice_id, t.link_id, 'Out of balance system generated offsetting transactions.', 'transactions', " & 20 & ", (select top 1 closing_date from transactions t2 (nolock) where t2.link_id = t.link_id and isnull(t2.closing_date,'') <> '') as closing_date, Sum(IsNull(TRAN_AMT, 0)), 'ng_dm_out_of_balance' "
		sSql = sSql & " FROM transactions t (nolock), " & lsPRFile & " pra "
		sSql = sSql & "where t.practice_id = pra.practice_id and link_id is not null group by t.practice_id, t.link_id Having Sum(IsNull(TRAN_AMT, 0)) <> 0"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt, sp_name) "
		sSql = sSql & "SELECT distinct t.practice_id, t.trans_id, 'The transaction code type for transaction code '  " & gcODBC.GetDBConcat() & "  tc.description  " & gcODBC.GetDBConcat() & "  ' is different in the tran code master versus an existing transaction.', 'transactions', t.source_id, t.closing_date, t.tran_amt, 'ng_dm_tran_code_mismatch' "
		sSql = sSql & "FROM transactions t (nolock), tran_code_mstr tc (nolock), " & lsPRFile & " pra "
		' A transaction is flagged when its type differs from the type recorded for its
		' tran_code_id in tran_code_mstr. The code's description is placed in the message.
		sSql = sSql & "WHERE t.practice_id = pra.practice_id and t.tran_code_id = tc.tran_code_id and t.type <> tc.type"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''*    CHARGE.AMT not match CHARGE.UNIT_PRICE without OVERRIDE_IND = 'Y'
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind, sp_name) "
		sSql = sSql & "SELECT distinct c.practice_id, c.charge_id, 'The service item unit price has been overridden and the charge override indicator is not set.', 'charges', c.source_id, " & 5 & ", c.closing_date, 'N', 'ng_dm_charge_override'"
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		' A charge is flagged when unit_price times quantity differs from amt and override_ind is
		' 'N'. For example, 2 × 40.00 = 80.00 against an amt of 75.00 is flagged, while a charge
		' with override_ind 'Y' is not.
		sSql = sSql & "WHERE c.practice_id = pra.practice_id and (unit_price * quantity) <> amt and (override_ind = 'N')"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''* ENCOUNTER has GUARANTOR but without relationship to PATIENT
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, fixed_ind) "
		sSql = sSql & "SELECT pe.practice_id, pe.enc_id, 'The encounter has a guarantor who has no relationship to the patient.', 'patient_encounter', pe.enc_id, " & 10 & ", 'N'"
		sSql = sSql & " FROM patient_encounter pe (nolock), " & lsPRFile & " pra "
		' Applies only to person guarantors (guar_type 'P') who are not the patient. The encounter
		' is flagged when the patient's person_id appears as related_person_id in no
		' person_relationship row.
		sSql = sSql & "WHERE pe.practice_id = pra.practice_id and guar_type = 'P' and guar_id <> person_id and person_id not in (select related_person_id from person_relationship)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''* Med_rec_nbr DUPLICATED in Patient File
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name) "
		' Builds a readable line per duplicated patient. The birth date is rearranged from its
		' characters 5-6, 7-8 and 1-4, so "19800315" shows as 03-15-1980. The SSN is split after 3
		' and 5 characters, so "123456789" shows as 123-45-6789. person_id is converted through
		' GetDBConvert.
		sSql = sSql & "SELECT pa.practice_id, pa.med_rec_nbr, 'Duplicate Med Rec Num for Patient 1stName: ' " & gcODBC.GetDBConcat() & " isnull(pe.first_name,'') " & gcODBC.GetDBConcat() & " ' midName: ' " & gcODBC.GetDBConcat() & " isnull(pe.middle_name,'') " & gcODBC.GetDBConcat() & " ' lastName: ' " & gcODBC.GetDBConcat() & " isnull(pe.last_name,'') " & gcODBC.GetDBConcat() & " '   Birthdate: ' " & gcODBC.GetDBConcat() & "  substring(isnull(pe.date_of_birth,''),5,2) " & gcODBC.GetDBConcat() & " '-' " & gcODBC.GetDBConcat() & " substring(isnull(pe.date_of_birth,''),7,2) " & gcODBC.GetDBConcat() & " '-' " & gcODBC.GetDBConcat() & "  substring(isnull(pe.date_of_birth,''),1,4)  " & gcODBC.GetDBConcat() & " ' SSN: ' " & gcODBC.GetDBConcat() & " substring(isnull(pe.ssn,''),1,3) " & gcODBC.GetDBConcat() & " '-' " & gcODBC.GetDBConcat() & "  substring(isnull(pe.ssn,''),4,2) " & gcODBC.GetDBConcat() & " '-' " & gcODBC.GetDBConcat() & "  substring(isnull(pe.ssn,''),6,20)  " & gcODBC.GetDBConcat() & "  ' Person ID: ' " & gcODBC.GetDBConcat() & " isnull( " & gcODBC.GetDBConvert("pe.person_id", "varchar(36)", "") & ",''), 'patient' "
		sSql = sSql & "FROM patient pa (nolock), person pe (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE pa.practice_id = pra.practice_id and pe.person_id = pa.person_id and exists(select pa2.med_rec_nbr "
		' The subquery groups patients of the same practice by med_rec_nbr and keeps numbers used
		' more than once. The med_rec_nbr > '' test limits the check to non-blank numbers, so
		' every patient sharing a duplicated number gets a row.
		sSql = sSql & "FROM patient pa2 WHERE pa2.practice_id = pa.practice_id and pa2.med_rec_nbr = pa.med_rec_nbr and pa.med_rec_nbr > '' group by  pa2.med_rec_nbr Having Count(*) > 1) "

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''* ENCOUNTER belongs to no CHART
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, di_error_type, fixed_ind, sp_name) "
		sSql = sSql & "SELECT pa.practice_id, pa.person_id, 'Orphaned patient chart. Medical Record Number: '  " & gcODBC.GetDBConcat() & "  isnull(med_rec_nbr,''), 'patient', " & 7 & ", 'N', 'ng_dm_orphaned_chart' "
		sSql = sSql & " FROM patient pa (nolock), " & lsPRFile & " pra "
		' A patient row whose person_id has no person row is flagged with code 7. enc_id is not
		' set, so the later fallback makes source_nbr the person_id.
		sSql = sSql & "WHERE pa.practice_id = pra.practice_id and  not exists(select * from person where person.person_id = pa.person_id)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''*****************************************************************
		''check to see if the TRANSACTION '' post_ind = and the TRANS_DETAIL -- post_ind is not
		''*****************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, tran_amt, fixed_ind) "
		sSql = sSql & "Select t.practice_id, t.source_id, 'Source ID has the transaction.post_ind set to Y but the trans_detail.post_ind is N.  This will affect reporting.', 'transactions', t.source_id, " & 14 & ", t.closing_date, t.tran_amt, 'N'"
		sSql = sSql & " FROM transactions t (nolock), trans_detail td (nolock), " & lsPRFile & " pra "
		' Flags a transaction with post_ind 'Y' whose trans_detail has post_ind 'N'. There is no
		' DISTINCT, so each such detail row adds its own finding.
		sSql = sSql & "WHERE pra.practice_id = t.practice_id and t.trans_id = td.trans_id and t.post_ind = 'Y' and td.post_ind = 'N'"

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1


		''  Orphaned link_id -- for charges.
		''   orphaned link_id in charges file.
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind, sp_name) "
		sSql = sSql & "Select c.practice_id, c.source_id, 'A charge record has an invalid link_id value.  The value does not link to a charge_id.', 'Charges', c.source_id, " & 24 & ", c.closing_date, 'Y', 'ng_dm_charge_link_id_unlinked' "
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		' A charge whose link_id matches no charge_id anywhere in charges is flagged with code 24.
		' Encounters in the approvals table are skipped.
		sSql = sSql & "WHERE pra.practice_id = c.practice_id and link_id is not null and link_id not in (select charge_id from charges) " & " AND c.source_id not in (select enc_id from " & lsApprovals & " where c.practice_id = " & lsApprovals & ".practice_id) "

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' Charge cob bucket without a match in encounter payer.
		''   Check to see if there is a value in a COB bucket without
		''   an entry in encounter_payer for that cob.
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind, sp_name) "
		sSql = sSql & "Select c.practice_id, c.source_id, 'There is a value in the cob1_amt bucket but there is no matching encounter_payer record for cob = 1.  This will affect the Ins Aging Analysis report.', 'encounter_payer', c.source_id, " & 21 & ", c.closing_date, 'N', 'ng_dm_cob1_bucket' "
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		' A charge with a nonzero cob1_amt is flagged when its encounter has no encounter_payer
		' row with cob 1. For example, cob1_amt 20.00 on an encounter whose payers are cob 2 and 3
		' gives code 21. The next two checks repeat this for cob 2 (code 22) and cob 3 (code 23).
		sSql = sSql & "WHERE pra.practice_id = c.practice_id and c.cob1_amt <> 0 and c.source_id not in (select enc_id from encounter_payer ep where pra.practice_id = ep.practice_id and c.source_id = ep.enc_id and ep.cob = 1) "

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind, sp_name) "
		sSql = sSql & "Select c.practice_id, c.source_id, 'There is a value in the cob2_amt bucket but there is no matching encounter_payer record for cob = 2.  This will affect the Ins Aging Analysis report.', 'encounter_payer', c.source_id, " & 22 & ", c.closing_date, 'N', 'ng_dm_cob2_bucket' "
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE pra.practice_id = c.practice_id and c.cob2_amt <> 0 and c.source_id not in (select enc_id from encounter_payer ep where pra.practice_id = ep.practice_id and c.source_id = ep.enc_id and ep.cob = 2) "

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind, sp_name) "
		sSql = sSql & "Select c.practice_id, c.source_id, 'There is a value in the cob3_amt bucket but there is no matching encounter_payer record for cob = 3.  This will affect the Ins Aging Analysis report.', 'encounter_payer', c.source_id, " & 23 & ", c.closing_date, 'N', 'ng_dm_cob3_bucket' "
		sSql = sSql & " FROM charges c (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE pra.practice_id = c.practice_id and c.cob3_amt <> 0 and c.source_id not in (select enc_id from encounter_payer ep where pra.practice_id = ep.practice_id and c.source_id = ep.enc_id and ep.cob = 3) "

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''*****************************************************Charge with cpt4 code not in fee_schedule_mstr
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, di_error_type, closing_date, fixed_ind, sp_name) "
		' Charges whose CPT4 code is missing from cpt4_code_mstr are grouped by code, practice,
		' closing date and encounter, and the group size goes into the message. For example, three
		' such charges on one encounter and date give one row saying "There are 3 charges...".
		' Blank codes show as '<BLANK>' both in the message and as source_id.
		sSql = sSql & "Select charges.practice_id, (Case when " & gcODBC.GetDBIsBlankOrNull("cpt4_code_id") & " then '<BLANK>' else  convert(varchar(36), source_id) END), 'There are '" & gcODBC.GetDBConcat() & gcODBC.GetDBConvert("count(*)", "varchar(8)", "") & gcODBC.GetDBConcat() & "' charges that have the CPT4 code '  " & gcODBC.GetDBConcat() & "  (Case when " & gcODBC.GetDBIsBlankOrNull("cpt4_code_id") & " then '<BLANK>' else isnull(cpt4_code_id,'NULL') END)  " & gcODBC.GetDBConcat() & "  ' which does not exist in the CPT4 code master file table.', 'charges', (Case when " & gcODBC.GetDBIsBlankOrNull("cpt4_code_id") & " then '<BLANK>' else  convert(varchar(36), source_id) END), " & 25 & ", charges.closing_date, 'Y', 'ng_dm_cpt4_invalid' "
		sSql = sSql & " FROM charges (nolock), " & lsPRFile & " pra "
		sSql = sSql & "WHERE pra.practice_id = charges.practice_id and not exists (select * from cpt4_code_mstr where cpt4_code_mstr.cpt4_code_id = charges.cpt4_code_id) group by cpt4_code_id, charges.practice_id, charges.closing_date, charges.source_id "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''*    charge source_id has an entry in trans_detail but the source_id is different
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date) "
		sSql = sSql & "select td.practice_id, td.source_id, 'The charge source_id does not match trans_detail source_id.  This could affect reporting.', 'trans_detail', c.source_id, c.closing_date "
		sSql = sSql & " FROM trans_detail td (nolock), charges c (nolock), " & lsPRFile & " pra "
		' Only detail rows with a null system_charge_code are compared. A detail row is flagged
		' when it points at a charge whose source_id differs from its own.
		sSql = sSql & "WHERE td.practice_id = pra.practice_id and system_charge_code is null and td.charge_id = c.charge_id and td.source_id <> c.source_id "

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''*    trans_detail.paid_amt should be blank with transactions.type in (A,R)
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt, sp_name) "
		sSql = sSql & "select td.practice_id, td.source_id, 'The trans_detail paid_amt column should be blank or null because the associated transaction record is an adjustment or refund.  This could affect reporting.', 'trans_detail', t.source_id, t.closing_date, t.tran_amt, 'ng_dm_paid_amt_null' "
		sSql = sSql & " FROM trans_detail td (nolock), transactions t (nolock), " & lsPRFile & " pra "
		' Adjustments and refunds (type 'A' or 'R') are flagged when any of their trans_detail
		' rows has a non-null paid_amt. Each such detail row gives a finding.
		sSql = sSql & "WHERE td.practice_id = pra.practice_id and td.trans_id = t.trans_id and t.type in ('A','R') and (td.paid_amt is not null)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1
		''*****************************************************************
		''*    trans_detail.adj_amt should be blank with transactions.type in C
		''*****************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, tran_amt, sp_name) "
		sSql = sSql & "select td.practice_id, td.source_id, 'The trans_detail adj_amt column should be blank or null because the associated transaction record is a payment.  This could affect reporting.', 'trans_detail', t.source_id, t.closing_date, t.tran_amt, 'ng_dm_adj_amt_null' "
		sSql = sSql & " FROM trans_detail td (nolock), transactions t (nolock), " & lsPRFile & " pra "
		' Payments (type 'C') are flagged when any of their trans_detail rows has a non-null
		' adj_amt.
		sSql = sSql & "WHERE td.practice_id = pra.practice_id and td.trans_id = t.trans_id and t.type = 'C' and (td.adj_amt is not null)"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''*    charge_id has an entry in trans_detail but the charge_id does not exist
		''******************************************************************
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, sp_name) "
		sSql = sSql & "select distinct td.practice_id, td.source_id, 'The trans_detail''s charge_id does not exist in the charges table.', 'trans_detail', td.source_id, 'ng_dm_charge_id_missing' "
		sSql = sSql & "from trans_detail td (nolock), " & lsPRFile & " pra "
		' isnull turns a null system_charge_code into an empty string before the NOT IN test, so
		' detail rows with no code are checked too. Rows carrying one of the listed system codes
		' are skipped, since they are not expected to point at a charge.
		sSql = sSql & "Where td.practice_id = pra.practice_id AND Not Exists (select * from charges where charge_id = td.charge_id and practice_id = td.practice_id) and isnull(system_charge_code,'') not in ('APVCREDIT ','UNAPPPAY','APACREDIT','DEBIT','CREDIT','UNAPPADJ','ETCROFFSET') "
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'' Out of sequence encounter diagnosis entries.
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, fixed_ind, sp_name) "
		sSql = sSql & "select distinct ed.practice_id, ed.enc_id, 'Encounter diagnoses are out of sequence.', 'encounter_diags', ed.enc_id, 'Y', 'ng_dm_diag_seq' "
		sSql = sSql & "from encounter_diags ed (nolock) inner join patient_encounter pe (nolock) on ed.enc_id = pe.enc_id inner join " & lsPRFile & " pra on ed.practice_id = pra.practice_id "
		' An encounter is flagged when any seq_nbr repeats among its diagnoses. For example,
		' sequence numbers 1, 1 and 2 flag it. DISTINCT keeps one row per encounter even though
		' the joins return one per diagnosis.
		sSql = sSql & "where ed.enc_id in (select enc_id from encounter_diags group by enc_id, seq_nbr having count(*) > 1)"

		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		'   IN_PROGRESS ENCOUNTERS should not have charge closing date
		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, sp_name) "
		sSql = sSql & "Select c.practice_id, c.source_id, 'In-Progress encounter has a charge with a valued process date. This will affect reporting.', 'charges', c.source_id, c.closing_date, 'ng_dm_inprogress_closing_date' "
		sSql = sSql & "FROM charges c (nolock), " & lsPRFile & " pra, patient_encounter pe (nolock) "
		' Flags charges on in-progress ('I') encounters whose closing date is not blank. The next
		' statement applies the same test to transactions.
		sSql = sSql & "WHERE pra.practice_id = c.practice_id AND pe.enc_id = c.source_id AND pe.enc_status = 'I' AND " & gcODBC.GetDBIsNotBlankOrNull("c.closing_date") & ""
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "INSERT INTO " & lsFAFile & " (practice_id, source_id, error_description, table_name, enc_id, closing_date, sp_name) "
		sSql = sSql & "Select t.practice_id, t.source_id, 'In-Progress encounter has a transaction with a valued process date. This will affect reporting.', 'transactions', t.source_id, t.closing_date, 'ng_dm_inprogress_closing_date' "
		sSql = sSql & "FROM transactions t (nolock), " & lsPRFile & " pra, patient_encounter pe (nolock) "
		sSql = sSql & "WHERE pra.practice_id = t.practice_id AND pe.enc_id = t.source_id AND pe.enc_status = 'I' AND " & gcODBC.GetDBIsNotBlankOrNull("t.closing_date") & ""
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "UPDATE " & lsFAFile
		sSql = sSql & " SET practice_name = p.practice_name FROM practice p where " & lsFAFile & ".practice_id = p.practice_id"
		' Fills practice_name from the practice table for all findings, so the final sort and the
		' first report column have a name to show.
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "UPDATE " & lsFAFile
		' Fills enc_id for findings whose source_id equals a transaction's link_id, converted to
		' varchar(36) for the comparison. The out-of-balance rows, which store the link_id and no
		' encounter, get an encounter this way.
		sSql = sSql & " SET enc_id = t.source_id  FROM transactions t where " & lsFAFile & ".practice_id = t.practice_id and " & lsFAFile & ".source_id = " & gcODBC.GetDBConvert("t.link_id", "varchar(36)", "")
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "UPDATE " & lsFAFile
		' The first update gives source_nbr the encounter number when source_id is an encounter
		' id. The second does the same when enc_id is an encounter id, so a row matching both ends
		' up with the value from the second update.
		sSql = sSql & " SET source_nbr = enc_nbr FROM patient_encounter pe where " & lsFAFile & ".practice_id = pe.practice_id and " & lsFAFile & ".source_id = " & gcODBC.GetDBConvert("pe.enc_id", "varchar(36)", "")
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		sSql = "UPDATE " & lsFAFile
		sSql = sSql & " SET source_nbr = enc_nbr FROM patient_encounter pe where " & lsFAFile & ".practice_id = pe.practice_id and " & lsFAFile & ".enc_id = " & gcODBC.GetDBConvert("pe.enc_id", "varchar(36)", "")
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		' Any finding still without a number shows its raw source_id. For example, a modifier
		' finding keeps its contract_id, because neither encounter update matched it.
		sSql = "UPDATE " & lsFAFile & " SET source_nbr = source_id where source_nbr is null"
		gacTransTS(liTransSN).Sql = sSql
		
		''******************************************************************
		''* Write_Report
		''******************************************************************
		gcTrans = New MITAREXTransType
		' Replaces gcTrans with a new object and calls Init before setting its properties, giving
		' the select that reads the finished findings table.
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = lsFAFile
			' The literal 4 becomes a constant column in every row, and gacColumns(6) names the
			' same text "4" as its FilterColumn.
			.Columns = "practice_name, error_description, source_nbr, table_name, " & 4 & ", di_error_type, practice_id"
			' The first two keys match the SortOrder values 1 and 2 given to the practice-name and
			' error-description columns below.
			.OrderBy = "order by practice_name, error_description, table_name, source_id"
		End With
		
		liTransSN = liTransSN + 1
		
		''******************************************************************
		''* Update dm_misc_xref with current stored procedure names
		''******************************************************************
		' check if more than 1 row exists. Issue a delete and start over
		sSql = "IF (SELECT COUNT(report_session_id) FROM dm_misc_xref WHERE report_session_id = '" & lsGuidTableName & "') > 1 DELETE dm_misc_xref WHERE report_session_id = '" & lsGuidTableName & "'"

		liTransSN = liTransSN + 1

		' insert records into dm_misc_xref
		sSql = "INSERT INTO dm_misc_xref (report_session_id, sp_name, created_by, create_timestamp, modified_by, modify_timestamp) "
		' Records, under this run's session id, each distinct sp_name found in the findings that
		' also appears in dm_auto_fix_mstr. The created_by and modified_by values are 0, and both
		' timestamps come from getdate().
		sSql = sSql & "SELECT DISTINCT '" & lsGuidTableName & "', fa.sp_name, 0, getdate(), 0, getdate() "
		sSql = sSql & "FROM dm_auto_fix_mstr dm, " & lsFAFile & " fa "
		sSql = sSql & "WHERE dm.sp_name = fa.sp_name and fa.sp_name is not null"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		' Calls ng_dm_call_procs with 'Y' after the session's procedure names are recorded and
		' before the pruning step, which reads auto-fix log rows written after the session rows
		' were created.
		sSql = "ng_dm_call_procs 'Y'"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''* Remove fixed errors from report table
		''******************************************************************
		sSql = "DELETE " & lsFAFile
		' Deletes findings whose enc_id appears in dm_auto_fix_log for an error number whose
		' procedure is recorded for this session. Only log rows created after the session's xref
		' timestamp count, so older fixes do not remove current findings.
		sSql = sSql & " where enc_id in (select l.enc_id from dm_auto_fix_log l, dm_misc_xref x, dm_auto_fix_mstr m where m.sp_name = x.sp_name and m.error_nbr = l.error_nbr and x.report_session_id = '" & lsGuidTableName & "' and l.create_timestamp > (select top 1 create_timestamp from dm_misc_xref where report_session_id = '" & lsGuidTableName & "'))"
		gacTransTS(liTransSN).Sql = sSql
		liTransSN = liTransSN + 1

		''******************************************************************
		''* Delete stored proc names from dm_misc_xref
		''******************************************************************
		sSql = "DELETE dm_misc_xref WHERE report_session_id = '" & lsGuidTableName & "'"
		' Removes this session's rows from dm_misc_xref last, after the pruning step that needs
		' them has been stored ahead of it.
		gacTransTS(liTransSN).Sql = sSql
		
		''****************************************************
		''* Initialize Column Array
		''****************************************************
		gacColumns = Nothing
		' Eleven report columns, indexed 1 to 11, with index 0 left unused as in the other arrays.
		' Each entry is a new MITAREXReportColumns before its properties are set.
		ReDim gacColumns(11)
		For liTransSN = 1 To UBound(gacColumns)
			gacColumns(liTransSN) = New MITAREXReportColumns
		Next 
		
		' SortOrder is set only on the first two columns, matching the ORDER BY keys that the
		' select puts first.
		With gacColumns(1)
			.ColumnName = "Prac Name"
			.ColumnWidth = 133
			.FilterColumn = "practice_name"
			.SortOrder = 1
			.ColumnAlias = 1
		End With
		
		With gacColumns(2)
			.ColumnName = "Error Description"
			.ColumnWidth = 467
			.FilterColumn = "error_description"
			.SortOrder = 2
			.ColumnAlias = 570
		End With
		
		With gacColumns(3)
			.ColumnName = "Record ID"
			.ColumnWidth = 93
			.FilterColumn = "source_nbr"
			.ColumnAlias = 91
		End With
		
		With gacColumns(4)
			.ColumnName = "Table Name"
			.ColumnWidth = 93
			.FilterColumn = "table_name"
			.ColumnAlias = 571
		End With
		
		With gacColumns(5)
			.ColumnName = "Enc ID"
			.ColumnWidth = 207
			.FilterColumn = "enc_id"
			' Only the encounter column is marked as a drill column, and it reads the enc_id that
			' the checks and the link_id update fill in.
			.DrillColumn = True
			.ColumnAlias = 572
		End With
		
		With gacColumns(6)
			.ColumnName = "Report Type"
			.ColumnWidth = -1
			' CStr(4) gives "4", which matches the constant column the select emits.
			.FilterColumn = CStr(4)
			.ColumnType = 20
			.ColumnAlias = 598
		End With
		
		With gacColumns(7)
			.ColumnName = "Error Type"
			.ColumnWidth = -1
			.FilterColumn = "di_error_type"
			.ColumnType = 21
			.ColumnAlias = 573
		End With
		
		With gacColumns(8)
			.ColumnName = "Process Date"
			.ColumnWidth = 93
			.FilterColumn = "closing_date"
			.ColumnType = 28
			.ColumnAlias = 89
		End With
		
		With gacColumns(9)
			.ColumnName = "Transaction Amt"
			.ColumnWidth = 93
			.FilterColumn = "tran_amt"
			.ColumnType = 29
			.ColumnAlias = 434
		End With
		
		With gacColumns(10)
			.ColumnName = "Stored Proc"
			.ColumnWidth = -1
			.FilterColumn = "sp_name"
			.ColumnAlias = 2801
		End With
		
		With gacColumns(11)
			.ColumnName = "PracticeID (Hidden)"
			.ColumnWidth = -1
			.ColumnType = 1
			.FilterColumn = "practice_id"
			.ColumnAlias = 1420
			' The hidden practice id column is the only one with FilterType set, and it reads the
			' practice_id that the select returns last.
			.FilterType = 1
		End With
		
	End Sub
	
End Module
