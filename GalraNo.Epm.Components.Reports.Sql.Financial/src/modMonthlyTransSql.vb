Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.App

''' <summary>
''' The monthly transaction summaries (the transaction summary, by primary payer, and with transaction code by primary
''' payer): the charges and the posted line items of the process or post date range in a work table, the steps that fill
''' each column of the report's catalogue at the step its SQLStatement gives, and the summary step (the designer's group
''' by step) that sums the amounts by the catalogue's group by names into the table the report selects from.
''' </summary>
Friend Module modMonthlyTransSql

    ' The columns of the work table and of the summary table that the report selects from.
    Private Const MonthlyTransCols As String =
        "practice_id char(4) not null, practice_name varchar(40) null, section_name varchar(40) null, source_id uniqueidentifier null, source_type char(1) null, " &
        "source_type_desc varchar(30) null, charge_id uniqueidentifier null, person_id uniqueidentifier null, enc_nbr numeric null, fqhc_enc_ind char(1) null, " &
        "location_id uniqueidentifier null, location_name varchar(40) null, location_subgrouping1_id uniqueidentifier null, location_subgrouping2_id uniqueidentifier null, " &
        "location_subgrouping1_desc varchar(100) null, location_subgrouping2_desc varchar(100) null, rendering_provider_id uniqueidentifier null, " &
        "attend_first_name varchar(25) null, attend_middle_name varchar(25) null, attend_last_name varchar(25) null, provider_subgrp1_desc varchar(100) null, " &
        "provider_subgrp2_desc varchar(100) null, enc_rendering_name varchar(78) null, visit_rendering_name varchar(78) null, admit_provider_name varchar(78) null, " &
        "consult1_provider_name varchar(78) null, consult2_provider_name varchar(78) null, refer_provider_name varchar(78) null, chg_referring_id uniqueidentifier null, " &
        "chg_refer_provider_name varchar(78) null, supervisor_provider_name varchar(78) null, facility_name varchar(40) null, name varchar(150) null, person_nbr char(12) null, " &
        "address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, country_id uniqueidentifier null, " &
        "county_id uniqueidentifier null, county_desc varchar(100) null, sex char(1) null, sex_desc varchar(30) null, date_of_birth char(8) null, patient_age char(8) null, " &
        "patient_age_unformatted integer null, patient_age_in_months integer null, patient_age_dos_unformatted integer null, patient_age_in_months_on_dos integer null, " &
        "med_rec_nbr char(12) null, patient_type_id uniqueidentifier null, patient_type_desc varchar(100) null, payer_id uniqueidentifier null, payer_name varchar(40) null, " &
        "payer_subgrouping1_id uniqueidentifier null, payer_subgrouping2_id uniqueidentifier null, payer_subgrouping1_desc varchar(100) null, payer_subgrouping2_desc varchar(100) null, " &
        "contracted_payer_ind char(1) null, ins2_name varchar(40) null, ins3_name varchar(40) null, financial_class uniqueidentifier null, financial_class_desc varchar(100) null, " &
        "type char(1) null, type_name varchar(30) null, tran_code_id uniqueidentifier null, tran_code_desc varchar(100) null, service_item_lib_id uniqueidentifier null, " &
        "service_item_id varchar(20) null, service_item_description varchar(255) null, begin_date_of_service datetime null, " &
        "diag_cat varchar(1000) null, diag_cat_2 varchar(1000) null, diag_cat_3 varchar(1000) null, diag_cat_4 varchar(1000) null, icd9cm_code_id varchar(10) null, " &
        "icd9cm_code_id_2 varchar(10) null, icd9cm_code_id_3 varchar(10) null, icd9cm_code_id_4 varchar(10) null, icd9cm_code_desc varchar(255) null, " &
        "icd9cm_code_desc_2 varchar(255) null, icd9cm_code_desc_3 varchar(255) null, icd9cm_code_desc_4 varchar(255) null, " &
        "diagnosis_subgroup1_id uniqueidentifier null, diagnosis_subgroup2_id uniqueidentifier null, diagnosis_subgroup1_id_2 uniqueidentifier null, " &
        "diagnosis_subgroup2_id_2 uniqueidentifier null, diagnosis_subgroup1_id_3 uniqueidentifier null, diagnosis_subgroup2_id_3 uniqueidentifier null, " &
        "diagnosis_subgroup1_id_4 uniqueidentifier null, diagnosis_subgroup2_id_4 uniqueidentifier null, diagnosis_subgroup1 varchar(100) null, diagnosis_subgroup2 varchar(100) null, " &
        "diagnosis_subgroup1_2 varchar(100) null, diagnosis_subgroup2_2 varchar(100) null, diagnosis_subgroup1_3 varchar(100) null, diagnosis_subgroup2_3 varchar(100) null, " &
        "diagnosis_subgroup1_4 varchar(100) null, diagnosis_subgroup2_4 varchar(100) null, icd_type varchar(2) null, icd_type_2 varchar(2) null, icd_type_3 varchar(2) null, " &
        "icd_type_4 varchar(2) null, unit_price money null, user_defined1_amt money null, user_defined2_amt money null, department uniqueidentifier null, " &
        "department_desc varchar(100) null, modality uniqueidentifier null, modality_desc varchar(100) null, component varchar(20) null, component_desc varchar(100) null, " &
        "place_of_service varchar(2) null, place_of_service_desc varchar(100) null, revenue_code varchar(4) null, aftercare_days integer null, rental_ind char(1) null, " &
        "rvu1 float null, rvu1_total float null, rvu2 float null, rvu2_total float null, rvu3 float null, rvu3_total float null, rvu4 float null, rvu4_total float null, " &
        "rvu5 float null, rvu5_total float null, rvu6 float null, rvu6_total float null, rvu7 float null, rvu7_total float null, rvu8 float null, rvu8_total float null, " &
        "quantity numeric(19,2) null, charge_count integer null, charge_amt money null, adjustment_count integer null, adjustment_amt money null, payment_count integer null, " &
        "payment_amt money null, refund_count integer null, refund_amt money null, tran_code_count integer null, tran_amt money null, deductible_amt money null, " &
        "trans_id uniqueidentifier null, adjustment_trans_id uniqueidentifier null, payment_trans_id uniqueidentifier null, refund_trans_id uniqueidentifier null, " &
        "outsource_ind char(1) null, outsource_date char(8) null, outsource_agency_id uniqueidentifier null, outsource_agency_desc varchar(40) null, " &
        "ud_demo1_id uniqueidentifier null, ud_demo1 varchar(100) null, ud_demo2_id uniqueidentifier null, ud_demo2 varchar(100) null, ud_demo3_id uniqueidentifier null, " &
        "ud_demo3 varchar(100) null, ud_demo4_id uniqueidentifier null, ud_demo4 varchar(100) null, ud_demo5_id uniqueidentifier null, ud_demo5 varchar(100) null, " &
        "ud_demo6_id uniqueidentifier null, ud_demo6 varchar(100) null, ud_demo7_id uniqueidentifier null, ud_demo7 varchar(100) null, ud_demo8_id uniqueidentifier null, " &
        "ud_demo8 varchar(100) null, ud_demo9_id uniqueidentifier null, ud_demo9 varchar(100) null, ud_demo10_id uniqueidentifier null, ud_demo10 varchar(100) null, " &
        "ud_demo11_id uniqueidentifier null, ud_demo11 varchar(100) null, ud_demo12_id uniqueidentifier null, ud_demo12 varchar(100) null, ud_demo13_id uniqueidentifier null, " &
        "ud_demo13 varchar(100) null, ud_demo14_id uniqueidentifier null, ud_demo14 varchar(100) null, " &
        "pat_prov_name_1 varchar(75) null, pat_prov_name_2 varchar(75) null, pat_prov_name_3 varchar(75) null, pat_prov_name_4 varchar(75) null, pat_prov_name_5 varchar(75) null, " &
        "pat_prov_name_6 varchar(75) null, pat_prov_name_7 varchar(75) null, pat_prov_name_8 varchar(75) null, pat_prov_name_9 varchar(75) null, pat_prov_name_10 varchar(75) null, " &
        "pat_prov_name_11 varchar(75) null, pat_prov_name_12 varchar(75) null, marketing_desc varchar(40) null, mrkt_plan uniqueidentifier null, marketing_plan_desc varchar(100) null, " &
        "mrkt_source_id uniqueidentifier null, mrkt_source_type integer null, mrkt_comments varchar(255) null, mrkt_details varchar(255) null, " &
        "uds_homeless_status_id uniqueidentifier null, uds_homeless_status_desc varchar(100) null, uds_migrant_worker_status_id uniqueidentifier null, " &
        "uds_migrant_worker_status_desc varchar(100) null, uds_language_barrier_id uniqueidentifier null, uds_language_barrier_desc varchar(100) null, " &
        "uds_primary_med_coverage_id uniqueidentifier null, uds_primary_med_coverage_desc varchar(100) null, race_desc varchar(255) null, ethnicity_id uniqueidentifier null, " &
        "ethnicity_desc varchar(100) null, uds_tribal_affiliation_id uniqueidentifier null, uds_tribal_affiliation_desc varchar(100) null, uds_blood_quantum_id uniqueidentifier null, " &
        "uds_blood_quantum_desc varchar(100) null, uds_school_hlth_ctr_id uniqueidentifier null, uds_school_hlth_ctr_desc varchar(100) null, " &
        "uds_pub_hsng_pri_care_id uniqueidentifier null, uds_pub_hsng_pri_care_desc varchar(100) null, uds_veteran_status char(1) null, uds_veteran_status_desc varchar(100) null, " &
        "uds_descendancy_id uniqueidentifier null, uds_descendancy_desc varchar(100) null, uds_ihs_elig_status_id uniqueidentifier null, uds_ihs_elig_status_desc varchar(100) null, " &
        "uds_tribal_class_id uniqueidentifier null, uds_tribal_class_desc varchar(100) null, community_code_id uniqueidentifier null, community_code_desc varchar(100) null, " &
        "uds_consent_to_treat_ind char(1) null, uds_consent_to_treat_date char(8) null, enc_homeless_status_id uniqueidentifier null, enc_homeless_status_desc varchar(100) null, " &
        "primary_dental_prov_id uniqueidentifier null, primary_dental_prov_name varchar(75) null, prim_enc_rate_sim varchar(13) null, prim_enc_rate_amt numeric(19,2) null, " &
        "sec_enc_rate_sim varchar(13) null, sec_enc_rate_amt numeric(19,2) null, ter_enc_rate_sim varchar(13) null, ter_enc_rate_amt numeric(19,2) null"

    ' The summed columns of the summary step, and the counted ones (each transaction once, by the work table's column
    ' of its id); every other column that is no group by name takes its group's value.
    Private ReadOnly masSumCols As String() = {"charge_count", "charge_amt", "adjustment_amt", "payment_amt", "refund_amt", "tran_amt", "quantity",
        "rvu1_total", "rvu2_total", "rvu3_total", "rvu4_total", "rvu5_total", "rvu6_total", "rvu7_total", "rvu8_total"}
    Private ReadOnly masCountCols As String(,) = {{"adjustment_count", "adjustment_trans_id"}, {"payment_count", "payment_trans_id"},
        {"refund_count", "refund_trans_id"}, {"tran_code_count", "trans_id"}}

    Private msTbl As String

    ''' <summary>
    ''' The report's temp tables, steps, filter fields and final select, for the column catalogue (gacColumns) its
    ''' column half has just set. bPrimaryPayer: each row's payer is its encounter's primary payer (else the
    ''' transaction's). bTranCode: the posted line items of the post date range only, under their transaction code
    ''' (else the charges and the posted line items of the process date range). sDtlAlias names the work table in the
    ''' catalogue's group by names, sSumAlias the summary table in its columns.
    ''' </summary>
    Friend Sub SetupMonthlyTrans(ByVal bPrimaryPayer As Boolean, ByVal bTranCode As Boolean, ByVal sDtlAlias As String, ByVal sSumAlias As String)
        Dim i As Short
        Dim iStep As Short
        Dim iLast As Short = 0
        Dim sSQL As String
        Dim sToday As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sSumTbl As String = gcReportMisc.GetRptTempTableName("FS")
        Dim sPracTbl As String = gcReportMisc.GetRptTempTableName("PR")
        Dim sProvTbl As String = gcReportMisc.GetRptTempTableName("RE")
        Dim sPayerTbl As String = gcReportMisc.GetRptTempTableName("PY")
        Dim asSets() As String
        msTbl = gcReportMisc.GetRptTempTableName("FT")

        gacTempTbls = Nothing
        ReDim gacTempTbls(5)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
            gacTempTbls(i).TempTblAll = True
        Next i
        gacTempTbls(1).TempTblName = msTbl
        gacTempTbls(1).TempTblType = TempTableTypes.FinancialSQL
        gacTempTbls(2).TempTblName = sSumTbl
        gacTempTbls(2).TempTblType = TempTableTypes.FinancialSQL
        gacTempTbls(3).TempTblName = sPracTbl
        gacTempTbls(3).TempTblType = TempTableTypes.Practice
        gacTempTbls(3).TempTblAll = False
        gacTempTbls(4).TempTblName = sProvTbl
        gacTempTbls(4).TempTblType = TempTableTypes.Provider
        gacTempTbls(5).TempTblName = sPayerTbl
        gacTempTbls(5).TempTblType = TempTableTypes.Payer

        ' Each column's fill goes to the last step its SQLStatement names; the summary step follows the last of them.
        For i = 1 To UBound(gacColumns)
            iStep = ColumnStep(gacColumns(i).SQLStatement)
            If iStep > iLast Then iLast = iStep
        Next i
        ReDim asSets(iLast + 1)
        For i = 1 To UBound(gacColumns)
            sSQL = ColumnSets(FirstField(gacColumns(i).FilterColumn))
            If sSQL <> vbNullString Then
                ' 5: the columns that no step names, filled on every report.
                iStep = ColumnStep(gacColumns(i).SQLStatement)
                If iStep = 0 Then iStep = 5
                asSets(iStep) = asSets(iStep) & IIf(asSets(iStep) = vbNullString, "", ", ").ToString() & sSQL
            End If
        Next i

        gacTransTS = Nothing
        ReDim gacTransTS(iLast + 1)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(iLast + 1)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = FilterSQLType.AND_TYPE
            If asSets(i) <> vbNullString Then gacTransTS(i).Sql = "UPDATE " & msTbl & " SET " & asSets(i)
        Next i

        '1, 2. The work table and the summary table.
        gacTransTS(1).Sql = gcODBC.CreateTempTableConversion(msTbl, Nothing) & " (" & MonthlyTransCols & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()
        gacTransTS(2).Sql = gcODBC.CreateTempTableConversion(sSumTbl, Nothing) & " (" & MonthlyTransCols & ")" & gcODBC.CreateTempTableOnCommitPreserveRows()

        '3. The charges (the summaries only), each with its encounter's primary payer.
        If Not bTranCode Then
            sSQL = "INSERT INTO " & msTbl & " (practice_id, practice_name, source_id, source_type, charge_id, person_id, location_id, rendering_provider_id, chg_referring_id, " &
                "payer_id, financial_class, contracted_payer_ind, service_item_lib_id, service_item_id, begin_date_of_service, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, " &
                "icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, unit_price, quantity, place_of_service, outsource_ind, " &
                "outsource_date, outsource_agency_id, charge_count, charge_amt) "
            sSQL = sSQL & "SELECT c.practice_id, pm.practice_name, c.source_id, c.source_type, c.charge_id, c.person_id, c.location_id, c.rendering_id, c.referring_id, " &
                "pe.cob1_payer_id, py.financial_class, py.contracted_payer_ind, c.service_item_lib_id, c.service_item_id, c.begin_date_of_service, c.icd9cm_code_id, c.icd9cm_code_id_2, " &
                "c.icd9cm_code_id_3, c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, c.icd9cm_code_desc_4, c.unit_price, c.quantity, " &
                "c.place_of_service, c.outsource_ind, " & gcODBC.GetDBConvert("c.outsource_date", "char(8)", "YYYYMMDD") & ", c.outsource_agency_id, 1, c.amt "
            sSQL = sSQL & "FROM charges c LEFT OUTER JOIN patient_encounter pe ON c.source_id = pe.enc_id and c.source_type = 'V' LEFT OUTER JOIN payer_mstr py ON pe.cob1_payer_id = py.payer_id, practice pm "
            sSQL = sSQL & "WHERE c.practice_id = pm.practice_id "
            gacTransTS(3).Sql = sSQL
        End If

        '4. The posted line items, each summed (and its transaction counted) under its transaction's type, with its charge.
        sSQL = "INSERT INTO " & msTbl & " (practice_id, practice_name, source_id, source_type, charge_id, person_id, location_id, rendering_provider_id, chg_referring_id, " &
            "payer_id, financial_class, contracted_payer_ind, service_item_lib_id, service_item_id, begin_date_of_service, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, " &
            "icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, unit_price, quantity, place_of_service, outsource_ind, " &
            "outsource_date, outsource_agency_id, deductible_amt, type, tran_code_id, charge_amt, trans_id, adjustment_trans_id, adjustment_amt, payment_trans_id, payment_amt, " &
            "refund_trans_id, refund_amt, tran_amt) "
        sSQL = sSQL & "SELECT td.practice_id, pm.practice_name, td.source_id, td.source_type, td.charge_id, t.person_id, c.location_id, c.rendering_id, c.referring_id, " &
            IIf(bPrimaryPayer, "pe.cob1_payer_id", "t.payer_id").ToString() & ", py.financial_class, py.contracted_payer_ind, c.service_item_lib_id, c.service_item_id, " &
            "c.begin_date_of_service, c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, " &
            "c.icd9cm_code_desc_4, c.unit_price, " & IIf(bTranCode, "c.quantity", "null").ToString() & ", c.place_of_service, c.outsource_ind, " &
            gcODBC.GetDBConvert("c.outsource_date", "char(8)", "YYYYMMDD") & ", c.outsource_agency_id, td.deduct_amt, t.type, t.tran_code_id, " &
            IIf(bTranCode, "c.amt", "null").ToString() & ", " &
            "t.trans_id, CASE WHEN t.type = 'A' THEN t.trans_id END, CASE WHEN t.type = 'A' THEN td.adj_amt END, CASE WHEN t.type = 'C' THEN t.trans_id END, " &
            "CASE WHEN t.type = 'C' THEN td.paid_amt END, CASE WHEN t.type = 'R' THEN t.trans_id END, CASE WHEN t.type = 'R' THEN td.adj_amt END, " &
            "isnull(td.paid_amt,0) + isnull(td.adj_amt,0) "
        sSQL = sSQL & "FROM trans_detail td JOIN transactions t ON td.trans_id = t.trans_id LEFT OUTER JOIN charges c ON td.charge_id = c.charge_id " &
            "LEFT OUTER JOIN patient_encounter pe ON td.source_id = pe.enc_id and td.source_type = 'V' " &
            "LEFT OUTER JOIN payer_mstr py ON " & IIf(bPrimaryPayer, "pe.cob1_payer_id", "t.payer_id").ToString() & " = py.payer_id, practice pm "
        sSQL = sSQL & "WHERE td.practice_id = pm.practice_id and td.post_ind = 'Y' "
        gacTransTS(4).Sql = sSQL

        ' The summary step: the work table summed by the catalogue's group by names, which the designer leaves out
        ' (null) for the columns the report neither shows nor filters.
        gacTransTS(iLast + 1).Sql = SummaryStep(sSumTbl, sDtlAlias)
        gayFilterSQLType(iLast + 1) = ReportSQL.mmReportGroupBySQL

        SetupMonthlyTransFilterFields(bPrimaryPayer, bTranCode, sToday, sPracTbl, sProvTbl, sPayerTbl)

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = sSumTbl & " " & sSumAlias
            .Columns = "practice_name, location_name, attend_last_name, attend_first_name, attend_middle_name"
            .Where = vbNullString
            ' SortOrder 1 to 3: practice, location, rendering provider.
            .OrderBy = "order by practice_name, location_name, attend_last_name, attend_first_name, attend_middle_name"
        End With
    End Sub

    ''' <summary>
    ''' The date range, once for each insert (the process date of the charges and line items, or the post date of the
    ''' line items), and the practice, rendering provider and payer tabs on the same inserts.
    ''' </summary>
    Private Sub SetupMonthlyTransFilterFields(ByVal bPrimaryPayer As Boolean, ByVal bTranCode As Boolean, ByVal sToday As String, ByVal sPracTbl As String,
                                              ByVal sProvTbl As String, ByVal sPayerTbl As String)
        Dim iStep As Short
        Dim n As Short = 0

        gacFilterFields = Nothing
        ReDim gacFilterFields(IIf(bTranCode, 4, 8))
        For iStep = 1 To UBound(gacFilterFields)
            gacFilterFields(iStep) = New MITAREXRptFilterFields
        Next iStep

        For iStep = IIf(bTranCode, 4, 3) To 4
            n += 1
            With gacFilterFields(n)
                .SQLInfo = IIf(bTranCode, " t.post_date ", IIf(iStep = 3, " c.closing_date ", " t.closing_date ")).ToString()
                .DataType = TypeCodes.dtDATETYPE
                .FormatString = "YYYYMMDD"
                .DefaultData = "'" & Left(sToday, 6) & "01' and '" & sToday & "'"
                .CaptionInfo = IIf(bTranCode, mmPostDateText, mmProcessDtText).ToString()
                .SQLStatement = iStep
                .DateType = DateRangeType.EnteredDateType
            End With
            n += 1
            SetMonthlyTransTab(gacFilterFields(n), TempTableTypes.Practice, iStep, "AND pm.practice_id = " & sPracTbl & ".practice_id")
            n += 1
            SetMonthlyTransTab(gacFilterFields(n), TempTableTypes.Provider, iStep, "AND c.rendering_id = " & sProvTbl & ".provider_id")
            n += 1
            SetMonthlyTransTab(gacFilterFields(n), TempTableTypes.Payer, iStep, "AND " & IIf(bPrimaryPayer Or iStep = 3, "pe.cob1_payer_id", "t.payer_id").ToString() & " = " & sPayerTbl & ".payer_id")
        Next iStep
    End Sub

    Private Sub SetMonthlyTransTab(ByVal oField As MITAREXRptFilterFields, ByVal iTabType As TempTableTypes, ByVal iStep As Short, ByVal sJoin As String)
        With oField
            .DataType = TypeCodes.dtPAGEBREAK
            .TabType = iTabType
            .SQLStatement = iStep
            .TempTableSQL = sJoin
            .IncludeFilter = True
        End With
    End Sub

    ''' <summary>
    ''' INSERT INTO the summary table SELECT ... FROM the work table GROUP BY ...: each piece of a column's group by name
    ''' as it is written (the designer finds it there by its text), each other column of the catalogue summed, counted or
    ''' taken from its group.
    ''' </summary>
    Private Function SummaryStep(ByVal sSumTbl As String, ByVal sDtlAlias As String) As String
        Dim i As Short
        Dim sPiece As String
        Dim sCol As String
        Dim oTargets As New List(Of String)
        Dim oItems As New List(Of String)
        Dim oGroup As New List(Of String)

        oTargets.Add("practice_id")
        oItems.Add(sDtlAlias & ".practice_id")
        oGroup.Add(sDtlAlias & ".practice_id")
        For i = 1 To UBound(gacColumns)
            For Each sPiece In GroupByPieces(gacColumns(i).ColumnGroupByName)
                sCol = BareColumn(sPiece)
                If Not oTargets.Contains(sCol) Then
                    ' The report's own groups (practice, location, rendering provider) head its sections whether
                    ' or not they are columns too: written in brackets, the designer leaves them in.
                    If gacColumns(i).ColumnGroupBy Then sPiece = "(" & sPiece & ")"
                    oTargets.Add(sCol)
                    oItems.Add(sPiece)
                    oGroup.Add(sPiece)
                End If
            Next
        Next i
        For i = 1 To UBound(gacColumns)
            For Each sPiece In Split(gacColumns(i).FilterColumn & "", ",")
                sCol = BareColumn(sPiece)
                If sCol <> vbNullString AndAlso Not oTargets.Contains(sCol) Then
                    oTargets.Add(sCol)
                    oItems.Add(IIf(Array.IndexOf(masSumCols, sCol) >= 0, "sum(", "max(").ToString() & sCol & ")")
                    For iCount As Integer = 0 To UBound(masCountCols, 1)
                        If masCountCols(iCount, 0) = sCol Then oItems(oItems.Count - 1) = "count(distinct " & masCountCols(iCount, 1) & ")"
                    Next
                End If
            Next
        Next i

        Return "INSERT INTO " & sSumTbl & " (" & String.Join(", ", oTargets) & ") SELECT " & String.Join(", ", oItems) & " FROM " & msTbl & " " & sDtlAlias &
            " GROUP BY " & String.Join(", ", oGroup)
    End Function

    ''' <summary>The pieces of a group by name, split at its commas as the designer splits it (not inside isnull).</summary>
    Private Function GroupByPieces(ByVal sName As String) As List(Of String)
        Dim oPieces As New List(Of String)
        Dim sPiece As String = vbNullString
        Dim iDepth As Integer = 0
        For Each ch As Char In sName & ""
            If ch = "("c Then iDepth += 1
            If ch = ")"c Then iDepth -= 1
            If ch = ","c And iDepth = 0 Then
                oPieces.Add(Trim(sPiece))
                sPiece = vbNullString
            Else
                sPiece = sPiece & ch
            End If
        Next
        If Trim(sPiece) <> vbNullString Then oPieces.Add(Trim(sPiece))
        Return oPieces
    End Function

    ''' <summary>The work table's column of an expression: isnull(fin.payer_name,'') and fin.payer_name give payer_name.</summary>
    Private Function BareColumn(ByVal sExpr As String) As String
        sExpr = Trim(sExpr)
        If LCase(Left(sExpr, 7)) = "isnull(" Then sExpr = Split(Mid(sExpr, 8), ",")(0)
        If InStr(sExpr, ".") > 0 Then sExpr = Mid(sExpr, InStr(sExpr, ".") + 1)
        Return Trim(sExpr)
    End Function

    Private Function FirstField(ByVal sFilterColumn As String) As String
        Return BareColumn(Split(sFilterColumn & "", ",")(0))
    End Function

    ''' <summary>The last step a column's SQLStatement names, 0 where it names none.</summary>
    Private Function ColumnStep(ByVal sSQLStatement As String) As Short
        Dim asSteps() As String = Split(Trim(sSQLStatement & ""), ",")
        If Trim(asSteps(UBound(asSteps))) = vbNullString Then Return 0
        Return CShort(Trim(asSteps(UBound(asSteps))))
    End Function

    '' The look-ups of the steps, each from the work table's row (msTbl) alone.
    Private Function Enc(ByVal sExpr As String) As String
        Return "(SELECT " & sExpr & " FROM patient_encounter pe WHERE pe.enc_id = " & msTbl & ".source_id and " & msTbl & ".source_type = 'V')"
    End Function

    Private Function Per(ByVal sExpr As String) As String
        Return "(SELECT " & sExpr & " FROM person per WHERE per.person_id = " & msTbl & ".person_id)"
    End Function

    Private Function Lst(ByVal sId As String, ByVal sType As String) As String
        Return "(SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE ml.mstr_list_item_id = " & sId & " and ml.mstr_list_type = '" & sType & "')"
    End Function

    Private Function Prov(ByVal sId As String, Optional ByVal sExpr As String = "") As String
        Return "(SELECT " & IIf(sExpr = "", LineItemName("pm"), sExpr).ToString() & " FROM provider_mstr pm WHERE pm.provider_id = " & sId & ")"
    End Function

    Private Function Code(ByVal sCode As String, ByVal sType As String) As String
        Return "(SELECT ct.description FROM code_tables ct WHERE ct.code = " & sCode & " and ct.code_type = '" & sType & "')"
    End Function

    Private Function Sim(ByVal sCol As String) As String
        Return "(SELECT sim." & sCol & " FROM service_item_mstr sim WHERE sim.service_item_lib_id = " & msTbl & ".service_item_lib_id and sim.service_item_id = " & msTbl & ".service_item_id)"
    End Function

    Private Function Payer(ByVal sCol As String) As String
        Return "(SELECT py." & sCol & " FROM payer_mstr py WHERE py.payer_id = " & msTbl & ".payer_id)"
    End Function

    Private Function Diag(ByVal sCol As String, ByVal sSuffix As String) As String
        Return "(SELECT dcm." & sCol & " FROM diagnosis_code_mstr dcm, practice_misc pmi WHERE pmi.practice_id = " & msTbl & ".practice_id and " &
            "pmi.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id and dcm.diagnosis_code_id = " & msTbl & ".icd9cm_code_id" & sSuffix & ")"
    End Function

    ''' <summary>An id column and its description from the list type.</summary>
    Private Function IdAndDesc(ByVal sIdCol As String, ByVal sId As String, ByVal sDescCol As String, ByVal sType As String) As String
        Return sIdCol & " = " & sId & ", " & sDescCol & " = " & Lst(sId, sType)
    End Function

    ''' <summary>
    ''' The assignments that fill the column of that (first) filter field and the id it is grouped by, from the work
    ''' table's row; none for the columns the inserts fill.
    ''' </summary>
    Private Function ColumnSets(ByVal sColumn As String) As String
        Dim sSelfPay As String
        Dim sSuffix As String
        Dim sAge As String
        Select Case sColumn
            Case "section_name"
                Return "section_name = " & Enc("CASE WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress' ELSE 'Accounts Receivable' END")
            Case "location_name"
                Return "location_name = (SELECT l.location_name FROM location_mstr l WHERE l.location_id = " & msTbl & ".location_id)"
            Case "location_subgrouping1_desc", "location_subgrouping2_desc"
                sSuffix = Mid(sColumn, 21, 1)
                Return IdAndDesc("location_subgrouping" & sSuffix & "_id", "(SELECT l.location_subgrouping" & sSuffix & "_id FROM location_mstr l WHERE l.location_id = " & msTbl & ".location_id)",
                                 sColumn, "location_subgrouping")
            Case "attend_last_name"
                Return "attend_first_name = " & Prov(msTbl & ".rendering_provider_id", "pm.first_name") & ", attend_middle_name = " & Prov(msTbl & ".rendering_provider_id", "pm.middle_name") &
                    ", attend_last_name = " & Prov(msTbl & ".rendering_provider_id", "pm.last_name")
            Case "provider_subgrp1_desc", "provider_subgrp2_desc"
                Return sColumn & " = " & Lst(Prov(msTbl & ".rendering_provider_id", "pm.provider_subgrouping" & Mid(sColumn, 16, 1) & "_id"), "provider_subgrouping")
            Case "enc_nbr", "fqhc_enc_ind", "mrkt_details", "prim_enc_rate_sim", "prim_enc_rate_amt", "sec_enc_rate_sim", "sec_enc_rate_amt", "ter_enc_rate_sim", "ter_enc_rate_amt"
                Return sColumn & " = " & Enc("pe." & sColumn)
            Case "enc_rendering_name", "visit_rendering_name"
                Return sColumn & " = " & Prov(Enc("pe.rendering_provider_id"))
            Case "admit_provider_name", "consult1_provider_name", "consult2_provider_name"
                Return sColumn & " = isnull(" & Prov(Enc("pe." & Replace(sColumn, "_name", "_id"))) & ", " & Enc("pe." & sColumn) & ")"
            Case "refer_provider_name"
                Return sColumn & " = " & Prov(Enc("pe.refer_provider_id"))
            Case "supervisor_provider_name"
                Return sColumn & " = " & Prov(Enc("pe.supervisor_provider_id"))
            Case "chg_refer_provider_name"
                Return sColumn & " = " & Prov(msTbl & ".chg_referring_id")
            Case "facility_name"
                Return sColumn & " = (SELECT l.location_name FROM location_mstr l WHERE l.location_id = " & Enc("pe.facility_location_id") & ")"
            Case "name"
                Return "name = " & Per(LineItemName("per"))
            Case "person_nbr"
                Return "person_nbr = " & Per("LTRIM(RTRIM(per.person_nbr))")
            Case "address_line_1", "address_line_2", "city", "state", "date_of_birth", "uds_consent_to_treat_ind", "uds_consent_to_treat_date"
                Return sColumn & " = " & Per("per." & sColumn)
            Case "zip"
                Return "zip = " & Per("per.zip") & ", country_id = " & Per("per.country_id")
            Case "county_desc"
                Return IdAndDesc("county_id", Per("per.county_id"), "county_desc", "county")
            Case "sex_desc"
                Return "sex = " & Per("per.sex") & ", sex_desc = " & Code(Per("per.sex"), "sex")
            Case "patient_age"
                Return "patient_age = " & Per("per.date_of_birth")
            Case "patient_age_unformatted", "patient_age_dos_unformatted"
                sAge = IIf(sColumn = "patient_age_unformatted", "getdate()", msTbl & ".begin_date_of_service").ToString()
                Return sColumn & " = " & Per("DATEDIFF(YY, per.date_of_birth, " & sAge & ") - CASE WHEN ((MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(" & sAge &
                    ")*100 + DAY(" & sAge & "))) THEN 1 ELSE 0 END")
            Case "patient_age_in_months", "patient_age_in_months_on_dos"
                sAge = IIf(sColumn = "patient_age_in_months", "getdate()", msTbl & ".begin_date_of_service").ToString()
                Return sColumn & " = " & Per("DATEDIFF(MM, per.date_of_birth, " & sAge & ") - CASE WHEN (DAY(per.date_of_birth) > DAY(" & sAge & ")) THEN 1 ELSE 0 END")
            Case "med_rec_nbr"
                Return "med_rec_nbr = (SELECT pat.med_rec_nbr FROM patient pat WHERE pat.person_id = " & msTbl & ".person_id and pat.practice_id = " & msTbl & ".practice_id)"
            Case "patient_type_desc"
                Return IdAndDesc("patient_type_id", Enc("pe.patient_type_id"), "patient_type_desc", "pat_type")
            Case "source_type_desc"
                Return "source_type_desc = " & Code(msTbl & ".source_type", "sys_source")
            Case "payer_name", "financial_class_desc"
                ' Without a payer, the enterprise's self-pay description.
                sSelfPay = "'" & gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EmpSelfPayerDesc, False))) & "'"
                If sColumn = "payer_name" Then Return "payer_name = CASE WHEN " & msTbl & ".payer_id is null THEN " & sSelfPay & " ELSE " & Payer("payer_name") & " END"
                Return "financial_class_desc = CASE WHEN " & msTbl & ".payer_id is null THEN " & sSelfPay & " ELSE " & Lst(msTbl & ".financial_class", "fin_class") & " END"
            Case "payer_subgrouping1_desc", "payer_subgrouping2_desc"
                sSuffix = Mid(sColumn, 18, 1)
                Return IdAndDesc("payer_subgrouping" & sSuffix & "_id", Payer("payer_subgrouping" & sSuffix & "_id"), sColumn, "payer_subgrouping")
            Case "ins2_name", "ins3_name"
                Return sColumn & " = (SELECT pp.payer_name FROM encounter_payer ep, person_payer pp WHERE ep.enc_id = " & msTbl & ".source_id and " & msTbl & ".source_type = 'V' and ep.cob = " &
                    Mid(sColumn, 4, 1) & " and ep.person_payer_id = pp.person_payer_id)"
            Case "type_name"
                Return "type_name = CASE " & msTbl & ".type WHEN 'C' THEN 'Payments' WHEN 'A' THEN 'Adjustments' WHEN 'R' THEN 'Refunds' END"
            Case "tran_code_desc"
                Return "tran_code_desc = (SELECT tcm.description FROM tran_code_mstr tcm WHERE tcm.tran_code_id = " & msTbl & ".tran_code_id)"
            Case "service_item_description"
                Return sColumn & " = " & Sim("description")
            Case "user_defined1_amt", "user_defined2_amt", "revenue_code", "aftercare_days", "rental_ind"
                Return sColumn & " = " & Sim(sColumn)
            Case "department_desc", "modality_desc"
                sSuffix = Replace(sColumn, "_desc", "")
                Return IdAndDesc(sSuffix, Sim(sSuffix), sColumn, sSuffix)
            Case "component_desc"
                Return "component = " & Sim("component") & ", component_desc = " & Code(Sim("component"), "sys_component")
            Case "place_of_service_desc"
                Return sColumn & " = " & Code(msTbl & ".place_of_service", "place_serv")
            Case "rvu1", "rvu2", "rvu3", "rvu4", "rvu5", "rvu6", "rvu7", "rvu8"
                Return sColumn & " = isnull(" & Sim(sColumn) & ",0)"
            Case "rvu1_total", "rvu2_total", "rvu3_total", "rvu4_total", "rvu5_total", "rvu6_total", "rvu7_total", "rvu8_total"
                Return sColumn & " = isnull(" & Sim(Left(sColumn, 4)) & ",0) * " & msTbl & ".quantity"
            Case "diag_cat", "diag_cat_2", "diag_cat_3", "diag_cat_4"
                Return sColumn & " = " & Lst(Diag("diagnosis_category_id", Mid(sColumn, 9)), "diagnosis_category")
            Case "diagnosis_subgroup1", "diagnosis_subgroup2", "diagnosis_subgroup1_2", "diagnosis_subgroup2_2", "diagnosis_subgroup1_3", "diagnosis_subgroup2_3",
                 "diagnosis_subgroup1_4", "diagnosis_subgroup2_4"
                sSuffix = Mid(sColumn, 20)
                Return IdAndDesc(Left(sColumn, 19) & "_id" & sSuffix, Diag(Left(sColumn, 19) & "_id", sSuffix), sColumn, "diagnosis_subgrouping")
            Case "icd_type", "icd_type_2", "icd_type_3", "icd_type_4"
                Return sColumn & " = (SELECT icd.icd_type FROM icd9cm_code_mstr icd WHERE icd.icd9cm_code_id = " & msTbl & ".icd9cm_code_id" & Mid(sColumn, 9) & ")"
            Case "outsource_agency_desc"
                Return sColumn & " = (SELECT a.description FROM agency_mstr a WHERE a.agency_id = " & msTbl & ".outsource_agency_id)"
            Case "ud_demo1", "ud_demo2", "ud_demo3", "ud_demo4", "ud_demo5", "ud_demo6", "ud_demo7", "ud_demo8", "ud_demo9", "ud_demo10", "ud_demo11", "ud_demo12", "ud_demo13", "ud_demo14"
                Return IdAndDesc(sColumn & "_id", "(SELECT pu." & sColumn & "_id FROM person_ud pu WHERE pu.person_id = " & msTbl & ".person_id)", sColumn, sColumn)
            Case "pat_prov_name_1", "pat_prov_name_2", "pat_prov_name_3", "pat_prov_name_4", "pat_prov_name_5", "pat_prov_name_6", "pat_prov_name_7", "pat_prov_name_8",
                 "pat_prov_name_9", "pat_prov_name_10", "pat_prov_name_11", "pat_prov_name_12"
                ' The patient's provider of that number in force on the date of service.
                Return sColumn & " = (SELECT distinct pm.description FROM patient_provider pp, provider_mstr pm WHERE " & msTbl & ".person_id = pp.person_id and " &
                    msTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = " & Mid(sColumn, 15) & " and ((" & msTbl &
                    ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") &
                    ") or (" & msTbl & ".begin_date_of_service >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
            Case "marketing_desc"
                Return sColumn & " = (SELECT mm.description FROM marketing_mstr mm WHERE mm.practice_id = " & msTbl & ".practice_id and mm.plan_id = " & Enc("pe.mrkt_plan_id") & ")"
            Case "marketing_plan_desc"
                Return IdAndDesc("mrkt_plan", "(SELECT mm.mrkt_plan FROM marketing_mstr mm WHERE mm.practice_id = " & msTbl & ".practice_id and mm.plan_id = " & Enc("pe.mrkt_plan_id") & ")",
                                 sColumn, "mrkt_plan")
            Case "mrkt_comments"
                ' The referral source by its kind: a provider (0), a person (1) or a location (3).
                Return "mrkt_source_id = " & Enc("pe.mrkt_source_id") & ", mrkt_source_type = " & Enc("pe.mrkt_source_type") & ", mrkt_comments = CASE " & Enc("pe.mrkt_source_type") &
                    " WHEN 0 THEN " & Prov(Enc("pe.mrkt_source_id")) & " WHEN 1 THEN (SELECT " & LineItemName("per") & " FROM person per WHERE per.person_id = " & Enc("pe.mrkt_source_id") &
                    ") WHEN 3 THEN (SELECT l.location_name FROM location_mstr l WHERE l.location_id = " & Enc("pe.mrkt_source_id") & ") ELSE " & Enc("pe.mrkt_comments") & " END"
            Case "uds_homeless_status_desc", "uds_migrant_worker_status_desc", "uds_language_barrier_desc", "uds_primary_med_coverage_desc", "uds_tribal_affiliation_desc",
                 "uds_blood_quantum_desc", "uds_school_hlth_ctr_desc", "uds_pub_hsng_pri_care_desc", "uds_ihs_elig_status_desc", "uds_tribal_class_desc"
                sSuffix = Replace(sColumn, "_desc", "")
                Return IdAndDesc(sSuffix & "_id", Per("per." & sSuffix & "_id"), sColumn, sSuffix)
            Case "uds_descendancy_desc"
                Return IdAndDesc("uds_descendancy_id", Per("per.uds_decendancy_id"), sColumn, "uds_descendancy")
            Case "ethnicity_desc", "community_code_desc"
                sSuffix = Replace(sColumn, "_desc", "")
                Return IdAndDesc(sSuffix & "_id", Per("per." & sSuffix & "_id"), sColumn, sSuffix)
            Case "uds_veteran_status_desc"
                Return "uds_veteran_status = " & Per("per.uds_veteran_status") & ", uds_veteran_status_desc = " & Code(Per("per.uds_veteran_status"), "uds_veteran_status")
            Case "race_desc"
                Return "race_desc = dbo.fn_get_person_race(" & msTbl & ".person_id)"
            Case "enc_homeless_status_desc"
                Return IdAndDesc("enc_homeless_status_id", Enc("pe.uds_homeless_status_id"), sColumn, "uds_homeless_status")
            Case "primary_dental_prov_name"
                Return "primary_dental_prov_id = " & Per("per.primary_dental_prov_id") & ", primary_dental_prov_name = " & Prov(Per("per.primary_dental_prov_id"), "pm.description")
        End Select
        Return vbNullString
    End Function

End Module
