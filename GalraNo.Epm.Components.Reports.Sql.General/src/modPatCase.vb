' Builds all the setup state for the patient case report in one call and stores it in shared
' globals rather than returning it. It registers the report's temp tables in gacTempTbls and
' queues 32 SQL statements in gacTransTS. Those statements create a per-case work table, insert
' one row per case with placeholder values, and then fill in the diagnoses and everything derived
' from them. It also defines the filter fields in gacFilterFields, the final select in gcTrans and
' 81 display columns in gacColumns. The queued statements depend on their index order, because
' later updates read columns that earlier ones fill. The enterprise temp-table preference is read
' four times; when it is off, both the temp-table array and the filter array gain a thirteenth
' practice entry.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Columns

''' <summary>
''' Holds a single setup routine whose results go only to module-level globals. A caller sees the
''' configured report only through gacTempTbls, gacTransTS, gayFilterSQLType, gacFilterFields,
''' gcTrans and gacColumns after the call returns.
''' </summary>
Module modPatCase
    ''' <summary>
    ''' Each global array is set to Nothing and then ReDim'd before it is filled, so no entries from
    ''' a previously configured report survive into this one. The routine runs straight through with
    ''' no branching except on the enterprise temp-table preference.
    ''' </summary>
    Public Sub NGSetupPatientCase(Optional ByRef bPatProv As Boolean = False)
        Dim iTTIdx As Short
        Dim iColIdx As Short
        ' sSql is reused for every statement. Each finished statement is copied into its
        ' gacTransTS slot before sSql is overwritten, so the copy must happen before the next
        ' assignment.
        Dim sSql As String = "" 'stored value of running SQL statement
        Dim sLogDate As String = ""
        ' Receives the result of MMGetReportMonthEnd for the first-of-month value in sLogDate. It
        ' becomes the upper bound in every date filter's default range below.
        Dim cMonthEndDate As String = ""
        Dim sTempTable1 As String 'Temp table
        Dim sTempTable2 As String
        Dim sTempTable3 As String
        Dim sTempTable4 As String
        Dim sTempTable5 As String
        Dim sTempTable6 As String
        Dim sTempTable7 As String
        Dim sTempTable8 As String
        Dim sTempTable9 As String
        Dim sTempTableS1 As String
        Dim sTempTableS2 As String
        Dim sTempTableS3 As String
        Dim sDiagCatTempTable As String
        Dim cEnabledDisabled As String
        Dim cUserDefinedDF As String
        Dim cFinClass As String
        Dim cAdminDateDF As String
        Dim cBillingDateDF1 As String
        Dim cDischDateDF As String
        Dim cServiceDateDF As String
        Dim cPostDateDF As String
        'Regional  preference
        Dim cPerState As String

        ' Reads the practice preferences and the regional state enterprise preference through the
        ' shared gcODBC object before any SQL is built. Each call passes False as its second
        ' argument.
        With gcODBC
            cEnabledDisabled = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_ShowEnbldDisbled, False)
            cUserDefinedDF = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_UsrDefinedDtFltr, False)
            cFinClass = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_UserDefinedFinClassFltr, False)
            cBillingDateDF1 = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_BillingDtFltr, False)
            cAdminDateDF = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_AdmnDtFltr, False)
            cDischDateDF = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_DischDtFltr, False)
            cServiceDateDF = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_ServiceDtFltr, False)
            cPostDateDF = .GetPracticePref(PreferenceKeyID.PracPref_PatBal_PostDtFltr, False)

            'enterprise preferences
            cPerState = .GetEnterprisePref(EnterprisePreferenceKeyID.EnterprisePreference_RegionalDefaults_State, False)
        End With

        'dates
        sLogDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
        ' sLogDate keeps only the year and month of the server date and appends 01. A server value
        ' of the form YYYYMMDD becomes YYYYMM01, the first day of the current month, which is then
        ' used as the lower bound of the default date ranges.
        cMonthEndDate = MMGetReportMonthEnd(sLogDate)

        gacTempTbls = Nothing
        ' The preference decides the array size. When temp tables are not in use, 13 slots are
        ' allocated so slot 13 can hold the practice table; otherwise there are 12. The checks at
        ' the practice slot and at the filter array must give the same answer, because
        ' gacTempTbls(13) exists only after the 13-slot ReDim.
        If Not gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EnterprisePreference_Reports_UseTempTables, False) Then
            ReDim gacTempTbls(13)
        Else
            ReDim gacTempTbls(12)
        End If
        ' Filling starts at index 1, so slot 0 stays Nothing. Every later fill loop in this
        ' routine also starts at 1, so index 0 of each global array is never populated.
        For iTTIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(iTTIdx) = New BelraVo()
        Next

        '-- Ok so we gotta send the sql transaction containing write empty data to the
        '-- temp table and return the temp table name to us, get it?
        '-- lets set our temp table name according to our temp table id

        sTempTable1 = gcReportMisc.GetRptTempTableName("FS")
        ' Each name comes from gcReportMisc for a two-letter code. The variable numbers do not
        ' follow slot order: sTempTable5 (code AP) goes into slot 3, and sTempTable3 (code PR)
        ' goes into slot 13.
        sTempTable2 = gcReportMisc.GetRptTempTableName("FA")
        sTempTable3 = gcReportMisc.GetRptTempTableName("PR")
        sTempTable4 = gcReportMisc.GetRptTempTableName("PP")
        sTempTable5 = gcReportMisc.GetRptTempTableName("AP")
        sDiagCatTempTable = gcReportMisc.GetRptTempTableName("RF")
        sTempTableS1 = gcReportMisc.GetRptTempTableName("P1")
        sTempTableS2 = gcReportMisc.GetRptTempTableName("P2")
        sTempTable9 = gcReportMisc.GetRptTempTableName("PS")
        ' The misc practice table name is registered in slot 8; none of the SQL or filters built
        ' here refer to it directly.
        sTempTable8 = gcReportMisc.GetRptTempTableName("MP") ' misc practice pref temp table

        sTempTable6 = gcReportMisc.GetRptTempTableName("S1")
        sTempTable7 = gcReportMisc.GetRptTempTableName("S2")
        ' The DC name is registered in slot 12 as the DiagCat table, and the diagnosis category
        ' EXISTS filter probes it by the same variable.
        sTempTableS3 = gcReportMisc.GetRptTempTableName("DC")

        'Create the patient financial summary temp table
        With gacTempTbls(1)
            ' Slot 1 is the main work table: transaction 1 creates it, transactions 2 to 32 fill
            ' it, and gcTrans selects from it under the alias f. Slots 1 and 2 share the
            ' PatientCase type.
            .TempTblName = sTempTable1
            .TempTblType = eTempTables.PatientCase
            .TempTblAll = True
        End With

        'Admitting provider temp table
        With gacTempTbls(2)
            .TempTblName = sTempTable2
            .TempTblType = eTempTables.PatientCase
            .TempTblAll = True
        End With

        'Rendering physician temp table
        With gacTempTbls(3)
            ' Slot 3 holds the AP table typed AllProvider. The rendering provider filter joins
            ' this same table on provider_id against pa.rendering_prov_id.
            .TempTblName = sTempTable5
            .TempTblType = eTempTables.AllProvider
            .TempTblAll = True
        End With

        'Patient provider temp table
        With gacTempTbls(4)
            ' The PP table gets its own PatProv type; no filter or statement in this routine
            ' references sTempTable4 beyond this registration.
            .TempTblName = sTempTable4
            .TempTblType = eTempTables.PatProv
            .TempTblAll = True
        End With

        'insurance company subgrouping sub1 temp table
        With gacTempTbls(5)
            .TempTblName = sTempTableS1
            .TempTblType = eTempTables.ICSubgrouping1
            .TempTblAll = True
        End With

        'insurance company subgrouping sub2 temp table
        With gacTempTbls(6)
            .TempTblName = sTempTableS2
            .TempTblType = eTempTables.ICSubgrouping2
            .TempTblAll = True
        End With

        'IC pat subgrouping
        With gacTempTbls(7)
            .TempTblName = sTempTable9
            .TempTblType = eTempTables.ICPatSubgrouping
            .TempTblAll = True
        End With

        'misc practice pref temp table
        With gacTempTbls(8)
            .TempTblName = sTempTable8
            .TempTblType = eTempTables.MiscPrac
            .TempTblAll = True
        End With

        'referring physician temp table
        With gacTempTbls(9)
            ' Slot 9 uses the RF name held in sDiagCatTempTable and types it ReferringProv. The
            ' referring physician filter joins that same variable on pc.referring_prov_id.
            .TempTblName = sDiagCatTempTable
            .TempTblType = eTempTables.ReferringProv
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            ' Slots 10 to 12 hold the S1, S2 and DC tables that the three EXISTS filters probe.
            ' Each of those filters sets a TabType equal to the TempTblType given here.
            .TempTblName = sTempTable6
            .TempTblType = eTempTables.Subgroup1
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = sTempTable7
            .TempTblType = eTempTables.Subgroup2
            .TempTblAll = True
        End With

        With gacTempTbls(12)
            .TempTblName = sTempTableS3
            .TempTblType = eTempTables.DiagCat
            .TempTblAll = True
        End With

        ' Repeats the preference check used for the ReDim above, so slot 13 is written only when
        ' it was allocated. The practice table is the only one registered with TempTblAll set to
        ' False.
        If Not gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EnterprisePreference_Reports_UseTempTables, False) Then
            'Practice temp table
            With gacTempTbls(13)
                .TempTblName = sTempTable3
                .TempTblType = eTempTables.Practice
                .TempTblAll = False
            End With
        End If


        'resize the array of transaction strings
        gacTransTS = Nothing
        ' There are 32 statement slots, and their index is also their run order. Slot 1 creates
        ' the work table, slot 2 loads it, and slots 3 to 32 update it, each relying on columns
        ' filled by lower slots.
        ReDim gacTransTS(32)
        'resize the filed type array
        gayFilterSQLType = Nothing
        ' gayFilterSQLType is sized to match gacTransTS, giving one entry per statement; the loop
        ' below marks every entry as Tbl_joins.
        ReDim gayFilterSQLType(32)

        ' Creates a fresh transaction object for each slot before any Sql property is assigned.
        ' Writing to gacTransTS(n).Sql without this loop would hit an empty slot.
        For iTTIdx = 1 To UBound(gacTransTS)
            gacTransTS(iTTIdx) = New MITAREXTransTSType()
            gayFilterSQLType(iTTIdx) = eFilterSQLSection.Tbl_joins
        Next

        'This is the create statement
        sSql = gcODBC.CreateTempTableConversion(sTempTable1, Nothing) & " ( [practice_name] [varchar](40)  NOT NULL, "
        ' Builds the work table's CREATE statement. CreateTempTableConversion supplies the opening
        ' text for sTempTable1, and CreateTempTableOnCommitPreserveRows supplies the closing
        ' clause. Every column named here must match the insert list, the update targets and the
        ' gcTrans column list, so renaming one means changing all four.
        sSql = sSql & "[last_name] [varchar](60)  NOT NULL,"
        sSql = sSql & "[first_name] [varchar](60)  NOT NULL,"
        sSql = sSql & "[middle_name] [varchar](25)  NULL,"
        sSql = sSql & "[address_line_1] [varchar](55)  NULL,"
        sSql = sSql & "[address_line_2] [varchar](55)  NULL,"
        sSql = sSql & "[city] [varchar](35)  NULL,"
        sSql = sSql & "[state] [varchar](3)  NULL,"
        sSql = sSql & "[zip] [varchar](9)  NULL,"
        sSql = sSql & "[county] [varchar](100)  NULL,"
        sSql = sSql & "[person_nbr] [char](12)  NOT NULL,"
        sSql = sSql & "[ssn] [char](9)  NULL,"
        sSql = sSql & "[med_rec_nbr] [varchar](12)  NULL,"
        ' case_num is numeric(12,0) here, while the report later formats it with the person-number
        ' column format.
        sSql = sSql & "[case_num] [numeric](12, 0) NULL,"
        sSql = sSql & "[case_status] [varchar](40)  NULL,"
        sSql = sSql & "[case_desc] [varchar](255)  NULL,"
        sSql = sSql & "[description] [varchar](75)  NULL,"
        sSql = sSql & "[ref_add1] [varchar](55)  NULL,"
        sSql = sSql & "[ref_add2] [varchar](55)  NULL,"
        sSql = sSql & "[ref_city] [varchar](35)  NULL,"
        sSql = sSql & "[ref_state] [varchar](3)  NULL,"
        sSql = sSql & "[ref_zip] [varchar](9)  NULL,"
        sSql = sSql & "[ref_county_id] [uniqueidentifier] NULL,"
        sSql = sSql & "[patient_type] [varchar](100)  NULL,"
        sSql = sSql & "[effective_date] [varchar](8)  NULL,"
        sSql = sSql & "[expiration_date] [varchar](8)  NULL,"
        sSql = sSql & "[onset_date] [varchar](8)  NULL,"
        sSql = sSql & "[onset_time] [varchar](8)  NULL,"
        sSql = sSql & "[occur_code] [varchar](200)  NULL,"
        sSql = sSql & "[occur_state] [varchar](100)  NULL,"
        sSql = sSql & "[payer_name] [varchar](40)  NULL,"
        sSql = sSql & "[plan_nbr] [varchar](20)  NULL,"
        sSql = sSql & "[policy_nbr] [varchar](80)  NULL,"
        sSql = sSql & "[group_name] [varchar](33)  NULL,"
        sSql = sSql & "[group_nbr] [varchar](50)  NULL,"
        sSql = sSql & "[financial_class] [varchar](100) NULL,"
        sSql = sSql & "[payer_subgrouping1_id] [varchar](100) NULL,"
        sSql = sSql & "[payer_subgrouping2_id] [varchar](100) NULL,"
        ' case_balance and the eight diagnosis columns are NOT NULL. The insert therefore writes
        ' 0.00 and empty strings into them so each row meets the constraint before the later
        ' updates run. A case with no diagnosis at a given position keeps its empty string.
        sSql = sSql & "[case_balance] [numeric](19, 2) NOT NULL,"
        sSql = sSql & "[case_diag1] [varchar](10) NOT NULL,"
        sSql = sSql & "[case_diag2] [varchar](10) NOT NULL,"
        sSql = sSql & "[case_diag3] [varchar](10) NOT NULL,"
        sSql = sSql & "[case_diag4] [varchar](10) NOT NULL,"
        sSql = sSql & "[case_diag1_desc] [varchar](255)  NOT NULL,"
        sSql = sSql & "[case_diag2_desc] [varchar](255)  NOT NULL,"
        sSql = sSql & "[case_diag3_desc] [varchar](255)  NOT NULL,"
        sSql = sSql & "[case_diag4_desc] [varchar](255)  NOT NULL,"
        sSql = sSql & "[disabled_from_date] [varchar](8)  NULL,"
        sSql = sSql & "[disabled_to_date] [varchar](8)  NULL,"
        sSql = sSql & "[return_to_work_date] [varchar](8)  NULL,"
        sSql = sSql & "[light_work_from_date] [varchar](8)  NULL,"
        sSql = sSql & "[light_work_to_date] [varchar](8)  NULL,"
        sSql = sSql & "[surgery_date] [varchar](8)  NULL,"
        sSql = sSql & "[litigation_date] [varchar](8)  NULL,"
        sSql = sSql & "[Mri_date] [varchar](8)  NULL,"
        ' The protocol, release and accident fields use the text type; the report shows them
        ' through the wide note-format columns near the end of gacColumns.
        sSql = sSql & "[pt_protocol] [text]  NULL,"
        sSql = sSql & "[release_info] [text]  NULL,"
        sSql = sSql & "[accident_desc] [text]  NULL,"
        sSql = sSql & "[create_timestamp] [datetime] NOT NULL,"
        sSql = sSql & "[created_by] [int] NOT NULL,"
        sSql = sSql & "[modify_timestamp] [datetime] NOT NULL,"
        sSql = sSql & "[modified_by] [int] NULL,"
        sSql = sSql & "[created_by_name] [varchar](33)  NULL,"
        sSql = sSql & "[modified_by_name] [varchar](33)  NULL,"
        ' casemgt_case_id is the key that transactions 3 to 7 use to link each work-table row back
        ' to patient_case_diags and patient_encounter.
        sSql = sSql & "[casemgt_case_id ] [uniqueidentifier] NULL, "
        ' The rendering provider id is loaded by the insert. Transaction 32 then uses it to fill
        ' rendering_phys_name and the two provider subgroup columns.
        sSql = sSql & "[person_id] [uniqueidentifier] NULL,provider_subgrp1_id uniqueidentifier NULL,provider_subgrp2_id uniqueidentifier NULL,rendering_prov_id uniqueidentifier NULL,rendering_phys_name varchar(75) NULL,"
        ' The four icd_type columns are filled by transactions 8 to 11, one for each of case_diag1
        ' to case_diag4.
        sSql = sSql & "[practice_id] [char](4) NULL, icd_type varchar(2) null, icd_type_2 varchar(2) null, icd_type_3 varchar(2) null, icd_type_4 varchar(2) null, "
        ' Subgroup ids and their descriptions come in pairs for each diagnosis position, with the
        ' suffixes _2 to _4 marking positions 2 to 4. Transactions 12 to 15 set the ids and
        ' transactions 16 to 23 set the descriptions.
        sSql = sSql & "diagnosis_subgroup1_id varchar(255) null, diagnosis_subgroup1 varchar(255) null, diagnosis_subgroup1_id_2 varchar(255) null, diagnosis_subgroup1_2 varchar(255) null, diagnosis_subgroup1_id_3 varchar(255) null, diagnosis_subgroup1_3 varchar(255) null, diagnosis_subgroup1_id_4 varchar(255) null, diagnosis_subgroup1_4 varchar(255) null, "
        sSql = sSql & "diagnosis_subgroup2_id varchar(255) null, diagnosis_subgroup2 varchar(255) null, diagnosis_subgroup2_id_2 varchar(255) null, diagnosis_subgroup2_2 varchar(255) null, diagnosis_subgroup2_id_3 varchar(255) null, diagnosis_subgroup2_3 varchar(255) null, diagnosis_subgroup2_id_4 varchar(255) null, diagnosis_subgroup2_4 varchar(255) null, "
        ' Category id and category list come in pairs for each diagnosis position. The lists are
        ' given 1000 characters because transactions 28 to 31 store a whole category list for each
        ' code, not a single value.
        sSql = sSql & "diag_cat_id varchar(255) null, diag_cat varchar(1000) null,diag_cat_id_2 varchar(255) null, diag_cat_2 varchar(1000) null,diag_cat_id_3 varchar(255) null, diag_cat_3 varchar(1000) null, diag_cat_id_4 varchar(255) null, diag_cat_4 varchar(1000) null,  "
        sSql = sSql & "[contracted_payer_ind] [char](1) NULL, "
        sSql = sSql & "[home_phone] Varchar(10) NULL, "
        sSql = sSql & "[day_phone] Varchar(10) NULL, "
        sSql = sSql & "[day_phone_ext] varchar(10) NULL, "
        sSql = sSql & "[alt_phone] Varchar(10) NULL, "
        sSql = sSql & "[alt_phone_ext] Char(5) NULL, "
        sSql = sSql & "[sec_home_phone] Varchar(10) NULL, "
        sSql = sSql & "[email_address] Varchar(80) NULL, "
        ' The phone and email columns are last in the definition; the print select lists them
        ' right after county instead.
        sSql = sSql & "[cell_phone] Varchar(10) NULL) " & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Must stay in slot 1, because every later statement writes to or reads from the table
        ' this statement creates.
        gacTransTS(1).Sql = sSql



        'next join the case, might not have case code, practice and provider department
        'since program 397 replace the patient.benefit_plan_name by person_payer.group_name
        sSql = "INSERT into " & sTempTable1 & _
               "(practice_name,	last_name,	first_name,	middle_name,	address_line_1,	address_line_2,	city,"
        ' The insert column list is matched to the SELECT list by position, not by name. For
        ' example, rendering_prov_id is 13th in both lists, so inserting or moving a column in one
        ' list without the other shifts every value after it.
        sSql = sSql & "state,	zip,	county,	person_nbr,	ssn,rendering_prov_id,	med_rec_nbr,	case_num,	case_status,	case_desc,"
        sSql = sSql & "description,	ref_add1,	ref_add2,	ref_city,	ref_state,	ref_zip,	ref_county_id,	patient_type,"
        sSql = sSql & "effective_date,	expiration_date,	onset_date,	onset_time,	occur_code,	occur_state,	payer_name,"
        sSql = sSql & "plan_nbr,	policy_nbr,	group_name,	group_nbr,	financial_class,	payer_subgrouping1_id,	payer_subgrouping2_id,"
        sSql = sSql & "case_balance,	case_diag1,	case_diag2,	case_diag3,	case_diag4,	case_diag1_desc,	case_diag2_desc,"
        sSql = sSql & "case_diag3_desc,	case_diag4_desc,	disabled_from_date,	disabled_to_date,	return_to_work_date,"
        sSql = sSql & "light_work_from_date,	light_work_to_date,	surgery_date,	litigation_date,	Mri_date,	pt_protocol,"
        sSql = sSql & "release_info,accident_desc,	create_timestamp,	created_by,	modify_timestamp,	modified_by,"
        sSql = sSql & "created_by_name, modified_by_name, casemgt_case_id, person_id, practice_id, contracted_payer_ind,"
        sSql = sSql & "home_phone, day_phone, day_phone_ext, alt_phone, alt_phone_ext, sec_home_phone, email_address, cell_phone )"
        ' practice_name is unqualified and is resolved through the practice join. The person
        ' columns come from pe, and the medical record number and rendering provider come from pa.
        sSql = sSql & " SELECT practice_name, pe.last_name, pe.first_name, pe.middle_name, pe.address_line_1, pe.address_line_2, pe.city, pe.state, pe.zip, pe.county,"
        ' ref.description and the aliased ref_ address columns describe the referring provider
        ' joined on pc.referring_prov_id. Its description becomes the report's Referring column.
        sSql = sSql & " pe.person_nbr, pe.ssn,pa.rendering_prov_id, pa.med_rec_nbr, pc.case_num, pc.case_status, pc.case_desc, ref.description, ref.address_line_1 as ref_add1, ref.address_line_2 as ref_add2, ref.city as ref_city,"
        sSql = sSql & " ref.state as ref_state, ref.zip as ref_zip, ref.county_id as ref_county_id, "
        sSql = sSql & " pc.patient_type, pc.effective_date, pc.expiration_date, pc.onset_date, pc.onset_time, pc.occur_code, pc.occur_state,"
        ' The three mstr_lists joins put description text, not ids, into financial_class,
        ' payer_subgrouping1_id and payer_subgrouping2_id. The report therefore shows readable
        ' names under those id-named columns.
        sSql = sSql & " pm.payer_name, pp.plan_nbr, pp.policy_nbr, pp.group_name, pp.group_nbr, ml1.mstr_list_item_desc, ml2.mstr_list_item_desc, ml3.mstr_list_item_desc,"
        ' The placeholder values satisfy the NOT NULL columns. Transactions 3 to 7 overwrite them
        ' for cases that have diagnoses or charges.
        sSql = sSql & " 0.00 as case_balance, '' as case_diag1, '' as case_diag2, '' as case_diag3, '' as case_diag4,"
        sSql = sSql & " '' as case_diag1_desc, '' as case_diag2_desc, '' as case_diag3_desc, '' as case_diag4_desc,"
        sSql = sSql & " pc.disabled_from_date, disabled_to_date, return_to_work_date, light_work_from_date, light_work_to_date, surgery_date,"
        sSql = sSql & " litigation_date, Mri_date, pt_protocol, release_info, accident_desc, pc.create_timestamp, pc.created_by, pc.modify_timestamp, pc.modified_by,"
        ' created_by_name and modified_by_name are built as last name, comma, space, first name. A
        ' user with last name L and first name F appears as "L, F".
        sSql = sSql & " um.last_name + ', ' + um.first_name as created_by_name, um1.last_name + ', ' + um1.first_name as modified_by_name, pc.casemgt_case_id, pc.person_id, pc.practice_id, pm.contracted_payer_ind, "
        sSql = sSql & " pe.home_phone, pe.day_phone, pe.day_phone_ext, pe.alt_phone, pe.alt_phone_ext, pe.sec_home_phone, pe.email_address, pe.cell_phone "
        ' Inner joins to practice, person and patient drop any case that lacks a matching row in
        ' those tables. The remaining joins are left joins, so missing referring, employer, payer
        ' or user data leaves NULLs instead of removing the case.
        sSql = sSql & " FROM patient_case pc inner join practice pr on pr.practice_id = pc.practice_id"
        sSql = sSql & " INNER JOIN person pe on pe.person_id = pc.person_id"
        ' Besides the person match, the patient row must belong to the same practice as the case,
        ' so a person registered in several practices contributes only the patient record for the
        ' case's practice.
        sSql = sSql & " INNER JOIN patient pa on pa.person_id = pa.person_id and pa.practice_id= pc.practice_id and pa.person_id = pc.person_id"
        sSql = sSql & " LEFT JOIN provider_mstr ref on ref.provider_id = pc.referring_prov_id"
        sSql = sSql & " LEFT JOIN employer_mstr em on em.employer_id = pc.employer_id"
        ' Only the encounter_payer row with cob = 1 is joined, and it is matched on the case id. A
        ' case with no such row keeps null payer columns, and a case with more than one such row
        ' appears once per matching row.
        sSql = sSql & " LEFT JOIN encounter_payer ep on ep.enc_id = pc.casemgt_case_id AND ep.cob = 1"
        sSql = sSql & " LEFT JOIN payer_mstr pm on pm.payer_id = ep.payer_id"
        sSql = sSql & " LEFT JOIN person_payer pp on pp.person_payer_id = ep.person_payer_id "
        sSql = sSql & " LEFT JOIN user_mstr um on pc.created_by = um.user_id"
        sSql = sSql & " LEFT JOIN user_mstr um1 on pc.modified_by = um1.user_id"
        ' Each mstr_lists join is narrowed by mstr_list_type as well as by item id, so an id that
        ' happens to appear under another list type cannot supply the description.
        sSql = sSql & " LEFT JOIN mstr_lists ml1 on ml1.mstr_list_item_id = pm.financial_class and ml1.mstr_list_type = 'fin_class'"
        sSql = sSql & " LEFT JOIN mstr_lists ml2 on ml2.mstr_list_item_id = pm.payer_subgrouping1_id and ml2.mstr_list_type = 'payer_subgrouping'"
        sSql = sSql & " LEFT JOIN mstr_lists ml3 on ml3.mstr_list_item_id = pm.payer_subgrouping2_id and ml3.mstr_list_type = 'payer_subgrouping'"

        ' The load must come directly after the create and before every update, because the
        ' updates change only rows that already exist.
        gacTransTS(2).Sql = sSql

        'update case diagnoses
        sSql = " Update " & sTempTable1 & " set case_diag1 = icd9cm_code_id,case_diag1_desc = icd9cm_code_desc from " & sTempTable1 & " tmp INNER JOIN patient_case_diags pcd on pcd.casemgt_case_id = tmp.casemgt_case_id and pcd.seq_nbr = 0"
        ' Fills the first diagnosis and its description from the entry with seq_nbr 0. Slots 4, 5
        ' and 6 do the same for seq_nbr 1, 2 and 3, filling case_diag2 to case_diag4.
        gacTransTS(3).Sql = sSql

        sSql = " Update " & sTempTable1 & " set case_diag2 = icd9cm_code_id, case_diag2_desc = icd9cm_code_desc from " & sTempTable1 & " tmp INNER JOIN patient_case_diags pcd on pcd.casemgt_case_id = tmp.casemgt_case_id and pcd.seq_nbr = 1"
        gacTransTS(4).Sql = sSql

        sSql = " Update " & sTempTable1 & " set case_diag3 = icd9cm_code_id, case_diag3_desc = icd9cm_code_desc from " & sTempTable1 & " tmp INNER JOIN patient_case_diags pcd on pcd.casemgt_case_id = tmp.casemgt_case_id and pcd.seq_nbr = 2"
        gacTransTS(5).Sql = sSql

        sSql = " Update " & sTempTable1 & " set case_diag4 = icd9cm_code_id, case_diag4_desc = icd9cm_code_desc from " & sTempTable1 & " tmp INNER JOIN patient_case_diags pcd on pcd.casemgt_case_id = tmp.casemgt_case_id and pcd.seq_nbr = 3"
        ' From here on, all updates key on case_diag1 to case_diag4, so slots 3 to 6 must stay
        ' ahead of slots 8 to 31.
        gacTransTS(6).Sql = sSql

        'update case balance
        sSql = " Update " & sTempTable1 & " set case_balance = (SELECT isnull(sum(cob1_amt + cob2_amt + cob3_amt + pat_amt), 0.00) from patient_encounter pe, charges c WHERE " & sTempTable1 & ".casemgt_case_id = pe.casemgt_case_id and pe.enc_id = c.source_id)"
        ' The correlated subquery adds cob1, cob2, cob3 and patient amounts over every charge
        ' whose source is an encounter of the case. For example, charges of 10+0+0+5 and 20+0+0+0
        ' give 35. isnull returns 0.00 when the case has no charges.
        gacTransTS(7).Sql = sSql

        ' Looks up the ICD type by matching each diagnosis code to icd9cm_code_mstr. A diagnosis
        ' left as an empty string finds no match, so its icd_type stays NULL.
        sSql = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".icd_type = icd.icd_type " & "  FROM icd9cm_code_mstr icd WHERE " & sTempTable1 & ".case_diag1 = icd.icd9cm_code_id"
        ' Statements from here on are passed through OracleUpdateStatementConversion with "~" as
        ' the second argument. The same character appears inside the multi-assignment SET clauses
        ' below, so the two must match.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(8).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET  " & sTempTable1 & ".icd_type_2 = icd.icd_type" & " FROM icd9cm_code_mstr icd WHERE " & sTempTable1 & ".case_diag2 = icd.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(9).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET  " & sTempTable1 & ".icd_type_3 = icd.icd_type" & " FROM icd9cm_code_mstr icd WHERE " & sTempTable1 & ".case_diag3 = icd.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(10).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET  " & sTempTable1 & ".icd_type_4 = icd.icd_type" & " FROM icd9cm_code_mstr icd WHERE " & sTempTable1 & ".case_diag4 = icd.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(11).Sql = sSql

        'set the diagnosis_subgroup_id
        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_id = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id = dcm.diagnosis_subgroup2_id FROM diagnosis_code_mstr dcm,practice_misc pm WHERE " & sTempTable1 & ".case_diag1 = dcm.diagnosis_code_id and pm.practice_id = " & sTempTable1 & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        ' Slots 12 to 15 set the subgroup ids for diagnosis positions 1 to 4, and slots 16 to 23
        ' read those ids, so this group must run first.
        gacTransTS(12).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_id_2 = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id_2 = dcm.diagnosis_subgroup2_id FROM diagnosis_code_mstr dcm,practice_misc pm WHERE " & sTempTable1 & ".case_diag2 = dcm.diagnosis_code_id and pm.practice_id = " & sTempTable1 & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(13).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_id_3 = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id_3 = dcm.diagnosis_subgroup2_id FROM diagnosis_code_mstr dcm,practice_misc pm WHERE " & sTempTable1 & ".case_diag3 = dcm.diagnosis_code_id and pm.practice_id = " & sTempTable1 & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(14).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_id_4 = dcm.diagnosis_subgroup1_id~ diagnosis_subgroup2_id_4 = dcm.diagnosis_subgroup2_id FROM diagnosis_code_mstr dcm,practice_misc pm WHERE " & sTempTable1 & ".case_diag4 = dcm.diagnosis_code_id and pm.practice_id = " & sTempTable1 & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(15).Sql = sSql

        'update case diagnosis_subgroup1
        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(16).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_2 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup1_id_2 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(17).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_3 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup1_id_3 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(18).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup1_4 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup1_id_4 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(19).Sql = sSql

        'update case diagnosis_subgroup2
        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup2 = ml.mstr_list_item_desc "
        ' Subgroup 2 descriptions come from the same diagnosis_subgrouping list type as subgroup
        ' 1. Only the id column read and the description column written differ.
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(20).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup2_2 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup2_id_2 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(21).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup2_3 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup2_id_3 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(22).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET diagnosis_subgroup2_4 = ml.mstr_list_item_desc "
        sSql = sSql & "FROM mstr_lists ml "
        sSql = sSql & "WHERE " & sTempTable1 & ".diagnosis_subgroup2_id_4 = ml.mstr_list_item_id and ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(23).Sql = sSql

        'updating diag category

        sSql = "UPDATE " & sTempTable1 & " SET diag_cat_id = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & sTempTable1 & ".case_diag1 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(24).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET diag_cat_id_2 = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & sTempTable1 & ".case_diag2 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(25).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET diag_cat_id_3 = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & sTempTable1 & ".case_diag3 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(26).Sql = sSql
        sSql = "UPDATE " & sTempTable1 & " SET diag_cat_id_4 = icd.icd_category_id from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i WHERE " & sTempTable1 & ".case_diag4 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(27).Sql = sSql

        'update the diag category lists
        sSql = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".diag_cat = dbo.fn_get_diag_cat_list(" & sTempTable1 & ".case_diag1) "
        ' The category list is produced by the database function fn_get_diag_cat_list for each
        ' diagnosis code. Slots 28 to 31 match the SQLStatement values of the Diag Cat 1 to 4
        ' columns.
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(28).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".diag_cat_2 = dbo.fn_get_diag_cat_list(" & sTempTable1 & ".case_diag2) "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(29).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".diag_cat_3 = dbo.fn_get_diag_cat_list(" & sTempTable1 & ".case_diag3) "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(30).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " SET " & sTempTable1 & ".diag_cat_4 = dbo.fn_get_diag_cat_list(" & sTempTable1 & ".case_diag4) "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(31).Sql = sSql

        sSql = "UPDATE " & sTempTable1 & " "
        ' The three "~" separators stand for commas between the SET assignments. The provider row
        ' found through rendering_prov_id supplies the display name and both provider subgroup
        ' ids.
        sSql = sSql & "SET  rendering_phys_name = pm.description~ provider_subgrp1_id = pm.provider_subgrouping1_id~ provider_subgrp2_id = pm.provider_subgrouping2_id FROM provider_mstr pm WHERE " & sTempTable1 & ".rendering_prov_id = pm.provider_id "
        sSql = gcODBC.OracleUpdateStatementConversion(sSql, "~")
        ' Index 32 equals the SQLStatement value of the Rendering column. If the transactions are
        ' renumbered, those column values no longer line up with the statements that fill their
        ' data.
        gacTransTS(32).Sql = sSql

        gacFilterFields = Nothing

        ' The filter count mirrors the temp-table count: 12 fixed filters plus the practice filter
        ' when temp tables are off. Adding a filter means raising both sizes.
        If Not gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EnterprisePreference_Reports_UseTempTables, False) Then
            ReDim gacFilterFields(13)
        Else
            ReDim gacFilterFields(12)
        End If
        For iTTIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(iTTIdx) = New MITAREXRptFilterFields
        Next

        ' iTTIdx is reused as the filter index and is increased before each later block. The seven
        ' date filters take positions 1 to 7, the three EXISTS filters take 8 to 10, the provider
        ' filters take 11 and 12, and the practice filter takes 13.
        iTTIdx = 1
        With gacFilterFields(iTTIdx)
            ' The SQLInfo column is qualified with pc, the patient_case alias from the insert in
            ' slot 2, not the f alias of the print select.
            .SQLInfo = " pc.create_timestamp "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            ' The default includes its own quotes and the word "and". With sLogDate as YYYYMM01,
            ' it reads 'YYYYMM01' and 'month-end value', which is the text of a two-ended range.
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            .DateType = eDateDataType.CreateDate
            ' The seven date filters are created with IncludeFilter False, unlike the table-based
            ' filters below, which are all created with it True.
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .SQLInfo = " pc.disabled_from_date "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = "Disabled From Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            ' Every date filter, not just the first, is tagged with the CreateDate date type.
            .DateType = eDateDataType.CreateDate
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .SQLInfo = " pc.return_to_work_date "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = "Return to Work Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            .DateType = eDateDataType.CreateDate
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .SQLInfo = " pc.light_work_from_date "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = " Light Work From Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            .DateType = eDateDataType.CreateDate
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .SQLInfo = " pc.surgery_date "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = "Surgery Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            .DateType = eDateDataType.CreateDate
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .SQLInfo = " pc.litigation_date "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = "Litigation Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            .DateType = eDateDataType.CreateDate
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .SQLInfo = " pc.MRI_date "
            .DataType = eFieldDataTypes.DateField
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sLogDate & "' and '" & cMonthEndDate & "'"
            .CaptionInfo = "MRI Date"
            .SQLStatement = eSQLStatement.SEWhereOpt 'SELECT
            .DateType = eDateDataType.CreateDate
            .IncludeFilter = False
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            ' The three EXISTS filters set TabType to the temp-table type of slots 10, 11 and 12.
            ' That ties each filter to the table whose name appears in its SQL.
            .DataType = eFieldDataTypes.ExistsField
            .TabType = eTempTables.Subgroup1
            .SQLStatement = eSQLStatement.SEWhereMayExist
            ' A row passes when any of its four subgroup 1 ids appears in the S1 table. The f
            ' prefix relies on gcTrans selecting the work table under the alias f.
            .TempTableSQL = "AND Exists (Select * from " & sTempTable6 & " where f.diagnosis_subgroup1_id = " & sTempTable6 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_2 = " & sTempTable6 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_3 = " & sTempTable6 & ".diagnosis_subgroup1_id or f.diagnosis_subgroup1_id_4 = " & sTempTable6 & ".diagnosis_subgroup1_id )"
            .IncludeFilter = True
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .DataType = eFieldDataTypes.ExistsField
            .TabType = eTempTables.Subgroup2
            .SQLStatement = eSQLStatement.SEWhereMayExist
            ' Works like the subgroup 1 filter, but it checks the four subgroup 2 id columns
            ' against the S2 table.
            .TempTableSQL = "AND Exists (Select * from " & sTempTable7 & " where f.diagnosis_subgroup2_id = " & sTempTable7 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_2 = " & sTempTable7 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_3 = " & sTempTable7 & ".diagnosis_subgroup2_id or f.diagnosis_subgroup2_id_4 = " & sTempTable7 & ".diagnosis_subgroup2_id)"
            .IncludeFilter = True
        End With

        'Init the Diag category temp table
        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .DataType = eFieldDataTypes.ExistsField
            .TabType = eTempTables.DiagCat
            .SQLStatement = eSQLStatement.SEWhereMayExist
            ' Matches the four category id columns filled by slots 24 to 27 against
            ' icd_category_id in the DC table, so it depends on those updates having run.
            .TempTableSQL = "AND exists (Select * from " & sTempTableS3 & " where f.diag_cat_id = " & sTempTableS3 & ".icd_category_id or f.diag_cat_id_2 = " & sTempTableS3 & ".icd_category_id or f.diag_cat_id_3 = " & sTempTableS3 & ".icd_category_id or  f.diag_cat_id_4 = " & sTempTableS3 & ".icd_category_id )"
            .IncludeFilter = True
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .DataType = eFieldDataTypes.ExistsField
            .TabType = eTempTables.AllProvider
            ' Unlike the three EXISTS filters, this one uses SEWhereOpt and refers to pa, the
            ' patient alias from the insert, not the f alias of the work table.
            .SQLStatement = eSQLStatement.SEWhereOpt
            .TempTableSQL = "AND pa.rendering_prov_id = " & sTempTable5 & ".provider_id"
            .IncludeFilter = True
        End With

        iTTIdx = iTTIdx + 1
        With gacFilterFields(iTTIdx)
            .DataType = eFieldDataTypes.ExistsField
            .TabType = eTempTables.ReferringProv
            .SQLStatement = eSQLStatement.SEWhereOpt
            ' Joins the RF table held in sDiagCatTempTable, the same one registered in slot 9 as
            ' ReferringProv, on the case's referring provider id.
            .TempTableSQL = "AND pc.referring_prov_id = " & sDiagCatTempTable & ".provider_id"
            .IncludeFilter = True
        End With

        ' The fourth check of the same preference. It adds the thirteenth filter only when the
        ' filter array was sized for it, and that filter joins the PR table from temp-table slot
        ' 13 on pc.practice_id.
        If Not gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EnterprisePreference_Reports_UseTempTables, False) Then
            iTTIdx = iTTIdx + 1
            With gacFilterFields(iTTIdx)
                .DataType = eFieldDataTypes.ExistsField
                .TabType = eTempTables.Practice
                .SQLStatement = eSQLStatement.SEWhereOpt
                .TempTableSQL = "AND pc.practice_id = " & sTempTable3 & ".practice_id "
                .IncludeFilter = True
            End With
        End If

        'Setup printing transactions.
        gcTrans = New MITAREXTransType

        ' Init is called before any property is set, so the select starts from a cleared state.
        ' Properties assigned earlier would be reset by it.
        With gcTrans
            .Init()
            .Trans = "select"
            ' The alias f given here is what the EXISTS filter SQL above relies on; changing it
            ' breaks those filters.
            .Table = sTempTable1 & " f"
            ' Every name listed must exist in the CREATE statement of slot 1. The select returns
            ' 83 names, while gacColumns defines 81 display columns; those columns refer to these
            ' fields through FilterColumn.
            .Columns = "practice_name, last_name, first_name, middle_name, address_line_1, address_line_2, city, state, zip, county, home_phone, day_phone, day_phone_ext, alt_phone, alt_phone_ext, sec_home_phone, email_address, cell_phone, person_nbr, ssn, med_rec_nbr, case_num, case_status, case_desc, description, ref_add1, ref_add2, ref_city, ref_state, ref_zip, patient_type, effective_date, expiration_date, onset_date, onset_time, occur_code, occur_state, payer_name, contracted_payer_ind, plan_nbr, policy_nbr, group_name, group_nbr, financial_class, case_balance,rendering_phys_name, payer_subgrouping1_id, payer_subgrouping2_id, case_diag1, case_diag1_desc, case_diag2, case_diag2_desc, case_diag3, case_diag3_desc, case_diag4, case_diag4_desc, disabled_from_date, disabled_to_date, return_to_work_date, light_work_from_date, light_work_to_date, surgery_date, litigation_date, Mri_date, pt_protocol, release_info, accident_desc, person_id, practice_id, icd_type, icd_type_2, icd_type_3, icd_type_4,  diagnosis_subgroup1, diagnosis_subgroup2, diagnosis_subgroup1_2, diagnosis_subgroup2_2, diagnosis_subgroup1_3, diagnosis_subgroup2_3, diagnosis_subgroup1_4, diagnosis_subgroup2_4, diag_cat, diag_cat_2,diag_cat_3,diag_cat_4 "
            ' Sorting by practice name and then last name matches SortOrder 1 and 2 on the first
            ' two display columns.
            .OrderBy = "order by practice_name, last_name "
        End With

        'Init the columns
        gacColumns = Nothing
        ' The bound of 81 gives indexes 0 to 81, and the blocks below fill exactly 1 to 81. A new
        ' column needs this bound raised, or its index falls outside the array.
        gacColumns = New MITAREXReportColumns(81) {}

        ' Every column starts with ReportFilterRange; blocks that set FilterType to a date, number
        ' or other range value override that default.
        For iColIdx = 1 To UBound(gacColumns)
            gacColumns(iColIdx) = New MITAREXReportColumns
            gacColumns(iColIdx).FilterType = eFilterDataTypes.ReportFilterRange
        Next

        iColIdx = 1
        With gacColumns(iColIdx)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            ' The practice column groups the report, sorts first and starts a new page for each
            ' practice, and its width of 0 differs from the sized detail columns.
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = RptColumnTypes.GroupCol
            .PageBreak = True
            .ColumnAlias = 1 ' practice_name
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            ' Filtering uses last, first and middle name, while SQLColumn hands first, middle and
            ' last name to the first-initial-and-last-name format used for display.
            .FilterColumn = "last_name, first_name, middle_name"
            .FormatCol = FormatColTypes.FirstInitialAndLastName
            .SQLColumn = "first_name, middle_name, last_name"
            .SortOrder = 2
            .ColumnAlias = 94
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            .ColumnAlias = 95
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .ColumnAlias = 255
            .FilterType = eFilterDataTypes.ReportFilterRange
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FilterColumn = "zip"
            .ColumnAlias = 96
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county"
            .ColumnAlias = 15
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .ColumnAlias = 12
            .FormatCol = FormatColTypes.PhoneFormatingEnteredData
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Day Phone"
            .ColumnWidth = 80
            .FormatCol = FormatColTypes.CombinedBusinessPhoneNumberAndExtension
            ' Two fields feed one cell: the day phone and its extension are combined by the
            ' business phone and extension format. Alt Phone works the same way with its own pair.
            .FilterColumn = "day_phone, day_phone_ext"
            .ColumnAlias = 13
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone, alt_phone_ext"
            .FormatCol = FormatColTypes.CombinedBusinessPhoneNumberAndExtension
            .ColumnAlias = 460
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Sec Hm Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .FormatCol = FormatColTypes.PhoneFormatingEnteredData
            .ColumnAlias = 463
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 80
            .FilterColumn = "cell_phone"
            .FormatCol = FormatColTypes.PhoneFormatingEnteredData
            .ColumnAlias = 2597
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Email Addr"
            .ColumnWidth = 146
            .FilterColumn = "email_address"
            .ColumnAlias = 14
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = FormatColTypes.PersonNbr
            .ColumnAlias = 574
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "SSN"
            .ColumnWidth = 69
            .FilterColumn = "ssn"
            .FormatCol = FormatColTypes.SSN
            .ColumnAlias = 5
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Md Rc"
            .ColumnWidth = 60
            .ColumnAlign = 2
            .FilterColumn = "med_rec_nbr"
            ' The medical record number is shown through a format that puts the practice id before
            ' the number, and it is given ColumnAlign 2.
            .FormatCol = FormatColTypes.PracticeIDThenMedRecNbr
            .ColumnAlias = 214 ' med_rec_nbr
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Case #"
            .ColumnWidth = 0
            .FilterColumn = "Case_num"
            ' The numeric case number reuses the person-number format.
            .FormatCol = FormatColTypes.PersonNbr
            .ColumnAlias = 2255
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Case Sts"
            .ColumnWidth = 60
            .FilterColumn = "case_status"
            .ColumnAlias = 2257
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Case Desc"
            .ColumnWidth = 80
            .FilterColumn = "case_desc"
            .ColumnAlias = 2256
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Referring"
            .ColumnWidth = 0
            ' description here is the referring provider's provider_mstr description loaded by the
            ' insert; the surrounding spaces are part of the filter text.
            .FilterColumn = " description "
            .ColumnAlias = 3309
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "rendering_phys_name"
            ' "32" equals the gacTransTS index of the update that fills rendering_phys_name.
            .SQLStatement = "32"
            .ColumnAlias = 1033 'rendering
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Ref Add1"
            .ColumnWidth = 0
            .FilterColumn = "ref_add1"
            .ColumnAlias = 3310
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            ' Shows the referring provider's second address line; column 4, which has the same
            ' caption, shows the patient's.
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "Ref_Add2"
            .ColumnAlias = 3311
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Ref City"
            .ColumnWidth = 0
            .FilterColumn = "ref_city"
            .ColumnAlias = 3312
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Ref St"
            .ColumnWidth = 0
            .FilterColumn = "ref_state"
            .ColumnAlias = 3313
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Ref Zip"
            .ColumnWidth = 0
            .FilterColumn = "ref_zip"
            .ColumnAlias = 3314
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type"
            .ColumnAlias = 99 ' patient_type
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Eff Date"
            .FilterColumn = "effective_date"
            .ColumnWidth = 60
            ' The effective, expiration and onset dates are stored as 8-character text. They use
            ' the PostGrid format with a date-type filter.
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 3315
            .FilterType = eFilterDataTypes.ReportFilterDate
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Exp Date"
            .FilterColumn = "expiration_date"
            .ColumnWidth = 60
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 3316 ' expiration_date
            .FilterType = eFilterDataTypes.ReportFilterDate
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Onset Date"
            .FilterColumn = "onset_date"
            .ColumnWidth = 60
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 166 ' onset_date
            .FilterType = eFilterDataTypes.ReportFilterDate
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "onset_time"
            ' Although captioned Crt Dt, this column shows onset_time through the
            ' hours-minutes-seconds format and uses a date-type filter.
            .FormatCol = FormatColTypes.Time_HH_NN_SS
            .ColumnAlias = 167 ' onset_time
            .FilterType = eFilterDataTypes.ReportFilterDate
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Occur Cd"
            .ColumnWidth = 80
            .FilterColumn = "occur_code"
            .ColumnAlias = 173 ' occur_code
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Occur St"
            .ColumnWidth = 80
            .FilterColumn = "occur_state"
            .ColumnAlias = 3317 ' occur_state
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnAlias = 579 ' payer_name
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = eColumnAlign.AlignCenter
            ' The one-character contracted payer indicator is centred and shown as yes or no.
            .FormatCol = FormatColTypes.YesNo
            .ColumnAlias = 2637
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Plan #"
            .ColumnWidth = 73
            .FilterColumn = "plan_nbr"
            .ColumnAlias = 273 ' plan_nbr
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Policy #"
            .ColumnWidth = 73
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 623 ' policy_nbr
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Group Name"
            .ColumnWidth = 73
            .FilterColumn = "group_name"
            .ColumnAlias = 629 ' group_name changed from benefit_plan_name, program 397
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Group #"
            .ColumnWidth = 73
            .FilterColumn = "group_nbr"
            .ColumnAlias = 630 ' group_nbr, program 397
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Fin Class"
            .ColumnWidth = 73
            .FilterColumn = "financial_class"
            .ColumnAlias = 153 ' financial class desc
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Case Bal"
            .ColumnWidth = 73
            .FilterColumn = "case_balance"
            .ColumnAlias = 3318
            .ColumnAlign = eColumnAlign.AlignRight
            ' Case balance is the only column given a number-type filter; it is right-aligned, and
            ' its values come from the sum computed in slot 7.
            .FilterType = eFilterDataTypes.ReportFilterNumber 'NUMBER
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Pyr SubGrp1"
            .ColumnWidth = 73
            ' Shows the payer subgrouping description text that the insert placed in this id-named
            ' column.
            .FilterColumn = "payer_subgrouping1_id"
            .ColumnAlias = 79 ' payer_subgrouping1_id
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Pyr SubGrp2"
            .ColumnWidth = 73
            .FilterColumn = "payer_subgrouping2_id"
            .ColumnAlias = 80 ' payer_subgrouping2_id
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            ' Each Diag Cat column's SQLStatement equals the index of the slot that fills its
            ' list: 28 to 31 for positions 1 to 4.
            .SQLStatement = "28"
            .ColumnAlias = 2826
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = "29"
            .ColumnAlias = 2944
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = "30"
            .ColumnAlias = 2945
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = "31"
            .ColumnAlias = 2946
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            ' The diagnosis code and description columns show the values set by slots 3 to 6, or
            ' an empty string when that position has no diagnosis.
            .ColumnName = "Diag1"
            .ColumnWidth = 53
            .FilterColumn = "case_diag1"
            .ColumnAlias = 137 ' case_diag1
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag1 Dsc"
            .ColumnWidth = 106
            .FilterColumn = "case_diag1_desc"
            .ColumnAlias = 138 ' case_diag1_desc
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag2"
            .ColumnWidth = 53
            .FilterColumn = "case_diag2"
            .ColumnAlias = 139 ' case_diag2
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag2 Dsc"
            .ColumnWidth = 106
            .FilterColumn = "case_diag2_desc"
            .ColumnAlias = 140 ' case_diag2_desc
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag3"
            .ColumnWidth = 53
            .FilterColumn = "case_diag3"
            .ColumnAlias = 141
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag3 Dsc"
            .ColumnWidth = 106
            .FilterColumn = "case_diag3_desc"
            .ColumnAlias = 142
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag4"
            .ColumnWidth = 53
            .FilterColumn = "case_diag4"
            .ColumnAlias = 143
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag4 Dsc"
            .ColumnWidth = 106
            .FilterColumn = "case_diag4_desc"
            .ColumnAlias = 144 ' case_diag4_desc
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            ' The subgroup columns alternate between subgroups 1 and 2 for each position, and
            ' their SQLStatement values 16 to 23 name the update slots that fill them. For
            ' example, subgroup 2 of position 1 uses 20.
            .SQLStatement = "16"
            .ColumnAlias = 2824
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = "20"
            .ColumnAlias = 2825
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            .SQLStatement = "17"
            .ColumnAlias = 2930
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = "21"
            .ColumnAlias = 2933
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = "18"
            .ColumnAlias = 2931
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = "22"
            .ColumnAlias = 2934
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = "19"
            .ColumnAlias = 2932
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = "23"
            .ColumnAlias = 2935
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            ' Values 8 to 11 are the slots that fill icd_type to icd_type_4.
            .SQLStatement = "8"
            .ColumnAlias = 2823
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = "9"
            .ColumnAlias = 2927
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = "10"
            .ColumnAlias = 2928
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = "11"
            .ColumnAlias = 2929
        End With

        '--LENDING-- Disabled Dates
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            ' The eight work-related date columns are 53 wide and use the PostGrid format, but
            ' they keep the RptFilterRange filter type instead of a date filter.
            .ColumnName = "Disbld Frm"
            .FilterColumn = "disabled_from_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2244
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Disbld To"
            .FilterColumn = "disabled_to_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2245
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- Return Work Date
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Rtn To Wrk"
            .FilterColumn = "return_to_work_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2246
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- Light Work 
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "LtWrk Frm"
            .FilterColumn = "light_work_from_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2247
            .FilterType = eFilterDataTypes.RptFilterRange
        End With
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "LtWrk To"
            .FilterColumn = "light_work_to_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2248
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- Surgery Date
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Surg Dt"
            .FilterColumn = "surgery_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2249
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- Litigation Date
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Lit Date"
            .FilterColumn = "litigation_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2250
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- MRI Date
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "MRI Date"
            .FilterColumn = "Mri_date"
            .ColumnWidth = 53
            .FormatCol = FormatColTypes.PostGrid
            .ColumnAlias = 2251
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- PT Protocol Date
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "PT Prtcl"
            .FilterColumn = "pt_protocol"
            .ColumnWidth = 240
            ' The three text-type fields are 240 wide and use the note-style pre-text format.
            .FormatCol = FormatColTypes.HcLtPrgNotesPreTxt
            .ColumnAlias = 2252
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- Release info
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Release Info"
            .FilterColumn = "release_info"
            .ColumnWidth = 240
            .FormatCol = FormatColTypes.HcLtPrgNotesPreTxt
            .ColumnAlias = 2253
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        '--LENDING-- Accident Desc
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Acc Desc"
            .FilterColumn = "accident_desc"
            .ColumnWidth = 240
            .FormatCol = FormatColTypes.HcLtPrgNotesPreTxt
            .ColumnAlias = 2254
            .FilterType = eFilterDataTypes.RptFilterRange
        End With

        'person id
        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Person ID"
            ' Person ID has width -1 and is marked as the drill column, so it is the value carried
            ' for drill-down rather than a shown detail column.
            .ColumnWidth = -1
            .FilterColumn = "person_id"
            .DrillColumn = True
            .ColumnAlias = 205
            .FilterType = eFilterDataTypes.RptFilterRange 'range
        End With

        iColIdx = iColIdx + 1
        With gacColumns(iColIdx)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            ' The final column, index 81, fills the last slot allocated above; it carries the
            ' practice id with ColumnType set to eLegalFields.ID and width -1.
            .ColumnType = eLegalFields.ID
            .FilterColumn = "practice_id"
            .ColumnAlias = 68
        End With
    End Sub

End Module
