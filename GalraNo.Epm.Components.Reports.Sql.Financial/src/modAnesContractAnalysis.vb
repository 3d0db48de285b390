' Builds the complete definition of the anesthesia contract analysis report by filling shared
' global arrays; it does not run the report itself. The one routine first names a set of temp
' tables and registers them in gacTempTbls. It then writes an ordered script into gacTransTS. The
' script creates a charge temp table, fills it from charges and encounters, and indexes it. Many
' UPDATE steps then enrich it, a transaction temp table is built, and contract, allowed, payment
' and adjustment amounts are derived from that table. Last come the selectable filters in
' gacFilterFields, the final SELECT in gcTrans and the display columns in gacColumns, several of
' which cite script steps by number.
#Region "Imports"

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.App

#End Region

Module modAnesContractAnalysis

#Region "Setup for Anesthesia Contract Analysis"

    ''' <summary>
    ''' Each call replaces every report global it touches. gacTempTbls is set to Nothing and the
    ''' other arrays are erased and re-dimensioned before they are filled, so nothing from an
    ''' earlier setup survives. gcODBC must already be usable, because the default dates, the
    ''' drill-down preference, the DBMS choice and the user demographic headings are all read
    ''' through it while the definitions are built. None of the report SQL assembled here runs in
    ''' this routine; the text is only stored in the step slots for later execution.
    ''' </summary>
    Sub NGSetupAnesContractualAnalysis()
        ' Reused as the loop counter for all four array initialisations below; as an Int16 it caps
        ' a loop at 32767, far above the bounds used here.
        Dim iTempTblIdx As Int16
        ' Starts at 1 and is advanced once per column block. The last block lands on slot 124,
        ' which is also the upper bound given to gacColumns, so adding a column block means
        ' raising that ReDim bound as well.
        Dim iColumnCtr As Int16
        ' Only ever holds 1, which addresses the CREATE TABLE step; every later step is written to
        ' a literal slot number, so inserting a step means renumbering by hand.
        Dim iTransTSCnt As Int32
        ' The name strings declared here are filled from GetRptTempTableName with two-letter codes
        ' and then used in three places: as gacTempTbls entries, inside the step SQL, and inside
        ' the filter join fragments. All of them must therefore be read before any of those are
        ' built.
        Dim rptTempAP As String            'Accounts Payable temp table 
        Dim rptTempRF As String            'Financial Class temp table
        Dim rptTempCH As String            'Charge temp table
        Dim rptTempPR As String            'Proc Rsn Cds
        Dim rptTempLO As String            'Location
        Dim rptTempSI As String            'Service Item
        Dim rptTempPM As String            'Payer
        Dim rptTempL1 As String            'Location Subgroup 1
        Dim rptTempL2 As String            'Location Subgroup 2
        Dim rptTempP1 As String            'Payer Subgroup 1
        Dim rptTempP2 As String            'Payer Subgroup 2
        Dim rptTempDG As String            'Diagnosis code
        Dim rptTempTR As String            'Transaction
        Dim rptTempA1 As String            'Rendering
        Dim rptTempA2 As String            'Enc Refering
        Dim rptTempSP As String            'Provider Spec
        Dim rptTempS1 As String            'Diag Sub1
        Dim rptTempS2 As String            'Diag Sub2
        Dim rptTempDC As String            'Diag Cat
        ' Both dates are text in YYYYMMDD form taken from the database clock, the same layout as
        ' the FormatString given to every date filter further down.
        Dim dteStart As String
        Dim dteEnd As String
        Dim strInfo As String
        ' Supplies the practice RVU label list read into sLabels on the next declaration.
        Dim gcReportHelp As New MITAREXFinancialRpts

        'Simplified Implementation Methodology Practice RVU Labels
        Dim strLabel As String
        Dim sLabels() As String = gcReportHelp.GetSIMPracticeRVULabels

        'Set Dates
        dteStart = gcODBC.DBGetDateTime("YYYYMMDD")
        ' Start and end come from the same call, so every date filter's default range covers one
        ' day: the same YYYYMMDD value on both sides.
        dteEnd = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Cleared first so the ReDim below builds a fresh array of the chosen size instead of
        ' reusing entries from an earlier report setup.
        gacTempTbls = Nothing
        ' The drill-down preference decides whether a nineteenth slot exists. The same preference
        ' is read again before slot 19 is filled, and the two reads must agree. If the first read
        ' is off and the second is on, the write to slot 19 fails with an index error. If the
        ' first is on and the second off, slot 19 holds an entry with no name.
        If gcODBC.GetPracticePref(PreferenceKeyID.PrefENDrillDownNotUseChgTbl, False) Then
            ReDim gacTempTbls(19)
        Else
            ReDim gacTempTbls(18)
        End If

        ' Slots are filled from 1, so element 0 of this array, and of each array set up below,
        ' stays Nothing; code walking these arrays has to start at 1 as well.
        For iTempTblIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(iTempTblIdx) = New BelraVo
        Next

        'All the temp tables
        rptTempAP = gcReportMisc.GetRptTempTableName("AP")
        rptTempRF = gcReportMisc.GetRptTempTableName("RF")
        rptTempCH = gcReportMisc.GetRptTempTableName("CH")
        rptTempPR = gcReportMisc.GetRptTempTableName("PR")
        rptTempLO = gcReportMisc.GetRptTempTableName("LO")
        rptTempSI = gcReportMisc.GetRptTempTableName("SI")
        rptTempPM = gcReportMisc.GetRptTempTableName("PM")
        rptTempL1 = gcReportMisc.GetRptTempTableName("L1")
        rptTempL2 = gcReportMisc.GetRptTempTableName("L2")
        rptTempP1 = gcReportMisc.GetRptTempTableName("P1")
        rptTempP2 = gcReportMisc.GetRptTempTableName("P2")
        rptTempDG = gcReportMisc.GetRptTempTableName("DG")
        rptTempTR = gcReportMisc.GetRptTempTableName("TR")
        rptTempA1 = gcReportMisc.GetRptTempTableName("A1")
        rptTempA2 = gcReportMisc.GetRptTempTableName("A2")
        rptTempSP = gcReportMisc.GetRptTempTableName("SP")
        rptTempS1 = gcReportMisc.GetRptTempTableName("S1")
        rptTempS2 = gcReportMisc.GetRptTempTableName("S2")
        rptTempDC = gcReportMisc.GetRptTempTableName("DC")


        'Charges Temp Table
        With gacTempTbls(1)
            ' Slot 1 is the charge temp table, the table that every UPDATE step, most filters and
            ' the final SELECT work on.
            .TempTblName = rptTempCH
            .TempTblType = MITAREXRptTempTableTypes.rpttemptablechrgs
            .TempTblAll = True
        End With

        'Transaction Temp Table
        With gacTempTbls(2)
            ' Slots 1 and 2 carry the same table type. Slot 2 is the transaction temp table,
            ' created in step 39 and filled in step 40.
            .TempTblName = rptTempTR
            .TempTblType = MITAREXRptTempTableTypes.rpttemptablechrgs
            .TempTblAll = True
        End With

        'Accounts Payable Temp Table
        With gacTempTbls(3)
            ' The AP table is the one the Rendering filter joins to through its provider_id
            ' column.
            .TempTblName = rptTempAP
            .TempTblType = MITAREXRptTempTableTypes.rpttemptableap
            .TempTblAll = True
        End With

        'Location Temp Table
        With gacTempTbls(4)
            .TempTblName = rptTempLO
            .TempTblType = MITAREXRptTempTableTypes.rpttemptablelo
            .TempTblAll = True
        End With

        'CPT4 Temp Table
        With gacTempTbls(5)
            .TempTblName = rptTempPR
            .TempTblType = MITAREXRptTempTableTypes.rpttemptablecp
            ' The PR table is the only entry registered with TempTblAll set to False. Its type
            ' rpttemptablecp is also the TabType of the Practice filter, which joins through this
            ' table's practice_id.
            .TempTblAll = False
        End With

        'Service Item
        With gacTempTbls(6)
            .TempTblName = rptTempSI
            .TempTblType = MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_SI
            .TempTblAll = True
        End With

        'Payer Temp Table
        With gacTempTbls(7)
            .TempTblName = rptTempPM
            .TempTblType = MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_PM
            .TempTblAll = True
        End With

        'Location SubGroup 1
        With gacTempTbls(8)
            .TempTblName = rptTempL1
            .TempTblType = MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_L1
            .TempTblAll = True
        End With

        'Location Subgroup 2
        With gacTempTbls(9)
            .TempTblName = rptTempL2
            .TempTblType = MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_L2
            .TempTblAll = True
        End With

        'Payer Subgroup 1
        With gacTempTbls(10)
            .TempTblName = rptTempP1
            .TempTblType = MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_P1
            .TempTblAll = True
        End With

        'Payer Subgroup 2
        With gacTempTbls(11)
            .TempTblName = rptTempP2
            .TempTblType = MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_P2
            .TempTblAll = True
        End With

        'Diagnosis Codes
        With gacTempTbls(12)
            .TempTblName = rptTempDG
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableType_DG
            .TempTblAll = True
        End With

        'Rendering
        With gacTempTbls(13)
            .TempTblName = rptTempA1
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableType_A1
            .TempTblAll = True
        End With

        'Enc Refering
        With gacTempTbls(14)
            .TempTblName = rptTempA2
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableType_A2
            .TempTblAll = True
        End With

        'Provider Specialty
        With gacTempTbls(15)
            .TempTblName = rptTempSP
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableTypePS
            .TempTblAll = True
        End With

        'Diagnosis Subgroup 1
        With gacTempTbls(16)
            .TempTblName = rptTempS1
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableType_S1
            .TempTblAll = True
        End With

        'Diagnosis Subgroup 2
        With gacTempTbls(17)
            .TempTblName = rptTempS2
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableType_S2
            .TempTblAll = True
        End With

        'Diagnosis Category
        With gacTempTbls(18)
            .TempTblName = rptTempDC
            .TempTblType = MITAREXRptTempTableTypes.RPTTempTableType_DC
            .TempTblAll = True
        End With

        'Financial Class
        If gcODBC.GetPracticePref(PreferenceKeyID.PrefENDrillDownNotUseChgTbl, False) Then
            ' Fills the extra slot created above. The same preference guard keeps the index in
            ' range, provided the preference reads the same as it did at the ReDim.
            With gacTempTbls(19)
                .TempTblName = rptTempRF
                .TempTblType = MITAREXRptTempTableTypes.rpttemptablerf
                .TempTblAll = True
            End With
        End If

        ' The script is 116 steps long. ReDim(116) yields slots 0 to 116 and only 1 to 116 are
        ' used. Each step's position is fixed, because column definitions further down cite steps
        ' by number.
        Erase gacTransTS
        ReDim gacTransTS(116)

        Erase gayFilterSQLType
        ' gayFilterSQLType runs parallel to gacTransTS, one entry per step, and must be the same
        ' size so every step has a filter type.
        ReDim gayFilterSQLType(116)

        ' Every step starts as an ordinary rpttransql entry with a fresh MITAREXTransTSType; only
        ' step 2 is changed afterwards.
        For iTempTblIdx = 1 To UBound(gacTransTS)
            gacTransTS(iTempTblIdx) = New MITAREXTransTSType
            gayFilterSQLType(iTempTblIdx) = MITAREXTransTSTypes.rpttransql
        Next

        'this count needs to be constant and needs to equal the last report sql so that the filters have access to all the 
        'report tables
        gayFilterSQLType(2) = MITAREXTransTSTypes.rpttransgo

        ' Step 2 is the INSERT whose FROM clause introduces the aliases c and pe, and the
        ' rptfiltwhere fragments further down are written against exactly those aliases.
        strLabel = ""
        iTransTSCnt = 1

        ' Step 1 creates the charge temp table through CreateTempTableConversion, which receives
        ' the bare name while the column list is appended as one long string. Nearly every column
        ' starts null and is filled later. The INSERT in step 2 supplies the keys and raw charge
        ' values, and the UPDATE steps fill names, descriptions and derived amounts. Only
        ' practice_id, source_id and source_type are declared not null, and step 2 takes all three
        ' straight from the charges row.
        strLabel = gcODBC.CreateTempTableConversion(rptTempCH, Nothing) & " " &
                "(practice_id char(4) not null, " &
                "practice_name varchar(40) null, " &
                "enc_id uniqueidentifier, " &
                "location_id uniqueidentifier null, " &
                "location_name varchar(40) null, " &
                "payer_id uniqueidentifier null, " &
                "payer_name varchar(40) null, " &
                "financial_class uniqueidentifier null, " &
                "financial_class_desc varchar(100) null, " &
                "rendering_provider_id uniqueidentifier null, " &
                "attend_phys_name varchar(80) null, " &
                "service_item_lib_id uniqueidentifier null, " &
                "service_item_id char(12) null, " &
                "service_item_description varchar(80) null, " &
                "cpt4_code_id char(13) null, " &
                "cpt4_description varchar(80) null, " &
                "cpt4_setup_ind char(1) null, " &
                "modifier_1 char(2) null, " &
                "modifier_2 char(2) null, " &
                "modifier_3 char(2) null, " &
                "modifier_4 char(2) null, " &
                "icd9cm_code_id varchar(10) null, " &
                "icd9cm_code_id_2 varchar(10) null, " &
                "icd9cm_code_id_3 varchar(10) null, " &
                "icd9cm_code_id_4 varchar(10) null, " &
                "icd9cm_code_desc varchar(255) null, " &
                "icd9cm_code_desc_2 varchar(255) null, " &
                "icd9cm_code_desc_3 varchar(255) null, " &
                "icd9cm_code_desc_4 varchar(255) null, "

        ' Each fragment ends in a comma and a space because the next += continues the same column
        ' list. Only the very last fragment closes the parenthesis, so a column added at the end
        ' must be placed before that bracket.
        strLabel += "quantity dec(19,2) null, " &
                "unit_price numeric(19,2) null, " &
                "charge_amt numeric(19,2) null, override_amount numeric(19,2) null, " &
                "actual_allowed numeric(19,2) null, " &
                "contract_allowed numeric(19,2) null, " &
                "actual_payment numeric(19,2) null, " &
                "contract_payment numeric(19,2) null, " &
                "patient_payment numeric(19,2) null, " &
                "actual_adjustment numeric(19,2) null, " &
                "contract_adjustment numeric(19,2) null, " &
                "allowed_delta numeric(19,2) null, " &
                "payment_delta numeric(19,2) null, " &
                "adjustment_delta numeric(19,2) null, " &
                "trans_status char(1) null, " &
                "trans_status_desc varchar(30) null, " &
                "trans_reason_codes char(1000) null, "

        ' source_id and source_type hold the charge's link to its encounter. source_type_desc is
        ' left empty by the insert and is filled by step 18 from the sys_source code table.
        strLabel += "source_id uniqueidentifier not null, " &
                    "source_type char(1) not null, " &
                    "source_type_desc varchar(30) null, " &
                    "enc_nbr numeric null, " &
                    "begin_date_of_service char(8) null, " &
                    "end_date_of_service char(8) null, " &
                    "patient_person_id uniqueidentifier null, " &
                    "patient_name varchar(150) null, " &
                    "insured_person_id uniqueidentifier null, " &
                    "patient_type_id uniqueidentifier null, " &
                    "patient_type_desc varchar(100) null, " &
                    "place_of_service char(2) null, " &
                    "place_of_service_desc varchar(200) null, "
        ' Each ud_demoN_id column receives its id in step 55, and the matching ud_demoN text is
        ' resolved in steps 56 to 65 for slots 1 to 10 and steps 84 to 87 for slots 11 to 14.
        strLabel += "admit_provider_id uniqueidentifier null, " &
                    "admit_provider_name varchar(78) null, " &
                    "consult1_provider_id uniqueidentifier null, " &
                    "consult1_provider_name varchar(78) null, " &
                    "consult2_provider_id uniqueidentifier null, " &
                    "consult2_provider_name varchar(78) null, " &
                    "refer_provider_id uniqueidentifier null, " &
                    "refer_provider_name varchar(78) null," &
                    "seq_nbr smallint null, " &
                    "batch_info varchar(40) null, " &
                    "department uniqueidentifier null, " &
                    "department_desc varchar(100) null, " &
                    "modality uniqueidentifier null, " &
                    "modality_desc varchar(100) null, " &
                    "component char(1) null, " &
                    "component_desc varchar(30) null, " &
                    "revenue_code char(4) null, " &
                    "aftercare_days integer null, " &
                    "notes varchar(255) null, " &
                    "override_closing_date char(8) null, " &
                    "posted_pmt_ind char(1) null, " &
                    "create_id int null, " &
                    "sig_id int null, " &
                    "provider_subgrp1_id uniqueidentifier null, " &
                    "provider_subgrp1_desc varchar(100) null, " &
                    "provider_subgrp2_id uniqueidentifier null, " &
                    "provider_subgrp2_desc varchar(100) null, " &
                    "create_timestamp datetime null, " &
                    "modify_timestamp datetime null, " &
                    "closing_date char(8) null, " &
                    "charge_id uniqueidentifier null, " &
                      "ud_demo1_id uniqueidentifier null, " &
                      "ud_demo1 char(100) null, " &
                      "ud_demo2_id uniqueidentifier null, " &
                      "ud_demo2 char(100) null, " &
                      "ud_demo3_id uniqueidentifier null, " &
                      "ud_demo3 char(100) null, " &
                      "ud_demo4_id uniqueidentifier null, " &
                      "ud_demo4 char(100) null, " &
                      "ud_demo5_id uniqueidentifier null, " &
                      "ud_demo5 char(100) null, " &
                      "ud_demo6_id uniqueidentifier null, " &
                      "ud_demo6 char(100) null, " &
                      "ud_demo7_id uniqueidentifier null, " &
                      "ud_demo7 char(100) null, " &
                      "ud_demo8_id uniqueidentifier null, " &
                      "ud_demo8 char(100) null, " &
                      "ud_demo9_id uniqueidentifier null, " &
                      "ud_demo9 char(100) null, " &
                      "ud_demo10_id uniqueidentifier null, " &
                      "ud_demo10 char(100) null, " &
                      "ud_demo11_id uniqueidentifier null, " &
                      "ud_demo11 char(100) null, " &
                      "ud_demo12_id uniqueidentifier null, " &
                      "ud_demo12 char(100) null, " &
                      "ud_demo13_id uniqueidentifier null, " &
                      "ud_demo13 char(100) null, " &
                      "ud_demo14_id uniqueidentifier null, " &
                      "ud_demo14 char(100) null, " &
                      "person_payer_id uniqueidentifier null, " &
                    "aneth_base_unit int null, " &
                    "aneth_start_time char(4) null, " &
                    "aneth_stop_time char(4) null, " &
                    "aneth_total_time char(4) null, " &
                    "current_line_item_amt numeric(19,2) null, " &
                    "line_item_amt numeric(19,2) null, " &
                    "chg_referring_id uniqueidentifier null, " &
                    "chg_referring_name varchar(78) null, " &
                    "created_by_desc varchar(35) null, " &
                    "modified_by_desc varchar(35) null, " &
                    "location_subgrouping1_desc varchar(100) null, " &
                    "location_subgrouping2_desc varchar(100) null, " &
                    "location_subgrouping1_id uniqueidentifier null, " &
                    "location_subgrouping2_id uniqueidentifier null, " &
                    "payer_subgrouping1_id uniqueidentifier null, " &
                    "payer_subgrouping2_id uniqueidentifier null, " &
                    "payer_subgrouping1_desc varchar(100) null, " &
                    "payer_subgrouping2_desc varchar(100) null," &
                     "facility_location_id uniqueidentifier null, " &
                    "facility_name varchar(40) null, "
        ' The four diagN_riskadj_ind columns are filled by steps 76 to 79, one step per diagnosis
        ' slot, together with the icd_type columns declared further on.
        strLabel += " pat_policy_nbr varchar(80) null, " &
                    "person_nbr char(12) null, " &
                    "facility_ind char(1) null, " &
                    "med_rec_nbr char(12) null, " &
                    "diag1_riskadj_ind char(1) null, " &
                    "diag2_riskadj_ind char(1) null, " &
                    "diag3_riskadj_ind char(1) null, " &
                    "diag4_riskadj_ind char(1) null, "

        'New: COB Amounts
        strLabel += "specialty_code varchar(5) null, specialty_desc varchar(40) null, " &
                    "cob1_amt numeric(19,2) NULL, cob2_amt numeric(19,2) NULL, " &
                    "cob3_amt numeric(19,2) NULL, pat_amt numeric(19,2) NULL, zero_pmt_reason_codes  Char(1000) null," &
                    "s_source_id uniqueidentifier null, s_begin_date_of_service varchar(8) null, " &
                    "s_person_id uniqueidentifier null, s_rendering_id  uniqueidentifier null, " &
                    "s_cpt4_code_id varchar(13) null, s_payer_id uniqueidentifier null, s_modifier_1 char(2), s_modifier_2 char(2), " &
                    "s_modifier_3 char(2), s_modifier_4 char(2), s_quantity numeric(19, 2) null, " &
                    "s_unit_price numeric(19, 2) null, s_practice_id char(4), s_service_item_lib_id uniqueidentifier null, " &
                    "s_seq_nbr smallint,s_location_id uniqueidentifier null, " &
                    "s_prorate_ind char(1), s_transfer_nonpar_bal_ind char(1),s_eff_date varchar(8) null,s_exp_date varchar(8) null,s_allowed_amt_par numeric(19, 3) null,s_reimbursed_amt_par numeric(19, 3) null,s_reimbursed_amt_nonpar numeric(19, 3) null,s_percent_nonpar integer null,s_capitation_ind char(1) null,s_hcfa_ind char(1) null,s_refer_ind char(1) null,s_auth_ind char(1) null,s_copay numeric(19, 3) null,s_co_pay_ind char(1) null,s_percent_of_charge_ind char(1) null,s_percent_par integer null,s_mult_proc_discount_code integer null,s_base_cpt4_cd varchar(5) null,s_def_cpt4 integer null, s_reduction_percent numeric(19, 2) null, s_count integer null,s_mul_sequence integer null, s_mul_reduction_percent numeric(19, 2) null,s_allowed_amt_par1 numeric(19, 3) null,s_description varchar(50) null,s_con_eff_date varchar(8) null,s_con_exp_date varchar(8) null,s_def_percent_par integer null,s_def_percent_nonpar integer null,s_def_refer_ind char(1) null,s_def_auth_ind char(1) null,s_def_capitation_ind char(1) null,s_def_hcfa_ind char(1) null,s_def_copay_ind char(1) null,s_def_deductible_ind char(1) null,s_delete_ind char(1) null,s_auto_adj_ind char(1) null, s_def_auto_adj_trans_code_id uniqueidentifier null,s_pos_auto_adj_ind char(1) null,s_rendering_blank_par_ind char(1) null,s_con_prorate_ind char(1) null,s_create_zero_ind char(1) null,s_def_copay_origin char(5)  null,s_def_copay_all_lineitems_ind char(1) null,s_adj_allowed_amt_ind char(1) null,s_copay_quantity_ind char(1) null, s_con_cpt4 char(1) null, "

        'New: Diagnosis Amounts
        strLabel += "icd_type varchar(2) null, " &
                    "icd_type_2 varchar(2) null, " &
                    "icd_type_3 varchar(2) null, " &
                    "icd_type_4 varchar(2) null, "

        'New: Diagnosis Subgroup1 , Subgroup2 
        strLabel += "diagnosis_subgroup1_id varchar(255) null, diagnosis_subgroup1 varchar(255) null, " &
                        "diagnosis_subgroup1_id_2 varchar(255) null, diagnosis_subgroup1_2 varchar(255) null, " &
                        "diagnosis_subgroup1_id_3 varchar(255) null, diagnosis_subgroup1_3 varchar(255) null, " &
                        "diagnosis_subgroup1_id_4 varchar(255) null, diagnosis_subgroup1_4 varchar(255) null, "
        ' Subgroup ids are stored as varchar(255). Steps 95 to 98 write them, steps 99 to 106
        ' resolve them to text, and the Diagnosis Subgroup filters compare them against the S1 and
        ' S2 tables.
        strLabel += "diagnosis_subgroup2_id varchar(255) null, diagnosis_subgroup2 varchar(255) null, " &
                        "diagnosis_subgroup2_id_2 varchar(255) null, diagnosis_subgroup2_2 varchar(255) null, " &
                        "diagnosis_subgroup2_id_3 varchar(255) null, diagnosis_subgroup2_3 varchar(255) null, " &
                         "diagnosis_subgroup2_id_4 varchar(255) null, diagnosis_subgroup2_4 varchar(255) null, "

        'New: Diagnosis Categories
        strLabel += "diag_cat_id varchar(255) null, diag_cat varchar(1000) null," &
                        "diag_cat_id_2 varchar(255) null, diag_cat_2 varchar(1000) null," &
                         "diag_cat_id_3 varchar(255) null, diag_cat_3 varchar(1000) null, " &
                         "diag_cat_id_4 varchar(255) null, diag_cat_4 varchar(1000) null, " &
                         "anes_contract_exp_amt numeric(19,2) null, " &
                         "anes_contract_diffPay_amt numeric(19,2) null, " &
                         "medical_director_id uniqueidentifier NULL, " &
                         "supervisor_name varchar(75) null," &
                         "anesthesia_units varchar(30) NULL, " &
                         "pat_copay numeric(19,2) null, " &
                         "anes_con_allowed_amt numeric(19,2) null, " &
                         "surgical_proc_code_id varchar(13) null, " &
                         "surgical_proc_desc varchar(50) null )"

        ' CreateTempTableOnCommitPreserveRows is appended after the closing bracket, so whatever
        ' clause it returns follows the column list directly. The transaction table in step 39 is
        ' built the same way.
        strLabel += gcODBC.CreateTempTableOnCommitPreserveRows
        ' iTransTSCnt is 1 here, so the CREATE always lands in step 1 and comes before the INSERT
        ' in step 2.
        gacTransTS(iTransTSCnt).Sql = strLabel

        strLabel = ""
        ' Step 2 loads one row per charge of an encounter. charges is joined to patient_encounter
        ' by source_id = enc_id with source_type 'V', and both enc_id and source_id in the temp
        ' table receive c.source_id. The insert column list and the select list are matched by
        ' position, so a column added to one must be added to the other at the same place. The
        ' row's payer is the encounter's cob1 payer, not a payer on the charge.
        strLabel = "INSERT into " & rptTempCH & "(practice_id, " &
            "practice_name, enc_id, location_id, " &
            "payer_id, financial_class, rendering_provider_id, service_item_lib_id, " &
            "service_item_id, cpt4_code_id, " &
            "modifier_1, modifier_2, modifier_3, modifier_4, " &
            "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, " &
            "icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, " &
            "icd9cm_code_desc_4, " &
            "quantity, unit_price, charge_amt, source_id, source_type, begin_date_of_service, end_date_of_service, "
        ' The insured person and person_payer_id also come from the encounter's cob1 fields. That
        ' is what lets step 21 find the payer name, policy number and copay for the row.
        strLabel += "patient_person_id, insured_person_id, patient_type_id, " &
            "place_of_service, " &
            "admit_provider_id, admit_provider_name, " &
            "consult1_provider_id, consult1_provider_name, " &
            "consult2_provider_id, consult2_provider_name, " &
            "refer_provider_id, refer_provider_name, "
        strLabel += "seq_nbr, batch_info, notes, " &
            "override_closing_date, posted_pmt_ind, create_id, sig_id, " &
            "create_timestamp, modify_timestamp, closing_date, charge_id, person_payer_id, chg_referring_id, chg_referring_name, " &
            "enc_nbr, payer_subgrouping1_id, payer_subgrouping2_id,facility_location_id, " &
            "cob1_amt, cob2_amt, cob3_amt, pat_amt, " &
            "facility_ind, " &
            "medical_director_id, " &
            "anesthesia_units, surgical_proc_code_id, surgical_proc_desc ) " &
            "SELECT c.practice_id, pm.practice_name, c.source_id, " &
            "c.location_id, pe.cob1_payer_id, " &
            "p.financial_class, c.rendering_id, " &
            "c.service_item_lib_id, c.service_item_id, c.cpt4_code_id, " &
            "c.modifier_1, c.modifier_2, c.modifier_3, c.modifier_4, " &
            "c.icd9cm_code_id, c.icd9cm_code_id_2, c.icd9cm_code_id_3, " &
            "c.icd9cm_code_id_4, c.icd9cm_code_desc, c.icd9cm_code_desc_2, c.icd9cm_code_desc_3, " &
            "c.icd9cm_code_desc_4, " &
            "c.quantity, c.unit_price, isnull(c.Amt,0), c.source_id, c.source_type, c.begin_date_of_service, " &
            "c.end_date_of_service, "
        strLabel += "c.person_id, pe.cob1_insured_person_id, pe.patient_type_id, c.place_of_service, " &
            "admit_provider_id, admit_provider_name, " &
            "pe.consult1_provider_id, pe.consult1_provider_name, " &
            "consult2_provider_id, consult2_provider_name, " &
            "pe.refer_provider_id, pe.refer_provider_name, "
        ' posted_pmt_ind is seeded with 'N' for every loaded row. Only step 45 changes it, and
        ' step 52 computes the deltas only for rows where it became 'Y'.
        strLabel += "c.seq_nbr, c.batch_info, c.note, " &
            "c.override_closing_date, 'N', c.created_by, c.modified_by, " &
            "c.create_timestamp, c.modify_timestamp, " &
            "c.closing_date, c.charge_id, pe.cob1_person_payer_id, " &
            "c.referring_id, c.referring_name, pe.enc_nbr, payer_subgrouping1_id, payer_subgrouping2_id ," &
            "pe.facility_location_id, " &
            "c.cob1_amt, c.cob2_amt, c.cob3_amt, c.pat_amt, " &
            " isnull(ct.attribute1,'N'),c.medical_director_id, c.anesthesia_units, c.surgical_proc_code_id,c.surgical_proc_desc "
        ' The code_tables join is outer, so charges without a place_serv code are still loaded;
        ' for them ct.attribute1 is null and facility_ind becomes 'N'. The other tables are joined
        ' in the WHERE clause and act as inner joins. A charge is dropped when its encounter's
        ' cob1 payer has no payer_mstr row or no practice_payers row for the charge's practice. An
        ' encounter whose cob1 payer is null never matches, so its charges are dropped too.
        strLabel += "FROM charges c (nolock) left outer join code_tables ct on c.place_of_service = ct.code and ct.code_type = 'place_serv', " &
                        "patient_encounter pe (nolock), payer_mstr p, practice pm, practice_payers pp   " &
                        "WHERE c.practice_id = pp.practice_id AND c.practice_id = pm.practice_id " &
                        "AND pe.cob1_payer_id = p.payer_id AND p.payer_id = pp.payer_id " &
                        "AND pe.practice_id = c.practice_id " &
                        "AND pe.enc_id = c.source_id " &
                        "AND c.source_type = 'V' "
        ' Written to slot 2 directly rather than through iTransTSCnt; this is the step whose
        ' filter type was set to rpttransgo above. The WHERE clause ends with a space after its
        ' last condition, and the filter fragments further down begin with AND, so text added
        ' after it reads as further conditions.
        gacTransTS(2).Sql = strLabel

        ' Steps 3 to 12 each build one index, named ix followed by the temp table name and H1 to
        ' H10. The names are therefore unique as long as the temp table name is, and they cover
        ' the join and lookup columns the later UPDATE steps use.
        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H1 ON dbo." & rptTempCH & " (practice_id,location_id,payer_id,rendering_provider_id) "
        gacTransTS(3).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H2 ON dbo." & rptTempCH & " (practice_id,payer_id)  "
        gacTransTS(4).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H3 ON dbo." & rptTempCH & " (financial_class) "
        gacTransTS(5).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H4 ON dbo." & rptTempCH & " (place_of_service) "
        gacTransTS(6).Sql = strLabel

        ' H5 covers posted_pmt_ind and the allowed and payment columns, which are still null when
        ' the index is built and are filled later by steps 42 to 52.
        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H5 ON dbo." & rptTempCH & " (posted_pmt_ind, actual_allowed,contract_allowed,actual_payment,contract_payment) "
        gacTransTS(7).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H6 ON dbo." & rptTempCH & " (person_payer_id,patient_person_id) "
        gacTransTS(8).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H7 ON dbo." & rptTempCH & " (cpt4_code_id,quantity,begin_date_of_service) "
        gacTransTS(9).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H8 ON dbo." & rptTempCH & " (quantity) "
        gacTransTS(10).Sql = strLabel

        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H9 ON dbo." & rptTempCH & " (facility_ind,cpt4_code_id) "
        gacTransTS(11).Sql = strLabel

        ' cpt4_setup_ind and contract_allowed are the pair that step 48 reads and writes.
        strLabel = "CREATE NONCLUSTERED INDEX ix" & rptTempCH & "H10 ON dbo." & rptTempCH & " (cpt4_setup_ind,contract_allowed) "
        gacTransTS(12).Sql = strLabel

        ' Steps 13 to 17 hold no SQL. They are kept as empty slots so every later step keeps its
        ' number, which the column definitions rely on; for example, the Src Type column cites
        ' step 18 by the literal 18.
        strLabel = Nothing
        gacTransTS(13).Sql = strLabel

        strLabel = Nothing
        gacTransTS(14).Sql = strLabel

        strLabel = Nothing
        gacTransTS(15).Sql = strLabel

        strLabel = Nothing
        gacTransTS(16).Sql = strLabel

        strLabel = Nothing
        gacTransTS(17).Sql = strLabel

        ' Step 18 fills source_type_desc from the sys_source code table, matching on the
        ' source_type that step 2 copied from the charge.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET source_type_desc = ct.description " &
            "FROM code_tables ct " &
            "WHERE ct.code_type = 'sys_source' and " & rptTempCH & ".source_type = ct.code"

        ' Statements in this style are passed to OracleUpdateStatementConversion with "~" as the
        ' marker. Inside a SET list with several assignments, "~" stands where a comma would go,
        ' so a new assignment added to such a statement needs "~" rather than a comma.
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(18).Sql = strLabel

        strLabel = ""
        ' Step 19 builds patient_name as last name, comma, first name, space, middle name.
        ' GetDBConcat supplies the concatenation operator for the current DBMS, and isnull turns
        ' missing parts into empty strings, so a person with no middle name ends with a trailing
        ' space. The same step copies person_nbr and med_rec_nbr, and it matches the patient
        ' record only within the charge's own practice.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET patient_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat &
                            " ', ' " & gcODBC.GetDBConcat & " isnull(per.first_name,'') " &
                            gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat &
                            " isnull(per.middle_name,'')~ " &
                            "person_nbr = per.person_nbr~ " &
                            "med_rec_nbr = pat.med_rec_nbr  "

        strLabel += "FROM person per, patient pat " &
                "WHERE " &
                rptTempCH & ".patient_person_id = per.person_id" &
                    " and " &
                rptTempCH & ".practice_id = pat.practice_id" &
                    " and per.person_id = pat.person_id"

        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(19).Sql = strLabel

        ' Step 20 looks up the CPT4 description by code alone, with no library or practice
        ' condition.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET cpt4_description = cp.description " &
            "FROM cpt4_code_mstr cp " &
            "WHERE " & rptTempCH & ".cpt4_code_id = cp.cpt4_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(20).Sql = strLabel

        ' Step 21 reaches person_payer through person_payer_id, which step 2 copied from the
        ' encounter's cob1 person payer. It writes the payer name, the policy number and the
        ' copay. Step 75 may later replace the policy number.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET payer_name = pp.payer_name~ " &
            "pat_policy_nbr = pp.policy_nbr~ " &
            "pat_copay=pp.copay_amt " &
            "FROM person_payer pp " &
            "WHERE " & rptTempCH & ".person_payer_id = pp.person_payer_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(21).Sql = strLabel

        ' Step 22 resolves the financial class that step 2 took from payer_mstr against the
        ' fin_class master list.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET financial_class_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".financial_class = ml.mstr_list_item_id" &
                " and ml.mstr_list_type = 'fin_class' "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(22).Sql = strLabel

        ' Step 23 builds the rendering provider's name the same way as the patient name and copies
        ' both provider subgroup ids. Steps 53 and 54 resolve those ids, so they must stay after
        ' this step.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET attend_phys_name = isnull(pm.last_name,'') " &
            gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'')~ " &
            "provider_subgrp1_id = pm.provider_subgrouping1_id~ " &
            "provider_subgrp2_id = pm.provider_subgrouping2_id "
        strLabel += "FROM provider_mstr pm " &
            "WHERE " & rptTempCH & ".rendering_provider_id = pm.provider_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(23).Sql = strLabel

        ' Step 24 replaces the encounter referring name copied by step 2 with the name built from
        ' provider_mstr. Rows whose referring id is null or has no provider match keep the copied
        ' value.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET refer_provider_name = isnull(pm.last_name,'') " &
            gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        strLabel += "From provider_mstr pm " &
            "WHERE " & rptTempCH & ".refer_provider_id = pm.provider_id and refer_provider_id is not null"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(24).Sql = strLabel

        ' Step 25 uses the same place_serv lookup that step 2 used for facility_ind, this time to
        ' fetch the description.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET place_of_service_desc = ct.description " &
            "FROM code_tables ct " &
            "WHERE ct.code_type = 'place_serv' and " &
                rptTempCH & ".place_of_service = ct.code"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(25).Sql = strLabel

        ' Steps 26 and 27 turn the charge's created_by and modified_by user ids, stored as
        ' create_id and sig_id, into "last, first mi" names from user_mstr.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET created_by_desc = isnull(um.last_name,'') " &
            gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') "
        strLabel += "FROM user_mstr um " &
            "WHERE " & rptTempCH & ".create_id = um.user_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(26).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET modified_by_desc = isnull(um.last_name,'') " &
            gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') "
        strLabel += "FROM user_mstr um " &
            "WHERE " & rptTempCH & ".sig_id = um.user_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(27).Sql = strLabel


        ' Step 28 copies department, component, modality, revenue code, aftercare days and
        ' description from the service item, matched on both item id and library id. Steps 36 to
        ' 38 then resolve three of those ids to text, so they must stay after this step. The Sv It
        ' Desc column cites this step as "28".
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET department = sim.department~ " &
            "component = sim.component~ " &
            "modality = sim.modality~ " &
            "revenue_code = sim.revenue_code~ " &
            "aftercare_days = sim.aftercare_days~ " &
            "service_item_description = sim.description "
        strLabel += "From service_item_mstr sim " &
            "WHERE " & rptTempCH & ".service_item_id = sim.service_item_id and " &
                rptTempCH & ".service_item_lib_id = sim.service_item_lib_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(28).Sql = strLabel

        ' Steps 29 to 31 overwrite the admitting and consulting names that step 2 copied with
        ' names built from provider_mstr; rows with no provider match keep the copied names.
        strLabel = "UPDATE " & rptTempCH & " SET admit_provider_name = isnull(pm.last_name,'') " &
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & rptTempCH & ".admit_provider_id = pm.provider_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(29).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " SET consult1_provider_name = isnull(pm.last_name,'') " &
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & rptTempCH & ".consult1_provider_id = pm.provider_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(30).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " SET consult2_provider_name = isnull(pm.last_name,'') " &
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " &
                "FROM provider_mstr pm " &
                "WHERE " & rptTempCH & ".consult2_provider_id = pm.provider_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(31).Sql = strLabel

        ' Step 32 resolves the patient_type_id that step 2 took from the encounter against the
        ' pat_type list.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET patient_type_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE patient_type_id = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'pat_type'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(32).Sql = strLabel

        '-----New filters---------

        gacTransTS(33).Sql = Nothing
        ' Steps 33 and 34 are empty placeholders that keep the numbering of later steps fixed.
        gacTransTS(34).Sql = Nothing

        '--------------------------
        strLabel = "update " & rptTempCH & " set " &
            rptTempCH & ".s_source_id =c.source_id ,  " &
            rptTempCH & ".s_begin_date_of_service=c.begin_date_of_service "
        ' Step 35 copies sixteen charge fields into the s_ columns. It joins the charge again by
        ' charge_id and takes s_payer_id from the encounter_payer row with cob 1. The statement
        ' skips the conversion, so its assignments are written with commas and the table name as
        ' prefix.
        strLabel += ", " & rptTempCH & ".s_person_id = c.person_id, " &
            rptTempCH & ".s_rendering_id = c.rendering_id, "
        strLabel += " " & rptTempCH & ".s_cpt4_code_id = c.cpt4_code_id, " &
            rptTempCH & ".s_payer_id= ep.payer_id, " &
            rptTempCH & ".s_modifier_1 = c.modifier_1, " &
            rptTempCH & ".s_modifier_2 = c.modifier_2, "
        strLabel += " " & rptTempCH & ".s_modifier_3 = c.modifier_3, " &
            rptTempCH & ".s_modifier_4 = c.modifier_4, " &
            rptTempCH & ".s_quantity = c.quantity, " &
            rptTempCH & ".s_unit_price = c.unit_price, "
        strLabel += "" & rptTempCH & ".s_practice_id = c.practice_id, " &
            rptTempCH & ".s_service_item_lib_id = c.service_item_lib_id, " &
            rptTempCH & ".s_seq_nbr = c.seq_nbr, " &
            rptTempCH & ".s_location_id = c.location_id "
        ' No space is added before "Where"; the closing parenthesis of the join condition is what
        ' separates the FROM clause from it.
        strLabel = strLabel & "from " & rptTempCH & ",charges c inner join encounter_payer ep on (c.source_id = ep.enc_id)"
        strLabel += "Where (c.charge_id = " & rptTempCH & ".charge_id And ep.cob = 1)"
        gacTransTS(35).Sql = strLabel

        ' Steps 36 to 38 turn the component, department and modality ids copied in step 28 into
        ' descriptions, each from its own code or master list.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET component_desc = ct.description " &
            "FROM code_tables ct " &
            "WHERE " & rptTempCH & ".component = ct.code and ct.code_type = 'sys_component' "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(36).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET department_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".department = ml.mstr_list_item_id and ml.mstr_list_type = 'department'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(37).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET modality_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".modality = ml.mstr_list_item_id and ml.mstr_list_type = 'modality'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(38).Sql = strLabel

        ' Step 39 creates the transaction temp table. Steps 41 to 45, 49 and 93 read this table
        ' instead of reading trans_detail each time.
        strLabel = gcODBC.CreateTempTableConversion(rptTempTR, Nothing) & " " & "(charge_id uniqueidentifier null, " &
                "trans_id uniqueidentifier null, " &
                "type char(1) null, " &
                "source_type char(1) null, " &
                "payer_id uniqueidentifier null, " &
                "trans_status char(1) null, " &
                "reason_codes_display_only varchar(1000) null, " &
                "post_ind char(1) null, " &
                "payment_amt numeric(19,2) null, " &
                "adjustment_amt numeric(19,2) null, " &
                "allowed_amt numeric(19,2) null, " &
                "modify_timestamp datetime null" &
            ")" &
            gcODBC.CreateTempTableOnCommitPreserveRows
        gacTransTS(39).Sql = strLabel

        ' Step 40 fills the transaction table with the trans_detail lines of the loaded charges
        ' whose transaction has post_ind 'Y'. Each line carries the charge's source_type, and its
        ' amounts are wrapped in isnull, so the sums taken later never meet a null amount.
        strLabel = "INSERT INTO " & rptTempTR & " (charge_id, " &
            "trans_id, " &
            "type, " &
            "source_type, " &
            "payer_id, " &
            "trans_status, " &
            "reason_codes_display_only, " &
            "post_ind, " &
            "payment_amt, " &
            "adjustment_amt, " &
            "allowed_amt, " &
            "modify_timestamp" &
            ") "
        ' Joining the charge temp table by practice and charge id limits the copy to charges the
        ' report already holds. A charge with several transaction lines yields several rows here.
        strLabel += "SELECT td.charge_id, " &
            "tr.trans_id, " &
            "tr.type, " &
            "tmp.source_type, " &
            "tr.payer_id, " &
            "td.trans_status, " &
            "td.reason_codes_display_only, " &
            "tr.post_ind, " &
            "isnull(td.paid_amt,0), " &
            " isnull(td.adj_amt,0), " &
            "isnull(td.allowed_amt,0), " &
            "td.modify_timestamp " &
            "FROM trans_detail td, " &
            "transactions tr, " &
            rptTempCH & " tmp " &
            "WHERE tmp.practice_id = td.practice_id " &
            "and tmp.charge_id = td.charge_id " &
            "and td.trans_id = tr.trans_id " &
            "and tr.post_ind = 'Y' "
        gacTransTS(40).Sql = strLabel

        ' Step 41 sets line_item_amt to the sum of all adjustments plus all payments for the
        ' charge. With no transaction rows both sums are null and so is the result; step 74 later
        ' adds the charge amount under isnull, so that null counts as 0. Example: adjustments of
        ' -50 and payments of -120 give -170 here, and a charge of 200 turns it into 30 after step
        ' 74.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET line_item_amt = ( select sum(isnull(adjustment_amt,0)) + sum(isnull(payment_amt,0))" &
            " FROM " & rptTempTR & " tr " &
                "WHERE " & rptTempCH & ".charge_id = tr.charge_id)"
        gacTransTS(41).Sql = strLabel

        ' Step 42 sets actual_allowed, the transaction status and the reason codes. It takes them
        ' from the transaction row for the same charge whose timestamp equals that transaction's
        ' newest trans_detail timestamp with a nonzero allowed amount. Only transactions of the
        ' row's payer and outside batch AADJ count. A charge with no such row keeps actual_allowed
        ' null, which step 52 treats as 0.
        strLabel = "UPDATE " & rptTempCH & " SET " &
            "actual_allowed = isnull(td.allowed_amt, 0), " &
            rptTempCH & ".trans_status = td.trans_status, " &
            "trans_reason_codes = td.reason_codes_display_only " &
            "FROM " & rptTempTR & " td, " &
            "transactions t " &
            "WHERE " & rptTempCH & ".charge_id = td.charge_id " &
            "AND " & rptTempCH & ".payer_id = t.payer_id " &
            "AND td.modify_timestamp = (select max(modify_timestamp) from trans_detail td2 where td.charge_id = td2.charge_id and t.trans_id = td2.trans_id and td2.allowed_amt != 0) " &
            "and t.trans_id = td.trans_id " &
            "and t.batch_nbr != 'AADJ' "
        gacTransTS(42).Sql = strLabel

        ' Step 43 sums every transaction amount paid by the row's payer on the charge, and counts
        ' only while that payer is still the encounter's cob1 payer. With no matching rows the
        ' subquery gives null. Payments by other payers are not counted here, and rows with no
        ' payer go to step 49.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET actual_payment = (SELECT SUM(isnull(td.payment_amt, 0)) " &
                "FROM " & rptTempTR & " td, " &
                "patient_encounter pe " &
                "WHERE " & rptTempCH & ".charge_id = td.charge_id " &
                "AND " & rptTempCH & ".payer_id = td.payer_id " &
                "AND " & rptTempCH & ".source_id = pe.enc_id " &
                "AND " & rptTempCH & ".payer_id = pe.cob1_payer_id) "
        gacTransTS(43).Sql = strLabel

        ' Step 44 does the same for adjustments but counts only rows of type 'A'. Steps 51, 52 and
        ' 115 read the result. Example: adjustment rows of -30 and -20 give -50.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET actual_adjustment = (SELECT SUM(isnull(td.adjustment_amt, 0)) " &
                "FROM " & rptTempTR & " td, " &
                "patient_encounter pe " &
                "WHERE " & rptTempCH & ".charge_id = td.charge_id " &
                "AND " & rptTempCH & ".payer_id = td.payer_id and td.type = 'A' " &
                "AND " & rptTempCH & ".source_id = pe.enc_id " &
                "AND " & rptTempCH & ".payer_id = pe.cob1_payer_id) "

        gacTransTS(44).Sql = strLabel

        ' Step 45 copies post_ind from a type 'C' transaction row of the row's payer. Step 40
        ' copied only rows whose transaction had post_ind 'Y', so a match sets 'Y', and rows
        ' without one keep the 'N' from step 2.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET posted_pmt_ind = td.post_ind " &
            "FROM " & rptTempTR & " td " &
            "WHERE " & rptTempCH & ".charge_id = td.charge_id " &
            "AND " & rptTempCH & ".payer_id = td.payer_id and td.type = 'C'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(45).Sql = strLabel

        ' Step 46 turns the status code written by step 42 into text, so it must come after that
        ' step.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".trans_status_desc = ct.description " &
            "FROM code_tables ct " &
            "WHERE ct.code = " & rptTempCH & ".trans_status " &
            "AND ct.code_type = 'sys_td_status' "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(46).Sql = strLabel

        ' Step 47 is an empty placeholder.
        gacTransTS(47).Sql = Nothing

        ' Step 48 sets the contract allowed amount to the full charge for every row whose
        ' cpt4_setup_ind is not 'Y'; isnull makes a null indicator count as not 'Y'. No step in
        ' this script writes cpt4_setup_ind, so every loaded row qualifies. Example: a charge of
        ' 400 gets a contract_allowed of 400.
        strLabel = "UPDATE " & rptTempCH &
                " SET contract_allowed = charge_amt" &
                " WHERE isnull(cpt4_setup_ind, '') <> 'Y' "
        gacTransTS(48).Sql = strLabel

        ' Step 49 sums payments from transaction rows with no payer, which become the patient
        ' payment. It must come before step 52, which adds patient_payment into payment_delta.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET patient_payment = (SELECT SUM(ISNULL(td.payment_amt,0)) FROM " & rptTempTR & " td WHERE " & rptTempCH & ".charge_id = td.charge_id AND (td.payer_id is null))"
        gacTransTS(49).Sql = strLabel

        ' Step 50 overwrites unit_price and sets anes_con_allowed_amt from ac_audit_log for
        ' charges that have an audit row; other charges keep the unit price from the charge. It
        ' runs after step 35, so s_unit_price still holds the charge's own price.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET unit_price = ac.unit_price, anes_con_allowed_amt = ac.contract_allwd_amt " &
            "from ac_audit_log ac " &
            "where " & rptTempCH & ".charge_id = ac.charge_id"
        gacTransTS(50).Sql = strLabel

        ' Step 51 computes contract_adjustment as the charge minus the contract allowed amount,
        ' with nulls counted as 0. After step 48 both are equal for qualifying rows, so 400 - 400
        ' gives 0, while a row with a null contract allowed amount would get the whole charge.
        strLabel = "UPDATE " & rptTempCH &
                " SET contract_adjustment = (isnull(charge_amt, 0) - isnull(contract_allowed, 0)) "
        gacTransTS(51).Sql = strLabel

        ' Step 52 builds the three deltas, only for rows whose posted_pmt_ind is 'Y'; other rows
        ' keep them null. Example: actual allowed 300 and contract allowed 400 give an
        ' allowed_delta of -100. Actual payment 250, patient payment 20 and a null
        ' contract_payment give a payment_delta of 270. Actual adjustment -50 and contract
        ' adjustment 0 give an adjustment_delta of -50. No step here writes contract_payment, so
        ' it always adds 0.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET allowed_delta = (isnull(actual_allowed, 0) - isnull(contract_allowed, 0)), " &
                "payment_delta = (isnull(actual_payment, 0) + isnull(patient_payment, 0) + isnull(contract_payment, 0)), " &
                "adjustment_delta = (isnull(actual_adjustment, 0) + isnull(contract_adjustment, 0)) " &
                "WHERE " & rptTempCH & ".posted_pmt_ind = 'Y' "
        gacTransTS(52).Sql = strLabel

        ' Steps 53 and 54 resolve the two provider subgroup ids copied in step 23, both against
        ' the provider_subgrouping list type.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET provider_subgrp1_desc = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".provider_subgrp1_id = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'provider_subgrouping' "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")

        gacTransTS(53).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
           "SET provider_subgrp2_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & rptTempCH & ".provider_subgrp2_id = ml.mstr_list_item_id and " &
           "ml.mstr_list_type = 'provider_subgrouping' "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(54).Sql = strLabel

        ' Step 55 copies all fourteen demographic ids from person_ud in one statement, matched on
        ' the patient's person id; unmatched rows keep null ids and get no text later.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo1_id = pu.ud_demo1_id~ " &
            rptTempCH & ".ud_demo2_id = pu.ud_demo2_id~ " &
            rptTempCH & ".ud_demo3_id = pu.ud_demo3_id~ " &
            rptTempCH & ".ud_demo4_id = pu.ud_demo4_id~ " &
            rptTempCH & ".ud_demo5_id = pu.ud_demo5_id~ " &
            rptTempCH & ".ud_demo6_id = pu.ud_demo6_id~ " &
            rptTempCH & ".ud_demo7_id = pu.ud_demo7_id~ " &
            rptTempCH & ".ud_demo8_id = pu.ud_demo8_id~ " &
            rptTempCH & ".ud_demo9_id = pu.ud_demo9_id~ " &
            rptTempCH & ".ud_demo10_id = pu.ud_demo10_id~ " &
            rptTempCH & ".ud_demo11_id = pu.ud_demo11_id~ " &
            rptTempCH & ".ud_demo12_id = pu.ud_demo12_id~ " &
            rptTempCH & ".ud_demo13_id = pu.ud_demo13_id~ " &
            rptTempCH & ".ud_demo14_id = pu.ud_demo14_id "
        strLabel += "FROM person_ud pu " &
                "WHERE " & rptTempCH & ".patient_person_id = pu.person_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(55).Sql = strLabel

        ' Each demographic lookup matches the id against mstr_lists of type ud_demoN and restricts
        ' the match to the enterprise of the row's practice through the practice table, so list
        ' entries of other enterprises are not used. The ten statements in steps 56 to 65 differ
        ' only in N.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo1 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo1_id = ml.mstr_list_item_id " &
                "and mstr_list_type = 'ud_demo1' and " &
                rptTempCH & ".practice_id = p.practice_id " &
                "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(56).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo2 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo2_id = ml.mstr_list_item_id " &
                        "and mstr_list_type = 'ud_demo2' and " &
                        rptTempCH & ".practice_id = p.practice_id " &
                        "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(57).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo3 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo3_id = ml.mstr_list_item_id " &
                "and mstr_list_type = 'ud_demo3' and " &
                rptTempCH & ".practice_id = p.practice_id " &
                "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(58).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo4 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo4_id = ml.mstr_list_item_id " &
                    "and mstr_list_type = 'ud_demo4' and " &
                    rptTempCH & ".practice_id = p.practice_id " &
                    "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(59).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo5 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo5_id = ml.mstr_list_item_id " &
                    "and mstr_list_type = 'ud_demo5' and " &
                    rptTempCH & ".practice_id = p.practice_id " &
                    "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(60).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo6 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo6_id = ml.mstr_list_item_id " &
                    "and mstr_list_type = 'ud_demo6' and " &
                    rptTempCH & ".practice_id = p.practice_id " &
                    "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(61).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo7 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo7_id = ml.mstr_list_item_id " &
                    "and mstr_list_type = 'ud_demo7' and " &
                    rptTempCH & ".practice_id = p.practice_id " &
                    "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(62).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo8 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo8_id = ml.mstr_list_item_id " &
                    "and mstr_list_type = 'ud_demo8' and " &
                    rptTempCH & ".practice_id = p.practice_id " &
                    "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(63).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".ud_demo9 = ml.mstr_list_item_desc " &
            "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo9_id = ml.mstr_list_item_id " &
                    "and mstr_list_type = 'ud_demo9' and " &
                    rptTempCH & ".practice_id = p.practice_id " &
                    "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(64).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
           "SET " & rptTempCH & ".ud_demo10 = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo10_id = ml.mstr_list_item_id " &
                   "and mstr_list_type = 'ud_demo10' and " &
                   rptTempCH & ".practice_id = p.practice_id " &
                   "and p.enterprise_id = ml.enterprise_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(65).Sql = strLabel

        ' Step 66 copies the anesthesia base unit and the start, stop and total times from the
        ' charge. The four anesthesia columns cite this step as "66".
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET aneth_base_unit = c.base_unit~ " &
            "aneth_start_time = c.start_time~ " &
            "aneth_stop_time = c.stop_time~ " &
            "aneth_total_time = c.total_time "
        strLabel += "FROM charges c " &
            "WHERE " & rptTempCH & ".source_id = c.source_id AND " &
                rptTempCH & ".charge_id = c.charge_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(66).Sql = strLabel

        ' Step 67 copies the location name and both location subgroup ids. Steps 69 and 72 read
        ' those ids, so they must stay after this step.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".location_name = l.location_name~ " &
            rptTempCH & ".location_subgrouping1_id = l.location_subgrouping1_id~ " &
            rptTempCH & ".location_subgrouping2_id = l.location_subgrouping2_id "
        strLabel += "FROM location_mstr l " &
            "WHERE " & rptTempCH & ".location_id = l.location_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(67).Sql = strLabel

        ' Step 68 takes its statement from GetUpdateForFacility for the charge table and passes it
        ' through the same "~" conversion as the other updates.
        strLabel = GetUpdateForFacility(rptTempCH)
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(68).Sql = strLabel
        ' Step 69 resolves location subgroup 1 from the id set in step 67, using the
        ' location_subgrouping list.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
                "WHERE " & rptTempCH & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(69).Sql = strLabel

        ' Step 70 is written differently per database. On SQL Server each description comes from a
        ' correlated subquery, which yields null when no list item matches. On other databases the
        ' statement left-joins the temp table to two aliases of mstr_lists, where an unmatched id
        ' also yields null. In both forms a row can get the subgroup 1 text and a null subgroup 2
        ' text. Neither form passes through the conversion.
        If gcODBC.DBMS = DBMSList.DBMS_MSSQL Then
            strLabel = "UPDATE " & rptTempCH &
            " SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc" &
                    " FROM mstr_lists ml" &
                    " WHERE " & rptTempCH & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), " &
            "payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc" &
                    " FROM mstr_lists ml2" &
                    " WHERE " & rptTempCH & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            strLabel = "UPDATE " & rptTempCH & " " &
            "SET payer_subgrouping1_desc = ml.mstr_list_item_desc, " &
            "payer_subgrouping2_desc = ml2.mstr_list_item_desc "
            strLabel += "FROM " & rptTempCH & " " &
                                    "LEFT OUTER JOIN mstr_lists ml ON " & rptTempCH & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'  " &
                                    "LEFT OUTER JOIN mstr_lists ml2 ON " & rptTempCH & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "
        End If

        gacTransTS(70).Sql = strLabel

        ' Step 71 resolves the charge-level referring provider the same way step 24 resolves the
        ' encounter-level one, skipping rows whose id is null.
        strLabel = "UPDATE " & rptTempCH & " SET chg_referring_name = isnull(pm.last_name,'') " &
                gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(pm.first_name,'') " &
                gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') "
        strLabel += "From provider_mstr pm " &
                "WHERE " & rptTempCH & ".chg_referring_id = pm.provider_id and chg_referring_id is not null"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(71).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(72).Sql = strLabel

        ' Step 73 is an empty placeholder.
        gacTransTS(73).Sql = Nothing

        ' Step 74 completes line_item_amt, started in step 41, by adding the charge amount; both
        ' operands are wrapped in isnull.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET line_item_amt = isnull(charge_amt,0) + isnull(line_item_amt,0) "
        gacTransTS(74).Sql = strLabel

        ' Step 75 replaces the policy number from step 21 with a patient-specific one. This
        ' happens when person_payers_pat_pol_nbrs has a non-blank value for the person payer and
        ' the patient is not the insured person; a patient who is the insured keeps step 21's
        ' number. GetDBIsNotBlankOrNull supplies the blank-or-null test in the current DBMS's
        ' syntax.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET pat_policy_nbr = npp.patient_policy_nbr "
        strLabel += "FROM person_payers_pat_pol_nbrs npp " &
            "WHERE " & rptTempCH & ".person_payer_id = npp.person_payer_id and " &
                gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr") & " and " &
                rptTempCH & ".patient_person_id <> npp.insured_person_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(75).Sql = strLabel

        ' Steps 76 to 79 fill one risk-adjust indicator and one ICD type per diagnosis slot from
        ' icd9cm_code_mstr. The Diag Type columns cite these steps by the literals 76 to 79.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET diag1_riskadj_ind = risk_adjust_code_ind~" &
            rptTempCH & ".icd_type = icd.icd_type " &
                " FROM icd9cm_code_mstr icd " &
                    "WHERE " & rptTempCH & ".icd9cm_code_id = icd.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(76).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET diag2_riskadj_ind = risk_adjust_code_ind~" &
            rptTempCH & ".icd_type_2 = icd.icd_type " &
                "FROM icd9cm_code_mstr icd " &
                    "WHERE " & rptTempCH & ".icd9cm_code_id_2 = icd.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(77).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET diag3_riskadj_ind = risk_adjust_code_ind~" &
            rptTempCH & ".icd_type_3 = icd.icd_type " &
                "FROM icd9cm_code_mstr icd " &
                    "WHERE " & rptTempCH & ".icd9cm_code_id_3 = icd.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(78).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET diag4_riskadj_ind = risk_adjust_code_ind~" &
            rptTempCH & ".icd_type_4 = icd.icd_type " &
                " FROM icd9cm_code_mstr icd " &
                    "WHERE " & rptTempCH & ".icd9cm_code_id_4 = icd.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(79).Sql = strLabel

        ' Step 80 names the medical director through a left join to provider_mstr, so rows with no
        ' director, or with an id that has no provider row, get '<No MDA>'. The Charge MDA column
        ' cites this step as 80.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET supervisor_name = ISNULL(pr.description, '<No MDA>') "
        strLabel += "FROM " & rptTempCH & " t left outer join provider_mstr pr on t.medical_director_id = pr.provider_id"

        gacTransTS(80).Sql = strLabel

        ' Step 81 is an empty placeholder.
        gacTransTS(81).Sql = Nothing

        ' Step 82 sums adjustment and payment amounts straight from trans_detail, filtered on the
        ' line's own post_ind. Step 41 instead read the copy from step 40, which filtered on the
        ' transactions table's post_ind. Step 83 then adds the charge amount under isnull, as step
        ' 74 does for line_item_amt.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET current_line_item_amt = ( select sum(isnull(td.adj_amt,0)) + sum(isnull(td.paid_amt,0))" &
                " FROM trans_detail td " &
                "WHERE " & rptTempCH & ".charge_id = td.charge_id and td.post_ind = 'Y')"

        gacTransTS(82).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET current_line_item_amt = isnull(charge_amt,0) + isnull(current_line_item_amt,0) "
        gacTransTS(83).Sql = strLabel

        ' Steps 84 to 87 resolve demographics 11 to 14 with the same enterprise-restricted lookup
        ' as steps 56 to 65.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET " & rptTempCH & ".ud_demo11 = ml.mstr_list_item_desc " &
                "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo11_id = ml.mstr_list_item_id " &
                        "and mstr_list_type = 'ud_demo11' and " &
                        rptTempCH & ".practice_id = p.practice_id " &
                        "and p.enterprise_id = ml.enterprise_id "
        ' The converted text goes straight into the step slot; strLabel is simply overwritten by
        ' the next statement.
        gacTransTS(84).Sql = gcODBC.OracleUpdateStatementConversion(strLabel, "~")

        strLabel = "UPDATE " & rptTempCH & " " &
                   "SET " & rptTempCH & ".ud_demo12 = ml.mstr_list_item_desc " &
                   "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo12_id = ml.mstr_list_item_id " &
                   "and mstr_list_type = 'ud_demo12' and " &
                   rptTempCH & ".practice_id = p.practice_id " &
                   "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(85).Sql = gcODBC.OracleUpdateStatementConversion(strLabel, "~")

        strLabel = "UPDATE " & rptTempCH & " " &
                   "SET " & rptTempCH & ".ud_demo13 = ml.mstr_list_item_desc " &
                   "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo13_id = ml.mstr_list_item_id " &
                   "and mstr_list_type = 'ud_demo13' and " &
                   rptTempCH & ".practice_id = p.practice_id " &
                   "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(86).Sql = gcODBC.OracleUpdateStatementConversion(strLabel, "~")

        strLabel = "UPDATE " & rptTempCH & " " &
                  "SET " & rptTempCH & ".ud_demo14 = ml.mstr_list_item_desc " &
                  "FROM mstr_lists ml, practice p "
        strLabel += "WHERE " & rptTempCH & ".ud_demo14_id = ml.mstr_list_item_id " &
                  "and mstr_list_type = 'ud_demo14' and " &
                  rptTempCH & ".practice_id = p.practice_id " &
                  "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(87).Sql = gcODBC.OracleUpdateStatementConversion(strLabel, "~")


        ' Step 88 fills the specialty code and text from the rendering provider's record for the
        ' row's practice. The Provider Specialty filter compares specialty_code, so it sees values
        ' only after this step. The statement skips the conversion and separates its two
        ' assignments with a comma.
        strLabel = "UPDATE " & rptTempCH & " " &
           "SET " & rptTempCH & ".specialty_code = ppm.specialty_code, specialty_desc = sm.description " &
           "FROM provider_practice_mstr ppm, specialty_mstr sm " &
           "WHERE " &
           rptTempCH & ".rendering_provider_id = ppm.provider_id and " &
           rptTempCH & ".practice_id = ppm.practice_id and " &
           "ppm.specialty_code = sm.specialty_code "
        gacTransTS(88).Sql = strLabel


        ' Currently not used.
        gacTransTS(89).Sql = Nothing
        gacTransTS(90).Sql = Nothing
        gacTransTS(91).Sql = Nothing
        gacTransTS(92).Sql = Nothing

        ' Step 93 copies reason codes from the newest transaction row with a zero paid amount,
        ' using the same payer and AADJ conditions as step 42. It only updates rows with a nonzero
        ' payment_delta, so it must come after step 52; rows never posted have a null delta and
        ' are skipped.
        strLabel = "UPDATE " & rptTempCH & "  " &
               "SET zero_pmt_reason_codes = td.reason_codes_display_only " &
                "FROM " & rptTempTR & " td, " &
                      "transactions t " &
                "WHERE " & rptTempCH & ".charge_id = td.charge_id " &
                    "AND " & rptTempCH & ".payer_id = t.payer_id " &
                    "AND td.modify_timestamp = (select max(modify_timestamp) from trans_detail td2 where td.charge_id = td2.charge_id and t.trans_id = td2.trans_id and td2.paid_amt = 0) " &
                    "and t.trans_id = td.trans_id " &
                    "and t.batch_nbr != 'AADJ' " &
                    "and payment_delta <> 0"
        gacTransTS(93).Sql = strLabel

        ' Step 94 names the facility from the facility_location_id that step 2 took from the
        ' encounter.
        strLabel = "UPDATE " & rptTempCH & " " &
                "SET facility_name = lm.location_name " &
                "FROM location_mstr lm " &
                "WHERE " & rptTempCH & ".facility_location_id = lm.location_id "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(94).Sql = strLabel

        ' Steps 95 to 98 look each of the four diagnosis codes up in the diagnosis library that
        ' practice_misc assigns to the row's practice, and copy both subgroup ids. The Diagnosis
        ' Subgroup filters compare these ids.
        strLabel = "UPDATE " & rptTempCH & " " &
           "SET diagnosis_subgroup1_id = dcm.diagnosis_subgroup1_id~ " &
           "diagnosis_subgroup2_id = dcm.diagnosis_subgroup2_id " &
           "FROM diagnosis_code_mstr dcm,practice_misc pm " &
           "WHERE " & rptTempCH & ".icd9cm_code_id = dcm.diagnosis_code_id " &
           "and pm.practice_id = " & rptTempCH & ".practice_id AND " &
           "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(95).Sql = strLabel


        strLabel = "UPDATE " & rptTempCH & " " &
           "SET diagnosis_subgroup1_id_2 = dcm.diagnosis_subgroup1_id~ " &
           "diagnosis_subgroup2_id_2 = dcm.diagnosis_subgroup2_id " &
           "FROM diagnosis_code_mstr dcm,practice_misc pm " &
           "WHERE " & rptTempCH & ".icd9cm_code_id_2 = dcm.diagnosis_code_id " &
           "and pm.practice_id = " & rptTempCH & ".practice_id AND " &
           "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(96).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
           "SET diagnosis_subgroup1_id_3 = dcm.diagnosis_subgroup1_id~ " &
           "diagnosis_subgroup2_id_3 = dcm.diagnosis_subgroup2_id " &
           "FROM diagnosis_code_mstr dcm,practice_misc pm " &
           "WHERE " & rptTempCH & ".icd9cm_code_id_3 = dcm.diagnosis_code_id " &
           "and pm.practice_id = " & rptTempCH & ".practice_id AND " &
           "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(97).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
           "SET diagnosis_subgroup1_id_4 = dcm.diagnosis_subgroup1_id~ " &
           "diagnosis_subgroup2_id_4 = dcm.diagnosis_subgroup2_id " &
           "FROM diagnosis_code_mstr dcm,practice_misc pm " &
           "WHERE " & rptTempCH & ".icd9cm_code_id_4 = dcm.diagnosis_code_id " &
           "and pm.practice_id = " & rptTempCH & ".practice_id AND " &
           "pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(98).Sql = strLabel

        ' Steps 99 to 106 resolve the eight subgroup ids from steps 95 to 98 against the
        ' diagnosis_subgrouping list: subgroup 1 for all four slots first, then subgroup 2. The
        ' Diag Sub columns cite steps 100 to 106 by number.
        strLabel = "UPDATE " & rptTempCH & " " &
           "SET diagnosis_subgroup1 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup1_id = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(99).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET diagnosis_subgroup1_2 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup1_id_2 = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(100).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diagnosis_subgroup1_3 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup1_id_3 = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(101).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diagnosis_subgroup1_4 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup1_id_4 = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(102).Sql = strLabel


        strLabel = "UPDATE " & rptTempCH & " " &
           "SET diagnosis_subgroup2 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup2_id = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(103).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET diagnosis_subgroup2_2 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup2_id_2 = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(104).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diagnosis_subgroup2_3 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup2_id_3 = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(105).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diagnosis_subgroup2_4 = ml.mstr_list_item_desc "
        strLabel += "FROM mstr_lists ml " &
            "WHERE " & rptTempCH & ".diagnosis_subgroup2_id_4 = ml.mstr_list_item_id and " &
            "ml.mstr_list_type = 'diagnosis_subgrouping'"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(106).Sql = strLabel

        ' Steps 107 to 110 walk each code from icd9cm_code_mstr to diagnosis_code_mstr, then
        ' through icd_xref_mstr to icd_category_mstr, and write one category id per slot for the
        ' Diagnosis Category filter. Unlike steps 95 to 98, this path has no practice library
        ' condition.
        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diag_cat_id = icd.icd_category_id" &
          " from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i " &
          "WHERE " & rptTempCH & ".icd9cm_code_id = i.icd9cm_code_id " &
          "and d.diagnosis_code_id = x.diagnosis_code_id " &
          "and x.icd_category_id =icd.icd_category_id " &
          "and i.icd9cm_code_id =d.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(107).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diag_cat_id_2 = icd.icd_category_id" &
          " from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i " &
          "WHERE " & rptTempCH & ".icd9cm_code_id_2 = i.icd9cm_code_id " &
          "and d.diagnosis_code_id = x.diagnosis_code_id " &
          "and x.icd_category_id =icd.icd_category_id " &
          "and i.icd9cm_code_id =d.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(108).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diag_cat_id_3 = icd.icd_category_id" &
          " from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i " &
          "WHERE " & rptTempCH & ".icd9cm_code_id_3 = i.icd9cm_code_id " &
          "and d.diagnosis_code_id = x.diagnosis_code_id " &
          "and x.icd_category_id =icd.icd_category_id " &
          "and i.icd9cm_code_id =d.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(109).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
          "SET diag_cat_id_4 = icd.icd_category_id" &
          " from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i " &
          "WHERE " & rptTempCH & ".icd9cm_code_id_4 = i.icd9cm_code_id " &
          "and d.diagnosis_code_id = x.diagnosis_code_id " &
          "and x.icd_category_id =icd.icd_category_id " &
          "and i.icd9cm_code_id =d.icd9cm_code_id"
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(110).Sql = strLabel

        ' Steps 111 to 114 fill the display text by calling dbo.fn_get_diag_cat_list once per row
        ' and slot. Each Diag Cat column cites its pair of steps, such as 107 and 111 for the
        ' first slot.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".diag_cat = dbo.fn_get_diag_cat_list(" & rptTempCH & ".icd9cm_code_id) "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(111).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".diag_cat_2= dbo.fn_get_diag_cat_list(" & rptTempCH & ".icd9cm_code_id_2) "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(112).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".diag_cat_3 = dbo.fn_get_diag_cat_list(" & rptTempCH & ".icd9cm_code_id_3) "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(113).Sql = strLabel

        strLabel = "UPDATE " & rptTempCH & " " &
            "SET " & rptTempCH & ".diag_cat_4 = dbo.fn_get_diag_cat_list(" & rptTempCH & ".icd9cm_code_id_4) "
        strLabel = gcODBC.OracleUpdateStatementConversion(strLabel, "~")
        gacTransTS(114).Sql = strLabel

        ' Step 115 sets the expected reimbursement to the charge plus the type 'A' adjustments
        ' from step 44, with nulls counted as 0. Example: a charge of 500 with adjustments
        ' totalling -150 gives 350.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET anes_contract_exp_amt = (isnull(charge_amt, 0) + isnull(actual_adjustment, 0)) "
        gacTransTS(115).Sql = strLabel

        ' Step 116 subtracts the absolute value of the payer payment from step 43, so the sign of
        ' the payment does not change the result. Example: an expected 350 with an actual payment
        ' of either -300 or 300 gives 50. It reads step 115's result, so it must come after that
        ' step.
        strLabel = "UPDATE " & rptTempCH & " " &
            "SET anes_contract_diffPay_amt = (isnull(anes_contract_exp_amt,0) - ABS(isnull(actual_payment,0))) "
        gacTransTS(116).Sql = strLabel

        '''filters
        Erase gacFilterFields
        ' Eighteen filters fill slots 1 to 18; slot 0 is left empty, as in the other arrays.
        ReDim gacFilterFields(18)
        For iTempTblIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(iTempTblIdx) = New MITAREXRptFilterFields
        Next

        'Create Date
        With gacFilterFields(1)
            ' The seven date filters share a data type, a YYYYMMDD format and a default built from
            ' dteStart and dteEnd: two quoted values joined by "and". Only Create Date is included
            ' by default. Their SQLInfo names a column under the charges alias c, or under the
            ' alias tr for the three transaction dates.
            .SQLInfo = " c.create_timestamp "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            .IncludeFilter = True
        End With

        'Process Date
        With gacFilterFields(2)
            .SQLInfo = " c.closing_date "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            ' Off by default; it only takes part once it is switched on.
            .IncludeFilter = False
        End With

        'Service Date
        With gacFilterFields(3)
            .SQLInfo = " c.begin_date_of_service "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Service Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            .IncludeFilter = False
        End With

        'Tran Post Date
        With gacFilterFields(4)
            ' The transaction date filters use rptfilttmpwhere rather than rptfiltwhere. Their
            ' alias tr matches the name given to the transactions table in step 40.
            .SQLInfo = " tr.post_date "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Tran Post Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfilttmpwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            .IncludeFilter = False
        End With

        'Tran Process Date
        With gacFilterFields(5)
            .SQLInfo = " tr.closing_date "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Tran Process Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfilttmpwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            .IncludeFilter = False
        End With

        'Tran Date
        With gacFilterFields(6)
            .SQLInfo = " tr.tran_date "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Tran Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfilttmpwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            .IncludeFilter = False
        End With

        'Ovr Process Date
        With gacFilterFields(7)
            .SQLInfo = " c.override_closing_date "
            .DataType = MITAREXRptFldDataTypes.dtfdtdatetime
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & dteStart & "' and '" & dteEnd & "'"
            .CaptionInfo = "Ovr Process Date"
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            .DateType = MITAREXFilterDateTypes.rptDTBasic
            .IncludeFilter = False
        End With

        'Practice
        With gacFilterFields(8)
            ' From here on, each filter picks values held in a temp table. TabType names the table
            ' type, matching one of the gacTempTbls entries registered above, and TempTableSQL is
            ' the join fragment to that table. For example, rpttemptablelo matches the Location
            ' table in slot 4.
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.rpttemptablecp)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' The Practice filter joins through the PR temp table's practice_id; that table is the
            ' one registered with TempTblAll False.
            .TempTableSQL = "AND c.practice_id = " & rptTempPR & ".practice_id"
            .IncludeFilter = True
        End With


        'Location
        With gacFilterFields(9)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.rpttemptablelo)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' The Location filter compares the charge's own location_id, the value step 2 copies
            ' into the temp table.
            .TempTableSQL = "AND c.location_id = " & rptTempLO & ".location_id"
            .IncludeFilter = True
        End With

        'Rendering
        With gacFilterFields(10)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.rpttemptableap)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' The Rendering filter compares the charge's rendering id with the AP table's
            ' provider_id.
            .TempTableSQL = "AND c.rendering_id = " & rptTempAP & ".provider_id"
            .IncludeFilter = True
        End With

        'Service Item
        With gacFilterFields(11)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_SI)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' The Service Item filter matches on the service item id alone, not the library id
            ' that step 28 also uses.
            .TempTableSQL = "AND c.service_item_id = " & rptTempSI & ".service_item_id "
            .IncludeFilter = True
        End With

        'Payer
        With gacFilterFields(12)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTEMPTABLETYPE_PM)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' The Payer filter tests the encounter's cob1 payer through the alias pe, the same
            ' column that step 2 stores as payer_id.
            .TempTableSQL = "AND pe.cob1_payer_id = " & rptTempPM & ".payer_id"
            .IncludeFilter = True
        End With

        'Diagnosis Code
        With gacFilterFields(13)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTempTableType_DG)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' A charge passes the Diagnosis Code filter when any of its four diagnosis codes is in
            ' the DG table. EXISTS keeps a single charge row however many of its codes match.
            .TempTableSQL = "AND exists (Select * from " & rptTempDG & " " &
                            "where c.icd9cm_code_id = " & rptTempDG & ".icd9cm_code_id or " &
                            "c.icd9cm_code_id_2 = " & rptTempDG & ".icd9cm_code_id or " &
                            "c.icd9cm_code_id_3 = " & rptTempDG & ".icd9cm_code_id or " &
                            "c.icd9cm_code_id_4 = " & rptTempDG & ".icd9cm_code_id)"
            .IncludeFilter = True
        End With

        'Encounter Refering
        With gacFilterFields(14)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.rpttemptablerf)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhere
            ' The Encounter Referring filter compares the charge's referring_id with the RF table.
            ' Its TabType rpttemptablerf is the type of gacTempTbls slot 19, which exists only
            ' when the drill-down preference is on.
            .TempTableSQL = "AND c.referring_id = " & rptTempRF & ".provider_id"
            .IncludeFilter = True
        End With

        'Provider Specialty
        With gacFilterFields(15)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTempTableTypePS)
            ' Filters 15 to 18 use rptfiltwhereexists and compare columns of the charge temp table
            ' itself rather than base tables. They therefore only see values once steps 88, 95 to
            ' 98 and 107 to 110 have filled those columns.
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhereexists
            .TempTableSQL = "AND " & rptTempCH & ".specialty_code = " & rptTempSP & ".specialty_code"
            .IncludeFilter = True
        End With

        'Diagnosis Subgroup 1
        With gacFilterFields(16)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTempTableType_S1)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhereexists
            ' As with the diagnosis code filter, a row passes when any of its four slot ids is in
            ' the selected set.
            .TempTableSQL = "AND Exists (Select * from " & rptTempS1 & " where " & rptTempCH & ".diagnosis_subgroup1_id = " & rptTempS1 &
                            ".diagnosis_subgroup1_id or " & rptTempCH & ".diagnosis_subgroup1_id_2 = " & rptTempS1 &
                            ".diagnosis_subgroup1_id or " & rptTempCH & ".diagnosis_subgroup1_id_3 = " & rptTempS1 &
                            ".diagnosis_subgroup1_id or " & rptTempCH & ".diagnosis_subgroup1_id_4 = " & rptTempS1 & ".diagnosis_subgroup1_id) "
            .IncludeFilter = True
        End With

        'Diagnosis Subgroup 2
        With gacFilterFields(17)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTempTableType_S2)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhereexists
            .TempTableSQL = "AND Exists (Select * from " & rptTempS2 & " where " & rptTempCH & ".diagnosis_subgroup2_id = " & rptTempS2 &
                            ".diagnosis_subgroup2_id or " & rptTempCH & ".diagnosis_subgroup2_id_2 = " & rptTempS2 &
                            ".diagnosis_subgroup2_id or " & rptTempCH & ".diagnosis_subgroup2_id_3 = " & rptTempS2 &
                            ".diagnosis_subgroup2_id or " & rptTempCH & ".diagnosis_subgroup2_id_4 = " & rptTempS2 & ".diagnosis_subgroup2_id)"
            .IncludeFilter = True
        End With

        'Diagnosis Category
        With gacFilterFields(18)
            .DataType = MITAREXRptFldDataTypes.dtftab
            .TabType = CInt(MITAREXRptTempTableTypes.RPTTempTableType_DC)
            .SQLStatement = MITAREXFilterSQLTypes.rptfiltwhereexists
            ' The category filter compares the four diag_cat_id columns from steps 107 to 110 with
            ' the DC table's icd_category_id.
            .TempTableSQL = "AND Exists (Select * from " & rptTempDC & " where " & rptTempCH & ".diag_cat_id = " & rptTempDC &
                            ".icd_category_id or " & rptTempCH & ".diag_cat_id_2 = " & rptTempDC &
                            ".icd_category_id or " & rptTempCH & ".diag_cat_id_3 = " & rptTempDC &
                            ".icd_category_id or " & rptTempCH & ".diag_cat_id_4 = " & rptTempDC & ".icd_category_id)"
            .IncludeFilter = True
        End With

        '--------------------------------------BEGIN COLUMN DEFINITIONS-------------------------------'

        gcTrans = New MITAREXTransType
        ' gcTrans holds the final SELECT over the finished charge table; Init is called before any
        ' of its properties are set.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = rptTempCH
            ' This list is what the SELECT returns. A new display column needs its field added
            ' here as well as to the CREATE in step 1 and to whichever step fills it.
            .Columns = "practice_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, payer_name, payer_subgrouping1_desc, " &
            "payer_subgrouping2_desc, financial_class_desc, attend_phys_name, provider_subgrp1_desc, provider_subgrp2_desc, specialty_desc, " &
            "service_item_id, service_item_description, cpt4_code_id, cpt4_description, modifier_1, modifier_2, modifier_3, modifier_4, icd9cm_code_id, " &
            "icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, "

            .Columns += "quantity, unit_price, charge_amt, posted_pmt_ind, allowed_delta, actual_allowed, contract_allowed, " &
            "payment_delta, actual_payment, patient_payment, contract_payment, adjustment_delta, actual_adjustment, contract_adjustment, " &
            "line_item_amt, current_line_item_amt, cob1_amt, cob2_amt, cob3_amt, pat_amt, "

            .Columns += "trans_status_desc, trans_reason_codes, enc_nbr, source_type, source_type_desc, begin_date_of_service, end_date_of_service, " &
            "patient_name, person_nbr, med_rec_nbr, patient_type_desc,facility_name, place_of_service_desc, "

            .Columns += "admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, chg_referring_name, "

            .Columns += "seq_nbr, batch_info, department_desc, modality_desc, component_desc, revenue_code, aftercare_days, " &
            "notes, override_closing_date, " &
            "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, " &
            "aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, pat_policy_nbr, create_timestamp, created_by_desc, modify_timestamp, " &
            "modified_by_desc, closing_date, source_type, practice_id, source_id, "

            .Columns += "diag1_riskadj_ind, diag2_riskadj_ind, diag3_riskadj_ind, diag4_riskadj_ind, zero_pmt_reason_codes, icd_type, icd_type_2, icd_type_3, icd_type_4, " &
            " diagnosis_subgroup1, diagnosis_subgroup2, diagnosis_subgroup1_2, diagnosis_subgroup2_2, diagnosis_subgroup1_3, diagnosis_subgroup2_3, " &
            "diagnosis_subgroup1_4, diagnosis_subgroup2_4, " &
            "diag_cat, diag_cat_2,diag_cat_3,diag_cat_4 , location_id, anes_contract_exp_amt, anes_contract_diffPay_amt," &
            "supervisor_name, anesthesia_units, pat_copay, anes_con_allowed_amt, surgical_proc_code_id, " &
            "surgical_proc_desc  "

            ' The SELECT adds no condition of its own here.
            .Where = Nothing
            ' The ordering starts with the same fields that carry the top and second sort roles in
            ' the column definitions, practice name and location name.
            .OrderBy = "order by practice_name, location_name, enc_nbr, service_item_id"
        End With


        Erase gacColumns
        ' 124 slots for the 124 column blocks that follow.
        ReDim gacColumns(124)
        For iTempTblIdx = 1 To UBound(gacColumns)
            gacColumns(iTempTblIdx) = New MITAREXReportColumns
            ' Every column starts with dtftdlookup as its filter type; blocks that set FilterType
            ' replace it, and the rest keep it.
            gacColumns(iTempTblIdx).FilterType = MITAREXRptFldDataTypes.dtftdlookup
        Next

        '-------Prac ID------'

        iColumnCtr = 1
        ' Practice name takes the top sort role and sets both PageBreak and ColumnGroupBy; the
        ' location column after it does the same with the second sort role.
        With gacColumns(iColumnCtr)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SortOrder = CInt(MITAREXColumnSortOrderTypes.rptcolsrttop)
            .ColumnType = MITAREXRptColumnTypes.dtrpttypecharacter
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsprac
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Location Name------'


        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .SortOrder = CInt(MITAREXColumnSortOrderTypes.rptcolsrtsecond)
            .ColumnType = MITAREXRptColumnTypes.rptcolloc
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsloc
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtlos)
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Location Subgroup 1 Name--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' The heading comes from MMGetLocationSubGrp1Name at setup time, and the subgroup 2
            ' column below does the same with its own function. Each SQLStatement lists the
            ' location statement and its subgroup statement separated by a comma.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtlos) & "," & CStr(MITAREXReportStatments.rptstmtlosg)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalslocsubgrp1
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Location Subgroup 2 Name--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtlos) & "," & CStr(MITAREXReportStatments.rptstmtlosg2)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalslocsubgrp2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Payer Name------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtpy)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspyd
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Pyr Subgroup 1Name--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' The payer subgroup headings come from GetPayerSubGrp1Name and GetPayerSubGrp2Name,
            ' and both columns cite the same statement value, rptstmtpys1.
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtpys1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspyc1
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Pyr Subgroup 2 Name--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtpys1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspyc2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With


        '--------- Financial Class----------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' Fin Class sets no FilterType, so it keeps the dtftdlookup default from the loop
            ' above.
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtfc)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsplnclss
        End With

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            .FilterColumn = "attend_phys_name"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsatdph
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtap)
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Provider Subgroup 1 Name--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' Provider subgroup headings come from MMGetProviderSubGrp1Name and
            ' MMGetProviderSubGrp2Name. Each column cites the rendering statement together with
            ' its own subgroup statement.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtap) & "," & CStr(MITAREXReportStatments.rptstmtap1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsprsubgrp1
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Provider Subgroup 2 Name--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtap) & "," & CStr(MITAREXReportStatments.rptstmtap2)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsprsubgrp2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '--------Provider Specialty---------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Prov Spec"
            .ColumnWidth = 0
            .FilterColumn = "specialty_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtspc)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsspl
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Service Item ------ '

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Sv It"
            .ColumnWidth = 36
            .FilterColumn = "service_item_id"
            ' Service item carries the first of the two "other" sort roles; encounter number
            ' carries the second.
            .SortOrder = CInt(MITAREXColumnSortOrderTypes.rptcolsrtother1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssi
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Service Item Description ------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Sv It Desc"
            .ColumnWidth = 80
            .FilterColumn = "service_item_description"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssid
            ' "28" is the step that copies the service item description, so moving that step means
            ' changing this literal.
            .SQLStatement = "28"
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With


        '-------CPT4------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "CPT4"
            .ColumnWidth = 72
            .FilterColumn = "cpt4_code_id"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscc
        End With

        '------CPT4 Description------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "CPT4 Desc"
            .ColumnWidth = 80
            .FilterColumn = "cpt4_description"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtcd)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscd
        End With


        '-------Modifier 1-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Mod 1"
            .ColumnWidth = 0
            .FilterColumn = "modifier_1"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsm1
        End With


        '-------Modifier 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Mod 2"
            .ColumnWidth = 0
            .FilterColumn = "modifier_2"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsm2
        End With


        '-------Modifier 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Mod 3"
            .ColumnWidth = 0
            .FilterColumn = "modifier_3"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsm3
        End With


        '-------Modifier 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Mod 4"
            .ColumnWidth = 0
            .FilterColumn = "modifier_4"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsm4
        End With

        '-------Diag Cat 1-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Cat 1"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat"
            ' Each Diag Cat column lists two steps: the one that sets the slot's category id (107
            ' to 110) and the one that fills its text (111 to 114). ColumnTempTblType ties the
            ' column to the DC table used by the category filter.
            .SQLStatement = CStr(107) & "," & CStr(111)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdc1
            .ColumnTempTblType = MITAREXRptTempTableTypes.RPTTempTableType_DC
        End With

        '-------Diag Cat 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Cat 2"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_2"
            .SQLStatement = CStr(108) & "," & CStr(112)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdc2
            .ColumnTempTblType = MITAREXRptTempTableTypes.RPTTempTableType_DC
        End With

        '-------Diag Cat 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Cat 3"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_3"
            .SQLStatement = CStr(109) & "," & CStr(113)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdc3
            .ColumnTempTblType = MITAREXRptTempTableTypes.RPTTempTableType_DC
        End With

        '-------Diag Cat 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Cat 4"
            .ColumnWidth = 0
            .FilterColumn = "diag_cat_4"
            .SQLStatement = CStr(110) & "," & CStr(114)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdc4
            .ColumnTempTblType = MITAREXRptTempTableTypes.RPTTempTableType_DC
        End With


        '-------Diag 1-------'

        iColumnCtr = iColumnCtr + 1
        ' The raw diagnosis code and description columns cite no step, because step 2 copies those
        ' values straight from the charge.
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag 1"
            .ColumnWidth = 36
            .FilterColumn = "icd9cm_code_id"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsd1
        End With

        '-------Diag 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_2"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsd2
        End With

        '-------Diag 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_3"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsd3
        End With

        '-------Diag 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_id_4"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsd4
        End With

        '-------Diag Desc 1-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Desc 1"
            .ColumnWidth = 80
            .FilterColumn = "icd9cm_code_desc"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdd1
        End With

        '-------Diag Desc 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_2"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdd2
        End With

        '-------Diag Desc 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_3"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdd3
        End With

        '-------Diag Desc 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "icd9cm_code_desc_4"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdd4
        End With

        '-------Diag SubGroup 1 Name Group 1-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub1 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtdsg1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg1
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 2 Name Group 1-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub2 Grp 1"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtdsg2)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 1 Name Group 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub1 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_2"
            ' Slots 2 to 4 of each subgroup cite their text steps by literal: 100 to 102 for
            ' subgroup 1 and 104 to 106 for subgroup 2.
            .SQLStatement = CStr(100)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg1a2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 2 Name Group 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub2 Grp 2"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_2"
            .SQLStatement = CStr(104)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg2a2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 1 Name Group 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub1 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_3"
            .SQLStatement = CStr(101)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg1a3
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 2 Name Group 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub2 Grp 3"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_3"
            .SQLStatement = CStr(105)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg2a3
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 1 Name Group 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub1 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup1_4"
            .SQLStatement = CStr(102)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg1a4
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '-------Diag SubGroup 2 Name Group 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Sub2 Grp 4"
            .ColumnWidth = 0
            .FilterColumn = "diagnosis_subgroup2_4"
            .SQLStatement = CStr(106)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssg2a4
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With


        '-------Diag Type 1-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Type 1"
            .ColumnWidth = 0
            .FilterColumn = "icd_type"
            ' 76 to 79 are the steps that set icd_type through icd_type_4.
            .SQLStatement = CStr(76)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdt1
            .FilterType = MITAREXRptFldDataTypes.dtftdlookup
        End With

        '-------Diag Type 2-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Type 2"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_2"
            .SQLStatement = CStr(77)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdt2
            .FilterType = MITAREXRptFldDataTypes.dtftdlookup
        End With

        '-------Diag Type 3-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Type 3"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_3"
            .SQLStatement = CStr(78)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdt3
            .FilterType = MITAREXRptFldDataTypes.dtftdlookup
        End With

        '-------Diag Type 4-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag Type 4"
            .ColumnWidth = 0
            .FilterColumn = "icd_type_4"
            .SQLStatement = CStr(79)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdt4
            .FilterType = MITAREXRptFldDataTypes.dtftdlookup
        End With


        '-----Count------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' Count totals the quantity column rather than counting rows; a charge with quantity 3
            ' adds 3 to the subtotal. SubTotalType and ReportTotalType 1 are the setting shared by
            ' every totalled column here.
            .ColumnName = "Count"
            .ColumnWidth = 33
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = MITAREXRptFldDataTypes.dtftdouble
            .FilterColumn = "quantity"
            ' The format has a positive and a negative section, so 1234.5 shows as 1,234.50 and -2
            ' as -2.00.
            .ColumnFormat = "#,##0.00;-#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscntsi
        End With


        '-----Unit Price----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Unit Price"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .FilterType = MITAREXRptFldDataTypes.dtftcurrency_0
            .FilterColumn = "unit_price"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalschgamt
        End With

        '-----Chg Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Chg Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "charge_amt"
            .FilterType = MITAREXRptFldDataTypes.dtftcurrency_0
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalschgamt2
        End With


        ' '-----Pmt Pst------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' Pmt Pst shows the 'Y' or 'N' set by steps 2 and 45 through the rptcolformbowi
            ' format.
            .ColumnName = "Pmt Pst"
            .ColumnWidth = 43
            .FilterColumn = "posted_pmt_ind"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformbowi
            .ColumnAlign = ColumnAlignType.rptColAlignLeft
            .FilterType = MITAREXRptFldDataTypes.dtftdlookup
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspmtpst
        End With

        '-------Pat Payment------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Pat Payment"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "patient_payment"
            ' Money columns use a dollar format with a leading minus for negatives, so -12.5 shows
            ' as -$12.50.
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterType = MITAREXRptFldDataTypes.dtftcurrency_0
            .FormatCol = MITAREXFormatColumnTypes.rptcolformtype
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspatpmtst
        End With

        '-----Ln Itm Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Ln Itm Amt"
            .ColumnWidth = 0
            .FilterColumn = "line_item_amt"
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformtype
            ' The value shown is built in two steps: transaction sums in step 41, then the charge
            ' added in step 74. The current amount below is built the same way in steps 82 and 83.
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtli) & "," & CStr(MITAREXReportStatments.rptstmtli1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalslia
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With


        '-----Cur Ln Itm Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Cur Ln Itm Amt"
            .ColumnWidth = 0
            .FilterColumn = "current_line_item_amt"
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformtype
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtcln) & "," & CStr(MITAREXReportStatments.rptstmtcln1)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscurlia
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Cob1 Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Cob1 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "cob1_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscob1
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Cob2 Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Cob2 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "cob2_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscob2
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Cob3 Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Cob3 Amt"
            .ColumnWidth = 0
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "cob3_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscob3
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Patient Amt----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Pat Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "pat_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalschgamt3
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Tran Status-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Tran Status"
            .ColumnWidth = 80
            .FilterColumn = "trans_status_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtts)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalstrnstat
        End With

        '-----Rsn Cds/Remarks-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Rsn Cds/Remarks"
            .ColumnWidth = 106
            .FilterColumn = "trans_reason_codes"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalstrsc
        End With

        '-----Zero Pmt Rsn Codes-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Zero Pmt Rsn Codes"
            .ColumnWidth = 106
            .FilterColumn = "zero_pmt_reason_codes"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalszpmt
        End With

        '-----Encounter/Invoice Nbr------'

        iColumnCtr = iColumnCtr + 1
        ' enc_nbr is numeric, and the twelve # signs show it as a plain whole number without
        ' separators.
        With gacColumns(iColumnCtr)
            .ColumnName = "E/I"
            .ColumnWidth = 36
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .FilterColumn = "enc_nbr"
            .SortOrder = CInt(MITAREXColumnSortOrderTypes.rptcolsrtother2)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsei
            .FilterType = MITAREXFilterTypes.rptfilttypedate
            .ColumnFormat = "############"
        End With

        '----Source Type-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "ST"
            .ColumnWidth = 24
            .FilterColumn = "source_type"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsst
        End With

        '-----Source Type Desc------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .ColumnType = MITAREXRptColumnTypes.rptcolsrc
            .FilterColumn = "source_type_desc"
            ' The literal 18 is the step that writes source_type_desc.
            .SQLStatement = CStr(18)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsst2
        End With

        '----Begin Date of Service------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Dt of Svc"
            .ColumnWidth = 58
            .FilterColumn = "begin_date_of_service"
            ' The date-of-service columns hold char(8) text shown through rptcolformmyd2; the
            ' timestamp columns further down use rptcolformmyd4.
            .FormatCol = MITAREXFormatColumnTypes.rptcolformmyd2
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsbegdos
            .FilterType = MITAREXFilterTypes.rptfilttypelong
        End With

        '-----End Date of Service------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "End Dt of Svc"
            .ColumnWidth = 0
            .FilterColumn = "end_date_of_service"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformmyd2
            .ColumnAlias = MITAREXRptColumnAliases.rptcoledosid
            .FilterType = MITAREXFilterTypes.rptfilttypelong
        End With

        '-----Patient Name------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "patient_name"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspn
        End With

        '-----Person Nbr------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformntltr
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspern
        End With

        '-----Medical Record Nbr------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Med Rec"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsmrn
        End With


        '------Patient Type-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Pat Type"
            .ColumnWidth = 80
            .FilterColumn = "patient_type_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtpt)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspt
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With


        '------Place of Service-------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtpsc)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspos
        End With


        '------Facility--------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsfac
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtfam)
        End With


        '-----Admitting Phys Name-----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtapr)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsapr
        End With

        '-----1st Consult Phys Name------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 80
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmt1c)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsfcph
        End With

        '----2nd Consult Phys Name------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmt2c)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsscph
        End With

        '-----Ecounter Referring Phys Name-----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_provider_name"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtref)
            .ColumnAlias = MITAREXRptColumnAliases.RPTCOLALSENCREF
        End With

        '-----Chg Referring Phys Name------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Chg Referring"
            .ColumnWidth = 80
            .FilterColumn = "chg_referring_name"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtsch)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalschgref
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With

        '------Charge Seq Nbr------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Seq#"
            .ColumnWidth = 0
            .FilterColumn = "seq_nbr"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsch
            .ColumnAlign = ColumnAlignType.rptColAlignRight
        End With

        '------Batch Info------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Bt Info"
            .ColumnWidth = 0
            .FilterColumn = "batch_info"
            .FilterType = MITAREXRptFldDataTypes.dtftdlookup
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsbi
        End With

        '-----Department-----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Department"
            .ColumnWidth = 0
            .FilterColumn = "department_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtsi) & "," & CStr(MITAREXReportStatments.rptstmtsi2)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdpt
        End With

        '-----Modality-----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Modality"
            .ColumnWidth = 0
            .FilterColumn = "modality_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtsi) & "," & CStr(MITAREXReportStatments.rptstmtsi3)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsmod
        End With

        '------Component-----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Component"
            .ColumnWidth = 0
            .FilterColumn = "component_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtsi) & "," & CStr(MITAREXReportStatments.rptstmtsi1)
            .ColumnAlias = MITAREXRptColumnAliases.RPTCOLALSCPT
        End With

        '------Revenue_Code------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Rv Cd"
            .ColumnWidth = 0
            .FilterColumn = "revenue_code"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsrvcd
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtsi)
        End With


        '----Aftercare Days------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Aft Care"
            .ColumnWidth = 0
            .FilterColumn = "aftercare_days"
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsacrdays
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtsi)
            .FilterType = MITAREXFilterTypes.rptfilttypedate
        End With

        '------- Notes------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Notes"
            .ColumnWidth = 0
            .FilterColumn = "notes"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsnotes
        End With

        '-------Override_closing_date------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            ' FilterType is assigned twice; the second value, rptfilttypecharacter, is the one
            ' kept.
            .FilterType = MITAREXRptFldDataTypes.dtftdatetime
            .FilterColumn = "override_closing_date"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformmyd2
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsovcldate
        End With


        '------- User Demographic 1------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' Each demographic column takes its heading from an enterprise preference. When the
            ' preference is empty, the heading falls back to the field name and the width becomes
            ' -1, the width given to the hidden columns; when it is set, the width is 0. Slots 1
            ' to 10 compare the untrimmed value with vbNullString.
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo1, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo1", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo1"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud1a)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud1
        End With


        '------ User Demographic 2------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo2, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo2", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo2"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud2)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud2
        End With

        '------ User Demographic 3------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo3, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo3", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo3"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud3)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud3
        End With

        '------ User Demographic 4------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo4, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo4", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo4"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud4)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud4
        End With


        '------ User Demographic 5------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo5, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo5", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo5"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud5)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud5
        End With


        '------ User Demographic 6------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo6, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo6", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo6"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud6)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud6
        End With


        '------ User Demographic 7------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo7, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo7", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo7"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud7)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud7
        End With


        '------ User Demographic 8------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo8, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo8", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo8"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud8)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud8
        End With


        '------ User Demographic 9------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo9, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo9", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo9"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud9)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud9
        End With


        '------ User Demographic 10------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo10, False)
            .ColumnName = IIf(strInfo = vbNullString, "ud_demo10", strInfo)
            .ColumnWidth = CShort(IIf(strInfo <> vbNullString, 0, - 1))
            .FilterColumn = "ud_demo10"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud10)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud10
        End With

        '------ User Demographic 11------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo11, False)
            ' Slots 11 to 14 trim the preference first, so a value made only of spaces also counts
            ' as empty here and gets the fallback heading and width -1.
            .ColumnName = IIf(Trim(strInfo) <> vbNullString, strInfo, "ud_demo11")
            .ColumnWidth = CShort(IIf(Trim(strInfo) <> vbNullString, 0, -1))
            .FilterColumn = "ud_demo11"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud11)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud11
        End With

        '------ User Demographic 12------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo12, False)
            .ColumnName = IIf(Trim(strInfo) <> vbNullString, strInfo, "ud_demo12")
            .ColumnWidth = CShort(IIf(Trim(strInfo) <> vbNullString, 0, -1))
            .FilterColumn = "ud_demo12"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud12)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud12
        End With

        '------ User Demographic 13------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo13, False)
            .ColumnName = IIf(Trim(strInfo) <> vbNullString, strInfo, "ud_demo13")
            .ColumnWidth = CShort(IIf(Trim(strInfo) <> vbNullString, 0, -1))
            .FilterColumn = "ud_demo13"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud13)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud13
        End With

        '------ User Demographic 14------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            strInfo = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.prefEnterEPMUserDemo14, False)
            .ColumnName = IIf(Trim(strInfo) <> vbNullString, strInfo, "ud_demo14")
            .ColumnWidth = CShort(IIf(Trim(strInfo) <> vbNullString, 0, -1))
            .FilterColumn = "ud_demo14"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtud1) & "," & CStr(MITAREXReportStatments.rptstmtud14)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspud14
        End With

        '------Aneth Base Units------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Base Unit"
            .ColumnWidth = 0
            .FilterColumn = "aneth_base_unit"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsbsu
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            ' "66" is the step that copies the anesthesia base unit and times from the charge; all
            ' four anesthesia columns cite it.
            .SQLStatement = "66"
        End With

        '------Aneth Start Time------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Beg Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_start_time"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsstt
            .SQLStatement = "66"
        End With

        '------Aneth Stop Time------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "End Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_stop_time"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsspt
            .SQLStatement = "66"
        End With

        '------Aneth Total Time------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Tot Tm"
            .ColumnWidth = 0
            .FilterColumn = "aneth_total_time"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsttt
            .FilterType = MITAREXRptFldDataTypes.dtftdouble
            .SQLStatement = "66"
        End With

        '------Patient Policy Number------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Policy #"
            .ColumnWidth = 80
            .FilterColumn = "pat_policy_nbr"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspatpolnbr
            ' The policy number shown comes from step 21 and may have been replaced in step 75 by
            ' a patient-specific number.
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtpy) & "," & CStr(MITAREXReportStatments.rptstmtpy1)
        End With

        '------- Create Date ---------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "create_timestamp"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformmyd4
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscrtdt
            ' Create and modify dates are datetime columns filtered as dtftdatetimehour, unlike
            ' the char(8) dates above.
            .FilterType = MITAREXRptFldDataTypes.dtftdatetimehour
        End With

        '-----Created By----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "created_by_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtcb)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscb
        End With

        '------ Modify Date -----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformmyd4
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsmd
            .FilterType = MITAREXRptFldDataTypes.dtftdatetimehour
        End With

        '-----Modified By-----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "modified_by_desc"
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtb)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsmb
        End With

        '------Closing Date------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            .FilterColumn = "closing_date"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformmyd2
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalscldate
            .FilterType = MITAREXFilterTypes.rptfilttypelong
            ' As with the override date, the second FilterType assignment is the one that stays.
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With


        '-------- SourceType (Hidden Column) ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Source Type"
            ' -1 is the width given to the columns titled hidden here, and also the width that
            ' unlabeled demographic columns receive.
            .ColumnWidth = -1
            .ColumnType = MITAREXRptColumnTypes.rptcolsrc
            .FilterColumn = "source_type"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssourcetype
        End With


        '-------- Practice ID (Hidden Column) ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = MITAREXRptColumnTypes.dtrpttypenumber
            .FilterColumn = "practice_id"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspracid

        End With

        '-------- Citation/Source ID (Hidden Column) ----'


        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Src ID"
            .ColumnWidth = -1
            .FilterColumn = "source_id"
            ' Src ID is the column flagged DrillColumn; step 2 stored the charge's source id, the
            ' encounter id, in it.
            .DrillColumn = True
            .ColumnAlias = MITAREXRptColumnAliases.rptcolaclssid
        End With

        '-------- Diag1 risk adj ind(Hidden Column) ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag1 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag1_riskadj_ind"
            ' The four risk indicator columns show the values from steps 76 to 79 through the
            ' rptcolformbowi format, and each cites its own statement.
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsd1ri
            .FormatCol = MITAREXFormatColumnTypes.rptcolformbowi
            .ColumnAlign = ColumnAlignType.rptColAlignLeft
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtdi1)
        End With

        '-------- Diag2 risk adj ind(Hidden Column) ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag2 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag2_riskadj_ind"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdiag2risk
            .FormatCol = MITAREXFormatColumnTypes.rptcolformbowi
            .ColumnAlign = ColumnAlignType.rptColAlignLeft
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtdi2)
        End With

        '-------- Diag3 risk adj ind(Hidden Column) ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag3 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag3_riskadj_ind"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdiag3risk
            .FormatCol = MITAREXFormatColumnTypes.rptcolformbowi
            .ColumnAlign = ColumnAlignType.rptColAlignLeft
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtdi3)
        End With

        '-------- Diag4 risk adj ind(Hidden Column) ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Diag4 Rsk Ind"
            .ColumnWidth = 0
            .FilterColumn = "diag4_riskadj_ind"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsdiag4risk
            .FormatCol = MITAREXFormatColumnTypes.rptcolformbowi
            .ColumnAlign = ColumnAlignType.rptColAlignLeft
            .SQLStatement = CStr(MITAREXReportStatments.rptstmtdi4)
        End With

        ' ------ Location ID (Hidden)   ----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            ' The location id column is hidden, with the dtrpttgfaciltytype column type.
            .ColumnType = MITAREXRptColumnTypes.dtrpttgfaciltytype
            .FilterColumn = "location_id"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolaclslocid
            .FilterType = MITAREXFilterTypes.rptfilttypecharacter
        End With


        '------------------New Columns--------------------'

        '-----Expected Reimbursement----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            ' Expected Reimb shows step 115's result. Together with the next two columns it puts
            ' the expected, actual and difference amounts side by side, for example 350, 300 and
            ' 50.
            .ColumnName = "Expected Reimb "
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "anes_contract_exp_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformtype
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsantexpamt
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Actual TP payment amount -----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Act TP Pay Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            ' Act TP Pay Amt is actual_payment from step 43, the sum paid by the row's payer;
            ' payments with no payer appear in the Pat Payment column instead.
            .FilterColumn = "actual_payment"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
            .FormatCol = MITAREXFormatColumnTypes.rptcolformtype
            .ColumnAlias = MITAREXRptColumnAliases.RPTCOLALSPYAMT
        End With


        '-----Anes Contract Diff Amount------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Anes Diff Pay Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterColumn = "anes_contract_diffPay_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .FormatCol = MITAREXFormatColumnTypes.rptcolformtype
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsanesDiffPay
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Medical Director -----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Charge MDA"
            .ColumnWidth = 106
            .FilterColumn = "supervisor_name"
            ' 80 is the step that fills supervisor_name.
            .SQLStatement = CStr(80)
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsMedDir
        End With

        '-----unit -----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Units"
            .ColumnWidth = 106
            .FilterColumn = "anesthesia_units"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsAnesUnits
            ' Units takes the same top sort role as the practice name column.
            .SortOrder = CInt(MITAREXColumnSortOrderTypes.rptcolsrttop)
        End With

        '-----Patient Copay -----'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Pat Copay"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            ' Pat Copay is the copay amount from step 21's person_payer lookup, totalled like the
            ' money columns above.
            .FilterColumn = "pat_copay"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalspatcopay
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '-----Conteact Allowed Amount------'

        iColumnCtr = iColumnCtr + 1
        With gacColumns(iColumnCtr)
            .ColumnName = "Contract Allowed Amt"
            .ColumnWidth = 66
            .ColumnAlign = ColumnAlignType.rptColAlignRight
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            ' Contract Allowed Amt shows the ac_audit_log value written in step 50, not the
            ' contract_allowed column built in step 48.
            .FilterColumn = "anes_con_allowed_amt"
            .ColumnFormat = "$#,##0.00;-$#,##0.00"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalsanesConAmt
            .FilterType = MITAREXFilterTypes.rptfilttypenumber
        End With

        '------Surgical CPT4 ---------'

        iColumnCtr = iColumnCtr + 1
        ' The surgical code and description come straight from the charge in step 2, so neither
        ' column cites a step.
        With gacColumns(iColumnCtr)
            .ColumnName = "Surgical CPT4"
            .ColumnWidth = 0
            .FilterColumn = "surgical_proc_code_id"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssurgcpt4
        End With

        '------Surgical CPT4 desription---------'

        iColumnCtr = iColumnCtr + 1
        ' This block fills slot 124, the last slot of gacColumns, so another column needs the
        ' ReDim bound raised.
        With gacColumns(iColumnCtr)
            .ColumnName = "Surgical CPT4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "surgical_proc_desc"
            .ColumnAlias = MITAREXRptColumnAliases.rptcolalssurgcpt4desc
        End With


    End Sub

#End Region

End Module
