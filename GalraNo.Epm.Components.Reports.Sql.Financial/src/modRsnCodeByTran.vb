' Builds the complete definition of a transactions-by-reason-code report for one transaction type
' and stores it in shared globals. None of the SQL it builds is run here.
' NGSetupReasonCodeByTransaction first names and types the temp tables. It then fills gacTransTS
' with an ordered script: statement 1 creates one wide temp table, statements 2–5 insert posted
' and unposted transactions with and without a payer, and statements 6–89 are UPDATEs that enrich
' those rows, many of them reading ids written by earlier steps. Next come the filter fields,
' which attach date, source-type and temp-table restrictions to the four inserts or to the final
' select, and the final select itself in gcTrans. Last are 141 report columns, many of whose
' SQLStatement values match the index of the update that fills them.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Epm.Components.App

''' <summary>
''' Nothing is returned from this module. Its one routine writes gacTempTbls, gacTransTS,
''' gayFilterSQLType, gacFilterFields, gcTrans and gacColumns, and each call rebuilds every one of
''' them from scratch.
''' </summary>
Module modRsnCodeByTran

    ''' <summary>
    ''' Fills the report globals for one transaction type. sType is compared with "A" and "R" to
    ''' choose adjustment-code or refund-code lists and captions. Any other value takes the payment
    ''' branch, while the four inserts still filter on t.type equal to sType exactly as passed,
    ''' after quote escaping. For example, sType "P" gives pay-code temp tables, a "Pay Amt" column
    ''' and WHERE t.type = 'P'. sType is ByRef but is never assigned inside the routine.
    ''' </summary>
    Public Sub NGSetupReasonCodeByTransaction(ByRef sType As String)

        ' i drives the initialisation loops of the temp table, statement and column arrays. Each
        ' loop starts at 1, so index 0 of those arrays stays Nothing.
        Dim i As Short
        ' j has two uses: first it is the upper bound of gacFilterFields, then it becomes the
        ' running index of gacColumns, restarting at 1.
        Dim j As Short
        ' k is used only for the loop that creates the filter field objects.
        Dim k As Short
        ' sSQL holds each statement while it is assembled and is overwritten for the next one.
        ' Every statement must therefore be stored into its gacTransTS slot before the following
        ' assignment starts.
        Dim sSQL As String
        Dim lsAcctDesc As String
        Dim lsClaimDesc As String
        ' sbDate and ltoday come from identical calls with the same format, so both normally hold
        ' the same YYYYMMDD text. Every default date range built below therefore starts and ends
        ' on the current day.
        Dim sbDate As String = gcODBC.DBGetDateTime("YYYYMMDD")
        Dim ltoday As String = gcODBC.DBGetDateTime("YYYYMMDD")

        Dim lsAdjDesc As String
        Dim lsFinClassDesc As String
        Dim lsCreatedByDesc As String
        Dim lsPayersDesc As String
        Dim lsPatTypeDesc As String
        Dim lsLocationDesc As String
        Dim lsMrktPlanDesc As String
        Dim lsReazonCodeDesc As String
        Dim lsReasonLinksMulti As String
        Dim lsReasonLinksString As String
        Dim lsReferDesc As String
        Dim lsLocSubGrp1Desc As String
        Dim lsLocSubGrp2Desc As String
        Dim lsRsnSubGrp1Desc As String
        Dim lsRsnSubGrp2Desc As String

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Get the temp table names from the report_tmps table
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        gacTempTbls = Nothing
        ' ReDim to 17 gives slots 0 through 17. The loop fills 1 to 17 with new BelraVo objects,
        ' one for each With block below, and slot 0 is left as Nothing.
        ReDim gacTempTbls(17)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i

        ' Each two-letter key asks gcReportMisc for this report's temp table name. The names are
        ' used both in the BelraVo slots and inside SQL text built later: the create, insert and
        ' update statements, the FROM of gcTrans, and the TempTableSQL joins of the filter fields.
        ' Each one must therefore work as a table identifier in generated SQL.
        lsAcctDesc = gcReportMisc.GetRptTempTableName("AD")
        lsAdjDesc = gcReportMisc.GetRptTempTableName("TR")
        lsPayersDesc = gcReportMisc.GetRptTempTableName("PR")
        lsFinClassDesc = gcReportMisc.GetRptTempTableName("FC")
        lsCreatedByDesc = gcReportMisc.GetRptTempTableName("CR")
        lsPatTypeDesc = gcReportMisc.GetRptTempTableName("PT")
        lsReazonCodeDesc = gcReportMisc.GetRptTempTableName("RC")
        lsReasonLinksMulti = gcReportMisc.GetRptTempTableName("R1")
        lsReasonLinksString = gcReportMisc.GetRptTempTableName("R2")
        lsClaimDesc = gcReportMisc.GetRptTempTableName("AP")
        lsReferDesc = gcReportMisc.GetRptTempTableName("RF")
        lsLocationDesc = gcReportMisc.GetRptTempTableName("LO")
        lsLocSubGrp1Desc = gcReportMisc.GetRptTempTableName("L1")
        lsLocSubGrp2Desc = gcReportMisc.GetRptTempTableName("L2")
        lsRsnSubGrp1Desc = gcReportMisc.GetRptTempTableName("P1")
        lsRsnSubGrp2Desc = gcReportMisc.GetRptTempTableName("P2")
        lsMrktPlanDesc = gcReportMisc.GetRptTempTableName("MP")

        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(1)
            ' Slot 1 is the working table that statement 1 creates and statements 2–89 fill. It is
            ' the only slot given TT_TEMP.
            .TempTblName = lsAcctDesc
            .TempTblType = BelraVo.TT_TEMP
            .TempTblAll = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(2)
            ' Filter field 30 joins the table in slot 2 on provider_id to restrict
            ' f.rendering_provider_id in the final select.
            .TempTblName = lsClaimDesc
            .TempTblType = BelraVo.TT_RENDERING_PROVIDER
            .TempTblAll = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(3)
            ' Filter field 31 joins the table in slot 3 on reason_code_id to restrict
            ' f.reason_code_id in the final select.
            .TempTblName = lsReazonCodeDesc
            .TempTblType = BelraVo.TT_RHD
            .TempTblAll = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(4)
            .TempTblName = lsAdjDesc
            ' The code list follows sType through the same three-way test used for filter fields
            ' 14, 18, 21 and 25 and for the amount column. Those filters join this slot's table on
            ' tran_code_id, so the branches must stay identical; otherwise a filter would look for
            ' a code list of a different type than the one registered here.
            If sType = "A" Then
                .TempTblType = BelraVo.TT_ADJ_CODE
            ElseIf sType = "R" Then
                .TempTblType = BelraVo.TT_REFUND_CODE
            Else
                .TempTblType = BelraVo.TT_PAY_CODE
            End If
            .TempTblAll = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(5)
            ' Filter fields 16 and 23 join this table's fin_class_id to pm.financial_class. It can
            ' therefore only restrict the inserts that join payer_mstr as pm.
            .TempTblName = lsFinClassDesc
            .TempTblType = BelraVo.TT_FINANCIAL_CLASS
            .TempTblAll = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(6)
            ' Filter field 29 joins this table's location_id to f.location_id in the final select.
            ' location_id is set only by statement 6, for encounter rows.
            .TempTblName = lsLocationDesc
            .TempTblType = BelraVo.TT_LOCATION
            .TempTblAll = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(7)
            .TempTblName = lsPayersDesc
            .TempTblType = BelraVo.TT_PRACTICE
            ' Slot 7 is the only slot with TempTblAll set to False. Its table is joined on
            ' practice_id by filter fields 15, 19, 22 and 26, one for each of the four insert
            ' statements.
            .TempTblAll = False
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(8)
            ' Filter fields 17, 20, 24 and 27 join this table's user_id to t.created_by, one field
            ' per insert statement.
            .TempTblName = lsCreatedByDesc
            .TempTblType = BelraVo.TT_BATCH_CLOSED_BY
            .TempTblAll = True
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'PT Temp Tables
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        With gacTempTbls(9)
            ' Filter field 28 joins this table's pat_type_id to f.patient_type_id. That value
            ' comes from the encounter in statement 6, so the filter only affects the final
            ' select.
            .TempTblName = lsPatTypeDesc
            .TempTblType = BelraVo.TT_PATIENT_TYPE
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            .TempTblName = lsLocSubGrp1Desc
            .TempTblType = BelraVo.TT_LOCATION_SUBGROUPING1
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = lsLocSubGrp2Desc
            .TempTblType = BelraVo.TT_LOCATION_SUBGROUPING2
            .TempTblAll = True
        End With


        With gacTempTbls(12)
            .TempTblName = lsRsnSubGrp1Desc
            .TempTblType = BelraVo.TT_REASON_CODE_SUBGROUPING1
            .TempTblAll = True
        End With

        With gacTempTbls(13)
            .TempTblName = lsRsnSubGrp2Desc
            .TempTblType = BelraVo.TT_REASON_CODE_SUBGROUPING2
            .TempTblAll = True
        End With

        With gacTempTbls(14)
            ' Filter field 32 joins this table on mrkt_plan. The f.mrkt_plan value it compares is
            ' written by statement 58.
            .TempTblName = lsMrktPlanDesc
            .TempTblType = BelraVo.TT_MARKETING_PLAN
            .TempTblAll = True
        End With

        With gacTempTbls(15)
            ' Filter field 33 joins this table's provider_id to f.refer_provider_id, which
            ' statement 6 copies from the encounter.
            .TempTblName = lsReferDesc
            .TempTblType = BelraVo.TT_REFERRING_PROVIDER
            .TempTblAll = True
        End With

        With gacTempTbls(16)
            .TempTblName = lsReasonLinksMulti
            ' Slots 16 and 17 are given the literal type numbers 74 and 75 instead of named
            ' BelraVo constants, so a search for the constant names will not find these two
            ' registrations.
            .TempTblType = 74
            .TempTblAll = True
        End With
        With gacTempTbls(17)
            .TempTblName = lsReasonLinksString
            .TempTblType = 75
            .TempTblAll = True
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Set up the gacTransTS table for the SQL Statements
        ' It is easier for me to load the gacTransTS table with the appropriate
        '    SQL Statements because I can see the value of quotes, commas, etc.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        gacTransTS = Nothing
        ' Statements occupy indexes 1 to 89 and slot 0 stays Nothing. Other code in this routine
        ' refers to statements by index: the filter fields use 2–5, and many column SQLStatement
        ' strings use 8–89. Inserting a statement in the middle would shift every later index, and
        ' all of those references would have to be shifted with it.
        ReDim gacTransTS(89)
        gayFilterSQLType = Nothing
        ' gayFilterSQLType has the same bounds as gacTransTS, so entry n describes statement n.
        ReDim gayFilterSQLType(89)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            ' Every statement starts as Union_All_Only. Only the four insert statements, 2 to 5,
            ' are changed just below.
            gayFilterSQLType(i) = Union_All_Only
        Next i
        ' Statement 2 gets the literal 15, statement 3 Refund_Only, statement 4 Payments_Only and
        ' statement 5 the literal 16. These are indexed by statement number, like the SQLStatement
        ' values of filter fields 1–27.
        gayFilterSQLType(2) = 15
        gayFilterSQLType(3) = Refund_Only
        gayFilterSQLType(4) = Payments_Only
        gayFilterSQLType(5) = 16


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '1. create temp table
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        sSQL = gcODBC.CreateTempTableConversion(lsAcctDesc, Nothing) &
           " (practice_id char(4) not null, " &
                "practice_name varchar(40) null, " &
                "location_id uniqueidentifier null, " &
                "trans_id uniqueidentifier null, " &
                "post_date char(8) null, " &
                "post_ind char(1) null, " &
                "source_type char(1) null, " &
                "source_type_desc varchar(30) null, " &
                "batch_date char(8) null, " &
                "batch_nbr char(4) null, " &
                "batch_description varchar(80) null, " &
                "tracking_desc_40 varchar(80) null, " &
                "source_id uniqueidentifier not null, " &
                "enc_nbr numeric null, " &
                "name varchar(150) null, " &
                "person_id uniqueidentifier null, " &
                "insured_person_id uniqueidentifier null, " &
                "insured_last_name varchar(60) null, " &
                "insured_first_name varchar(60) null, " &
                "insured_middle_name varchar(25) null, " &
                "approved_amt money null, " &
                "billed_amt money null, " &
                "refer_provider_id uniqueidentifier null, " &
                "refer_name varchar(78) null, " &
                "tran_date datetime null, " &
                "tran_code_id uniqueidentifier null, " &
                "tran_amt money null, " &
                "source char(1) null, " &
                "payer_id uniqueidentifier null, " &
                "person_payer_id uniqueidentifier null, " &
                "payer_name varchar(40) null, " &
                "financial_class uniqueidentifier null, " &
                "financial_class_desc varchar(100) null, " &
                "rendering_provider_id uniqueidentifier null, " &
                "attend_first_name varchar(25) null, " &
                "attend_middle_name varchar(25) null, " &
                "attend_last_name varchar(25) null, " &
                "create_timestamp datetime null, " &
                "created_by int null, " &
                "modify_timestamp datetime null, " &
                "modified_by int null, " &
                "closing_date char(8) null, " &
                 "admit_provider_id uniqueidentifier null, " &
                 "admit_provider_name varchar(78) null, " &
                 "consult1_provider_id uniqueidentifier null, " &
                 "consult1_provider_name varchar(78) null, " &
                 "consult2_provider_id uniqueidentifier null, " &
                 "consult2_provider_name varchar(78) null, " &
                 "supervisor_provider_id uniqueidentifier null, " &
                 "supervisor_provider_name varchar(78) null, " &
                 "trans_status char(1) null, " &
                 "trans_status_desc varchar(30) null, " &
                 "reason_code_id uniqueidentifier null, " &
                 "reason_code_desc varchar(2600) null, " &
                 "midlevel_id uniqueidentifier null, " &
                 "mid_last_name varchar(25) NULL, " &
                 "mid_first_name varchar(25) NULL, " &
                 "mid_middle_name varchar(25) NULL, " &
                 "final_bill_date char(8) null, " &
                 "last_bill_date char(8) null, " &
                 "date_of_birth char(8) null, " &
                 "patient_age char(8) null, " &
                 "patient_age_unformatted integer null, " &
                 "patient_age_dos_unformatted integer null, " &
                 "address_line_1 varchar(55) null, " &
                 "address_line_2 varchar(55) null, " &
                 "city varchar(35) null, " &
                 "state char(3) null, " &
                 "zip char(9) null, " &
                 "country_id uniqueidentifier null,  " &
                 "county_id uniqueidentifier null, " &
                 "county_desc varchar(100) null, " &
                 "sex char(1) null, " &
                 "sex_desc varchar(30) null, " &
                "override_closing_date char(8) null, " &
                "patient_type_id uniqueidentifier null, " &
                "patient_type_desc varchar(100) null, " &
                "provider_subgrp1_id uniqueidentifier null, " &
                "provider_subgrp1_desc varchar(100) null, " &
                "provider_subgrp2_id uniqueidentifier null, " &
                "provider_subgrp2_desc varchar(100) null, " &
                "library_id uniqueidentifier null, " &
                "reazon_code char(7) null, " &
                "ud_demo1_id uniqueidentifier null, " &
                "ud_demo1 varchar(100) null, " &
                "ud_demo2_id uniqueidentifier null, " &
                "ud_demo2 varchar(100) null, " &
                "ud_demo3_id uniqueidentifier null, " &
                "ud_demo3 varchar(100) null, " &
                "ud_demo4_id uniqueidentifier null, " &
                "ud_demo4 varchar(100) null, " &
                "ud_demo5_id uniqueidentifier null, " &
                "ud_demo5 varchar(100) null, " &
                "ud_demo6_id uniqueidentifier null, " &
                "ud_demo6 varchar(100) null, " &
                "ud_demo7_id uniqueidentifier null, " &
                "ud_demo7 varchar(100) null, " &
                "ud_demo8_id uniqueidentifier null, " &
                "ud_demo8 varchar(100) null, " &
                "ud_demo9_id uniqueidentifier null, " &
                "ud_demo9 varchar(100) null, " &
                "ud_demo10_id uniqueidentifier null, " &
                "ud_demo10 varchar(100) null, " &
                "ud_demo11_id uniqueidentifier null, " &
                "ud_demo11 varchar(100) null, " &
                "ud_demo12_id uniqueidentifier null, " &
                "ud_demo12 varchar(100) null, " &
                "ud_demo13_id uniqueidentifier null, " &
                "ud_demo13 varchar(100) null, " &
                "ud_demo14_id uniqueidentifier null, " &
                "ud_demo14 varchar(100) null, " &
                "enc_rendering_id uniqueidentifier null, " &
                "enc_rendering_name varchar(78) null, " &
                "location_name varchar(40) null, " &
                "location_subgrouping1_id uniqueidentifier null, " &
                "location_subgrouping2_id uniqueidentifier null, " &
                "location_subgrouping1_desc varchar(100) null, " &
                "location_subgrouping2_desc varchar(100) null, " &
                "fqhc_enc_ind char(1) null, " &
                "person_nbr char(12) null, " &
                 "pat_prov_name_1 varchar(75), " &
                 "pat_prov_name_2 varchar(75), " &
                 "pat_prov_name_3 varchar(75), " &
                 "pat_prov_name_4 varchar(75), " &
                 "pat_prov_name_5 varchar(75), " &
                 "pat_prov_name_6 varchar(75), " &
                 "pat_prov_name_7 varchar(75), " &
                 "pat_prov_name_8 varchar(75), " &
                 "pat_prov_name_9 varchar(75), " &
                 "pat_prov_name_10 varchar(75), " &
                 "pat_prov_name_11 varchar(75), " &
                 "pat_prov_name_12 varchar(75), " &
                "enc_date char(8) null, " &
                "mrkt_plan_id uniqueidentifier null, " &
                "mrkt_source_id uniqueidentifier null, " &
                "mrkt_source_type integer null, " &
                "mrkt_comments varchar(255) null, " &
                "mrkt_details varchar(255), " &
                "mrkt_plan uniqueidentifier null, " &
                "marketing_desc varchar(40) null, " &
                "marketing_plan_desc varchar(100) null, " &
                "med_rec_nbr char(12) null, " &
                "reason_code_subgrouping1_id uniqueidentifier null, " &
                "reason_code_subgrouping2_id uniqueidentifier null, " &
                "reason_code_subgrp1_desc varchar(100) null, " &
                "reason_code_subgrp2_desc varchar(100) null, " &
                "uds_homeless_status_id uniqueidentifier null, " &
                "uds_homeless_status_desc varchar(100) null, " &
                "uds_migrant_worker_status_id uniqueidentifier null, " &
                "uds_migrant_worker_status_desc varchar(100) null, " &
                "uds_language_barrier_id uniqueidentifier null, " &
                "uds_language_barrier_desc varchar(100) null, " &
                "uds_primary_med_coverage_id uniqueidentifier null, " &
                "uds_primary_med_coverage_desc varchar(100) null, " &
                "race_desc varchar(255), " &
                "ethnicity_id uniqueidentifier null, " &
                "ethnicity_desc varchar(100) null, " &
                "uds_tribal_affiliation_id uniqueidentifier null, " &
                "uds_tribal_affiliation_desc varchar(100) null, " &
                "uds_blood_quantum_id uniqueidentifier null, " &
                "uds_blood_quantum_desc varchar(100) null, " &
                "uds_school_hlth_ctr_id uniqueidentifier null, " &
                "uds_school_hlth_ctr_desc varchar(100), " &
                "uds_pub_hsng_pri_care_id uniqueidentifier null, " &
                "uds_pub_hsng_pri_care_desc varchar(100) null, " &
                "uds_veteran_status char(1) null, " &
                "uds_veteran_status_desc varchar(100) null, " &
                "uds_consent_to_treat_ind char(1) null, " &
                "ent_batch_nbr char(4) null, " &
                "ent_batch_date char(8) null, " &
                "uds_descendancy_id uniqueidentifier null, " &
                "uds_descendancy_desc varchar(100) null, " &
                "uds_ihs_elig_status_id uniqueidentifier null, " &
                "uds_ihs_elig_status_desc varchar(100) null, " &
                "uds_tribal_class_id uniqueidentifier null, " &
                "uds_tribal_class_desc varchar(100) null, " &
                "uds_consent_to_treat_date char(8) null, " &
                "community_code_id uniqueidentifier null, " &
                "community_code_desc varchar(100), " &
                "enc_homeless_status_id uniqueidentifier, " &
                "enc_homeless_status_desc varchar(100) null, " &
                "primary_dental_prov_id uniqueidentifier null, " &
                "primary_dental_prov_name varchar(75) null, " &
                "cc_vendor_nbr varchar(50) null," &
                "patient_age_in_months integer null," &
                "patient_age_in_months_on_dos integer null, " &
                "cc_vendor_processor_name varchar(50) null, " &
                "merchant_id varchar(50) null, " &
                "agency_id uniqueidentifier null, " &
                "agency_description varchar(40) null, " &
                "transaction_notes varchar(8000) null, " &
                "contracted_payer_ind char(1) null, " &
                "refund_address_line1 varchar(55) null, " &
                "refund_address_line2 varchar(55) null, " &
                "refund_city varchar(35) null, " &
                "refund_state varchar(3) null, " &
                "refund_zip char(9) null, " &
                "refund_country_id uniqueidentifier null,  " &
                "refund_county_id uniqueidentifier null, " &
                "refund_county_desc varchar(100) null, " &
                "resubmission_reference_nbr varchar(50) null," &
                "trans_batch_category_id uniqueidentifier null, " &
                "trans_batch_category VARCHAR(100) null, " &
                "enc_status char(1) null, " &
                "section_name varchar(40) null, " &
                "refund_to_name varchar(50) null," &
                "refund_ud_field1 varchar(50) null," &
                "refund_ud_field2 varchar(50)," &
                "refund_ud_field3 varchar(50)," &
                "refund_ud_field4 varchar(50)," &
                "refund_ud_field5 varchar(50) null," &
                "refund_ud_field6 varchar(50)," &
                "refund_ud_field7 varchar(50) null," &
                "refund_ud_field8 varchar(50)," &
                "refund_ud_field9 varchar(50)," &
                "refund_ud_field10 varchar(50) )" & gcODBC.CreateTempTableOnCommitPreserveRows
        ' Statement 1 creates the single wide table that every later statement writes into. Only
        ' practice_id and source_id are declared not null, so an inserted transaction lacking
        ' either would make its insert fail. Everything else may start empty, because the inserts
        ' fill only transaction, batch, payer, reason-code and vendor columns and the UPDATE steps
        ' fill the rest. The text ends with whatever gcODBC.CreateTempTableOnCommitPreserveRows
        ' returns.
        gacTransTS(1).Sql = sSQL

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'fill in the acctdesc table
        ' This is to fill the temp table using the Unique indexes to improve performance.
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        sSQL = "INSERT into " & lsAcctDesc & "(practice_id, trans_id, post_date, " &
                            "post_ind, source_type, batch_date, batch_nbr, " &
                            "tracking_desc_40, source_id, person_id, insured_person_id, " &
                            "approved_amt, billed_amt, " &
                            "tran_date, tran_code_id, tran_amt, source, payer_id, " &
                            "person_payer_id, financial_class, create_timestamp, created_by, " &
                            "modify_timestamp, modified_by, closing_date, " &
                            "override_closing_date, library_id, reason_code_id, batch_description, ent_batch_nbr, ent_batch_date, transaction_notes, contracted_payer_ind, refund_address_line1, " &
                            "refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id, refund_county_id, resubmission_reference_nbr, trans_batch_category_id, refund_to_name, refund_ud_field1 ,refund_ud_field2 ,refund_ud_field3 ,refund_ud_field4 ,refund_ud_field5 ,refund_ud_field6,refund_ud_field7,refund_ud_field8,refund_ud_field9,refund_ud_field10 ) " &
               "SELECT t.practice_id, t.trans_id, t.post_date, " &
               "t.post_ind, t.source_type, t.batch_date, t.batch_nbr, " &
               "t.tracking_desc_40, t.source_id, t.person_id, t.insured_person_id, " &
                     "t.approved_amt, t.billed_amt, " &
               "t.tran_date, t.tran_code_id, t.tran_amt, t.source, pm.payer_id, " &
               "t.person_payer_id, pm.financial_class, t.create_timestamp, t.created_by, " &
               "t.modify_timestamp, t.modified_by, t.closing_date, " &
               "t.override_closing_date, rcl.library_id, rcl.reason_code_id, b.description, b.ent_batch_nbr, b.ent_batch_date, t.transaction_notes, pm.contracted_payer_ind " &
               ", t.refund_address_line1, " &
                           "t.refund_address_line2, t.refund_city, t.refund_state, t.refund_zip, t.refund_country_id, t.refund_county_id, t.resubmission_reference_nbr, b.trans_batch_category_id, t.refund_to_name,ve.ud_field1,ve.ud_field2,ve.ud_field3,ve.ud_field4,ve.ud_field5,ve.ud_field6,ve.ud_field7,ve.ud_field8,ve.ud_field9,ve.ud_field10 " &
               "FROM transactions t " &
               "left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id " &
               " INNER JOIN payer_mstr pm ON t.payer_id = pm.payer_id " &
               " LEFT OUTER JOIN reason_code_links rcl ON t.trans_id = rcl.trans_id and rcl.reason_code_type in ('T','A') " &
               " left outer join vendor_ext ve on (t.external_id1 = ve.vendor_ext_id and t.external_id2 = ve.pay_to_code) " &
               " WHERE t.post_ind = 'Y' " &
               "and t.type = '" & gcODBC.DBCheckSingleQuotes(sType) & "' "

        ' Statement 2 copies posted transactions (post_ind 'Y') of type sType that have a payer.
        ' The INNER JOIN to payer_mstr drops any transaction whose payer_id is null or unmatched,
        ' and it supplies payer_id, financial_class and contracted_payer_ind. Only reason-code
        ' links of type 'T' or 'A' are joined. A transaction with several such links yields one
        ' row per link, each carrying the full tran_amt, and a transaction with none yields one
        ' row with null reason-code columns.
        gacTransTS(2).Sql = sSQL


        'Insert the Tran where the payer_id is null Since , we are supporting both Inner join and Left outer join we have to insert twice with joins and without joins. 
        ' Even if right part of join is null Inner + Outer join will give us result record
        sSQL = "INSERT into " & lsAcctDesc & "(practice_id, trans_id, post_date, " &
                            "post_ind, source_type, batch_date, batch_nbr, " &
                            "tracking_desc_40, source_id, person_id, insured_person_id, " &
                            "approved_amt, billed_amt, " &
                            "tran_date, tran_code_id, tran_amt, source, " &
                            "create_timestamp, created_by, " &
                            "modify_timestamp, modified_by, closing_date, " &
                            "override_closing_date, library_id, reason_code_id, batch_description, ent_batch_nbr, ent_batch_date, transaction_notes, trans_batch_category_id, refund_address_line1, refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id, refund_county_id, refund_to_name, refund_ud_field1 ,refund_ud_field2 ,refund_ud_field3 ,refund_ud_field4 ,refund_ud_field5 ,refund_ud_field6,refund_ud_field7,refund_ud_field8,refund_ud_field9,refund_ud_field10 ) " &
               "SELECT t.practice_id, t.trans_id, post_date, " &
               "post_ind, source_type, t.batch_date, t.batch_nbr, " &
               "tracking_desc_40, t.source_id, t.person_id, insured_person_id, " &
                           "t.approved_amt, t.billed_amt, " &
               "tran_date, t.tran_code_id, tran_amt, t.source, " &
               "t.create_timestamp, t.created_by, " &
               "t.modify_timestamp, t.modified_by, closing_date, " &
               "override_closing_date, rcl.library_id, rcl.reason_code_id, b.description, b.ent_batch_nbr, b.ent_batch_date, t.transaction_notes, b.trans_batch_category_id, t.refund_address_line1, " &
               "t.refund_address_line2, t.refund_city, t.refund_state, t.refund_zip, t.refund_country_id, t.refund_county_id, t.refund_to_name,ve.ud_field1,ve.ud_field2,ve.ud_field3,ve.ud_field4,ve.ud_field5,ve.ud_field6,ve.ud_field7,ve.ud_field8,ve.ud_field9,ve.ud_field10 " &
               "FROM transactions t " &
               "left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id " &
               " LEFT OUTER JOIN reason_code_links rcl ON t.trans_id = rcl.trans_id and rcl.reason_code_type in ('T','A') left outer join vendor_ext ve on (t.external_id1 = ve.vendor_ext_id and t.external_id2 = ve.pay_to_code) " &
               "WHERE t.post_ind = 'Y' and t.type = '" & gcODBC.DBCheckSingleQuotes(sType) & "' and t.payer_id is null "

        ' Statement 3 is the posted counterpart for transactions whose payer_id is null. Its
        ' column list leaves out payer_id, person_payer_id, financial_class, contracted_payer_ind
        ' and resubmission_reference_nbr, so those stay null on its rows. A transaction whose
        ' payer_id is set but matches no payer_mstr row is inserted by neither statement 2 nor
        ' statement 3.
        gacTransTS(3).Sql = sSQL


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'fill in the acctdesc table
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        sSQL = "INSERT into " & lsAcctDesc & "(practice_id, trans_id, post_date, " &
                            "post_ind, source_type, batch_date, batch_nbr, " &
                            "tracking_desc_40, source_id, person_id, insured_person_id, " &
                            "approved_amt, billed_amt, " &
                            "tran_date, tran_code_id, tran_amt, source, payer_id, " &
                            "person_payer_id, financial_class, create_timestamp, created_by, " &
                            "modify_timestamp, modified_by, closing_date, " &
                            "override_closing_date, library_id, reason_code_id, batch_description, ent_batch_nbr, ent_batch_date, transaction_notes, contracted_payer_ind, refund_address_line1, " &
                            "refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id, refund_county_id, resubmission_reference_nbr, trans_batch_category_id, refund_to_name, refund_ud_field1 ,refund_ud_field2 ,refund_ud_field3 ,refund_ud_field4 ,refund_ud_field5 ,refund_ud_field6,refund_ud_field7,refund_ud_field8,refund_ud_field9,refund_ud_field10 ) " &
               "SELECT t.practice_id, t.trans_id, t.post_date, " &
               "t.post_ind, t.source_type, t.batch_date, t.batch_nbr, " &
               "t.tracking_desc_40, t.source_id, t.person_id, t.insured_person_id, " &
               "t.approved_amt, t.billed_amt, " &
               "t.tran_date, t.tran_code_id, t.tran_amt, t.source, pm.payer_id, " &
               "t.person_payer_id, pm.financial_class, t.create_timestamp, t.created_by, " &
               "t.modify_timestamp, t.modified_by, t.closing_date, " &
               "t.override_closing_date, rcl.library_id, rcl.reason_code_id, b.description, b.ent_batch_nbr, b.ent_batch_date, t.transaction_notes, pm.contracted_payer_ind " &
               ", t.refund_address_line1, " &
                           "t.refund_address_line2, t.refund_city, t.refund_state, t.refund_zip, t.refund_country_id, t.refund_county_id, t.resubmission_reference_nbr, b.trans_batch_category_id, t.refund_to_name,ve.ud_field1,ve.ud_field2,ve.ud_field3,ve.ud_field4,ve.ud_field5,ve.ud_field6,ve.ud_field7,ve.ud_field8,ve.ud_field9,ve.ud_field10 " &
               "FROM transactions t " &
               "left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id " &
               " INNER JOIN payer_mstr pm ON t.payer_id = pm.payer_id " &
               " LEFT OUTER JOIN reason_code_links rcl ON t.trans_id = rcl.trans_id and rcl.reason_code_type in ('T','A') left outer join vendor_ext ve on (t.external_id1 = ve.vendor_ext_id and t.external_id2 = ve.pay_to_code) " &
               " WHERE t.post_ind = 'N' " &
               "and t.type = '" & gcODBC.DBCheckSingleQuotes(sType) & "' "

        ' Statement 4 repeats statement 2 for unposted transactions (post_ind 'N'). The post date
        ' and process date filters are registered only for statements 2 and 3, so its only date
        ' restriction is the tran date in filter field 7.
        gacTransTS(4).Sql = sSQL

        sSQL = "INSERT into " & lsAcctDesc & "(practice_id, trans_id, post_date, " &
                            "post_ind, source_type, batch_date, batch_nbr, " &
                            "tracking_desc_40, source_id, person_id, insured_person_id, " &
                            "approved_amt, billed_amt, " &
                            "tran_date, tran_code_id, tran_amt, source, " &
                            "create_timestamp, created_by, " &
                            "modify_timestamp, modified_by, closing_date, " &
                            "override_closing_date, library_id, reason_code_id, batch_description, ent_batch_nbr, ent_batch_date, transaction_notes,trans_batch_category_id,  refund_address_line1, refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id, refund_county_id, refund_to_name, refund_ud_field1 ,refund_ud_field2 ,refund_ud_field3 ,refund_ud_field4 ,refund_ud_field5 ,refund_ud_field6,refund_ud_field7,refund_ud_field8,refund_ud_field9,refund_ud_field10 ) " &
               "SELECT t.practice_id, t.trans_id, post_date, " &
               "post_ind, source_type, t.batch_date, t.batch_nbr, " &
               "tracking_desc_40, t.source_id, t.person_id, insured_person_id, " &
                            "t.approved_amt, t.billed_amt, " &
               "tran_date, t.tran_code_id, tran_amt, t.source, " &
               "t.create_timestamp, t.created_by, " &
               "t.modify_timestamp, t.modified_by, closing_date, " &
               "override_closing_date, rcl.library_id, rcl.reason_code_id, b.description, b.ent_batch_nbr, b.ent_batch_date, t.transaction_notes, b.trans_batch_category_id, t.refund_address_line1, " &
               "t.refund_address_line2, t.refund_city, t.refund_state, t.refund_zip, t.refund_country_id, t.refund_county_id, t.refund_to_name,ve.ud_field1,ve.ud_field2,ve.ud_field3,ve.ud_field4,ve.ud_field5,ve.ud_field6,ve.ud_field7,ve.ud_field8,ve.ud_field9,ve.ud_field10 " &
               "FROM transactions t " &
               "left outer join batches b ON t.batch_nbr = b.batch_nbr and t.batch_date = b.batch_date and t.practice_id = b.practice_id " &
               " LEFT OUTER JOIN reason_code_links rcl ON t.trans_id = rcl.trans_id and rcl.reason_code_type in ('T','A') left outer join vendor_ext ve on (t.external_id1 = ve.vendor_ext_id and t.external_id2 = ve.pay_to_code)  " &
               "WHERE t.post_ind = 'N' and t.type = '" & gcODBC.DBCheckSingleQuotes(sType) & "' and t.payer_id is null "

        ' Statement 5 is the unposted, null-payer counterpart of statement 3 and leaves the same
        ' payer columns null. Filter field 8 gives it a tran date range, and no financial-class
        ' filter is attached because it has no pm alias. A transaction whose post_ind is neither
        ' 'Y' nor 'N' is inserted by none of statements 2–5.
        gacTransTS(5).Sql = sSQL


        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'named for Patient or Guarantor or insured
        sSQL = "UPDATE " & lsAcctDesc & " SET refer_name = pe.refer_provider_name~ " &
           "consult1_provider_name = pe.consult1_provider_name~ " &
           "refer_provider_id = pe.refer_provider_id~ " &
           "consult1_provider_id = pe.consult1_provider_id~ " &
           "consult2_provider_id = pe.consult2_provider_id~ " &
           "consult2_provider_name = pe.consult2_provider_name~ " &
           "admit_provider_id = pe.admit_provider_id~ " &
           "admit_provider_name = pe.admit_provider_name~ " &
           "supervisor_provider_id = pe.supervisor_provider_id~ " &
           "final_bill_date = pe.final_bill_date~ " &
           "last_bill_date = pe.last_bill_date~ " &
           "patient_type_id = pe.patient_type_id~ " &
           "location_id = pe.location_id~ " &
           "rendering_provider_id = pe.rendering_provider_id~ " &
           "enc_nbr = pe.enc_nbr~ " &
           "fqhc_enc_ind = pe.fqhc_enc_ind~ " &
           "enc_date = " & gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & "~ " &
           "mrkt_plan_id = pe.mrkt_plan_id~ " &
           "mrkt_source_id = pe.mrkt_source_id~ " &
           "mrkt_source_type = pe.mrkt_source_type~ " &
           "mrkt_comments = pe.mrkt_comments~ " &
           "mrkt_details = pe.mrkt_details~ " &
           "enc_homeless_status_id = pe.uds_homeless_status_id~ " &
           "agency_id = pe.agency_id~ " &
           "enc_status=pe.enc_status~ " &
           "section_name = " & _
           " CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' " &
           "WHEN pe.enc_status = 'A' THEN 'Bad Debt' " &
           "WHEN pe.enc_status = 'I' THEN 'In Progress' " & _
           " ELSE 'Accounts Receivable' " &
           "END " &
        " FROM patient_encounter pe " &
           "WHERE " & lsAcctDesc & ".practice_id = pe.practice_id and " &
           "" & lsAcctDesc & ".source_id = pe.enc_id and " &
           "" & lsAcctDesc & ".source_type = 'V'"
        ' The assignments here are separated by ~ rather than commas because the CASE contains
        ' commas inside its IN list. The separator passed to OracleUpdateStatementConversion
        ' matches the character placed between assignments. The statements below follow the same
        ' pairing: "~" where an expression has commas of its own, "," where the assignments are
        ' plain.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 6 touches only encounter rows (source_type 'V'), matching source_id to
        ' pe.enc_id within the same practice. Later steps read what it copies: 10–15 the provider
        ' ids, 41 location_id, 42 patient_type_id, 7 and 46–57 enc_date, and 58–62 the marketing
        ' fields. It must therefore run before all of them. For section_name, enc_status 'A' gives
        ' 'Bad Debt' and 'I' gives 'In Progress'; 'B', 'U', 'H', 'R', any other value and null
        ' give 'Accounts Receivable'. Rows of other source types keep a null section_name.
        gacTransTS(6).Sql = sSQL

        ' Whole years on SQL Server are DATEDIFF(YY) minus 1 while the birthday, as month*100+day,
        ' is still ahead. For example, birth 3/15 gives 315, now 2/10 gives 210, and a 10-year
        ' difference becomes 9; Oracle uses FLOOR(MONTHS_BETWEEN/12). Months subtract 1 when the
        ' birth day exceeds today's: 14 months with birth day 20 and current day 5 gives 13. The
        ' _dos variants use enc_date, which only statement 6 sets, so other rows get null.
        sSQL = "UPDATE " & lsAcctDesc & " SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ " &
           "date_of_birth = per.date_of_birth~ " &
           "patient_age = per.date_of_birth~ " &
           "city = per.city~ " &
           "zip = per.zip~ " &
           "country_id = per.country_id~ " &
           "sex = per.sex~ " &
           "address_line_1 = per.address_line_1~ " &
           "address_line_2 = per.address_line_2~ " &
           "state = per.state~ " &
           "county_id = per.county_id~ " &
           "person_nbr = per.person_nbr~ " &
           "med_rec_nbr = pat.med_rec_nbr~ " &
           "uds_homeless_status_id = per.uds_homeless_status_id~ " &
           "uds_migrant_worker_status_id = per.uds_migrant_worker_status_id~  " &
           "uds_language_barrier_id = per.uds_language_barrier_id~ " &
           "uds_primary_med_coverage_id = per.uds_primary_med_coverage_id~  " &
           "ethnicity_id = per.ethnicity_id~ " &
           "uds_tribal_affiliation_id = per.uds_tribal_affiliation_id~ " &
           "uds_blood_quantum_id = per.uds_blood_quantum_id~ " &
           "uds_school_hlth_ctr_id = per.uds_school_hlth_ctr_id~ " &
           "uds_pub_hsng_pri_care_id = per.uds_pub_hsng_pri_care_id~ " &
           "uds_veteran_status = per.uds_veteran_status~ " &
           "uds_consent_to_treat_ind = per.uds_consent_to_treat_ind~ " &
           "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~ " &
           "patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE, "TO_CHAR(FLOOR(MONTHS_BETWEEN(enc_date,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, enc_date) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(enc_date)*100 + DAY(enc_date)) ) THEN 1 ELSE 0 END") & "~ " &
           "uds_descendancy_id = per.uds_decendancy_id~ " &
           "uds_ihs_elig_status_id = per.uds_ihs_elig_status_id~ " &
           "uds_tribal_class_id = per.uds_tribal_class_id~ " &
           "uds_consent_to_treat_date = per.uds_consent_to_treat_date~ " &
           "community_code_id = per.community_code_id~ " &
           "primary_dental_prov_id = per.primary_dental_prov_id~  " &
           "Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.ORACLE, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " &
           "~ patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.ORACLE, "FLOOR(MONTHS_BETWEEN(enc_date,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, enc_date) - CASE WHEN (DAY(per.date_of_birth) > DAY(enc_date)) THEN 1 ElSE 0 END") & "  " &
           " "
        ' The comma join of person and patient is an inner join, so a person without a patient row
        ' in the row's practice is left completely untouched.
        sSQL = sSQL & "FROM person per, patient pat "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".person_id = per.person_id and " &
        "" & lsAcctDesc & ".practice_id = pat.practice_id and per.person_id = pat.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 7 fills the name, address, demographics and UDS ids from the person in each
        ' row's person_id. The name is last, comma-space, first, space, middle, with isnull
        ' turning each missing part into empty text; last 'Xa', first 'Yb' and a null middle give
        ' 'Xa, Yb ' with a trailing space. patient_age receives the raw date_of_birth text, not a
        ' number. Statements 19–22 later overwrite some of these columns for account and invoice
        ' rows.
        gacTransTS(7).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET insured_first_name = per.first_name~ " &
            "insured_middle_name = per.middle_name~ " &
            "insured_last_name = per.last_name "
        sSQL = sSQL & "FROM person per "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".insured_person_id = per.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 8 keeps the insured person's first, middle and last names in separate columns
        ' instead of concatenating them. The Insured Name column refers to all three and points
        ' back here with SQLStatement "8". Rows with a null insured_person_id keep null parts.
        gacTransTS(8).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET financial_class_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class' and " &
        "" & lsAcctDesc & ".payer_id is not null "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 9 turns the financial_class id, copied from payer_mstr by statements 2 and 4,
        ' into its fin_class description. The payer_id is not null test confines it to those rows,
        ' since statements 3 and 5 leave payer_id null.
        gacTransTS(9).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET admit_provider_name = isnull(pm.last_name,'') " &
                   gcODBC.GetDBConcat() & " ', ' " &
                   gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " &
                   gcODBC.GetDBConcat() & " ' ' " &
                   gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " &
                   "FROM provider_mstr pm " &
                   "WHERE " & lsAcctDesc & ".admit_provider_id = pm.provider_id and " &
                   "admit_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statements 10 to 14 share one pattern. For a provider id copied from the encounter by
        ' statement 6, the matching provider_mstr name is written as last, comma-space, first,
        ' space, middle. Rows whose id is null or matches no provider keep whatever statement 6
        ' stored, which for admit_provider_name is the encounter's own text.
        gacTransTS(10).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET consult2_provider_name = isnull(pm.last_name,'') " &
                    gcODBC.GetDBConcat() & " ', ' " &
                    gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " &
                    gcODBC.GetDBConcat() & " ' ' " &
                    gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " &
                    "FROM provider_mstr pm " &
                    "WHERE " & lsAcctDesc & ".consult2_provider_id = pm.provider_id and " &
                    "consult2_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 11 applies the pattern to the second consultant and replaces the
        ' consult2_provider_name copied from the encounter whenever consult2_provider_id resolves.
        gacTransTS(11).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET refer_name = isnull(pm.last_name,'') " &
                   gcODBC.GetDBConcat() & " ', ' " &
                   gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " &
                   gcODBC.GetDBConcat() & " ' ' " &
                   gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " &
                   "FROM provider_mstr pm " &
                   "WHERE " & lsAcctDesc & ".refer_provider_id = pm.provider_id and " &
                   "refer_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 12 overwrites the refer_name that statement 6 copied from
        ' pe.refer_provider_name whenever refer_provider_id matches a provider. The provider_mstr
        ' spelling therefore wins over the encounter's stored text.
        gacTransTS(12).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET consult1_provider_name = isnull(pm.last_name,'') " &
                    gcODBC.GetDBConcat() & " ', ' " &
                    gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " &
                    gcODBC.GetDBConcat() & " ' ' " &
                    gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " &
                    "FROM provider_mstr pm " &
                    "WHERE " & lsAcctDesc & ".consult1_provider_id = pm.provider_id and " &
                    "consult1_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 13 likewise replaces the consult1_provider_name copied by statement 6. Without
        ' a matching provider, the encounter's text remains.
        gacTransTS(13).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET supervisor_provider_name = isnull(pm.last_name,'') " &
                   gcODBC.GetDBConcat() & " ', ' " &
                   gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " &
                   gcODBC.GetDBConcat() & " ' ' " &
                   gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " &
                   "FROM provider_mstr pm " &
                   "WHERE " & lsAcctDesc & ".supervisor_provider_id = pm.provider_id and " &
                   "supervisor_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 6 copies supervisor_provider_id but not a supervisor name.
        ' supervisor_provider_name therefore stays null unless this step finds the provider.
        gacTransTS(14).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET attend_first_name = pm.first_name, attend_middle_name = pm.middle_name, attend_last_name = pm.last_name, " &
                  "provider_subgrp1_id = pm.provider_subgrouping1_id, " &
                  "provider_subgrp2_id = pm.provider_subgrouping2_id "
        sSQL = sSQL & "FROM provider_mstr pm "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".rendering_provider_id = pm.provider_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 15 fills the rendering provider's three name parts and both provider
        ' subgrouping ids from rendering_provider_id, which only statement 6 sets. Statements 27
        ' and 28 read those subgrouping ids, so they must run after this one.
        gacTransTS(15).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET payer_name = pp.payer_name "
        sSQL = sSQL & "FROM person_payer pp "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".person_payer_id = pp.person_payer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 16 takes payer_name from person_payer. person_payer_id is inserted only by
        ' statements 2 and 4, so rows without a payer are skipped here and are labelled by
        ' statement 18.
        gacTransTS(16).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET practice_name = pr.practice_name "
        sSQL = sSQL & "FROM practice pr "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".practice_id = pr.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' practice_name is the first sort key of gcTrans and a page-break group column, so rows
        ' whose practice_id matches no practice would sort and group under a null name.
        gacTransTS(17).Sql = sSQL

        ' Statement 18 gives encounter rows without a payer a fixed label from the enterprise
        ' preference epWorkPayerDescriptionPatientPaperclaim, written into both
        ' financial_class_desc and payer_name. It comes after statements 9 and 16, which only
        ' touch rows that have a payer or person payer. The text is quote-escaped because it
        ' becomes a literal. This is a single-table UPDATE without FROM and is stored without
        ' OracleUpdateStatementConversion.
        sSQL = "UPDATE " & lsAcctDesc & " SET financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epWorkPayerDescriptionPatientPaperclaim, False))) & "', payer_name = '" & gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epWorkPayerDescriptionPatientPaperclaim, False))) & "' WHERE " & lsAcctDesc & ".payer_id is null and source_type = 'V'"
        gacTransTS(18).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ " &
           "enc_nbr = ac.acct_nbr~ " &
           "date_of_birth = per.date_of_birth~ " &
           "patient_age = per.date_of_birth~ " &
           "city = per.city~ " &
           "zip = per.zip~ " &
           "sex = per.sex~ " &
           "address_line_1 = per.address_line_1~ " &
           "address_line_2 = per.address_line_2~ " &
           "state = per.state~ " &
           "county_id = per.county_id~ " &
           "person_nbr = per.person_nbr~ " &
           "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~ " &
           "patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.ORACLE, "TO_CHAR(FLOOR(MONTHS_BETWEEN(enc_date,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, enc_date) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(enc_date)*100 + DAY(enc_date)) ) THEN 1 ELSE 0 END") & " " & _
                 "~Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.ORACLE, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " & _
                 "~ patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.ORACLE, "FLOOR(MONTHS_BETWEEN(enc_date,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, enc_date) - CASE WHEN (DAY(per.date_of_birth) > DAY(enc_date)) THEN 1 ElSE 0 END") & "  " & _
                 " "
        ' Comma joins act as inner joins, so an account whose guarantor is not a person, or whose
        ' person row is missing, is not changed by this step.
        sSQL = sSQL & "FROM accounts ac, person per "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".source_type in ('A','B') and " &
        "" & lsAcctDesc & ".practice_id = ac.practice_id and " &
        "" & lsAcctDesc & ".source_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 19 handles account rows (source_type 'A' or 'B') whose account guarantor type
        ' is 'P'. enc_nbr receives the account number, and name, address and ages come from the
        ' guarantor, replacing what statement 7 wrote from the transaction's person_id. For that
        ' reason it must run after statement 7. The date-of-service ages read enc_date, which
        ' account rows never receive, so those ages come out null.
        gacTransTS(19).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET name = emp.name, city = emp.city, zip = emp.zip, " &
                "enc_nbr = ac.acct_nbr, address_line_1 = emp.address_line_1, " &
                "address_line_2 = emp.address_line_2, state = emp.state, county_id = emp.county_id "
        sSQL = sSQL & "FROM accounts ac, employer_mstr emp "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".source_type in ('A','B') and " &
        "" & lsAcctDesc & ".practice_id = ac.practice_id and " &
        "" & lsAcctDesc & ".source_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 20 is the employer-guarantor ('E') branch for the same account rows. It sets
        ' no birth date, sex, person number or ages, so those keep statement 7's values or stay
        ' null.
        gacTransTS(20).Sql = sSQL


        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'')~ " &
               "city = per.city~ " &
               "zip = per.zip~ " &
                "enc_nbr = inv.invoice_nbr~ " &
                "address_line_1 = per.address_line_1~ " &
                "address_line_2 = per.address_line_2~ " &
                "state = per.state~ " &
                "county_id = per.county_id~ " &
                "person_nbr = per.person_nbr "
        sSQL = sSQL & "FROM invoices inv, accounts ac, person per  "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".source_type = 'I' and " &
        "" & lsAcctDesc & ".practice_id = inv.practice_id and " &
        "" & lsAcctDesc & ".source_id = inv.invoice_id and inv.practice_id = ac.practice_id and " &
              "inv.acct_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 21 reaches invoice rows (source_type 'I') through the invoice's account to a
        ' person guarantor and puts invoice_nbr into enc_nbr. After statements 6 and 19–22,
        ' enc_nbr holds an encounter, account or invoice number depending on source_type, and the
        ' E/I/A/B column shows it.
        gacTransTS(21).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET name = emp.name, city = emp.city, zip = emp.zip, " &
                "enc_nbr = inv.invoice_nbr, address_line_1 = emp.address_line_1, " &
                "address_line_2 = emp.address_line_2, " &
                "state = emp.state, county_id = emp.county_id "
        sSQL = sSQL & "FROM invoices inv, accounts ac, employer_mstr emp "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".source_type = 'I' and " &
        "" & lsAcctDesc & ".practice_id = inv.practice_id and " &
        "" & lsAcctDesc & ".source_id = inv.invoice_id and inv.practice_id = ac.practice_id and " &
              "inv.acct_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 22 is the employer-guarantor branch for invoice rows. As in statement 20,
        ' employers contribute name, address and county only.
        gacTransTS(22).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET attend_first_name = pm.first_name, attend_middle_name = pm.middle_name, attend_last_name = pm.last_name, " &
                  "provider_subgrp1_id = pm.provider_subgrouping1_id, " &
                  "provider_subgrp2_id = pm.provider_subgrouping2_id "
        sSQL = sSQL & "FROM provider_mstr pm "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".rendering_provider_id = pm.provider_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 23 has the same text as statement 15 and sets the same rendering provider name
        ' parts and subgrouping ids.
        gacTransTS(23).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET source_type_desc = ct.description FROM code_tables ct WHERE " & lsAcctDesc & ".source_type = ct.code and ct.code_type = 'sys_source' "
        ' Statement 24 describes source_type through code_tables of type 'sys_source'. The Src
        ' Type column points here with SQLStatement "24".
        gacTransTS(24).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET mid_first_name = pm.first_name, mid_middle_name = pm.middle_name, mid_last_name = pm.last_name "
        sSQL = sSQL & "FROM provider_mstr pm "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".midlevel_id = pm.provider_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 25 fills the three name parts that the additional-provider column
        ' (SQLStatement "25") reads, matching midlevel_id to a provider.
        gacTransTS(25).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET sex_desc = ct.description FROM code_tables ct WHERE " & lsAcctDesc & ".sex = ct.code and ct.code_type = 'sex' "
        ' Statement 26 describes the sex code written by statements 7, 19 and 21, using
        ' code_tables of type 'sex'.
        gacTransTS(26).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET provider_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsAcctDesc & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        ' Statements 27 and 28 use the same 'provider_subgrouping' list and differ only in which
        ' id column they match. Both depend on statement 15 (or 23) having copied the ids from
        ' provider_mstr.
        gacTransTS(27).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET provider_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsAcctDesc & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        gacTransTS(28).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET reazon_code = r.reazon_code, reason_code_desc = r.description, " &
           "reason_code_subgrouping1_id = r.reason_code_subgrouping1_id, " &
           "reason_code_subgrouping2_id = r.reason_code_subgrouping2_id " &
           "FROM reason_code_mstr r WHERE " & lsAcctDesc & ".reason_code_id = r.reason_code_id and " &
           "" & lsAcctDesc & ".library_id = r.library_id"
        ' Statement 29 requires both reason_code_id and library_id from the reason-code link to
        ' match. Rows inserted without a link keep reazon_code, the description and both
        ' subgrouping ids null, so statements 63 and 64 have nothing to describe for them.
        gacTransTS(29).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes

        sSQL = "UPDATE " & lsAcctDesc & " SET " &
           "" & lsAcctDesc & ".ud_demo1_id = pu.ud_demo1_id, " &
           "" & lsAcctDesc & ".ud_demo2_id = pu.ud_demo2_id, " &
           "" & lsAcctDesc & ".ud_demo3_id = pu.ud_demo3_id, " &
           "" & lsAcctDesc & ".ud_demo4_id = pu.ud_demo4_id, " &
           "" & lsAcctDesc & ".ud_demo5_id = pu.ud_demo5_id, " &
           "" & lsAcctDesc & ".ud_demo6_id = pu.ud_demo6_id, " &
           "" & lsAcctDesc & ".ud_demo7_id = pu.ud_demo7_id, " &
           "" & lsAcctDesc & ".ud_demo8_id = pu.ud_demo8_id, " &
           "" & lsAcctDesc & ".ud_demo9_id = pu.ud_demo9_id, " &
           "" & lsAcctDesc & ".ud_demo10_id = pu.ud_demo10_id, " &
           "" & lsAcctDesc & ".ud_demo11_id = pu.ud_demo11_id, " &
           "" & lsAcctDesc & ".ud_demo12_id = pu.ud_demo12_id, " &
           "" & lsAcctDesc & ".ud_demo13_id = pu.ud_demo13_id, " &
           "" & lsAcctDesc & ".ud_demo14_id = pu.ud_demo14_id "
        sSQL = sSQL & "FROM person_ud pu "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".person_id = pu.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 30 copies all fourteen user-defined demographic ids from person_ud by
        ' person_id. Statements 31–40 and 83–86 turn each id into its description.
        gacTransTS(30).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo1 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        ' Statements 31 to 40 each map one ud_demo id to its description in the mstr_lists type
        ' named after the column, for example 'ud_demo1'. Each is restricted to
        ' gcMisc.EnterpriseID, which is quote-escaped before being embedded. An id whose list item
        ' belongs to another enterprise leaves the description null.
        gacTransTS(31).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo2 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(32).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo3 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(33).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo4 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(34).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo5 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(35).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo6 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(36).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo7 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(37).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo8 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(38).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo9 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        gacTransTS(39).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo10 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and ml.enterprise_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.EnterpriseID) & "'"
        ' Statement 40 is the last of the enterprise-restricted ud_demo lookups. The ud_demo1 to
        ' ud_demo10 columns point to statements 31 through 40 in order.
        gacTransTS(40).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".location_name = l.location_name, " & lsAcctDesc & ".location_subgrouping1_id = l.location_subgrouping1_id, " & lsAcctDesc & ".location_subgrouping2_id = l.location_subgrouping2_id "
        sSQL = sSQL & "FROM location_mstr l "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".location_id = l.location_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, ",") 'replace commas within string before changing commas and quotes
        ' Statement 41 resolves the location name and both location subgrouping ids from the
        ' location_id copied by statement 6. Statements 43 and 44 depend on those ids.
        gacTransTS(41).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET patient_type_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".patient_type_id = ml.mstr_list_item_id and mstr_list_type = 'pat_type'"
        ' Statement 42 describes the patient_type_id that statement 6 copied from the encounter,
        ' using the 'pat_type' list.
        gacTransTS(42).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        ' Statements 43 and 44 share the 'location_subgrouping' list and differ only in which
        ' subgrouping id they match.
        gacTransTS(43).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"
        gacTransTS(44).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET county_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        ' Statement 45 describes the county_id written by statements 7 and 19–22. Statement 88
        ' applies the same 'county' list to the refund address.
        gacTransTS(45).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        'Should reverse # sequence if ORACLE changes to outer joins (+)
        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_1 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 1 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        ' Statements 46–57 each fill one of the twelve patient-provider slots; slot n takes
        ' provider descriptions for the row's person and practice with ud_pat_prov_nbr = n. A
        ' provider counts when enc_date lies between eff_date and exp_date, or both dates are
        ' blank or null, or enc_date is on or after eff_date with no exp_date. There is no outer
        ' WHERE, so every row is updated, and rows without a match get null. The subquery must
        ' yield at most one distinct description per row.
        gacTransTS(46).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_2 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 2 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        ' Non-encounter rows have a null enc_date, so the BETWEEN and the >= comparisons are
        ' unknown for them. Only a patient_provider row whose eff_date and exp_date are both blank
        ' or null can match such rows.
        gacTransTS(47).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_3 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 3 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(48).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_4 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 4 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(49).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_5 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 5 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(50).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_6 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 6 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(51).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_7 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 7 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(52).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_8 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 8 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(53).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_9 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 9 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(54).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_10 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 10 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(55).Sql = sSQL


        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_11 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 11 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(56).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET pat_prov_name_12 = (SELECT distinct pm.description " & _
                "from patient_provider pp, provider_mstr pm " & _
                "WHERE " & lsAcctDesc & ".person_id = pp.person_id and " & _
                "" & lsAcctDesc & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                "ud_pat_prov_nbr = 12 and " & _
                "((" & lsAcctDesc & ".enc_date BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                "" & lsAcctDesc & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        ' Statement 57 fills the twelfth slot. These correlated-subquery updates (46–57) are
        ' stored without OracleUpdateStatementConversion, unlike the UPDATE … FROM statements. The
        ' twelve Pat Prov columns point to them in order.
        gacTransTS(57).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET marketing_desc = mm.description~ " & _
                     "mrkt_plan = mm.mrkt_plan " & _
                     "FROM marketing_mstr mm " & _
                     "WHERE " & lsAcctDesc & ".practice_id = mm.practice_id and " & _
                     "" & lsAcctDesc & ".mrkt_plan_id = mm.plan_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 58 matches marketing_mstr on practice and plan id. It fills marketing_desc and
        ' the mrkt_plan id that statement 59 and filter field 32 both read, so it must run before
        ' statement 59.
        gacTransTS(58).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET marketing_plan_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 59 describes the mrkt_plan written by statement 58, using the 'mrkt_plan'
        ' list.
        gacTransTS(59).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET mrkt_comments = isnull(pm.last_name,'')" & gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & "isnull(pm.first_name,'')" & _
                  gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & "isnull(pm.middle_name,'')" & _
                  " FROM provider_mstr pm " & _
                  "WHERE " & lsAcctDesc & ".mrkt_source_id = pm.provider_id and " & _
                  "" & lsAcctDesc & ".mrkt_source_type = 0"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statements 60, 61 and 62 replace the mrkt_comments that statement 6 copied from the
        ' encounter with a name chosen by mrkt_source_type: 0 looks up a provider, 1 a person and
        ' 3 a location. Rows with any other source type keep the encounter's comment text.
        gacTransTS(60).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET mrkt_comments = isnull(per.last_name,'')" & gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & "isnull(per.first_name,'')" & _
                   gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & "isnull(per.middle_name,'')" & _
                   " FROM person per " & _
                   "WHERE " & lsAcctDesc & ".mrkt_source_id = per.person_id and " & _
                   "" & lsAcctDesc & ".mrkt_source_type = 1"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' For source type 1, the person's name uses the same last, comma-space, first, space,
        ' middle shape as the provider branch above.
        gacTransTS(61).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET mrkt_comments = lm.location_name " & _
                  "FROM location_mstr lm " & _
                  "WHERE " & lsAcctDesc & ".mrkt_source_id = lm.location_id and " & _
                  "" & lsAcctDesc & ".mrkt_source_type = 3"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' For source type 3, the location name is copied as is.
        gacTransTS(62).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET reason_code_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsAcctDesc & ".reason_code_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'reason_code_subgrouping' "
        ' Statements 63 and 64 describe the reason-code subgrouping ids written by statement 29.
        ' Both use the 'reason_code_subgrouping' list.
        gacTransTS(63).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET reason_code_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsAcctDesc & ".reason_code_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'reason_code_subgrouping' "
        gacTransTS(64).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_homeless_status_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        ' Statements 65–67 and 70–79 describe UDS ids copied from the person by statement 7.
        ' Statements 19–22 do not set these ids, so they reflect the transaction's person_id only.
        gacTransTS(65).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        gacTransTS(66).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_language_barrier_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        gacTransTS(67).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_primary_med_coverage_desc = pm.payer_name "
        ' When the enterprise preference epDeactivatePayersAndGrantors is true, the payer lookup
        ' is limited to payers listed for the current practice in practice_mstr_files with type
        ' 'PY', and the practice id is quote-escaped. In both branches payers whose delete_ind is
        ' 'Y' are skipped, so a coverage id pointing to such a payer leaves the description null.
        If CBool(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epDeactivatePayersAndGrantors, False)) Then
            sSQL = sSQL & "FROM payer_mstr pm, practice_mstr_files pmf " & _
                     "where pmf.practice_id = '" & gcODBC.DBCheckSingleQuotes(gcMisc.PracticeID) & "' and " &
                            "pmf.mstr_file_type = 'PY' and " &
                            "pmf.mstr_file_id = pm.payer_id and " &
                            "(delete_ind IS NULL or delete_ind <> 'Y') and " & _
                     "" & lsAcctDesc & ".uds_primary_med_coverage_id = pm.payer_id "

        Else
            sSQL = sSQL & "FROM payer_mstr pm " & _
                         "where (delete_ind IS NULL or delete_ind <> 'Y') and " & _
                         "" & lsAcctDesc & ".uds_primary_med_coverage_id = pm.payer_id "
        End If
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 68 stores the coverage id's payer name rather than a list description, which
        ' is why it reads payer_mstr instead of mstr_lists.
        gacTransTS(68).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET race_desc =  dbo.fn_get_person_race(" & lsAcctDesc & ".person_id)"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        ' Statement 69 has no WHERE clause. Every row's race_desc is recomputed by calling the
        ' database function dbo.fn_get_person_race with that row's person_id.
        gacTransTS(69).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET ethnicity_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        ' Statement 70 describes the ethnicity_id copied by statement 7, using the 'ethnicity'
        ' list.
        gacTransTS(70).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        gacTransTS(71).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        gacTransTS(72).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        gacTransTS(73).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        gacTransTS(74).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_veteran_status_desc = ct.description " & _
                     "FROM code_tables ct " & _
                     "WHERE " & lsAcctDesc & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        ' Statement 75 differs from its neighbours: the veteran status is a code looked up in
        ' code_tables, not an id in mstr_lists.
        gacTransTS(75).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_descendancy_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        ' The temp column is uds_descendancy_id, but statement 7 fills it from
        ' per.uds_decendancy_id and this step matches the list type 'uds_decendancy'. These
        ' spellings are taken as they stand.
        gacTransTS(76).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc " & _
                     " FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        gacTransTS(77).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET uds_tribal_class_desc = ml.mstr_list_item_desc " & _
                     " FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        ' The list type here is 'uds_tribal_classification', which is longer than the
        ' uds_tribal_class column names.
        gacTransTS(78).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET community_code_desc = ml.mstr_list_item_desc " & _
                     "FROM mstr_lists ml " & _
                     "WHERE " & lsAcctDesc & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        ' Statement 79 uses the 'uds_community_code' list for the community_code_id copied by
        ' statement 7.
        gacTransTS(79).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET enc_homeless_status_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lsAcctDesc & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        ' Statement 80 reuses the 'uds_homeless_status' list of statement 65, this time for the
        ' encounter's homeless status copied by statement 6.
        gacTransTS(80).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")


        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET primary_dental_prov_name = pm.description " & _
                     "FROM provider_mstr pm " & _
                     "WHERE " & lsAcctDesc & ".primary_dental_prov_id = pm.provider_id and " & _
                     "" & lsAcctDesc & ".primary_dental_prov_id is not null "
        ' Statement 81 stores the provider's single description field, not the composed name used
        ' for the other provider columns.
        gacTransTS(81).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        sSQL = "UPDATE " & lsAcctDesc & " "
        sSQL = sSQL & "SET cc_vendor_nbr = e.cc_vendor_nbr, " & _
                    "cc_vendor_processor_name = e.cc_vendor_processor_name, " & _
                    "merchant_id = e.merchant_id " & _
                      "FROM etransactions e " & _
                      "WHERE " & lsAcctDesc & ".trans_id = e.trans_id  "
        ' Statement 82 matches etransactions on trans_id. Transactions without an etransactions
        ' row keep the three card columns null.
        gacTransTS(82).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo11 = ml.mstr_list_item_desc "
        ' The practice join supplies the enterprise used to pick the ud_demo11 list, in place of
        ' the fixed gcMisc.EnterpriseID of statements 31–40.
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo11_id = ml.mstr_list_item_id " &
                     "and mstr_list_type = 'ud_demo11' " &
                     "and " & lsAcctDesc & ".practice_id = p.practice_id " &
                     "and p.enterprise_id = ml.enterprise_id "
        ' Statements 83 to 86 take the enterprise from each row's practice.
        gacTransTS(83).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo12 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo12_id = ml.mstr_list_item_id " &
                     "and mstr_list_type = 'ud_demo12' " &
                     "and " & lsAcctDesc & ".practice_id = p.practice_id " &
                     "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(84).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo13 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo13_id = ml.mstr_list_item_id " &
                     "and mstr_list_type = 'ud_demo13' " &
                     "and " & lsAcctDesc & ".practice_id = p.practice_id " &
                     "and p.enterprise_id = ml.enterprise_id "
        gacTransTS(85).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET " & lsAcctDesc & ".ud_demo14 = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml, practice p "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".ud_demo14_id = ml.mstr_list_item_id " &
                     "and mstr_list_type = 'ud_demo14' " &
                     "and " & lsAcctDesc & ".practice_id = p.practice_id " &
                     "and p.enterprise_id = ml.enterprise_id "
        ' Statement 86 is the last ud_demo description. The ud_demo11 to ud_demo14 columns point
        ' to statements 83 through 86.
        gacTransTS(86).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " " &
                 "SET  agency_description = (select a.description FROM agency_mstr a WHERE  " & lsAcctDesc & ".agency_id = a.agency_id)"
        ' Statement 87 has no outer WHERE, so every row's agency_description is set. It becomes
        ' null where agency_id is null or unmatched, and the subquery must return at most one row
        ' per agency id.
        gacTransTS(87).Sql = sSQL

        sSQL = "UPDATE " & lsAcctDesc & " SET refund_county_desc = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".refund_county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        ' Statement 88 describes refund_county_id, which the inserts copy from the transaction,
        ' using the same 'county' list as statement 45.
        gacTransTS(88).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & lsAcctDesc & " SET trans_batch_category = ml.mstr_list_item_desc "
        sSQL = sSQL & "FROM mstr_lists ml "
        sSQL = sSQL & "WHERE " & lsAcctDesc & ".trans_batch_category_id = ml.mstr_list_item_id and ml.mstr_list_type = 'trans_batch_category'"
        ' Statement 89 describes trans_batch_category_id, which the inserts take from the batch.
        ' The column captioned by the epBusinessUnit preference shows the result.
        gacTransTS(89).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Fill the FilterField objects - limit to 40
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        gacFilterFields = Nothing
        ' Filter fields 1 to 33 are always defined. The practice preference
        ' UseEDRForFinancialReport adds slot 34, and the same preference is read again before slot
        ' 34 is filled, so the array size and that block must stay tied to the same test.
        j = 33
        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Add 1 to the j if the pref is true
        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.UseEDRForFinancialReport, False)) Then
            j += 1
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ReDim gacFilterFields(j)
        ' Slots 1 to j get new objects and slot 0 stays Nothing, matching the other arrays.
        For k = 1 To UBound(gacFilterFields)
            gacFilterFields(k) = New MITAREXRptFilterFields
        Next k

        With gacFilterFields(1)
            .SQLInfo = " t.post_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            ' DefaultData is the quoted start and end joined by and. With both variables holding
            ' the same YYYYMMDD value D, it reads 'D' and 'D', a one-day default.
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Post Date"
            .SQLStatement = 2 'union all with closing Post Date
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = True
        End With
        With gacFilterFields(2)
            .SQLInfo = " t.post_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Post Date"
            ' Fields 1 and 2 are the same post date filter registered once for each posted insert,
            ' statements 2 and 3. Both are included by default, so the two halves of the posted
            ' data get the same range.
            .SQLStatement = 3 'union all with closing Post Date
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = True
        End With

        With gacFilterFields(3)
            ' Process date filters on t.closing_date for statements 2 and 3. They are defined but
            ' excluded by default.
            .SQLInfo = " t.closing_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 2 'union all with closing Post Date
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = False
        End With
        With gacFilterFields(4)
            .SQLInfo = " t.closing_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Process Date"
            .SQLStatement = 3 'union all with closing Post Date
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = False
        End With
        With gacFilterFields(5)
            ' Tran date filters 5 and 6 attach to the posted inserts and are excluded by default.
            .SQLInfo = " t.tran_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Tran Date"
            .SQLStatement = 2 'union all with closing Post Date
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = False
        End With
        With gacFilterFields(6)
            .SQLInfo = " t.tran_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Tran Date"
            .SQLStatement = 3 'union all with closing Post Date
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = False
        End With
        With gacFilterFields(7)
            ' Fields 7 and 8 give the unposted inserts, statements 4 and 5, a tran date range.
            ' These are the only date filters defined for those two statements.
            .SQLInfo = " t.tran_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Tran Date"
            .SQLStatement = 4 'payments
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = False
        End With
        With gacFilterFields(8)
            .SQLInfo = " t.tran_date "
            .DataType = MITAREXRptFilterFields.DT_DATETIME
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sbDate & "' and '" & ltoday & "'"
            .CaptionInfo = "Tran Date"
            .SQLStatement = 5 'payers
            .DateType = MITAREXRptFilterFields.DT_POSTING_DATE
            .IncludeFilter = False
        End With
        With gacFilterFields(9)
            ' SQLInfo begins with " and ", so it is joined after the WHERE conditions that
            ' statements 2–5 already have. The default list admits the source types V, I, A and B,
            ' which are the ones statements 6 and 19–22 enrich. Fields 9 to 12 give each insert
            ' its own copy.
            .SQLInfo = " and t.source_type in"
            .DataType = MITAREXRptFilterFields.DT_STRING
            .FormatString = vbNullString
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 2 'union all with closing Post Date
        End With
        With gacFilterFields(10)
            .SQLInfo = " and t.source_type in"
            .DataType = MITAREXRptFilterFields.DT_STRING
            .FormatString = vbNullString
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 3 'union all with closing Post Date
        End With
        With gacFilterFields(11)
            .SQLInfo = " and t.source_type in"
            .DataType = MITAREXRptFilterFields.DT_STRING
            .FormatString = vbNullString
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 4 'payments
        End With
        With gacFilterFields(12)
            .SQLInfo = " and t.source_type in"
            .DataType = MITAREXRptFilterFields.DT_STRING
            .FormatString = vbNullString
            .DefaultData = "('V','I','A','B')"
            .CaptionInfo = "Transaction Type"
            .SQLStatement = 5 'payers
        End With

        With gacFilterFields(13)
            ' Field 13 sets only a data type, a default of ('N') and a caption. Unlike the fields
            ' around it, it assigns no SQLInfo, SQLStatement or IncludeFilter.
            .DataType = MITAREXRptFilterFields.DT_INCLUDE_UNPOSTED
            .DefaultData = "('N')"
            .CaptionInfo = "Unposted Transactions"
        End With


        With gacFilterFields(14)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            ' Fields 14, 18, 21 and 25 join the code-list temp table from slot 4 on tran_code_id
            ' for statements 2, 3, 4 and 5 respectively. TabType repeats the sType test used for
            ' that slot.
            If sType = "A" Then
                .TabType = BelraVo.TT_ADJ_CODE
            ElseIf sType = "R" Then
                .TabType = BelraVo.TT_REFUND_CODE
            Else
                .TabType = BelraVo.TT_PAY_CODE
            End If
            .SQLStatement = 2
            .TempTableSQL = "AND t.tran_code_id = " & lsAdjDesc & ".tran_code_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(15)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_PRACTICE
            .SQLStatement = 2
            ' Fields 15, 19, 22 and 26 join the slot 7 table on practice_id, one for each insert.
            .TempTableSQL = "AND t.practice_id = " & lsPayersDesc & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(16)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_FINANCIAL_CLASS
            .SQLStatement = 2
            ' Financial class is filtered only for statements 2 and 4 (fields 16 and 23), because
            ' pm, the payer_mstr alias, exists only in those two inserts. Attaching this text to
            ' statement 3 or 5 would name an alias those statements do not define.
            .TempTableSQL = "AND pm.financial_class = " & lsFinClassDesc & ".fin_class_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(17)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_BATCH_CLOSED_BY
            .SQLStatement = 2
            ' Fields 17, 20, 24 and 27 join the created-by user table on t.created_by, one for
            ' each insert.
            .TempTableSQL = "AND t.created_by = " & lsCreatedByDesc & ".user_id"
            .IncludeFilter = True
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'For adjustments
        With gacFilterFields(18)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            If sType = "A" Then
                .TabType = BelraVo.TT_ADJ_CODE
            ElseIf sType = "R" Then
                .TabType = BelraVo.TT_REFUND_CODE
            Else
                .TabType = BelraVo.TT_PAY_CODE
            End If
            .SQLStatement = 3
            .TempTableSQL = "AND t.tran_code_id = " & lsAdjDesc & ".tran_code_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(19)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_PRACTICE
            .SQLStatement = 3
            .TempTableSQL = "AND t.practice_id = " & lsPayersDesc & ".practice_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(20)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_BATCH_CLOSED_BY
            .SQLStatement = 3
            .TempTableSQL = "AND t.created_by = " & lsCreatedByDesc & ".user_id"
            .IncludeFilter = True
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'For Payments

        With gacFilterFields(21)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            If sType = "A" Then
                .TabType = BelraVo.TT_ADJ_CODE
            ElseIf sType = "R" Then
                .TabType = BelraVo.TT_REFUND_CODE
            Else
                .TabType = BelraVo.TT_PAY_CODE
            End If
            .SQLStatement = 4
            .TempTableSQL = "AND t.tran_code_id = " & lsAdjDesc & ".tran_code_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(22)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_PRACTICE
            .SQLStatement = 4
            .TempTableSQL = "AND t.practice_id = " & lsPayersDesc & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(23)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_FINANCIAL_CLASS
            .SQLStatement = 4
            .TempTableSQL = "AND pm.financial_class = " & lsFinClassDesc & ".fin_class_id"
            .IncludeFilter = True
        End With
        With gacFilterFields(24)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_BATCH_CLOSED_BY
            .SQLStatement = 4
            .TempTableSQL = "AND t.created_by = " & lsCreatedByDesc & ".user_id "
            .IncludeFilter = True
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'For Pay Amt column locations

        With gacFilterFields(25)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            If sType = "A" Then
                .TabType = BelraVo.TT_ADJ_CODE
            ElseIf sType = "R" Then
                .TabType = BelraVo.TT_REFUND_CODE
            Else
                .TabType = BelraVo.TT_PAY_CODE
            End If
            .SQLStatement = 5
            .TempTableSQL = "AND t.tran_code_id = " & lsAdjDesc & ".tran_code_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(26)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_PRACTICE
            .SQLStatement = 5
            .TempTableSQL = "AND t.practice_id = " & lsPayersDesc & ".practice_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(27)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_BATCH_CLOSED_BY
            .SQLStatement = 5
            .TempTableSQL = "AND t.created_by = " & lsCreatedByDesc & ".user_id "
            .IncludeFilter = True
        End With
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'PT Temp Tables
        With gacFilterFields(28)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_PATIENT_TYPE
            ' Fields 28–33 use alias f, which only gcTrans.Table defines, so they restrict the
            ' final select over the filled temp table rather than any insert. The columns they
            ' test (patient type, location, rendering provider, reason code, marketing plan,
            ' referring provider) are written by the update steps or the reason-code join. An
            ' insert could not filter on the first five.
            .SQLStatement = BOTH_SQL
            .TempTableSQL = "AND f.patient_type_id = " & lsPatTypeDesc & ".pat_type_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(29)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_LOCATION
            .SQLStatement = BOTH_SQL
            .TempTableSQL = "AND f.location_id = " & lsLocationDesc & ".location_id "
            .IncludeFilter = True
        End With

        With gacFilterFields(30)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_RENDERING_PROVIDER
            .SQLStatement = BOTH_SQL
            .TempTableSQL = "AND f.rendering_provider_id = " & lsClaimDesc & ".provider_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(31)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_RHD
            .SQLStatement = BOTH_SQL
            .TempTableSQL = "AND f.reason_code_id = " & lsReazonCodeDesc & ".reason_code_id "
            .IncludeFilter = True
        End With
        With gacFilterFields(32)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_MARKETING_PLAN
            .SQLStatement = BOTH_SQL
            ' f.mrkt_plan is the plan type id written by statement 58. A row with no marketing
            ' plan cannot match this join.
            .TempTableSQL = "AND f.mrkt_plan = " & lsMrktPlanDesc & ".mrkt_plan"
            .IncludeFilter = True
        End With
        With gacFilterFields(33)
            .DataType = MITAREXRptFilterFields.DT_TEMP_TABLE
            .TabType = BelraVo.TT_REFERRING_PROVIDER
            .SQLStatement = BOTH_SQL
            .TempTableSQL = "AND f.refer_provider_id = " & lsReferDesc & ".provider_id "
            .IncludeFilter = True
        End With
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'For Encounter Status if Aging by Current Status and Date to be In Progress by default if not
        ' this will cause dups on query if encounter status is changed or DOS is changed and
        ' encounter is linked to multiple payments
        ' filter out in progress encounters by default
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.UseEDRForFinancialReport, False)) Then
            ' Field 34 exists only when the preference has enlarged the array. SQLInfo opens a
            ' parenthesis that DefaultData closes, giving AND ( enc_status in
            ' ('B','U','R','A','H') OR enc_status is NULL). That keeps encounter rows with those
            ' statuses and every row whose enc_status is null. Because only statement 6 sets
            ' enc_status, this includes all non-encounter rows.
            With gacFilterFields(34)
                .DataType = MITAREXRptFilterFields.DT_REPORT_FILTER
                .SQLInfo = "AND ( enc_status in"
                .DefaultData = " ('B','U','R','A','H') OR enc_status is NULL)"
                .CaptionInfo = "In Progress"
                .SQLStatement = -1
            End With
        End If

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Fill the class object gcTrans
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        gcTrans = New MITAREXTransType
        ' The object is created new and initialised before any property is assigned, so properties
        ' left over from an earlier report run cannot carry over.
        With gcTrans
            .Init()
            .Trans = "select"
            ' Table joins the filled temp table as f to code_tables on f.source with an inner
            ' JOIN, and Where requires code_type 'sys_trsrc'. A row whose source has no such code
            ' is therefore dropped from the report. The tran code, creating-user and
            ' modifying-user joins are outer, so a missing match only blanks those columns.
            .Table = lsAcctDesc & " f " &
                 "JOIN code_tables c ON f.source = c.code " &
                 "LEFT OUTER JOIN tran_code_mstr tr ON f.tran_code_id = tr.tran_code_id " &
                 "LEFT OUTER JOIN user_mstr um ON f.created_by = um.user_id " &
                 "LEFT OUTER JOIN user_mstr um2 ON f.modified_by = um2.user_id "
            ' Columns lists the select expressions that the gacColumns entries below name in their
            ' FilterColumn and SQLColumn values, for example f.name, tr.description and
            ' um2.last_name. The two lists change together.
            .Columns = "practice_name, " &
                       "location_name, location_subgrouping1_desc, location_subgrouping2_desc, " &
                       "post_date, closing_date, override_closing_date, batch_date, batch_nbr, " &
                       "batch_description, tracking_desc_40, transaction_notes, enc_nbr, " &
                       "source_type_desc, f.name, f.person_nbr, " &
                       "f.address_line_1, f.address_line_2, f.city, " &
                       "f.state, f.zip, f.country_id, " &
                       "f.county_desc, sex_desc, " &
                       "date_of_birth, patient_age, patient_age_unformatted, patient_age_dos_unformatted, med_rec_nbr, insured_first_name, insured_middle_name, " &
                       "insured_last_name, patient_type_desc, approved_amt, " &
                       "billed_amt, tran_date, tr.description, cc_vendor_nbr, tran_amt, reazon_code, " &
                       "reason_code_desc, payer_name, contracted_payer_ind, financial_class_desc, "
            .Columns = .Columns & "attend_first_name, attend_middle_name, attend_last_name, " &
                                    "provider_subgrp1_desc, provider_subgrp2_desc, mid_first_name, " &
                                    "mid_middle_name, mid_last_name, " &
                                    "admit_provider_name, consult1_provider_name, " &
                                    "consult2_provider_name, refer_name, " &
                                    "supervisor_provider_name, final_bill_date, " &
                                    "last_bill_date, fqhc_enc_ind, " &
                                    "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, " &
                                    "ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, " &
                                    "f.create_timestamp, um.first_name, um.mi, um.last_name, " &
                                    "f.modify_timestamp, um2.first_name, um2.mi, um2.last_name, " &
                                    "f.practice_id, source_type, " &
                                    "source_id, person_id, f.trans_id, "
            .Columns = .Columns & "pat_prov_name_1, pat_prov_name_2, pat_prov_name_3, " &
                                    "pat_prov_name_4, pat_prov_name_5, " &
                                    "pat_prov_name_6, pat_prov_name_7, pat_prov_name_8, " &
                                    "pat_prov_name_9, pat_prov_name_10, pat_prov_name_11, " &
                                    "pat_prov_name_12, marketing_desc, " &
                                    "marketing_plan_desc, mrkt_comments, mrkt_details, " &
                                    "reason_code_subgrp1_desc, reason_code_subgrp2_desc, "
            .Columns = .Columns & "uds_homeless_status_desc, " &
                                    "uds_migrant_worker_status_desc, uds_language_barrier_desc, " &
                                    "uds_primary_med_coverage_desc, race_desc, ethnicity_desc, " &
                                    "uds_tribal_affiliation_desc, uds_blood_quantum_desc, " &
                                    "uds_school_hlth_ctr_desc, uds_pub_hsng_pri_care_desc, " &
                                    "uds_veteran_status_desc, uds_consent_to_treat_ind, "
            .Columns = .Columns & "uds_descendancy_desc, uds_ihs_elig_status_desc, " &
                                    "uds_tribal_class_desc, uds_consent_to_treat_date, " &
                                    "community_code_desc, primary_dental_prov_name, " &
                                    "enc_homeless_status_desc, patient_age_in_months, patient_age_in_months_on_dos, cc_vendor_processor_name, merchant_id, refund_to_name, refund_address_line1, " &
                                    "refund_address_line2, refund_city, refund_state, refund_zip, refund_country_id, refund_county_desc, refund_ud_field1 ,refund_ud_field2 ,refund_ud_field3 ,refund_ud_field4 ,refund_ud_field5 ,refund_ud_field6, refund_ud_field7,refund_ud_field8,refund_ud_field9,refund_ud_field10,resubmission_reference_nbr, agency_description, trans_batch_category, enc_status, section_name, f.location_id "
            ' Only this code_type filter and any filter field aimed at the final select, such as
            ' fields 28–34, restrict the rows of the final select.
            .Where = "where c.code_type = 'sys_trsrc' "
            ' OrderBy uses the same five keys, in the same order, as the columns given SortOrder 1
            ' to 5: Prac Name, Loc Name, Post Date, Bt Dt and Bt Nbr.
            .OrderBy = "order by f.practice_name, location_name, post_date, batch_date, batch_nbr"
        End With

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        'Set the values in the gacColumns class
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        gacColumns = Nothing
        ' 141 is exactly the number of columns defined below; j runs from 1 to 141. Adding a
        ' column means raising this bound, or the extra assignment falls outside the array.
        ReDim gacColumns(141)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            ' Every slot starts as DT_STATISTIC_ONLY and keeps that filter type unless its block
            ' sets another. Blocks that assign it again only restate the default.
            gacColumns(i).FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
        Next i

        j = 1
        ' The practice column groups, page-breaks and sorts first. It matches the first OrderBy
        ' key and is filled by statement 17.
        With gacColumns(j)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            .SortOrder = 1
            .ColumnType = 4
            .PageBreak = True
            .ColumnAlias = 1
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' section_name comes only from statement 6's CASE, so it is empty for account and
            ' invoice rows.
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = 1743
        End With
        j += 1
        With gacColumns(j)
            ' location_name comes from statement 41 using the encounter's location_id. Account and
            ' invoice rows therefore have none and display the <Unknown> text.
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = 5
            .PageBreak = True
            .EmptyText = "<Unknown>"
            .ColumnAlias = 73
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' The caption comes from MMGetLocationSubGrp1Name. SQLStatement "43" matches the
            ' update that fills location_subgrouping1_desc.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "43"
            .ColumnAlias = 75
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "44"
            .ColumnAlias = 76
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Post Date"
            ' Post Date is the third group and sort key. Rows whose post_date is empty display
            ' <Unposted>.
            .ColumnWidth = 58
            .ColumnGroupBy = True
            .FilterColumn = "post_date"
            .SortOrder = 3
            .EmptyText = "<Unposted>"
            .FormatCol = 13
            .ColumnAlias = 88
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Proc Dt"
            .ColumnWidth = 0
            ' The char(8) date columns in this list (process, batch, birth, bill, consent and ent
            ' batch dates) all use FormatCol 13, while the datetime columns use 39.
            .FilterColumn = "closing_date"
            .FormatCol = 13
            .ColumnAlias = 89
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Ovr Proc Dt"
            .ColumnWidth = 0
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
            .FilterColumn = "override_closing_date"
            .FormatCol = 13
            .ColumnAlias = 90
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Bt Dt"
            ' Batch date and batch number are sort keys 4 and 5, matching the last two OrderBy
            ' keys.
            .ColumnWidth = 58
            .FilterColumn = "batch_date"
            .SortOrder = 4
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
            .FormatCol = 13
            .ColumnAlias = 106
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Bt Nbr"
            .ColumnWidth = 33
            .ColumnAlign = 2
            .FilterColumn = "batch_nbr"
            .SortOrder = 5
            .ColumnAlias = 107
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Bt Desc"
            .ColumnWidth = 0
            .FilterColumn = "batch_description"
            .ColumnAlias = 108
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Track Desc"
            .ColumnWidth = 93
            .FilterColumn = "tracking_desc_40"
            .ColumnAlias = 109
        End With
        j += 1
        With gacColumns(j)
            ' transaction_notes is copied from the transaction by the inserts and can be up to
            ' 8000 characters.
            .ColumnName = "Tran Notes"
            .ColumnWidth = 0
            .FilterColumn = "transaction_notes"
            .ColumnAlias = 2667
            .FormatCol = 53
        End With
        j += 1
        With gacColumns(j)
            ' enc_nbr holds an encounter, account or invoice number depending on source_type, as
            ' set by statements 6 and 19–22. The caption names all four source letters.
            .ColumnName = "E/I/A/B"
            .ColumnWidth = 36
            .ColumnAlign = 2
            .FilterColumn = "enc_nbr"
            .ColumnAlias = 91
            .FilterType = MITAREXReportColumns.DT_NUMBER_FILTER
            .ColumnFormat = "############"
        End With
        j += 1
        With gacColumns(j)
            ' SQLStatement "24" matches the code_tables update that fills source_type_desc.
            .ColumnName = "Src Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type_desc"
            .SQLStatement = "24"
            .ColumnAlias = 93
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Name"
            .ColumnWidth = 106
            ' f.name is qualified with the temp table alias in both the select list and here, and
            ' is filled by statement 7 and overwritten by statements 19–22.
            .FilterColumn = "f.name"
            .ColumnAlias = 94
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "f.person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_1"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 9
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "f.address_line_2"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 10
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "f.city"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 95
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "f.state"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 255
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            ' Zip names two select columns, zip and country_id, and the country id comes from
            ' statement 7 only.
            .FilterColumn = "f.zip, f.country_id"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .FormatCol = 75
            .ColumnAlias = 96
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "f.county_desc"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 15
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 0
            .FilterColumn = "sex_desc"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            ' SQLStatement "26" matches the update that describes the sex code.
            .SQLStatement = "26"
            .ColumnAlias = 8
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' patient_age holds the birth date text copied by statements 7 and 19, not a computed
            ' number.
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .FormatCol = 24
            .ColumnAlias = 6
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' The numeric age columns come from the formulas in statements 7 and 19. The two
            ' date-of-service variants are null for rows without an encounter date.
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_unformatted"
            .FilterType = MITAREXReportColumns.DT_NUMBER_FILTER
            .ColumnAlign = MITAREXReportColumns.AL_RIGHT
            .ColumnAlias = 2438
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .FilterType = MITAREXReportColumns.DT_NUMBER_FILTER
            .ColumnAlign = MITAREXReportColumns.AL_RIGHT
            .ColumnAlias = 2626
        End With


        j += 1
        With gacColumns(j)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_dos_unformatted"
            .FilterType = MITAREXReportColumns.DT_NUMBER_FILTER
            .ColumnAlign = MITAREXReportColumns.AL_RIGHT
            .ColumnAlias = 2471
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .FilterType = MITAREXReportColumns.DT_NUMBER_FILTER
            .ColumnAlign = MITAREXReportColumns.AL_RIGHT
            .ColumnAlias = 2627
        End With
        j += 1
        With gacColumns(j)
            ' med_rec_nbr comes from the patient row joined in statement 7. Statements 19–22 do
            ' not set it.
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .FormatCol = 87
            .ColumnAlias = 214
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Insured Name"
            .ColumnWidth = 106
            ' FilterColumn lists last, first, middle while SQLColumn lists first, middle, last.
            ' Both must name the same three columns filled by statement 8.
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = 16
            .SQLStatement = "8"
            .ColumnAlias = 98
        End With
        j += 1
        With gacColumns(j)
            ' SQLStatement "42" matches the update that describes patient_type_id, which only
            ' encounter rows carry.
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .SQLStatement = "42"
            .ColumnAlias = 99
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' approved_amt and billed_amt are copied straight from the transaction by the inserts.
            ' They get money filters but no totals.
            .ColumnName = "Aprv Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "approved_amt"
            .FilterType = MITAREXReportColumns.DT_MONEY_FILTER
            .ColumnAlias = 101
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Billed Amt"
            .ColumnWidth = 66
            .ColumnAlign = 2
            .FilterColumn = "billed_amt"
            .FilterType = MITAREXReportColumns.DT_MONEY_FILTER
            .ColumnAlias = 103
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Tran Dt"
            .ColumnWidth = 58
            .FilterColumn = "tran_date"
            .FormatCol = 39
            .ColumnAlias = 104
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Tran Cd"
            .ColumnWidth = 93
            ' tr.description comes from the outer join to tran_code_mstr in gcTrans.Table, so an
            ' unmatched tran_code_id shows nothing.
            .FilterColumn = "tr.description"
            .ColumnAlias = 105
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' cc_vendor_nbr is filled by statement 82 from etransactions.
            .ColumnName = "Resp Nbr"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_nbr"
            .ColumnAlias = 2555

            .SQLStatement = "115"
        End With


        j += 1
        With gacColumns(j)
            ' The amount caption and alias follow the same sType test as the code lists: "A" gives
            ' the adjustment pair, "R" the refund pair, and anything else the payment pair.
            If sType = "A" Then
                .ColumnName = "Adj Amt"
                .ColumnAlias = 256
            ElseIf sType = "R" Then
                .ColumnName = "Ref Amt"
                .ColumnAlias = 258
            Else
                .ColumnName = "Pay Amt"
                .ColumnAlias = 257
            End If
            .ColumnWidth = 66
            .ColumnAlign = 2
            ' This is the only column with subtotals and a report total. Every temp-table row adds
            ' its tran_amt, including the extra rows a transaction gets for additional reason-code
            ' links.
            .SubTotal = True
            .SubTotalType = 1
            .ReportTotal = True
            .ReportTotalType = 1
            .FilterType = MITAREXReportColumns.DT_MONEY_FILTER
            .FilterColumn = "tran_amt"
        End With
        j += 1
        With gacColumns(j)
            ' The reason code and its description come from statement 29. Both columns share
            ' ColumnType 13.
            .ColumnName = "Rsn Cds/Remarks"
            .ColumnWidth = 60
            .FilterColumn = "reazon_code"
            .ColumnType = 13
            .ColumnAlias = 111
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Rsn Cds/Remarks Desc"
            .ColumnWidth = 240
            .FilterColumn = "reason_code_desc"
            .ColumnType = 13
            .FormatCol = 53
            .ColumnAlias = 547
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' The caption comes from MMGetReasonCodeSubGrp1Name. SQLStatement "63" and "64" in the
            ' two subgroup columns match the updates that describe them.
            .ColumnName = MMGetReasonCodeSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "reason_code_subgrp1_desc"
            .SQLStatement = "63"
            .ColumnAlias = 2241
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = MMGetReasonCodeSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "reason_code_subgrp2_desc"
            .SQLStatement = "64"
            .ColumnAlias = 2242
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' payer_name is set by statement 16 for rows with a person payer and by statement 18
            ' for encounter rows without a payer.
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = "16"
            .ColumnAlias = 152
        End With


        j += 1
        With gacColumns(j)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            ' contracted_payer_ind comes from payer_mstr in statements 2 and 4 only, so rows
            ' without a payer leave it empty.
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = 2637
            .ColumnAlign = 1
            .FormatCol = 45
        End With

        j += 1
        With gacColumns(j)
            ' financial_class_desc is filled by statement 9, or by statement 18 for encounter rows
            ' without a payer.
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SQLStatement = "9"
            .ColumnAlias = 153
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Rendering"
            .ColumnWidth = 80
            ' The rendering name parts come from statement 15. Rows without a rendering provider,
            ' which includes every non-encounter row, show <No Rendering>.
            .FilterColumn = "attend_last_name, attend_first_name, attend_middle_name"
            .SQLColumn = "attend_first_name, attend_middle_name, attend_last_name"
            .FormatCol = 16
            .EmptyText = "<No Rendering>"
            .ColumnAlias = 157
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Col Agency"
            .ColumnWidth = 0
            .FilterColumn = "agency_description" 'Should be collection agency_desc
            .SQLStatement = "87"
            .ColumnAlias = 282
        End With
        j += 1
        With gacColumns(j)
            ' Both provider subgroup columns draw their captions from helper functions and point
            ' to statements 27 and 28.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "27"
            .ColumnAlias = 77
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "28"
            .ColumnAlias = 78
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            ' The caption is the practice preference ScheduleReassignedToProviderID when it is not
            ' empty, otherwise "Addtl Prov". IIf evaluates both arguments, so the preference is
            ' read twice.
            .ColumnName = IIf(gcODBC.GetPracticePref(PreferenceKeyID.ScheduleReassignedToProviderID, False) <> vbNullString, gcODBC.GetPracticePref(PreferenceKeyID.ScheduleReassignedToProviderID, False), "Addtl Prov")
            .ColumnWidth = 0
            .FilterColumn = "mid_last_name, mid_first_name, mid_middle_name"
            .SQLColumn = "mid_first_name, mid_middle_name, mid_last_name"
            .FormatCol = 16
            .SQLStatement = "25"
            .ColumnAlias = 158
        End With
        j += 1
        With gacColumns(j)
            ' The provider name columns here point to the statements 10–14 that resolve their ids.
            ' When an id does not resolve, the encounter text from statement 6 remains.
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .SQLStatement = "10"
            .ColumnAlias = 159
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 80
            .FilterColumn = "consult1_provider_name"
            .SQLStatement = "13"
            .ColumnAlias = 160
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .SQLStatement = "11"
            .ColumnAlias = 161
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_name"
            .SQLStatement = "12"
            .ColumnAlias = 162
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .SQLStatement = "14"
            .ColumnAlias = 165
        End With
        j += 1
        With gacColumns(j)
            ' final_bill_date and last_bill_date are copied from the encounter by statement 6, so
            ' only encounter rows have them.
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "final_bill_date"
            .FormatCol = 13
            .ColumnAlias = 260
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .FormatCol = 13
            .ColumnAlias = 261
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            ' fqhc_enc_ind also comes only from statement 6.
            .FilterColumn = "fqhc_enc_ind"
            .FormatCol = 45
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 177
        End With
        ' lsColumnName and lsPatProvCaption are reloaded for every column that uses them, so each
        ' caption test sees only its own preference value.
        Dim lsColumnName As String
        Dim lsPatProvCaption As String
        j += 1
        With gacColumns(j)
            ' Without an enterprise name for the column, the caption falls back to the column name
            ' and the width becomes -1, the value given to the columns captioned as hidden. A
            ' configured name gives width 0. For ud_demo1 to ud_demo10 the test is an exact
            ' comparison, so a name made only of spaces counts as configured.
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO1, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo1", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "31"
            .ColumnAlias = 181
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO2, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo2", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "32"
            .ColumnAlias = 182
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO3, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo3", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "33"
            .ColumnAlias = 183
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO4, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo4", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "34"
            .ColumnAlias = 184
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO5, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo5", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "35"
            .ColumnAlias = 185
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO6, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo6", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "36"
            .ColumnAlias = 186
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO7, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo7", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "37"
            .ColumnAlias = 187
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO8, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo8", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "38"
            .ColumnAlias = 188
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO9, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo9", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "39"
            .ColumnAlias = 189
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO10, False)
            .ColumnName = IIf(lsColumnName = vbNullString, "ud_demo10", lsColumnName)
            .ColumnWidth = IIf(lsColumnName <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "40"
            .ColumnAlias = 190
        End With

        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO11, False)
            ' From ud_demo11 onwards the preference value is trimmed before testing, so a name of
            ' only spaces falls back to the column name. These four columns point to statements
            ' 83–86.
            .ColumnName = IIf(Trim(lsColumnName) <> vbNullString, lsColumnName, "ud_demo11")
            .ColumnWidth = IIf(Trim(lsColumnName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "83"
            .ColumnAlias = 2570
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO12, False)
            .ColumnName = IIf(Trim(lsColumnName) <> vbNullString, lsColumnName, "ud_demo12")
            .ColumnWidth = IIf(Trim(lsColumnName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "84"
            .ColumnAlias = 2571
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO13, False)
            .ColumnName = IIf(Trim(lsColumnName) <> vbNullString, lsColumnName, "ud_demo13")
            .ColumnWidth = IIf(Trim(lsColumnName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "85"
            .ColumnAlias = 2572
        End With
        j += 1
        With gacColumns(j)
            lsColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMO14, False)
            .ColumnName = IIf(Trim(lsColumnName) <> vbNullString, lsColumnName, "ud_demo14")
            .ColumnWidth = IIf(Trim(lsColumnName) <> vbNullString, 0, -1)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "86"
            .ColumnAlias = 2573
        End With

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Fill in the dynamic columns - they are not in the table, so there is no data aligned
        '    with the column_choice yet.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        j += 1
        ' Pat Prov slot n reads the practice preference EncTransHdr numbered 9 plus n: slot 1 uses
        ' EncTransHdr10 and slot 12 uses EncTransHdr21.
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr10, False)
        With gacColumns(j)
            ' A blank caption preference gives the default "Pat ProvN" caption together with width
            ' -1, the same treatment as the unnamed ud_demo columns.
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov1")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
            .SQLStatement = "46"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr11, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov2")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
            .SQLStatement = "47"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr12, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov3")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
            .SQLStatement = "48"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr13, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov4")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
            .SQLStatement = "49"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr14, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov5")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
            .SQLStatement = "50"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr15, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov6")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
            .SQLStatement = "51"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr16, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov7")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
            .SQLStatement = "52"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr17, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov8")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
            .SQLStatement = "53"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr18, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov9")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
            .SQLStatement = "54"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr19, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov10")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
            .SQLStatement = "55"
        End With
        j += 1
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr20, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov11")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
            .SQLStatement = "56"
        End With
        j += 1
        ' The twelfth slot points to statement 57, so the twelve SQLStatement values run from 46
        ' to 57 in step with the slot numbers.
        lsPatProvCaption = gcODBC.GetPracticePref(PreferenceKeyID.EncTransHdr21, False)
        With gacColumns(j)
            .ColumnName = IIf(Trim(lsPatProvCaption) <> vbNullString, lsPatProvCaption, "Pat Prov12")
            .ColumnWidth = IIf(Trim(lsPatProvCaption) <> vbNullString, 0, -1)
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
            .SQLStatement = "57"
        End With
        j += 1
        With gacColumns(j)
            ' marketing_desc is filled by statement 58, but this column sets no SQLStatement,
            ' unlike its neighbours.
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .SQLStatement = "59"
            .ColumnAlias = 1037
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            ' Three statements fill mrkt_comments, one for each recognised source type. Rows of
            ' other source types show the encounter's comment text.
            .SQLStatement = "60,61,62"
            .ColumnAlias = 1038
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            ' mrkt_details is copied straight from the encounter by statement 6 and has no update
            ' of its own.
            .FilterColumn = "mrkt_details"
            .ColumnAlias = 1794
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' The create and modify timestamps are datetime columns with datetime filters, unlike
            ' the char(8) date columns above.
            .FilterColumn = "f.create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = MITAREXReportColumns.DT_DATETIME_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            ' The user name parts come from the two user_mstr outer joins in gcTrans.Table, um for
            ' the creator and um2 for the last modifier.
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = 16
            .ColumnAlias = 202
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = MITAREXReportColumns.DT_DATETIME_FILTER
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 204
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Prac ID"
            ' The identifying columns below all use width -1, and each has its own ColumnType
            ' value.
            .ColumnWidth = -1
            .FilterColumn = "f.practice_id"
            .ColumnType = 1
            .ColumnAlias = 68
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Source Type"
            .ColumnWidth = -1
            .FilterColumn = "source_type"
            .ColumnType = 2
            .ColumnAlias = 419
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Source ID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 6
            .FilterColumn = "source_id"
            ' Source ID is the only column marked as a drill column.
            .DrillColumn = True
            .ColumnAlias = 207
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "PersonID"
            .ColumnWidth = -1
            .ColumnType = 7
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With
        j += 1
        With gacColumns(j)
            .ColumnName = "Trans ID"
            .ColumnWidth = -1
            .ColumnType = 14
            .FilterColumn = "f.trans_id"
            .ColumnAlias = 436
        End With

        j += 1
        With gacColumns(j)
            ' When epAllowBlankUDSFields is true, the UDS columns get readable captions and width
            ' 0. Otherwise they keep the raw column name as caption and width -1. The preference
            ' is read twice per column, once for each IIf, and its result is used as the condition
            ' directly.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Homeless Status", "uds_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "65"
            .ColumnAlias = 404
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Migrant Worker", "uds_migrant_worker_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "66"
            .ColumnAlias = 405
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Language Barrier", "uds_language_barrier_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlign = 0
            .SQLStatement = "67"
            .ColumnAlias = 406
        End With

        j += 1
        With gacColumns(j)
            ' Primary Medical points to statement 68, whose source depends on the payer
            ' deactivation preference.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Primary Medical", "uds_primary_med_coverage_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlign = 0
            .SQLStatement = "68"
            .ColumnAlias = 407
        End With

        j += 1
        With gacColumns(j)
            ' Race points to statement 69, which recomputes race_desc for every row.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Race", "race_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "race_desc"
            .ColumnAlign = 0
            .SQLStatement = "69"
            .ColumnAlias = 2283
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Ethnicity", "ethnicity_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "ethnicity_desc"
            .ColumnAlign = 0
            .SQLStatement = "70"
            .ColumnAlias = 2284
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Tribal Affiliation", "uds_tribal_affiliation_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlign = 0
            .SQLStatement = "71"
            .ColumnAlias = 2285
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Blood Quantum", "uds_blood_quantum_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlign = 0
            .SQLStatement = "72"
            .ColumnAlias = 2286
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "School Based Hlth Care", "uds_school_hlth_ctr_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlign = 0
            .SQLStatement = "73"
            .ColumnAlias = 2203
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Public Housing Primary", "uds_pub_hsng_pri_care_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlign = 0
            .SQLStatement = "74"
            .ColumnAlias = 2202
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Veteran Status", "uds_veteran_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "75"
            .ColumnAlias = 2287
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Descendancy", "uds_descendancy_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlign = 0
            ' SQLStatement is given as the number 76 here, and as 77, 78, 79 and 81 further down,
            ' instead of a quoted string. Each still matches the update that fills the column.
            .SQLStatement = 76
            .ColumnAlias = 2464
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "IHS Eligibility Status", "uds_ihs_elig_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlign = 0
            .SQLStatement = 77
            .ColumnAlias = 2462
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Classfication/Beneficiary", "uds_tribal_class_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlign = 0
            .SQLStatement = 78
            .ColumnAlias = 2463
        End With

        j += 1
        With gacColumns(j)
            ' Community Code does not depend on the UDS preference; it always has a caption and
            ' width 0.
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .ColumnAlign = 0
            .FilterColumn = "community_code_desc"
            .SQLStatement = 79
            .ColumnAlias = 2289
        End With

        j += 1
        With gacColumns(j)
            ' The consent indicator and consent date come straight from statement 7 and have no
            ' SQLStatement.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Consent To Treat Ind", "uds_consent_to_treat_ind")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_ind"
            .FormatCol = 45
            .ColumnAlias = 2288
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Consent To Treat Date", "uds_consent_to_treat_date")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "uds_consent_to_treat_date"
            .FormatCol = 13
            .FilterType = MITAREXReportColumns.DT_DATE_FILTER
            .ColumnAlias = 2469
        End With

        j += 1
        With gacColumns(j)
            ' Enc Homeless Status is the encounter-level value from statement 6, described by
            ' statement 80. Homeless Status above is the person-level one.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Enc Homeless Status", "enc_homeless_status_desc")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlign = 0
            .SQLStatement = "80"
            .ColumnAlias = 2503
        End With

        j += 1
        With gacColumns(j)
            ' The primary dental provider's description comes from statement 81, and only when
            ' primary_dental_prov_id is set.
            .ColumnName = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), "Prim Dental Prov Name", "primary_dental_prov_name")
            .ColumnWidth = IIf(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epAllowBlankUDSFields, False), 0, -1)
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlign = 0
            .SQLStatement = 81
            .ColumnAlias = 2504
        End With

        j += 1
        With gacColumns(j)
            ' The ent batch number and date come from the batches outer join in the inserts, so
            ' transactions without a matching batch leave them empty.
            .ColumnName = "Ent BG Nbr"
            .ColumnWidth = 36
            .FilterColumn = "ent_batch_nbr"
            .ColumnAlias = 2290
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Ent BG Date"
            .ColumnWidth = 58
            .FilterColumn = "ent_batch_date"
            .FormatCol = 13
            .ColumnAlias = 2291
        End With

        j += 1
        With gacColumns(j)
            ' The processor name and merchant id are filled by statement 82 together with
            ' cc_vendor_nbr.
            .ColumnName = "CC Vendor Processor"
            .ColumnWidth = 0
            .FilterColumn = "cc_vendor_processor_name"
            .ColumnAlign = 0
            .ColumnAlias = 2629
        End With


        j += 1
        With gacColumns(j)
            .ColumnName = "CC Merchant ID"
            .ColumnWidth = 0
            .FilterColumn = "merchant_id"
            .ColumnAlign = 0
            .ColumnAlias = 2630
        End With

        j += 1
        With gacColumns(j)
            ' The refund columns are copied straight from the transaction by the inserts. Only the
            ' county is described later, by statement 88.
            .ColumnName = "Refund to "
            .ColumnWidth = 0
            .FilterColumn = "refund_to_name"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2950
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Ref Addr Line1"
            .ColumnWidth = 0
            .FilterColumn = "refund_address_line1"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2745
        End With


        j += 1
        With gacColumns(j)
            .ColumnName = "Ref Addr Line2"
            .ColumnWidth = 0
            .FilterColumn = "refund_address_line2"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2746
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Ref City"
            .ColumnWidth = 0
            .FilterColumn = "refund_city"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2747
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Ref State"
            .ColumnWidth = 0
            .FilterColumn = "refund_state"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2748
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Ref Zip"
            .ColumnWidth = 0
            ' Ref Zip names two select columns, refund_zip and refund_country_id, in the same way
            ' as the Zip column.
            .FilterColumn = "refund_zip, refund_country_id"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .FormatCol = 75
            .ColumnAlias = 2749
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = "Ref County"
            .ColumnWidth = 0
            .FilterColumn = "refund_county_desc"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2750
        End With

        j += 1
        With gacColumns(j)
            ' The caption is the trimmed enterprise name for each vendor-matching field, otherwise
            ' a numbered default. The values come from the vendor_ext outer join in the inserts,
            ' so they are empty where no vendor_ext row matches.
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM1, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM1, False), "Vendor Matching UD1")
            ' Unlike the ud_demo and Pat Prov columns, the vendor-matching columns keep width 0
            ' whether or not a caption is configured.
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field1"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2991
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM2, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM2, False), "Vendor Matching UD2")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field2"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2992
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM3, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM3, False), "Vendor Matching UD3")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field3"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2993
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM4, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM4, False), "Vendor Matching UD4")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field4"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2994
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM5, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM5, False), "Vendor Matching UD5")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field5"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2995
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM6, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM6, False), "Vendor Matching UD6")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field6"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2996
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM7, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM7, False), "Vendor Matching UD7")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field7"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2982
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM8, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM8, False), "Vendor Matching UD8")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field8"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2983
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM9, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM9, False), "Vendor Matching UD9")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field9"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2984
        End With

        j += 1
        With gacColumns(j)
            .ColumnName = IIf(Trim(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM10, False)) <> vbNullString, gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epNameForUD_DEMOVM10, False), "Vendor Matching UD10")
            .ColumnWidth = 0
            .FilterColumn = "refund_ud_field10"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2985
        End With


        j += 1
        With gacColumns(j)
            ' resubmission_reference_nbr is inserted only by statements 2 and 4, so rows without a
            ' payer leave it empty.
            .ColumnName = "Claim/Resub #"
            .ColumnWidth = 0
            .FilterColumn = "resubmission_reference_nbr"
            .FilterType = MITAREXReportColumns.DT_STATISTIC_ONLY
            .ColumnAlias = 2751
        End With

        j += 1
        With gacColumns(j)
            ' The caption is whatever the epBusinessUnit preference returns, with no fallback
            ' text. The values come from statement 89.
            .ColumnName = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.epBusinessUnit, False)
            .ColumnWidth = 0
            .FilterColumn = "trans_batch_category"
            .ColumnAlign = 0
            .ColumnAlias = 2777
        End With

        j += 1
        With gacColumns(j)
            ' This is slot 141, the last one: j reaches exactly the bound set by ReDim
            ' gacColumns(141).
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "f.location_id"
            .ColumnAlias = 1355
            .FilterType = MITAREXReportColumns.DT_STRING_FILTER
        End With

    End Sub

End Module
