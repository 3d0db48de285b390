Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.App

Partial Module modCollectionRcv

    ''' <summary>Column aliases of the collection receivable report's own columns.</summary>
    Private Enum CollectionRcvAls As Short
        UnappliedAmt = 25
        InsAmt = 25701
        TypeName = 25702
        MonthName = 25703
        ChargeAge = 25704
        Status = 25705
        MonthSort = 25706
    End Enum

    ''' <summary>The UDS ids of the patient (and the encounter's homeless status) that the statements select, by the names of
    ''' their id and description columns, with their list types and column headings and aliases.</summary>
    Private ReadOnly masUds(,) As Object = {{"uds_homeless_status", "uds_homeless_status", "Homeless Status", UDS_HOMELESS_STATUS},
        {"uds_migrant_worker_status", "uds_migrant_worker_status", "Migrant Worker", UDS_MIGRANT_WORKER_STATUS},
        {"uds_language_barrier", "uds_language_barrier", "Language Barrier", UDS_LANGUAGE_BARRIER},
        {"uds_primary_med_coverage", "uds_primary_med_coverage", "Primary Medical", UDS_PRIMARY_MED},
        {"ethnicity", "ethnicity", "Ethnicity", Components.Reports.ApplicationReportConstants.ETHNICITY},
        {"uds_tribal_affiliation", "uds_tribal_affiliation", "Tribal Affiliation", UDS_TRIBAL_AFFILATION},
        {"uds_blood_quantum", "uds_blood_quantum", "Blood Quantum", UDS_BLOOD_QUANTUM},
        {"uds_school_hlth_ctr", "uds_school_hlth_ctr", "School Based Hlth Care", UDS_SCHOOL_BASED_HEALTH_CENTER},
        {"uds_pub_hsng_pri_care", "uds_pub_hsng_pri_care", "Public Housing Primary", UDS_PUBLIC_HOUSING_PRIMARY_CARE},
        {"uds_descendancy", "uds_descendancy", "Descendancy", UDS_DESCENDANCY},
        {"uds_ihs_elig_status", "uds_ihs_elig_status", "IHS Eligibility Status", UDS_ELIG_IHS_STATUS},
        {"uds_tribal_class", "uds_tribal_class", "Classfication/Beneficiary", UDS_TRIBAL_CLASS},
        {"community_code", "community_code", "Community Code", UDS_COMMUNITY_CODE},
        {"enc_homeless_status", "uds_homeless_status", "Enc Homeless Status", UDS_ENC_HOMELESS_STATUS}}

    ''' <summary>
    ''' The receivable analysis (129's MMRptCollectionReceivable: sReportName "TYPE" by type, "AGE" by age, any
    ''' other by month): the posted payments, adjustments and refunds processed by the as-of date, each type with
    ''' the seven statements of this module (the encounters' line items of the patient (source 'P' with no payer)
    ''' and of the payers (the third party's amount apart from the patient's), the employer-guaranteed invoices'
    ''' line items, and the unapplied amounts of the encounters by payer and by patient, of the accounts and of the
    ''' invoices), the payer being the encounter's primary payer where bPrimaryPayer (else the transaction's); the
    ''' line items summed by what they share, their age the days from the aging date (the date of service unless
    ''' the filter screen picks another) to the as-of date; then the names of their ids, its filter fields and
    ''' columns. The line items' statements carry the designer's aging marks (^1 the aging date, ^2 the as-of
    ''' date) and its detail marks (~ around the age and the month), which it fills and folds as for its aging
    ''' statements; hidden detail columns drop out of their GROUP BY.
    ''' </summary>
    Public Sub NGSetupCollectionReceivable(ByVal bPrimaryPayer As Boolean, ByVal sReportName As String)
        Dim i As Short
        Dim iStep As Short
        Dim iFilter As Short
        Dim sSQL As String
        Dim sType As String
        Dim sAmt As String
        Dim sToday As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sTbl As String = gcReportMisc.GetRptTempTableName("CR")
        Dim sPracTbl As String = gcReportMisc.GetRptTempTableName("PR")
        Dim sProvTbl As String = gcReportMisc.GetRptTempTableName("AP")
        Dim sPayerTbl As String = gcReportMisc.GetRptTempTableName("PY")
        Dim sLocTbl As String = gcReportMisc.GetRptTempTableName("LO")
        Dim asTypes() As String = {"C", "A", "R"}

        gacTempTbls = Nothing
        ReDim gacTempTbls(5)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
            gacTempTbls(i).TempTblAll = True
        Next i
        gacTempTbls(1).TempTblName = sTbl
        gacTempTbls(1).TempTblType = BelraVo.TT_TEMP
        gacTempTbls(2).TempTblName = sPracTbl
        gacTempTbls(2).TempTblType = BelraVo.TT_PRACTICE
        gacTempTbls(2).TempTblAll = False
        gacTempTbls(3).TempTblName = sProvTbl
        gacTempTbls(3).TempTblType = BelraVo.TT_RENDERING_PROVIDER
        gacTempTbls(4).TempTblName = sPayerTbl
        gacTempTbls(4).TempTblType = TempTableType.Payers
        gacTempTbls(5).TempTblName = sLocTbl
        gacTempTbls(5).TempTblType = BelraVo.TT_LOCATION

        ' Steps: 1 the work table; 2 to 22 the seven statements of each type (payments, adjustments, refunds);
        ' 23 to 56 the names of the ids.
        gacTransTS = Nothing
        ReDim gacTransTS(56)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(56)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = Union_All_Only
        Next i

        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(sTbl, Nothing) &
            " (practice_id char(4) not null, practice_name varchar(40) null, section_name varchar(40) null, type_name varchar(30) null, month_name varchar(30) null, month_sort char(6) null, " &
            "charge_age integer null, location_id uniqueidentifier null, location_name varchar(40) null, source_id uniqueidentifier null, source_type char(1) null, source_nbr numeric null, " &
            "detail_type char(1) null, rendering_id uniqueidentifier null, prov_last_name varchar(25) null, prov_first_name varchar(25) null, prov_middle_name varchar(25) null, financial_class uniqueidentifier null, " &
            "financial_class_desc varchar(100) null, payer_id uniqueidentifier null, payer_name varchar(40) null, ins_amt money null, pat_amt money null, unnapplied_amt money null, " &
            "status char(1) null, place_of_service varchar(2) null, place_of_service_desc varchar(100) null, begin_date_of_service char(8) null, patient_type_id uniqueidentifier null, " &
            "patient_type_desc varchar(100) null, service_item_lib_id uniqueidentifier null, service_item_id varchar(20) null, service_item_description varchar(255) null, person_id uniqueidentifier null, " &
            "person_nbr char(12) null, last_name varchar(60) null, first_name varchar(60) null, middle_name varchar(25) null, date_of_birth char(8) null, patient_age char(8) null, " &
            "address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, country_id uniqueidentifier null, " &
            "county_id uniqueidentifier null, county_desc varchar(100) null, sex char(1) null, sex_desc varchar(30) null, icd9cm_code_id varchar(10) null, icd9cm_code_id_2 varchar(10) null, " &
            "icd9cm_code_id_3 varchar(10) null, icd9cm_code_id_4 varchar(10) null, icd9cm_code_desc varchar(255) null, icd9cm_code_desc_2 varchar(255) null, icd9cm_code_desc_3 varchar(255) null, " &
            "icd9cm_code_desc_4 varchar(255) null, chg_refer_provider_id uniqueidentifier null, chg_refer_provider_name varchar(78) null, refer_provider_id uniqueidentifier null, " &
            "refer_provider_name varchar(78) null, admit_provider_id uniqueidentifier null, admit_provider_name varchar(78) null, consult1_provider_id uniqueidentifier null, " &
            "consult1_provider_name varchar(78) null, consult2_provider_id uniqueidentifier null, consult2_provider_name varchar(78) null, supervisor_provider_id uniqueidentifier null, " &
            "supervisor_provider_name varchar(78) null, enc_rendering_id uniqueidentifier null, midlevel_id uniqueidentifier null, midlevel_name varchar(78) null, " &
            "facility_location_id uniqueidentifier null, facility_name varchar(40) null, fqhc_enc_ind char(1) null, outsource_ind char(1) null, outsource_date char(8) null, " &
            "outsource_agency_id uniqueidentifier null, outsource_agency_desc varchar(40) null, uds_homeless_status_id uniqueidentifier null, uds_migrant_worker_status_id uniqueidentifier null, " &
            "uds_language_barrier_id uniqueidentifier null, uds_primary_med_coverage_id uniqueidentifier null, ethnicity_id uniqueidentifier null, uds_tribal_affiliation_id uniqueidentifier null, " &
            "uds_blood_quantum_id uniqueidentifier null, uds_school_hlth_ctr_id uniqueidentifier null, uds_pub_hsng_pri_care_id uniqueidentifier null, uds_veteran_status char(1) null, " &
            "uds_consent_to_treat_ind char(1) null, uds_descendancy_id uniqueidentifier null, uds_ihs_elig_status_id uniqueidentifier null, uds_tribal_class_id uniqueidentifier null, " &
            "uds_consent_to_treat_date char(8) null, community_code_id uniqueidentifier null, primary_dental_prov_id uniqueidentifier null, enc_homeless_status_id uniqueidentifier null, " &
            "prim_enc_rate_sim varchar(13) null, prim_enc_rate_amt numeric(19,2) null, sec_enc_rate_sim varchar(13) null, sec_enc_rate_amt numeric(19,2) null, " &
            "ter_enc_rate_sim varchar(13) null, ter_enc_rate_amt numeric(19,2) null, enc_rendering_name varchar(78) null, uds_veteran_status_desc varchar(100) null, " &
            "primary_dental_prov_name varchar(75) null"
        For i = 0 To CShort(UBound(masUds, 1))
            gacTransTS(1).Sql = gacTransTS(1).Sql & ", " & masUds(i, 0) & "_desc varchar(100) null"
        Next i
        gacTransTS(1).Sql = gacTransTS(1).Sql & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()

        '2 to 22. Each type's line items (summed, with their age: the aging statements) and unapplied amounts.
        iStep = 1
        For Each sType In asTypes
            sAmt = IIf(sType = "C", "td.paid_amt", "td.adj_amt").ToString()
            gacTransTS(iStep + 1).Sql = GetPatientTransactionSQL(sType, sTbl, bPrimaryPayer, "pat_amt", "sum(" & sAmt & ")")
            gacTransTS(iStep + 2).Sql = GetInsuranceTransactionSQL(sType, sTbl, bPrimaryPayer, "ins_amt, pat_amt", "sum(" & sAmt & ")")
            gacTransTS(iStep + 3).Sql = GetInvoiceTransactionSQL(sType, sTbl, "pat_amt", "sum(" & sAmt & ")")
            gacTransTS(iStep + 4).Sql = GetInsuranceEncUnappliedSQL(sType, sTbl, bPrimaryPayer, "ins_amt", sAmt)
            gacTransTS(iStep + 5).Sql = GetPatientEncUnappliedSQL(sType, sTbl, bPrimaryPayer, "pat_amt", sAmt)
            gacTransTS(iStep + 6).Sql = GetPatientNonEncUnapplied(sType, sTbl, "pat_amt", sAmt)
            gacTransTS(iStep + 7).Sql = GetPatientInvoiceUnapplied(sType, sTbl, "pat_amt", sAmt)
            For i = 1 To 3
                gayFilterSQLType(iStep + i) = CType(18, Byte)
            Next i
            iStep = iStep + 7S
        Next sType

        '23. The practice; 24 the location; 25 the rendering provider; 26 the payer; 27 its financial class; 28 self-pay.
        gacTransTS(23).Sql = LineItemUpdate(sTbl, "practice_name = pr.practice_name", "practice pr", sTbl & ".practice_id = pr.practice_id")
        gacTransTS(24).Sql = LineItemUpdate(sTbl, "location_name = l.location_name", "location_mstr l", sTbl & ".location_id = l.location_id")
        gacTransTS(25).Sql = LineItemUpdate(sTbl, "prov_last_name = pm.last_name~ prov_first_name = pm.first_name~ prov_middle_name = pm.middle_name", "provider_mstr pm", sTbl & ".rendering_id = pm.provider_id")
        gacTransTS(26).Sql = LineItemUpdate(sTbl, "payer_name = pm.payer_name~ financial_class = pm.financial_class", "payer_mstr pm", sTbl & ".payer_id = pm.payer_id")
        gacTransTS(27).Sql = LineItemListDesc(sTbl, "financial_class_desc", "financial_class", "fin_class")
        sSQL = gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EmpSelfPayerDesc, False)))
        gacTransTS(28).Sql = "UPDATE " & sTbl & " SET financial_class_desc = '" & sSQL & "', payer_name = '" & sSQL & "' WHERE payer_id is null and payer_name is null"
        '29 to 31. The source's number: the encounter's, the invoice's, the account's.
        gacTransTS(29).Sql = LineItemUpdate(sTbl, "source_nbr = pe.enc_nbr", "patient_encounter pe", sTbl & ".source_id = pe.enc_id and " & sTbl & ".source_type = 'V'")
        gacTransTS(30).Sql = LineItemUpdate(sTbl, "source_nbr = inv.invoice_nbr", "invoices inv", sTbl & ".source_id = inv.invoice_id and " & sTbl & ".source_type = 'I'")
        gacTransTS(31).Sql = LineItemUpdate(sTbl, "source_nbr = ac.acct_nbr", "accounts ac", sTbl & ".source_id = ac.acct_id and " & sTbl & ".source_type in ('A','B')")
        '32 to 39. The patient type, the service item, the place of service, the county, the sex, the facility, the
        ' additional and supervising providers, the outsource agency.
        gacTransTS(32).Sql = LineItemListDesc(sTbl, "patient_type_desc", "patient_type_id", "pat_type")
        gacTransTS(33).Sql = LineItemUpdate(sTbl, "service_item_description = sim.description", "service_item_mstr sim",
            sTbl & ".service_item_id = sim.service_item_id and " & sTbl & ".service_item_lib_id = sim.service_item_lib_id and " & sTbl & ".begin_date_of_service between sim.eff_date and sim.exp_date")
        gacTransTS(34).Sql = LineItemUpdate(sTbl, "place_of_service_desc = ct.description", "code_tables ct", sTbl & ".place_of_service = ct.code and ct.code_type = 'place_serv'")
        gacTransTS(35).Sql = LineItemListDesc(sTbl, "county_desc", "county_id", "county")
        gacTransTS(36).Sql = LineItemUpdate(sTbl, "sex_desc = ct.description", "code_tables ct", sTbl & ".sex = ct.code and ct.code_type = 'sex'")
        gacTransTS(37).Sql = LineItemUpdate(sTbl, "facility_name = l.location_name", "location_mstr l", sTbl & ".facility_location_id = l.location_id")
        gacTransTS(38).Sql = "UPDATE " & sTbl & " SET midlevel_name = (SELECT pm.description FROM provider_mstr pm WHERE " & sTbl & ".midlevel_id = pm.provider_id), " &
            "supervisor_provider_name = (SELECT pm.description FROM provider_mstr pm WHERE " & sTbl & ".supervisor_provider_id = pm.provider_id)"
        gacTransTS(39).Sql = LineItemUpdate(sTbl, "outsource_agency_desc = a.description", "agency_mstr a", sTbl & ".outsource_agency_id = a.agency_id")
        '40 to 53. The UDS descriptions of the patient (and the encounter's homeless status); 54 the veteran status;
        ' 55 the primary dental provider; 56 the encounter's rendering provider.
        For i = 0 To CShort(UBound(masUds, 1))
            gacTransTS(40 + i).Sql = LineItemListDesc(sTbl, masUds(i, 0) & "_desc", masUds(i, 0) & "_id", masUds(i, 1))
        Next i
        gacTransTS(54).Sql = LineItemUpdate(sTbl, "uds_veteran_status_desc = ct.description", "code_tables ct", sTbl & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status'")
        gacTransTS(55).Sql = LineItemUpdate(sTbl, "primary_dental_prov_name = pm.description", "provider_mstr pm", sTbl & ".primary_dental_prov_id = pm.provider_id")
        gacTransTS(56).Sql = LineItemUpdate(sTbl, "enc_rendering_name = pm.description", "provider_mstr pm", sTbl & ".enc_rendering_id = pm.provider_id")

        ' The as-of date on each type's seven statements (the process dates by it, and the ^2 of the aging
        ' statements), the aging date (^1), and the practice, rendering provider, payer and location tabs on the
        ' filled work table.
        gacFilterFields = Nothing
        ReDim gacFilterFields(26)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next i
        For iFilter = 1 To 21
            Call SetFilterFields(iFilter, 9, 0, iFilter + 1S, vbNullString, True, " and tr.closing_date <= ", "YYYYMMDD", "'" & sToday & "'", "As Of Date")
            gacFilterFields(iFilter).DateType = 1
            gacFilterFields(iFilter).AgingDate = True
        Next iFilter
        Call SetFilterFields(22, 11, 0, 0, vbNullString, False, vbNullString, vbNullString, "begin_date_of_service", "Aging Dates")
        Call SetFilterFields(23, MITAREXRptFilterFields.DT_TEMP_TABLE, BelraVo.TT_PRACTICE, BOTH_SQL, "AND fin.practice_id = " & sPracTbl & ".practice_id ", True, vbNullString, vbNullString, vbNullString, vbNullString)
        Call SetFilterFields(24, MITAREXRptFilterFields.DT_TEMP_TABLE, BelraVo.TT_RENDERING_PROVIDER, BOTH_SQL, "AND fin.rendering_id = " & sProvTbl & ".provider_id ", True, vbNullString, vbNullString, vbNullString, vbNullString)
        Call SetFilterFields(25, MITAREXRptFilterFields.DT_TEMP_TABLE, TempTableType.Payers, BOTH_SQL, "AND fin.payer_id = " & sPayerTbl & ".payer_id ", True, vbNullString, vbNullString, vbNullString, vbNullString)
        Call SetFilterFields(26, MITAREXRptFilterFields.DT_TEMP_TABLE, BelraVo.TT_LOCATION, BOTH_SQL, "AND fin.location_id = " & sLocTbl & ".location_id ", True, vbNullString, vbNullString, vbNullString, vbNullString)

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sTbl & " fin"
            .Columns = "practice_name"
            .Where = vbNullString
            ' SortOrder 1 and 2: the practice, then the type, the age or the month.
            .OrderBy = "order by practice_name, " & IIf(sReportName = "TYPE", "type_name", IIf(sReportName = "AGE", "charge_age", "month_sort")).ToString()
        End With

        Call SetupCollectionReceivableCols(sReportName)
    End Sub

    ''' <summary>
    ''' The columns of what the statements select, by the report's grouping (sReportName as NGSetupCollectionReceivable
    ''' takes it): the practice, then the type, the age or the month. The line items' detail columns (the date of
    ''' service, the service item, the status, the place of service, the diagnoses) name their select items as
    ''' their detail group-by, so hidden they fold the line items they share.
    ''' </summary>
    Private Sub SetupCollectionReceivableCols(ByVal sReportName As String)
        Dim j As Short = 0
        Dim i As Short
        Dim sSuffix As String

        Erase gacColumns
        ReDim gacColumns(90)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns()
            gacColumns(i).FilterType = ColumnFilterType.NONE
        Next i

        AddRcvColumn(j, "Prac Name", 0, "practice_name", PACT_NM, "23")
        With gacColumns(j)
            .ColumnGroupBy = True
            .SortOrder = 1
            .PageBreak = True
            .FilterType = ColumnFilterType.LIST
        End With
        AddRcvColumn(j, "Sect Name", 0, "section_name", SECT_NM)
        AddRcvColumn(j, "Type", 80, "type_name", CollectionRcvAls.TypeName)
        gacColumns(j).FilterType = ColumnFilterType.LIST
        If sReportName = "TYPE" Then
            gacColumns(j).ColumnGroupBy = True
            gacColumns(j).SortOrder = 2
        End If
        AddRcvColumn(j, "Month", IIf(sReportName = "TYPE" Or sReportName = "AGE", 0, 50), "month_sort", CollectionRcvAls.MonthSort)
        If sReportName <> "TYPE" And sReportName <> "AGE" Then
            gacColumns(j).ColumnGroupBy = True
            gacColumns(j).SortOrder = 2
        End If
        AddRcvColumn(j, "Month Name", IIf(sReportName = "TYPE" Or sReportName = "AGE", 0, 90), "month_name", CollectionRcvAls.MonthName)
        AddRcvColumn(j, "Age", IIf(sReportName = "AGE", 40, 0), "charge_age", CollectionRcvAls.ChargeAge)
        gacColumns(j).FilterType = ColumnFilterType.GENERAL_NBR
        If sReportName = "AGE" Then gacColumns(j).SortOrder = 2
        AddRcvColumn(j, "Loc Name", 0, "location_name", LOC, "24")
        gacColumns(j).FilterType = ColumnFilterType.LIST
        AddRcvColumn(j, "Rendering", 100, "prov_last_name, prov_first_name, prov_middle_name", REND_PROV, "25")
        gacColumns(j).SQLColumn = "prov_first_name, prov_middle_name, prov_last_name"
        gacColumns(j).FormatCol = MI_NAME
        AddRcvColumn(j, "Payer Name", 100, "payer_name", PYR_NM, "26,28")
        AddRcvColumn(j, "Fin Class", 0, "financial_class_desc", FIN_CLASS, "26,27,28")
        AddRcvColumn(j, "E/I/A/B", 50, "source_nbr", ENT_NBR, "29,30,31")
        gacColumns(j).ColumnFormat = "############"
        AddRcvColumn(j, "Src Type", 0, "detail_type", SRC_TYPE)
        AddRcvColumn(j, "Name", 106, "last_name, first_name, middle_name", NAME)
        gacColumns(j).SQLColumn = "first_name, middle_name, last_name"
        gacColumns(j).FormatCol = MI_NAME
        AddRcvColumn(j, "Per Nbr", 0, "person_nbr", PF_PERSON_NBR)
        AddRcvColumn(j, "Pat Age", 0, "patient_age", Components.Reports.ApplicationReportConstants.PAT_AGE)
        gacColumns(j).FormatCol = DECIMALCOLUMN2
        AddRcvColumn(j, "Dt of Svc", 0, "begin_date_of_service", DT_SVC_DT)
        gacColumns(j).FormatCol = DATETYPE
        gacColumns(j).ColumnDetailGroupByName = "begin_date_of_service"
        AddRcvColumn(j, "Sv It", 0, "service_item_id", SERVICE_ITEM_CODE)
        gacColumns(j).ColumnDetailGroupByName = "service_item_lib_id~service_item_id"
        AddRcvColumn(j, "Sv It Desc", 0, "service_item_description", SERVICE_ITEM_DESC, "33")
        AddRcvColumn(j, "Status", 0, "status", CollectionRcvAls.Status)
        gacColumns(j).ColumnDetailGroupByName = "status"
        AddRcvColumn(j, "Place Of Serv", 0, "place_of_service_desc", PLC_OF_SERV, "34")
        gacColumns(j).ColumnDetailGroupByName = "place_of_service"
        AddRcvColumn(j, "Pat Type", 0, "patient_type_desc", PAT_TYPE, "32")
        For i = 1 To 4
            sSuffix = IIf(i = 1, "", "_" & i).ToString()
            AddRcvColumn(j, "Diag " & i, 0, "icd9cm_code_id" & sSuffix, Choose(i, DIAG_CD, DIAG_CD_2, DIAG_CD_3, DIAG_CD_4))
            gacColumns(j).ColumnDetailGroupByName = "icd9cm_code_id" & sSuffix & "~icd9cm_code_desc" & sSuffix
            AddRcvColumn(j, "Diag Desc " & i, 0, "icd9cm_code_desc" & sSuffix, Choose(i, DIAG_CD_DESC, DIAG_CD_DESC_2, DIAG_CD_DESC_3, DIAG_CD_DESC_4))
        Next i
        AddRcvColumn(j, "Chg Referring", 0, "chg_refer_provider_name", CHG_REFERR_PROV)
        AddRcvColumn(j, "Enc Referring", 0, "refer_provider_name", REFERR_PROV)
        AddRcvColumn(j, "Admitting", 0, "admit_provider_name", ADMITPR_PROV)
        AddRcvColumn(j, "Fst Consult", 0, "consult1_provider_name", CONSULT1)
        AddRcvColumn(j, "Sec Consult", 0, "consult2_provider_name", CONSULT2)
        AddRcvColumn(j, "Enc Rendering", 0, "enc_rendering_name", PF_REND_PROV, "56")
        AddRcvColumn(j, "Supervisor", 0, "supervisor_provider_name", SUPERV, "38")
        AddRcvColumn(j, "Addtl Prov", 0, "midlevel_name", MID_PROV, "38")
        AddRcvColumn(j, "Facility", 0, "facility_name", FACILITY, "37")
        AddRcvColumn(j, "Qual Enc", 0, "fqhc_enc_ind", Components.Reports.ApplicationReportConstants.QUAL_ENC)
        AddRcvColumn(j, "Out", 0, "outsource_ind", OUTSOURCE_IND)
        AddRcvColumn(j, "Out Dt", 0, "outsource_date", OUTSOURCE_DATE)
        gacColumns(j).FormatCol = DATETYPE
        AddRcvColumn(j, "Out Agency", 0, "outsource_agency_desc", OUTSOURCE_AGENCY, "39")
        AddRcvColumn(j, "Birth Dt", 0, "date_of_birth", BIRTHDATE)
        gacColumns(j).FormatCol = DATETYPE
        AddRcvColumn(j, "Addr 1", 0, "address_line_1", ADDR_LINE1)
        AddRcvColumn(j, "Addr 2", 0, "address_line_2", ADDR_LINE2)
        AddRcvColumn(j, "City", 0, "city", CITY)
        AddRcvColumn(j, "State", 0, "state", PT_STATE)
        AddRcvColumn(j, "Zip", 0, "zip, country_id", ZIP)
        gacColumns(j).FormatCol = DISPLAYZIP
        AddRcvColumn(j, "County", 0, "county_desc", PT_CNT_DESC, "35")
        AddRcvColumn(j, "Gender Desc", 0, "sex_desc", SEX_DESC, "36")
        For i = 0 To CShort(UBound(masUds, 1))
            AddRcvColumn(j, CStr(masUds(i, 2)), 0, masUds(i, 0) & "_desc", CShort(masUds(i, 3)), CStr(40 + i))
        Next i
        AddRcvColumn(j, "Veteran Status", 0, "uds_veteran_status_desc", UDS_VETERAN_STATUS, "54")
        AddRcvColumn(j, "Consent To Treat Ind", 0, "uds_consent_to_treat_ind", UDS_CONSENT_TO_TREAT_IND)
        gacColumns(j).FormatCol = GENERALYESNOTYPE
        AddRcvColumn(j, "Consent To Treat Date", 0, "uds_consent_to_treat_date", UDS_CONSENT_TO_TREAT_DATE)
        gacColumns(j).FormatCol = DATETYPE
        AddRcvColumn(j, "Prim Dental Prov Name", 0, "primary_dental_prov_name", UDS_PRIM_DENT_PROV_NAME, "55")
        AddRcvColumn(j, "Prim Enc Rate SIM", 0, "prim_enc_rate_sim", PRIM_ENC_RATE_SIM)
        AddRcvColumn(j, "Prim Enc Rate Amt", 0, "prim_enc_rate_amt", PRIM_ENC_RATE_AMT)
        AddRcvColumn(j, "Sec Enc Rate SIM", 0, "sec_enc_rate_sim", SEC_ENC_RATE_SIM)
        AddRcvColumn(j, "Sec Enc Rate Amt", 0, "sec_enc_rate_amt", SEC_ENC_RATE_AMT)
        AddRcvColumn(j, "Ter Enc Rate SIM", 0, "ter_enc_rate_sim", TER_ENC_RATE_SIM)
        AddRcvColumn(j, "Ter Enc Rate Amt", 0, "ter_enc_rate_amt", TER_ENC_RATE_AMT)
        For Each oAmt In {New Object() {"Ins Amt", "ins_amt", CollectionRcvAls.InsAmt}, New Object() {"Pat Amt", "pat_amt", PAT_AMT},
                          New Object() {"Unapplied Amt", "unnapplied_amt", CollectionRcvAls.UnappliedAmt}}
            AddRcvColumn(j, CStr(oAmt(0)), 70, CStr(oAmt(1)), CShort(oAmt(2)))
            With gacColumns(j)
                .FilterType = ColumnFilterType.CURRENCY
                .FormatCol = AMOUNT
                .ColumnAlign = ColumnAligns.Center
                .SubTotal = True
                .SubTotalType = SubtotalTypes.Sum_
                .ReportTotal = True
                .ReportTotalType = SubtotalTypes.Sum_
            End With
        Next
        AddRcvColumn(j, "PersonID", -1, "person_id", PERSON_ID)
        gacColumns(j).ColumnType = Components.Reports.Columns.PERSONIDCOLUMN
        AddRcvColumn(j, "Source ID (Hidden)", -1, "source_id", SOURCE_ID)
        gacColumns(j).DrillColumn = True
        gacColumns(j).ColumnType = Components.Reports.Columns.DRILLCOLUMN3
        ReDim Preserve gacColumns(j)
    End Sub

    ''' <summary>The next column (j) of the report: its heading, width, field, alias and the steps that fill it.</summary>
    Private Sub AddRcvColumn(ByRef j As Short, ByVal sName As String, ByVal iWidth As Short, ByVal sField As String, ByVal iAlias As Short, Optional ByVal sSteps As String = "")
        j = j + 1S
        With gacColumns(j)
            .ColumnName = sName
            .ColumnWidth = iWidth
            .FilterColumn = sField
            .ColumnAlias = iAlias
            If sSteps <> "" Then .SQLStatement = sSteps
        End With
    End Sub

End Module
