Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

Partial Module modEncounter
    Public Sub NGSetupEncounters(ByRef sTitle As String, ByRef sStatus As String, ByRef yDateRange As Byte)
        Dim gc As New GalraNo.Epm.Components.Reports.Functions.MITAREXReportFunctions
        Dim lCount As Short
        Dim lRealCount As Short
        Dim MainTempTable As String
        Dim FinClassTbl As String
        Dim LocationTbl As String
        Dim PriIndTbl As String
        Dim PriOthTbl As String
        Dim ReferTbl As String
        Dim RefProvTbl As String
        Dim PatTypeTbl As String
        Dim PracticeTbl As String
        Dim PayerTbl As String
        Dim MrktPlanTbl As String
        Dim sScratch As String
        Dim sForDate As String
        Dim sToDate As String
        Dim Ins1AddrTbl As String
        Dim Ins1PhnTbl As String
        Dim Ins2AddrTbl As String
        Dim Ins2PhnTbl As String
        Dim HealthCampusTbl As String
        Dim TribalTblUsed As String
        Dim VetStatusTbl As String
        Dim TribalClassTbl As String
        Dim CommunityTbl As String
        Dim ENCHomelessTbl As String
        Dim PatZipGrpTbl As String
        Dim PatDescendTbl As String
        Dim PatBloodqTbl As String
        Dim MedCoverageTbl As String
        Dim PatEthnicityTbl As String
        Dim PatElgStsTbl As String
        Dim PrimaryDentalProvTbl As String
        Dim PatRaceTbl As String
        Dim PatientZipTbl As String

        On Error GoTo PROC_ERR

        If yDateRange = 1 Then
            'Daily
            sForDate = gcODBC.DBGetDateTime("YYYYMMDD")
            sToDate = gcODBC.DBGetDateTime("YYYYMMDD")
        ElseIf yDateRange = 2 Then
            'Month-to-date
            sForDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
            sToDate = gcODBC.DBGetDateTime("YYYYMMDD")
        ElseIf yDateRange = 5 Then
            'Report Month
            sForDate = Left(gcODBC.DBGetDateTime("YYYYMMDD"), 6) & "01"
            sToDate = MMGetReportMonthEnd(sForDate)
        Else
            sForDate = gcODBC.DBGetDateTime("YYYYMMDD")
            sToDate = gcODBC.DBGetDateTime("YYYYMMDD")
        End If

        sReqFinInfoLinkTab = gcODBC.GetPracticePref(PreferenceKeyID.mmPatientPayTabFinInfoLinkTab, False).ToString().Trim().ToUpper()
        sReqEligBnfInfoLinkTab = gcODBC.GetPracticePref(PreferenceKeyID.mmPatientPayTabEligBnfInfoLinkTab, False).ToString().Trim().ToUpper()

        sAdvPatientRespCodeInd = CType(gcODBC.GetPracticePref(PreferenceKeyID.mmAdvPatientRespCodeInd, False), Boolean)

        gacTempTbls = Nothing
        ReDim gacTempTbls(30)
        For lCount = 1 To UBound(gacTempTbls)
            gacTempTbls(lCount) = New BelraVo
        Next

        'Create and assign names to temp tables 
        MainTempTable = gcReportMisc.GetRptTempTableName("FC")
        ReferTbl = gcReportMisc.GetRptTempTableName("RE")
        RefProvTbl = gcReportMisc.GetRptTempTableName("RF")
        FinClassTbl = gcReportMisc.GetRptTempTableName("FI")
        PatTypeTbl = gcReportMisc.GetRptTempTableName("PT")
        PayerTbl = gcReportMisc.GetRptTempTableName("PR")
        LocationTbl = gcReportMisc.GetRptTempTableName("LO")
        PracticeTbl = gcReportMisc.GetRptTempTableName("PY")
        Ins1AddrTbl = gcReportMisc.GetRptTempTableName("L1")
        Ins2AddrTbl = gcReportMisc.GetRptTempTableName("L2")
        Ins1PhnTbl = gcReportMisc.GetRptTempTableName("P1")
        Ins2PhnTbl = gcReportMisc.GetRptTempTableName("P2")
        PriIndTbl = gcReportMisc.GetRptTempTableName("A1")
        PriOthTbl = gcReportMisc.GetRptTempTableName("A2")
        MrktPlanTbl = gcReportMisc.GetRptTempTableName("MP")
        HealthCampusTbl = gcReportMisc.GetRptTempTableName("US")
        TribalTblUsed = gcReportMisc.GetRptTempTableName("UT")
        VetStatusTbl = gcReportMisc.GetRptTempTableName("UW")
        TribalClassTbl = gcReportMisc.GetRptTempTableName("UR")
        CommunityTbl = gcReportMisc.GetRptTempTableName("UH")
        ENCHomelessTbl = gcReportMisc.GetRptTempTableName("UB")
        PatZipGrpTbl = gcReportMisc.GetRptTempTableName("UL")
        PatDescendTbl = gcReportMisc.GetRptTempTableName("UE")
        PatBloodqTbl = gcReportMisc.GetRptTempTableName("UI")
        MedCoverageTbl = gcReportMisc.GetRptTempTableName("UP")
        PatEthnicityTbl = gcReportMisc.GetRptTempTableName("UV")
        PatElgStsTbl = gcReportMisc.GetRptTempTableName("UC")
        PrimaryDentalProvTbl = gcReportMisc.GetRptTempTableName("UM")
        PatRaceTbl = gcReportMisc.GetRptTempTableName("UD")
        PatientZipTbl = gcReportMisc.GetRptTempTableName("ZI")

        'Add to the main/core staging tables for this report
        With gacTempTbls(1)
            .TempTblName = MainTempTable
            .TempTblType = TempTableList.FT
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = ReferTbl
            .TempTblType = TempTableList.RE
            .TempTblAll = True
        End With

        With gacTempTbls(3)
            .TempTblName = PatTypeTbl
            .TempTblType = TempTableList.PT
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = FinClassTbl
            .TempTblType = TempTableList.FC
            .TempTblAll = True
        End With

        With gacTempTbls(5)
            .TempTblName = PracticeTbl
            .TempTblType = TempTableList.PY
            .TempTblAll = True
        End With

        With gacTempTbls(6)
            .TempTblName = LocationTbl
            .TempTblType = TempTableList.LO
            .TempTblAll = True
        End With

        With gacTempTbls(7)
            .TempTblName = PayerTbl
            .TempTblType = TempTableList.PR
            .TempTblAll = False
        End With

        With gacTempTbls(8)
            .TempTblName = Ins1AddrTbl
            .TempTblType = TempTableList.L1
            .TempTblAll = True
        End With

        With gacTempTbls(9)
            .TempTblName = Ins2AddrTbl
            .TempTblType = TempTableList.L2
            .TempTblAll = True
        End With

        With gacTempTbls(10)
            .TempTblName = Ins1PhnTbl
            .TempTblType = TempTableList.P1
            .TempTblAll = True
        End With

        With gacTempTbls(11)
            .TempTblName = Ins2PhnTbl
            .TempTblType = TempTableList.P2
            .TempTblAll = True
        End With

        With gacTempTbls(12)
            .TempTblName = PriIndTbl
            .TempTblType = TempTableList.A1
            .TempTblAll = True
        End With

        With gacTempTbls(13)
            .TempTblName = PriOthTbl
            .TempTblType = TempTableList.A2
            .TempTblAll = True
        End With

        With gacTempTbls(14)
            .TempTblName = MrktPlanTbl
            .TempTblType = TempTableList.MP
            .TempTblAll = True
        End With

        With gacTempTbls(15)
            .TempTblName = RefProvTbl
            .TempTblType = TempTableList.RF
            .TempTblAll = True
        End With

        With gacTempTbls(16)
            .TempTblName = HealthCampusTbl
            .TempTblType = TempTableList.US
            .TempTblAll = True
        End With

        With gacTempTbls(17)
            .TempTblName = TribalTblUsed
            .TempTblType = TempTableList.UT
            .TempTblAll = True
        End With

        With gacTempTbls(18)
            .TempTblName = VetStatusTbl
            .TempTblType = TempTableList.UW
            .TempTblAll = True
        End With

        With gacTempTbls(19)
            .TempTblName = TribalClassTbl
            .TempTblType = TempTableList.UR
            .TempTblAll = True
        End With

        With gacTempTbls(20)
            .TempTblName = CommunityTbl
            .TempTblType = TempTableList.UH
            .TempTblAll = True
        End With

        With gacTempTbls(21)
            .TempTblName = ENCHomelessTbl
            .TempTblType = TempTableList.UB
            .TempTblAll = True
        End With

        With gacTempTbls(22)
            .TempTblName = PatZipGrpTbl
            .TempTblType = TempTableList.UL
            .TempTblAll = True
        End With

        With gacTempTbls(23)
            .TempTblName = PatDescendTbl
            .TempTblType = TempTableList.UE
            .TempTblAll = True
        End With

        With gacTempTbls(24)
            .TempTblName = PatBloodqTbl
            .TempTblType = TempTableList.UI
            .TempTblAll = True
        End With

        With gacTempTbls(25)
            .TempTblName = MedCoverageTbl
            .TempTblType = TempTableList.UP
            .TempTblAll = True
        End With

        With gacTempTbls(26)
            .TempTblName = PatEthnicityTbl
            .TempTblType = TempTableList.UV
            .TempTblAll = True
        End With

        With gacTempTbls(27)
            .TempTblName = PatElgStsTbl
            .TempTblType = TempTableList.UC
            .TempTblAll = True
        End With

        With gacTempTbls(28)
            .TempTblName = PrimaryDentalProvTbl
            .TempTblType = TempTableList.UM
            .TempTblAll = True
        End With

        With gacTempTbls(29)
            .TempTblName = PatRaceTbl
            .TempTblType = TempTableList.UD
            .TempTblAll = True
        End With

        With gacTempTbls(30)
            .TempTblName = PatientZipTbl
            .TempTblType = TempTableList.ZI
            .TempTblAll = True
        End With


        gacTransTS = Nothing

        If PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Then
            ReDim gacTransTS(168)
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then
            ReDim gacTransTS(168)
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then
            ReDim gacTransTS(171)
        Else
            ReDim gacTransTS(165)
        End If

        gayFilterSQLType = Nothing

        If PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Then
            ReDim gayFilterSQLType(168)
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then
            ReDim gayFilterSQLType(168)
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then
            ReDim gayFilterSQLType(171)
        Else
            ReDim gayFilterSQLType(165)
        End If

        For lCount = 1 To UBound(gacTransTS)
            gacTransTS(lCount) = New MITAREXTransTSType
            gayFilterSQLType(lCount) = 1
        Next

        gayFilterSQLType(2) = 3
        gayFilterSQLType(3) = 2

        'Query #1
        'Scratch table for subsequent queries
        'Note: Be sure to keep to order of the inserting columns into the temp
        'table today and all queries will run faster
        'Divide the query up for readability
        sScratch = gcODBC.CreateTempTableConversion(MainTempTable, Nothing) & _
            "  (practice_id char(4) null, " & _
            "practice_name varchar(40) null, " & _
            "location_id uniqueidentifier null, " & _
            "guar_id uniqueidentifier null, " & _
            "guar_type char(1) null, " & _
            "guar_name varchar(150) null, " & _
            "budget_ind char(1) null, " & _
            "rendering_provider_id uniqueidentifier null, " & _
            "attend_phys_name varchar(75) null, " & _
            "financial_class uniqueidentifier null, " & _
            "financial_class_desc varchar(100) null, " & _
            "enc_date char(8) null, " & _
            "enc_id uniqueidentifier not null, " & _
            "enc_nbr numeric null, " & _
            "enc_status char(1) null, " & _
            "status_desc varchar(30) null, " & _
            "final_bill_date char(8) null, " & _
            "last_bill_date char(8) null, " & _
            "person_id uniqueidentifier null, " & _
            "first_name varchar(60), " & _
            "middle_name varchar(25) null, " & _
            "last_name varchar(60) null, " & _
            "address_line_1 varchar(55) null, " & _
            "address_line_2 varchar(55) null, " & _
            "city varchar(35) null, " & _
            "state varchar(3) null, " & _
            "zip varchar(9) null, " & _
            "country_id uniqueidentifier null, " & _
            "date_of_birth char(8) null, " & _
            "sex char(3) null, " & _
            "sex_desc varchar(200) null, " & _
            "marital_status char(3) null, " & _
            "marital_status_desc varchar(200) null, " & _
            "county_id uniqueidentifier null, " & _
            "county_desc varchar(100) null, " & _
            "ssn char(9) null, " & _
            "patient_type_id uniqueidentifier, " & _
            "patient_type_desc varchar(100) null, " & _
            "admit_date char(8) null, " & _
            "discharge_date char(8) null, " & _
            "line_item_charges numeric(19,2) null, " & _
            "enc_bal numeric(19,2) null, " & _
            "line_item_count smallint null, " & _
            "enc_age integer null, " & _
            "insured_person_id uniqueidentifier null, " & _
            "payer_id uniqueidentifier null, " & _
            "person_payer_id uniqueidentifier null, " & _
            "payer_name varchar(40) null, " & _
            "create_timestamp datetime null, " & _
            "created_by int null, " & _
            "creator_name varchar(40) null, " & _
            "modify_timestamp datetime null, " & _
            "modified_by int null, " & _
            "signature_name varchar(40) null, " & _
            "refer_provider_id uniqueidentifier null, " & _
            "refer_name varchar(75) null, " & _
            "user_defined1 varchar(40) null, " & _
            "user_defined2 varchar(40) null, " & _
            "user_defined3 varchar(40) null, " & _
            "user_defined4 varchar(40) null, " & _
            "ud_specific1 varchar(40) null, " & _
            "ud_specific2 varchar(40) null, " & _
            "ud_specific3 varchar(40) null, " & _
            "ud_specific4 varchar(40) null, " & _
            "ud_specific5 varchar(40) null, " & _
            "ud_specific6 varchar(40) null, " & _
            "ud_specific7 varchar(40) null, " & _
            "ud_specific8 varchar(40) null, " & _
            "ud_specific9 varchar(40) null, " & _
            "ud_specific10 varchar(40) null, " & _
            "ud_specific11 varchar(40) null, " & _
            "ud_specific12 varchar(40) null, " & _
            "ud_specific13 varchar(40) null, " & _
            "ud_specific14 varchar(40) null, " & _
            "ud_specific15 varchar(40) null, " & _
            "ud_specific16 varchar(40) null, " & _
            "ud_specific17 varchar(40) null, " & _
            "ud_specific18 varchar(40) null, " & _
            "ud_specific19 varchar(40) null, " & _
            "ud_specific20 varchar(40) null, " & _
            "ud_specific21 varchar(40) null, " & _
            "ud_specific22 varchar(40) null, " & _
            "ud_specific23 varchar(40) null, " & _
            "ud_specific24 varchar(40) null, " & _
            "ud_specific25 varchar(40) null, " & _
            "ud_specific26 varchar(40) null, " & _
            "ud_specific27 varchar(40) null, " & _
            "ud_specific28 varchar(40) null, " & _
            "ud_specific29 varchar(40) null, " & _
            "ud_specific30 varchar(40) null, " & _
            "ud_specific31 varchar(40) null, " & _
            "ud_specific32 varchar(40) null, " & _
            "ud_specific33 varchar(40) null, " & _
            "ud_specific34 varchar(40) null, " & _
            "ud_specific35 varchar(40) null, " & _
            "ud_specific36 varchar(40) null, " & _
            "ud_specific37 varchar(40) null, " & _
            "ud_specific38 varchar(40) null, " & _
            "ud_specific39 varchar(40) null, " & _
            "ud_specific40 varchar(40) null, " & _
            "ud_specific41 varchar(40) null, " & _
            "ud_specific42 varchar(40) null, " & _
            "ud_specific43 varchar(40) null, " & _
            "ud_specific44 varchar(40) null, " & _
            "ud_specific45 varchar(40) null, " & _
            "ud_specific46 varchar(40) null, " & _
            "ud_specific47 varchar(40) null, " & _
            "ud_specific48 varchar(40) null, " & _
            "ud_specific49 varchar(40) null, " & _
            "ud_specific50 varchar(40) null, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "admit_provider_id uniqueidentifier null, " & _
            "admit_provider_name varchar(78) null, " & _
            "consult1_provider_id uniqueidentifier null, " & _
            "consult1_provider_name varchar(78) null, " & _
            "consult2_provider_id uniqueidentifier null, " & _
            "consult2_provider_name varchar(78) null, " & _
            "supervisor_provider_id uniqueidentifier null, " & _
            "supervisor_provider_name varchar(78) null, " & _
            "hold_date char(8) null, " & _
            "checkin_datetime datetime null, " & _
            "checkin_datetime_tz int null, " & _
            "checkout_datetime datetime null, " & _
            "checkout_datetime_tz int null, " & _
            "elapsedtime integer null, " & _
            "plan_nbr varchar(20) null, " & _
            "group_name varchar(33) null, " & _
            "group_nbr varchar(50) null, " & _
            "policy_nbr varchar(80) null, " & _
            "ub92_occur_code_32a char(2) null, " & _
            "ub92_occur_code_33a char(2) null, " & _
            "ub92_occur_code_34a char(2) null, " & _
            "ub92_occur_code_35a char(2) null, " & _
            "ub92_occur_code_32b char(2) null, " & _
            "ub92_occur_code_33b char(2) null, " & _
            "ub92_occur_code_34b char(2) null, " & _
            "ub92_occur_code_35b char(2) null, " & _
            "ub92_occur_date_32a char(8) null, " & _
            "ub92_occur_date_33a char(8) null, " & _
            "ub92_occur_date_34a char(8) null, " & _
            "ub92_occur_date_35a char(8) null, " & _
            "ub92_occur_date_32b char(8) null, " & _
            "ub92_occur_date_33b char(8) null, " & _
            "ub92_occur_date_34b char(8) null, " & _
            "ub92_occur_date_35b char(8) null, " & _
            "ub92_value_code_39a char(2) null, " & _
            "ub92_value_code_39b char(2) null, " & _
            "ub92_value_code_39c char(2) null, " & _
            "ub92_value_code_39d char(2) null, " & _
            "ub92_value_code_40a char(2) null, " & _
            "ub92_value_code_40b char(2) null, " & _
            "ub92_value_code_40c char(2) null, " & _
            "ub92_value_code_40d char(2) null, " & _
            "ub92_value_code_41a char(2) null, " & _
            "ub92_value_code_41b char(2) null, " & _
            "ub92_value_code_41c char(2) null, " & _
            "ub92_value_code_41d char(2) null, " & _
            "ub92_value_amt_39a numeric(19,2) null, " & _
            "ub92_value_amt_39b numeric(19,2) null, " & _
            "ub92_value_amt_39c numeric(19,2) null, " & _
            "ub92_value_amt_39d numeric(19,2) null, " & _
            "ub92_value_amt_40a numeric(19,2) null, " & _
            "ub92_value_amt_40b numeric(19,2) null, " & _
            "ub92_value_amt_40c numeric(19,2) null, " & _
            "ub92_value_amt_40d numeric(19,2) null, " & _
            "ub92_value_amt_41a numeric(19,2) null, " & _
            "ub92_value_amt_41b numeric(19,2) null, " & _
            "ub92_value_amt_41c numeric(19,2) null, " & _
            "ub92_value_amt_41d numeric(19,2) null, " & _
            "ub92_source_of_admission char(1) null, " & _
            "ub92_type_of_facility char(1) null, " & _
            "ub92_bill_class char(1) null, " & _
            "ub92_frequency char(1) null, " & _
            "ub92_hold_date char(8) null, " & _
            "source_type char(1) null, " & _
            "task_count integer null, " & _
            "print_stmt_ind char(1) null, " & _
            "last_statement_date char(8) null, " & _
            "pre_list_ind char(1) null, " & _
            "pre_list_eff_date char(8) null, " & _
            "agency_id uniqueidentifier null, " & _
            "agency_desc varchar(40) null, " & _
            "bad_debt_prelist_date char(8) null, " & _
            "provider_subgrp1_id uniqueidentifier null, " & _
            "provider_subgrp1_desc varchar(100) null, " & _
            "provider_subgrp2_id uniqueidentifier null, " & _
            "provider_subgrp2_desc varchar(100) null, " & _
            "patient_status_id uniqueidentifier null, " & _
            "patient_status_desc varchar(40), " & _
            "patient_status_rsn_chng_id uniqueidentifier null, " & _
            "patient_status_reason_desc varchar(100) null, " & _
            "ud_demo1_id uniqueidentifier null, " & _
            "ud_demo1 char(100) null, " & _
            "ud_demo2_id uniqueidentifier null, " & _
            "ud_demo2 char(100) null, " & _
            "ud_demo3_id uniqueidentifier null, " & _
            "ud_demo3 char(100) null, " & _
            "ud_demo4_id uniqueidentifier null, " & _
            "ud_demo4 char(100) null, " & _
            "ud_demo5_id uniqueidentifier null, " & _
            "ud_demo5 char(100) null, " & _
            "ud_demo6_id uniqueidentifier null, " & _
            "ud_demo6 char(100) null, " & _
            "ud_demo7_id uniqueidentifier null, " & _
            "ud_demo7 char(100) null, " & _
            "ud_demo8_id uniqueidentifier null, " & _
            "ud_demo8 char(100) null, " & _
            "ud_demo9_id uniqueidentifier null, " & _
            "ud_demo9 char(100) null, " & _
            "ud_demo10_id uniqueidentifier null, " & _
            "ud_demo10 char(100) null, " & _
            "ud_demo11_id uniqueidentifier null, " & _
            "ud_demo11 char(100) null, " & _
            "ud_demo12_id uniqueidentifier null, " & _
            "ud_demo12 char(100) null, " & _
            "ud_demo13_id uniqueidentifier null, " & _
            "ud_demo13 char(100) null, " & _
            "ud_demo14_id uniqueidentifier null, " & _
            "ud_demo14 char(100) null, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "ud_billing_collections1 char(40) null, " & _
            "ud_billing_collections2 char(40) null, " & _
            "ud_billing_collections3 char(40) null, " & _
            "ud_billing_collections4 char(40) null, " & _
            "copay_amt numeric(19,2) null, " & _
            "enc_copay numeric(19,2) null, " & _
            "copay_percent char(15) null, " & _
            "copay_type char(1) null, " & _
            "ins_pay_amt numeric(19,2) null, " & _
            "copay_paid_amt numeric(19,2) null, " & _
            "total_pat_pay_amt numeric(19,2) null, " & _
            "total_tran_amt numeric(19,2) null, " & _
            "special_program_code char(2) null, " & _
            "special_program_code_desc varchar(30) null, " & _
            "location_name varchar(40) null, " & _
            "location_subgrouping1_id uniqueidentifier null, " & _
            "location_subgrouping2_id uniqueidentifier null, " & _
            "location_subgrouping1_desc varchar(100) null, " & _
            "location_subgrouping2_desc varchar(100) null, " & _
            "ub92_source_of_admission_desc varchar(100) null, " & _
            "ub92_type_of_facility_desc varchar(100) null, " & _
            "ub92_bill_class_desc varchar(100) null, " & _
            "ub92_frequency_desc varchar(100) null, " & _
            "ub92_hold_date_desc varchar(100) null, " & _
            "ub92_occur_code_32a_desc varchar(100) null, " & _
            "ub92_occur_code_33a_desc varchar(100) null, " & _
            "ub92_occur_code_34a_desc varchar(100) null, " & _
            "ub92_occur_code_35a_desc varchar(100) null, " & _
            "ub92_occur_code_32b_desc varchar(100) null, " & _
            "ub92_occur_code_33b_desc varchar(100) null, " & _
            "ub92_occur_code_34b_desc varchar(100) null, " & _
            "ub92_occur_code_35b_desc varchar(100) null, " & _
            "ub92_value_code_39a_desc varchar(100) null, " & _
            "ub92_value_code_40a_desc varchar(100) null, " & _
            "ub92_value_code_41a_desc varchar(100) null, " & _
            "ub92_value_code_39b_desc varchar(100) null, " & _
            "ub92_value_code_40b_desc varchar(100) null, " & _
            "ub92_value_code_41b_desc varchar(100) null, " & _
            "ub92_value_code_39c_desc varchar(100) null, " & _
            "ub92_value_code_40c_desc varchar(100) null, " & _
            "ub92_value_code_41c_desc varchar(100) null, " & _
            "ub92_value_code_39d_desc varchar(100) null, " & _
            "ub92_value_code_40d_desc varchar(100) null, " & _
            "ub92_value_code_41d_desc varchar(100) null, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "delay_reason_cd char(2) null," & _
            "last_seen_date  varchar(8) null, " & _
            "epsdt_ref_cond_code varchar(20) null, " & _
            "payer_subgrouping1_id uniqueidentifier null, " & _
            "payer_subgrouping2_id uniqueidentifier null, " & _
            "payer_subgrouping1_desc varchar(100) null, " & _
            "payer_subgrouping2_desc varchar(100) null," & _
            "fqhc_enc_ind char(1) null," & _
            "facility_location_id uniqueidentifier null, " & _
            "facility_name varchar(40) null, " & _
            "epsdt_ref_code varchar(20), " & _
            "prim_er_billing_status char(1) null, " & _
            "prim_er_billing_status_desc varchar(50) null, " & _
            "sec_er_billing_status char(1) null, " & _
            "sec_er_billing_status_desc varchar(50) null, " & _
            "onset_date char(8) null, " & _
            "onset_time varchar(4) null, " & _
            "accident_code char(1) null, " & _
            "auto_accd_loc char(2) null, " & _
            "incident_to_enc_ind char(1) null, " & _
            "ub92_cond_code_24 varchar(5) null, " & _
            "ub92_cond_code_25 varchar(5) null, " & _
            "ub92_cond_code_26 varchar(5) null, " & _
            "ub92_cond_code_27 varchar(5) null, " & _
            "ub92_cond_code_28 varchar(5) null, " & _
            "ub92_cond_code_29 varchar(5) null, " & _
            "ub92_cond_code_30 varchar(5) null, " & _
            "precert_nbr varchar(50) null, " & _
            "fqhc_dirty_ind char(1) null, " & _
            "fqhc_update_date varchar(8) null, " & _
            "person_nbr char(12) null, "
        'Divide the query up for readability
        sScratch = sScratch & _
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
            "reinstate_date char(8) null, " & _
            "service_auth_excep_cd char(1) null, " & _
            "service_auth_excep_desc varchar(200) null, " & _
            "epsdt_enc_code varchar(2) null, " & _
            "epsdt_enc_code_desc varchar(200) null, " & _
            "epsdt_enc_code_other varchar(2) null, " & _
            "pwk_report_type_cd varchar(2) null, " & _
            "pwk_report_type_desc varchar(200) null, " & _
            "pwk_report_trans_cd varchar(2) null, " & _
            "pwk_report_trans_desc varchar(200) null, " & _
            "pwk_attach_ctrl_nbr varchar(50) null, " & _
            "family_planning_ind char(1) null, " & _
            "mrkt_plan_id uniqueidentifier null, " & _
            "mrkt_source_id uniqueidentifier null, " & _
            "mrkt_source_type integer null, " & _
            "mrkt_comments varchar(255) null, " & _
            "mrkt_details varchar(255), " & _
            "mrkt_plan uniqueidentifier null, " & _
            "marketing_desc varchar(40) null, " & _
            "marketing_plan_desc varchar(100) null, " & _
            "med_rec_nbr char(12) null, " & _
            "casemgt_case_id uniqueidentifier, " & _
            "case_num numeric(12,0) null, " & _
            "case_desc varchar(255) null, " & _
            "case_sts varchar(40) null, " & _
            "case_emp_id uniqueidentifier, " & _
            "case_emp_name varchar(40) null, " & _
            "billable_timestamp datetime null, " & _
            "pat_resp_date char(8) null, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "uds_homeless_status_id uniqueidentifier null, " & _
            "uds_homeless_status_desc varchar(100) null, " & _
            "uds_migrant_worker_status_id uniqueidentifier null, " & _
            "uds_migrant_worker_status_desc varchar(100) null, " & _
            "uds_language_barrier_id uniqueidentifier null, " & _
            "uds_language_barrier_desc varchar(100) null, " & _
            "uds_primary_med_coverage_id uniqueidentifier null, " & _
            "uds_primary_med_coverage_desc varchar(100) null, " & _
            "race_id uniqueidentifier null, " & _
            "race_desc varchar(255), " & _
            "ethnicity_id uniqueidentifier null, " & _
            "ethnicity_desc varchar(100) null, " & _
            "uds_tribal_affiliation_id uniqueidentifier null, " & _
            "uds_tribal_affiliation_desc varchar(100) null, " & _
            "uds_blood_quantum_id uniqueidentifier null, " & _
            "uds_blood_quantum_desc varchar(100) null, " & _
            "uds_school_hlth_ctr_id uniqueidentifier null, " & _
            "uds_school_hlth_ctr_desc varchar(100), " & _
            "uds_pub_hsng_pri_care_id uniqueidentifier null, " & _
            "uds_pub_hsng_pri_care_desc varchar(100) null, " & _
            "uds_veteran_status char(1) null, " & _
            "uds_veteran_status_desc varchar(100) null, " & _
            "uds_consent_to_treat_ind char(1) null, " & _
            "patient_age char(8) null, " & _
            "patient_age_unformatted integer null, " & _
            "patient_age_dos_unformatted integer null, " & _
            "uds_descendancy_id uniqueidentifier null, " & _
            "uds_descendancy_desc varchar(100) null, " & _
            "uds_ihs_elig_status_id uniqueidentifier null, " & _
            "uds_ihs_elig_status_desc varchar(100) null, " & _
            "uds_tribal_class_id uniqueidentifier null, " & _
            "uds_tribal_class_desc varchar(100) null, " & _
            "uds_consent_to_treat_date char(8) null, " & _
            "community_code_id uniqueidentifier null, " & _
            "community_code_desc varchar(100), " & _
            "enc_homeless_status_id uniqueidentifier, " & _
            "enc_homeless_status_desc varchar(100) null, " & _
            "primary_dental_prov_id uniqueidentifier null, " & _
            "primary_dental_prov_name varchar(75) null, " & _
            "enc_count integer null, " & _
            "fqhc_enc_count integer null, " & _
            "primarycare_prov_id uniqueidentifier null, " & _
            "primarycare_prov_name varchar(75) null, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pwk_report_type_cd_2 varchar(2) null, " & _
            "pwk_report_type_desc_2 varchar(200) null, " & _
            "pwk_report_trans_cd_2 varchar(2) null, " & _
            "pwk_report_trans_desc_2 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_2 varchar(50) null, " & _
            "pwk_report_type_cd_3 varchar(2) null, " & _
            "pwk_report_type_desc_3 varchar(200) null, " & _
            "pwk_report_trans_cd_3 varchar(2) null, " & _
            "pwk_report_trans_desc_3 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_3 varchar(50) null, " & _
            "pwk_report_type_cd_4 varchar(2) null, " & _
            "pwk_report_type_desc_4 varchar(200) null, " & _
            "pwk_report_trans_cd_4 varchar(2) null, " & _
            "pwk_report_trans_desc_4 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_4 varchar(50) null, " & _
            "pwk_report_type_cd_5 varchar(2) null, " & _
            "pwk_report_type_desc_5 varchar(200) null, " & _
            "pwk_report_trans_cd_5 varchar(2) null, " & _
            "pwk_report_trans_desc_5 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_5 varchar(50) null, " & _
            "pwk_report_type_cd_6 varchar(2) null, " & _
            "pwk_report_type_desc_6 varchar(200) null, " & _
            "pwk_report_trans_cd_6 varchar(2) null, " & _
            "pwk_report_trans_desc_6 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_6 varchar(50) null, " & _
            "pwk_report_type_cd_7 varchar(2) null, " & _
            "pwk_report_type_desc_7 varchar(200) null, " & _
            "pwk_report_trans_cd_7 varchar(2) null, " & _
            "pwk_report_trans_desc_7 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_7 varchar(50) null, " & _
            "pwk_report_type_cd_8 varchar(2) null, " & _
            "pwk_report_type_desc_8 varchar(200) null, " & _
            "pwk_report_trans_cd_8 varchar(2) null, " & _
            "pwk_report_trans_desc_8 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_8 varchar(50) null, " & _
            "pwk_report_type_cd_9 varchar(2) null, " & _
            "pwk_report_type_desc_9 varchar(200) null, " & _
            "pwk_report_trans_cd_9 varchar(2) null, " & _
            "pwk_report_trans_desc_9 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_9 varchar(50) null, " & _
            "pwk_report_type_cd_10 varchar(2) null, " & _
            "pwk_report_type_desc_10 varchar(200) null, " & _
            "pwk_report_trans_cd_10 varchar(2) null, " & _
            "pwk_report_trans_desc_10 varchar(200) null, " & _
            "pwk_attach_ctrl_nbr_10 varchar(50) null, " & _
            "vision_code_category varchar(2) null, " & _
            "vision_code_category_2 varchar(2) null, " & _
            "vision_code_category_3 varchar(2) null, " & _
            "vision_code_category_desc varchar(200) null, " & _
            "vision_code_category_desc_2 varchar(200) null, " & _
            "vision_code_category_desc_3 varchar(200) null, " & _
            "vision_condition_ind_cd varchar(14) null, " & _
            "vision_condition_ind_cd_2 varchar(14) null, " & _
            "vision_condition_ind_cd_3 varchar(14) null, " & _
            "not_assigned_prov_elec_ind char(1) null, " & _
            "hearing_vision_rx_date char(8) null, " & _
            "statement_counter integer null, " & _
            "prim_enc_rate_sim varchar(13) null, " & _
            "prim_enc_rate_amt numeric(19,2) null, " & _
            "sec_enc_rate_sim varchar(13) null, " & _
            "sec_enc_rate_amt numeric(19,2) null, " & _
            "ter_enc_rate_sim varchar(13) null, " & _
            "ter_enc_rate_amt numeric(19,2) null, " & _
            "referral_nbr varchar(50) null," & _
            "Complaint varchar(40) null," & _
            "remarks varchar(80) null, " & _
            "patient_age_in_months integer null, " & _
            "patient_age_in_months_on_dos integer null, " & _
            "home_phone varchar(10) null," & _
            "day_phone char(10) null, " & _
            "day_phone_ext varchar(10) null," & _
            "alt_phone char(10) null, " & _
            "alt_phone_ext char(5) null," & _
            "sec_home_phone char(10) null," & _
            "cell_phone varchar(10) null," & _
            "email_address char(80) null, " & _
            "contracted_payer_ind char(1) null," & _
            "rental_ind CHAR(1) null," & _
            "section_name varchar(40) null, " & _
            "ins2_name varchar(40) null, " & _
            "sec_policy_number varchar(80) null, " & _
            "ins3_name varchar(40) null," & _
            "ter_policy_number varchar(80) null " & _
            gcODBC.CreateTempTableOnCommitPreserveRows()

        If PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then
            sScratch = sScratch & " ,primFinTabEncInd CHAR(1) NULL, primEligTabEncInd CHAR(1) NULL, "
            sScratch = sScratch & "secFinTabEncInd CHAR(1) NULL, secEligTabEncInd CHAR(1) NULL, "
            sScratch = sScratch & "terFinTabEncInd CHAR(1) NULL, terEligTabEncInd CHAR(1) NULL)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Then
            sScratch = sScratch & " ,primFinTabEncInd CHAR(1) NULL , "
            sScratch = sScratch & "secFinTabEncInd CHAR(1) NULL , "
            sScratch = sScratch & "terFinTabEncInd CHAR(1) NULL )" & gcODBC.CreateTempTableOnCommitPreserveRows()
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then
            sScratch = sScratch & " ,primEligTabEncInd CHAR(1) NULL, "
            sScratch = sScratch & " secEligTabEncInd CHAR(1) NULL, "
            sScratch = sScratch & " terEligTabEncInd CHAR(1) NULL)" & gcODBC.CreateTempTableOnCommitPreserveRows()
        Else
            sScratch = sScratch & " )" & gcODBC.CreateTempTableOnCommitPreserveRows()
        End If

        gacTransTS(1).Sql = sScratch

        'Query #2
        'Load the temp table from the database
        'Unbilled transactions on this screen are counted as of the
        'encounter date vs. the billable_timestamp logic in the 
        'statistical reports.  All encounters are now rarely unbilled
        'but we do have to allow for error where the user can account
        'for any unbilled encounters. RM99022407
        sScratch = "INSERT into " & MainTempTable & _
            "(practice_id, " & _
            "location_id, " & _
            "rendering_provider_id, " & _
            "financial_class, " & _
            "enc_date, " & _
            "enc_id, " & _
            "enc_nbr, " & _
            "enc_status, " & _
            "last_bill_date, " & _
            "final_bill_date, " & _
            "person_id, " & _
            "patient_type_id, " & _
            "admit_date, " & _
            "discharge_date, " & _
            "enc_age, " & _
            "insured_person_id, " & _
            "payer_id, " & _
            "person_payer_id, " & _
            "create_timestamp, " & _
            "created_by, " & _
            "modify_timestamp, " & _
            "modified_by, " & _
            "refer_provider_id, " & _
            "refer_name, " & _
            "user_defined1, " & _
            "user_defined2, " & _
            "user_defined3, " & _
            "user_defined4, " & _
            "ud_specific1, " & _
            "ud_specific2, " & _
            "ud_specific3, " & _
            "ud_specific4, " & _
            "ud_specific5, " & _
            "ud_specific6, " & _
            "ud_specific7, " & _
            "ud_specific8, " & _
            "ud_specific9, " & _
            "ud_specific10, " & _
            "ud_specific11, " & _
            "ud_specific12, " & _
            "ud_specific13, " & _
            "ud_specific14, " & _
            "ud_specific15, " & _
            "ud_specific16, " & _
            "ud_specific17, " & _
            "ud_specific18, " & _
            "ud_specific19, " & _
            "ud_specific20, " & _
            "ud_specific21, " & _
            "ud_specific22, " & _
            "ud_specific23, " & _
            "ud_specific24, " & _
            "ud_specific25, " & _
            "ud_specific26, " & _
            "ud_specific27, " & _
            "ud_specific28, " & _
            "ud_specific29, " & _
            "ud_specific30, " & _
            "ud_specific31, " & _
            "ud_specific32, " & _
            "ud_specific33, " & _
            "ud_specific34, " & _
            "ud_specific35, " & _
            "ud_specific36, " & _
            "ud_specific37, " & _
            "ud_specific38, " & _
            "ud_specific39, " & _
            "ud_specific40, " & _
            "ud_specific41, " & _
            "ud_specific42, " & _
            "ud_specific43, " & _
            "ud_specific44, " & _
            "ud_specific45, " & _
            "ud_specific46, " & _
            "ud_specific47, " & _
            "ud_specific48, " & _
            "ud_specific49, " & _
            "ud_specific50, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "admit_provider_id, " & _
            "admit_provider_name, " & _
            "consult1_provider_id, " & _
            "consult1_provider_name, " & _
            "consult2_provider_id, " & _
            "consult2_provider_name, " & _
            "guar_id, " & _
            "guar_type, " & _
            "budget_ind, " & _
            "hold_date, " & _
            "checkin_datetime, " & _
            "checkin_datetime_tz, " & _
            "checkout_datetime, " & _
            "checkout_datetime_tz, " & _
            "elapsedtime, " & _
            "supervisor_provider_id, " & _
            "source_type, " & _
            "print_stmt_ind, " & _
            "last_statement_date, " & _
            "pre_list_ind, " & _
            "pre_list_eff_date, " & _
            "agency_id, " & _
            "bad_debt_prelist_date, " & _
            "ud_billing_collections1, " & _
            "ud_billing_collections2, " & _
            "ud_billing_collections3, " & _
            "ud_billing_collections4, " & _
            "special_program_code, " & _
            "delay_reason_cd," & _
            "last_seen_date, " & _
            "epsdt_ref_cond_code, " & _
            "payer_subgrouping1_id, " & _
            "payer_subgrouping2_id," & _
            "fqhc_enc_ind," & _
            "facility_location_id, " & _
            "epsdt_ref_code, " & _
            "prim_er_billing_status, " & _
            "sec_er_billing_status, " & _
            "onset_date, " & _
            "onset_time, " & _
            "accident_code, " & _
            "auto_accd_loc, " & _
            "incident_to_enc_ind, " & _
            "precert_nbr, " & _
            "enc_copay, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "fqhc_dirty_ind, " & _
            "fqhc_update_date, " & _
            "reinstate_date, " & _
            "service_auth_excep_cd, " & _
            "epsdt_enc_code, " & _
            "epsdt_enc_code_other, " & _
            "pwk_report_type_cd, " & _
            "pwk_report_trans_cd, " & _
            "pwk_attach_ctrl_nbr, " & _
            "family_planning_ind, " & _
            "mrkt_plan_id, " & _
            "mrkt_source_id, " & _
            "mrkt_source_type, " & _
            "mrkt_comments, " & _
            "mrkt_details, " & _
            "casemgt_case_id, " & _
            "billable_timestamp, " & _
            "pat_resp_date, " & _
            "enc_homeless_status_id, " & _
            "first_name, " & _
            "middle_name, " & _
            "last_name, " & _
            "ssn, " & _
            "address_line_1, " & _
            "address_line_2, " & _
            "city, " & _
            "state, " & _
            "zip, " & _
            "country_id, " & _
            "county_id, " & _
            "date_of_birth, " & _
            "sex, " & _
            "marital_status, " & _
            "uds_homeless_status_id, " & _
            "uds_migrant_worker_status_id, " & _
            "uds_language_barrier_id, " & _
            "uds_primary_med_coverage_id, " & _
            "person_nbr, " & _
            "ethnicity_id, " & _
            "uds_tribal_affiliation_id, " & _
            "uds_blood_quantum_id, " & _
            "uds_school_hlth_ctr_id, " & _
            "uds_pub_hsng_pri_care_id, " & _
            "uds_veteran_status, " & _
            "uds_consent_to_treat_ind, " & _
            "patient_age, " & _
            "patient_age_unformatted, " & _
            "patient_age_dos_unformatted, " & _
            "uds_descendancy_id, " & _
            "uds_ihs_elig_status_id, " & _
            "uds_tribal_class_id, " & _
            "uds_consent_to_treat_date, " & _
            "community_code_id, " & _
            "primary_dental_prov_id, " & _
            "primarycare_prov_id, " & _
            "primarycare_prov_name, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pwk_report_type_cd_2, " & _
            "pwk_report_trans_cd_2, " & _
            "pwk_attach_ctrl_nbr_2, " & _
            "pwk_report_type_cd_3, " & _
            "pwk_report_trans_cd_3, " & _
            "pwk_attach_ctrl_nbr_3, " & _
            "pwk_report_type_cd_4, " & _
            "pwk_report_trans_cd_4, " & _
            "pwk_attach_ctrl_nbr_4, " & _
            "pwk_report_type_cd_5, " & _
            "pwk_report_trans_cd_5, " & _
            "pwk_attach_ctrl_nbr_5, " & _
            "pwk_report_type_cd_6, " & _
            "pwk_report_trans_cd_6, " & _
            "pwk_attach_ctrl_nbr_6, " & _
            "pwk_report_type_cd_7, " & _
            "pwk_report_trans_cd_7, " & _
            "pwk_attach_ctrl_nbr_7, " & _
            "pwk_report_type_cd_8, " & _
            "pwk_report_trans_cd_8, " & _
            "pwk_attach_ctrl_nbr_8, " & _
            "pwk_report_type_cd_9, " & _
            "pwk_report_trans_cd_9, " & _
            "pwk_attach_ctrl_nbr_9, " & _
            "pwk_report_type_cd_10, " & _
            "pwk_report_trans_cd_10, " & _
            "pwk_attach_ctrl_nbr_10, " & _
            "vision_code_category, " & _
            "vision_code_category_2, " & _
            "vision_code_category_3, " & _
            "vision_condition_ind_cd, " & _
            "vision_condition_ind_cd_2, " & _
            "vision_condition_ind_cd_3, " & _
            "not_assigned_prov_elec_ind, " & _
            "hearing_vision_rx_date, " & _
            "statement_counter, " & _
            "prim_enc_rate_sim, " & _
            "prim_enc_rate_amt, " & _
            "sec_enc_rate_sim, " & _
            "sec_enc_rate_amt, " & _
            "ter_enc_rate_sim, " & _
            "ter_enc_rate_amt," & _
            "referral_nbr," & _
            "Complaint," & _
            "remarks," & _
            "patient_age_in_months, " & _
            "patient_age_in_months_on_dos, " & _
            " home_phone," & _
            "day_phone, " & _
            "day_phone_ext," & _
            "alt_phone, " & _
            "alt_phone_ext," & _
            "sec_home_phone," & _
            "cell_phone," & _
            "email_address, " & _
            "contracted_payer_ind," & _
            "rental_ind ," & _
            "section_name) "

        'Divide the query up for readability
        sScratch = sScratch & _
            "SELECT pe.practice_id, " & _
            "pe.location_id, " & _
            "pe.rendering_provider_id, " & _
            "p.financial_class, " & _
            gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & ", " & _
            "pe.enc_id, " & _
            "pe.enc_nbr, " & _
            "enc_status, " & _
            "last_bill_date, " & _
            "final_bill_date, " & _
            "pe.person_id, " & _
            "pe.patient_type_id, " & _
            "pe.admit_date, " & _
            "pe.discharge_date, " & _
            gcODBC.GetDBDateDiff("dd", "pe.create_timestamp", "getdate()", "") & ", " & _
            "pe.cob1_insured_person_id, " & _
            "pe.cob1_payer_id, " & _
            "pe.cob1_person_payer_id, " & _
            "pe.create_timestamp, " & _
            "pe.created_by, " & _
            "pe.modify_timestamp, " & _
            "pe.modified_by, " & _
            "pe.refer_provider_id, " & _
            "pe.refer_provider_name, " & _
            "user_defined1, " & _
            "user_defined2, " & _
            "user_defined3, " & _
            "user_defined4, " & _
            "ud_specific1, " & _
            "ud_specific2, " & _
            "ud_specific3, " & _
            "ud_specific4, " & _
            "ud_specific5, " & _
            "ud_specific6, " & _
            "ud_specific7, " & _
            "ud_specific8, " & _
            "ud_specific9, " & _
            "ud_specific10, " & _
            "ud_specific11, " & _
            "ud_specific12, " & _
            "ud_specific13, " & _
            "ud_specific14, " & _
            "ud_specific15, " & _
            "ud_specific16, " & _
            "ud_specific17, " & _
            "ud_specific18, " & _
            "ud_specific19, " & _
            "ud_specific20, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "ud_specific21, " & _
            "ud_specific22, " & _
            "ud_specific23, " & _
            "ud_specific24, " & _
            "ud_specific25, " & _
            "ud_specific26, " & _
            "ud_specific27, " & _
            "ud_specific28, " & _
            "ud_specific29, " & _
            "ud_specific30, " & _
            "ud_specific31, " & _
            "ud_specific32, " & _
            "ud_specific33, " & _
            "ud_specific34, " & _
            "ud_specific35, " & _
            "ud_specific36, " & _
            "ud_specific37, " & _
            "ud_specific38, " & _
            "ud_specific39, " & _
            "ud_specific40, " & _
            "ud_specific41, " & _
            "ud_specific42, " & _
            "ud_specific43, " & _
            "ud_specific44, " & _
            "ud_specific45, " & _
            "ud_specific46, " & _
            "ud_specific47, " & _
            "ud_specific48, " & _
            "ud_specific49, " & _
            "ud_specific50, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "admit_provider_id, " & _
            "admit_provider_name, " & _
            "consult1_provider_id, " & _
            "consult1_provider_name, " & _
            "consult2_provider_id, " & _
            "consult2_provider_name, " & _
            "guar_id, " & _
            "guar_type, " & _
            "budget_ind, " & _
            "pe.bill_hold_date, " & _
            "pe.checkin_datetime, " & _
            "pe.checkin_datetime_tz, " & _
            "pe.checkout_datetime, " & _
            "pe.checkout_datetime_tz, " & _
            gcODBC.GetDBDateDiff("minute", "pe.checkin_datetime", "pe.checkout_datetime", "") & ", " & _
            "supervisor_provider_id, " & _
            "'V', " & _
            "print_stmt_ind, " & _
            "last_statement_date, " & _
            "pre_list_ind, " & _
            "pre_list_eff_date, " & _
            "agency_id, " & _
            "bad_debt_prelist_date, " & _
            "pe.ud_billing_collections1, " & _
            "pe.ud_billing_collections2, " & _
            "pe.ud_billing_collections3, " & _
            "pe.ud_billing_collections4, " & _
            "special_program_code, " & _
            "delay_reason_cd," & _
            "last_seen_date," & _
            "epsdt_ref_cond_code, " & _
            "payer_subgrouping1_id, " & _
            "payer_subgrouping2_id, " & _
            "fqhc_enc_ind, " & _
            "pe.facility_location_id, " & _
            "epsdt_ref_code, " & _
            "prim_er_billing_status, " & _
            "sec_er_billing_status, " & _
            "pe.onset_date, " & _
            "pe.onset_time, " & _
            "pe.accident_code, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.auto_accd_loc, " & _
            "pe.incident_to_enc_ind, " & _
            "ep.precert_nbr, " & _
            gcODBC.GetDBConvert("ep.encounter_copay_amt", "numeric(19,2)", "0") & ", " & _
            "pe.fqhc_dirty_ind, " & _
            "pe.fqhc_update_date, " & _
            "pe.reinstate_date, " & _
            "pe.service_auth_excep_cd, " & _
            "epsdt_enc_code, " & _
            "epsdt_enc_code_other, " & _
            "pwk_report_type_cd, " & _
            "pwk_report_trans_cd, " & _
            "pwk_attach_ctrl_nbr, " & _
            "pe.family_planning_ind, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.mrkt_plan_id, " & _
            "pe.mrkt_source_id, " & _
            "pe.mrkt_source_type, " & _
            "pe.mrkt_comments, " & _
            "pe.mrkt_details, " & _
            "casemgt_case_id, " & _
            "billable_timestamp, " & _
            "pat_resp_date, " & _
            "pe.uds_homeless_status_id, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "per.first_name, " & _
            "per.middle_name, " & _
            "per.last_name, " & _
            "per.ssn, " & _
            "per.address_line_1, " & _
            "per.address_line_2, " & _
            "per.city, " & _
            "per.state, " & _
            "per.zip, " & _
            "per.country_id, " & _
            "per.county_id, " & _
            "per.date_of_birth, " & _
            "per.sex, " & _
            "per.marital_status, " & _
            "per.uds_homeless_status_id, " & _
            "per.uds_migrant_worker_status_id, " & _
            "per.uds_language_barrier_id, " & _
            "per.uds_primary_med_coverage_id, " & _
            "per.person_nbr, " & _
            "per.ethnicity_id, " & _
            "per.uds_tribal_affiliation_id, " & _
            "per.uds_blood_quantum_id, " & _
            "per.uds_school_hlth_ctr_id, " & _
            "per.uds_pub_hsng_pri_care_id, " & _
            "per.uds_veteran_status, " & _
            "per.uds_consent_to_treat_ind, " & _
            "per.date_of_birth, " & _
            IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & ", " & _
            IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(pe.billable_timestamp,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, pe.billable_timestamp) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(pe.billable_timestamp)*100 + DAY(pe.billable_timestamp)) ) THEN 1 ELSE 0 END") & ", " & _
            "per.uds_decendancy_id, " & _
            "per.uds_ihs_elig_status_id, " & _
            "per.uds_tribal_class_id, " & _
            "per.uds_consent_to_treat_date, " & _
            "per.community_code_id, " & _
            "per.primary_dental_prov_id, " & _
            "per.primarycare_prov_id, " & _
            "primarycare_prov_name, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.pwk_report_type_cd_2, " & _
            "pe.pwk_report_trans_cd_2, " & _
            "pe.pwk_attach_ctrl_nbr_2, " & _
            "pe.pwk_report_type_cd_3, " & _
            "pe.pwk_report_trans_cd_3, " & _
            "pe.pwk_attach_ctrl_nbr_3, " & _
            "pe.pwk_report_type_cd_4, " & _
            "pe.pwk_report_trans_cd_4, " & _
            "pe.pwk_attach_ctrl_nbr_4, " & _
            "pe.pwk_report_type_cd_5, " & _
            "pe.pwk_report_trans_cd_5, " & _
            "pe.pwk_attach_ctrl_nbr_5, " & _
            "pe.pwk_report_type_cd_6, " & _
            "pe.pwk_report_trans_cd_6, " & _
            "pe.pwk_attach_ctrl_nbr_6, " & _
            "pe.pwk_report_type_cd_7, " & _
            "pe.pwk_report_trans_cd_7, " & _
            "pe.pwk_attach_ctrl_nbr_7, " & _
            "pe.pwk_report_type_cd_8, " & _
            "pe.pwk_report_trans_cd_8, " & _
            "pe.pwk_attach_ctrl_nbr_8, " & _
            "pe.pwk_report_type_cd_9, " & _
            "pe.pwk_report_trans_cd_9, " & _
            "pe.pwk_attach_ctrl_nbr_9, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.pwk_report_type_cd_10, " & _
            "pe.pwk_report_trans_cd_10, " & _
            "pe.pwk_attach_ctrl_nbr_10, " & _
            "pe.vision_code_category, " & _
            "pe.vision_code_category_2, " & _
            "pe.vision_code_category_3, " & _
            "pe.vision_condition_ind_cd, " & _
            "pe.vision_condition_ind_cd_2, " & _
            "pe.vision_condition_ind_cd_3, " & _
            "pe.not_assigned_prov_elec_ind, " & _
            "pe.hearing_vision_rx_date, " & _
            "pe.statement_counter, " & _
            "pe.prim_enc_rate_sim, " & _
            "pe.prim_enc_rate_amt, " & _
            "pe.sec_enc_rate_sim, " & _
            "pe.sec_enc_rate_amt, " & _
            "pe.ter_enc_rate_sim, " & _
            "pe.ter_enc_rate_amt ," & _
            "ep.referral_nbr," & _
            "pe.Complaint,pe.remarks,  " & _
            "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END ," & _
            "DATEDIFF(MM, per.date_of_birth, pe.billable_timestamp) - CASE WHEN (DAY(per.date_of_birth) > DAY(pe.billable_timestamp)) THEN 1 ElSE 0 END, " & _
            "per.home_phone,per.day_phone, per.day_phone_ext,per.alt_phone, per.alt_phone_ext,per.sec_home_phone,per.cell_phone,per.email_address, contracted_payer_ind,pe.rental_ind,  " & _
            " CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END " & _
            "FROM patient_encounter pe " & _
            "JOIN payer_mstr p ON pe.cob1_payer_id = p.payer_id " & _
            "LEFT OUTER JOIN encounters_ud_specific vu ON pe.practice_id = vu.practice_id AND pe.enc_id = vu.enc_id " & _
            "JOIN encounter_payer ep ON pe.practice_id = ep.practice_id and pe.enc_id = ep.enc_id AND pe.cob1_person_payer_id = ep.person_payer_id " & _
            " JOIN person per ON pe.person_id = per.person_id " & _
            "WHERE pe.billable_ind = 'Y' "

        gacTransTS(2).Sql = sScratch


        'Query #3
        'Load the temp table from the database - for unbilled encounters
        'Unbilled transactions on this screen are counted as of the
        'encounter date vs. the billable_timestamp logic in the 
        'statistical reports.  All encounters are now rarely unbilled
        'but we do have to allow for error where the user can account
        'for any unbilled encounters. RM99022407
        sScratch = "INSERT into " & MainTempTable & _
            "(practice_id, " & _
            "location_id, " & _
            "rendering_provider_id, " & _
            "enc_date, " & _
            "enc_id, " & _
            "enc_nbr, " & _
            "enc_status, " & _
            "last_bill_date, " & _
            "final_bill_date, " & _
            "person_id, " & _
            "patient_type_id, " & _
            "admit_date, " & _
            "discharge_date, " & _
            "enc_age, " & _
            "create_timestamp, " & _
            "created_by, " & _
            "modify_timestamp, " & _
            "modified_by, " & _
            "refer_provider_id, " & _
            "refer_name, " & _
            "user_defined1, " & _
            "user_defined2, " & _
            "user_defined3, " & _
            "user_defined4, " & _
            "ud_specific1, " & _
            "ud_specific2, " & _
            "ud_specific3, " & _
            "ud_specific4, " & _
            "ud_specific5, " & _
            "ud_specific6, " & _
            "ud_specific7, " & _
            "ud_specific8, " & _
            "ud_specific9, " & _
            "ud_specific10, " & _
            "ud_specific11, " & _
            "ud_specific12, " & _
            "ud_specific13, " & _
            "ud_specific14, " & _
            "ud_specific15, " & _
            "ud_specific16, " & _
            "ud_specific17, " & _
            "ud_specific18, " & _
            "ud_specific19, " & _
            "ud_specific20, " & _
            "ud_specific21, " & _
            "ud_specific22, " & _
            "ud_specific23, " & _
            "ud_specific24, " & _
            "ud_specific25, " & _
            "ud_specific26, " & _
            "ud_specific27, " & _
            "ud_specific28, " & _
            "ud_specific29, " & _
            "ud_specific30, " & _
            "ud_specific31, " & _
            "ud_specific32, " & _
            "ud_specific33, " & _
            "ud_specific34, " & _
            "ud_specific35, " & _
            "ud_specific36, " & _
            "ud_specific37, " & _
            "ud_specific38, " & _
            "ud_specific39, " & _
            "ud_specific40, " & _
            "ud_specific41, " & _
            "ud_specific42, " & _
            "ud_specific43, " & _
            "ud_specific44, " & _
            "ud_specific45, " & _
            "ud_specific46, " & _
            "ud_specific47, " & _
            "ud_specific48, " & _
            "ud_specific49, " & _
            "ud_specific50, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "admit_provider_id, " & _
            "admit_provider_name, " & _
            "consult1_provider_id, " & _
            "consult1_provider_name, " & _
            "consult2_provider_id, " & _
            "consult2_provider_name, " & _
            "guar_id, " & _
            "guar_type, " & _
            "budget_ind, " & _
            "hold_date, " & _
            "checkin_datetime, " & _
            "checkin_datetime_tz, " & _
            "checkout_datetime, " & _
            "checkout_datetime_tz, " & _
            "elapsedtime, " & _
            "supervisor_provider_id, " & _
            "source_type, " & _
            "print_stmt_ind, " & _
            "last_statement_date, " & _
            "pre_list_ind, " & _
            "pre_list_eff_date, " & _
            "agency_id, " & _
            "bad_debt_prelist_date, " & _
            "ud_billing_collections1, " & _
            "ud_billing_collections2, " & _
            "ud_billing_collections3, " & _
            "ud_billing_collections4, " & _
            "special_program_code, " & _
            "delay_reason_cd,last_seen_date,epsdt_ref_cond_code,fqhc_enc_ind, " & _
            "facility_location_id, " & _
            "epsdt_ref_code, " & _
            "prim_er_billing_status, " & _
            "sec_er_billing_status, " & _
            "onset_date, " & _
            "onset_time, " & _
            "accident_code, " & _
            "auto_accd_loc, " & _
            "incident_to_enc_ind, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "fqhc_dirty_ind, " & _
            "fqhc_update_date, " & _
            "reinstate_date, " & _
            "service_auth_excep_cd, " & _
            "epsdt_enc_code, " & _
            "epsdt_enc_code_other, " & _
            "pwk_report_type_cd, " & _
            "pwk_report_trans_cd, " & _
            "pwk_attach_ctrl_nbr, " & _
            "family_planning_ind, " & _
            "mrkt_plan_id, " & _
            "mrkt_source_id, " & _
            "mrkt_source_type, " & _
            "mrkt_comments, " & _
            "mrkt_details, " & _
            "casemgt_case_id, " & _
            "billable_timestamp, " & _
            "pat_resp_date, " & _
            "enc_homeless_status_id, " & _
            "first_name, " & _
            "middle_name, " & _
            "last_name, " & _
            "ssn, " & _
            "address_line_1, " & _
            "address_line_2, " & _
            "city, " & _
            "state, " & _
            "zip, " & _
            "country_id, " & _
            "county_id, " & _
            "date_of_birth, " & _
            "sex, " & _
            "marital_status, " & _
            "uds_homeless_status_id, " & _
            "uds_migrant_worker_status_id, " & _
            "uds_language_barrier_id, " & _
            "uds_primary_med_coverage_id, " & _
            "person_nbr, " & _
            "ethnicity_id, " & _
            "uds_tribal_affiliation_id, " & _
            "uds_blood_quantum_id, " & _
            "uds_school_hlth_ctr_id, " & _
            "uds_pub_hsng_pri_care_id, " & _
            "uds_veteran_status, " & _
            "uds_consent_to_treat_ind, " & _
            "patient_age, " & _
            "patient_age_unformatted, " & _
            "patient_age_dos_unformatted, " & _
            "uds_descendancy_id, " & _
            "uds_ihs_elig_status_id, " & _
            "uds_tribal_class_id, " & _
            "uds_consent_to_treat_date, " & _
            "community_code_id, " & _
            "primary_dental_prov_id, " & _
            "primarycare_prov_id, " & _
            "primarycare_prov_name, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pwk_report_type_cd_2, " & _
            "pwk_report_trans_cd_2, " & _
            "pwk_attach_ctrl_nbr_2, " & _
            "pwk_report_type_cd_3, " & _
            "pwk_report_trans_cd_3, " & _
            "pwk_attach_ctrl_nbr_3, " & _
            "pwk_report_type_cd_4, " & _
            "pwk_report_trans_cd_4, " & _
            "pwk_attach_ctrl_nbr_4, " & _
            "pwk_report_type_cd_5, " & _
            "pwk_report_trans_cd_5, " & _
            "pwk_attach_ctrl_nbr_5, " & _
            "pwk_report_type_cd_6, " & _
            "pwk_report_trans_cd_6, " & _
            "pwk_attach_ctrl_nbr_6, " & _
            "pwk_report_type_cd_7, " & _
            "pwk_report_trans_cd_7, " & _
            "pwk_attach_ctrl_nbr_7, " & _
            "pwk_report_type_cd_8, " & _
            "pwk_report_trans_cd_8, " & _
            "pwk_attach_ctrl_nbr_8, " & _
            "pwk_report_type_cd_9, " & _
            "pwk_report_trans_cd_9, " & _
            "pwk_attach_ctrl_nbr_9, " & _
            "pwk_report_type_cd_10, " & _
            "pwk_report_trans_cd_10, " & _
            "pwk_attach_ctrl_nbr_10, " & _
            "vision_code_category, " & _
            "vision_code_category_2, " & _
            "vision_code_category_3, " & _
            "vision_condition_ind_cd, " & _
            "vision_condition_ind_cd_2, " & _
            "vision_condition_ind_cd_3, " & _
            "not_assigned_prov_elec_ind, " & _
            "hearing_vision_rx_date, " & _
            "statement_counter, " & _
            "prim_enc_rate_sim, " & _
            "prim_enc_rate_amt, " & _
            "sec_enc_rate_sim, " & _
            "sec_enc_rate_amt, " & _
            "ter_enc_rate_sim, " & _
            "ter_enc_rate_amt,Complaint,remarks,"
        'Divide the query up for readability
        sScratch = sScratch & _
            "patient_age_in_months, " & _
            "patient_age_in_months_on_dos, " & _
            "home_phone,day_phone, " & _
            "day_phone_ext,alt_phone, " & _
            "alt_phone_ext,sec_home_phone,cell_phone,email_address, " & _
            "rental_ind," & _
            "section_name ) "

        'Divide the query up for readability
        sScratch = sScratch & _
            "SELECT pe.practice_id, " & _
            "pe.location_id, " & _
            "pe.rendering_provider_id, " & _
            gcODBC.GetDBConvert("pe.billable_timestamp", "char(8)", "YYYYMMDD") & ", " & _
            "pe.enc_id, " & _
            "pe.enc_nbr, " & _
            "pe.enc_status, " & _
            "last_bill_date, " & _
            "final_bill_date, " & _
            "pe.person_id, " & _
            "pe.patient_type_id, " & _
            "pe.admit_date, " & _
            "pe.discharge_date, " & _
            gcODBC.GetDBDateDiff("dd", "pe.create_timestamp", "getdate()", "") & ", " & _
            "pe.create_timestamp, " & _
            "pe.created_by, " & _
            "pe.modify_timestamp, " & _
            "pe.modified_by, " & _
            "refer_provider_id, " & _
            "refer_provider_name, " & _
            "user_defined1, " & _
            "user_defined2, " & _
            "user_defined3, " & _
            "user_defined4, " & _
            "ud_specific1, " & _
            "ud_specific2, " & _
            "ud_specific3, " & _
            "ud_specific4, " & _
            "ud_specific5, " & _
            "ud_specific6, " & _
            "ud_specific7, " & _
            "ud_specific8, " & _
            "ud_specific9, " & _
            "ud_specific10, " & _
            "ud_specific11, " & _
            "ud_specific12, " & _
            "ud_specific13, " & _
            "ud_specific14, " & _
            "ud_specific15, " & _
            "ud_specific16, " & _
            "ud_specific17, " & _
            "ud_specific18, " & _
            "ud_specific19, " & _
            "ud_specific20, " & _
            "ud_specific21, " & _
            "ud_specific22, " & _
            "ud_specific23, " & _
            "ud_specific24, " & _
            "ud_specific25, " & _
            "ud_specific26, " & _
            "ud_specific27, " & _
            "ud_specific28, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "ud_specific29, " & _
            "ud_specific30, " & _
            "ud_specific31, " & _
            "ud_specific32, " & _
            "ud_specific33, " & _
            "ud_specific34, " & _
            "ud_specific35, " & _
            "ud_specific36, " & _
            "ud_specific37, " & _
            "ud_specific38, " & _
            "ud_specific39, " & _
            "ud_specific40, " & _
            "ud_specific41, " & _
            "ud_specific42, " & _
            "ud_specific43, " & _
            "ud_specific44, " & _
            "ud_specific45, " & _
            "ud_specific46, " & _
            "ud_specific47, " & _
            "ud_specific48, " & _
            "ud_specific49, " & _
            "ud_specific50, "

        'Divide the query up for readability
        sScratch = sScratch & _
            "admit_provider_id, " & _
            "admit_provider_name, " & _
            "consult1_provider_id, " & _
            "consult1_provider_name, " & _
            "consult2_provider_id, " & _
            "consult2_provider_name, " & _
            "guar_id, " & _
            "guar_type, " & _
            "budget_ind, " & _
            "pe.bill_hold_date, " & _
            "pe.checkin_datetime, " & _
            "pe.checkin_datetime_tz, " & _
            "pe.checkout_datetime, " & _
            "pe.checkout_datetime_tz, " & _
            gcODBC.GetDBDateDiff("minute", "pe.checkin_datetime", "pe.checkout_datetime", "") & ", " & _
            "supervisor_provider_id, " & _
            "'V', " & _
            "print_stmt_ind, " & _
            "last_statement_date, " & _
            "pre_list_ind, " & _
            "pre_list_eff_date, " & _
            "agency_id, " & _
            "bad_debt_prelist_date, " & _
            "pe.ud_billing_collections1, " & _
            "pe.ud_billing_collections2, " & _
            "pe.ud_billing_collections3, " & _
            "pe.ud_billing_collections4, " & _
            "special_program_code, " & _
            "delay_reason_cd,last_seen_date,epsdt_ref_cond_code,fqhc_enc_ind,pe.facility_location_id, " & _
            "epsdt_ref_code, " & _
            "prim_er_billing_status, " & _
            "sec_er_billing_status, " & _
            "onset_date, " & _
            "onset_time, " & _
            "accident_code, " & _
            "auto_accd_loc, " & _
            "incident_to_enc_ind, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "fqhc_dirty_ind, " & _
            "fqhc_update_date, " & _
            "pe.reinstate_date, " & _
            "service_auth_excep_cd, " & _
            "epsdt_enc_code, " & _
            "epsdt_enc_code_other, " & _
            "pwk_report_type_cd, " & _
            "pwk_report_trans_cd, " & _
            "pwk_attach_ctrl_nbr, " & _
            "family_planning_ind, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.mrkt_plan_id, " & _
            "pe.mrkt_source_id, " & _
            "pe.mrkt_source_type, " & _
            "pe.mrkt_comments, " & _
            "pe.mrkt_details, " & _
            "casemgt_case_id, " & _
            "billable_timestamp, " & _
            "pat_resp_date, " & _
            "pe.uds_homeless_status_id, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "per.first_name, " & _
            "per.middle_name, " & _
            "per.last_name, " & _
            "per.ssn, " & _
            "per.address_line_1, " & _
            "per.address_line_2, " & _
            "per.city, " & _
            "per.state, " & _
            "per.zip, " & _
            "per.country_id, " & _
            "per.county_id, " & _
            "per.date_of_birth, " & _
            "per.sex, " & _
            "per.marital_status, " & _
            "per.uds_homeless_status_id, " & _
            "per.uds_migrant_worker_status_id, " & _
            "per.uds_language_barrier_id, " & _
            "per.uds_primary_med_coverage_id, " & _
            "per.person_nbr, " & _
            "per.ethnicity_id, " & _
            "per.uds_tribal_affiliation_id, " & _
            "per.uds_blood_quantum_id, " & _
            "per.uds_school_hlth_ctr_id, " & _
            "per.uds_pub_hsng_pri_care_id, " & _
            "per.uds_veteran_status, " & _
            "per.uds_consent_to_treat_ind, " & _
            "per.date_of_birth, " & _
            IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, getdate()) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & ", " & _
            IIf(gcODBC.DBMS = DBMSList.Oracle, "TO_CHAR(FLOOR(MONTHS_BETWEEN(to_date(pe.billable_timestamp,'yyyymmdd'),to_date(per.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, per.date_of_birth, pe.billable_timestamp) - CASE WHEN( (MONTH(per.date_of_birth)*100 + DAY(per.date_of_birth)) > (MONTH(pe.billable_timestamp)*100 + DAY(pe.billable_timestamp)) ) THEN 1 ELSE 0 END") & ", " & _
            "per.uds_decendancy_id, " & _
            "per.uds_ihs_elig_status_id, " & _
            "per.uds_tribal_class_id, " & _
            "per.uds_consent_to_treat_date, " & _
            "per.community_code_id, " & _
            "per.primary_dental_prov_id, " & _
            "per.primarycare_prov_id, " & _
            "primarycare_prov_name, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.pwk_report_type_cd_2, " & _
            "pe.pwk_report_trans_cd_2, " & _
            "pe.pwk_attach_ctrl_nbr_2, " & _
            "pe.pwk_report_type_cd_3, " & _
            "pe.pwk_report_trans_cd_3, " & _
            "pe.pwk_attach_ctrl_nbr_3, " & _
            "pe.pwk_report_type_cd_4, " & _
            "pe.pwk_report_trans_cd_4, " & _
            "pe.pwk_attach_ctrl_nbr_4, " & _
            "pe.pwk_report_type_cd_5, " & _
            "pe.pwk_report_trans_cd_5, " & _
            "pe.pwk_attach_ctrl_nbr_5, " & _
            "pe.pwk_report_type_cd_6, " & _
            "pe.pwk_report_trans_cd_6, " & _
            "pe.pwk_attach_ctrl_nbr_6, " & _
            "pe.pwk_report_type_cd_7, " & _
            "pe.pwk_report_trans_cd_7, " & _
            "pe.pwk_attach_ctrl_nbr_7, " & _
            "pe.pwk_report_type_cd_8, " & _
            "pe.pwk_report_trans_cd_8, " & _
            "pe.pwk_attach_ctrl_nbr_8, " & _
            "pe.pwk_report_type_cd_9, " & _
            "pe.pwk_report_trans_cd_9, " & _
            "pe.pwk_attach_ctrl_nbr_9, "
        'Divide the query up for readability
        sScratch = sScratch & _
            "pe.pwk_report_type_cd_10, " & _
            "pe.pwk_report_trans_cd_10, " & _
            "pe.pwk_attach_ctrl_nbr_10, " & _
            "pe.vision_code_category, " & _
            "pe.vision_code_category_2, " & _
            "pe.vision_code_category_3, " & _
            "pe.vision_condition_ind_cd, " & _
            "pe.vision_condition_ind_cd_2, " & _
            "pe.vision_condition_ind_cd_3, " & _
            "pe.not_assigned_prov_elec_ind, " & _
            "pe.hearing_vision_rx_date, " & _
            "pe.statement_counter, " & _
            "pe.prim_enc_rate_sim, " & _
            "pe.prim_enc_rate_amt, " & _
            "pe.sec_enc_rate_sim, " & _
            "pe.sec_enc_rate_amt, " & _
            "pe.ter_enc_rate_sim, " & _
            "pe.ter_enc_rate_amt ,pe.Complaint,pe.remarks , " & _
            "DATEDIFF(MM, per.date_of_birth, getdate()) - CASE WHEN (DAY(per.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END ," & _
            "DATEDIFF(MM, per.date_of_birth, pe.billable_timestamp) - CASE WHEN (DAY(per.date_of_birth) > DAY(pe.billable_timestamp)) THEN 1 ElSE 0 END , " & _
            "per.home_phone, per.day_phone, per.day_phone_ext, per.alt_phone, per.alt_phone_ext, per.sec_home_phone, per.cell_phone, per.email_address, pe.rental_ind,  " & _
            " CASE WHEN pe.enc_status in ('B','U','H','R') THEN 'Accounts Receivable' WHEN pe.enc_status = 'A' THEN 'Bad Debt' WHEN pe.enc_status = 'I' THEN 'In Progress'  ELSE 'Accounts Receivable' END " & _
            "FROM patient_encounter pe " & _
            "LEFT OUTER JOIN encounters_ud_specific vu ON pe.practice_id = vu.practice_id AND pe.enc_id = vu.enc_id " & _
            " JOIN person per ON pe.person_id = per.person_id " & _
            "WHERE pe.cob1_payer_id is null and pe.billable_ind = 'Y' "

        gacTransTS(3).Sql = sScratch

        'Query #4
        'Update the terms on the temp table
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET line_item_charges = (select sum(amt) from charges c where " & MainTempTable & ".practice_id = c.practice_id and " & MainTempTable & ".enc_id = c.source_id and c.source_type = 'V')"
        gacTransTS(4).Sql = sScratch

        'Query #5
        'Update the terms on the temp table
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET line_item_count = (select count(amt) from charges c where " & MainTempTable & ".practice_id = c.practice_id and " & MainTempTable & ".enc_id = c.source_id and c.source_type = 'V')"
        gacTransTS(5).Sql = sScratch

        'Query #6
        'Update the temp table with the Financial Class Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET financial_class_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(6).Sql = sScratch

        'Query #7
        'Update the temp table with a description for when there is no financial class
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET financial_class_desc = '" & gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPMDebtStatusStmtHdrFinancialClass, False))) & "', payer_name = '" & gcODBC.DBCheckSingleQuotes(CStr(gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPMDebtStatusStmtHdrFinancialClass, False))) & "' " & _
             "WHERE " & MainTempTable & ".payer_id is null"

        gacTransTS(7).Sql = sScratch

        'Query #8
        'Update the temp table with Patient Type Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET patient_type_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".patient_type_id = ml.mstr_list_item_id and ml.mstr_list_type = 'pat_type'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(8).Sql = sScratch

        'Query #10
        'Update the temp table with the Practice Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET practice_name = pr.practice_name " & _
            "FROM practice pr " & _
            "WHERE " & MainTempTable & ".practice_id = pr.practice_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(10).Sql = sScratch

        'Query #11
        'Update the temp table with the Attending Physician Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET attend_phys_name = pr.description~ " & _
            "provider_subgrp1_id = pr.provider_subgrouping1_id~ " & _
            "provider_subgrp2_id = pr.provider_subgrouping2_id " & _
            "FROM provider_mstr pr " & _
            "WHERE " & MainTempTable & ".rendering_provider_id = pr.provider_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(11).Sql = sScratch

        'Query #12
        'Update the temp table with the Medical Record Number
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET  med_rec_nbr = pat.med_rec_nbr " & _
            "FROM person per, patient pat " & _
            "WHERE " & MainTempTable & ".person_id = per.person_id and " & MainTempTable & ".practice_id = pat.practice_id and per.person_id = pat.person_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(12).Sql = sScratch

        'Query #13
        'Update the temp table with information from the account charge
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET payer_name = pp.payer_name~ " & _
            "policy_nbr = pp.policy_nbr~ " & _
            "group_name = pp.group_name~ " & _
            "group_nbr = pp.group_nbr~ " & _
            "plan_nbr = pp.plan_nbr~ " & _
            "copay_amt = " & gcODBC.GetDBConvert("pp.copay_amt", "numeric(19,2)", "0") & "~ " & _
            "copay_percent = " & gcODBC.GetDBConvert("pp.copay_percent", "char(15)", Nothing) & "~ " & _
            "copay_type = pp.copay_type " & _
            "FROM person_payer pp " & _
            "WHERE " & MainTempTable & ".person_payer_id = pp.person_payer_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(13).Sql = sScratch

        'Query #14
        'Update the temp table with the Encounter Status Description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET status_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".enc_status = ct.code and ct.code_type = 'sys_vstat'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(14).Sql = sScratch

        'Query #15
        'Update the temp table with the name of the user who set up the encounter
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET creator_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
               "FROM user_mstr um WHERE " & MainTempTable & ".created_by = um.user_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(16).Sql = sScratch

        'Query #16
        'Update the temp table with the name of the user that changed the encounter the last time
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET signature_name = isnull(um.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(um.mi,'') " & _
               "FROM user_mstr um WHERE " & MainTempTable & ".modified_by = um.user_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(17).Sql = sScratch

        'Query #17
        'Update the temp table with a refer provider name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET refer_name = pm.description " & _
            "FROM provider_mstr pm WHERE " & MainTempTable & ".refer_provider_id = pm.provider_id and refer_provider_id is not null"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(18).Sql = sScratch

        'Query #18
        'Set line_item_charges = 0 for any null values so as not to tamper with calculations in the formulas
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET line_item_charges = 0 where line_item_charges is null"
        gacTransTS(19).Sql = sScratch

        'Query #19
        'Update the temp table with the Admitting Provider Name 
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET admit_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
               "FROM provider_mstr pm WHERE " & MainTempTable & ".admit_provider_id = pm.provider_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(20).Sql = sScratch

        'Query #20
        'Update the temp table with the first Consulting Provider Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET consult1_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
               "FROM provider_mstr pm WHERE " & MainTempTable & ".consult1_provider_id = pm.provider_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(21).Sql = sScratch

        'Query #21
        'Update the temp table with the second Consulting Provider Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET consult2_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
               "FROM provider_mstr pm WHERE " & MainTempTable & ".consult2_provider_id = pm.provider_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(22).Sql = sScratch

        'Query #22
        'Update the temp table with the Supervising Provider Name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET supervisor_provider_name = isnull(pm.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(pm.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(pm.middle_name,'') " & _
               "FROM provider_mstr pm WHERE " & MainTempTable & ".supervisor_provider_id = pm.provider_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(23).Sql = sScratch

        'Query #23
        'Update the temp table with the Patient Guarantor Name 
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET guar_name = isnull(per.last_name,'') " & gcODBC.GetDBConcat() & " ', ' " & gcODBC.GetDBConcat() & " isnull(per.first_name,'') " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " isnull(per.middle_name,'') " & _
               "FROM person per WHERE " & MainTempTable & ".guar_id = per.person_id and " & MainTempTable & ".guar_type = 'P'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(24).Sql = sScratch

        'Query #24
        'Update the temp table with the Employer Guarantor Name 
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET guar_name = emp.name " & _
               "FROM employer_mstr emp WHERE " & MainTempTable & ".guar_id = emp.employer_id and " & MainTempTable & ".guar_type = 'E'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(25).Sql = sScratch

        'Query #25
        'Update the temp table with UB92 fields
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ub92_occur_code_32a = vu.ub92_occur_code_32a, " & _
            MainTempTable & ".ub92_occur_code_33a = vu.ub92_occur_code_33a, " & _
            MainTempTable & ".ub92_occur_code_34a = vu.ub92_occur_code_34a, " & _
            MainTempTable & ".ub92_occur_code_35a = vu.ub92_occur_code_35a, " & _
            MainTempTable & ".ub92_occur_code_32b = vu.ub92_occur_code_32b, " & _
            MainTempTable & ".ub92_occur_code_33b = vu.ub92_occur_code_33b, " & _
            MainTempTable & ".ub92_occur_code_34b = vu.ub92_occur_code_34b, " & _
            MainTempTable & ".ub92_occur_code_35b = vu.ub92_occur_code_35b, " & _
            MainTempTable & ".ub92_occur_date_32a = vu.ub92_occur_date_32a, " & _
            MainTempTable & ".ub92_occur_date_33a = vu.ub92_occur_date_33a, " & _
            MainTempTable & ".ub92_occur_date_34a = vu.ub92_occur_date_34a, " & _
            MainTempTable & ".ub92_occur_date_35a = vu.ub92_occur_date_35a, " & _
            MainTempTable & ".ub92_occur_date_32b = vu.ub92_occur_date_32b, " & _
            MainTempTable & ".ub92_occur_date_33b = vu.ub92_occur_date_33b, " & _
            MainTempTable & ".ub92_occur_date_34b = vu.ub92_occur_date_34b, " & _
            MainTempTable & ".ub92_occur_date_35b = vu.ub92_occur_date_35b, " & _
            MainTempTable & ".ub92_value_code_39a = vu.ub92_value_code_39a, " & _
            MainTempTable & ".ub92_value_code_39b = vu.ub92_value_code_39b, " & _
            MainTempTable & ".ub92_value_code_39c = vu.ub92_value_code_39c, " & _
            MainTempTable & ".ub92_value_code_39d = vu.ub92_value_code_39d, " & _
            MainTempTable & ".ub92_value_code_40a = vu.ub92_value_code_40a, " & _
            MainTempTable & ".ub92_value_code_40b = vu.ub92_value_code_40b, " & _
            MainTempTable & ".ub92_value_code_40c = vu.ub92_value_code_40c, " & _
            MainTempTable & ".ub92_value_code_40d = vu.ub92_value_code_40d, " & _
            MainTempTable & ".ub92_value_code_41a = vu.ub92_value_code_41a, " & _
            MainTempTable & ".ub92_value_code_41b = vu.ub92_value_code_41b, " & _
            MainTempTable & ".ub92_value_code_41c = vu.ub92_value_code_41c, " & _
            MainTempTable & ".ub92_value_code_41d = vu.ub92_value_code_41d, " & _
            MainTempTable & ".ub92_source_of_admission = vu.ub92_source_of_admission, " & _
            MainTempTable & ".ub92_type_of_facility = vu.ub92_type_of_facility, " & _
            MainTempTable & ".ub92_bill_class = vu.ub92_bill_class, " & _
            MainTempTable & ".ub92_frequency = vu.ub92_frequency, " & _
            MainTempTable & ".ub92_hold_date = vu.ub92_hold_date, " & _
            MainTempTable & ".ub92_cond_code_24 = vu.ub92_cond_code_24, " & _
            MainTempTable & ".ub92_cond_code_25 = vu.ub92_cond_code_25, " & _
            MainTempTable & ".ub92_cond_code_26 = vu.ub92_cond_code_26, " & _
            MainTempTable & ".ub92_cond_code_27 = vu.ub92_cond_code_27, " & _
            MainTempTable & ".ub92_cond_code_28 = vu.ub92_cond_code_28, " & _
            MainTempTable & ".ub92_cond_code_29 = vu.ub92_cond_code_29, " & _
            MainTempTable & ".ub92_cond_code_30 = vu.ub92_cond_code_30 " & _
            "FROM encounter_ub92_information vu " & _
            "WHERE " & MainTempTable & ".practice_id = vu.practice_id AND " & MainTempTable & ".enc_id = vu.enc_id AND " & MainTempTable & ".person_id = vu.person_id "
        ',"~" throws OO to the ELSE condition
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, ",")
        gacTransTS(28).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ub92_value_amt_39a = vu.ub92_value_amt_39a, " & _
            MainTempTable & ".ub92_value_amt_39b = vu.ub92_value_amt_39b, " & _
            MainTempTable & ".ub92_value_amt_39c = vu.ub92_value_amt_39c, " & _
            MainTempTable & ".ub92_value_amt_39d = vu.ub92_value_amt_39d, " & _
            MainTempTable & ".ub92_value_amt_40a = vu.ub92_value_amt_40a, " & _
            MainTempTable & ".ub92_value_amt_40b = vu.ub92_value_amt_40b, " & _
            MainTempTable & ".ub92_value_amt_40c = vu.ub92_value_amt_40c, " & _
            MainTempTable & ".ub92_value_amt_40d = vu.ub92_value_amt_40d, " & _
            MainTempTable & ".ub92_value_amt_41a = vu.ub92_value_amt_41a, " & _
            MainTempTable & ".ub92_value_amt_41b = vu.ub92_value_amt_41b, " & _
            MainTempTable & ".ub92_value_amt_41c = vu.ub92_value_amt_41c, " & _
            MainTempTable & ".ub92_value_amt_41d = vu.ub92_value_amt_41d " & _
            "FROM encounter_ub92_information vu " & _
            "WHERE " & MainTempTable & ".practice_id = vu.practice_id AND " & MainTempTable & ".enc_id = vu.enc_id AND " & MainTempTable & ".person_id = vu.person_id AND " & MainTempTable & ".enc_status = 'U' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, ",")
        gacTransTS(29).Sql = sScratch

        'Query #30
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ub92_value_amt_39a = vu.ub92_value_amt_39a, " & _
            MainTempTable & ".ub92_value_amt_39b = vu.ub92_value_amt_39b, " & _
            MainTempTable & ".ub92_value_amt_39c = vu.ub92_value_amt_39c, " & _
            MainTempTable & ".ub92_value_amt_39d = vu.ub92_value_amt_39d, " & _
            MainTempTable & ".ub92_value_amt_40a = vu.ub92_value_amt_40a, " & _
            MainTempTable & ".ub92_value_amt_40b = vu.ub92_value_amt_40b, " & _
            MainTempTable & ".ub92_value_amt_40c = vu.ub92_value_amt_40c, " & _
            MainTempTable & ".ub92_value_amt_40d = vu.ub92_value_amt_40d, " & _
            MainTempTable & ".ub92_value_amt_41a = vu.ub92_value_amt_41a, " & _
            MainTempTable & ".ub92_value_amt_41b = vu.ub92_value_amt_41b, " & _
            MainTempTable & ".ub92_value_amt_41c = vu.ub92_value_amt_41c, " & _
            MainTempTable & ".ub92_value_amt_41d = vu.ub92_value_amt_41d " & _
            "FROM encounter_ub92_information vu " & _
            "WHERE " & MainTempTable & ".practice_id = vu.practice_id AND " & MainTempTable & ".enc_id = vu.enc_id AND " & MainTempTable & ".person_id = vu.person_id AND " & MainTempTable & ".enc_status <> 'U' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, ",")
        gacTransTS(30).Sql = sScratch

        'Query #31
        'Update the temp table with the number of Active Tasks
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".task_count = (select count(*) FROM task_mstr t, task_encounter_xref tex WHERE " & _
            MainTempTable & ".practice_id = tex.practice_id AND " & MainTempTable & ".person_id = tex.person_id AND " & _
            MainTempTable & ".enc_id = tex.encounter_id AND " & _
            "tex.practice_id = t.practice_id AND " & _
            "tex.task_id = t.task_id AND t.task_status in (1,3) AND (expiration_date > '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' or " & gcODBC.GetDBIsBlankOrNull("expiration_date") & ") AND (" & gcODBC.GetDBIsBlankOrNull("delete_ind") & " or delete_ind = 'N')) "
        gacTransTS(31).Sql = sScratch

        'Query #32
        'Update the temp table with the Agency Description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".agency_desc = description FROM agency_mstr a WHERE " & MainTempTable & ".agency_id = a.agency_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(32).Sql = sScratch

        'Query #33
        'Update the temp table with the Provider Subgroup 1 Description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET provider_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & _
            MainTempTable & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(33).Sql = sScratch

        'Query #34
        'Update the temp table with the Provider Subgroup 2 Description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET provider_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & _
            MainTempTable & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(34).Sql = sScratch

        'Query #35
        'Update the temp table with patient status info
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET patient_status_id = ps.patient_status_id, patient_status_rsn_chng_id = ps.patient_status_rsn_chng_id " & _
            "FROM patient_status ps WHERE " & MainTempTable & ".practice_id = ps.practice_id AND " & MainTempTable & ".person_id = ps.person_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, ",")
        gacTransTS(35).Sql = sScratch

        'Query #36
        'Update the temp table with patient status info
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET patient_status_desc = psm.description " & _
            "FROM patient_status_mstr psm WHERE " & MainTempTable & ".practice_id = psm.practice_id AND " & MainTempTable & _
            ".patient_status_id = psm.patient_status_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(36).Sql = sScratch

        'Query #37
        'Update the temp table with patient status reason
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET patient_status_reason_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & _
            MainTempTable & ".patient_status_rsn_chng_id = ml.mstr_list_item_id AND mstr_list_type = 'pat_status_chng_reason'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(37).Sql = sScratch

        'Query #36
        'Update the temp table with the retrieved ud_demo_id values
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo1_id = pu.ud_demo1_id, " & _
            MainTempTable & ".ud_demo2_id = pu.ud_demo2_id, " & _
            MainTempTable & ".ud_demo3_id = pu.ud_demo3_id, " & _
            MainTempTable & ".ud_demo4_id = pu.ud_demo4_id, " & _
            MainTempTable & ".ud_demo5_id = pu.ud_demo5_id, " & _
            MainTempTable & ".ud_demo6_id = pu.ud_demo6_id, " & _
            MainTempTable & ".ud_demo7_id = pu.ud_demo7_id, " & _
            MainTempTable & ".ud_demo8_id = pu.ud_demo8_id, " & _
            MainTempTable & ".ud_demo9_id = pu.ud_demo9_id, " & _
            MainTempTable & ".ud_demo10_id = pu.ud_demo10_id, " & _
            MainTempTable & ".ud_demo11_id = pu.ud_demo11_id, " & _
            MainTempTable & ".ud_demo12_id = pu.ud_demo12_id, " & _
            MainTempTable & ".ud_demo13_id = pu.ud_demo13_id, " & _
            MainTempTable & ".ud_demo14_id = pu.ud_demo14_id " & _
                "FROM person_ud pu " & _
                    "WHERE " & MainTempTable & ".person_id = pu.person_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, ",")
        gacTransTS(38).Sql = sScratch

        'Query #37 - #51
        'Update the temp table with retrieved ud_demo column values
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo1 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(39).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo2 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(40).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo3 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(41).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo4 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(42).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo5 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(43).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo6 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(44).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo7 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(45).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo8 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(46).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo9 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(47).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo10 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(48).Sql = sScratch

        'Query #52
        'Update the temp table with the insured information from practice_payer_person
        sScratch = "UPDATE " & MainTempTable & " " & _
                    "SET copay_amt = " & gcODBC.GetDBConvert("ppp.copay_amt", "numeric(19,2)", "0") & "~ " & _
                        "copay_percent = " & gcODBC.GetDBConvert("ppp.copay_percent", "char(15)", Nothing) & "~ " & _
                        "copay_type = ppp.copay_type " & _
                        "FROM practice_payers_person ppp " & _
                        "WHERE " & MainTempTable & ".practice_id = ppp.practice_id and " & MainTempTable & ".person_payer_id = ppp.person_payer_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(49).Sql = sScratch

        'Query #53
        'Update the temp table with the insured information from person_payers_pat_pol_nbrs
        sScratch = "UPDATE " & MainTempTable & " " & _
                    "SET copay_amt = " & gcODBC.GetDBConvert("npp.patient_copay_amt", "numeric(19,2)", "0") & "~ " & _
                        "copay_percent = null " & _
                        "FROM person_payers_pat_pol_nbrs npp " & _
                        "WHERE " & MainTempTable & ".person_payer_id = npp.person_payer_id and " & MainTempTable & ".person_id = npp.person_id and " & MainTempTable & ".insured_person_id = npp.insured_person_id and npp.patient_copay_amt is not null and " & gcODBC.GetDBIsNotBlankOrNull("npp.patient_policy_nbr")
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(50).Sql = sScratch

        'Query #54
        'To account for patient with more than 1 active encounters to make the total patient count consistant with total encounter count
        If StrComp(sTitle, "Unduplicated Patients", CompareMethod.Binary) = 0 Then
            sScratch = "delete from a from " & MainTempTable & "  a " & _
                "join (select person_id, max(enc_nbr) max_enc_nbr from " & MainTempTable & " group by person_id having count(*) > 1) as b on a.person_id = b.person_id and a.enc_nbr < b.max_enc_nbr"
        Else
            sScratch = Nothing
        End If
        gacTransTS(51).Sql = sScratch

        'Query #55
        'Blank out the copay percentage if copay amount exists
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET copay_percent = null " & _
            "WHERE copay_type = '0'"
        gacTransTS(52).Sql = sScratch

        'Query #56
        'Blank out the copay percentage if copay amount exists
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET copay_amt = null " & _
            "WHERE copay_type = '1'"
        gacTransTS(53).Sql = sScratch

        'Query #57
        'Update the temp table with the Special Program Description and Abbreviation
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET special_program_code_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".special_program_code = ct.code and ct.code_type = 'special_program'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(54).Sql = sScratch

        'Query #58
        'Update the temp table with the location subgrouping1 data
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".location_name = l.location_name, " & _
            MainTempTable & ".location_subgrouping1_id = l.location_subgrouping1_id, " & _
            MainTempTable & ".location_subgrouping2_id = l.location_subgrouping2_id " & _
            "FROM location_mstr l " & _
            "WHERE " & MainTempTable & ".location_id = l.location_id "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, ",")
        gacTransTS(55).Sql = sScratch

        sScratch = GetUpdateForFacility(MainTempTable)
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(56).Sql = sScratch
        '
        'Query #59
        'Update the temp table with the location subgrouping1 description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET location_subgrouping1_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(57).Sql = sScratch

        'Query #60
        'Update the temp table with the UB92 source of admission desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_source_of_admission_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_source_of_admission = ct.code and code_type = 'source_of_admission'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(58).Sql = sScratch

        'Query #61
        'Update the temp table with the UB92 type of facility desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_type_of_facility_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_type_of_facility = ct.code and code_type = 'ub92_facility_type'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(59).Sql = sScratch

        'Query #62
        'Update the temp table with the UB92 bill class desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_bill_class_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_bill_class = ct.code and code_type = 'ub92_bill_class'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(60).Sql = sScratch

        'Query #63
        'Update the temp table with the UB92 frequency desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_frequency_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_frequency = ct.code and code_type = 'sys_ub92_frequency'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(61).Sql = sScratch

        'Query #64
        'Update the temp table with the ub92_occur_code_32a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_32a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_32a = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(62).Sql = sScratch

        'Query #65
        'Update the temp table with the ub92_occur_code_33a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_33a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_33a = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(63).Sql = sScratch

        'Query #66
        'Update the temp table with the ub92_occur_code_34a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_34a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_34a = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(64).Sql = sScratch

        'Query #67
        'Update the temp table with the ub92_occur_code_35a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_35a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_35a = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(65).Sql = sScratch

        'Query #68
        'Update the temp table with the ub92_occur_code_32b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_32b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_32b = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(66).Sql = sScratch

        'Query #69
        'Update the temp table with the ub92_occur_code_33b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_33b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_33b = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(67).Sql = sScratch

        'Query #70
        'Update the temp table with the ub92_occur_code_34b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_34b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_34b = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(68).Sql = sScratch

        'Query #71
        'Update the temp table with the ub92_occur_code_35b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_occur_code_35b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_occur_code_35b = ct.code and code_type = 'occurrence_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(69).Sql = sScratch

        'Query #72
        'Update the temp table with the ub92_value_code_39a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_39a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_39a = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(70).Sql = sScratch

        'Query #73
        'Update the temp table with the ub92_value_code_40a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_40a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_40a = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(71).Sql = sScratch

        'Query #74
        'Update the temp table with the ub92_value_code_41a_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_41a_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_41a = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(72).Sql = sScratch

        'Query #75
        'Update the temp table with the ub92_value_code_39b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_39b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_39b = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(73).Sql = sScratch

        'Query #76
        'Update the temp table with the ub92_value_code_40b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_40b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_40b = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(74).Sql = sScratch

        'Query #77
        'Update the temp table with the ub92_value_code_41b_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_41b_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_41b = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(75).Sql = sScratch

        'Query #78
        'Update the temp table with the ub92_value_code_39c_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_39c_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_39c = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(76).Sql = sScratch

        'Query #79
        'Update the temp table with the ub92_value_code_40c_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_40c_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_40c = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(77).Sql = sScratch

        'Query #80
        'Update the temp table with the ub92_value_code_41c_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_41c_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_41c = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(78).Sql = sScratch

        'Query #81
        'Update the temp table with the ub92_value_code_39d_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_39d_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_39d = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(79).Sql = sScratch

        'Query #82
        'Update the temp table with the ub92_value_code_40d_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_40d_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_40d = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(80).Sql = sScratch

        'Query #83
        'Update the temp table with the ub92_value_code_41d_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ub92_value_code_41d_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".ub92_value_code_41d = ct.code and code_type = 'value_codes'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(81).Sql = sScratch


        'Query #84
        'Update the temp table with the payer_subgrouping1_desc
        ' Oracle leaves derived tables unnamed so it does have the equivalent of FromJoinOuter
        If gcODBC.DBMS = DBMSList.Oracle Then
            sScratch = "UPDATE " & MainTempTable & " " & _
                       "SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & MainTempTable & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), " & _
                       "payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE " & MainTempTable & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            sScratch = "UPDATE " & MainTempTable & " " & _
                       "SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc " & _
                       "FROM " & MainTempTable & " " & _
                       "LEFT OUTER JOIN mstr_lists ml ON " & MainTempTable & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping' " & _
                       " LEFT OUTER JOIN mstr_lists ml2 ON " & MainTempTable & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "
        End If
        gacTransTS(82).Sql = sScratch

        'Query #85
        'Update the temp table with the location subgrouping2 description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET location_subgrouping2_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(83).Sql = sScratch

        'Query #86
        'Update the temp table with the primary ER billing status code desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET prim_er_billing_status_desc = description FROM code_tables c WHERE " & MainTempTable & _
            ".prim_er_billing_status = c.code and code_type = 'sys_er_billing_status'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(84).Sql = sScratch

        'Query #87
        'Update the temp table with the secondary ER billing status code desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET sec_er_billing_status_desc = description FROM code_tables c WHERE " & MainTempTable & _
            ".sec_er_billing_status = c.code and code_type = 'sys_er_billing_status'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(85).Sql = sScratch

        'Query #88
        'Update the temp table with the county description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET county_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(86).Sql = sScratch

        'Query #101 thru Query #112 
        'Update pre-assigned provider for each encounter
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_1 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 1 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(87).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_2 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 2 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(88).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_3 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 3 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(89).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_4 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 4 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(90).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_5 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 5 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(91).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_6 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 6 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(92).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_7 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 7 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(93).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_8 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 8 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(94).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_9 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 9 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(95).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_10 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 10 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(96).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_11 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 11 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(97).Sql = sScratch

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pat_prov_name_12 = " & _
                "(SELECT distinct pm.description from patient_provider pp, provider_mstr pm WHERE " & _
                MainTempTable & ".person_id = pp.person_id and " & _
                MainTempTable & ".practice_id = pp.practice_id and " & _
                "pp.provider_id = pm.provider_id and " & _
                 "ud_pat_prov_nbr = 12 and ((" & _
                MainTempTable & ".enc_date BETWEEN pp.eff_date and pp.exp_date) " & _
                "or (" & gcODBC.GetDBIsBlankOrNull("pp.eff_date") & " and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ") " & _
                "or (" & MainTempTable & ".enc_date >= pp.eff_date and " & gcODBC.GetDBIsBlankOrNull("pp.exp_date") & ")))"
        gacTransTS(98).Sql = sScratch

        'Query #113
        'Update the temp table with the service_auth_excep_cd descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET service_auth_excep_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".service_auth_excep_cd = ct.code " & _
            "and code_type = 'authexcepcode'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(99).Sql = sScratch

        'Query #114
        'Update the temp table with the epsdt_enc_code_desc descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET epsdt_enc_code_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".epsdt_enc_code = ct.code " & _
            "and code_type = 'epsdt_visit_code'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(100).Sql = sScratch

        'Query #115
        'Update the temp table with the pwk_report_type_desc descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(101).Sql = sScratch

        'Query #116
        'Update the temp table with the pwk_report_trans_desc descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(102).Sql = sScratch

        'Query #117
        'Update the temp table with the MarketingFormat Description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET marketing_desc = mm.description~ " & _
            "mrkt_plan = mm.mrkt_plan " & _
            "FROM marketing_mstr mm " & _
            "WHERE " & MainTempTable & ".practice_id = mm.practice_id and " & MainTempTable & ".mrkt_plan_id = mm.plan_id"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(103).Sql = sScratch

        'Query #118
        'Update the temp table with the marketing_plan_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET marketing_plan_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".mrkt_plan = ml.mstr_list_item_id and ml.mstr_list_type = 'mrkt_plan'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(104).Sql = sScratch

        'Query #119
        'Update the temp table with the Marketing Source name if the type is Provider
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET mrkt_comments = isnull(pm.last_name,'')" & _
            gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & _
            "isnull(pm.first_name,'')" & gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & _
            "isnull(pm.middle_name,'') " & _
            "FROM provider_mstr pm WHERE " & MainTempTable & ".mrkt_source_id = pm.provider_id and " & _
            MainTempTable & ".mrkt_source_type = 0"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(105).Sql = sScratch

        'Query #120
        'Update the temp table with the Marketing Source name if the type is Person
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET mrkt_comments = isnull(per.last_name,'')" & _
            gcODBC.GetDBConcat() & "', '" & gcODBC.GetDBConcat() & _
            "isnull(per.first_name,'')" & gcODBC.GetDBConcat() & "' '" & gcODBC.GetDBConcat() & _
            "isnull(per.middle_name,'') " & _
            "FROM person per WHERE " & MainTempTable & ".mrkt_source_id = per.person_id and " & _
            MainTempTable & ".mrkt_source_type = 1"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(106).Sql = sScratch

        'Query #121
        'Update the temp table with the Marketing Source name if the type is Location
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET mrkt_comments = lm.location_name " & _
            "FROM location_mstr lm WHERE " & MainTempTable & ".mrkt_source_id = lm.location_id and " & _
            MainTempTable & ".mrkt_source_type = 3"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(107).Sql = sScratch

        'Query #122
        'Update the text on the temp table to show invoice balances including posted and unposted amounts
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET enc_bal = line_item_charges + isnull((select sum(isnull(paid_amt,0)) + sum(isnull(adj_amt,0)) " & _
            "from trans_detail td where " & _
            MainTempTable & ".practice_id = td.practice_id and " & MainTempTable & ".enc_id = td.source_id " & _
            "and td.source_type = 'V' and td.post_ind = 'Y'),0) "
        gacTransTS(108).Sql = sScratch

        'Query #123
        'Update the temp table with the insured policy number
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET policy_nbr = npp.patient_policy_nbr " & _
            "FROM person_payers_pat_pol_nbrs npp " & _
            "WHERE " & MainTempTable & ".person_payer_id = npp.person_payer_id and " & MainTempTable & ".person_id = npp.person_id and " & MainTempTable & _
            ".insured_person_id = npp.insured_person_id and npp.patient_policy_nbr is not null and npp.patient_policy_nbr <> ''"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(109).Sql = sScratch

        'Query #124
        'Update the temp table with the Patient Case Information
        If gcODBC.GetPracticePref(PreferenceKeyID.mmCaseMgmtFinActivated, False) Then
            sScratch = "UPDATE " & MainTempTable & " " & _
                "SET case_num = pc.case_num~ " & _
                "case_desc = pc.case_desc~ " & _
                "case_sts = pc.case_status~ " & _
                "case_emp_id = pc.employer_id " & _
                "FROM patient_case pc WHERE " & MainTempTable & ".practice_id = pc.practice_id and " & _
                MainTempTable & ".casemgt_case_id = pc.casemgt_case_id  "
            sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        Else
            sScratch = Nothing
        End If
        gacTransTS(110).Sql = sScratch

        'Query #125
        'Update the temp table with the employer name that the patient works for
        If gcODBC.GetPracticePref(PreferenceKeyID.mmCaseMgmtFinActivated, False) Then
            sScratch = "UPDATE " & MainTempTable & " " & _
                "SET case_emp_name = emp.name " & _
                "FROM employer_mstr emp WHERE " & MainTempTable & ".case_emp_id = emp.employer_id "
            sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        Else
            sScratch = Nothing
        End If
        gacTransTS(111).Sql = sScratch

        'Query 112
        'Update the temp table with the insurance paid amount
        'TD can have multiple T records per Encounter due to ROLL
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ins_pay_amt = (select sum(isnull(td.paid_amt,0)) " & _
                        "FROM trans_detail td, transactions tr " & _
                        "WHERE " & MainTempTable & ".practice_id = td.practice_id and " & MainTempTable & ".enc_id = td.source_id and td.post_ind = 'Y' and td.trans_id = tr.trans_id and tr.source = 'T')"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(112).Sql = sScratch

        'Query 113
        'Update the temp table with the total patient payment amount
        sScratch = "UPDATE " & MainTempTable & " " & _
             "SET total_pat_pay_amt = (select sum(isnull(td.paid_amt,0)) " & _
                        "FROM trans_detail td, transactions tr " & _
                        "WHERE " & MainTempTable & ".practice_id = td.practice_id and " & MainTempTable & ".enc_id = td.source_id and td.post_ind = 'Y' and td.trans_id = tr.trans_id and tr.source = 'P')"

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(113).Sql = sScratch

        'Query 114
        'Update the temp table with the copay paid amount
        sScratch = "UPDATE " & MainTempTable & " " & _
             "SET copay_paid_amt = (select sum(isnull(td.paid_amt,0)) " & _
                        "FROM trans_detail td, transactions tr " & _
                        "WHERE " & MainTempTable & ".practice_id = td.practice_id and " & MainTempTable & ".enc_id = td.source_id and td.post_ind = 'Y' and td.trans_id = tr.trans_id and tr.source = 'P' and " & _
                            gcODBC.GetDBConvert("enc_date", "char(8)", "YYYYMMDD") & " = tran_date)"

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(114).Sql = sScratch

        'Query 115
        'Update the temp table with the total transaction amount
        sScratch = "UPDATE " & MainTempTable & " " & _
             "SET total_tran_amt = isnull(ins_pay_amt,0) + isnull(total_pat_pay_amt,0) "

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(115).Sql = sScratch

        'Query #116
        'Update the temp table with uds_homeless_status_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_homeless_status_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(116).Sql = sScratch

        'Query #117
        'Update the temp table with uds_migrant_worker_status_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_migrant_worker_status_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_migrant_worker_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_migrant_worker_status' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(117).Sql = sScratch

        'Query #118
        'Update the temp table with uds_language_barrier_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_language_barrier_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_language_barrier_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_language_barrier' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(118).Sql = sScratch

        'Query #000
        'Update the temp table with uds_primary_med_coverage_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_primary_med_coverage_desc = pm.payer_name "

        If gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.ePMMultiClearinghouseInd, False) Then
            sScratch = sScratch & "FROM payer_mstr pm, practice_mstr_files pmf " & _
                "where pmf.practice_id = '" & gcMisc.PracticeID & "' and pmf.mstr_file_type = 'PY' and " & _
                "pmf.mstr_file_id = pm.payer_id and (delete_ind IS NULL or delete_ind <> 'Y') and " & _
                MainTempTable & ".uds_primary_med_coverage_id = pm.payer_id "

        Else
            sScratch = sScratch & "FROM payer_mstr pm " & _
                "where (delete_ind IS NULL or delete_ind <> 'Y') and " & _
                MainTempTable & ".uds_primary_med_coverage_id = pm.payer_id "
        End If

        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(119).Sql = sScratch

        'Query #119
        'Update the temp table with race_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
                    "SET race_desc = dbo.fn_get_person_race(person_id) "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(120).Sql = sScratch

        'Query #121
        'Update the temp table with ethnicity_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET ethnicity_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".ethnicity_id = ml.mstr_list_item_id and ml.mstr_list_type = 'ethnicity' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(121).Sql = sScratch

        'Query #122
        'Update the temp table with uds_tribal_affiliation_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_tribal_affiliation_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_tribal_affiliation_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_affiliation' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(122).Sql = sScratch

        'Query #123
        'Update the temp table with uds_blood_quantum_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_blood_quantum_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_blood_quantum_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_blood_quantum' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(123).Sql = sScratch

        'Query #124
        'Update the temp table with uds_school_hlth_ctr_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_school_hlth_ctr_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_school_hlth_ctr_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_school_hlth_ctr' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(124).Sql = sScratch

        'Query #125
        'Update the temp table with uds_pub_hsng_pri_care_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_pub_hsng_pri_care_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_pub_hsng_pri_care_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_pub_hsng_pri_care' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(125).Sql = sScratch

        'Query #126
        'Update the temp table with uds_veteran_status_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_veteran_status_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".uds_veteran_status = ct.code and ct.code_type = 'uds_veteran_status' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(126).Sql = sScratch

        'Query #127
        'Update the temp table with uds_descendancy_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_descendancy_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_descendancy_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_decendancy' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(127).Sql = sScratch

        'Query #128
        'Update the temp table with uds_ihs_elig_status_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_ihs_elig_status_desc = ml.mstr_list_item_desc  " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_ihs_elig_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_ihs_elig_status' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(128).Sql = sScratch

        'Query #129
        'Update the temp table with uds_tribal_class_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET uds_tribal_class_desc = ml.mstr_list_item_desc  " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".uds_tribal_class_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_tribal_classification' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(129).Sql = sScratch

        'Query #130
        'Update the temp table with community_code_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET community_code_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".community_code_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_community_code' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(130).Sql = sScratch

        'Query #131
        'Update the temp table with enc_homeless_status_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET enc_homeless_status_desc = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml " & _
            "WHERE " & MainTempTable & ".enc_homeless_status_id = ml.mstr_list_item_id and ml.mstr_list_type = 'uds_homeless_status' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(131).Sql = sScratch

        'Query #132
        'Update the temp table with the primary dental provider name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET primary_dental_prov_name = pm.description " & _
            "FROM provider_mstr pm WHERE " & MainTempTable & ".primary_dental_prov_id = pm.provider_id and " & MainTempTable & ".primary_dental_prov_id is not null "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(132).Sql = sScratch

        'Query #133
        'Update encounter count
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET enc_count = (select count(*) from patient_encounter pe WHERE " & _
            MainTempTable & ".practice_id = pe.practice_id and " & MainTempTable & ".person_id = pe.person_id and pe.billable_ind = 'Y' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(133).Sql = sScratch

        'Query #134
        'Update qualified encounter count
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET fqhc_enc_count = (select count(*) from patient_encounter pe WHERE " & _
            MainTempTable & ".practice_id = pe.practice_id and " & MainTempTable & ".person_id = pe.person_id and pe.billable_ind = 'Y' " & _
            "and fqhc_enc_ind = 'Y' "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(134).Sql = sScratch

        'Query #135
        'Update the temp table with the pwk_report_type_desc_2 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_2 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_2 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(135).Sql = sScratch

        'Query #136
        'Update the temp table with the pwk_report_trans_desc_2 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_2 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_2 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(136).Sql = sScratch

        'Query #137
        'Update the temp table with the pwk_report_type_desc_3 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_3 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_3 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(137).Sql = sScratch

        'Query #138
        'Update the temp table with the pwk_report_trans_desc_3 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_3 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_3 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(138).Sql = sScratch

        'Query #139
        'Update the temp table with the pwk_report_type_desc_4 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_4 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_4 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(139).Sql = sScratch

        'Query #140
        'Update the temp table with the pwk_report_trans_desc_4 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_4 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_4 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(140).Sql = sScratch

        'Query #141
        'Update the temp table with the pwk_report_type_desc_5 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_5 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_5 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(141).Sql = sScratch

        'Query #142
        'Update the temp table with the pwk_report_trans_desc_5 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_5 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_5 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(142).Sql = sScratch

        'Query #143
        'Update the temp table with the pwk_report_type_desc_6 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_6 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_6 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(143).Sql = sScratch

        'Query #144
        'Update the temp table with the pwk_report_trans_desc_6 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_6 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_6 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(144).Sql = sScratch

        'Query #145
        'Update the temp table with the pwk_report_type_desc_7 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_7 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_7 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(145).Sql = sScratch

        'Query #146
        'Update the temp table with the pwk_report_trans_desc_7 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_7 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_7 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(146).Sql = sScratch

        'Query #147
        'Update the temp table with the pwk_report_type_desc_8 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_8 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_8 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(147).Sql = sScratch

        'Query #148
        'Update the temp table with the pwk_report_trans_desc_8 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_8 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_8 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(148).Sql = sScratch

        'Query #149
        'Update the temp table with the pwk_report_type_desc_9 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_9 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_9 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(149).Sql = sScratch

        'Query #150
        'Update the temp table with the pwk_report_trans_desc_9 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_9 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_9 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(150).Sql = sScratch

        'Query #151
        'Update the temp table with the pwk_report_type_desc_10 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_type_desc_10 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_type_cd_10 = ct.code " & _
            "and code_type = 'pwk_report_type_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(151).Sql = sScratch

        'Query #152
        'Update the temp table with the pwk_report_trans_desc_10 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET pwk_report_trans_desc_10 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".pwk_report_trans_cd_10 = ct.code " & _
            "and code_type = 'pwk_attach_trans_cd'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(152).Sql = sScratch

        'Query #153
        'Update the temp table with the vision_code_category_desc descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET vision_code_category_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".vision_code_category = ct.code " & _
            "and code_type = 'vision_code_category'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(153).Sql = sScratch

        'Query #154
        'Update the temp table with the vision_code_category_desc_2 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET vision_code_category_desc_2 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".vision_code_category_2 = ct.code " & _
            "and code_type = 'vision_code_category'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(154).Sql = sScratch

        'Query #155
        'Update the temp table with the vision_code_category_desc_3 descriptions
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET vision_code_category_desc_3 = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".vision_code_category_3 = ct.code " & _
            "and code_type = 'vision_code_category'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(155).Sql = sScratch

        'Query #156
        'Update the temp table with the primarycare_prov_name
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET primarycare_prov_name = pm.description " & _
            "FROM provider_mstr pm WHERE " & MainTempTable & ".primarycare_prov_id = pm.provider_id and " & MainTempTable & ".primarycare_prov_id is not null "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(156).Sql = sScratch

        'Query #157
        'Update the temp table with sex description
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET sex_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".sex = ct.code and code_type = 'sex'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(157).Sql = sScratch

        'Query #158
        'Update the temp table with marital_status_desc
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET marital_status_desc = ct.description " & _
            "FROM code_tables ct " & _
            "WHERE " & MainTempTable & ".marital_status = ct.code and code_type = 'mar_status'"
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(158).Sql = sScratch


        'Query #159- #169
        'Update the temp table with retrieved ud_demo column values
        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo11 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(159).Sql = gcODBC.OracleUpdateStatementConversion(sScratch, "~")

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo12 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(160).Sql = gcODBC.OracleUpdateStatementConversion(sScratch, "~")

        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo13 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(161).Sql = gcODBC.OracleUpdateStatementConversion(sScratch, "~")


        sScratch = "UPDATE " & MainTempTable & " " & _
            "SET " & MainTempTable & ".ud_demo14 = ml.mstr_list_item_desc " & _
            "FROM mstr_lists ml, practice p " & _
            "WHERE " & MainTempTable & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & MainTempTable & _
            ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id "
        gacTransTS(162).Sql = gcODBC.OracleUpdateStatementConversion(sScratch, "~")

        'Query #170
        'Update the temp table with the section name
        sScratch = "UPDATE " & MainTempTable & " " & _
                    "SET " & MainTempTable & ".section_name = ct.description " & _
                    "FROM code_tables ct " & _
                    "WHERE " & MainTempTable & ".section_name = 'In Progress' and ct.code = 'I' and ct.code_type = 'sys_vstat' "
        gacTransTS(163).Sql = sScratch

        'Query #171
        'Update the temp table with the second insurance information from encounter_payer
        sScratch = "UPDATE " & MainTempTable & " " & _
                    "SET ins2_name = pp.payer_name,sec_policy_number = pp.policy_nbr  " & _
                        "FROM encounter_payer ep, person_payer pp " & _
                            "WHERE " & MainTempTable & ".person_id = ep.person_id AND " & _
                    MainTempTable & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id AND " & _
                    MainTempTable & ".enc_id = ep.enc_id and ep.cob = 2 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id  "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(164).Sql = sScratch

        'Query #172
        'Update the temp table with the third insurance information from encounter_payer
        sScratch = "UPDATE " & MainTempTable & " " & _
                    "SET ins3_name = pp.payer_name, ter_policy_number = pp.policy_nbr  " & _
                        "FROM encounter_payer ep, person_payer pp " & _
                            "WHERE " & MainTempTable & ".person_id = ep.person_id AND " & _
                    MainTempTable & ".practice_id = ep.practice_id AND pp.person_id = ep.person_id AND " & _
                    MainTempTable & ".enc_id = ep.enc_id and ep.cob = 3 AND pp.payer_id = ep.payer_id AND pp.person_payer_id = ep.person_payer_id  "
        sScratch = gcODBC.OracleUpdateStatementConversion(sScratch, "~")
        gacTransTS(165).Sql = sScratch
        'Query #173
        'Encounters that are attached to primary insurance in person_payer_fin_info based on enc_id column
        If PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Then
            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.primFinTabEncInd = CASE WHEN (ppfi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppfi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_fin_info ppfi ON "
            sScratch = sScratch & "(ep.person_id = ppfi.Person_id AND ep.payer_id = ppfi.Payer_ID AND ep.person_payer_id = ppfi.Person_payer_id AND ep.enc_id = ppfi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 1"

            gacTransTS(166).Sql = sScratch
            'Query #174
            'Encounters that are attached to secondary insurance in person_payer_fin_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.secFinTabEncInd = CASE WHEN (ppfi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppfi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_fin_info ppfi ON "
            sScratch = sScratch & "(ep.person_id = ppfi.Person_id AND ep.payer_id = ppfi.Payer_ID AND ep.person_payer_id = ppfi.Person_payer_id AND ep.enc_id = ppfi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 2"

            gacTransTS(167).Sql = sScratch

            'Query #174
            'Encounters that are attached to tertiary insurance in person_payer_fin_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.terFinTabEncInd = CASE WHEN (ppfi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppfi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_fin_info ppfi ON "
            sScratch = sScratch & "(ep.person_id = ppfi.Person_id AND ep.payer_id = ppfi.Payer_ID AND ep.person_payer_id = ppfi.Person_payer_id AND ep.enc_id = ppfi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 3"

            gacTransTS(168).Sql = sScratch

        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then

            'Query #173
            'Encounters that are attached to primary insurance in person_payer_benefit_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.primEligTabEncInd = CASE WHEN (ppbi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppbi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_benefit_info ppbi ON "
            sScratch = sScratch & "(ep.person_id = ppbi.Person_id AND ep.payer_id = ppbi.Payer_ID AND ep.person_payer_id = ppbi.Person_payer_id AND ep.enc_id = ppbi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 1"
            gacTransTS(166).Sql = sScratch

            'Query #174
            'Encounters that are attached to secondary insurance in person_payer_benefit_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.secEligTabEncInd = CASE WHEN (ppbi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppbi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_benefit_info ppbi ON "
            sScratch = sScratch & "(ep.person_id = ppbi.Person_id AND ep.payer_id = ppbi.Payer_ID AND ep.person_payer_id = ppbi.Person_payer_id AND ep.enc_id = ppbi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 2"
            gacTransTS(167).Sql = sScratch

            'Query #174
            'Encounters that are attached to tertiary insurance in person_payer_benefit_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.terEligTabEncInd = CASE WHEN (ppbi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppbi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_benefit_info ppbi ON "
            sScratch = sScratch & "(ep.person_id = ppbi.Person_id AND ep.payer_id = ppbi.Payer_ID AND ep.person_payer_id = ppbi.Person_payer_id AND ep.enc_id = ppbi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 3"
            gacTransTS(168).Sql = sScratch

        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then

            'Query #173
            'Encounters that are attached to primary insurance in person_payer_fin_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.primFinTabEncInd = CASE WHEN (ppfi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppfi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_fin_info ppfi ON "
            sScratch = sScratch & "(ep.person_id = ppfi.Person_id AND ep.payer_id = ppfi.Payer_ID AND ep.person_payer_id = ppfi.Person_payer_id AND ep.enc_id = ppfi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 1"
            gacTransTS(166).Sql = sScratch

            'Query #174
            'Encounters that are attached to secondary insurance in person_payer_fin_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.secFinTabEncInd = CASE WHEN (ppfi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppfi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_fin_info ppfi ON "
            sScratch = sScratch & "(ep.person_id = ppfi.Person_id AND ep.payer_id = ppfi.Payer_ID AND ep.person_payer_id = ppfi.Person_payer_id AND ep.enc_id = ppfi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 2"

            gacTransTS(167).Sql = sScratch
            'Query #174
            'Encounters that are attached to tertiary insurance in person_payer_fin_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.terFinTabEncInd = CASE WHEN (ppfi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppfi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_fin_info ppfi ON "
            sScratch = sScratch & "(ep.person_id = ppfi.Person_id AND ep.payer_id = ppfi.Payer_ID AND ep.person_payer_id = ppfi.Person_payer_id AND ep.enc_id = ppfi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 3"
            gacTransTS(168).Sql = sScratch

            'Query #173
            'Encounters that are attached to primary insurance in person_payer_benefit_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.primEligTabEncInd = CASE WHEN (ppbi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppbi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_benefit_info ppbi ON "
            sScratch = sScratch & "(ep.person_id = ppbi.Person_id AND ep.payer_id = ppbi.Payer_ID AND ep.person_payer_id = ppbi.Person_payer_id AND ep.enc_id = ppbi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 1"
            gacTransTS(169).Sql = sScratch

            'Query #174
            'Encounters that are attached to secondary insurance in person_payer_benefit_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.secEligTabEncInd = CASE WHEN (ppbi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppbi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_benefit_info ppbi ON "
            sScratch = sScratch & "(ep.person_id = ppbi.Person_id AND ep.payer_id = ppbi.Payer_ID AND ep.person_payer_id = ppbi.Person_payer_id AND ep.enc_id = ppbi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 2"

            gacTransTS(170).Sql = sScratch

            'Query #174
            'Encounters that are attached to tertiary insurance in person_payer_benefit_info based on enc_id column

            sScratch = "UPDATE fin "
            sScratch = sScratch & "SET fin.terEligTabEncInd = CASE WHEN (ppbi.enc_id IS NOT NULL ) THEN 'Y' WHEN (ppbi.enc_id IS NULL) THEN 'N' ELSE '' END "
            sScratch = sScratch & "FROM "
            sScratch = sScratch & MainTempTable & " fin INNER JOIN encounter_payer ep ON "
            sScratch = sScratch & "(fin.Person_id = ep.person_id AND fin.enc_id = ep.enc_id) "
            sScratch = sScratch & " LEFT OUTER JOIN person_payer_benefit_info ppbi ON "
            sScratch = sScratch & "(ep.person_id = ppbi.Person_id AND ep.payer_id = ppbi.Payer_ID AND ep.person_payer_id = ppbi.Person_payer_id AND ep.enc_id = ppbi.enc_id) "
            sScratch = sScratch & " WHERE ep.cob = 3"

            gacTransTS(171).Sql = sScratch
        End If
        'Create and assign names to Filter fields
        gacFilterFields = Nothing
        ReDim gacFilterFields(59)
        For lCount = 1 To UBound(gacFilterFields)
            gacFilterFields(lCount) = New MITAREXRptFilterFields
        Next

        lRealCount = 1

        With gacFilterFields(lRealCount)
            .SQLInfo = " pe.billable_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sForDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Enc Date"
            .SQLStatement = 2
            .DateType = yDateRange
            .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " pe.billable_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sForDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Enc Date"
            .SQLStatement = 3
            .DateType = yDateRange
            .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " billable_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sForDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Enc Date"
            .SQLStatement = 133
            .DateType = yDateRange
            .SpecialtyString = ")"
            .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " billable_timestamp "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sForDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Enc Date"
            .SQLStatement = 134
            .DateType = yDateRange
            .SpecialtyString = ")"
            .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " pe.bill_hold_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sForDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Hold Date"
            .SQLStatement = 2
            .DateType = yDateRange
            .IncludeFilter = False
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " pe.bill_hold_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sForDate & "' and '" & sToDate & "'"
            .CaptionInfo = "Hold Date"
            .SQLStatement = 3
            .DateType = yDateRange
            .IncludeFilter = False
        End With

        'Allow for CASE MANAGEMENT Information
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.mmCaseMgmtFinActivated, False)) Then
            lRealCount = lRealCount + 1
            With gacFilterFields(lRealCount)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = vbNullString
                .DefaultData = vbNullString
                .CaptionInfo = "Case"
                .SQLStatement = 2
            End With

            lRealCount = lRealCount + 1
            With gacFilterFields(lRealCount)
                .SQLInfo = " and (casemgt_case_id"
                .DataType = 16
                .FormatString = vbNullString
                .DefaultData = vbNullString
                .CaptionInfo = "Case"
                .SQLStatement = 3
            End With
        End If

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " and pe.enc_status in"
            .DataType = 3
            .FormatString = vbNullString
            .DefaultData = sStatus
            .CaptionInfo = "Enc Status"
            .SQLStatement = 2
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " and pe.enc_status in"
            .DataType = 3
            .FormatString = vbNullString
            .DefaultData = sStatus
            .CaptionInfo = "Enc Status"
            .SQLStatement = 3
        End With

        '#11 - Filter field for InPrg
        If CBool(gcODBC.GetPracticePref(PreferenceKeyID.mmIncExcInProgressStatus, False)) Then
            lRealCount = lRealCount + 1
            With gacFilterFields(lRealCount)
                .DataType = 45
                .SQLInfo = " and pe.enc_status "
                .DefaultData = vbNullString
                .CaptionInfo = "In Progress"
                .SQLStatement = 2
            End With
            lRealCount = lRealCount + 1
            With gacFilterFields(lRealCount)
                .DataType = 45
                .SQLInfo = " and pe.enc_status "
                .DefaultData = vbNullString
                .CaptionInfo = "In Progress"
                .SQLStatement = 3
            End With
        End If

        '#23 - Number field for Enc Age
        lRealCount = lRealCount + 1

        With gacFilterFields(lRealCount)
            .SQLInfo = " and " & gcODBC.GetDBDateDiff("dd", "pe.create_timestamp", "getdate()", "") & " between "
            .DataType = 4
            .FormatString = vbNullString
            .DefaultData = " 0" & " and " & gc.mmReportMaxAge & " "
            .CaptionInfo = "Enc Age"
            .SQLStatement = 2
            .IncludeFilter = False
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " and " & gcODBC.GetDBDateDiff("dd", "pe.create_timestamp", "getdate()", "") & " between "
            .DataType = 4
            .FormatString = vbNullString
            .DefaultData = " 0" & " and " & gc.mmReportMaxAge & " "
            .CaptionInfo = "Enc Age"
            .SQLStatement = 3
            .IncludeFilter = False
        End With

        'Qualified Encounter
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " and (fqhc_enc_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Qual Enc"
            .SQLStatement = 2
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .SQLInfo = " and (fqhc_enc_ind"
            .DataType = 12
            .FormatString = vbNullString
            .DefaultData = vbNullString
            .CaptionInfo = "Qual Enc"
            .SQLStatement = 3
        End With

        '#32 - Get FINCLASS table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.FC
            .SQLStatement = 2
            .TempTableSQL = "AND p.financial_class = " & FinClassTbl & ".fin_class_id"
            .IncludeFilter = True
        End With

        '#4 - Get REFPLTEMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.RE
            .SQLStatement = 2
            .TempTableSQL = "AND pe.rendering_provider_id = " & ReferTbl & ".provider_id"
            .IncludeFilter = True
        End With

        '#4 - Get REFPLTEMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.RF
            .SQLStatement = 2
            .TempTableSQL = "AND pe.refer_provider_id = " & RefProvTbl & ".provider_id"
            .IncludeFilter = True
        End With

        '#35 - Get REFPLTEMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.RE
            .SQLStatement = 3
            .TempTableSQL = "AND pe.rendering_provider_id = " & ReferTbl & ".provider_id"
            .IncludeFilter = True
        End With
        '#6 - Get PATTYPETMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.PT
            .SQLStatement = 2
            .TempTableSQL = "AND pe.patient_type_id= " & PatTypeTbl & ".pat_type_id"
            .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.PT
            .SQLStatement = 3
            .TempTableSQL = "AND pe.patient_type_id= " & PatTypeTbl & ".pat_type_id"
            .IncludeFilter = True
        End With
        '#8 - Get REFPLTEMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.RF
            .SQLStatement = 3
            .TempTableSQL = "AND pe.refer_provider_id = " & RefProvTbl & ".provider_id"
            .IncludeFilter = True
        End With

        '#9 - Get PAYERTMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.PY
            .SQLStatement = 2
            .TempTableSQL = "AND pe.cob1_payer_id = " & PracticeTbl & ".payer_id"
            .IncludeFilter = True
        End With
        '#10 - Get LOCTEMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.LO
            .SQLStatement = 2
            .TempTableSQL = "AND pe.location_id = " & LocationTbl & ".location_id"
            .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.LO
            .SQLStatement = 3
            .TempTableSQL = "AND pe.location_id = " & LocationTbl & ".location_id"
            .IncludeFilter = True
        End With
        '#11 - Get PRACTABTMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.PR
            .SQLStatement = 2
            .TempTableSQL = "AND pe.practice_id = " & PayerTbl & ".practice_id"
                .IncludeFilter = True
        End With

        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.PR
            .SQLStatement = 3
            .TempTableSQL = "AND pe.practice_id = " & PayerTbl & ".practice_id"
                .IncludeFilter = True
        End With

        '#17 - Get MRKTPLTEMP table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.MP
            .SQLStatement = -1
            .TempTableSQL = "AND f.mrkt_plan = " & MrktPlanTbl & ".mrkt_plan"
            .IncludeFilter = True
        End With

        '#17 - Get Health Campus table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.US
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_school_hlth_ctr_id = " & HealthCampusTbl & ".uds_school_hlth_ctr_id"
            .IncludeFilter = True
        End With

        '#17 - Get Health Campus table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.US
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_school_hlth_ctr_id = " & HealthCampusTbl & ".uds_school_hlth_ctr_id"
            .IncludeFilter = True
        End With

        '#18 - Get Tribal table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UT
            .SQLStatement = 2
            .TempTableSQL = "AND uds_tribal_affiliation_id = " & TribalTblUsed & ".uds_tribal_affiliation_id"
            .IncludeFilter = True
        End With

        '#18 - Get Tribal table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UT
            .SQLStatement = 3
            .TempTableSQL = "AND uds_tribal_affiliation_id = " & TribalTblUsed & ".uds_tribal_affiliation_id"
            .IncludeFilter = True
        End With

        '#19 - Get Migrant table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UW
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_migrant_worker_status_id = " & VetStatusTbl & ".uds_migrant_worker_status_id"
            .IncludeFilter = True
        End With

        '#19 - Get Migrant table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UW
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_migrant_worker_status_id = " & VetStatusTbl & ".uds_migrant_worker_status_id"
            .IncludeFilter = True
        End With

        '#20 - Get Race Table
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UR
            .SQLStatement = 2
            .TempTableSQL = "AND exists (select * from " & TribalClassTbl & " , person_race_xref pr " &
            "where pr.person_id = per.person_id and pr.race_item_id = " & TribalClassTbl & ".race_id)"
            .IncludeFilter = True
        End With

        '#20 - Get Race Table
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UR
            .SQLStatement = 3
            .TempTableSQL = "AND exists (select * from " & TribalClassTbl & " , person_race_xref pr " &
            "where pr.person_id = per.person_id and pr.race_item_id = " & TribalClassTbl & ".race_id)"
            .IncludeFilter = True
        End With

        '#21 - Get Home Less table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UH
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_homeless_status_id = " & CommunityTbl & ".uds_homeless_status_id"
            .IncludeFilter = True
        End With

        '#21 - Get Home Less table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UH
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_homeless_status_id = " & CommunityTbl & ".uds_homeless_status_id"
            .IncludeFilter = True
        End With

        '#22 - Get Blood Quantum table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UB
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_blood_quantum_id = " & ENCHomelessTbl & ".uds_blood_quantum_id"
            .IncludeFilter = True
        End With

        '#22 - Get Blood Quantum table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UB
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_blood_quantum_id = " & ENCHomelessTbl & ".uds_blood_quantum_id"
            .IncludeFilter = True
        End With

        '#23 - Get Language Type table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UL
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_language_barrier_id = " & PatZipGrpTbl & ".uds_language_barrier_id"
            .IncludeFilter = True
        End With

        '#23 - Get Language Type table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UL
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_language_barrier_id = " & PatZipGrpTbl & ".uds_language_barrier_id"
            .IncludeFilter = True
        End With
        '#24 - Get Ethnicity table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UE
            .SQLStatement = 2
            .TempTableSQL = "AND per.ethnicity_id = " & PatDescendTbl & ".ethnicity_id"
            .IncludeFilter = True
        End With

        '#24 - Get Ethnicity table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UE
            .SQLStatement = 3
            .TempTableSQL = "AND per.ethnicity_id = " & PatDescendTbl & ".ethnicity_id"
            .IncludeFilter = True
        End With
        '#25 - Get Elig status
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UI
            .SQLStatement = 2
            .TempTableSQL = "AND uds_ihs_elig_status_id = " & PatBloodqTbl & ".uds_ihs_elig_status_id"
            .IncludeFilter = True
        End With

        '#25 - Get Elig status
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UI
            .SQLStatement = 3
            .TempTableSQL = "AND uds_ihs_elig_status_id = " & PatBloodqTbl & ".uds_ihs_elig_status_id"
            .IncludeFilter = True
        End With

        '#17 - Get public housing
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UP
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_pub_hsng_pri_care_id = " & MedCoverageTbl & ".uds_pub_hsng_pri_care_id"
            .IncludeFilter = True
        End With

        '#17 - Get public housing
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UP
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_pub_hsng_pri_care_id = " & MedCoverageTbl & ".uds_pub_hsng_pri_care_id"
            .IncludeFilter = True
        End With

        '#73 - Get veteran status
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UV
            .SQLStatement = 2
            .TempTableSQL = "AND uds_veteran_status = " & PatEthnicityTbl & ".uds_veteran_status"
            .IncludeFilter = True
        End With

        '#73 - Get veteran status
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UV
            .SQLStatement = 3
            .TempTableSQL = "AND uds_veteran_status = " & PatEthnicityTbl & ".uds_veteran_status"
            .IncludeFilter = True
        End With

        'Get Tribal Class table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UC
            .SQLStatement = 2
            .TempTableSQL = "AND uds_tribal_class_id = " & PatElgStsTbl & ".uds_tribal_class_id"
            .IncludeFilter = True
        End With

        'Get Tribal Class table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UC
            .SQLStatement = 3
            .TempTableSQL = "AND uds_tribal_class_id = " & PatElgStsTbl & ".uds_tribal_class_id"
            .IncludeFilter = True
        End With

        '#105 - Get Primary Medical Coverage table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UM
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_primary_med_coverage_id = " & PrimaryDentalProvTbl & ".payer_id"
            .IncludeFilter = True
        End With

        '#105 - Get Primary Medical Coverage table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UM
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_primary_med_coverage_id = " & PrimaryDentalProvTbl & ".payer_id"
            .IncludeFilter = True
        End With
        '#106 - Get Descendancy table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UD
            .SQLStatement = 2
            .TempTableSQL = "AND per.uds_decendancy_id = " & PatRaceTbl & ".uds_decendancy_id"
            .IncludeFilter = True
        End With

        '#106 - Get Descendancy table name
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.UD
            .SQLStatement = 3
            .TempTableSQL = "AND per.uds_decendancy_id = " & PatRaceTbl & ".uds_decendancy_id"
            .IncludeFilter = True
        End With

        '#107 - Zip Grouping
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.ZI
            .SQLStatement = 2
            .TempTableSQL = "AND per.zip = " & PatientZipTbl & ".zip"
            .IncludeFilter = True
        End With

        '#109 - Zip Grouping
        lRealCount = lRealCount + 1
        With gacFilterFields(lRealCount)
            .DataType = 21
            .TabType = TempTableList.ZI
            .SQLStatement = 3
            .TempTableSQL = "AND per.zip = " & PatientZipTbl & ".zip"
            .IncludeFilter = True
        End With


        ReDim Preserve gacFilterFields(lRealCount)

        'Create additional columns based on user selection
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = MainTempTable & " f "
            .Columns = "practice_name, " & _
                "location_name, " & _
                "location_subgrouping1_desc, " & _
                "location_subgrouping2_desc, " & _
                "attend_phys_name, " & _
                "provider_subgrp1_desc, " & _
                "provider_subgrp2_desc, " & _
                "guar_name, " & _
                "enc_date, " & _
                "enc_nbr, " & _
                "status_desc, " & _
                "first_name, " & _
                "middle_name, " & _
                "last_name, " & _
                "person_nbr, " & _
                "address_line_1, " & _
                "address_line_2, " & _
                "city, " & _
                "state, " & _
                "zip, " & _
                "country_id, " & _
                "county_desc, " & _
                "ssn, " & _
                "sex_desc, " & _
                "marital_status_desc, " & _
                "med_rec_nbr, " & _
                "patient_type_desc, " & _
                "date_of_birth, " & _
                "patient_age, " & _
                "patient_age_unformatted, " & _
                "patient_age_dos_unformatted, " & _
                "line_item_charges, " & _
                "line_item_count, " & _
                "enc_bal, " & _
                "admit_provider_name, " & _
                "consult1_provider_name, " & _
                "consult2_provider_name, " & _
                "refer_name, " & _
                "supervisor_provider_name, " & _
                "facility_name, " & _
                "enc_age, " & _
                "payer_name, " & _
                "ins2_name, " & _
                " sec_policy_number, " & _
                "ins3_name, " & _
                "ter_policy_number , " & _
                "precert_nbr, " & _
                "payer_subgrouping1_desc, " & _
                "payer_subgrouping2_desc, " & _
                "contracted_payer_ind, " & _
                "plan_nbr, " & _
                "policy_nbr, " & _
                "group_name, " & _
                "group_nbr, " & _
                "financial_class_desc, " & _
                "final_bill_date, " & _
                "last_bill_date, " & _
                "pat_resp_date, " & _
                "onset_date, " & _
                "onset_time, " & _
                "accident_code, " & _
                "auto_accd_loc, " & _
                "admit_date, " & _
                "discharge_date, " & _
                "checkin_datetime, " & _
                "checkin_datetime_tz, " & _
                "checkout_datetime, " & _
                "checkout_datetime_tz, " & _
                "elapsedtime, " & _
                "task_count, " & _
                "print_stmt_ind, " & _
                "last_statement_date, " & _
                "pre_list_ind, " & _
                "pre_list_eff_date, " & _
                "agency_desc, " & _
                "bad_debt_prelist_date, " & _
                "reinstate_date, " & _
                "budget_ind, " & _
                "copay_amt, " & _
                "enc_copay, " & _
                "copay_percent, " & _
                "ins_pay_amt, " & _
                "total_pat_pay_amt, " & _
                "copay_paid_amt, " & _
                "total_tran_amt, " & _
                "user_defined1, " & _
                        "user_defined2, " & _
                        "user_defined3, " & _
                        "user_defined4, " & _
                        "ud_specific1, " & _
                        "ud_specific2, " & _
                        "ud_specific3, " & _
                        "ud_specific4, " & _
                        "ud_specific5, " & _
                        "ud_specific6, " & _
                        "ud_specific7, " & _
                        "ud_specific8, " & _
                        "ud_specific9, " & _
                        "ud_specific10, " & _
                        "ud_specific11, " & _
                        "ud_specific12, " & _
                        "ud_specific13, " & _
                        "ud_specific14, " & _
                        "ud_specific15, " & _
                        "ud_specific16, " & _
                        "ud_specific17, " & _
                        "ud_specific18, " & _
                        "ud_specific19, " & _
                        "ud_specific20, " & _
                        "ud_specific21, " & _
                        "ud_specific22, " & _
                        "ud_specific23, " & _
                        "ud_specific24, " & _
                        "ud_specific25, " & _
                        "ud_specific26, " & _
                        "ud_specific27, " & _
                        "ud_specific28, " & _
                        "ud_specific29, " & _
                        "ud_specific30, " & _
                        "ud_specific31, " & _
                        "ud_specific32, " & _
                        "ud_specific33, " & _
                        "ud_specific34, " & _
                        "ud_specific35, " & _
                        "ud_specific36, " & _
                        "ud_specific37, " & _
                        "ud_specific38, " & _
                        "ud_specific39, " & _
                        "ud_specific40, " & _
                        "ud_specific41, " & _
                        "ud_specific42, " & _
                        "ud_specific43, " & _
                        "ud_specific44, " & _
                        "ud_specific45, " & _
                        "ud_specific46, " & _
                        "ud_specific47, " & _
                        "ud_specific48, " & _
                        "ud_specific49, " & _
                        "ud_specific50, "


            'Divide the query up for readability
            .Columns = .Columns & _
                "ud_billing_collections1, " & _
                "ud_billing_collections2, " & _
                "ud_billing_collections3, " & _
                "ud_billing_collections4, " & _
                "ub92_source_of_admission_desc, " & _
                "ub92_type_of_facility_desc, " & _
                "ub92_bill_class_desc, " & _
                "ub92_frequency_desc, " & _
                "ub92_hold_date, " & _
                "ub92_occur_code_32a_desc, " & _
                "ub92_occur_date_32a, " & _
                "ub92_occur_code_33a_desc, " & _
                "ub92_occur_date_33a, " & _
                "ub92_occur_code_34a_desc, " & _
                "ub92_occur_date_34a, " & _
                "ub92_occur_code_35a_desc, " & _
                "ub92_occur_date_35a, " & _
                "ub92_occur_code_32b_desc, " & _
                "ub92_occur_date_32b, " & _
                "ub92_occur_code_33b_desc, " & _
                "ub92_occur_date_33b, " & _
                "ub92_occur_code_34b_desc, " & _
                "ub92_occur_date_34b, " & _
                "ub92_occur_code_35b_desc, " & _
                "ub92_occur_date_35b, " & _
                "ub92_value_code_39a_desc, " & _
                "ub92_value_amt_39a, " & _
                "ub92_value_code_40a_desc, " & _
                "ub92_value_amt_40a, " & _
                "ub92_value_code_41a_desc, " & _
                "ub92_value_amt_41a, " & _
                "ub92_value_code_39b_desc, " & _
                "ub92_value_amt_39b, " & _
                "ub92_value_code_40b_desc, " & _
                "ub92_value_amt_40b, " & _
                "ub92_value_code_41b_desc, " & _
                "ub92_value_amt_41b, " & _
                "ub92_value_code_39c_desc, " & _
                "ub92_value_amt_39c, " & _
                "ub92_value_code_40c_desc, " & _
                "ub92_value_amt_40c, " & _
                "ub92_value_code_41c_desc, " & _
                "ub92_value_amt_41c, " & _
                "ub92_value_code_39d_desc, " & _
                "ub92_value_amt_39d, " & _
                "ub92_value_code_40d_desc, " & _
                "ub92_value_amt_40d, " & _
                "ub92_value_code_41d_desc, " & _
                "ub92_value_amt_41d, " & _
                "patient_status_desc, " & _
                "patient_status_reason_desc, " & _
                "case_num, " & _
                "case_desc, " & _
                "case_sts, " & _
                "case_emp_name, " & _
                "ud_demo1, " & _
                "ud_demo2, " & _
                "ud_demo3, " & _
                "ud_demo4, " & _
                "ud_demo5, " & _
                "ud_demo6, " & _
                "ud_demo7, " & _
                "ud_demo8, " & _
                "ud_demo9, " & _
                "ud_demo10, " & _
                "ud_demo11, " & _
                "ud_demo12, " & _
                "ud_demo13, " & _
                "ud_demo14, " & _
                "f.create_timestamp, " & _
                "f.creator_name, " & _
                "f.modify_timestamp, " & _
                "f.signature_name, " & _
                "hold_date, " & _
                "f.practice_id, " & _
                "person_id, " & _
                "enc_id, " & _
                "source_type, " & _
                "delay_reason_cd, " & _
                "last_seen_date, " & _
                "special_program_code_desc, " & _
                "service_auth_excep_desc, " & _
                "epsdt_ref_cond_code, " & _
                "epsdt_ref_code, " & _
                "epsdt_enc_code_desc, " & _
                "epsdt_enc_code_other, " & _
                "pwk_report_type_desc, " & _
                "pwk_report_trans_desc, " & _
                "pwk_attach_ctrl_nbr, " & _
                "fqhc_enc_ind, " & _
                "statement_counter, " & _
                "enc_count, " & _
                "fqhc_enc_count, " & _
                "family_planning_ind, " & _
                "prim_er_billing_status_desc, " & _
                "sec_er_billing_status_desc, " & _
                "incident_to_enc_ind, " & _
                "ub92_cond_code_24, " & _
                "ub92_cond_code_25, " & _
                "ub92_cond_code_26, " & _
                "ub92_cond_code_27, " & _
                "ub92_cond_code_28, " & _
                "ub92_cond_code_29, " & _
                "ub92_cond_code_30, " & _
                "fqhc_dirty_ind, " & _
                "fqhc_update_date, " & _
                "pat_prov_name_1, " & _
                "pat_prov_name_2, " & _
                "pat_prov_name_3, " & _
                "pat_prov_name_4, " & _
                "pat_prov_name_5, " & _
                "pat_prov_name_6, " & _
                "pat_prov_name_7, " & _
                "pat_prov_name_8, " & _
                "pat_prov_name_9, " & _
                "pat_prov_name_10, " & _
                "pat_prov_name_11, " & _
                "pat_prov_name_12, " & _
                "marketing_desc, " & _
                "marketing_plan_desc, " & _
                "mrkt_comments, " & _
                "mrkt_details, " & _
                "uds_homeless_status_desc, " & _
                "uds_migrant_worker_status_desc, " & _
                "uds_language_barrier_desc, " & _
                "uds_primary_med_coverage_desc, " & _
                "race_desc, " & _
                "ethnicity_desc, " & _
                "uds_tribal_affiliation_desc, " & _
                "uds_blood_quantum_desc, " & _
                "uds_school_hlth_ctr_desc, " & _
                "uds_pub_hsng_pri_care_desc, " & _
                "uds_veteran_status_desc, " & _
                "uds_consent_to_treat_ind, "
            .Columns = .Columns & _
                "uds_descendancy_desc, " & _
                "uds_ihs_elig_status_desc, " & _
                "uds_tribal_class_desc, " & _
                "uds_consent_to_treat_date, " & _
                "community_code_desc, " & _
                "primarycare_prov_name, " & _
                "primary_dental_prov_name, " & _
                "enc_homeless_status_desc, " & _
                "prim_enc_rate_sim, " & _
                "prim_enc_rate_amt, " & _
                "sec_enc_rate_sim, " & _
                "sec_enc_rate_amt, " & _
                "ter_enc_rate_sim, " & _
                "ter_enc_rate_amt, "
            .Columns = .Columns & _
                "pwk_report_type_desc_2, " & _
                "pwk_report_trans_desc_2, " & _
                "pwk_attach_ctrl_nbr_2, " & _
                "pwk_report_type_desc_3, " & _
                "pwk_report_trans_desc_3, " & _
                "pwk_attach_ctrl_nbr_3, " & _
                "pwk_report_type_desc_4, " & _
                "pwk_report_trans_desc_4, " & _
                "pwk_attach_ctrl_nbr_4, " & _
                "pwk_report_type_desc_5, " & _
                "pwk_report_trans_desc_5, " & _
                "pwk_attach_ctrl_nbr_5, " & _
                "pwk_report_type_desc_6, " & _
                "pwk_report_trans_desc_6, " & _
                "pwk_attach_ctrl_nbr_6, " & _
                "pwk_report_type_desc_7, " & _
                "pwk_report_trans_desc_7, " & _
                "pwk_attach_ctrl_nbr_7, " & _
                "pwk_report_type_desc_8, " & _
                "pwk_report_trans_desc_8, " & _
                "pwk_attach_ctrl_nbr_8, " & _
                "pwk_report_type_desc_9, " & _
                "pwk_report_trans_desc_9, " & _
                "pwk_attach_ctrl_nbr_9, " & _
                "pwk_report_type_desc_10, " & _
                "pwk_report_trans_desc_10, " & _
                "pwk_attach_ctrl_nbr_10, " & _
                "vision_code_category_desc, " & _
                "vision_code_category_desc_2, " & _
                "vision_code_category_desc_3, " & _
                "vision_condition_ind_cd, " & _
                "vision_condition_ind_cd_2, " & _
                "vision_condition_ind_cd_3, " & _
                "not_assigned_prov_elec_ind, " & _
                "hearing_vision_rx_date, " & _
                "referral_nbr, " & _
                "patient_age_in_months, " & _
                "patient_age_in_months_on_dos, " & _
                "home_phone,day_phone, " & _
                "day_phone_ext,alt_phone, " & _
                "alt_phone_ext,sec_home_phone,cell_phone,email_address, " & _
                "section_name, " & _
                "location_id "
            If PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Then
                .Columns = .Columns & ",primFinTabEncInd,secFinTabEncInd,terFinTabEncInd "
            ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then
                .Columns = .Columns & ",primEligTabEncInd,secEligTabEncInd,terEligTabEncInd "
            ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then
                .Columns = .Columns & ",primFinTabEncInd,primEligTabEncInd,secFinTabEncInd,secEligTabEncInd,terFinTabEncInd,terEligTabEncInd "
            End If

            .Where = vbNullString
            .OrderBy = "order by practice_name, location_name, attend_phys_name, " & _
                "financial_class_desc, enc_date, enc_nbr"
        End With

        Call NGSetupEncountersCols(sTitle)

        '*************************************************************************************

PROC_EXIT:
        gcMisc.ReRaiseError()
        gc = Nothing
        Exit Sub

PROC_ERR:
        gcMisc.MMErrorMsg(Err, "modEncounter", "NGSetupEncounters")
        GoTo PROC_EXIT
    End Sub
End Module
