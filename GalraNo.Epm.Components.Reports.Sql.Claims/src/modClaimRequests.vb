' Builds the whole definition of a claim requests report in shared global arrays. It sets up eight
' temp tables, twenty-two SQL statements in gacTransTS, fifteen filter entries in gacFilterFields,
' the final select in gcTrans and fifty-nine display columns in gacColumns. Statement 1 creates
' the main temp table and statement 2 fills it by joining claim requests to claims, payers,
' persons and encounters. Statements 3 to 22 then fill name, description and amount columns of
' that table with UPDATE joins. Filter entries and columns refer back to those statements by index
' through SQLStatement, and the join filters repeat the TempTblType codes of their temp tables as
' TabType; none of the SQL built here is run by this routine.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' Holds a single setup routine that keeps no state of its own and writes only to shared globals:
''' gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans and gacColumns.
''' </summary>
Module modClaimRequests

    ''' <summary>
    ''' Rebuilds every report array from scratch with ReDim, so any definition left by an earlier
    ''' setup is discarded and replaced by the layout below.
    ''' </summary>
    Public Sub NGSetupClaimRequests()

        ' Any run-time error jumps to Err_Renamed, which reports it through gcMisc.MMErrorMsg and
        ' then joins the normal exit path.
        On Error GoTo Err_Renamed

        ' Indexes into gacFilterFields for the first twelve filters. Entries 13 to 15 are set
        ' further down with literal indexes, so a new named filter must not reuse those numbers,
        ' and the ReDim of gacFilterFields has to grow with it.
        Const NG_REQUEST_DATE = 1
        Const NG_PROCESS_DATE = 2
        Const NG_REQUEST_STATUS = 3
        Const NG_PAYER_SEQ = 4
        Const NG_MEDIA_TYPE = 5
        Const NG_PRACTICE = 6
        Const NG_PAYER = 7
        Const NG_PROVIDER = 8
        Const NG_LOCATION = 9
        Const NG_FIN_CLASS = 10
        Const NG_CLAIM_TYPE = 11
        Const NG_CLAIM_FORM = 12

        ' Positions of the fifty-nine report columns in gacColumns. Only CL_LOCATION_ID is read,
        ' to size the array; the columns themselves are filled in this same order by stepping
        ' llTransCtr. Inserting a column therefore means renumbering the constants after it and
        ' keeping the With blocks in the same sequence.
        Const CL_PRACTICE_NAME = 1
        Const CL_LOCATION_NAME = 2
        Const CL_LOCATION_STATE = 3
        Const CL_REND_PROV = 4
        Const CL_ENCOMPASS_NBR = 5
        Const CL_CLAIM_ID_NBR = 6
        Const CL_PAT_FULL_NAME = 7
        Const CL_PERSON_NBR = 8
        Const CL_PATIENT_SSN = 9
        Const CL_PAT_ADDRESS = 10
        Const CL_PAT_CSZ = 11
        Const CL_PAT_HOME_PHONE = 12
        Const CL_PAT_DAY_PHONE = 13

        Const CL_GEN_ID = 14
        Const CL_GENDER_DESC = 15
        Const CL_PAT_BDATE = 16
        Const CL_PAT_EMAIL = 17

        Const CL_PAT_MARITAL_ID = 18
        Const CL_PAT_MARITAL_DESC = 19
        Const CL_PAT_VETERAN = 20

        Const CL_PAT_STUDENT_ID = 21
        Const CL_PAT_STUDENT_DESC = 22
        Const CL_PAT_SMOKER = 23
        Const CL_PAT_RACE = 24
        Const CL_PAT_LANGUAGE = 25
        Const CL_PAT_RELIGION = 26
        Const CL_PAT_CHURCH = 27
        Const CL_PAT_EXPIRED = 28
        Const CL_PAT_EXPIRED_DATE = 29

        Const CL_PAYER_NAME = 30
        Const CL_CONTRACTED_PAYER_IND = 31
        Const CL_COB_ID = 32
        Const CL_FIN_CLASS_DESC = 33
        Const CL_CLAIM_TYPE_DESC = 34

        Const CL_INS_FULL_NAME = 35
        Const CL_INSURED_ADDRESS = 36
        Const CL_INSURED_CSZ = 37
        Const CL_INSURED_POLICY_NUM = 38
        Const CL_MEDIA_TYPE_ID = 39
        Const CL_MEDIA_TYPE_DESC = 40
        Const CL_CLAIM_FORM = 41
        Const CL_REQ_STATUS_ID = 42

        Const CL_REQ_STATUS_DESC = 43
        Const CL_CLAIM_COND_ID = 44
        Const CL_CLAIM_COND_DESC = 45
        Const CL_BILL_AMT = 46
        Const CL_CREATED_BY = 47
        Const CL_CREATED_DT = 48
        Const CL_MODIFIED_BY = 49
        Const CL_MODIFIED_DT = 50
        Const CL_PROCESS_DATE = 51
        Const CL_STATUS_CAT_CODE_DESC = 52
        Const CL_STATUS_CODE_DESC = 53
        Const CL_PRACTICE_ID = 54
        Const CL_PERSON_ID = 55

        Const CL_ACK_STATUS = 56
        Const CL_SOURCE_TYPE = 57
        Const CL_SOURCE_ID = 58
        Const CL_LOCATION_ID = 59

        ' llColCtr drives the loops that create default objects; llTransCtr walks the column
        ' positions from 1 up to CL_LOCATION_ID.
        Dim llColCtr As Short
        Dim llTransCtr As Short
        Dim lsSQL As String
        Dim lsFromDate As String
        Dim lsToDate As String
        Dim lsMainTempTable As String
        Dim lsProvTempTable As String
        Dim lsPracTempTable As String
        Dim lsPayerTempTable As String
        Dim lsLocTempTable As String
        Dim lsFinClassTempTable As String
        Dim lsClaimTypeTempTable As String
        Dim lsClaimFormTempTable As String

        ' Both ends of the default date range come from identical calls with the YYYYMMDD format,
        ' so the two date filters start out with the same value as their start and end.
        lsFromDate = gcODBC.DBGetDateTime("YYYYMMDD")
        lsToDate = gcODBC.DBGetDateTime("YYYYMMDD")

        '*** 1. SET UP TEMP TABLE DEF'S

        ReDim gacTempTbls(8)

        'default them???
        For llColCtr = 1 To UBound(gacTempTbls)
            ' Index 0 of this array and of the other arrays below is never filled; every loop and
            ' every With block uses 1-based positions.
            gacTempTbls(llColCtr) = New BelraVo
        Next llColCtr

        'get temp table names that can
        'be used as internal names in code
        lsMainTempTable = gcReportMisc.GetRptTempTableName("FA")
        ' Each call passes a different two-letter code and so gets a separate name. The main
        ' table's name is used in every statement below, while the other names appear only in the
        ' join fragments of the filter entries.
        lsPracTempTable = gcReportMisc.GetRptTempTableName("PR")
        lsProvTempTable = gcReportMisc.GetRptTempTableName("AP")
        lsPayerTempTable = gcReportMisc.GetRptTempTableName("PY")
        lsLocTempTable = gcReportMisc.GetRptTempTableName("LO")
        lsFinClassTempTable = gcReportMisc.GetRptTempTableName("FC")
        lsClaimTypeTempTable = gcReportMisc.GetRptTempTableName("CT")
        lsClaimFormTempTable = gcReportMisc.GetRptTempTableName("CF")

        ' Entry 1 is the main report table. For entries 2 to 8, the TempTblType is repeated as the
        ' TabType of the filter that joins to that table, e.g. 30 for the payer table and filter
        ' NG_PAYER.
        With gacTempTbls(1)
            .TempTblName = lsMainTempTable
            .TempTblType = 1
            .TempTblAll = True
        End With
        ' The practice table is the only entry with TempTblAll set to False; the seven others are
        ' all True.
        With gacTempTbls(2)
            .TempTblName = lsPracTempTable
            .TempTblType = 6
            .TempTblAll = False
        End With
        With gacTempTbls(3)
            .TempTblName = lsProvTempTable
            .TempTblType = 2
            .TempTblAll = True
        End With
        With gacTempTbls(4)
            .TempTblName = lsPayerTempTable
            .TempTblType = 30
            .TempTblAll = True
        End With
        With gacTempTbls(5)
            .TempTblName = lsLocTempTable
            .TempTblType = 12
            .TempTblAll = True
        End With
        With gacTempTbls(6)
            .TempTblName = lsFinClassTempTable
            .TempTblType = 7
            .TempTblAll = True
        End With
        With gacTempTbls(7)
            .TempTblName = lsClaimTypeTempTable
            .TempTblType = 57
            .TempTblAll = True
        End With
        With gacTempTbls(8)
            .TempTblName = lsClaimFormTempTable
            .TempTblType = 58
            .TempTblAll = True
        End With


        '*** 2. SET UP TRANS TABLE ENTRY'S
        ReDim gacTransTS(22)
        ' gayFilterSQLType is dimensioned to match gacTransTS, one entry per statement, and the
        ' loop below sets every entry to 1.
        ReDim gayFilterSQLType(22)

        'default them???
        For llColCtr = 1 To UBound(gacTransTS)
            ' Every slot gets an object before its Sql is assigned, and all 22 are filled below,
            ' so no slot is left without a statement.
            gacTransTS(llColCtr) = New MITAREXTransTSType
            'and set this...
            gayFilterSQLType(llColCtr) = 1
        Next llColCtr

        '*** MAIN TABLE for Report Definition
        ' has DB convert; On Commit Preserve Rows is added at the end
        lsSQL = gcODBC.CreateTempTableConversion(lsMainTempTable, Nothing) &
        " (person_id uniqueidentifier, " &
        "claim_id uniqueidentifier, " &
        "insured_person_id uniqueidentifier, " &
        "practice_id char(4), " &
        "enc_id uniqueidentifier, " &
        "enc_nbr int null, " &
        "provider_id uniqueidentifier, " &
        "pat_first_name varchar(60), " &
        "pat_mi varchar(25), " &
        "pat_last_name varchar(60), " &
        "ins_first_name varchar(60), " &
        "ins_mi varchar(25), " &
        "ins_last_name varchar(60), " &
        "prov_name varchar(100), " &
        "rq_status char(1), " &
        "rq_status_desc varchar(30), " &
        "claim_cond char(1), " &
        "claim_cond_desc varchar(30), " &
        "media_type char(1), " &
        "media_type_desc varchar(30), " &
        "cob char(2), " &
        "claim_payer_name char(50), " &
        "created_by int, " &
        "create_timestamp datetime, " &
        "modify_timestamp datetime, " &
        "modified_by int, " &
        "form varchar(36), " &
        "practice_name varchar(40), " &
        "location_name char(40), " &
        "location_st varchar(3), " &
        "financial_class uniqueidentifier null, " &
        "financial_class_desc varchar(100) null, " &
        "claim_type char(2), " &
        "claim_type_desc varchar(200), " &
        "insured_addr varchar(55), " &
        "insured_city varchar(35), " &
        "insured_st char(3), " &
        "insured_zip char(9), " &
        "insured_country varchar(100), " &
        "insured_policynum char(80), " &
        "pat_addr varchar(55), " &
        "pat_city varchar(35), " &
        "pat_st char(3), " &
        "pat_zip char(9), " &
        "pat_country char(3), " &
        "pat_ssn char(9), " &
        "pat_home_phone varchar(10), " &
        "pat_day_phone varchar(10), " &
        "pat_sex char(1), " &
        "pat_sex_desc varchar(30), " &
        "pat_bdate char(8), " &
        "pat_email char(80), " &
        "pat_marital char(1), " &
        "pat_marital_desc varchar(30), " &
        "pat_vet_ind char(1), " &
        "pat_student char(1), " &
        "pat_student_desc varchar(30), " &
        "pat_smoker_ind char(1), " &
        "pat_race_desc varchar(255), " &
        "pat_lang_desc varchar(100), " &
        "pat_religion_desc varchar(100), " &
        "pat_church_desc varchar(100), " &
        "pat_expired_ind char(1), " &
        "pat_expire_date char(8), " &
        "source_type char(1) null, " &
        "processed_date char(8), " &
        "form_desc varchar(30), " &
        "name varchar(150), " &
        "creator_name varchar(40) null, " &
        "modifier_name varchar(40) null, " &
        "status_cat_code varchar(10) null, " &
        "status_code varchar(10) null, " &
        "status_cat_code_desc varchar(255) null, " &
        "status_code_desc varchar(255) null, " &
        "claim_id_nbr char(10) null, " &
        "person_nbr char(12) null, " &
        "ack_status varchar(30) null, " &
        "billed_amt numeric(19,2) null, " &
        "contracted_payer_ind char(1) null, " &
        "location_id uniqueidentifier null " &
        ")" &
        gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Statement 1 has to run before the others, because statements 2 to 22 insert into or
        ' update this table. The insert leaves prov_name, practice_name, the *_desc fields, name,
        ' creator_name, modifier_name and billed_amt empty; only the later updates give them
        ' values.
        gacTransTS(1).Sql = lsSQL

        'POPULATE MAIN TABLE FROM claims table
        lsSQL = "INSERT into " & lsMainTempTable & " " & _
        "(person_id, " & _
        "claim_id, " & _
        "insured_person_id, " & _
        "practice_id, " & _
        "enc_nbr, " & _
        "enc_id, " & _
        "provider_id, " & _
        "pat_first_name, " & _
        "pat_mi, " & _
        "pat_last_name, " & _
        "ins_first_name, " & _
        "ins_mi, " & _
        "ins_last_name, " & _
        "rq_status, " & _
        "claim_cond, " & _
        "media_type, " & _
        "cob, " & _
        "claim_payer_name, " & _
        "created_by, " & _
        "create_timestamp, " & _
        "modify_timestamp, " & _
        "modified_by, " & _
        "form, " & _
        "location_name, " & _
        "location_st, " & _
        "financial_class, " & _
        "claim_type, " & _
        "pat_bdate, " & _
        "pat_sex, " & _
        "pat_addr, " & _
        "pat_city, " & _
        "pat_st, " & _
        "pat_zip, " & _
        "pat_country, " & _
        "pat_marital, " & _
        "pat_expired_ind, " & _
        "pat_expire_date, " & _
        "insured_policynum, " & _
        "source_type, " & _
        "processed_date, " & _
        "pat_home_phone, " & _
        "pat_day_phone, " & _
        "pat_email, " & _
        "pat_vet_ind, " & _
        "pat_student, " & _
        "pat_smoker_ind, " & _
        "pat_race_desc, " & _
        "pat_lang_desc, " & _
        "pat_religion_desc, " & _
        "pat_church_desc, " & _
        "pat_ssn, " & _
        "status_cat_code, " & _
        "status_code, " & _
        "claim_id_nbr, " & _
        "person_nbr, " & _
        "ack_status, " & _
        "contracted_payer_ind, " & _
        "pe.location_id " & _
        ") "

        ' Values line up with the INSERT column list by position, not by name, so both lists must
        ' be edited together. The cob value is RIGHT(cp.sequence_nbr, 1), the last character of
        ' the payer sequence, so a sequence ending in 2 gives '2'. source_type is the constant 'V'
        ' on every row. rq_status takes the request's cr.status, while claim_cond takes the
        ' claim's own c.status.
        lsSQL = lsSQL & "SELECT " & _
        "c.person_id, " & _
        "c.claim_id, " & _
        "cp.insured_person_id, " & _
        "c.practice_id, " & _
        "pe.enc_nbr, " & _
        "c.enc_id, " & _
        "c.rendering_provider_id, " & _
        "c.patient_first_name, " & _
        "c.patient_mi, " & _
        "c.patient_last_name, " & _
        "cp.insured_first_name, " & _
        "cp.insured_mi, " & _
        "cp.insured_last_name, " & _
        "cr.status, " & _
        "c.status, " & _
        "cr.media_type, " & _
        "RIGHT(cp.sequence_nbr, 1), " & _
        "cp.claim_payer_name, " & _
        "cr.created_by, " & _
        "cr.create_timestamp, " & _
        "cr.modify_timestamp, " & _
        "cr.modified_by, " & _
        "c.form, " & _
        "c.facility_lab_name, " & _
        "c.facility_lab_state, " & _
        "p.financial_class, " & _
        "p.claim_type, " & _
        "c.patient_birthdate, " & _
        "c.patient_sex, " & _
        "c.patient_address_line_1, " & _
        "c.patient_city, " & _
        "c.patient_state, " & _
        "c.patient_zip, " & _
        "c.patient_country, " & _
        "c.patient_marital_status, " & _
        "c.patient_death_ind, " & _
        "c.patient_date_of_death, " & _
        "cp.insured_id_nbr, " & _
        "'V', " & _
        "cr.processed_date, " & _
        "per.home_phone, " & _
        "per.day_phone, " & _
        "per.email_address, " & _
        "per.veteran_ind, " & _
        "per.student_status, " & _
        "per.smoker_ind, " & _
        "dbo.fn_get_person_race(per.person_id), " & _
        "per.language, " & _
        "per.religion, " & _
        "per.church, " & _
        "per.ssn, " & _
        "cr.status_cat_code, " & _
        "cr.status_code, " & _
        "c.claim_id_nbr, " & _
        "per.person_nbr, " & _
        "cr.ack_status, " & _
        "p.contracted_payer_ind, " & _
        "pe.location_id "
        ' Tables are joined with commas and every join condition sits in the WHERE below as an
        ' inner match. A request whose claim has no matching claim payer, payer, person or
        ' encounter row therefore gives no report row.
        lsSQL = lsSQL & "FROM claim_requests cr, claims c, claim_payers cp, payer_mstr p, person per, patient_encounter pe "
        ' Both cp.payer_id and c.payer_id must equal p.payer_id, and cp.person_payer_id must equal
        ' c.person_payer_id, so only the claim_payers row for the claim's own payer is kept. No
        ' date or status condition appears here; the filter entries marked SQLStatement 2 use the
        ' cr, c, cp and p aliases, which exist only in this statement.
        lsSQL = lsSQL & "WHERE cr.claim_id = c.claim_id AND cr.practice_id = c.practice_id AND cp.claim_id = c.claim_id AND cp.person_payer_id = c.person_payer_id AND cp.payer_id = p.payer_id AND c.payer_id = p.payer_id and c.person_id = per.person_id " &
        "AND c.enc_id = pe.enc_id AND c.practice_id = pe.practice_id "
        gacTransTS(2).Sql = lsSQL

        'Next, go through the filters
        'and set up the other update transTS's
        '*** UPDATE TO POPULATE Rendering Phys Name from provider table
        lsSQL = "UPDATE " & lsMainTempTable & " SET prov_name = p.description FROM provider_mstr p WHERE " & lsMainTempTable & ".provider_id = p.provider_id"
        ' Every update goes through OracleUpdateStatementConversion with '~'. In this UPDATE ...
        ' FROM form only rows with a matching provider row are changed; the rest keep the null
        ' prov_name left by the insert.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(3).Sql = lsSQL

        '*** UPDATE TO POPULATE PRACTICE NAME from practice table
        lsSQL = "UPDATE " & lsMainTempTable & " SET practice_name = p.practice_name FROM practice p WHERE " & lsMainTempTable & ".practice_id = p.practice_id"
        ' Statement 4 fills practice_name, which the insert never sets; the Prac Name column
        ' carries this index as its SQLStatement.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(4).Sql = lsSQL

        '*** UPDATE TO POPULATE Financial Class Desc from mstr_lists table
        lsSQL = "UPDATE " & lsMainTempTable & " SET financial_class_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsMainTempTable & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
        ' Financial class ids are matched against mstr_lists rows of type 'fin_class'. An id
        ' outside that list leaves financial_class_desc null, which the column allows.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(5).Sql = lsSQL

        'Claim Type
        lsSQL = "UPDATE " & lsMainTempTable & " SET claim_type_desc = ct.description FROM code_tables ct WHERE " & lsMainTempTable & ".claim_type = ct.code and ct.code_type = 'claim_type'"
        ' The claim_type code copied from payer_mstr is resolved through code_tables rows of type
        ' 'claim_type'.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(6).Sql = lsSQL

        'Insured Info
        lsSQL = "UPDATE " & lsMainTempTable & " SET insured_addr = per.address_line_1~ insured_city = per.city~ insured_st = per.state~ insured_zip = per.zip~ insured_country = per.country FROM person per WHERE " & lsMainTempTable & ".insured_person_id = per.person_id"
        ' The insured address comes from the person row of insured_person_id, which may be a
        ' different person from the patient. The SET assignments are separated by '~' rather than
        ' commas, the same character passed to the conversion call.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(7).Sql = lsSQL

        '*** UPDATE TO POPULATE Form from table code_tables
        lsSQL = "UPDATE " & lsMainTempTable & " SET form_desc = ct.description FROM code_tables ct WHERE " & lsMainTempTable & ".form = ct.code AND ct.code_type = 'sys_forms'"
        ' Statements 8 and 9 both write form_desc. This one covers forms whose code is listed in
        ' code_tables under 'sys_forms'.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(8).Sql = lsSQL

        '*** UPDATE TO POPULATE Form from table form_templates
        lsSQL = "UPDATE " & lsMainTempTable & " SET form_desc = ft.description FROM form_templates ft WHERE " & lsMainTempTable & ".form = " & gcODBC.GetDBConvert(" ft.form_template_id", "char(36)", Nothing) & " AND " & lsMainTempTable & ".form NOT IN (SELECT code FROM code_tables WHERE code_type = 'sys_forms')"

        ' Statement 9 skips any form value that is a sys_forms code, so it cannot overwrite what
        ' statement 8 wrote. form_template_id is converted to char(36) so that it compares as text
        ' with the varchar(36) form column.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(9).Sql = lsSQL

        '*** UPDATE TO POPULATE Name Column "Lastname, FirstName MI"
        lsSQL = "UPDATE " & lsMainTempTable & " "
        ' Builds 'Last, First Middle' using the database's concatenation operator from
        ' GetDBConcat, with isnull turning each missing part into empty text. For example, last
        ' 'Roe', first 'Ann' and no middle name give 'Roe, Ann ' with a trailing space, and a
        ' person with no name parts gets a comma followed by two spaces.
        lsSQL = lsSQL & "SET name = isnull(per.last_name,'') " +
            gcODBC.GetDBConcat() + " ', ' " +
            gcODBC.GetDBConcat() + " isnull(per.first_name,'') " +
            gcODBC.GetDBConcat() + " ' ' " +
            gcODBC.GetDBConcat() + " isnull(per.middle_name,'')  "

        lsSQL = lsSQL & "FROM person per "
        ' The name filter in entry 13 reads the name column that this statement fills.
        lsSQL = lsSQL & "WHERE " + lsMainTempTable + ".person_id = per.person_id "

        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(10).Sql = lsSQL

        '*** UPDATE TO POPULATE Gender Description from the Code_Tables
        lsSQL = "UPDATE " & lsMainTempTable & " SET pat_sex_desc = ct.description FROM code_tables ct WHERE pat_sex = ct.code and ct.code_type = 'sex'"
        ' Statements 11 to 16 share one pattern: a one-character code is looked up in code_tables
        ' under a fixed code_type and its description is copied into the matching *_desc column.
        ' The temp table column is left unqualified in the WHERE, which would become ambiguous if
        ' code_tables had a column of the same name.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(11).Sql = lsSQL

        '*** UPDATE TO POPULATE PAT MARITAL DESC
        lsSQL = "UPDATE " & lsMainTempTable & " SET pat_marital_desc = ct.description FROM code_tables ct WHERE pat_marital = ct.code and ct.code_type = 'mar_status'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(12).Sql = lsSQL

        '*** UPDATE TO POPULATE PAT STUDENT DESC
        lsSQL = "UPDATE " & lsMainTempTable & " SET pat_student_desc = ct.description FROM code_tables ct WHERE pat_student = ct.code and ct.code_type = 'stud_stat'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(13).Sql = lsSQL

        '*** UPDATE TO POPULATE MEDIA TYPE DESC
        lsSQL = "UPDATE " & lsMainTempTable & " SET media_type_desc = ct.description FROM code_tables ct WHERE media_type = ct.code and ct.code_type = 'Media_Type'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(14).Sql = lsSQL

        '*** UPDATE TO POPULATE Claim Condition from Code Tables
        lsSQL = "UPDATE " & lsMainTempTable & " SET claim_cond_desc = ct.description FROM code_tables ct WHERE claim_cond = ct.code and ct.code_type = 'sys_clst'"
        ' claim_cond holds the claim's own status, looked up under 'sys_clst'. Statement 16 looks
        ' up the request status under 'sys_clrqst' instead.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(15).Sql = lsSQL


        '*** UPDATE TO POPULATE Request Status Desc
        lsSQL = "UPDATE " & lsMainTempTable & " SET rq_status_desc = ct.description FROM code_tables ct WHERE rq_status = ct.code and ct.code_type = 'sys_clrqst'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(16).Sql = lsSQL

        '*** UPDATE TO POPULATE Creator Column "Lastname, FirstName MI" from user_mstr
        lsSQL = "UPDATE " & lsMainTempTable &
            " SET creator_name = isnull(um.last_name,'') " +
            gcODBC.GetDBConcat() + " ', ' " +
            gcODBC.GetDBConcat() + " isnull(um.first_name,'') " +
            gcODBC.GetDBConcat() + " ' ' " +
            gcODBC.GetDBConcat() + " isnull(um.mi,'') FROM user_mstr um WHERE " & lsMainTempTable & ".created_by = um.user_id"
        ' Statements 17 and 18 build 'Last, First MI' from user_mstr in the same way as statement
        ' 10, keyed on the created_by and modified_by user ids copied from the request.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(17).Sql = lsSQL

        '*** UPDATE TO POPULATE MODIFIER Column "Lastname, FirstName MI" from user_mstr
        lsSQL = "UPDATE " & lsMainTempTable & " SET modifier_name = isnull(um.last_name,'') " +
            gcODBC.GetDBConcat() + " ', ' " +
            gcODBC.GetDBConcat() + " isnull(um.first_name,'') " +
            gcODBC.GetDBConcat() + " ' ' " +
            gcODBC.GetDBConcat() + " isnull(um.mi,'') FROM user_mstr um WHERE " & lsMainTempTable & ".modified_by = um.user_id"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(18).Sql = lsSQL

        '*** UPDATE TO POPULATE Claim Status Category Desc
        lsSQL = "UPDATE " & lsMainTempTable & " SET status_cat_code_desc = ct.description FROM code_tables ct WHERE " & lsMainTempTable & ".status_cat_code = ct.code and ct.code_type = 'claim_status_cat_code'"
        ' Statements 19 and 20 resolve the request's status category code and status code. Both
        ' target columns allow nulls and stay null when a code has no entry.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(19).Sql = lsSQL

        '*** UPDATE TO POPULATE Claim Status Code Desc
        lsSQL = "UPDATE " & lsMainTempTable & " SET status_code_desc = ct.description FROM code_tables ct WHERE " & lsMainTempTable & ".status_code = ct.code and ct.code_type = 'claim_status_code'"
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(20).Sql = lsSQL

        ' *** UPDATE TO POPULATE Acknowledgement Status
        lsSQL = "UPDATE " & lsMainTempTable & " SET ack_status = ct.description FROM code_tables ct WHERE " & _
        lsMainTempTable & ".ack_status = ct.code and ct.code_type = 'ack_status'"
        ' Unlike the other lookups, this one overwrites ack_status itself with its description
        ' instead of filling a separate column, so the code is gone after it runs. Codes with no
        ' code_tables entry keep their raw value, and running the statement again would look up
        ' descriptions as if they were codes.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(21).Sql = lsSQL

        '*** UPDATE TO POPULATE Billed Amount
        lsSQL = "UPDATE " & lsMainTempTable & " SET billed_amt = (select sum(line_charges)" & _
        " from claim_detail cd where " & lsMainTempTable & ".claim_id = cd.claim_id) "
        ' billed_amt is the sum of line_charges over the claim's claim_detail rows; e.g. lines of
        ' 100.00 and 25.50 give 125.50. A claim with no detail rows gets null, since SUM over no
        ' rows is null. This update has no FROM join and so touches every row.
        lsSQL = gcODBC.OracleUpdateStatementConversion(lsSQL, "~")
        gacTransTS(22).Sql = lsSQL


        '*** 3. SET UP FILTER ENTRY'S
        ReDim gacFilterFields(15)

        'default them???
        For llColCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(llColCtr) = New MITAREXRptFilterFields
        Next llColCtr

        'CREATE DT
        With gacFilterFields(NG_REQUEST_DATE)
            ' Date filters name only a column in SQLInfo, with no operator. DefaultData holds the
            ' two quoted YYYYMMDD values joined by ' and ', the shape of the two operands of a
            ' range test. IncludeFilter is False on both date filters.
            .SQLInfo = " cr.create_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsFromDate & "' and '" & lsToDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        'PROCESS DT
        With gacFilterFields(NG_PROCESS_DATE)
            ' Same layout as the create date filter, applied to cr.processed_date; the temp table
            ' keeps this value as char(8) text.
            .SQLInfo = " cr.processed_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & lsFromDate & "' and '" & lsToDate & "'"
            .CaptionInfo = "Processed Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        'REQUEST STATUS
        With gacFilterFields(NG_REQUEST_STATUS)
            ' Joined to its default list, this reads ' and cr.status in('P')'. The leading 'and'
            ' lets it follow the existing WHERE conditions of statement 2.
            .SQLInfo = " and cr.status in"
            .DataType = 23
            .FormatString = Nothing
            .DefaultData = "('P')"
            .CaptionInfo = "Request Status"
            .SQLStatement = 2
        End With

        'PAYER Sequence
        With gacFilterFields(NG_PAYER_SEQ)
            ' Filters on the same last character of cp.sequence_nbr that the insert stores as cob,
            ' so the default ('1') keeps only rows whose cob is '1'.
            .SQLInfo = " and right(cp.sequence_nbr,1) in"
            .DataType = 24
            .FormatString = Nothing
            .DefaultData = "('1')"
            .CaptionInfo = "Payer Seq"
            .SQLStatement = 2
        End With

        'MEDIA TYPE
        With gacFilterFields(NG_MEDIA_TYPE)
            ' Defaults to both media codes, P and E; a list holding only one of them narrows the
            ' report to that media type.
            .SQLInfo = " and cr.media_type in"
            .DataType = 25
            .FormatString = Nothing
            .DefaultData = "('P','E')"
            .CaptionInfo = "Media Type"
            .SQLStatement = 2
        End With

        'PRACTICE
        With gacFilterFields(NG_PRACTICE)
            ' The join filters from here through NG_CLAIM_FORM carry no SQLInfo. Instead,
            ' TempTableSQL is an extra AND condition that ties a column of statement 2 to the
            ' matching temp table, and TabType is the string form of that table's TempTblType (6
            ' for practice).
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            .TempTableSQL = "AND c.practice_id = " & lsPracTempTable & ".practice_id"
            .IncludeFilter = True
        End With

        'PAYER
        With gacFilterFields(NG_PAYER)
            .DataType = 21
            .TabType = CStr(30)
            .SQLStatement = 2
            ' Joins on cp.payer_id, which the WHERE of statement 2 already ties to both c.payer_id
            ' and p.payer_id, so all three agree.
            .TempTableSQL = "AND cp.payer_id = " & lsPayerTempTable & ".payer_id"
            .IncludeFilter = True
        End With

        'PROVIDER
        With gacFilterFields(NG_PROVIDER)
            .DataType = 21
            .TabType = CStr(2)
            .SQLStatement = 2
            .TempTableSQL = "AND c.rendering_provider_id = " & lsProvTempTable & ".provider_id "
            .IncludeFilter = True
        End With

        'LOCATION
        With gacFilterFields(NG_LOCATION)
            .DataType = 21
            .TabType = CStr(12)
            .SQLStatement = 2
            ' Filters on the claim's c.location_id, whereas the report's location_id column is
            ' copied from the encounter's pe.location_id.
            .TempTableSQL = "AND c.location_id = " & lsLocTempTable & ".location_id"
            .IncludeFilter = True
        End With
        'Financial Class
        With gacFilterFields(NG_FIN_CLASS)
            .DataType = 21
            .TabType = CStr(7)
            .SQLStatement = 2
            ' Financial class and claim type are matched on payer_mstr p, the same source the
            ' insert copies into financial_class and claim_type. The temp tables supply
            ' fin_class_id and claim_type_code.
            .TempTableSQL = "AND p.financial_class = " & lsFinClassTempTable & ".fin_class_id"
            .IncludeFilter = True
        End With
        ' CLAIM TYPE
        With gacFilterFields(NG_CLAIM_TYPE)
            .DataType = 21
            .TabType = CStr(57)
            .SQLStatement = 2
            .TempTableSQL = "AND p.claim_type = " & lsClaimTypeTempTable & ".claim_type_code"
            .IncludeFilter = True
        End With

        ' claim form
        With gacFilterFields(NG_CLAIM_FORM)
            .DataType = 21
            .TabType = CStr(58)
            .SQLStatement = 2
            ' c.form is the value stored in the temp table's form column and described by
            ' statements 8 and 9.
            .TempTableSQL = "AND c.form = " & lsClaimFormTempTable & ".form"
        End With

        'NAME
        With gacFilterFields(13)
            ' SQLInfo starts with WHERE and uses the name column that statement 10 fills. The
            ' default reads WHERE name >= 'A' and left(name,1) <= 'Z'. Testing only the first
            ' letter against 'Z' keeps names that begin with Z, which a whole-string name <= 'Z'
            ' would drop, while a name beginning with a digit fails the >= 'A' test.
            .SQLInfo = " WHERE name >= "
            .DataType = 14
            .FormatString = Nothing
            .DefaultData = " 'A' and left(name,1) <= 'Z'"
            .CaptionInfo = "Name"
            .IncludeFilter = False
        End With

        'Status Cat Code
        With gacFilterFields(14)
            ' Entries 14 and 15 have no SQLInfo and default to the text 'none'. Their captions
            ' match the status category and status code descriptions filled by statements 19 and
            ' 20.
            .SQLInfo = Nothing
            .DataType = 32
            .FormatString = Nothing
            .DefaultData = "none"
            .CaptionInfo = "Status Cat Code"
            .SQLStatement = 2
        End With

        'Status Code
        With gacFilterFields(15)
            .SQLInfo = Nothing
            .DataType = 33
            .FormatString = Nothing
            .DefaultData = "none"
            .CaptionInfo = "Status Code"
            .SQLStatement = 2
        End With


        '*** 4. SET UP Report Trans Entry
        gcTrans = New MITAREXTransType

        'Set up primary report trans for the report data
        With gcTrans
            ' Init runs before the properties are set, so the values below replace whatever it
            ' assigns. The select reads only the main temp table, with an empty Where, and orders
            ' by practice_id then enc_nbr.
            .Init()
            .Trans = "select"
            .Table = lsMainTempTable
            ' Every column's FilterColumn field appears in this list, and multi-field columns such
            ' as Pat Name draw on several of them. A new column would need its fields added here
            ' as well as in the temp table definition and the statement that fills them.
            .Columns = "practice_name, " &
            "location_name, " &
            "location_st, " &
            "prov_name, " &
            "enc_nbr, " &
            "claim_id_nbr, " &
            "pat_first_name, " &
            "pat_mi, " &
            "pat_last_name, " &
            "person_nbr, " &
            "pat_ssn, " &
            "pat_addr, " &
            "pat_city, " &
            "pat_st, " &
            "pat_zip, " &
            "pat_country, " &
            "pat_home_phone, " &
            "pat_day_phone, " &
            "pat_sex, " &
            "pat_sex_desc, " &
            "pat_bdate, " &
            "pat_email, " &
            "pat_marital, " &
            "pat_marital_desc, " &
            "pat_vet_ind, " &
            "pat_student, " &
            "pat_student_desc, " &
            "pat_smoker_ind, " &
            "pat_race_desc, " &
            "pat_lang_desc, " &
            "pat_religion_desc, " &
            "pat_church_desc, " &
            "pat_expired_ind, " &
            "pat_expire_date, " &
            "claim_payer_name, " &
            "contracted_payer_ind, " &
            "cob, " &
            "financial_class_desc, " &
            "claim_type_desc, " &
            "ins_first_name, " &
            "ins_mi, " &
            "ins_last_name, " &
            "insured_addr, " &
            "insured_city, " &
            "insured_st, " &
            "insured_zip, " &
            "insured_country, " &
            "insured_policynum, " &
            "media_type, " &
            "media_type_desc, " &
            "form_desc, " &
            "rq_status, " &
            "rq_status_desc, " &
            "claim_cond, " &
            "claim_cond_desc, " &
            "billed_amt, " &
            "creator_name, " &
            "create_timestamp, " &
            "modifier_name, " &
            "modify_timestamp, " &
            "processed_date, " &
            "status_cat_code_desc, " &
            "status_code_desc, " &
            "practice_id, " &
            "person_id, " &
            "source_type, " &
            "enc_id, " &
            "ack_status, " &
            "location_id "
            .Where = ""
            .OrderBy = "order by practice_id, enc_nbr"
        End With

        '*** 5. SET UP COLUMN ENTRY'S
        llTransCtr = 1
        ' Sized by the last column constant, 59. The loop then gives every column FilterType 6,
        ' which individual columns below override.
        ReDim gacColumns(CL_LOCATION_ID)

        'default them???
        For llColCtr = 1 To UBound(gacColumns)
            gacColumns(llColCtr) = New MITAREXReportColumns
            gacColumns(llColCtr).FilterType = 6
        Next llColCtr

        ' Each block's position must equal its CL_ constant; this one is CL_PRACTICE_NAME, 1.
        ' SQLStatement '4' is the index of the update that fills practice_name, and other
        ' description columns likewise carry the index of their filling update, so renumbering
        ' gacTransTS means changing these strings. SortOrder 1 and ColumnGroupBy pair this column
        ' with Payer Name, which has SortOrder 2.
        With gacColumns(llTransCtr)
            .ColumnName = "Prac Name"
            .ColumnWidth = 146
            .FilterColumn = "practice_name"
            .SQLStatement = "4"
            .SortOrder = 1
            .ColumnAlias = 1
            .FilterType = 1
            .ColumnGroupBy = True
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Serv Loc"
            .ColumnWidth = 146
            .FilterColumn = "location_name"
            .ColumnAlias = 3182 'locate alias
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Serv Loc St"
            .ColumnWidth = 73
            .FilterColumn = "location_st"
            .ColumnAlias = 3183 'Location_st
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Rendering Phys"
            .ColumnWidth = 0
            ' prov_name is filled only by statement 3, but this column carries no SQLStatement
            ' index.
            .FilterColumn = "prov_name"
            .ColumnAlias = 156     ' rendering provider
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Encounter"
            .ColumnWidth = 53
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .ColumnAlias = 617  ' encounter number
            .ColumnFormat = "############"
            .FilterType = 3
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim ID Nbr"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "claim_id_nbr"
            .ColumnAlias = 3184
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            ' The filter field order is last, first, middle, while SQLColumn lists first, middle,
            ' last, the order in which gcTrans selects them. Insured Name uses the same pattern
            ' and the same FormatCol 16.
            .FilterColumn = "pat_last_name, pat_first_name, pat_mi"
            .SQLColumn = "pat_first_name, pat_mi, pat_last_name"
            .FormatCol = 16
            .SortOrder = 3
            .ColumnAlias = 94
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
            .ColumnFormat = "############"
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "pat_ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Addr"
            .ColumnWidth = 0
            .FilterColumn = "pat_addr"
            .ColumnAlias = 3185
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat CityStZip"
            .ColumnWidth = 0
            ' Four temp table fields feed this one column; Insured CityStZip is built the same way
            ' with the same FormatCol 21.
            .FilterColumn = "pat_city, pat_st, pat_zip, pat_country"
            .FormatCol = 21
            .ColumnAlias = 3186
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Home Phone"
            .ColumnWidth = 0
            .FilterColumn = "pat_home_phone"
            .FormatCol = 5
            .ColumnAlias = 3187
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "pat_day_phone"
            .FormatCol = 5
            .ColumnAlias = 3188
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Gen"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "pat_sex"
            .ColumnAlias = 7
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "pat_sex_desc"
            ' '11' is the index of the update that fills pat_sex_desc.
            .SQLStatement = "11"
            .ColumnAlias = 8
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat BDate"
            .ColumnWidth = 0
            .FilterColumn = "pat_bdate"
            ' The birth date is kept as char(8) text. FormatCol 13 and FilterType 2 also appear on
            ' Pat Expired Date, the other char(8) date column.
            .FormatCol = 13
            .ColumnAlias = 3189
            .FilterType = 2
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat EMail"
            .ColumnWidth = 0
            .FilterColumn = "pat_email"
            .ColumnAlias = 3190
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Marital"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "pat_marital"
            .ColumnAlias = 802       'personmaritalstatus
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Marital Desc"
            .ColumnWidth = 0
            .FilterColumn = "pat_marital_desc"
            .SQLStatement = "12"
            .ColumnAlias = 3191      'person marital status desc
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Veteran"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "pat_vet_ind"
            .FormatCol = 45
            .ColumnAlias = 3192      'PERSON VETERAN IND
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Student"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "pat_student"
            .ColumnAlias = 805      'person_student
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Student Desc"
            .ColumnWidth = 0
            .FilterColumn = "pat_student_desc"
            .SQLStatement = "13"
            .ColumnAlias = 806      'person_student
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Smoker"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "pat_smoker_ind"
            .FormatCol = 45
            .ColumnAlias = 3193      'PERSON_SMOKER_IND
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            ' Each With block declares its own prefValue. In VB, comparing a String with Nothing
            ' by = or <> treats Nothing as empty text, so both a missing and an empty caption
            ' count as unset. An unset caption makes the heading fall back to pat_race_desc with
            ' width -1, the width used by the hidden columns; a set caption becomes the heading
            ' with width 0.
            Dim prefValue As String
            prefValue = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemographic1Caption, False)
            .ColumnName = IIf(prefValue = Nothing, "pat_race_desc", prefValue)
            .ColumnWidth = IIf(prefValue <> Nothing, 0, -1S)
            .FilterColumn = "pat_race_desc"
            .ColumnAlign = 2
            .ColumnAlias = 808		'PERSON_RACE
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            Dim prefValue As String
            ' Here the second demographic preference decides only the width; the heading stays
            ' 'Preferred Language' whatever the caption holds.
            prefValue = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemographic2Caption, False)
            .ColumnName = "Preferred Language"
            .ColumnWidth = IIf(prefValue <> Nothing, 0, -1S)
            .FilterColumn = "pat_lang_desc"
            .ColumnAlign = 2
            .ColumnAlias = 809	'PERSON_LANGUAGE
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            Dim prefValue As String
            ' Same rule as the race column, using the third demographic caption.
            prefValue = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemographic3Caption, False)
            .ColumnName = IIf(prefValue = Nothing, "pat_religion_desc", prefValue)
            .ColumnWidth = IIf(prefValue <> Nothing, 0, -1S)
            .FilterColumn = "pat_religion_desc"
            .ColumnAlign = 2
            .ColumnAlias = 810		'PERSON_RELIGION
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            Dim prefValue As String
            ' Same rule as the race column, using the fourth demographic caption.
            prefValue = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.mmEntDefinedDemographic4Caption, False)
            .ColumnName = IIf(prefValue = Nothing, "pat_church_desc", prefValue)
            .ColumnWidth = IIf(prefValue <> Nothing, 0, -1S)
            .FilterColumn = "pat_church_desc"
            .ColumnAlign = 2
            .ColumnAlias = 811		'PERSON_CHURCH
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Expired"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "pat_expired_ind"
            .FormatCol = 45
            .ColumnAlias = 451      'PERSON_DEATH_IND
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Pat Expired Date"
            .ColumnWidth = 0
            .FilterColumn = "pat_expire_date"
            .FormatCol = 13
            .ColumnAlias = 3194
            .FilterType = 2
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "claim_payer_name"
            .ColumnAlias = 579     ' payer name
            ' Second in sort order after practice name, with Pat Name third; this column is also a
            ' group-by column.
            .SortOrder = 2
            .ColumnGroupBy = True
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 2637
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "COB"
            ' cob holds the single character taken from RIGHT(cp.sequence_nbr, 1), stored in a
            ' char(2) field.
            .ColumnWidth = 36
            .FilterColumn = "cob"
            .ColumnAlign = 2
            .ColumnAlias = 424     'cob
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Financial Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "5"
            .ColumnAlias = 153
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim Type"
            .ColumnWidth = 80
            .FilterColumn = "claim_type_desc"
            .SQLStatement = "6"
            .ColumnAlias = 644
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Insured Name"
            .ColumnWidth = 93
            .FilterColumn = "ins_last_name, ins_first_name, ins_mi"
            .SQLColumn = "ins_first_name, ins_mi, ins_last_name"
            .FormatCol = 16
            .ColumnAlias = 98
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Insured Addr"
            .ColumnWidth = 0
            .FilterColumn = "insured_addr"
            .ColumnAlias = 813
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Insured CityStZip"
            .ColumnWidth = 0
            .FilterColumn = "insured_city, insured_st, insured_zip, insured_country"
            .FormatCol = 21
            .ColumnAlias = 814
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Insured Policy #"
            .ColumnWidth = 93
            .FilterColumn = "insured_policynum"
            .ColumnAlias = 815
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Media Type"
            .ColumnWidth = 60
            .FilterColumn = "media_type"
            .ColumnAlign = 2
            .ColumnAlias = 666     ' media_type
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Media Type Desc"
            .ColumnWidth = 0
            .FilterColumn = "media_type_desc"
            .SQLStatement = "14"
            .ColumnAlias = 3195
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim Form"
            .ColumnWidth = 73      ' System Form
            .FilterColumn = "form_desc"
            ' Two indexes, because form_desc is written by statement 8 for system forms and by
            ' statement 9 for template forms.
            .SQLStatement = "8,9"
            .ColumnAlias = 3196
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Req Status"
            .ColumnWidth = 60
            .FilterColumn = "rq_status"
            .ColumnAlign = 2
            .ColumnAlias = 817
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Req Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "rq_status_desc"
            .SQLStatement = "16"
            .ColumnAlias = 818
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim Cond"
            .ColumnWidth = 60
            .FilterColumn = "claim_cond"
            .ColumnAlign = 2
            .ColumnAlias = 819
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim Cond Desc"
            .ColumnWidth = 0
            .FilterColumn = "claim_cond_desc"
            .SQLStatement = "15"
            .ColumnAlias = 820
        End With

        'Billed Amt Column
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Billed Amt"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "billed_amt"
            ' Two sections, positive then negative, so 125.5 shows as $125.50 and -40 as -$40.00.
            ' Claims without detail lines hold a null amount.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = 103
            ' '22' is the billed amount update, the last statement in gacTransTS.
            .SQLStatement = "22"
            .FilterType = 5
        End With
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Created By"
            .ColumnWidth = 73
            .FilterColumn = "creator_name"
            .SQLStatement = "17"
            .ColumnAlias = 202
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            ' create_timestamp and modify_timestamp are datetime fields sharing FormatCol 39,
            ' while processed_date is char(8) text and uses FormatCol 13 like the birth date.
            .FormatCol = 39
            .ColumnAlias = 201
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Modified By"
            .ColumnWidth = 73
            .FilterColumn = "modifier_name"
            .SQLStatement = "18"
            .ColumnAlias = 204
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Proc Date"
            .ColumnWidth = 58
            .FilterColumn = "processed_date"
            .FormatCol = 13
            .ColumnAlias = 595
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim Status Category Desc"
            .ColumnWidth = 146
            .FilterColumn = "status_cat_code_desc"
            .SQLStatement = "19"
            .ColumnAlias = 821
            .FilterType = 1
        End With

        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Claim Status Code Desc"
            .ColumnWidth = 58
            .FilterColumn = "status_code_desc"
            .SQLStatement = "20"
            .ColumnAlias = 822
            .FilterType = 1
        End With

        'Need these for drill capability
        'Practice ID
        llTransCtr = llTransCtr + 1
        ' The columns from here on, except Ack Status, have width -1 and a ColumnType. Source ID,
        ' which carries enc_id, is the only column marked DrillColumn.
        With gacColumns(llTransCtr)
            .ColumnName = "Practice ID"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With

        'Person ID
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "person_id"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With

        'ACK STATUS
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Ack Status"
            .ColumnDescription = "Acknowledgement Status"
            .ColumnWidth = 80
            .FilterColumn = "ack_status"
            ' '21' is the update that replaces the ack code with its description, so this column
            ' shows the description wherever code_tables has one.
            .SQLStatement = "21"
            .ColumnAlias = 1701
        End With

        'Source Type
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .ColumnType = 2
            ' source_type is the constant 'V' written by the insert for every row.
            .FilterColumn = "source_type"  'source_type
            .ColumnAlias = 93
        End With

        'Source ID
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "Source ID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "enc_id"  'enc_id
            .DrillColumn = True
            .ColumnAlias = 207
        End With

        ' Location ID
        llTransCtr = llTransCtr + 1
        With gacColumns(llTransCtr)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            ' location_id comes from the encounter's pe.location_id, not from the c.location_id
            ' used by the location filter.
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
        End With

' Reached both after the last column and after the error handler, so ReRaiseError is called on
' every exit from the routine.
Exit_Renamed:
        gcMisc.ReRaiseError()
        Exit Sub

Err_Renamed:
        ' Err() passes the current error object along with the module and routine names; control
        ' then goes to the common exit.
        gcMisc.MMErrorMsg(Err(), "modClaimRequests", "NGSetupClaimRequests")
        GoTo Exit_Renamed

    End Sub


End Module
