' Builds the complete definition of a patient listing drawn from visit charges without running any
' SQL: the temp tables it needs, an ordered list of SQL steps, the filters, the final select and
' the display columns. NGSetupDowntime writes everything into shared module-level arrays and
' objects (gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans, gacColumns)
' instead of returning a value. The steps form a pipeline. A charge-level staging table is created
' and filled, and provider and status names are resolved in it. It is then collapsed into a
' patient-level table, which is enriched with demographics, lookup descriptions and location.
' Columns name the step that fills their data by its index in gacTransTS, so step numbers act as
' links. Option Strict is off so the Object results of IIf can be assigned to typed column
' properties.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables


''' <summary>
''' Holds only the setup routine. Every result goes to shared globals, so calling it again replaces
''' the previously configured report definition.
''' </summary>
Module modDowntime
	
	''' <summary>
	''' Each array is ReDim'd without Preserve and filled from index 1, so slot 0 stays Nothing and
	''' any earlier definition in the same globals is discarded. Step order within gacTransTS
	''' matters: a table is created before it is filled, the staging table is complete before the
	''' patient-level table copies from it, and each description lookup comes after the step that
	''' writes the id it joins on.
	''' </summary>
	Public Sub NGSetupDowntime()
		' Shared loop counter for every array fill, and afterwards the running slot position while
		' the column list is built.
		Dim liTranPos As Short
		Dim lsAllProvsTempTbl As String
		Dim lsTransSQL As String
		
		' Staging table at charge grain, one row per distinct charge-derived combination, later
		' enriched with provider names and status text.
		Dim lsPat1TempTbl As String
		' Patient-level table built by grouping the staging table; the final select reads it under
		' the alias tmp.
		Dim lsPat2TempTbl As String
		Dim lsP1TempTbl As String
		Dim lsP2TempTbl As String
		
		Dim sPatCreateDateStart As String
		' Lower bound of the default create-date filters, in the same eight-character YYYYMMDD
		' form used by their FormatString and by the upper bound below.
		sPatCreateDateStart = "19000101"
		Dim sPatCreateDateEnd As String
		' - Find today's date
		sPatCreateDateEnd = gcODBC.DBGetDateTime("YYYYMMDD")
		
		'Load Temp Tables
		ReDim gacTempTbls(5)
		' The loop bound follows the ReDim size, so adding a temp table means raising the ReDim
		' and adding a matching With block.
		For liTranPos = 1 To UBound(gacTempTbls)
			gacTempTbls(liTranPos) = New BelraVo
		Next liTranPos
		
		' Provider-selection table; filter field 3 joins it on c.rendering_id inside step 2.
		lsAllProvsTempTbl = gcReportMisc.GetRptTempTableName("AP")
		
		' Tag FI goes to lsPat2TempTbl and tag FS to lsPat1TempTbl. All SQL below refers to the
		' tables only through these variables.
		lsPat2TempTbl = gcReportMisc.GetRptTempTableName("FI")
		lsPat1TempTbl = gcReportMisc.GetRptTempTableName("FS")
		lsP1TempTbl = gcReportMisc.GetRptTempTableName("P1")
		lsP2TempTbl = gcReportMisc.GetRptTempTableName("P2")
		' Slot order here is independent of the SQL step order. TempTblAll is set to True on all
		' five descriptors.
		With gacTempTbls(1)
			.TempTblName = lsAllProvsTempTbl
			.TempTblType = 2
			.TempTblAll = True
		End With
		With gacTempTbls(2)
			.TempTblName = lsPat2TempTbl
			.TempTblType = 1
			.TempTblAll = True
		End With
		With gacTempTbls(3)
			.TempTblName = lsPat1TempTbl
			.TempTblType = 1
			.TempTblAll = True
		End With
		With gacTempTbls(4)
			.TempTblName = lsP1TempTbl
			.TempTblType = 43
			.TempTblAll = True
		End With
		With gacTempTbls(5)
			.TempTblName = lsP2TempTbl
			.TempTblType = 44
			.TempTblAll = True
		End With
		' Both arrays share one size because each step index in gacTransTS has a matching filter
		' SQL type in gayFilterSQLType. Steps 1 to 35 receive SQL below.
		ReDim gacTransTS(36)
		ReDim gayFilterSQLType(36)
		For liTranPos = 1 To UBound(gacTransTS)
			gacTransTS(liTranPos) = New MITAREXTransTSType
			' Every step defaults to filter SQL type 1; step 13, the insert into the patient-level
			' table, is the only one overridden.
			gayFilterSQLType(liTranPos) = 1
		Next liTranPos
		' - Add filter sql type for CSW filter 11.14.03
		gayFilterSQLType(13) = 7 ' - Default the customized filter.
		
		' Step 1 creates the staging table. It holds every column step 2 writes plus the columns
		' that later steps fill. rendering_desc, supervisor_provider_name, the status descriptions
		' and the subgroup ids start out null. The DB-specific create prefix and the suffix that
		' requests rows to survive commits wrap the column list.
		lsTransSQL = gcODBC.CreateTempTableConversion(lsPat1TempTbl, Nothing) & " (practice_id char(4) null, rendering_provider_id uniqueidentifier null, rendering_desc varchar(100) null, med_rec_nbr char(12) null, person_id uniqueidentifier null, admit_provider_id uniqueidentifier null, admit_provider_name varchar(78) null, consult1_provider_id uniqueidentifier null, consult1_provider_name varchar(78) null, consult2_provider_id uniqueidentifier null, consult2_provider_name varchar(78) null, refer_provider_id uniqueidentifier null, refer_provider_name varchar(78) null, supervisor_provider_id uniqueidentifier null, supervisor_provider_name varchar(78) null, patient_status_id uniqueidentifier null, patient_status_desc varchar(40) null, patient_status_rsn_chng_id uniqueidentifier null, patient_status_reason_desc varchar(100) null, chg_referring_id uniqueidentifier null, chg_referring_name varchar(78) null, provider_subgrp1_id uniqueidentifier null, provider_subgrp2_id uniqueidentifier null, location_id uniqueidentifier, pat_create_timestamp datetime null)" & gcODBC.CreateTempTableOnCommitPreserveRows
		gacTransTS(1).Sql = lsTransSQL
		
		' The insert column list must match the SELECT that follows position by position. For
		' example, c.rendering_id lands in rendering_provider_id and c.referring_id lands in
		' chg_referring_id.
		lsTransSQL = "INSERT INTO " & lsPat1TempTbl & " " & "(practice_id, rendering_provider_id, med_rec_nbr, person_id, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, refer_provider_id, refer_provider_name, supervisor_provider_id, patient_status_id, patient_status_rsn_chng_id, chg_referring_id, chg_referring_name, location_id, pat_create_timestamp) "
		' DISTINCT merges identical rows when several charges carry the same provider and status
		' data. A patient still gets more than one row when any selected value, such as the
		' rendering provider or location, differs between charges.
		lsTransSQL = lsTransSQL & "SELECT distinct c.practice_id, c.rendering_id, pt.med_rec_nbr, c.person_id, admit_provider_id, admit_provider_name, consult1_provider_id, consult1_provider_name, consult2_provider_id, consult2_provider_name, pe.refer_provider_id, pe.refer_provider_name, supervisor_provider_id, ps.patient_status_id, ps.patient_status_rsn_chng_id, c.referring_id, c.referring_name, c.location_id, pt.create_timestamp "
		' Only charges of the current practice with source_type 'V' are read. The practice ID is
		' embedded as a literal with each single quote doubled, so AB'C becomes 'AB''C'. The inner
		' joins drop charges lacking a patient or encounter row. The LEFT JOIN keeps patients
		' without a status row, leaving their status ids null.
		lsTransSQL = lsTransSQL & " FROM charges c  INNER JOIN  patient pt on  c.practice_id = pt.practice_id  and c.person_id = pt.person_id INNER JOIN  patient_encounter pe on c.practice_id = pe.practice_id  and c.source_id = pe.enc_id  LEFT JOIN patient_status ps ON c.practice_id = ps.practice_id and c.person_id = ps.person_id " & "WHERE c.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' and  c.source_type = 'V' "
		gacTransTS(2).Sql = lsTransSQL
		
		'----
		' - Name of Person who Admitted
		'----
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " " & "SET admit_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & lsPat1TempTbl & ".admit_provider_id = pm.provider_id " & "and admit_provider_id is not null"
		' Each provider-name step builds "last, first middle", with isnull turning missing parts
		' into empty text. Last Smith, first Ann and no middle name give "Smith, Ann " with a
		' trailing space. Rows with a null id are excluded by the WHERE and keep the name copied
		' in by step 2. The UPDATE ... FROM text is passed through OracleUpdateStatementConversion
		' with "~" as its delimiter argument.
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(3).Sql = lsTransSQL
		
		
		' Same format for the first consult provider; the name from step 2 is replaced only where
		' consult1_provider_id is set.
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " " & "SET consult1_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & lsPat1TempTbl & ".consult1_provider_id = pm.provider_id " & "and consult1_provider_id is not null"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(4).Sql = lsTransSQL
		
		' Second consult provider, same format and same rule for null ids.
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " " & "SET consult2_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & lsPat1TempTbl & ".consult2_provider_id = pm.provider_id " & "and consult2_provider_id is not null"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(5).Sql = lsTransSQL
		
		' Referring provider taken from the encounter (pe.refer_provider_id). This is separate
		' from chg_referring_id, which step 11 resolves from the charge's own referring id.
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " " & "SET refer_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & lsPat1TempTbl & ".refer_provider_id = pm.provider_id " & "and refer_provider_id is not null"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(6).Sql = lsTransSQL
		
		' supervisor_provider_name is not part of step 2's insert, so this step is its only
		' source; rows without a supervisor id stay null.
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " " & "SET supervisor_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & "FROM provider_mstr pm " & "WHERE " & lsPat1TempTbl & ".supervisor_provider_id = pm.provider_id " & "and supervisor_provider_id is not null"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(7).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " "
		' Plain lookup by id. Patients whose status ids were left null by the LEFT JOIN in step 2
		' stay without a description.
		lsTransSQL = lsTransSQL & "SET patient_status_desc = ps.description " & "FROM patient_status_mstr ps " & "WHERE " & lsPat1TempTbl & ".patient_status_id = ps.patient_status_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(8).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " "
		' mstr_lists holds items of many list types keyed by item id. The mstr_list_type condition
		' restricts the match to status-change reasons.
		lsTransSQL = lsTransSQL & "SET patient_status_reason_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml " & "WHERE " & lsPat1TempTbl & ".patient_status_rsn_chng_id = ml.mstr_list_item_id " & "AND mstr_list_type = 'pat_status_chng_reason'"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(9).Sql = lsTransSQL
		
		'----
		' - Update Provider Information
		'----
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " "
		' Three assignments in one step, separated by "~ " instead of commas and handed to the
		' conversion call with "~" as delimiter, so the tildes must be kept when editing. Steps 29
		' and 30 later turn the subgroup ids set here into text. rendering_desc becomes the
		' report's first sort and grouping column.
		lsTransSQL = lsTransSQL & "SET provider_subgrp1_id = pm.provider_subgrouping1_id~ " & "provider_subgrp2_id = pm.provider_subgrouping2_id~ " & " rendering_desc = pm.description " & "FROM provider_mstr pm " & "WHERE " & lsPat1TempTbl & ".rendering_provider_id = pm.provider_id "
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(10).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat1TempTbl & " "
		lsTransSQL = lsTransSQL & "SET chg_referring_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
		lsTransSQL = lsTransSQL & "From provider_mstr pm "
		' Uses the charge-level referring id. The null guard keeps the name copied by step 2 when
		' the charge has no referring id.
		lsTransSQL = lsTransSQL & "WHERE " & lsPat1TempTbl & ".chg_referring_id = pm.provider_id and chg_referring_id is not null"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(11).Sql = lsTransSQL
		
		' Step 12 creates the patient-level table. It carries paired id and description columns
		' for county, country, the fourteen user-defined demographics, subgroups and location,
		' because later steps join on each id to fill its description. med_rec_term_digit is
		' char(14), room for two digits plus the twelve-character record number.
		lsTransSQL = gcODBC.CreateTempTableConversion(lsPat2TempTbl, Nothing) & " (practice_id char(4) null, rendering_desc varchar(100) null, first_name varchar(60) null, " & "middle_name varchar(100) null, last_name varchar(60) null, date_of_birth char(8) null, patient_age char(8) null, " & "med_rec_nbr char(12) null,  ssn char(9) null, home_phone varchar(10) null, create_timestamp datetime null, " & "pat_create_timestamp datetime null, " & "admit_provider_name varchar(78) null, consult1_provider_name varchar(78) null, " & "consult2_provider_name varchar(78) null, refer_provider_name varchar(78) null, supervisor_provider_name varchar(78) null, " & "person_id uniqueidentifier null, day_phone char(10) null, day_phone_ext varchar(10) null, " & "med_rec_term_digit char(14) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, " & "city varchar(35) null, state char(3) null, zip char(9) null, county_id uniqueidentifier null, " & "country_id uniqueidentifier null, county_desc varchar(100) null, country_desc varchar(100) null, " & "email_address char(80) null, patient_status_desc varchar(40) null, patient_status_reason_desc varchar(100) null, " & "ud_demo1_id uniqueidentifier null, ud_demo1 varchar(100) null, " & "ud_demo2_id uniqueidentifier null, ud_demo2 varchar(100) null, " & "ud_demo3_id uniqueidentifier null, ud_demo3 varchar(100) null, " & "ud_demo4_id uniqueidentifier null, ud_demo4 varchar(100) null, " & "ud_demo5_id uniqueidentifier null, ud_demo5 varchar(100) null, " & "ud_demo6_id uniqueidentifier null, ud_demo6 varchar(100) null, " & "ud_demo7_id uniqueidentifier null, ud_demo7 varchar(100) null, " & "ud_demo8_id uniqueidentifier null, ud_demo8 varchar(100) null, " & "ud_demo9_id uniqueidentifier null, ud_demo9 varchar(100) null, " & "ud_demo10_id uniqueidentifier null, ud_demo10 varchar(100) null, " & "ud_demo11_id uniqueidentifier null, ud_demo11 varchar(100) null, " & "ud_demo12_id uniqueidentifier null, ud_demo12 varchar(100) null, " & "ud_demo13_id uniqueidentifier null, ud_demo13 varchar(100) null, " & "ud_demo14_id uniqueidentifier null, ud_demo14 varchar(100) null, " & "chg_referring_name varchar(78) null, " & "provider_subgrp1_id uniqueidentifier null, provider_subgrp2_id uniqueidentifier null, provider_subgrp1_desc varchar(100) null, provider_subgrp2_desc varchar(100) null, location_id uniqueidentifier, location_name varchar(40) null, " & "person_nbr char(12) null, patient_age_unformatted integer null," & "patient_age_in_months integer null)" & gcODBC.CreateTempTableOnCommitPreserveRows
		gacTransTS(12).Sql = lsTransSQL
		
		' Step 13 copies only resolved columns. Raw ids such as admit_provider_id and
		' rendering_provider_id are left behind, so every provider name must be final before this
		' step runs.
		lsTransSQL = "INSERT INTO " & lsPat2TempTbl & " (practice_id, rendering_desc, med_rec_nbr, admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, person_id, supervisor_provider_name, patient_status_reason_desc, patient_status_desc, chg_referring_name, provider_subgrp1_id, provider_subgrp2_id, location_id, pat_create_timestamp) "
		lsTransSQL = lsTransSQL & "SELECT practice_id, rendering_desc, med_rec_nbr, admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, person_id, supervisor_provider_name, patient_status_reason_desc, patient_status_desc, chg_referring_name, provider_subgrp1_id, provider_subgrp2_id, location_id, pat_create_timestamp "
		lsTransSQL = lsTransSQL & "FROM " & lsPat1TempTbl & " "
		' GROUP BY on every copied column collapses staging duplicates. Two staging rows that
		' differ only in provider ids but resolve to the same names become one row. A differing
		' copied value, such as a second rendering_desc, still yields a separate row for the same
		' person.
		lsTransSQL = lsTransSQL & "GROUP By practice_id, rendering_desc, med_rec_nbr, admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, person_id, supervisor_provider_name, patient_status_reason_desc, patient_status_desc, chg_referring_name, provider_subgrp1_id, provider_subgrp2_id, location_id, pat_create_timestamp"
		gacTransTS(13).Sql = lsTransSQL
		
		' The demographics step has two forms. For Oracle it assigns a column list from a
		' correlated subquery; otherwise it uses the UPDATE ... FROM form with separate
		' assignments.
		If gcODBC.DBMS = DBMSList.DBMS_ORACLE Then
			' The target list and the subquery's select list match by position, twenty each.
			' middle_name takes the CASE expression, and both date_of_birth and patient_age take
			' per.date_of_birth. The last value is whole years: the months between today and the
			' birth date, divided by 12 and floored, so 287 months gives 23.
			lsTransSQL = "UPDATE " & lsPat2TempTbl & " " & "SET (" & "first_name, middle_name, last_name, ssn, create_timestamp, address_line_1, address_line_2, " & "city, state, zip, country_id, county_id, home_phone, day_phone, day_phone_ext, date_of_birth, " & "patient_age, email_address, person_nbr, patient_age_unformatted" & ")  = " & "(select per.first_name, CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & _
			") THEN isnull(per.middle_name,'')" & gcODBC.GetDBConcat & "' ('" & gcODBC.GetDBConcat & "isnull(per.nickname,'')" & gcODBC.GetDBConcat & "')' else isnull(per.middle_name,'') end" & ", per.last_name, per.ssn, per.create_timestamp, " & "per.address_line_1, per.address_line_2, per.city, per.state, per.zip, " & "per.country_id, per.county_id, per.home_phone, per.day_phone, per.day_phone_ext, " & "per.date_of_birth, per.date_of_birth, per.email_address, per.person_nbr, TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))" & " " & "FROM person per " & "WHERE " & lsPat2TempTbl & ".person_id = per.person_id)"
		Else
			' middle_name gets the nickname appended in parentheses when GetDBIsNotBlankOrNull
			' holds for nickname. Middle name Lee and nickname Bob give "Lee (Bob)"; a missing
			' middle name gives " (Bob)". Age in years is the calendar-year difference, minus one
			' when the birthday's month*100+day is still ahead of today's. Born month 8 day 15 and
			' run month 3 day 10: 815 > 310, so a difference of 24 becomes 23. Age in months
			' subtracts one when the birth day of month is later than today's.
			lsTransSQL = "UPDATE " & lsPat2TempTbl & " " & "SET " & "first_name = per.first_name, " & "middle_name = CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") THEN isnull(per.middle_name,'')" & gcODBC.GetDBConcat & "' ('" & gcODBC.GetDBConcat & "isnull(per.nickname,'')" & gcODBC.GetDBConcat & "')' else isnull(per.middle_name,'') end, " & "last_name = per.last_name, " & "ssn = per.ssn, " & "create_timestamp = per.create_timestamp, " & "address_line_1 = per.address_line_1, " & "address_line_2 = per.address_line_2, " & "city = per.city, " & "state = per.state, " & "zip = per.zip, " & "country_id = per.country_id, " & "county_id = per.county_id, " & "home_phone = per.home_phone, " & "day_phone = per.day_phone, " & "day_phone_ext = per.day_phone_ext, " & "date_of_birth = per.date_of_birth, " & "patient_age = per.date_of_birth, " & "email_address = per.email_address, " & "person_nbr = per.person_nbr, " & "patient_age_unformatted = DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END ,patient_age_in_months= DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END " & "FROM person per " & "WHERE " & lsPat2TempTbl & ".person_id = per.person_id"
		End If
		
		' Both branches land in the same step slot, so later steps and the columns do not depend
		' on which database is in use.
		gacTransTS(14).Sql = lsTransSQL
		
		' Builds a sort key with the last two characters first, so med_rec_nbr 000000012345 gives
		' 45000000012345. The statement has no FROM clause and is not passed through the Oracle
		' conversion.
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " " & "SET med_rec_term_digit = right(med_rec_nbr, 2) " & gcODBC.GetDBConcat & " med_rec_nbr"
		gacTransTS(15).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET county_desc = ml.mstr_list_item_desc "
		' County and country items share mstr_lists; the list type keeps one from matching the
		' other's ids.
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml " & "WHERE " & lsPat2TempTbl & ".county_id = ml.mstr_list_item_id and mstr_list_type = 'county'"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(16).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET country_desc = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml " & "WHERE " & lsPat2TempTbl & ".country_id = ml.mstr_list_item_id and mstr_list_type = 'country'"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(17).Sql = lsTransSQL
		
		'----
		' - Update UD Demographic Info
		'----
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo1_id = pu.ud_demo1_id~ " & lsPat2TempTbl & ".ud_demo2_id = pu.ud_demo2_id~ " & lsPat2TempTbl & ".ud_demo3_id = pu.ud_demo3_id~ " & lsPat2TempTbl & ".ud_demo4_id = pu.ud_demo4_id~ " & lsPat2TempTbl & ".ud_demo5_id = pu.ud_demo5_id~ " & lsPat2TempTbl & ".ud_demo6_id = pu.ud_demo6_id~ " & lsPat2TempTbl & ".ud_demo7_id = pu.ud_demo7_id~ " & lsPat2TempTbl & ".ud_demo8_id = pu.ud_demo8_id~ " & lsPat2TempTbl & ".ud_demo9_id = pu.ud_demo9_id~ " & lsPat2TempTbl & ".ud_demo10_id = pu.ud_demo10_id~ " & lsPat2TempTbl & ".ud_demo11_id = pu.ud_demo11_id~ " & lsPat2TempTbl & ".ud_demo12_id = pu.ud_demo12_id~ " & lsPat2TempTbl & ".ud_demo13_id = pu.ud_demo13_id~ " & lsPat2TempTbl & ".ud_demo14_id = pu.ud_demo14_id "
		lsTransSQL = lsTransSQL & "FROM person_ud pu " & "WHERE " & lsPat2TempTbl & ".person_id = pu.person_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(18).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo1 = ml.mstr_list_item_desc "
		' Unlike county and country, user-defined lists are matched per enterprise. The practice
		' table links the row's practice_id to an enterprise_id that must equal the list item's
		' enterprise_id, in addition to the list type ud_demo1.
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(19).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo2 = ml.mstr_list_item_desc "
		' Same per-enterprise lookup for ud_demo2; the ud_demo2 column refers to this step by its
		' index 20.
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(20).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo3 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(21).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo4 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(22).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo5 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(23).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo6 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(24).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo7 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(25).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo8 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(26).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo9 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(27).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo10 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(28).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".provider_subgrp1_desc = ml.mstr_list_item_desc "
		' Subgroup ids came from provider_mstr in step 10 and were carried over by step 13. Both
		' subgroup levels use the list type provider_subgrouping.
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml " & "WHERE " & lsPat2TempTbl & ".provider_subgrp1_id = ml.mstr_list_item_id and mstr_list_type = 'provider_subgrouping'"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(29).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".provider_subgrp2_desc = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml " & "WHERE " & lsPat2TempTbl & ".provider_subgrp2_id = ml.mstr_list_item_id and mstr_list_type = 'provider_subgrouping'"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(30).Sql = lsTransSQL
		
		'-----
		' - Update Location Name.
		'-----
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".location_name = l.location_name~ " & lsPat2TempTbl & ".location_id = l.location_id "
		lsTransSQL = lsTransSQL & "FROM location_mstr l " & "WHERE " & lsPat2TempTbl & ".location_id = l.location_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(31).Sql = lsTransSQL
		
		' ud_demo11 to ud_demo14 come after the location step, so their step numbers 32 to 35 do
		' not follow on from the other ten. The column definitions below use exactly these
		' numbers.
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo11 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(32).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo12 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(33).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo13 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(34).Sql = lsTransSQL
		
		lsTransSQL = "UPDATE " & lsPat2TempTbl & " SET " & lsPat2TempTbl & ".ud_demo14 = ml.mstr_list_item_desc "
		lsTransSQL = lsTransSQL & "FROM mstr_lists ml, practice p " & _
		"WHERE " & lsPat2TempTbl & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & _
		lsPat2TempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
		
		lsTransSQL = gcODBC.OracleUpdateStatementConversion(lsTransSQL, "~")
		gacTransTS(35).Sql = lsTransSQL
		
		' Three filter definitions. Filter 1 names its column through the final select's alias
		' tmp. Filters 2 and 3 set SQLStatement 2 and use the pt and c aliases, which only step 2
		' defines.
		ReDim gacFilterFields(3)
		For liTranPos = 1 To UBound(gacFilterFields)
			gacFilterFields(liTranPos) = New MITAREXRptFilterFields
		Next liTranPos
		With gacFilterFields(1)
			.SQLInfo = " tmp.create_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			' Produces text of the form '19000101' and 'YYYYMMDD', both quoted, so the range can
			' follow a between-style comparison directly.
			.DefaultData = "'" & sPatCreateDateStart & "' and '" & sPatCreateDateEnd & "'"
			.CaptionInfo = "Create Date"
			.DateType = 17
			' Included by default, unlike filter 2, which is defined with the same default range
			' but has IncludeFilter off.
			.IncludeFilter = True
		End With
		With gacFilterFields(2)
			.SQLInfo = " pt.create_timestamp "
			.DataType = 1
			.FormatString = "YYYYMMDD"
			.DefaultData = "'" & sPatCreateDateStart & "' and '" & sPatCreateDateEnd & "'"
			.CaptionInfo = "Pat Create Date"
			.DateType = 17
			.SQLStatement = 2
			.IncludeFilter = False
		End With
		With gacFilterFields(3)
			.DataType = 21
			.TabType = 2
			.SQLStatement = 2
			' Condition text naming the AP temp table by its generated name; it ties charges to
			' that table's provider_id through c.rendering_id, an alias present only in step 2.
			.TempTableSQL = "AND c.rendering_id = " & lsAllProvsTempTbl & ".provider_id"
			.IncludeFilter = True
		End With
		' The final select reads only the patient-level table and sets no WHERE. Ordering by
		' rendering_desc and then patient last, first and middle name matches sort orders 1 and 2
		' on the Rendering and Pat Name columns.
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "select"
			.Table = lsPat2TempTbl & " tmp "
			' country_desc appears twice: once as the last part of the City, State Zip column and
			' once for the Country column that follows it. Pat Name likewise takes three
			' positions, first, middle and last name.
			.Columns = "rendering_desc, location_name, provider_subgrp1_desc, provider_subgrp2_desc, " & "admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, chg_referring_name, supervisor_provider_name, tmp.first_name, tmp.middle_name, tmp.last_name, person_nbr, " & "tmp.address_line_1, tmp.address_line_2, tmp.city, tmp.state, tmp.zip, country_desc, country_desc, county_desc, " & "tmp.date_of_birth, tmp.patient_age, patient_age_unformatted,patient_age_in_months, " & "tmp.med_rec_nbr, tmp.med_rec_nbr, tmp.ssn, tmp.home_phone, tmp.day_phone, " & "tmp.day_phone_ext, tmp.email_address, patient_status_desc, patient_status_reason_desc, ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, tmp.create_timestamp, tmp.pat_create_timestamp, " & "tmp.person_id, " & "med_rec_term_digit, location_id  "
			.Where = Nothing
			.OrderBy = "order by rendering_desc, tmp.last_name, tmp.first_name, " & "tmp.middle_name"
		End With
		
		' 48 slots, each filled by one definition below. Every slot starts with FilterType 6,
		' which some columns override.
		ReDim gacColumns(48)
		For liTranPos = 1 To UBound(gacColumns)
			gacColumns(liTranPos) = New MITAREXReportColumns
			gacColumns(liTranPos).FilterType = 6
		Next liTranPos
		' Each later block advances liTranPos before use, so inserting a column means adding one
		' increment and raising the ReDim size. Where a column sets SQLStatement, the string
		' matches the gacTransTS index of the step that fills its data, for example "31" for the
		' location name.
		liTranPos = 1
		With gacColumns(liTranPos)
			.ColumnName = "Rendering"
			.ColumnWidth = 106
			' Rendering is the only column with ColumnGroupBy set, and SortOrder 1 places it ahead
			' of Pat Name's SortOrder 2.
			.ColumnGroupBy = True
			.FilterColumn = "rendering_desc"
			.SortOrder = 1
			.ColumnGroupByName = "rendering_desc"
			.ColumnAlias = 156
			.FilterType = 1
		End With
		'----
		' - Location Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Loc Name"
			.ColumnWidth = 0
			.FilterColumn = "location_name"
			.ColumnType = 5
			.SQLStatement = "31"
			.ColumnAlias = 73
			' Displays location_name but groups by location_id, so two locations with the same
			' name stay separate.
			.ColumnGroupByName = "location_id"
		End With
		
		liTranPos = liTranPos + 1
		' The caption comes from MMGetProviderSubGrp1Name rather than a literal. Grouping uses the
		' id, and display uses the description filled by step 29.
		gacColumns(liTranPos).ColumnName = MMGetProviderSubGrp1Name
		gacColumns(liTranPos).ColumnWidth = 0
		gacColumns(liTranPos).FilterColumn = "provider_subgrp1_desc"
		gacColumns(liTranPos).ColumnGroupByName = "provider_subgrp1_id"
		gacColumns(liTranPos).SQLStatement = "29"
		gacColumns(liTranPos).ColumnAlias = 77
		liTranPos = liTranPos + 1
		gacColumns(liTranPos).ColumnName = MMGetProviderSubGrp2Name
		gacColumns(liTranPos).ColumnWidth = 0
		gacColumns(liTranPos).FilterColumn = "provider_subgrp2_desc"
		gacColumns(liTranPos).ColumnGroupByName = "provider_subgrp2_id"
		gacColumns(liTranPos).SQLStatement = "30"
		gacColumns(liTranPos).ColumnAlias = 78
		'----
		' - Admitting Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Admitting"
			.ColumnWidth = 0
			.FilterColumn = "admit_provider_name"
			.ColumnGroupByName = "admit_provider_name"
			.ColumnAlias = 159
		End With
		'----
		' - Consult 1 Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Fst Consult"
			.ColumnWidth = 0
			.FilterColumn = "consult1_provider_name"
			.ColumnGroupByName = "consult1_provider_name"
			.ColumnAlias = 160
		End With
		'----
		' - Consult 2 Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Sec Consult"
			.ColumnWidth = 0
			.FilterColumn = "consult2_provider_name"
			.ColumnGroupByName = "consult2_provider_name"
			.ColumnAlias = 161
		End With
		'----
		' - Refer Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Referring"
			.ColumnWidth = 0
			.FilterColumn = "refer_provider_name"
			.ColumnGroupByName = "refer_provider_name"
			.ColumnAlias = 162
		End With
		'----
		' - Chg Referring Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Chg Referring"
			.ColumnWidth = 0
			.FilterColumn = "chg_referring_name"
			.ColumnGroupByName = "chg_referring_name"
			.ColumnAlias = 163
		End With
		'----
		' - Supervisor Provider
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Supervisor"
			.ColumnWidth = 0
			.FilterColumn = "supervisor_provider_name"
			.ColumnGroupByName = "supervisor_provider_name"
			.ColumnAlias = 165
		End With
		'----
		' - Patient Name
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Name"
			.ColumnWidth = 106
			' Filters on last, first and middle name while SQLColumn supplies first, middle and
			' last for display. Grouping by person_id keeps different people with identical names
			' apart.
			.FilterColumn = "tmp.last_name, tmp.first_name, tmp.middle_name"
			.SQLColumn = "tmp.first_name, tmp.middle_name, tmp.last_name"
			.ColumnGroupByName = "person_id"
			.SortOrder = 2
			.FormatCol = 16
			.ColumnAlias = 94
		End With
		
		'person nbr
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Per Nbr"
			.ColumnWidth = 0
			.FilterColumn = "person_nbr"
			.FormatCol = 9
			.ColumnAlias = 574 
		End With
		
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Addr 1"
			.ColumnWidth = 0
			.FilterColumn = "tmp.address_line_1"
			.ColumnAlias = 9
		End With
		'----
		' - Address Line 2
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Addr 2"
			.ColumnWidth = 0
			.FilterColumn = "tmp.address_line_2"
			.ColumnAlias = 10
		End With
		'----
		' - City, State and Zip filter and column
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "City, State Zip"
			.ColumnWidth = 0
			' One column spanning four fields, country_desc included.
			.FilterColumn = "tmp.city, tmp.state, tmp.zip, country_desc "
			.FormatCol = 21
			.ColumnAlias = 3306
		End With
		
		
		'Country
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Country"
			.ColumnWidth = 0
			.FilterColumn = "tmp.country_desc"
			.SQLStatement = "17"
			.ColumnAlias = 3307
		End With
		
		'County
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "County"
			.ColumnWidth = 0
			.FilterColumn = "tmp.county_desc"
			.SQLStatement = "16"
			.ColumnAlias = 15
		End With
		'----
		' - Date of Birth column only
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Birth Dt"
			' The only column given FilterType 2.
			.ColumnWidth = 58
			.FilterColumn = "tmp.date_of_birth"
			.FormatCol = 13
			.ColumnAlias = 97
			.FilterType = 2
		End With
		'----
		' - Patient Age
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Age"
			.ColumnWidth = 0
			' Step 14 filled patient_age with the raw birth date. The two numeric age columns
			' below read patient_age_unformatted and patient_age_in_months instead.
			.FilterColumn = "tmp.patient_age"
			.FormatCol = 24
			.ColumnAlias = 6
			.FilterType = 1
		End With
		
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Age in Years"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_unformatted"
			.FilterType = 3
			.ColumnAlign = 2
			.ColumnAlias = 2438
		End With
		
		'----
		' - Add Patient Age In Months
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Age in Months"
			.ColumnWidth = 0
			.FilterColumn = "patient_age_in_months"
			.FilterType = 3
			.ColumnAlign = 2
			.ColumnAlias = 2626 'Sys 2388 put in wrong columnalias, correcting it here.
		End With
		'----
		' - Medical Record Number
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Md Rc"
			.ColumnWidth = 36
			.ColumnAlign = 2
			.FilterColumn = "tmp.med_rec_nbr"
			' The same practice preference is read twice. Any value other than C or D, including
			' an empty one, gets FormatCol 87.
			If gcODBC.GetPracticePref(1620, False) = "C" Or gcODBC.GetPracticePref(1620, False) = "D" Then
				'Do not update the format col since the MRN is no longer required to be masked.
			Else
				.FormatCol = 87
				
			End If
			.ColumnAlias = 214
		End With
		'----
		' - Medical Record Number Term Digit
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Md Rc Term Dig"
			.ColumnWidth = 0
			.ColumnAlign = 2
			.FilterColumn = "med_rec_term_digit"
			' Refers to step 15, which builds med_rec_term_digit.
			.SQLStatement = "15"
			.ColumnAlias = 481
		End With
		'----
		' - SSN
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "SSN"
			.ColumnWidth = 69
			.FilterColumn = "tmp.ssn"
			' This increment does not retarget the With block, because its expression was
			' evaluated on entry. FormatCol and ColumnAlias still go to the SSN slot, and the
			' Phone block below uses the advanced index without an increment of its own.
			liTranPos = liTranPos + 1
			.FormatCol = 7
			.ColumnAlias = 5
		End With
		'----
		' - Home Phone
		'----
		With gacColumns(liTranPos)
			.ColumnName = "Phone"
			.ColumnWidth = 80
			.FilterColumn = "tmp.home_phone"
			.FormatCol = 5
			.ColumnAlias = 3308
		End With
		'----
		' - Day Phone and Day Phone Extension
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Day Phone"
			.ColumnWidth = 150
			.FilterColumn = "tmp.day_phone, tmp.day_phone_ext"
			.FormatCol = 12
			.ColumnAlias = 13
		End With
		'----
		' - Email Address
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Email Addr"
			.ColumnWidth = 0
			.FilterColumn = "email_address"
			.ColumnAlias = 14
		End With
		'----
		' - Patient Status
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Sts"
			.ColumnWidth = 0
			.FilterColumn = "patient_status_desc"
			.ColumnGroupByName = "patient_status_desc"
			.ColumnAlias = 175
		End With
		'----
		' - Patient Status Reason
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Sts Rsn"
			.ColumnWidth = 0
			.FilterColumn = "patient_status_reason_desc"
			.ColumnGroupByName = "patient_status_reason_desc"
			.ColumnAlias = 176
		End With
		'----
		' - User Defined Demographic 1
		'----
		liTranPos = liTranPos + 1
		Dim lsGetEpmVariable As String
		' A non-empty enterprise preference becomes the caption with width 0. An empty one falls
		' back to the generic name with width -1, the width also given to the PersonID, Term Digit
		' and LocationID (Hidden) columns. For ud_demo1 to ud_demo10 the raw text is tested, so a
		' preference of only spaces counts as present.
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4008, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo1", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo1"
			.SQLStatement = "19"
			.ColumnAlias = 181
		End With
		'----
		' - User Defined Demographic 2
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4009, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo2", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo2"
			.SQLStatement = "20"
			.ColumnAlias = 182
		End With
		'----
		' - User Defined Demographic 3
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4010, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo3", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo3"
			.SQLStatement = "21"
			.ColumnAlias = 183
		End With
		'----
		' - User Defined Demographic 4
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4011, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo4", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo4"
			.SQLStatement = "22"
			.ColumnAlias = 184
		End With
		'----
		' - User Defined Demographic 5
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4051, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo5", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo5"
			.SQLStatement = "23"
			.ColumnAlias = 185
		End With
		'----
		' - User Defined Demographic 6
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4052, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo6", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo6"
			.SQLStatement = "24"
			.ColumnAlias = 186
		End With
		'----
		' - User Defined Demographic 7
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4053, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo7", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo7"
			.SQLStatement = "25"
			.ColumnAlias = 187
		End With
		'----
		' - User Defined Demographic 8
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4054, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo8", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo8"
			.SQLStatement = "26"
			.ColumnAlias = 188
		End With
		'----
		' - User Defined Demographic 9
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4055, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo9", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo9"
			.SQLStatement = "27"
			.ColumnAlias = 189
		End With
		'----
		' - User Defined Demographic 10
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4056, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(lsGetEpmVariable = vbNullString, "ud_demo10", lsGetEpmVariable)
			.ColumnWidth = IIf(lsGetEpmVariable <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo10"
			.SQLStatement = "28"
			.ColumnAlias = 190
		End With
		'----
		' - User Defined Demographic 11
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4129, False))
		With gacColumns(liTranPos)
			' From ud_demo11 on, the preference is trimmed before the test, so a value of only
			' spaces falls back to the generic name and width -1. A non-blank value is still used
			' untrimmed as the caption.
			.ColumnName = IIf(Trim(lsGetEpmVariable) <> vbNullString, lsGetEpmVariable, "ud_demo11")
			.ColumnWidth = IIf(Trim(lsGetEpmVariable) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo11"
			.SQLStatement = "32"
			.ColumnAlias = 2570
		End With
		'----
		' - User Defined Demographic 12
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4130, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(Trim(lsGetEpmVariable) <> vbNullString, lsGetEpmVariable, "ud_demo12")
			.ColumnWidth = IIf(Trim(lsGetEpmVariable) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo12"
			.SQLStatement = "33"
			.ColumnAlias = 2571
		End With
		'----
		' - User Defined Demographic 13
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4131, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(Trim(lsGetEpmVariable) <> vbNullString, lsGetEpmVariable, "ud_demo13")
			.ColumnWidth = IIf(Trim(lsGetEpmVariable) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo13"
			.SQLStatement = "34"
			.ColumnAlias = 2572
		End With
		'----
		' - User Defined Demographic 14
		'----
		liTranPos = liTranPos + 1
		lsGetEpmVariable = CStr(gcODBC.GetEnterprisePref(4132, False))
		With gacColumns(liTranPos)
			.ColumnName = IIf(Trim(lsGetEpmVariable) <> vbNullString, lsGetEpmVariable, "ud_demo14")
			.ColumnWidth = IIf(Trim(lsGetEpmVariable) <> vbNullString, 0, -1)
			.FilterColumn = "ud_demo14"
			.SQLStatement = "35"
			.ColumnAlias = 2573
		End With
		'----
		' - Create Date
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			' create_timestamp was copied from the person row in step 14, and filter 1 defaults on
			' it. pat_create_timestamp in the next column came from the patient row in step 2.
			.FilterColumn = "tmp.create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 64
			.FilterType = 1
		End With
		'----
		' - Pat Create Date
		'----
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Pat Crt Dt"
			.ColumnWidth = 0
			.FilterColumn = "tmp.pat_create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 1193
			.FilterType = 1
		End With
		'----
		' - Add Person ID
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "PersonID"
			' Width -1 with DrillColumn set. person_id is the key carried from the charges through
			' every step.
			.ColumnWidth = -1
			.FilterColumn = "tmp.person_id"
			.DrillColumn = True
			.ColumnAlias = 205
		End With
		
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "Term Digit"
			.ColumnWidth = -1
			' A second column on med_rec_term_digit with width -1, alongside the visible Md Rc
			' Term Dig column.
			.FilterColumn = "med_rec_term_digit"
			.ColumnAlias = 494
		End With
		
		liTranPos = liTranPos + 1
		With gacColumns(liTranPos)
			.ColumnName = "LocationID (Hidden)"
			.ColumnWidth = -1
			' The id that Loc Name groups by, given ColumnType 32 and width -1.
			.ColumnType = 32
			.FilterColumn = "location_id"
			.ColumnAlias = 1355
			.FilterType = 1
		End With
		' Leaves liTranPos at 49, one past the last filled slot.
		liTranPos = liTranPos + 1
	End Sub
	
End Module
