' Builds, as stored SQL text, everything the activity-detail financial report needs.
' NGSetupActivityDetail first registers the filter temp tables in gacTempTbls. It then fills
' gacTransTS slots 1 to 157 with statements that create one wide working table (msFinTmpTbl), load
' it with encounter and invoice charges plus payment and adjustment rows, and enrich those rows
' with names, descriptions and derived amounts. The parallel array gayFilterSQLType gives each
' slot a filter type code. Many enrichment statements read columns that earlier slots write, so
' the slot numbers carry a required order. The filter fields, the final select in gcTrans and the
' report columns are set up last, in that order.
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modActDtl
    ''' <summary>
    ''' Each call first erases gacTempTbls, gacTransTS and gayFilterSQLType, so it replaces any
    ''' earlier setup rather than adding to it. Two preferences are read while the text is built:
    ''' the practice RefProvList flag, which sets an array size, and the enterprise self-payer
    ''' description, which becomes a SQL literal. Changing either later has no effect until this
    ''' runs again. Table names such as msFinTmpTbl are concatenated into the statement text here,
    ''' so reassigning those fields afterwards does not change the stored SQL.
    ''' </summary>
    Public Sub NGSetupActivityDetail()
        ' Loop counter for both initialisation loops. Both loops start at 1, so element 0 of
        ' gacTempTbls, gacTransTS and gayFilterSQLType is allocated by ReDim but never filled.
        Dim iCtr As Short
        ' The four list temp table names are held only in locals. Once this method returns, they
        ' survive only inside the gacTempTbls descriptors that receive them below.
        Dim sL1TmpTbl As String
        Dim sL2TmpTbl As String
        Dim sP1TmpTbl As String
        Dim sP2TmpTbl As String
        ' Reused for every statement. Each block assigns it afresh, or appends to it for the
        ' multi-part INSERTs, and then copies it into one gacTransTS slot. A block that appended
        ' without first assigning would carry the previous statement's text into its slot.
        Dim sSQL As String
        ' A parenthesised SQL IN-list of seven quoted transaction codes taken from gcTransMisc,
        ' shaped like ('x', 'y', ...). It is built once and passed to all nine
        ' unapplied-transaction builder calls below, so they all filter against the same code set.
        Dim sSelfTran As String = "('" & gcTransMisc.mmApplVisCredit & "', '" & gcTransMisc.mmApplAccCredit & "', '" & gcTransMisc.mmUnappPay & "', '" & gcTransMisc.mmUnappAdj & "', '" & gcTransMisc.mmCredit & "', '" & gcTransMisc.mmDebit & "', '" & gcTransMisc.mmETCredOffset & "' )"

        ' The old descriptors are dropped before resizing, so no entry from an earlier report
        ' setup can remain in this one.
        Erase gacTempTbls
        ' When the practice RefProvList preference is on, a 21st descriptor is allocated for the
        ' referring-provider table; otherwise the array stops at 20. The identical check further
        ' down decides whether slot 21 is filled. Both reads must agree so that every allocated
        ' slot is populated and no fill goes past the array's end.
        If gcODBC.GetPracticePref(PreferenceKeyID.RefProvList, False) Then
            ReDim gacTempTbls(21)
        Else
            ReDim gacTempTbls(20)
        End If
        ' Gives every allocated slot from 1 upward a fresh BelraVo before any With block touches
        ' it. The With blocks below assume each slot already holds an object.
        For iCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(iCtr) = New BelraVo
        Next iCtr

        ' Each call turns a two-letter code into a temp table name for this report run. Module
        ' fields keep the names that the statements and the filter setup refer to; locals keep the
        ' names that only the descriptors need.
        msAttendTmpTbl = gcReportMisc.GetRptTempTableName("AP")
        msReferTmpTbl = gcReportMisc.GetRptTempTableName("RF")
        msFinTmpTbl = gcReportMisc.GetRptTempTableName("TS")
        msPracTmpTbl = gcReportMisc.GetRptTempTableName("PR")
        ' The guarantor table name stays local. It is handed only to descriptor 2, and no
        ' statement built in this method references it.
        Dim sGuarTempTbl As String = gcReportMisc.GetRptTempTableName("GP")
        msLocTmpTbl = gcReportMisc.GetRptTempTableName("LO")
        msPayerTmpTbl = gcReportMisc.GetRptTempTableName("PY")
        msFinClsTmpTbl = gcReportMisc.GetRptTempTableName("FC")
        sL1TmpTbl = gcReportMisc.GetRptTempTableName("L1")
        sL2TmpTbl = gcReportMisc.GetRptTempTableName("L2")
        sP1TmpTbl = gcReportMisc.GetRptTempTableName("P1")
        sP2TmpTbl = gcReportMisc.GetRptTempTableName("P2")
        msDiagTmpTbl = gcReportMisc.GetRptTempTableName("DG")
        msCrtTmpTbl = gcReportMisc.GetRptTempTableName("US")
        msSIMTmpTbl = gcReportMisc.GetRptTempTableName("SI")
        msSlidingFeeTmpTbl = gcReportMisc.GetRptTempTableName("SF")
        msPayerSecTmpTbl = gcReportMisc.GetRptTempTableName("T2")
        msPayerTertTmpTbl = gcReportMisc.GetRptTempTableName("T3")
        msDiagSubGroup1TmpTbl = gcReportMisc.GetRptTempTableName("S1")
        msDiagSubGroup2TmpTbl = gcReportMisc.GetRptTempTableName("S2")
        msDiagCatTmpTbl = gcReportMisc.GetRptTempTableName("DC")

        ' Descriptor 1 points at msFinTmpTbl, the same working table that gacTransTS slot 1
        ' creates and the later slots fill. It is registered as a FinTransView filter table.
        With gacTempTbls(1)
            .TempTblName = msFinTmpTbl
            .TempTblType = TempTableType.FinTransView
            .TempTblAll = True
        End With

        ' Shares the FinTransView type with descriptor 1 but names the separate guarantor table.
        With gacTempTbls(2)
            .TempTblName = sGuarTempTbl
            .TempTblType = TempTableType.FinTransView
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = msAttendTmpTbl
            .TempTblType = CStr(TempTableType.AttendProvNames)
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = msPayerTmpTbl
            .TempTblType = CStr(TempTableType.Payers)
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = msFinClsTmpTbl
            .TempTblType = CStr(TempTableType.FinClasses)
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = msLocTmpTbl
            .TempTblType = CStr(TempTableType.Locations)
            .TempTblAll = True
        End With

        ' The practice descriptor is the only entry here with TempTblAll set to False. Every other
        ' descriptor in this method sets it to True.
        With gacTempTbls(7)
            .TempTblName = msPracTmpTbl
            .TempTblType = CStr(TempTableType.Practice)
            .TempTblAll = False
        End With

        ' Descriptors 8 to 11 hold the two general lists and the two patient lists, whose names
        ' were kept only in locals.
        With gacTempTbls(8)
            .TempTblName = sL1TmpTbl
            .TempTblType = TempTableType.ListOne
            .TempTblAll = True
        End With

        With gacTempTbls(9)
            .TempTblName = sL2TmpTbl
            .TempTblType = TempTableType.ListTwo
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            .TempTblName = sP1TmpTbl
            .TempTblType = TempTableType.PatListOne
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = sP2TmpTbl
            .TempTblType = TempTableType.PatListTwo
            .TempTblAll = True
        End With

        With gacTempTbls(12)
            .TempTblName = msDiagTmpTbl
            .TempTblType = CStr(TempTableType.DiagCodes)
            .TempTblAll = True
        End With

        With gacTempTbls(13)
            .TempTblName = msCrtTmpTbl
            .TempTblType = CStr(TempTableType.UserVisits)
            .TempTblAll = True
        End With

        With gacTempTbls(14)
            .TempTblName = msSIMTmpTbl
            .TempTblType = CStr(TempTableType.ServiceItems)
            .TempTblAll = True
        End With

        With gacTempTbls(15)
            .TempTblName = msSlidingFeeTmpTbl
            .TempTblType = CStr(TempTableType.SlidingFeeActionLog)
            .TempTblAll = True
        End With

        ' The payer secondary and tertiary tables are registered under the ListThree and ListFour
        ' types, not under a payer-specific type.
        With gacTempTbls(16)
            .TempTblName = msPayerSecTmpTbl
            .TempTblType = TempTableType.ListThree
            .TempTblAll = True
        End With

        With gacTempTbls(17)
            .TempTblName = msPayerTertTmpTbl
            .TempTblType = TempTableType.ListFour
            .TempTblAll = True
        End With
        ' Descriptors 18 to 20 hold the two diagnosis subgroup tables and the diagnosis category
        ' table, under the DListOne to DListThree types.
        With gacTempTbls(18)
            .TempTblName = msDiagSubGroup1TmpTbl
            .TempTblType = TempTableType.DListOne
            .TempTblAll = True
        End With

        With gacTempTbls(19)
            .TempTblName = msDiagSubGroup2TmpTbl
            .TempTblType = TempTableType.DListTwo
            .TempTblAll = True
        End With

        With gacTempTbls(20)
            .TempTblName = msDiagCatTmpTbl
            .TempTblType = TempTableType.DListThree
            .TempTblAll = True
        End With
        ' Runs only when the same preference allocated slot 21 above. With the preference off, the
        ' array ends at 20 and index 21 would be out of range.
        If gcODBC.GetPracticePref(PreferenceKeyID.RefProvList, False) Then
            With gacTempTbls(21)
                .TempTblName = msReferTmpTbl
                .TempTblType = CStr(TempTableType.RefProvUpins)
                .TempTblAll = True
            End With
        End If


        ' The statement array and the filter-type array are both sized to 157, so every statement
        ' slot has a filter type at the same index.
        Erase gacTransTS
        ReDim gacTransTS(157)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(157)
        ' Each slot gets a fresh statement holder and the default filter type 1. The assignments
        ' right after this loop overwrite only selected slots.
        For iCtr = 1 To UBound(gacTransTS)
            gacTransTS(iCtr) = New MITAREXTransTSType
            gayFilterSQLType(iCtr) = 1
        Next iCtr
        ' The overrides follow the insert groups. Slot 3 (charges with no cob1 payer) and slots 5
        ' to 7 (the three self-transaction statements) get 27. Slots 12 to 14 (non-encounter
        ' unapplied) get 6, slots 15 to 17 (encounter insurance unapplied) get 20, and slots 18 to
        ' 20 (encounter self unapplied) get 19. Slots 2 and 4, the insurance trio 9 to 11 and all
        ' enrichment updates keep 1. If an insert moves to another slot, its override must move
        ' with it.
        gayFilterSQLType(3) = 27
        gayFilterSQLType(5) = 27
        gayFilterSQLType(6) = 27
        gayFilterSQLType(7) = 27
        gayFilterSQLType(12) = 6
        gayFilterSQLType(13) = 6
        gayFilterSQLType(14) = 6
        gayFilterSQLType(15) = 20
        gayFilterSQLType(16) = 20
        gayFilterSQLType(17) = 20
        gayFilterSQLType(18) = 19
        gayFilterSQLType(19) = 19
        gayFilterSQLType(20) = 19

        '****************************************************************************
        '* Activity Detail
        '*
        '*   1. Create the temp table used for the reports
        '*   2. Profession charges and Hospital charges State Machine
        '*      a. Rev Billed and Rev Unbilled
        '*   3. Self/Self Line Item Unapplied
        '*   4. Insurance/Self Line Item Unapplied
        '*   5. Encounter Self/Self Unapplied
        '*   6. Encounter Self/Insurance Unapplied
        '*   7. Activity Detail temp table maintenance and updates
        '****************************************************************************
        '*
        '* 1. Create the activity detail temp table
        sSQL = gcODBC.CreateTempTableConversion(msFinTmpTbl, Nothing)
        ' Slot 1 text: CreateTempTableConversion supplies the text that precedes this column list
        ' for msFinTmpTbl. Every column named by a later INSERT or UPDATE, or by gcTrans.Columns
        ' and OrderBy, must exist here, so a new report field starts with a new column in this
        ' list. Most columns are nullable because each insert fills only some of them and the
        ' updates fill the rest. Provider names are varchar(78), which equals 25 + 2 + 25 + 1 + 25
        ' for last, ', ', first, ' ', middle if each part is at most 25 characters.
        sSQL = sSQL & " (practice_id char(4) not null, " & _
            "charge_id uniqueidentifier, " & _
            "location_id uniqueidentifier null, " & _
            "source_id uniqueidentifier not null, " & _
            "enc_nbr numeric null, " & _
            "source_nbr numeric null, " & _
            "rendering_provider_id uniqueidentifier null, " & _
            "attend_phys_name varchar(78) null, " & _
            "refer_provider_id uniqueidentifier null, " & _
            "refer_provider_name varchar(78) null, " & _
            "admit_provider_id uniqueidentifier null, " & _
            "admit_provider_name varchar(78) null, " & _
            "consult1_provider_id uniqueidentifier null, " & _
            "consult1_provider_name varchar(78) null, " & _
            "consult2_provider_id uniqueidentifier null, " & _
            "consult2_provider_name varchar(78) null, " & _
            "supervisor_provider_id uniqueidentifier null, " & _
            "supervisor_provider_name varchar(78) null, " & _
            "quantity dec(19,2) null, " & _
            "amt numeric(19,2) null, " & _
            "charge_amt numeric(19,2) null, " & _
            "tran_code_id uniqueidentifier null, " & _
            "insured_person_id uniqueidentifier null, " & _
            "insured_last_name varchar(60) null, " & _
            "insured_first_name varchar(60) null, " & _
            "insured_middle_name varchar(25) null, " & _
            "payer_id uniqueidentifier null, " & _
            "person_payer_id uniqueidentifier null, " & _
            "payer_name varchar(40) null, " & _
            "financial_class uniqueidentifier null, " & _
            "financial_class_desc varchar(100) null, " & _
            "source_type char(1), " & _
            "service_item_lib_id uniqueidentifier null, " & _
            "service_item_id varchar(12) null, " & _
            "department uniqueidentifier null, " & _
            "aftercare_days integer null, " & _
            "modality uniqueidentifier null, " & _
            "component char(1) null, " & _
            "revenue_code char(4) null, " & _
            "invoice_desc_1 varchar(120) null, " & _
            "invoice_desc_2 varchar(120) null, " & _
            "unit_price numeric(19,2) null, " & _
            "place_of_service char(2) null, " & _
            "rvu1 float null, " & _
            "rvu1_total float null, " & _
            "rvu2 float null, " & _
            "rvu2_total float null, " & _
            "rvu3 float null, " & _
            "rvu3_total float null, " & _
            "rvu4 float null, " & _
            "rvu4_total float null, " & _
            "rvu5 float null, " & _
            "rvu5_total float null, " & _
            "rvu6 float null, " & _
            "rvu6_total float null, " & _
            "rvu7 float null, " & _
            "rvu7_total float null, " & _
            "rvu8 float null, " & _
            "rvu8_total float null, " & _
            "name varchar(150) null, " & _
            "address_line_1 varchar(60) null, " & _
            "address_line_2 varchar(60) null, " & _
            "state char(3) null, " & _
            "person_id uniqueidentifier null, " & _
            "date_of_birth char(8) null, " & _
            "patient_age char(8) null, " & _
            "city varchar(35) null, " & _
            "zip char(9) null, " & _
            "country_id uniqueidentifier null, " & _
            "county_id uniqueidentifier null, " & _
            "county_desc varchar(100) null, " & _
            " sex char(1) null, " & _
            "home_phone varchar(10) null, " & _
            "deductible_amt money null, " & _
            "ud_demo1_id uniqueidentifier null, " & _
            "ud_demo2_id uniqueidentifier null, " & _
            "ud_demo3_id uniqueidentifier null, " & _
            "ud_demo4_id uniqueidentifier null, " & _
            "ud_demo5_id uniqueidentifier null, " & _
            "ud_demo6_id uniqueidentifier null, " & _
            "ud_demo7_id uniqueidentifier null, " & _
            "ud_demo8_id uniqueidentifier null, " & _
            "ud_demo9_id uniqueidentifier null, " & _
            "ud_demo10_id uniqueidentifier null, " & _
            "ud_demo11_id uniqueidentifier null, " & _
            "ud_demo12_id uniqueidentifier null, " & _
            "ud_demo13_id uniqueidentifier null, " & _
            "ud_demo14_id uniqueidentifier null, " & _
            "enc_rendering_id uniqueidentifier null, " & _
            "enc_rendering_name varchar(78) null, " & _
            "icd9cm_code_id varchar(10) null, " & _
            "icd9cm_code_id_2 varchar(10) null, " & _
            "icd9cm_code_id_3 varchar(10) null, " & _
            "icd9cm_code_id_4 varchar(10) null, " & _
            "icd9cm_code_desc varchar(255) null, " & _
            "icd9cm_code_desc_2 varchar(255) null, " & _
            "icd9cm_code_desc_3 varchar(255) null, " & _
            "icd9cm_code_desc_4 varchar(255) null, " & _
            "detail_id uniqueidentifier null, " & _
            "detail_type char(1) null, " & _
            "attend_first_name varchar(25) null, " & _
            "attend_middle_name varchar(25) null, " & _
            "attend_last_name varchar(25) null, " & _
            "provider_subgrp1_id uniqueidentifier null, " & _
            "provider_subgrp2_id uniqueidentifier null, " & _
            "component_desc varchar(200) null, " & _
            "department_desc varchar(200) null, " & _
            "modality_desc varchar(200) null, " & _
            "place_of_service_desc varchar(200) null, " & _
            "practice_name varchar(40) null, " & _
            "source_type_desc varchar(200) null, " & _
            "sex_desc varchar(30) null, " & _
            "provider_subgrp1_desc varchar(100) null, " & _
            "provider_subgrp2_desc varchar(100) null, " & _
            "ud_demo1 varchar(100) null, " & _
            "ud_demo2 varchar(100) null, " & _
            "ud_demo3 varchar(100) null, " & _
            "ud_demo4 varchar(100) null, " & _
            "ud_demo5 varchar(100) null, " & _
            "ud_demo6 varchar(100) null, " & _
            "ud_demo7 varchar(100) null, " & _
            "ud_demo8 varchar(100) null, " & _
            "ud_demo9 varchar(100) null, " & _
            "ud_demo10 varchar(100) null, " & _
            "ud_demo11 varchar(100) null, " & _
            "ud_demo12 varchar(100) null, " & _
            "ud_demo13 varchar(100) null, " & _
            "ud_demo14 varchar(100) null, " & _
            "type char(1) null, " & _
            "type_desc varchar(200) null, " & _
            "tran_desc varchar(40) null, " & _
            "service_item_description varchar(80) null, " & _
            "batch_date char(8) null, " & _
            "batch_nbr char(4) null, " & _
            "batch_description varchar(80) null, " & _
            "create_timestamp datetime null, " & _
            "created_by int null, " & _
            "modify_timestamp datetime null, " & _
            "modified_by int null, " & _
            "created_by_desc varchar(40) null, " & _
            "closing_date char(8) null, " & _
            "begin_date_of_service char(8) null, " & _
            "end_date_of_service char(8) null, " & _
            "post_date char(8) null, " & _
            "tran_date datetime null, " & _
            "override_closing_date char(8) null, " & _
            "location_name varchar(40) null, " & _
            "location_subgrouping1_id uniqueidentifier null, " & _
            "location_subgrouping2_id uniqueidentifier null, " & _
            "location_subgrouping1_desc varchar(100) null, " & _
            "location_subgrouping2_desc varchar(100) null, " & _
            "tracking_desc_40 varchar(80) null, " & _
            "source char(1) null, " & _
            "reason_codes varchar(1000) null, " & _
            "trans_status char(1) null, " & _
            "trans_status_desc varchar(30) null, " & _
            "revenue_description varchar(80) null, " & _
            "value_code char(2) null, " & _
            "occur_code char(2) null, " & _
            "patient_type_id uniqueidentifier null, " & _
            "patient_type_desc varchar(100) null, " & _
            "baddebt_amt money null, " & _
            "self_less_baddebt_amt money null, " & _
            "aneth_base_unit int null, " & _
            "aneth_start_time char(4) null, " & _
            "aneth_stop_time char(4) null, " & _
            "aneth_total_time char(4) null, " & _
            "aneth_alt_code char(10) null, " & _
            "override_ind char(1) null, " & _
            "modifier_1 char(2) null, " & _
            "modifier_2 char(2) null, " & _
            "modifier_3 char(2) null, " & _
            "modifier_4 char(2) null, " & _
            "midlevel_id uniqueidentifier null, " & _
            "mid_last_name varchar(25) NULL, " & _
            "mid_first_name varchar(25) NULL, " & _
            "mid_middle_name varchar(25) NULL, " & _
            "link_ind char(1) null, " & _
            "patient_status_id uniqueidentifier null, " & _
            "patient_status_desc varchar(40), " & _
            "patient_status_rsn_chng_id uniqueidentifier null, " & _
            "patient_status_reason_desc varchar(100) null, " & _
            "narrative varchar(255) null, " & _
            "quadrant char(2) null, " & _
            "tooth char(12) null, " & _
            "surface varchar(12) null, " & _
            "form char(4) null, " & _
            "quad_desc varchar(200) null, " & _
            "tooth_desc varchar(200) null, " & _
            "surface_desc varchar(200) null, " & _
            "form_desc varchar(200) null, " & _
            "chg_referring_id uniqueidentifier null, " & _
            "chg_referring_name varchar(78) null, " & _
            "cpt4_code_id varchar(13) null, " & _
            "cpt4_code_desc varchar(80) null, " & _
            "cob1_amt numeric(19,2) null, " & _
            "cob2_amt numeric(19,2) null, " & _
            "cob3_amt numeric(19,2) null, " & _
            "pat_amt numeric(19,2) null, " & _
            "approved_amt numeric(19,2) null, " & _
            "billed_amt numeric(19,2) null, " & _
            "allowed_amt numeric(19,2) null, " & _
            "note varchar(255) null, " & _
            "link_id uniqueidentifier null, " & _
            "status char(1) null, " & _
            "status_desc varchar(200) null, " & _
            "country_desc varchar(100) null, " & _
            "guar_id uniqueidentifier null, " & _
            "guar_type char(1) null, " & _
            "acct_nbr numeric null, " & _
            "guar_name varchar(150) null, " & _
            "guar_address_line_1 varchar(60) null, " & _
            "guar_address_line_2 varchar(60) null, " & _
            "guar_state char(3) null, " & _
            "guar_city varchar(35) null, " & _
            "guar_zip char(9) null, " & _
            "guar_employer_desc varchar(40) null, " & _
            "guar_phone varchar(10) null, " & _
            "guar_relationship varchar(200) null, " & _
            "primary_payer_id uniqueidentifier null, " & _
            "primary_payer_name varchar(40) null, " & _
            "primary_payer_address_line_1 varchar(60) null, " & _
            "primary_payer_address_line_2 varchar(60) null, " & _
            "primary_payer_state char(3) null, " & _
            "primary_payer_city varchar(35) null, " & _
            "primary_payer_zip char(9) null, " & _
            "primary_payer_relationship varchar(200) null, " & _
            "primary_subscriber_name varchar(200) null, " & _
            "primary_group_name varchar(33) null, " & _
            "primary_group_nbr varchar(50) null, " & _
            "primary_plan_nbr varchar(20) null, " & _
            "secondary_payer_id uniqueidentifier null, " & _
            "secondary_payer_name varchar(40) null, " & _
            "secondary_payer_address_line_1 varchar(60) null, " & _
            "secondary_payer_address_line_2 varchar(60) null, " & _
            "secondary_payer_state char(3) null, " & _
            "secondary_payer_city varchar(35) null, " & _
            "secondary_payer_zip char(9) null, " & _
            "secondary_payer_relationship varchar(200) null, " & _
            "secondary_subscriber_name varchar(200) null, " & _
            "secondary_group_name varchar(33) null, " & _
            "secondary_group_nbr varchar(50) null, " & _
            "secondary_plan_nbr varchar(20) null, " & _
            "rendering_address_line_1 varchar(60) null, " & _
            "rendering_address_line_2 varchar(60) null, " & _
            "rendering_state char(3) null, " & _
            "rendering_city varchar(35) null, " & _
            "rendering_zip char(9) null, " & _
            "rendering_phone varchar(10) null, " & _
            "rendering_tax_id_nbr varchar(15) null, " & _
            "provider_nbr varchar(30) null, " & _
            "rendering_clia_id varchar(15) null, " & _
            "referring_name varchar(200) null, " & _
            "referring_upin varchar(20) null, " & _
            "type_of_service_code varchar(2) null, " & _
            "service_auth_nbr varchar(50) null, " & _
            "facility_location_id uniqueidentifier null, " & _
            "facility_name varchar(40) null, " & _
            "onset_date varchar(8) null, " & _
            "onset_time varchar(4) null, " & _
            "outsource_ind char(1) null, " & _
            "outsource_date char(8) null, " & _
            "outsource_agency_id uniqueidentifier, " & _
            "outsource_agency_desc varchar(40) null, " & _
            "employer_id varchar(36) null, " & _
            "employer_desc varchar(40) null, " & _
            "ssn char(9) null, " & _
            "med_rec_nbr char(12) null, " & _
            "cob1_payer_id uniqueidentifier, " & _
            "cob1_insured_person_id uniqueidentifier, " & _
            "primary_policy_nbr varchar(80) null, " & _
            "secondary_policy_nbr varchar(80) null, " & _
            "fqhc_enc_ind char(1) null, " & _
            "line_item_bal numeric(19,2) null, " & _
            "loc_address_line_1 varchar(60) null, " & _
            "loc_address_line_2 varchar(60) null, " & _
            "loc_state char(3) null, " & _
            "loc_city varchar(35) null, " & _
            "loc_zip char(9) null, " & _
            "loc_phone varchar(10) null, " & _
            "person_nbr varchar(12) null, " & _
            "pat_prov_name_1 varchar(75), " & _
            "pat_prov_name_2 varchar(75), " & _
            "pat_prov_name_3 varchar(75), " & _
            "pat_prov_name_4 varchar(75), " & _
            "pat_prov_name_5 varchar(75), " & _
            "pat_prov_name_6 varchar(75), " & _
            "pat_prov_name_7 varchar(75), " & _
            "pat_prov_name_8 varchar(75), " & _
            "pat_prov_name_9 varchar(75), " & _
            "pat_prov_name_10 varchar(75), " & _
            "pat_prov_name_11 varchar(75), " & _
            "pat_prov_name_12 varchar(75), " & _
            "refer_address_line_1 varchar(55) null, " & _
            "refer_address_line_2 varchar(55) null, " & _
            "refer_city varchar(35) null, " & _
            "refer_state char(3) null, " & _
            "refer_zip char(9) null, " & _
            "refer_country_id uniqueidentifier null, " & _
            "refer_county_id uniqueidentifier, " & _
            "refer_county_desc varchar(100) null, " & _
            "diag1_riskadj_ind char(1) null, " & _
            "diag2_riskadj_ind char(1) null, " & _
            "diag3_riskadj_ind char(1) null, " & _
            "diag4_riskadj_ind char(1) null, " & _
            "sliding_fee_id uniqueidentifier, " & _
            "sliding_fee_detail_id uniqueidentifier, " & _
            "sliding_fee_sched_dtl_desc varchar(80) null, " & _
            "hist_family_size_nbr integer, " & _
            "hist_family_income numeric(19,2) null," & _
            "family_size_nbr integer, " & _
            "family_income numeric(19,2) null, " & _
            "percentage_discount integer null, " & _
            "poverty_pct numeric null, " & _
            "poverty_cat varchar(20) null, " & _
            "patient_age_unformatted integer null, " & _
            "patient_age_dos_unformatted integer null, " & _
            "ent_batch_nbr char(4) null, " & _
            "ent_batch_date char(8) null, " & _
            "prim_enc_rate_sim varchar(13) null, " & _
            "prim_enc_rate_amt numeric(19,2) null, " & _
            "sec_enc_rate_sim varchar(13) null, " & _
            "sec_enc_rate_amt numeric(19,2) null, " & _
            "ter_enc_rate_sim varchar(13) null, " & _
            "ter_enc_rate_amt numeric(19,2) null, " & _
            "refused_to_report_ind char(1) null," & _
            "referral_nbr varchar(50) null, " & _
            "patient_age_in_months integer null," & _
            "patient_age_in_months_on_dos integer null, " & _
            "transaction_notes varchar(8000) null, " & _
            "contracted_payer_ind char(1) null, " & _
            "tertiary_payer_name varchar(40) null," & _
            "trans_batch_category_id uniqueidentifier null," & _
            "trans_batch_category VARCHAR(100) null, " & _
            "tertiary_payer_address_line_1 varchar(60) null, " & _
            "tertiary_payer_address_line_2 varchar(60) null, " & _
            "tertiary_payer_city varchar(35) null, " & _
            "tertiary_payer_state char(3) null, " & _
            "tertiary_payer_zip char(9) null, " & _
            "tertiary_group_name varchar(33) null, " & _
            "tertiary_group_nbr varchar(50) null, " & _
            "tertiary_policy_nbr varchar(80) null, " & _
            "tertiary_subscriber_name varchar(200) null, " & _
            "tertiary_payer_relationship varchar(200) null, " & _
            "icd_type varchar(2) null, " & _
            "icd_type_2 varchar(2) null, " & _
            "icd_type_3 varchar(2) null, " & _
            "icd_type_4 varchar(2) null, " & _
            "diagnosis_subgroup1_id varchar(255) null, " & _
            "diagnosis_subgroup1 varchar(255) null, " & _
            "diagnosis_subgroup1_id_2 varchar(255) null, " & _
            "diagnosis_subgroup1_2 varchar(255) null, " & _
            "diagnosis_subgroup1_id_3 varchar(255) null, " & _
            "diagnosis_subgroup1_3 varchar(255) null, " & _
            "diagnosis_subgroup1_id_4 varchar(255) null, " & _
            "diagnosis_subgroup1_4 varchar(255) null, " & _
            "diagnosis_subgroup2_id varchar(255) null, " & _
            "diagnosis_subgroup2 varchar(255) null, " & _
            "diagnosis_subgroup2_id_2 varchar(255) null, " & _
            "diagnosis_subgroup2_2 varchar(255) null, " & _
            "diagnosis_subgroup2_id_3 varchar(255) null, " & _
            "diagnosis_subgroup2_3 varchar(255) null, " & _
            "diagnosis_subgroup2_id_4 varchar(255) null, " & _
            "diagnosis_subgroup2_4 varchar(255) null, " & _
            "diag_cat_id varchar(255) null, " & _
            "diag_cat varchar(1000) null,diag_cat_id_2 varchar(255) null, " & _
            "diag_cat_2 varchar(1000) null,diag_cat_id_3 varchar(255) null, " & _
            "diag_cat_3 varchar(1000) null, " & _
            "diag_cat_id_4 varchar(255) null, " & _
            "diag_cat_4 varchar(1000) null , section_name varchar(40) null, " & _
            " dateapp_placed char(8) null," & _
            " user_defined1_amt money null," & _
            " user_defined2_amt money null )"

        ' The suffix from CreateTempTableOnCommitPreserveRows is appended after the closing
        ' parenthesis. The later slots fill and update this table in many separate statements, so
        ' its rows have to outlive each of them.
        sSQL = sSQL & gcODBC.CreateTempTableOnCommitPreserveRows()
        ' Slot 1 must stay first, because every other slot inserts into or updates the table it
        ' creates.
        gacTransTS(1).Sql = sSQL

        '**********************************************************************
        '* 2. Profession charges and Hospital charges State Machine
        '*      a. Rev Billed and Rev Unbilld
        '*   Insert the provider charges.
        '**********************************************************************
        sSQL = "INSERT into " & msFinTmpTbl & _
            "(practice_id, charge_id, location_id, source_id, source_nbr, rendering_provider_id, quantity, amt, charge_amt, insured_person_id, payer_id, person_payer_id, financial_class, source_type, service_item_lib_id, service_item_id, place_of_service, unit_price, person_id, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, type, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, override_closing_date, begin_date_of_service, end_date_of_service, invoice_desc_1, invoice_desc_2, revenue_description, value_code, occur_code, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, midlevel_id, link_id, narrative, quadrant, tooth, surface, surface_desc, form, chg_referring_id, chg_referring_name, cpt4_code_id, cob1_amt, cob2_amt, cob3_amt, pat_amt, status, note, detail_id, detail_type, aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code,facility_location_id, outsource_ind, outsource_date, outsource_agency_id, "
        ' The INSERT column list and the SELECT below are matched by position, not by name, so
        ' both must keep the same count and order. Position places several values under other
        ' names: pe.enc_nbr goes into source_nbr, and c.source_id and c.source_type go into
        ' detail_id and detail_type. pe.rendering_provider_id goes into enc_rendering_id, and the
        ' sliding-fee log's family_size_nbr and family_income go into the hist_ columns.
        sSQL = sSQL & " refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, enc_rendering_id, enc_nbr, patient_type_id, guar_id, guar_type, onset_date, onset_time, fqhc_enc_ind, cob1_payer_id, cob1_insured_person_id, sliding_fee_id, sliding_fee_detail_id,hist_family_size_nbr, hist_family_income, percentage_discount, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, contracted_payer_ind,section_name, user_defined1_amt, user_defined2_amt) "

        sSQL = sSQL & "SELECT c.practice_id, " & _
            "c.charge_id, " & _
            "c.location_id, " & _
            "c.source_id, " & _
            "pe.enc_nbr, " & _
            "c.rendering_id, " & _
            "c.quantity, " & _
            "c.amt, " & _
            "c.amt, " & _
            "pe.cob1_insured_person_id, " & _
            "pe.cob1_payer_id, " & _
            "pe.cob1_person_payer_id, " & _
            "financial_class, " & _
            "c.source_type, " & _
            "c.service_item_lib_id, " & _
            "c.service_item_id, " & _
            "isnull(place_of_service,'') as place_of_service, " & _
            "c.unit_price, " & _
            "c.person_id, " & _
            "c.icd9cm_code_id, " & _
            "c.icd9cm_code_id_2, " & _
            "c.icd9cm_code_id_3, " & _
            "c.icd9cm_code_id_4, " & _
            "c.icd9cm_code_desc, " & _
            "c.icd9cm_code_desc_2, " & _
            "c.icd9cm_code_desc_3, " & _
            "c.icd9cm_code_desc_4, " & _
            "'X', " & _
            "c.create_timestamp, " & _
            "c.created_by, " & _
            "c.modify_timestamp, " & _
            "c.modified_by, " & _
            "c.closing_date, " & _
            "c.override_closing_date, " & _
            "c.begin_date_of_service, " & _
            "c.end_date_of_service, " & _
            "c.invoice_desc_1, " & _
            "c.invoice_desc_2, " & _
            "c.revenue_description, " & _
            "c.value_code, " & _
            "c.occur_code, " & _
            "c.override_ind, " & _
            "c.modifier_1, " & _
            "c.modifier_2, " & _
            "c.modifier_3, " & _
            "c.modifier_4, " & _
            "c.midlevel_id, " & _
            "c.link_id, " & _
            "c.narrative, " & _
            "c.quadrant, " & _
            "c.tooth, " & _
            "c.surface, " & _
            " c.surface_description, " & _
            "c.form, " & _
            "c.referring_id, " & _
            "c.referring_name, " & _
            "c.cpt4_code_id, " & _
            "cob1_amt, " & _
            "cob2_amt, " & _
            "cob3_amt, " & _
            "c.pat_amt, " & _
            "c.status, " & _
            "c.note, " & _
            "c.source_id, " & _
            "c.source_type, " & _
            "c.base_unit, " & _
            "c.start_time, " & _
            "c.stop_time, " & _
            "c.total_time, " & _
            "c.alt_code," & _
            "pe.facility_location_id, " & _
            "outsource_ind, " & _
            "outsource_date, " & _
            "outsource_agency_id, " & _
            "pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, pe.rendering_provider_id, pe.enc_nbr, pe.patient_type_id, pe.guar_id, pe.guar_type, pe.onset_date, pe.onset_time, pe.fqhc_enc_ind, pe.cob1_payer_id, pe.cob1_insured_person_id, sfa.sliding_fee_id, sfa.sliding_fee_detail_id, sfa.family_size_nbr, sfa.family_income, sfa.percentage_discount, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, p.contracted_payer_ind, " _
            & "CASE WHEN c.status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN c.status = 'A' THEN 'Bad Debt' WHEN c.status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END, " _
            & "isnull(c.user_defined1_amt,0), " _
            & "isnull(c.user_defined2_amt,0) " _
            & "FROM charges c left outer join sliding_fee_adjustment_log sfa ON (c.charge_id = sfa.charge_id and sliding_fee_action = 'O'), " & _
            "patient_encounter pe left outer join accounts ac ON (pe.practice_id = ac.practice_id and pe.guar_id = ac.guar_id and pe.guar_type = ac.guar_type), " & _
            "payer_mstr p " & _
            "WHERE c.practice_id = pe.practice_id " & _
            "AND c.source_id = pe.enc_id " & _
            "AND c.source_type in ('V') AND pe.cob1_payer_id = p.payer_id "
        gacTransTS(2).Sql = sSQL

        '* Insert the charges without a financial class.
        sSQL = "INSERT into " & msFinTmpTbl & _
            "(practice_id, charge_id, location_id, source_id, source_nbr, rendering_provider_id, quantity, amt, charge_amt, source_type, service_item_lib_id, service_item_id, place_of_service, unit_price, person_id, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, type, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, override_closing_date, begin_date_of_service, end_date_of_service, invoice_desc_1, invoice_desc_2, revenue_description, value_code, occur_code, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, midlevel_id, link_id, narrative, quadrant, tooth, surface, surface_desc, form, chg_referring_id, chg_referring_name, cpt4_code_id, cob1_amt, cob2_amt, cob3_amt, pat_amt, status, note, detail_id, detail_type, aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code,facility_location_id, outsource_ind, outsource_date, outsource_agency_id, "
        ' Slot 3 takes the remaining encounter charges, those whose cob1_payer_id is null. Unlike
        ' slot 2, it sets no insured person, payer, person payer, financial class or
        ' contracted-payer flag, so these rows keep payer_id null. Slot 22 later labels such rows
        ' (payer_id null and source_type V) with the self-payer description. Together, slots 2 and
        ' 3 cover V charges whose cob1 payer is either null or found in payer_mstr.
        sSQL = sSQL & "refer_provider_name, consult1_provider_name, refer_provider_id, consult1_provider_id, consult2_provider_id, consult2_provider_name, admit_provider_id, admit_provider_name, supervisor_provider_id, enc_rendering_id, enc_nbr, patient_type_id, guar_id, guar_type, onset_date, onset_time, fqhc_enc_ind, cob1_payer_id, cob1_insured_person_id, sliding_fee_id, sliding_fee_detail_id, hist_family_size_nbr, hist_family_income, percentage_discount, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt,section_name,user_defined1_amt, user_defined2_amt) "

        ' Same column-by-position rule as slot 2: this SELECT matches its own shorter INSERT list.
        ' Adding or removing a value here means changing the list above it in the same place.
        sSQL = sSQL & "SELECT c.practice_id, " & _
            "c.charge_id, " & _
            "c.location_id, " & _
            "c.source_id, " & _
            "pe.enc_nbr, " & _
            "c.rendering_id, " & _
            "c.quantity, " & _
            "c.amt, " & _
            "c.amt, " & _
            "c.source_type, " & _
            "c.service_item_lib_id, " & _
            "c.service_item_id, " & _
            "isnull(place_of_service,'') as place_of_service, " & _
            "c.unit_price, " & _
            "c.person_id, " & _
            "c.icd9cm_code_id, " & _
            "c.icd9cm_code_id_2, " & _
            "c.icd9cm_code_id_3, " & _
            "c.icd9cm_code_id_4, " & _
            "c.icd9cm_code_desc, " & _
            "c.icd9cm_code_desc_2, " & _
            "c.icd9cm_code_desc_3, " & _
            "c.icd9cm_code_desc_4, " & _
            "'X', " & _
            "c.create_timestamp, " & _
            "c.created_by, " & _
            "c.modify_timestamp, " & _
            "c.modified_by, " & _
            "c.closing_date, " & _
            "c.override_closing_date, " & _
            "c.begin_date_of_service, " & _
            "c.end_date_of_service, " & _
            "c.invoice_desc_1, " & _
            "c.invoice_desc_2, " & _
            "c.revenue_description, " & _
            "c.value_code, " & _
            "c.occur_code, " & _
            "c.override_ind, " & _
            "c.modifier_1, " & _
            "c.modifier_2, " & _
            "c.modifier_3, " & _
            "c.modifier_4, " & _
            "c.midlevel_id, " & _
            "c.link_id, " & _
            "c.narrative, " & _
            "c.quadrant, " & _
            "c.tooth, " & _
            "c.surface, " & _
            "c.surface_description, " & _
            "c.form, " & _
            "c.referring_id, " & _
            "c.referring_name, " & _
            "cpt4_code_id, " & _
            "cob1_amt, " & _
            "cob2_amt, " & _
            "cob3_amt, " & _
            "c.pat_amt, " & _
            "c.status, " & _
            "note, " & _
            "c.source_id, " & _
            "c.source_type, " & _
            "c.base_unit, " & _
            "c.start_time, " & _
            "c.stop_time, " & _
            "c.total_time, " & _
            "c.alt_code," & _
            "pe.facility_location_id, " & _
            "outsource_ind, " & _
            "outsource_date, " & _
            "outsource_agency_id, " & _
            "pe.refer_provider_name, pe.consult1_provider_name, pe.refer_provider_id, pe.consult1_provider_id, pe.consult2_provider_id, pe.consult2_provider_name, pe.admit_provider_id, pe.admit_provider_name, pe.supervisor_provider_id, pe.rendering_provider_id, pe.enc_nbr, pe.patient_type_id, pe.guar_id, pe.guar_type, pe.onset_date, pe.onset_time, pe.fqhc_enc_ind, pe.cob1_payer_id, pe.cob1_insured_person_id, sfa.sliding_fee_id, sfa.sliding_fee_detail_id, sfa.family_size_nbr, sfa.family_income, sfa.percentage_discount, pe.prim_enc_rate_sim, pe.prim_enc_rate_amt, pe.sec_enc_rate_sim, pe.sec_enc_rate_amt, pe.ter_enc_rate_sim, pe.ter_enc_rate_amt, " _
            & "CASE WHEN c.status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN c.status = 'A' THEN 'Bad Debt' WHEN c.status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END, " _
            & "isnull(c.user_defined1_amt,0), " _
            & "isnull(c.user_defined2_amt,0) " _
            & "FROM charges c left outer join sliding_fee_adjustment_log sfa ON c.charge_id = sfa.charge_id and sliding_fee_action = 'O', " & _
            "patient_encounter pe left outer join accounts ac ON pe.practice_id = ac.practice_id and pe.guar_id = ac.guar_id and pe.guar_type = ac.guar_type " & _
            "WHERE c.practice_id = pe.practice_id " & _
            "AND c.source_id = pe.enc_id " & _
            "AND c.source_type = 'V' AND pe.cob1_payer_id is null "
        gacTransTS(3).Sql = sSQL

        sSQL = "INSERT into " & msFinTmpTbl & _
            "(practice_id, charge_id, location_id, source_id, rendering_provider_id, source_nbr, enc_nbr, quantity, amt, charge_amt, source_type, service_item_lib_id, service_item_id, place_of_service, unit_price, person_id, icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, type, create_timestamp, created_by, modify_timestamp, modified_by, closing_date, override_closing_date, begin_date_of_service, end_date_of_service, invoice_desc_1, invoice_desc_2, revenue_description, value_code, occur_code, override_ind, modifier_1, modifier_2, modifier_3, modifier_4, midlevel_id, link_id, narrative, quadrant, tooth, surface, surface_desc, form, chg_referring_id, chg_referring_name, cpt4_code_id, cob1_amt, cob2_amt, cob3_amt, pat_amt, status, note, detail_id, detail_type, aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code, outsource_ind, user_defined1_amt, user_defined2_amt) "

        ' Slot 4 inserts invoice charges (source_type I), joined to invoices on invoice id and
        ' practice. In this list, rendering_provider_id comes before source_nbr, matching the
        ' SELECT order. Both source_nbr and enc_nbr get the invoice number. No encounter fields
        ' are set, and detail_type becomes 'I', so slot 8, which requires detail_type 'V', never
        ' touches these rows.
        sSQL = sSQL & "SELECT c.practice_id, " & _
            "c.charge_id, " & _
            "c.location_id, " & _
            "c.source_id, " & _
            "c.rendering_id, " & _
            "i.invoice_nbr, " & _
            "i.invoice_nbr, " & _
            "c.quantity, " & _
            "c.amt, " & _
            "c.amt, " & _
            "c.source_type, " & _
            "c.service_item_lib_id, " & _
            "c.service_item_id, " & _
            "isnull(place_of_service,'') as place_of_service, " & _
            "c.unit_price, " & _
            "c.person_id, " & _
            "c.icd9cm_code_id, " & _
            "c.icd9cm_code_id_2, " & _
            "c.icd9cm_code_id_3, " & _
            "c.icd9cm_code_id_4, " & _
            "c.icd9cm_code_desc, " & _
            "c.icd9cm_code_desc_2, " & _
            "c.icd9cm_code_desc_3, " & _
            "c.icd9cm_code_desc_4, " & _
            "'X', " & _
            "c.create_timestamp, " & _
            "c.created_by, " & _
            "c.modify_timestamp, " & _
            "c.modified_by, " & _
            "c.closing_date, " & _
            "c.override_closing_date, " & _
            "c.begin_date_of_service, " & _
            "c.end_date_of_service, " & _
            "c.invoice_desc_1, " & _
            "c.invoice_desc_2, " & _
            "c.revenue_description, " & _
            "c.value_code, " & _
            "c.occur_code, " & _
            "c.override_ind, " & _
            "c.modifier_1, " & _
            "c.modifier_2, " & _
            "c.modifier_3, " & _
            "c.modifier_4, " & _
            "c.midlevel_id, " & _
            "c.link_id, " & _
            "c.narrative, " & _
            "c.quadrant, " & _
            "c.tooth, " & _
            "c.surface, " & _
            "c.surface_description, " & _
            "c.form, " & _
            "c.referring_id, " & _
            "c.referring_name, " & _
            "cpt4_code_id, " & _
            "cob1_amt, " & _
            "cob2_amt, " & _
            "cob3_amt, " & _
            "pat_amt, " & _
            "c.status, " & _
            "c.note, " & _
            "c.source_id, " & _
            "c.source_type, " & _
            "c.base_unit, " & _
            "c.start_time, " & _
            "c.stop_time, " & _
            "c.total_time, " & _
            "c.alt_code, " & _
            "c.outsource_ind," & _
            "isnull(c.user_defined1_amt,0), " & _
            "isnull(c.user_defined2_amt,0) " & _
            "FROM charges c, invoices i " & _
            "WHERE c.source_type = 'I' and c.source_id = i.invoice_id and c.practice_id = i.practice_id"
        gacTransTS(4).Sql = sSQL

        '****************************************************************************
        '* 3. Self/Self Line Item Unapplied
        '*   Insert Unapplied Payments & Credit Adjustments at the Line Item level
        '****************************************************************************
        sSQL = GetSelfTransactionSQL("A")
        ' Slots 5 to 7 come from GetSelfTransactionSQL, called with 'A', 'C' and 'R' in turn. Each
        ' call's result fills one slot, and the three slots share filter type 27, set above.
        gacTransTS(5).Sql = sSQL

        '****************************************************************************
        '* 3. Self/Self Line Item Unapplied
        '*   Insert Unapplied Payments & Credit Adjustments at the Line Item level,
        '****************************************************************************
        sSQL = GetSelfTransactionSQL("C")
        gacTransTS(6).Sql = sSQL

        '****************************************************************************
        '* 3. Self/Self Line Item Unapplied
        '*   Insert Unapplied Payments & Credit Adjustments at the Line Item level,
        '****************************************************************************
        sSQL = GetSelfTransactionSQL("R")
        ' Third code of the self-transaction trio. Slot 7 keeps its 27 override only while this
        ' statement stays at this index.
        gacTransTS(7).Sql = sSQL

        '****************************************************************************
        '* 4. Insurance/Self Line Item Unapplied
        '*	Insert Unapplied Payments & Credit Adjustments at the Line Item level, Invoice level
        '*	not tied to Self Transactions
        '*	*** Insert Unapplied Payments & Credit Adjustments at the Line Item level, Encounter level
        '*   not tied to Self Transactions
        '****************************************************************************
        sSQL = "UPDATE " & msFinTmpTbl & " SET " & _
               "refer_provider_name = pe.refer_provider_name~ " & _
               "consult1_provider_name = pe.consult1_provider_name~ " & _
               "refer_provider_id = pe.refer_provider_id~ " & _
               "consult1_provider_id = pe.consult1_provider_id~ " & _
               "consult2_provider_id = pe.consult2_provider_id~ " & _
               "consult2_provider_name = pe.consult2_provider_name~ " & _
               "admit_provider_id = pe.admit_provider_id~ " & _
               "admit_provider_name = pe.admit_provider_name~ " & _
               "supervisor_provider_id = pe.supervisor_provider_id~ " & _
               "enc_rendering_id = pe.rendering_provider_id~ " & _
               "source_nbr = pe.enc_nbr~ " & _
               "enc_nbr = pe.enc_nbr~ " & _
               "patient_type_id = pe.patient_type_id~ " & _
               "guar_id = pe.guar_id~ " & _
               "guar_type = pe.guar_type~ " & _
               "onset_date = pe.onset_date~ " & _
               "onset_time = pe.onset_time~ " & _
               "fqhc_enc_ind = pe.fqhc_enc_ind~ " & _
               "cob1_payer_id = pe.cob1_payer_id~ " & _
               "cob1_insured_person_id = pe.cob1_insured_person_id " & _
               "FROM patient_encounter pe " & _
               "WHERE " & msFinTmpTbl & ".practice_id = pe.practice_id and " & _
               msFinTmpTbl & ".detail_id = pe.enc_id and " & _
               msFinTmpTbl & ".detail_type = 'V'"
        ' Slot 8 copies encounter fields onto each row whose detail_type is 'V' and whose
        ' detail_id matches an encounter. For slot 2 and 3 charge rows it rewrites values they
        ' already hold. Rows inserted by statements executed after it are not reached. The SET
        ' items here, and in the multi-column updates below, are separated by ~ rather than
        ' commas. Each ~-separated statement in this method is passed to
        ' OracleUpdateStatementConversion with "~" before being stored, and any new one must be
        ' passed the same way.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(8).Sql = sSQL

        ' Slots 9 to 11 come from GetInsuranceTransactionSQL with the same 'A', 'C', 'R' codes,
        ' mirroring the self-transaction trio. Unlike that trio, they keep the default filter type
        ' 1.
        sSQL = GetInsuranceTransactionSQL("A")
        gacTransTS(9).Sql = sSQL

        '****************************************************************************
        '* 4. Insurance/Self Line Item Unapplied
        '*   Insert Unapplied Payments & Credit Adjustments at the Line Item level
        '****************************************************************************
        sSQL = GetInsuranceTransactionSQL("C")
        gacTransTS(10).Sql = sSQL

        '****************************************************************************
        '* 4. Insurance/Self Line Item Unapplied
        '*   Insert Unapplied Payments & Credit Adjustments at the Line Item level,
        '****************************************************************************
        sSQL = GetInsuranceTransactionSQL("R")
        gacTransTS(11).Sql = sSQL


        ' Slots 12 to 14 use GetNonEncounterUnappliedSQL with the code trio and the shared
        ' sSelfTran list. Filter type 6 was given to exactly these three slots.
        sSQL = GetNonEncounterUnappliedSQL("A", sSelfTran)
        gacTransTS(12).Sql = sSQL


        sSQL = GetNonEncounterUnappliedSQL("C", sSelfTran)
        gacTransTS(13).Sql = sSQL


        sSQL = GetNonEncounterUnappliedSQL("R", sSelfTran)
        gacTransTS(14).Sql = sSQL


        ' Slots 15 to 17 call GetEncounterInsuranceUnappliedSQL with the code trio and sSelfTran.
        ' They carry filter type 20.
        sSQL = GetEncounterInsuranceUnappliedSQL("A", sSelfTran)
        gacTransTS(15).Sql = sSQL

        sSQL = GetEncounterInsuranceUnappliedSQL("C", sSelfTran)
        gacTransTS(16).Sql = sSQL

        sSQL = GetEncounterInsuranceUnappliedSQL("R", sSelfTran)
        gacTransTS(17).Sql = sSQL

        ' Slots 18 to 20 call GetEncounterSelfUnappliedSQL in the same pattern and carry filter
        ' type 19. They are the last insert-group slots; the statements built inline from slot 21
        ' on are all UPDATEs of rows already in msFinTmpTbl.
        sSQL = GetEncounterSelfUnappliedSQL("A", sSelfTran)
        gacTransTS(18).Sql = sSQL

        sSQL = GetEncounterSelfUnappliedSQL("C", sSelfTran)
        gacTransTS(19).Sql = sSQL

        sSQL = GetEncounterSelfUnappliedSQL("R", sSelfTran)
        gacTransTS(20).Sql = sSQL



        ' Slot 21 names the payer from person_payer via person_payer_id. Among the inserts built
        ' inline here, only slot 2 fills that id, from the encounter's cob1 person payer.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET payer_name = pp.payer_name " & _
               "FROM person_payer pp " & _
               "WHERE " & msFinTmpTbl & ".person_payer_id = pp.person_payer_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(21).Sql = sSQL

        ' Slot 22 labels rows that have no payer on encounter charges (payer_id null and
        ' source_type V, which includes every slot 3 row). It writes the enterprise self-payer
        ' description into both financial_class_desc and payer_name. The preference is read twice,
        ' and each copy goes through DBCheckSingleQuotes before being placed between single
        ' quotes. This statement uses ordinary commas and is stored without the ~ conversion.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EmpSelfPayerDesc, False)) & "', " & _
               "payer_name = '" & gcODBC.DBCheckSingleQuotes(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EmpSelfPayerDesc, False)) & "' " & _
               "WHERE " & msFinTmpTbl & ".payer_id is null and source_type = 'V'"
        gacTransTS(22).Sql = sSQL

        ' Slot 23 turns the financial_class id into text through the fin_class master list. Slot 3
        ' rows have no financial_class, so they keep the description that slot 22 gave them.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET financial_class_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".financial_class = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'fin_class'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(23).Sql = sSQL

        ' Slots 24 to 29 rebuild provider display names as last, ', ', first, ' ', middle.
        ' GetDBConcat supplies the DBMS's concatenation operator, and isnull turns missing parts
        ' into empty strings so one null part does not null the whole name. For example, last
        ' LAST, first FIRST and no middle name give 'LAST, FIRST ' with a trailing space. Rows
        ' whose provider id is null or not found keep the name copied from the encounter.
        sSQL = "UPDATE " & msFinTmpTbl & " SET admit_provider_name = isnull(pm.last_name,'') " & _
            gcODBC.GetDBConcat & " ', ' " & _
            gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & _
            gcODBC.GetDBConcat & " ' ' " & _
            gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & _
            "FROM provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".admit_provider_id = pm.provider_id and admit_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(24).Sql = sSQL

        ' Same pattern for the first consulting provider. It replaces the encounter's stored
        ' consult1 name with the provider master name whenever the id is found.
        sSQL = "UPDATE " & msFinTmpTbl & " SET consult1_provider_name = isnull(pm.last_name,'') " & _
                gcODBC.GetDBConcat & " ', ' " & _
                gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & _
                gcODBC.GetDBConcat & " ' ' " & _
                gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & _
                "FROM provider_mstr pm " & _
                "WHERE " & msFinTmpTbl & ".consult1_provider_id = pm.provider_id and consult1_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(25).Sql = sSQL

        ' Second consulting provider, same rule. The id comes from the charge inserts or from slot
        ' 8.
        sSQL = "UPDATE " & msFinTmpTbl & " SET consult2_provider_name = isnull(pm.last_name,'') " & _
               gcODBC.GetDBConcat & " ', ' " & _
               gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & _
               gcODBC.GetDBConcat & " ' ' " & _
               gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & _
               "FROM provider_mstr pm " & _
               "WHERE " & msFinTmpTbl & ".consult2_provider_id = pm.provider_id and consult2_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(26).Sql = sSQL

        ' Slot 27 also copies the referring provider's address and its county and country ids.
        ' Slot 118 later turns refer_county_id into text, so that slot must stay after this one.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET refer_provider_name = isnull(pm.last_name,'') " & _
            gcODBC.GetDBConcat & " ', ' " & _
            gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & _
            gcODBC.GetDBConcat & " ' ' " & _
            gcODBC.GetDBConcat & " isnull(pm.middle_name,'')~ " & _
            "refer_address_line_1 = pm.address_line_1~ " & _
            "refer_address_line_2 = pm.address_line_2~ " & _
            "refer_city = pm.city~ " & _
            "refer_state = pm.state~ " & _
            "refer_zip = pm.zip~ " & _
            "refer_county_id = pm.county_id~ " & _
            "refer_country_id = pm.country_id " & _
            "From provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".refer_provider_id = pm.provider_id and refer_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(27).Sql = sSQL

        ' The supervisor name is set only here. The inserts copy supervisor_provider_id but no
        ' supervisor name, so rows whose id is null or unknown stay without one.
        sSQL = "UPDATE " & msFinTmpTbl & " SET supervisor_provider_name = isnull(pm.last_name,'') " & _
            gcODBC.GetDBConcat & " ', ' " & _
            gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & _
            gcODBC.GetDBConcat & " ' ' " & _
            gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & _
            "FROM provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".supervisor_provider_id = pm.provider_id and supervisor_provider_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(28).Sql = sSQL

        ' enc_rendering_id holds the encounter's rendering provider, from the inserts or slot 8.
        ' That value comes from a different source than the charge-level rendering_provider_id
        ' that slot 36 reads.
        sSQL = "UPDATE " & msFinTmpTbl & " SET enc_rendering_name = isnull(pm.last_name,'') " & _
            gcODBC.GetDBConcat & " ', ' " & _
            gcODBC.GetDBConcat & " isnull(pm.first_name,'') " & _
            gcODBC.GetDBConcat & " ' ' " & _
            gcODBC.GetDBConcat & " isnull(pm.middle_name,'')  " & _
            "FROM provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".enc_rendering_id = pm.provider_id and enc_rendering_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(29).Sql = sSQL

        '#  Update from service_item_mstr
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET department = sim.department~ " & _
            "component = sim.component~ " & _
            "modality = sim.modality~ " & _
            "revenue_code = sim.revenue_code~ " & _
            "aftercare_days = sim.aftercare_days~ " & _
            "service_item_description = sim.description " & _
            "From service_item_mstr sim " & _
            "WHERE " & msFinTmpTbl & ".service_item_id = sim.service_item_id and " & _
            msFinTmpTbl & ".service_item_lib_id = sim.service_item_lib_id "
        ' Slot 30 takes service item attributes and the item description. It matches on item id
        ' and library, with begin_date_of_service inside the item's eff_date to exp_date range
        ' (BETWEEN is inclusive). These dates are char(8) strings compared as text, which orders
        ' correctly for the yyyymmdd form used elsewhere in this method. Rows with no covering
        ' range keep nulls. Slots 37 to 39 depend on the component, department and modality set
        ' here.
        sSQL = sSQL & " and begin_date_of_service between sim.eff_date and sim.exp_date "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(30).Sql = sSQL

        ' Slot 31 fills patient demographics for rows whose person_id is a patient of the row's
        ' practice. patient_age receives the raw date_of_birth. On non-Oracle servers, age in
        ' years is the DATEDIFF year count minus 1 when the birthday, as month*100+day, falls
        ' later than the comparison date. Example: a year count of 24, birth 915 and today 301
        ' give 24 - 1 = 23. Age in months subtracts 1 when the birth day-of-month exceeds the
        ' current day: 30 month boundaries, birth day 20 and current day 5 give 29.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
            " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(middle_name,'')~ " & _
            "address_line_1 = per.address_line_1~ " & _
            "address_line_2 = per.address_line_2~ " & _
            "date_of_birth = per.date_of_birth~ " & _
            "patient_age = per.date_of_birth~ " & _
            "city = per.city~ " & _
            "state = per.state~ " & _
            "zip = per.zip~ " & _
            "country_id = per.country_id~ " & _
            "sex = per.sex~ " & _
            "ssn = per.ssn~ " & _
            "med_rec_nbr = p.med_rec_nbr~ " & _
            "home_phone = per.home_phone~ " & _
            "county_id = per.county_id~ " & _
            "person_nbr = LTRIM(RTRIM(per.person_nbr))~ " & _
            "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~" & _
            " patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & "~" & _
            " Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " & "~" & _
            " patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END") & "  " & " " & _
            "FROM person per, patient p " & _
            "WHERE " & msFinTmpTbl & ".person_id = per.person_id and per.person_id = p.person_id and p.practice_id = " & msFinTmpTbl & ".practice_id "
        ' IIf chooses the Oracle or non-Oracle expression in VB while the text is built, so the
        ' stored SQL holds only the current DBMS's form. The Oracle form uses FLOOR of
        ' MONTHS_BETWEEN on yyyymmdd dates. The _dos columns apply the same formulas with
        ' begin_date_of_service in place of the current date, giving the age on the service date
        ' rather than today.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(31).Sql = sSQL

        '*  Update from person for self balance charges
        sSQL = "UPDATE " & msFinTmpTbl & " "
        ' Slot 32 covers account-level rows (source_type A or B) that arrived without a person_id.
        ' Name and demographics come from the account's guarantor when guar_type is 'P', with
        ' guar_id joined to person. source_nbr becomes the account number, and guar_id and
        ' guar_type are copied from the account. The age columns use the same formulas as slot 31.
        sSQL = sSQL & "SET name = isnull(per.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
            " isnull(per.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(per.middle_name,'')~ " & _
            "source_nbr = ac.acct_nbr~ " & _
            "guar_id = ac.guar_id~ " & _
            "guar_type = ac.guar_type~ " & _
            "date_of_birth = per.date_of_birth~ " & _
            "patient_age = per.date_of_birth~ " & _
            "city = per.city~ " & _
            "zip = per.zip~ " & _
            "sex = per.sex~ " & _
            "ssn = per.ssn~ " & _
            "county_id = per.county_id~ " & _
            "person_nbr = LTRIM(RTRIM(per.person_nbr))~ " & _
            "patient_age_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & "~" & _
            " patient_age_dos_unformatted = " & IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, begin_date_of_service) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(begin_date_of_service)*100 + DAY(begin_date_of_service)) ) THEN 1 ELSE 0 END") & "~" & _
            " Patient_age_in_months  =" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END") & " " & "~" & _
            " patient_age_in_months_on_dos=" & IIf(gcODBC.DBMS = DBMSList.Oracle, "FLOOR(MONTHS_BETWEEN(to_date(begin_date_of_service,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd')))", "DATEDIFF(MM, per.date_of_birth, begin_date_of_service) - CASE WHEN (DAY(per.date_of_birth) > DAY(begin_date_of_service)) THEN 1 ElSE 0 END") & " " & " " & _
            "FROM accounts ac, person per " & _
            "WHERE " & msFinTmpTbl & ".source_type in ('A','B') and " & _
            msFinTmpTbl & ".person_id is null and " & _
            msFinTmpTbl & ".practice_id = ac.practice_id and " & _
            msFinTmpTbl & ".source_id = ac.acct_id and ac.guar_type = 'P' and ac.guar_id = per.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(32).Sql = sSQL

        ' Slot 33 does the same for account rows whose guarantor type is 'E', taking name, city,
        ' zip and county from employer_mstr. Unlike slot 32, it does not require person_id to be
        ' null.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET name = emp.name~ " & _
            "city = emp.city~ " & _
            "zip = emp.zip~ " & _
            "source_nbr = ac.acct_nbr~ " & _
            "guar_id = ac.guar_id~ " & _
            "guar_type = ac.guar_type~ " & _
            "county_id = emp.county_id " & _
            "FROM accounts ac, employer_mstr emp " & _
            "WHERE " & msFinTmpTbl & ".source_type in ('A','B') and " & _
            msFinTmpTbl & ".practice_id = ac.practice_id and " & _
            msFinTmpTbl & ".source_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(33).Sql = sSQL

        ' Slot 34 handles invoice rows, going from invoice to account to employer, again only for
        ' guarantor type 'E'. It rewrites source_nbr with the invoice number, the same value slot
        ' 4 stored.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET name = emp.name~ " & _
            "city = emp.city~ " & _
            "zip = emp.zip~ " & _
            "source_nbr = inv.invoice_nbr~ " & _
            "guar_id = ac.guar_id~ " & _
            "guar_type = ac.guar_type~ " & _
            "county_id = emp.county_id " & _
            "FROM invoices inv, accounts ac, employer_mstr emp " & _
            "WHERE " & msFinTmpTbl & ".source_type = 'I' and " & _
            msFinTmpTbl & ".practice_id = inv.practice_id and " & _
            msFinTmpTbl & ".source_id = inv.invoice_id and inv.practice_id = ac.practice_id and inv.acct_id = ac.acct_id and ac.guar_type = 'E' and ac.guar_id = emp.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(34).Sql = sSQL

        ' Slot 35 copies the fourteen user-defined demographic ids by person. Slots 46 to 55 and
        ' 128 to 131 turn them into text afterwards.
        sSQL = "UPDATE " & msFinTmpTbl & " SET " & _
            msFinTmpTbl & ".ud_demo1_id = pu.ud_demo1_id~ " & _
            msFinTmpTbl & ".ud_demo2_id = pu.ud_demo2_id~ " & _
            msFinTmpTbl & ".ud_demo3_id = pu.ud_demo3_id~ " & _
            msFinTmpTbl & ".ud_demo4_id = pu.ud_demo4_id~ " & _
            msFinTmpTbl & ".ud_demo5_id = pu.ud_demo5_id~ " & _
            msFinTmpTbl & ".ud_demo6_id = pu.ud_demo6_id~ " & _
            msFinTmpTbl & ".ud_demo7_id = pu.ud_demo7_id~ " & _
            msFinTmpTbl & ".ud_demo8_id = pu.ud_demo8_id~ " & _
            msFinTmpTbl & ".ud_demo9_id = pu.ud_demo9_id~ " & _
            msFinTmpTbl & ".ud_demo10_id = pu.ud_demo10_id~ " & _
            msFinTmpTbl & ".ud_demo11_id = pu.ud_demo11_id~ " & _
            msFinTmpTbl & ".ud_demo12_id = pu.ud_demo12_id~ " & _
            msFinTmpTbl & ".ud_demo13_id = pu.ud_demo13_id~ " & _
            msFinTmpTbl & ".ud_demo14_id = pu.ud_demo14_id " & _
            "FROM person_ud pu " & _
            "WHERE " & msFinTmpTbl & ".person_id = pu.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(35).Sql = sSQL

        ' Slot 36 fills attending-provider name parts, subgroup ids and address from the
        ' charge-level rendering provider. Slots 44 and 45 depend on the subgroup ids set here.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET attend_first_name = pm.first_name~ " & _
            "attend_middle_name = pm.middle_name~ " & _
            "attend_last_name = pm.last_name~ " & _
            "provider_subgrp1_id = pm.provider_subgrouping1_id~ " & _
            "provider_subgrp2_id = pm.provider_subgrouping2_id~ " & _
            "rendering_address_line_1 = pm.address_line_1~ " & _
            "rendering_address_line_2 = pm.address_line_2~ " & _
            "rendering_state = pm.state~ " & _
            "rendering_city = pm.city~ " & _
            "rendering_zip = pm.zip~ " & _
            "rendering_phone = pm.phone " & _
            "FROM provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".rendering_provider_id = pm.provider_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(36).Sql = sSQL

        ' Code-table lookups like this one match one temp column to code under a fixed code_type.
        ' A code with no entry for that type leaves the description null.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET component_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".component = ct.code and ct.code_type = " & _
            "'sys_component' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(37).Sql = sSQL

        ' Slots 38 and 39 read the department and modality master lists, using the ids that slot
        ' 30 set.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET department_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".department = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'department'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(38).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET modality_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".modality = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'modality'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(39).Sql = sSQL

        ' The charge inserts stored place_of_service as '' rather than null. Such rows look up
        ' code '' and get a description only if place_serv defines one.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET place_of_service_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".place_of_service = ct.code and ct.code_type = " & _
            "'place_serv' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(40).Sql = sSQL

        ' practice_name is the first sort key in gcTrans.OrderBy, so it must be filled before the
        ' report runs.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET practice_name = pr.practice_name " & _
            "FROM practice pr " & _
            "WHERE " & msFinTmpTbl & ".practice_id = pr.practice_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(41).Sql = sSQL

        ' source_type_desc translates V, I, A, B and any other source type through sys_source.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET source_type_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".source_type = ct.code and ct.code_type = " & _
            "'sys_source' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(42).Sql = sSQL

        ' sex is filled by slot 31 or 32. Rows from slots 33 and 34 have no sex value to
        ' translate.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET sex_desc = ct.description " & _
               "FROM code_tables ct " & _
               "WHERE " & msFinTmpTbl & ".sex = ct.code and ct.code_type = " & _
               "'sex' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(43).Sql = sSQL

        ' Both provider subgroup ids come from slot 36 and are looked up in the same
        ' provider_subgrouping list.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET provider_subgrp1_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & msFinTmpTbl & ".provider_subgrp1_id = ml.mstr_list_item_id and " & _
            "ml.mstr_list_type = 'provider_subgrouping' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(44).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET provider_subgrp2_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & msFinTmpTbl & ".provider_subgrp2_id = ml.mstr_list_item_id and " & _
            "ml.mstr_list_type = 'provider_subgrouping' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(45).Sql = sSQL

        ' Slots 46 to 55 translate ud_demo1 to ud_demo10. Each list item must belong to the
        ' enterprise of the row's practice, reached through practice.enterprise_id, so an id from
        ' another enterprise's list stays untranslated.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo1 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo1_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo1' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(46).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET " & msFinTmpTbl & ".ud_demo2 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & msFinTmpTbl & ".ud_demo2_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo2' and " & _
            msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(47).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET " & msFinTmpTbl & ".ud_demo3 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & msFinTmpTbl & ".ud_demo3_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo3' and " & _
            msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(48).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET " & msFinTmpTbl & ".ud_demo4 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & msFinTmpTbl & ".ud_demo4_id = ml.mstr_list_item_id and " & _
            "mstr_list_type = 'ud_demo4' and " & _
            msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(49).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo5 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo5_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo5' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(50).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo6 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo6_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo6' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(51).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo7 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo7_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo7' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(52).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo8 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo8_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo8' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(53).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo9 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo9_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo9' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(54).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".ud_demo10 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo10_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo10' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(55).Sql = sSQL

        ' tran_desc needs tran_code_id, which none of the three charge inserts sets. Only rows
        ' from the transaction and unapplied slots can receive it.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".tran_desc = t.description " & _
               "FROM tran_code_mstr t " & _
               "WHERE " & msFinTmpTbl & ".tran_code_id = t.tran_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(56).Sql = sSQL

        ' Charge rows carry type 'X' from their inserts, so their type_desc is whatever sys_tran
        ' lists for 'X'.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".type_desc = ct.description " & _
               "FROM code_tables ct " & _
               "WHERE " & msFinTmpTbl & ".type = ct.code and ct.code_type = " & _
               "'sys_tran'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(57).Sql = sSQL

        ' created_by_desc is built as last, first and middle initial from user_mstr. The final
        ' select joins user_mstr again, separately, for the modifying user.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".created_by_desc = isnull(um.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
               " isnull(um.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " & _
               "FROM user_mstr um " & _
               "WHERE " & msFinTmpTbl & ".created_by = um.user_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(58).Sql = sSQL

        ' Slot 59 copies location name, subgroup ids and address by the row's location_id. Slots
        ' 60 and 81 turn the two subgroup ids into text and must follow it.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".location_name = l.location_name~ " & _
               msFinTmpTbl & ".location_subgrouping1_id = l.location_subgrouping1_id~ " & _
               msFinTmpTbl & ".location_subgrouping2_id = l.location_subgrouping2_id~ " & _
               "loc_address_line_1 = l.address_line_1~ " & _
               "loc_address_line_2 = l.address_line_2~ " & _
               "loc_state = l.state~ " & _
               "loc_city = l.city~ " & _
               "loc_zip = l.zip~ " & _
               "loc_phone = l.phone " & _
               "FROM location_mstr l " & _
               "WHERE " & msFinTmpTbl & ".location_id = l.location_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(59).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET location_subgrouping1_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".location_subgrouping1_id = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'location_subgrouping' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(60).Sql = sSQL

        ' country_id is set only by slot 31 among the inline statements. Account and invoice rows
        ' from slots 32 to 34 keep a null country_desc.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".country_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".country_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'country'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(61).Sql = sSQL

        ' Among the inserts built in this method, only slot 2 sets insured_person_id (the cob1
        ' insured person). Slot 3 and invoice rows get no insured names here.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET insured_first_name = per.first_name~ " & _
               "insured_middle_name = per.middle_name~ " & _
               "insured_last_name = per.last_name " & _
               "FROM person per " & _
               "WHERE " & msFinTmpTbl & ".insured_person_id = per.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(62).Sql = sSQL

        ' patient_type_id comes from the encounter, through slot 2, slot 3 or slot 8.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET patient_type_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".patient_type_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'pat_type'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(63).Sql = sSQL

        ' Slot 64 sets baddebt_amt to the charge's pat_amt, using 0 when that is null. It applies
        ' to rows matching a charge on practice, charge id, source id and source type when the
        ' charge status is 'A'. All other rows keep baddebt_amt null.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET " & msFinTmpTbl & ".baddebt_amt = isnull(ch.pat_amt,0) " & _
               "FROM charges ch " & _
               "WHERE " & msFinTmpTbl & ".practice_id = ch.practice_id AND " & _
               msFinTmpTbl & ".charge_id = ch.charge_id AND " & _
               msFinTmpTbl & ".source_id = ch.source_id AND " & _
               msFinTmpTbl & ".source_type = ch.source_type AND ch.status = 'A' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(64).Sql = sSQL

        ' Slot 65 has no WHERE, so it sets every row, treating nulls as 0, and it must run after
        ' slot 64. For a status-A row inserted from that same charge, both terms are its pat_amt,
        ' so 120 - 120 = 0. A row with no bad debt and pat_amt 45 gets 45 - 0 = 45.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET self_less_baddebt_amt = ISNULL(pat_amt,0) - ISNULL(baddebt_amt,0) "
        gacTransTS(65).Sql = sSQL


        ' The midlevel provider's name parts come from provider_mstr through the charge's
        ' midlevel_id. They are stored separately, not concatenated.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET mid_first_name = pm.first_name~ " & _
            "mid_middle_name = pm.middle_name~ " & _
            "mid_last_name = pm.last_name " & _
            "FROM provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".midlevel_id = pm.provider_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(66).Sql = sSQL

        ' Slot 67 copies the patient status id and reason id by practice and person. Slots 68 and
        ' 69 translate them and must follow it.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET patient_status_id = ps.patient_status_id~ patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " & _
            "FROM patient_status ps " & _
            "WHERE " & msFinTmpTbl & ".practice_id = ps.practice_id AND " & _
            msFinTmpTbl & ".person_id = ps.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(67).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET patient_status_desc = psm.description " & _
            "FROM patient_status_mstr psm " & _
            "WHERE " & msFinTmpTbl & ".practice_id = psm.practice_id AND " & _
            msFinTmpTbl & ".patient_status_id = psm.patient_status_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(68).Sql = sSQL

        ' The reason text comes from the pat_status_chng_reason master list, using the reason id
        ' from slot 67.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET patient_status_reason_desc = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".patient_status_rsn_chng_id = ml.mstr_list_item_id AND " & _
               "mstr_list_type = 'pat_status_chng_reason'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(69).Sql = sSQL

        ' Slots 70, 71 and 73 translate the dental quadrant, tooth and form codes. surface_desc is
        ' not looked up; it was copied from the charge's surface_description at insert.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET quad_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".quadrant = ct.code and ct.code_type = " & _
            "'quadrant' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(70).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET tooth_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".tooth = ct.code and ct.code_type = " & _
            "'tooth' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(71).Sql = sSQL

        gacTransTS(72).Sql = Nothing

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET form_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".form = ct.code and ct.code_type = " & _
            "'sys_forms' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(73).Sql = sSQL

        ' cpt4_code_desc and, in slot 100, type_of_service_code both read cpt4_code_mstr by the
        ' charge's cpt4_code_id.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET cpt4_code_desc = c.description " & _
            "FROM cpt4_code_mstr c " & _
            "WHERE " & msFinTmpTbl & ".cpt4_code_id = c.cpt4_code_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(74).Sql = sSQL

        ' link_ind becomes 'Y' when link_id is set and stays null otherwise. No statement here
        ' ever writes another value.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET link_ind = 'Y' " & _
            "WHERE link_id is not null"
        gacTransTS(75).Sql = sSQL

        ' status_desc uses sys_vstat, the same code type that slot 135 uses to relabel 'In
        ' Progress' sections.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET status_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".status = ct.code and ct.code_type = " & _
            "'sys_vstat' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(76).Sql = sSQL

        ' chg_referring_name from the charge insert is replaced by the provider master name
        ' whenever chg_referring_id is found.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET chg_referring_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
            " isnull(pm.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(pm.middle_name,'') " & _
            "From provider_mstr pm " & _
            "WHERE " & msFinTmpTbl & ".chg_referring_id = pm.provider_id and chg_referring_id is not null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(77).Sql = sSQL

        ' acct_nbr is found from the row's guarantor (practice, guar_id and guar_type), which the
        ' inserts, slot 8 or slots 32 to 34 provide.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET acct_nbr = ac.acct_nbr " & _
               "FROM accounts ac " & _
               "WHERE " & msFinTmpTbl & ".practice_id = ac.practice_id and " & _
               msFinTmpTbl & ".guar_id = ac.guar_id and " & _
               msFinTmpTbl & ".guar_type = ac.guar_type"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(78).Sql = sSQL

        ' facility_location_id comes only from the encounter in slots 2 and 3, so invoice rows get
        ' no facility name.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET facility_name = l.location_name " & _
               "FROM location_mstr l " & _
               "WHERE " & msFinTmpTbl & ".facility_location_id = l.location_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(79).Sql = sSQL

        ' Slots 80 to 82 use correlated scalar subqueries with no outer WHERE, so every row is set
        ' and rows without a match get null. Each subquery must return at most one row per temp
        ' row. For the employer lookups, that means one person_employers row with primary_ind 'Y'
        ' per person.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET outsource_agency_desc = (select a.description FROM agency_mstr a WHERE " & msFinTmpTbl & ".outsource_agency_id = a.agency_id)"
        gacTransTS(80).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET location_subgrouping2_desc = (select ml.mstr_list_item_desc " & _
                                   "FROM mstr_lists ml " & _
                                   "WHERE " & msFinTmpTbl & ".location_subgrouping2_id = ml.mstr_list_item_id and " & _
                                   "ml.mstr_list_type = 'location_subgrouping')"
        gacTransTS(81).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET employer_desc = (select emp.name " & _
               "FROM employer_mstr emp, person_employers pe " & _
               "WHERE " & msFinTmpTbl & ".person_id = pe.person_id and pe.employer_id = emp.employer_id and primary_ind = 'Y')"
        gacTransTS(82).Sql = sSQL

        ' Slot 83 fills guarantor name, address and phone when guar_id is a person. Slot 102 does
        ' the same from employer_mstr when guar_id is an employer.
        sSQL = "UPDATE " & msFinTmpTbl & " SET guar_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
            " isnull(p.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(p.middle_name,'')~" & _
            " guar_address_line_1 = p.address_line_1~  guar_address_line_2 = p.address_line_2~ guar_state = p.state~  guar_city = p.city~ " & _
            " guar_zip = p.zip~  guar_phone = p.home_phone " & _
               "FROM person p " & _
               "WHERE " & msFinTmpTbl & ".guar_id = p.person_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(83).Sql = sSQL

        ' The guarantor's employer uses the same single-primary-employer subquery as slot 82, but
        ' keyed by guar_id instead of person_id.
        sSQL = "UPDATE " & msFinTmpTbl & " SET guar_employer_desc = (select emp.name " & _
               "FROM employer_mstr emp, person_employers pe " & _
               "WHERE " & msFinTmpTbl & ".guar_id = pe.person_id and pe.employer_id = emp.employer_id and primary_ind = 'Y')"
        gacTransTS(84).Sql = sSQL

        ' guar_relationship reads a non-deleted person_relationship, with the guarantor as person
        ' and the patient as related person. Rows still blank afterwards whose guar_id equals
        ' person_id get 'Self' from slot 103.
        sSQL = "UPDATE " & msFinTmpTbl & " SET guar_relationship= c.description " & _
               "FROM code_tables c, person_relationship pr " & _
               "WHERE " & msFinTmpTbl & ".guar_id = pr.person_id and " & _
               msFinTmpTbl & ".person_id = pr.related_person_id and pr.relation_code = c.code and " & _
                "pr.delete_ind = 'N' and c.code_type ='relation' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(85).Sql = sSQL

        ' Slot 86 fills primary payer details from the encounter's cob 1 encounter_payer row,
        ' matched through detail_id, plus the precert and referral numbers. Slots 92 and 98 join
        ' on the primary_payer_id set here, and slot 124 may later replace primary_policy_nbr.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET primary_payer_name = pp.payer_name~ " & _
            "primary_payer_id = pp.payer_id~ " & _
            "primary_payer_address_line_1 = pp.address_line_1~ " & _
            "primary_payer_address_line_2 = pp.address_line_2~ " & _
            "primary_payer_state = pp.state~ " & _
            "primary_payer_city = pp.city~ " & _
            "primary_payer_zip = pp.zip~ " & _
            "primary_group_name = pp.group_name~ " & _
            "primary_group_nbr = pp.group_nbr~ " & _
            "primary_plan_nbr = pp.plan_nbr~ " & _
            "primary_policy_nbr = pp.policy_nbr~ " & _
            "service_auth_nbr = ep.precert_nbr~ " & _
            "referral_nbr = ep.referral_nbr " & _
            "FROM person_payer pp, encounter_payer ep " & _
            "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
            msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 1 and ep.person_payer_id = pp.person_payer_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(86).Sql = sSQL

        ' Slot 87 builds the primary subscriber name and relationship description when a
        ' non-deleted person_relationship links the insured person to the encounter's person.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET primary_subscriber_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
               " isnull(p.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(p.middle_name,'')~ " & _
               "primary_payer_relationship= c.description " & _
               "FROM person p, encounter_payer ep, code_tables c, person_relationship pr  " & _
               "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
               msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 1 and ep.insured_person_id = pr.person_id and ep.person_id = pr.related_person_id and pr.relation_code = c.code and pr.delete_ind = 'N' and c.code_type ='relation' and ep.insured_person_id = p.person_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(87).Sql = sSQL

        ' Slot 88 is the fallback. Where slot 87 left primary_subscriber_name null and the insured
        ' person is the encounter's person, the name is that person's and the relationship is the
        ' literal 'Self'.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET primary_subscriber_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
               " isnull(p.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(p.middle_name,'')~ " & _
               "primary_payer_relationship= 'Self' " & _
               "FROM person p, encounter_payer ep  " & _
               "WHERE " & msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 1 and ep.insured_person_id = ep.person_id and ep.insured_person_id = p.person_id and primary_subscriber_name is null"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(88).Sql = sSQL

        ' Slots 89 to 91 repeat the primary payer pattern for cob 2. Secondary payer_id, precert
        ' and referral numbers are not taken.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET secondary_payer_name = pp.payer_name~ " & _
            "secondary_payer_address_line_1 = pp.address_line_1~ " & _
            "secondary_payer_address_line_2 = pp.address_line_2~ " & _
            "secondary_payer_state = pp.state~ " & _
            "secondary_payer_city = pp.city~ " & _
            "secondary_payer_zip = pp.zip~ " & _
            "secondary_group_name = pp.group_name~ " & _
            "secondary_group_nbr = pp.group_nbr~ " & _
            "secondary_plan_nbr = pp.plan_nbr~ " & _
            "secondary_policy_nbr = pp.policy_nbr " & _
            "FROM person_payer pp, encounter_payer ep " & _
            "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
            msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 2 and ep.person_payer_id = pp.person_payer_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(89).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET secondary_subscriber_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
               " isnull(p.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(p.middle_name,'')~ " & _
               "secondary_payer_relationship= c.description " & _
               "FROM person p, encounter_payer ep, code_tables c, person_relationship pr  " & _
               "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
               msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 2 and ep.insured_person_id = pr.person_id and ep.person_id = pr.related_person_id and pr.relation_code = c.code and pr.delete_ind = 'N' and c.code_type ='relation' and ep.insured_person_id = p.person_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(90).Sql = sSQL

        ' Secondary fallback: 'Self', with the encounter person's own name, when slot 90 found no
        ' relationship row.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET secondary_subscriber_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
               " isnull(p.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(p.middle_name,'')~ " & _
               "secondary_payer_relationship= 'Self' " & _
               "FROM person p, encounter_payer ep  " & _
               "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
               msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 2 and ep.insured_person_id = ep.person_id and ep.person_id = p.person_id and secondary_subscriber_name is null "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(91).Sql = sSQL

        ' Slots 92 to 94 pick a provider number in three tiers, each later tier filling only rows
        ' still null. First comes an exact match on rendering provider, practice, location and
        ' primary payer. Next is the provider's default-payer row at the same location, then the
        ' row flagged as both default location and default payer. For example, a row with no
        ' primary-payer match but a default-payer row at its location is settled by slot 93 and
        ' skipped by slot 94.
        sSQL = "UPDATE " & msFinTmpTbl & " SET provider_nbr = p.provider_nbr " & _
               "FROM provider_practice_payers p " & _
               "WHERE " & msFinTmpTbl & ".rendering_provider_id = p.provider_id and " & _
               msFinTmpTbl & ".primary_payer_id = p.payer_id and " & _
               msFinTmpTbl & ".location_id = p.location_id and " & _
               msFinTmpTbl & ".practice_id = p.practice_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(92).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET provider_nbr = p.provider_nbr " & _
               "FROM provider_practice_payers p " & _
               "WHERE " & msFinTmpTbl & ".rendering_provider_id = p.provider_id and " & _
               msFinTmpTbl & ".location_id = p.location_id and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.default_payer_ind='Y' and " & _
               msFinTmpTbl & ".provider_nbr is null "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(93).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET provider_nbr = p.provider_nbr " & _
               "FROM provider_practice_payers p " & _
               "WHERE " & msFinTmpTbl & ".rendering_provider_id = p.provider_id and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.default_location_ind = 'Y' and p.default_payer_ind='Y' and " & _
               msFinTmpTbl & ".provider_nbr is null "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(94).Sql = sSQL

        ' The tax id comes from provider_practice_mstr for the rendering provider within the row's
        ' practice.
        sSQL = "UPDATE " & msFinTmpTbl & " SET rendering_tax_id_nbr = p.tax_id_nbr " & _
               "FROM provider_practice_mstr p " & _
               "WHERE " & msFinTmpTbl & ".rendering_provider_id = p.provider_id and " & _
               msFinTmpTbl & ".practice_id = p.practice_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(95).Sql = sSQL

        ' Slots 96 and 97 take the CLIA id from the facility location first. They fall back to the
        ' row's own location only where the first step left it null.
        sSQL = "UPDATE " & msFinTmpTbl & " SET rendering_clia_id = l.clia_id " & _
               "FROM location_mstr l " & _
               "WHERE " & msFinTmpTbl & ".facility_location_id = l.location_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(96).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET rendering_clia_id = l.clia_id " & _
               "FROM location_mstr l " & _
               "WHERE " & msFinTmpTbl & ".location_id = l.location_id and " & _
               msFinTmpTbl & ".rendering_clia_id is null "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(97).Sql = sSQL

        ' Slots 98 and 99 give the referring provider's payer number for the primary payer. They
        ' fall back to the provider's default-payer entry where nothing matched.
        sSQL = "UPDATE " & msFinTmpTbl & " SET referring_upin = pp.provider_payer_nbr " & _
               "FROM provider_payers pp " & _
               "WHERE " & msFinTmpTbl & ".chg_referring_id = pp.provider_id and " & _
               msFinTmpTbl & ".primary_payer_id = pp.payer_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(98).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET referring_upin = pp.provider_payer_nbr " & _
               "FROM provider_payers pp " & _
               "WHERE " & msFinTmpTbl & ".chg_referring_id = pp.provider_id and " & _
               msFinTmpTbl & ".referring_upin is null and pp.default_payer_ind = 'Y' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(99).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET type_of_service_code = c.type_of_service " & _
               "FROM cpt4_code_mstr c " & _
               "WHERE " & msFinTmpTbl & ".cpt4_code_id = c.cpt4_code_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(100).Sql = sSQL

        ' Slot 101 has no WHERE. It sums the three payer balances and the patient balance with
        ' nulls as 0, so cob1 50, cob2 null, cob3 0 and pat 20 give 70.
        sSQL = "UPDATE " & msFinTmpTbl & " SET line_item_bal = isnull(cob1_amt,0) + isnull(cob2_amt,0) + isnull(cob3_amt,0) + isnull(pat_amt,0) "
        gacTransTS(101).Sql = sSQL

        ' Slot 102 writes guarantor name, address and phone from employer_mstr where guar_id is an
        ' employer id. Person guarantors were handled by slot 83.
        sSQL = "UPDATE " & msFinTmpTbl & " SET guar_name = e.name~ " & _
            "guar_address_line_1 = e.address_line_1~ " & _
            "guar_address_line_2 = e.address_line_2~ " & _
            "guar_state = e.state~ " & _
            "guar_city = e.city~ " & _
            "guar_zip = e.zip~ " & _
            "guar_phone = e.phone " & _
            "FROM employer_mstr e " & _
            "WHERE " & msFinTmpTbl & ".guar_id = e.employer_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(102).Sql = sSQL

        ' Slot 103 sets 'Self' where the guarantor is the patient and guar_relationship is still
        ' blank or null. GetDBIsBlankOrNull supplies the test for the current DBMS, and the
        ' parentheses keep it grouped as one condition.
        sSQL = "UPDATE " & msFinTmpTbl & " SET guar_relationship= 'Self' " & _
               "WHERE " & msFinTmpTbl & ".guar_id = person_id and (" & gcODBC.GetDBIsBlankOrNull("guar_relationship") & ") "
        gacTransTS(103).Sql = sSQL

        ' county_id comes from slots 31 to 33. This lookup shares the county list with slot 118.
        sSQL = "UPDATE " & msFinTmpTbl & " SET county_desc = ml.mstr_list_item_desc " & _
                           "FROM mstr_lists ml " & _
                           "WHERE " & msFinTmpTbl & ".county_id = ml.mstr_list_item_id and " & _
                           "ml.mstr_list_type = 'county' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(104).Sql = sSQL

        ' Slot 105 copies the eight RVU values, with nulls as 0, and multiplies each by quantity,
        ' so rvu1 1.5 and quantity 2 give rvu1_total 3.0. It uses the same service-item date
        ' window as slot 30, written with >= and <=. Rows whose date falls outside every window
        ' keep null RVUs.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET rvu1 = isnull(sim.rvu1,0)~ " & _
            "rvu1_total = isnull(sim.rvu1,0) * quantity~ " & _
            "rvu2 = isnull(sim.rvu2,0)~ " & _
            "rvu2_total = isnull(sim.rvu2,0) * quantity~ " & _
            "rvu3 = isnull(sim.rvu3,0)~ " & _
            "rvu3_total = isnull(sim.rvu3,0) * quantity~ " & _
            "rvu4 = isnull(sim.rvu4,0)~ " & _
            "rvu4_total = isnull(sim.rvu4,0) * quantity~ " & _
            "rvu5 = isnull(sim.rvu5,0)~ " & _
            "rvu5_total = isnull(sim.rvu5,0) * quantity~ " & _
            "rvu6 = isnull(sim.rvu6,0)~ " & _
            "rvu6_total = isnull(sim.rvu6,0) * quantity~ " & _
            "rvu7 = isnull(sim.rvu7,0)~ " & _
            "rvu7_total = isnull(sim.rvu7,0) * quantity~ " & _
            "rvu8 = isnull(sim.rvu8,0)~ " & _
            "rvu8_total = isnull(sim.rvu8,0) * quantity " & _
            "From service_item_mstr sim " & _
            "WHERE " & msFinTmpTbl & ".service_item_id = sim.service_item_id and " & _
            msFinTmpTbl & ".service_item_lib_id = sim.service_item_lib_id and " & _
            msFinTmpTbl & ".begin_date_of_service >= sim.eff_date and " & _
            msFinTmpTbl & ".begin_date_of_service <= sim.exp_date "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(105).Sql = sSQL

        ' Slots 106 to 117 each fill one pat_prov_name_N, for N from 1 to 12, with the provider
        ' description of the patient_provider entry numbered N. An entry applies when the service
        ' date lies between its eff and exp dates, when both dates are blank or null, or when the
        ' service date is on or after eff_date and exp_date is blank. The UPDATE has no WHERE, so
        ' every row is set (null when nothing applies), and DISTINCT still requires at most one
        ' description per row.
        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_1 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                msFinTmpTbl & ".person_id = pp.person_id and " & _
                msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 1 and ((" & _
                msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
                gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
                gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(106).Sql = sSQL

        ' Same date-window rule for patient provider number 2. These statements are stored without
        ' the ~ conversion because each sets one column through a subquery.
        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_2 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                      msFinTmpTbl & ".person_id = pp.person_id and " & _
                      msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 2 and ((" & _
                      msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
                      gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
                      msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
                      gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(107).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_3 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 3 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(108).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_4 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 4 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(109).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_5 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 5 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(110).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_6 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 6 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(111).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_7 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 7 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(112).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_8 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 8 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(113).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_9 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 9 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(114).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_10 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 10 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(115).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_11 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 11 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(116).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET pat_prov_name_12 = (SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
               msFinTmpTbl & ".person_id = pp.person_id and " & _
               msFinTmpTbl & ".practice_id = pp.practice_id and pp.provider_id = pm.provider_id and ud_pat_prov_nbr = 12 and ((" & _
               msFinTmpTbl & ".begin_date_of_service BETWEEN pp.eff_date and pp.exp_date) or (" & _
               gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") or (" & _
               msFinTmpTbl & ".begin_date_of_service >= pp.eff_date and " & _
               gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(117).Sql = sSQL

        ' refer_county_id is set by slot 27, so this slot must come after it.
        sSQL = "UPDATE " & msFinTmpTbl & " SET refer_county_desc = ml.mstr_list_item_desc " & _
                        "FROM mstr_lists ml " & _
                        "WHERE " & msFinTmpTbl & ".refer_county_id = ml.mstr_list_item_id and " & _
                        "ml.mstr_list_type = 'county' "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(118).Sql = sSQL

        ' Slots 119 to 122 copy the risk-adjustment flag and ICD type for each of the four
        ' diagnosis codes from icd9cm_code_mstr. A row without a second, third or fourth code
        ' keeps those columns null.
        sSQL = "UPDATE " & msFinTmpTbl & " SET diag1_riskadj_ind = risk_adjust_code_ind~ " & _
                    msFinTmpTbl & ".icd_type = icd.icd_type " & _
                    "FROM icd9cm_code_mstr icd " & _
                    "WHERE " & msFinTmpTbl & ".icd9cm_code_id = icd.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(119).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diag2_riskadj_ind = risk_adjust_code_ind~ " & _
               msFinTmpTbl & ".icd_type_2 = icd.icd_type " & _
               "FROM icd9cm_code_mstr  icd " & _
               "WHERE " & msFinTmpTbl & ".icd9cm_code_id_2 = icd.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(120).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diag3_riskadj_ind = risk_adjust_code_ind~ " & _
               msFinTmpTbl & ".icd_type_3 = icd.icd_type " & _
               "FROM icd9cm_code_mstr  icd " & _
               "WHERE " & msFinTmpTbl & ".icd9cm_code_id_3 = icd.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(121).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diag4_riskadj_ind = risk_adjust_code_ind~ " & _
               msFinTmpTbl & ".icd_type_4 = icd.icd_type " & _
               "FROM icd9cm_code_mstr icd " & _
               "WHERE " & msFinTmpTbl & ".icd9cm_code_id_4 = icd.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(122).Sql = sSQL
        ' The sliding-fee ids were copied from the 'O' log row by slots 2 and 3. Rows without that
        ' log row get no description.
        sSQL = "UPDATE " & msFinTmpTbl & " SET sliding_fee_sched_dtl_desc = sfs.description FROM sliding_fee_sch_dtl_descs sfs WHERE " & msFinTmpTbl & ".sliding_fee_id = sfs.sliding_fee_id and " & msFinTmpTbl & ".sliding_fee_detail_id = sfs.sliding_fee_detail_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(123).Sql = sSQL

        '***********************************************************************
        '*	Update from person_payers_pat_pol_nbrs - Patient Policy Number for when
        ' the encounter's primary state is Patient/Patient
        '************************************************************************
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET primary_policy_nbr = npp.patient_policy_nbr " & _
               "FROM person_payers_pat_pol_nbrs npp " & _
               "WHERE " & msFinTmpTbl & ".person_payer_id = npp.person_payer_id and " & _
               msFinTmpTbl & ".person_id = npp.person_id and " & _
               msFinTmpTbl & ".insured_person_id = npp.insured_person_id and " & _
               gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr")
        ' Slot 124 replaces primary_policy_nbr, set by slot 86, with a patient-specific policy
        ' number. This happens only when one exists for the same person payer, patient and insured
        ' person and is not blank; GetDBIsNotBlankOrNull produces that test for the current DBMS.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(124).Sql = sSQL

        ' trans_status is not set by any insert built inline here, so only rows from the
        ' transaction and unapplied slots can carry it.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
               "SET trans_status_desc = ct.description " & _
               "FROM code_tables ct " & _
               "WHERE " & msFinTmpTbl & ".trans_status = ct.code and ct.code_type = " & _
               "'sys_td_status'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(125).Sql = sSQL

        ' Slot 126 holds the text returned by BuildPovertyPctSQL for this table, passed through
        ' the ~ conversion like the inline updates.
        sSQL = BuildPovertyPctSQL(msFinTmpTbl)
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(126).Sql = sSQL

        ' Slot 127 sets the current family size, income and refused-to-report flag from the
        ' family-info period covering begin_date_of_service. These sit beside the hist_ values
        ' captured from the sliding-fee log at insert. Rows with no covering period keep nulls.
        sSQL = "UPDATE " & msFinTmpTbl & " SET family_size_nbr = afi.family_size_nbr,family_income = afi.family_income,refused_to_report_ind = afi.refused_to_report_ind " & _
               "FROM patient pat, practice_person_family_info afi " & _
               "WHERE pat.practice_id = " & msFinTmpTbl & ".practice_id AND pat.person_id = " & msFinTmpTbl & ".person_id  AND afi.practice_id = pat.practice_id AND afi.person_id = pat.person_id   AND " & _
               msFinTmpTbl & ".begin_date_of_service between afi.eff_date and afi.exp_date   "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(127).Sql = sSQL

        ' Slots 128 to 131 translate ud_demo11 to ud_demo14 under the same enterprise rule as
        ' slots 46 to 55. The converted text goes straight into the slot.
        sSQL = "UPDATE " & msFinTmpTbl & " SET " & _
               msFinTmpTbl & ".ud_demo11 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo11_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo11' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(128).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & msFinTmpTbl & " SET " & _
               msFinTmpTbl & ".ud_demo12 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo12_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo12' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(129).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & msFinTmpTbl & " SET " & _
               msFinTmpTbl & ".ud_demo13 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo13_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo13' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(130).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = "UPDATE " & msFinTmpTbl & " SET " & _
               msFinTmpTbl & ".ud_demo14 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml, practice p " & _
               "WHERE " & msFinTmpTbl & ".ud_demo14_id = ml.mstr_list_item_id and " & _
               "mstr_list_type = 'ud_demo14' and " & _
               msFinTmpTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(131).Sql = gcODBC.OracleUpdateStatementConversion(sSQL, "~")

        sSQL = Nothing
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(132).Sql = sSQL

        ' Slot 133 repeats the payer detail pattern for cob 3. Unlike primary and secondary,
        ' tertiary has only the relationship-based subscriber fill in slot 157, with no 'Self'
        ' fallback.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET tertiary_payer_name = pp.payer_name~ " & _
            "tertiary_payer_address_line_1 = pp.address_line_1~ " & _
            "tertiary_payer_address_line_2 = pp.address_line_2~ " & _
            "tertiary_payer_state = pp.state~ " & _
            "tertiary_payer_city = pp.city~ " & _
            "tertiary_payer_zip = pp.zip~ " & _
            "tertiary_group_name = pp.group_name~ " & _
            "tertiary_group_nbr = pp.group_nbr~ " & _
            "tertiary_policy_nbr = pp.policy_nbr " & _
            "FROM person_payer pp, encounter_payer ep " & _
            "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
            msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 3 and ep.person_payer_id = pp.person_payer_id "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(133).Sql = sSQL

        ' The category id is not set by the inline inserts, so only transaction rows can get a
        ' category text.
        sSQL = "UPDATE " & msFinTmpTbl & " SET trans_batch_category = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".trans_batch_category_id = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'trans_batch_category'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(134).Sql = sSQL


        ' Slot 135 replaces the literal section 'In Progress', written by slots 2 and 3, with the
        ' sys_vstat description of code 'I'. That heading then follows the code table, while
        ' 'Accounts Receivable' and 'Bad Debt' stay as literals.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET " & msFinTmpTbl & ".section_name = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & msFinTmpTbl & ".section_name = 'In Progress' and " & _
            "ct.code = 'I' and ct.code_type = 'sys_vstat' "
        gacTransTS(135).Sql = sSQL


        ' Slots 136 to 139 fetch the two diagnosis subgroup ids for each diagnosis code from
        ' diagnosis_code_mstr. The lookup is limited to the diagnosis code library configured for
        ' the row's practice in practice_misc. Slots 140 to 147 translate the ids.
        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_id = dcm.diagnosis_subgroup1_id~ " & _
               "diagnosis_subgroup2_id = dcm.diagnosis_subgroup2_id " & _
               "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
               "WHERE " & msFinTmpTbl & ".icd9cm_code_id = dcm.diagnosis_code_id and pm.practice_id = " & _
                msFinTmpTbl & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(136).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_id_2 = dcm.diagnosis_subgroup1_id~ " & _
                        "diagnosis_subgroup2_id_2 = dcm.diagnosis_subgroup2_id " & _
                        "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
                        "WHERE " & msFinTmpTbl & ".icd9cm_code_id_2 = dcm.diagnosis_code_id and pm.practice_id = " & _
                          msFinTmpTbl & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(137).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_id_3 = dcm.diagnosis_subgroup1_id~ " & _
               "diagnosis_subgroup2_id_3 = dcm.diagnosis_subgroup2_id " & _
               "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
               "WHERE " & msFinTmpTbl & ".icd9cm_code_id_3 = dcm.diagnosis_code_id and pm.practice_id = " & _
                           msFinTmpTbl & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(138).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_id_4 = dcm.diagnosis_subgroup1_id~ " & _
                        "diagnosis_subgroup2_id_4 = dcm.diagnosis_subgroup2_id " & _
                        "FROM diagnosis_code_mstr dcm,practice_misc pm " & _
                        "WHERE " & msFinTmpTbl & ".icd9cm_code_id_4 = dcm.diagnosis_code_id and pm.practice_id = " & _
                           msFinTmpTbl & ".practice_id AND pm.diagnosis_code_lib_id = dcm.diagnosis_code_lib_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(139).Sql = sSQL

        ' Slots 140 to 147 look up all eight subgroup ids in the same diagnosis_subgrouping list:
        ' subgroup 1 for codes 1 to 4 first, then subgroup 2.
        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".diagnosis_subgroup1_id = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(140).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_2 = ml.mstr_list_item_desc " & _
             "FROM mstr_lists ml " & _
             "WHERE " & msFinTmpTbl & ".diagnosis_subgroup1_id_2 = ml.mstr_list_item_id and " & _
             "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(141).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_3 = ml.mstr_list_item_desc " & _
             "FROM mstr_lists ml " & _
             "WHERE " & msFinTmpTbl & ".diagnosis_subgroup1_id_3 = ml.mstr_list_item_id and " & _
             "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(142).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup1_4 = ml.mstr_list_item_desc " & _
             "FROM mstr_lists ml " & _
             "WHERE " & msFinTmpTbl & ".diagnosis_subgroup1_id_4 = ml.mstr_list_item_id and " & _
             "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(143).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup2 = ml.mstr_list_item_desc " & _
               "FROM mstr_lists ml " & _
               "WHERE " & msFinTmpTbl & ".diagnosis_subgroup2_id = ml.mstr_list_item_id and " & _
               "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(144).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup2_2 = ml.mstr_list_item_desc " & _
             "FROM mstr_lists ml " & _
             "WHERE " & msFinTmpTbl & ".diagnosis_subgroup2_id_2 = ml.mstr_list_item_id and " & _
             "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(145).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup2_3 = ml.mstr_list_item_desc " & _
             "FROM mstr_lists ml " & _
             "WHERE " & msFinTmpTbl & ".diagnosis_subgroup2_id_3 = ml.mstr_list_item_id and " & _
             "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(146).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diagnosis_subgroup2_4 = ml.mstr_list_item_desc " & _
             "FROM mstr_lists ml " & _
             "WHERE " & msFinTmpTbl & ".diagnosis_subgroup2_id_4 = ml.mstr_list_item_id and " & _
             "ml.mstr_list_type = 'diagnosis_subgrouping'"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(147).Sql = sSQL

        ' Slots 148 to 151 resolve a category id for each diagnosis code. They join
        ' icd9cm_code_mstr to diagnosis_code_mstr, then icd_xref_mstr, then icd_category_mstr.
        sSQL = "UPDATE " & msFinTmpTbl & " SET diag_cat_id = icd.icd_category_id " & _
              "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i" & _
              " WHERE " & msFinTmpTbl & ".icd9cm_code_id = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and" & _
              " x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(148).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diag_cat_id_2 = icd.icd_category_id " & _
              "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i" & _
              " WHERE " & msFinTmpTbl & ".icd9cm_code_id_2 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and" & _
              " x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(149).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diag_cat_id_3 = icd.icd_category_id " & _
                     "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i" & _
                     " WHERE " & msFinTmpTbl & ".icd9cm_code_id_3 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and" & _
                     " x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(150).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " SET diag_cat_id_4 = icd.icd_category_id " & _
             "from diagnosis_code_mstr d,icd_xref_mstr x, icd_category_mstr icd,icd9cm_code_mstr i" & _
             " WHERE " & msFinTmpTbl & ".icd9cm_code_id_4 = i.icd9cm_code_id and d.diagnosis_code_id = x.diagnosis_code_id and" & _
             " x.icd_category_id =icd.icd_category_id and i.icd9cm_code_id =d.icd9cm_code_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(151).Sql = sSQL

        ' Slots 152 to 155 store the result of the database function dbo.fn_get_diag_cat_list for
        ' each of the four codes in diag_cat to diag_cat_4, each varchar(1000). The UPDATE has no
        ' WHERE, so every row gets the function's result, including rows whose code is null.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
                                "SET " & msFinTmpTbl & ".diag_cat= dbo.fn_get_diag_cat_list(" & msFinTmpTbl & ".icd9cm_code_id) "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(152).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
                                "SET " & msFinTmpTbl & ".diag_cat_2= dbo.fn_get_diag_cat_list(" & msFinTmpTbl & ".icd9cm_code_id_2) "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(153).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
                                "SET " & msFinTmpTbl & ".diag_cat_3= dbo.fn_get_diag_cat_list(" & msFinTmpTbl & ".icd9cm_code_id_3) "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(154).Sql = sSQL

        sSQL = "UPDATE " & msFinTmpTbl & " " & _
                                "SET " & msFinTmpTbl & ".diag_cat_4= dbo.fn_get_diag_cat_list(" & msFinTmpTbl & ".icd9cm_code_id_4) "
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(155).Sql = sSQL

        ' Slot 156 copies Appl_placed_date from the encounter_payer row matching the row's person
        ' payer, its practice, and its source id as the encounter id.
        sSQL = "UPDATE " & msFinTmpTbl & " " & _
            "SET dateapp_placed = ep.Appl_placed_date " & _
            "FROM encounter_payer ep " & _
            "WHERE " & msFinTmpTbl & ".person_payer_id = ep.person_payer_id AND " & _
            msFinTmpTbl & ".practice_id = ep.practice_id AND " & _
            msFinTmpTbl & ".source_id = ep.enc_id"
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(156).Sql = sSQL


        'tertiary subscriber info
        sSQL = "UPDATE " & msFinTmpTbl & " SET tertiary_subscriber_name = isnull(p.last_name,'') " & gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & _
               " isnull(p.first_name,'') " & gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(p.middle_name,'')~ " & _
               "tertiary_payer_relationship= c.description " & _
               "FROM person p, encounter_payer ep, code_tables c, person_relationship pr  " & _
               "WHERE " & msFinTmpTbl & ".practice_id = ep.practice_id and " & _
               msFinTmpTbl & ".detail_id = ep.enc_id and ep.cob = 3 and ep.insured_person_id = pr.person_id and ep.person_id = pr.related_person_id and pr.relation_code = c.code and pr.delete_ind = 'N' and c.code_type ='relation' and ep.insured_person_id = p.person_id "
        ' Slot 157, the last, builds the tertiary subscriber name and relationship for cob 3 the
        ' same way slot 87 does for cob 1.
        sSQL = gcODBC.OracleUpdateStatementConversion(sSQL, "~")
        gacTransTS(157).Sql = sSQL

        ' Runs after every statement slot is in place and before the report select is defined.
        NGSetupActivityDetailFilterFields()

        ' gcTrans is replaced with a new object on each call, and Init runs before any property is
        ' set.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The temp table is aliased f and left-joined to user_mstr on modified_by, so rows
            ' whose modifier is null or unknown stay in the result with null um columns. Columns
            ' that could also resolve to user_mstr carry the f. prefix.
            .Table = msFinTmpTbl & " f " & _
                     "LEFT OUTER JOIN user_mstr um " & _
                     "ON f.modified_by = um.user_id"
            ' Columns is built in several chunks. Each chunk except the last ends with ', ' so the
            ' pieces join into one list; a chunk added at the end must start with a separating
            ' comma. Every name must exist in msFinTmpTbl or user_mstr.
            .Columns = "practice_name, location_name, created_by_desc, type_desc, location_subgrouping1_desc, location_subgrouping2_desc, post_date, closing_date, override_closing_date, source_nbr, enc_nbr, acct_nbr, " & _
                       "source_type_desc, f.name, f.person_nbr, f.city, f.zip, country_desc, f.county_desc, sex_desc, date_of_birth, " & _
                       "patient_age, patient_age_unformatted, patient_age_dos_unformatted, insured_first_name, insured_middle_name, insured_last_name, patient_type_desc, amt, approved_amt, allowed_amt, billed_amt, tran_date, " & _
                       "tran_desc, batch_date, batch_nbr, batch_description, tracking_desc_40, transaction_notes, trans_status_desc, reason_codes, deductible_amt, " & _
                       "source, begin_date_of_service, end_date_of_service, cpt4_code_id, cpt4_code_desc, service_item_id, service_item_description, " & _
                       "modifier_1, modifier_2, modifier_3, modifier_4, cob1_amt, cob2_amt, cob3_amt, pat_amt, line_item_bal, baddebt_amt, self_less_baddebt_amt, charge_amt, unit_price, quantity, "
            'Begin TFS 22241 (Changed include modifiers to modifier 1,2,3,4)
            .Columns = .Columns & "override_ind, rvu1, rvu1_total, rvu2, rvu2_total, rvu3, rvu3_total, rvu4, rvu4_total, rvu5, rvu5_total, rvu6, rvu6_total, rvu7, rvu7_total, rvu8, rvu8_total, " & _
                       "icd9cm_code_id, icd9cm_code_id_2, icd9cm_code_id_3, icd9cm_code_id_4, icd9cm_code_desc, icd9cm_code_desc_2, icd9cm_code_desc_3, icd9cm_code_desc_4, " & _
                       "department_desc, modality_desc, component_desc, place_of_service, place_of_service_desc, revenue_code, aftercare_days, payer_name, contracted_payer_ind, financial_class_desc, note, " & _
                       "link_ind, attend_first_name, attend_middle_name, attend_last_name, enc_rendering_name, provider_subgrp1_desc, provider_subgrp2_desc, mid_first_name, mid_middle_name, mid_last_name, " & _
                       "admit_provider_name, consult1_provider_name, consult2_provider_name, refer_provider_name, refer_address_line_1, refer_address_line_2, " & _
                       "refer_city, refer_state, refer_zip, refer_country_id, refer_county_desc, " & _
                       "chg_referring_name, referring_upin, supervisor_provider_name, onset_date, onset_time, status_desc, invoice_desc_1, invoice_desc_2, revenue_description, " & _
                       "value_code, occur_code, patient_status_desc, patient_status_reason_desc, fqhc_enc_ind, outsource_ind, outsource_date, outsource_agency_desc, " & _
                       "ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, " & _
                       "aneth_base_unit, aneth_start_time, aneth_stop_time, aneth_total_time, aneth_alt_code, "
            'end TFS 22241
            .Columns = .Columns & "quad_desc, tooth_desc, surface_desc, narrative, f.create_timestamp, f.modify_timestamp, um.first_name, um.mi, um.last_name, " & _
                         "f.practice_id, person_id, type, source_type, source_id, facility_name, address_line_1, address_line_2, state, ssn, med_rec_nbr, home_phone, employer_desc, " & _
                         "guar_name, guar_address_line_1, guar_address_line_2, guar_state, guar_city, guar_zip, " & _
                         "guar_phone, guar_employer_desc, guar_relationship, " & _
                         "primary_payer_name, primary_payer_address_line_1, primary_payer_address_line_2, primary_payer_city, primary_payer_state, primary_payer_zip, primary_group_name, primary_group_nbr, " & _
                         "primary_policy_nbr, primary_subscriber_name, primary_payer_relationship, " & _
                         "secondary_payer_name, secondary_payer_address_line_1, secondary_payer_address_line_2, secondary_payer_city, secondary_payer_state, secondary_payer_zip, secondary_group_name, secondary_group_nbr, " & _
                         "secondary_policy_nbr, secondary_subscriber_name, secondary_payer_relationship, rendering_address_line_1, rendering_address_line_2, rendering_city, rendering_state, rendering_zip, rendering_phone, " & _
                         "provider_nbr, rendering_tax_id_nbr , rendering_clia_id, " & _
                         "type_of_service_code, service_auth_nbr, "
            ' The twelve patient provider names filled by slots 106 to 117.
            .Columns = .Columns & "pat_prov_name_1, pat_prov_name_2, pat_prov_name_3, pat_prov_name_4, pat_prov_name_5, pat_prov_name_6, " & _
                                  "pat_prov_name_7, pat_prov_name_8, pat_prov_name_9, pat_prov_name_10, pat_prov_name_11, pat_prov_name_12, "
            ' This chunk adds the diagnosis, poverty, batch and user-defined amount columns, plus
            ' location_id, and ends with a comma so the tertiary chunk can follow.
            .Columns = .Columns & "diag1_riskadj_ind, diag2_riskadj_ind, diag3_riskadj_ind, diag4_riskadj_ind, poverty_pct, poverty_cat, ent_batch_date, ent_batch_nbr , " & _
                      "referral_nbr, patient_age_in_months,patient_age_in_months_on_dos, tertiary_payer_name,trans_batch_category ,section_name, " & _
                      "icd_type, icd_type_2, icd_type_3, icd_type_4, " & _
                      " diagnosis_subgroup1, diagnosis_subgroup2, diagnosis_subgroup1_2, diagnosis_subgroup2_2, diagnosis_subgroup1_3, diagnosis_subgroup2_3, diagnosis_subgroup1_4, diagnosis_subgroup2_4, " & _
                      "diag_cat, diag_cat_2,diag_cat_3,diag_cat_4 , user_defined1_amt, user_defined2_amt, " & _
                      "dateapp_placed, " & _
                      "location_id,  "
            .Columns = .Columns & "tertiary_payer_address_line_1, tertiary_payer_address_line_2, tertiary_payer_city, " & _
                          "tertiary_payer_state, tertiary_payer_zip, tertiary_group_name, tertiary_group_nbr, tertiary_policy_nbr, " & _
                          "tertiary_subscriber_name, tertiary_payer_relationship "
            ' The text already begins with 'order by'. After practice, location, creating user,
            ' type and encounter number, it sorts on the encounter rate columns and
            ' refused_to_report_ind, none of which appear in Columns.
            .OrderBy = "order by practice_name, location_name, created_by_desc, type_desc, enc_nbr, prim_enc_rate_sim, prim_enc_rate_amt, sec_enc_rate_sim, sec_enc_rate_amt, ter_enc_rate_sim, ter_enc_rate_amt, refused_to_report_ind "
        End With

        ' SetupRptColumns runs last, once gcTrans and all statement slots are in place.
        SetupRptColumns()
    End Sub

End Module
