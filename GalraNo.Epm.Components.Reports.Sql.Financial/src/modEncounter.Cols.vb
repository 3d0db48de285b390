Imports GalraNo.Epm.Components.Reports.Columns

Partial Module modEncounter

    ''' <summary>
    ''' The encounters report's columns: one for each field of the final select that NGSetupEncounters
    ''' builds (gcTrans.Columns), in its order, each naming in SQLStatement the steps of NGSetupEncounters
    ''' that set its field (none where the encounter inserts, steps 2 and 3, fill it), and the patient pay
    ''' tab indicators that the practice's preferences add to the select. A field that another report of
    ''' this part shows keeps that report's heading and alias; the others are new aliases from 25001 on.
    ''' </summary>
    Private Sub NGSetupEncountersCols(ByRef sTitle As String)
        Dim i As Short
        Dim iExtra As Short = 0

        If PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then
            iExtra = 6
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Or PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then
            iExtra = 3
        End If

        gacColumns = Nothing
        ReDim gacColumns(335 + iExtra)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
        Next i
        i = 1

        With gacColumns(i)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .ColumnAlias = 1
            .SQLStatement = "10"
            .SortOrder = 1
            .ColumnGroupBy = True
            .PageBreak = True
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .FilterColumn = "location_name"
            .ColumnAlias = 73
            .SQLStatement = "55"
            .SortOrder = 2
            .ColumnGroupBy = True
            .PageBreak = True
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnAlias = 75
            .SQLStatement = "57"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnAlias = 76
            .SQLStatement = "83"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Rendering"
            .ColumnWidth = 80
            .FilterColumn = "attend_phys_name"
            .ColumnAlias = 157
            .SQLStatement = "11"
            .SortOrder = 3
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .ColumnAlias = 77
            .SQLStatement = "33"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .ColumnAlias = 78
            .SQLStatement = "34"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Guar Name"
            .ColumnWidth = 0
            .FilterColumn = "guar_name"
            .ColumnAlias = 3
            .SQLStatement = "24,25"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Date"
            .ColumnWidth = 58
            .FilterColumn = "enc_date"
            .ColumnAlias = 25001
            .SortOrder = 5
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Encounter"
            .ColumnWidth = 50
            .FilterColumn = "enc_nbr"
            .ColumnAlias = 91
            .SortOrder = 6
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Status"
            .ColumnWidth = 60
            .FilterColumn = "status_desc"
            .ColumnAlias = 169
            .SQLStatement = "14"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "First Name"
            .ColumnWidth = 80
            .FilterColumn = "first_name"
            .ColumnAlias = 25002
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Middle Name"
            .ColumnWidth = 0
            .FilterColumn = "middle_name"
            .ColumnAlias = 25003
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Last Name"
            .ColumnWidth = 80
            .FilterColumn = "last_name"
            .ColumnAlias = 25004
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 60
            .FilterColumn = "person_nbr"
            .ColumnAlias = 574
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Addr 1"
            .ColumnWidth = 0
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Addr 2"
            .ColumnWidth = 0
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "City"
            .ColumnWidth = 0
            .FilterColumn = "city"
            .ColumnAlias = 95
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "State"
            .ColumnWidth = 0
            .FilterColumn = "state"
            .ColumnAlias = 255
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Zip"
            .ColumnWidth = 0
            .FilterColumn = "zip"
            .ColumnAlias = 25005
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Country Id"
            .ColumnWidth = 0
            .FilterColumn = "country_id"
            .ColumnAlias = 25006
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "County"
            .ColumnWidth = 0
            .FilterColumn = "county_desc"
            .ColumnAlias = 15
            .SQLStatement = "86"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "SSN"
            .ColumnWidth = 0
            .FilterColumn = "ssn"
            .ColumnAlias = 5
            .FormatCol = 7
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Gender Desc"
            .ColumnWidth = 80
            .FilterColumn = "sex_desc"
            .ColumnAlias = 8
            .SQLStatement = "157"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Marital Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "marital_status_desc"
            .ColumnAlias = 25007
            .SQLStatement = "158"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Md Rc"
            .ColumnWidth = 0
            .FilterColumn = "med_rec_nbr"
            .ColumnAlias = 214
            .SQLStatement = "12"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Type"
            .ColumnWidth = 0
            .FilterColumn = "patient_type_desc"
            .ColumnAlias = 99
            .SQLStatement = "8"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 0
            .FilterColumn = "date_of_birth"
            .ColumnAlias = 97
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            .FilterColumn = "patient_age"
            .ColumnAlias = 6
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 69
            .FilterColumn = "patient_age_unformatted"
            .ColumnAlias = 2438
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Age in Years (DOS)"
            .ColumnWidth = 69
            .FilterColumn = "patient_age_dos_unformatted"
            .ColumnAlias = 2471
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Line Item Charges"
            .ColumnWidth = 66
            .FilterColumn = "line_item_charges"
            .ColumnAlias = 25008
            .SQLStatement = "4,19"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Line Item Count"
            .ColumnWidth = 0
            .FilterColumn = "line_item_count"
            .ColumnAlias = 25009
            .SQLStatement = "5"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Bal"
            .ColumnWidth = 66
            .FilterColumn = "enc_bal"
            .ColumnAlias = 24413
            .SQLStatement = "108"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "admit_provider_name"
            .ColumnAlias = 159
            .SQLStatement = "20"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult1_provider_name"
            .ColumnAlias = 160
            .SQLStatement = "21"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "consult2_provider_name"
            .ColumnAlias = 161
            .SQLStatement = "22"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Referring"
            .ColumnWidth = 80
            .FilterColumn = "refer_name"
            .ColumnAlias = 162
            .SQLStatement = "18"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "supervisor_provider_name"
            .ColumnAlias = 165
            .SQLStatement = "23"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Facility"
            .ColumnWidth = 0
            .FilterColumn = "facility_name"
            .ColumnAlias = 208
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Age"
            .ColumnWidth = 0
            .FilterColumn = "enc_age"
            .ColumnAlias = 25010
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prim Payer"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .ColumnAlias = 263
            .SQLStatement = "7,13"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins2_name"
            .ColumnAlias = 232
            .SQLStatement = "164"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Policy Number"
            .ColumnWidth = 0
            .FilterColumn = "sec_policy_number"
            .ColumnAlias = 25011
            .SQLStatement = "164"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Tert Payer"
            .ColumnWidth = 93
            .FilterColumn = "ins3_name"
            .ColumnAlias = 425
            .SQLStatement = "165"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ter Policy Number"
            .ColumnWidth = 0
            .FilterColumn = "ter_policy_number"
            .ColumnAlias = 25012
            .SQLStatement = "165"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Auth Cd"
            .ColumnWidth = 0
            .FilterColumn = "precert_nbr"
            .ColumnAlias = 253
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Payer Subgrouping1 Desc"
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnAlias = 79
            .SQLStatement = "82"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Payer Subgrouping2 Desc"
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnAlias = 80
            .SQLStatement = "82"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlias = 2637
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Plan Nbr"
            .ColumnWidth = 0
            .FilterColumn = "plan_nbr"
            .ColumnAlias = 25013
            .SQLStatement = "13"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Policy Nbr"
            .ColumnWidth = 0
            .FilterColumn = "policy_nbr"
            .ColumnAlias = 24376
            .SQLStatement = "13,109"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Group Name"
            .ColumnWidth = 0
            .FilterColumn = "group_name"
            .ColumnAlias = 25014
            .SQLStatement = "13"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Group Nbr"
            .ColumnWidth = 0
            .FilterColumn = "group_nbr"
            .ColumnAlias = 24397
            .SQLStatement = "13"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .ColumnAlias = 153
            .SQLStatement = "6,7"
            .SortOrder = 4
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "First Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "final_bill_date"
            .ColumnAlias = 260
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Lst Bill Dt"
            .ColumnWidth = 0
            .FilterColumn = "last_bill_date"
            .ColumnAlias = 261
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Resp Date"
            .ColumnWidth = 0
            .FilterColumn = "pat_resp_date"
            .ColumnAlias = 410
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Onset Dt"
            .ColumnWidth = 0
            .FilterColumn = "onset_date"
            .ColumnAlias = 166
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Onset Tm"
            .ColumnWidth = 0
            .FilterColumn = "onset_time"
            .ColumnAlias = 167
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Acc Occur Cd"
            .ColumnWidth = 0
            .FilterColumn = "accident_code"
            .ColumnAlias = 264
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Acc Occur St"
            .ColumnWidth = 0
            .FilterColumn = "auto_accd_loc"
            .ColumnAlias = 265
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Admit Date"
            .ColumnWidth = 0
            .FilterColumn = "admit_date"
            .ColumnAlias = 25015
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Discharge Date"
            .ColumnWidth = 0
            .FilterColumn = "discharge_date"
            .ColumnAlias = 25016
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Checkin Datetime"
            .ColumnWidth = 0
            .FilterColumn = "checkin_datetime"
            .ColumnAlias = 25017
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Checkin Datetime Tz"
            .ColumnWidth = 0
            .FilterColumn = "checkin_datetime_tz"
            .ColumnAlias = 25018
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Checkout Datetime"
            .ColumnWidth = 0
            .FilterColumn = "checkout_datetime"
            .ColumnAlias = 25019
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Checkout Datetime Tz"
            .ColumnWidth = 0
            .FilterColumn = "checkout_datetime_tz"
            .ColumnAlias = 25020
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Elapsedtime"
            .ColumnWidth = 0
            .FilterColumn = "elapsedtime"
            .ColumnAlias = 25021
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Task Cnt"
            .ColumnWidth = 0
            .FilterColumn = "task_count"
            .ColumnAlias = 45
            .SQLStatement = "31"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Stmt"
            .ColumnWidth = 0
            .FilterColumn = "print_stmt_ind"
            .ColumnAlias = 26
            .FormatCol = 45
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Last Statement Date"
            .ColumnWidth = 0
            .FilterColumn = "last_statement_date"
            .ColumnAlias = 25022
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pre List Ind"
            .ColumnWidth = 0
            .FilterColumn = "pre_list_ind"
            .ColumnAlias = 24398
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pre List Eff Date"
            .ColumnWidth = 0
            .FilterColumn = "pre_list_eff_date"
            .ColumnAlias = 281
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Agency Desc"
            .ColumnWidth = 0
            .FilterColumn = "agency_desc"
            .ColumnAlias = 282
            .SQLStatement = "32"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Bad Debt Prelist Date"
            .ColumnWidth = 0
            .FilterColumn = "bad_debt_prelist_date"
            .ColumnAlias = 25023
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Reinstate Date"
            .ColumnWidth = 0
            .FilterColumn = "reinstate_date"
            .ColumnAlias = 25024
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Budget Ind"
            .ColumnWidth = 0
            .FilterColumn = "budget_ind"
            .ColumnAlias = 25025
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Copay Amt"
            .ColumnWidth = 0
            .FilterColumn = "copay_amt"
            .ColumnAlias = 25026
            .SQLStatement = "13,49,50,53"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Copay"
            .ColumnWidth = 0
            .FilterColumn = "enc_copay"
            .ColumnAlias = 3238
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Copay Percent"
            .ColumnWidth = 0
            .FilterColumn = "copay_percent"
            .ColumnAlias = 25027
            .SQLStatement = "13,49,50,52"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ins Pay Amt"
            .ColumnWidth = 0
            .FilterColumn = "ins_pay_amt"
            .ColumnAlias = 25028
            .SQLStatement = "112"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Total Pat Pay Amt"
            .ColumnWidth = 0
            .FilterColumn = "total_pat_pay_amt"
            .ColumnAlias = 25029
            .SQLStatement = "113"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Copay Paid Amt"
            .ColumnWidth = 0
            .FilterColumn = "copay_paid_amt"
            .ColumnAlias = 25030
            .SQLStatement = "114"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Total Tran Amt"
            .ColumnWidth = 0
            .FilterColumn = "total_tran_amt"
            .ColumnAlias = 25031
            .SQLStatement = "115"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "user_defined1"
            .ColumnWidth = 0
            .FilterColumn = "user_defined1"
            .ColumnAlias = 286
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "user_defined2"
            .ColumnWidth = 0
            .FilterColumn = "user_defined2"
            .ColumnAlias = 287
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "user_defined3"
            .ColumnWidth = 0
            .FilterColumn = "user_defined3"
            .ColumnAlias = 288
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "user_defined4"
            .ColumnWidth = 0
            .FilterColumn = "user_defined4"
            .ColumnAlias = 289
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific1"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific1"
            .ColumnAlias = 25032
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific2"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific2"
            .ColumnAlias = 25033
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific3"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific3"
            .ColumnAlias = 25034
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific4"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific4"
            .ColumnAlias = 25035
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific5"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific5"
            .ColumnAlias = 25036
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific6"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific6"
            .ColumnAlias = 25037
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific7"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific7"
            .ColumnAlias = 25038
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific8"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific8"
            .ColumnAlias = 25039
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific9"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific9"
            .ColumnAlias = 25040
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific10"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific10"
            .ColumnAlias = 25041
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific11"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific11"
            .ColumnAlias = 25042
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific12"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific12"
            .ColumnAlias = 25043
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific13"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific13"
            .ColumnAlias = 25044
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific14"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific14"
            .ColumnAlias = 25045
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific15"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific15"
            .ColumnAlias = 25046
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific16"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific16"
            .ColumnAlias = 25047
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific17"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific17"
            .ColumnAlias = 25048
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific18"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific18"
            .ColumnAlias = 25049
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific19"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific19"
            .ColumnAlias = 25050
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific20"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific20"
            .ColumnAlias = 25051
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific21"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific21"
            .ColumnAlias = 25052
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific22"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific22"
            .ColumnAlias = 25053
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific23"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific23"
            .ColumnAlias = 25054
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific24"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific24"
            .ColumnAlias = 25055
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific25"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific25"
            .ColumnAlias = 25056
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific26"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific26"
            .ColumnAlias = 25057
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific27"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific27"
            .ColumnAlias = 25058
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific28"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific28"
            .ColumnAlias = 25059
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific29"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific29"
            .ColumnAlias = 25060
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific30"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific30"
            .ColumnAlias = 25061
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific31"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific31"
            .ColumnAlias = 25062
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific32"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific32"
            .ColumnAlias = 25063
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific33"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific33"
            .ColumnAlias = 25064
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific34"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific34"
            .ColumnAlias = 25065
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific35"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific35"
            .ColumnAlias = 25066
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific36"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific36"
            .ColumnAlias = 25067
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific37"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific37"
            .ColumnAlias = 25068
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific38"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific38"
            .ColumnAlias = 25069
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific39"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific39"
            .ColumnAlias = 25070
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific40"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific40"
            .ColumnAlias = 25071
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific41"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific41"
            .ColumnAlias = 25072
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific42"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific42"
            .ColumnAlias = 25073
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific43"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific43"
            .ColumnAlias = 25074
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific44"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific44"
            .ColumnAlias = 25075
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific45"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific45"
            .ColumnAlias = 25076
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific46"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific46"
            .ColumnAlias = 25077
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific47"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific47"
            .ColumnAlias = 25078
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific48"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific48"
            .ColumnAlias = 25079
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific49"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific49"
            .ColumnAlias = 25080
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Specific50"
            .ColumnWidth = 0
            .FilterColumn = "ud_specific50"
            .ColumnAlias = 25081
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Billing Collections1"
            .ColumnWidth = 0
            .FilterColumn = "ud_billing_collections1"
            .ColumnAlias = 340
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Billing Collections2"
            .ColumnWidth = 0
            .FilterColumn = "ud_billing_collections2"
            .ColumnAlias = 341
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Billing Collections3"
            .ColumnWidth = 0
            .FilterColumn = "ud_billing_collections3"
            .ColumnAlias = 342
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Billing Collections4"
            .ColumnWidth = 0
            .FilterColumn = "ud_billing_collections4"
            .ColumnAlias = 343
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Source Of Admission Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_source_of_admission_desc"
            .ColumnAlias = 25082
            .SQLStatement = "58"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Type Of Facility Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_type_of_facility_desc"
            .ColumnAlias = 25083
            .SQLStatement = "59"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Bill Class Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_bill_class_desc"
            .ColumnAlias = 25084
            .SQLStatement = "60"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Frequency Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_frequency_desc"
            .ColumnAlias = 25085
            .SQLStatement = "61"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Hold Date"
            .ColumnWidth = 0
            .FilterColumn = "ub92_hold_date"
            .ColumnAlias = 25086
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 32a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_32a_desc"
            .ColumnAlias = 25087
            .SQLStatement = "62"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 32a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_32a"
            .ColumnAlias = 25088
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 33a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_33a_desc"
            .ColumnAlias = 25089
            .SQLStatement = "63"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 33a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_33a"
            .ColumnAlias = 25090
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 34a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_34a_desc"
            .ColumnAlias = 25091
            .SQLStatement = "64"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 34a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_34a"
            .ColumnAlias = 25092
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 35a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_35a_desc"
            .ColumnAlias = 25093
            .SQLStatement = "65"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 35a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_35a"
            .ColumnAlias = 25094
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 32b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_32b_desc"
            .ColumnAlias = 25095
            .SQLStatement = "66"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 32b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_32b"
            .ColumnAlias = 25096
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 33b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_33b_desc"
            .ColumnAlias = 25097
            .SQLStatement = "67"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 33b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_33b"
            .ColumnAlias = 25098
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 34b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_34b_desc"
            .ColumnAlias = 25099
            .SQLStatement = "68"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 34b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_34b"
            .ColumnAlias = 25100
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Code 35b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_code_35b_desc"
            .ColumnAlias = 25101
            .SQLStatement = "69"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Occur Date 35b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_occur_date_35b"
            .ColumnAlias = 25102
            .SQLStatement = "28"
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 39a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_39a_desc"
            .ColumnAlias = 25103
            .SQLStatement = "70"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 39a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_39a"
            .ColumnAlias = 25104
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 40a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_40a_desc"
            .ColumnAlias = 25105
            .SQLStatement = "71"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 40a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_40a"
            .ColumnAlias = 25106
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 41a Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_41a_desc"
            .ColumnAlias = 25107
            .SQLStatement = "72"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 41a"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_41a"
            .ColumnAlias = 25108
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 39b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_39b_desc"
            .ColumnAlias = 25109
            .SQLStatement = "73"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 39b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_39b"
            .ColumnAlias = 25110
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 40b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_40b_desc"
            .ColumnAlias = 25111
            .SQLStatement = "74"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 40b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_40b"
            .ColumnAlias = 25112
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 41b Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_41b_desc"
            .ColumnAlias = 25113
            .SQLStatement = "75"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 41b"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_41b"
            .ColumnAlias = 25114
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 39c Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_39c_desc"
            .ColumnAlias = 25115
            .SQLStatement = "76"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 39c"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_39c"
            .ColumnAlias = 25116
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 40c Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_40c_desc"
            .ColumnAlias = 25117
            .SQLStatement = "77"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 40c"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_40c"
            .ColumnAlias = 25118
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 41c Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_41c_desc"
            .ColumnAlias = 25119
            .SQLStatement = "78"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 41c"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_41c"
            .ColumnAlias = 25120
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 39d Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_39d_desc"
            .ColumnAlias = 25121
            .SQLStatement = "79"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 39d"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_39d"
            .ColumnAlias = 25122
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 40d Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_40d_desc"
            .ColumnAlias = 25123
            .SQLStatement = "80"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 40d"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_40d"
            .ColumnAlias = 25124
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Code 41d Desc"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_code_41d_desc"
            .ColumnAlias = 25125
            .SQLStatement = "81"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Value Amt 41d"
            .ColumnWidth = 0
            .FilterColumn = "ub92_value_amt_41d"
            .ColumnAlias = 25126
            .SQLStatement = "29,30"
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Sts"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_desc"
            .ColumnAlias = 175
            .SQLStatement = "36"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Sts Rsn"
            .ColumnWidth = 0
            .FilterColumn = "patient_status_reason_desc"
            .ColumnAlias = 176
            .SQLStatement = "37"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Case Nbr"
            .ColumnWidth = 0
            .FilterColumn = "case_num"
            .ColumnAlias = 2188
            .SQLStatement = "110"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Case Desc"
            .ColumnWidth = 0
            .FilterColumn = "case_desc"
            .ColumnAlias = 2189
            .SQLStatement = "110"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Case Sts"
            .ColumnWidth = 0
            .FilterColumn = "case_sts"
            .ColumnAlias = 2190
            .SQLStatement = "110"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Case Emp"
            .ColumnWidth = 0
            .FilterColumn = "case_emp_name"
            .ColumnAlias = 2191
            .SQLStatement = "111"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo1"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo1"
            .ColumnAlias = 181
            .SQLStatement = "39"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo2"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo2"
            .ColumnAlias = 182
            .SQLStatement = "40"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo3"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo3"
            .ColumnAlias = 183
            .SQLStatement = "41"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo4"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo4"
            .ColumnAlias = 184
            .SQLStatement = "42"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo5"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo5"
            .ColumnAlias = 185
            .SQLStatement = "43"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo6"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo6"
            .ColumnAlias = 186
            .SQLStatement = "44"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo7"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo7"
            .ColumnAlias = 187
            .SQLStatement = "45"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo8"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo8"
            .ColumnAlias = 188
            .SQLStatement = "46"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo9"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo9"
            .ColumnAlias = 189
            .SQLStatement = "47"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo10"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo10"
            .ColumnAlias = 190
            .SQLStatement = "48"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo11"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo11"
            .ColumnAlias = 2570
            .SQLStatement = "159"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo12"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo12"
            .ColumnAlias = 2571
            .SQLStatement = "160"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo13"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo13"
            .ColumnAlias = 2572
            .SQLStatement = "161"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ud Demo14"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo14"
            .ColumnAlias = 2573
            .SQLStatement = "162"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.create_timestamp"
            .ColumnAlias = 201
            .FormatCol = 39
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "F.creator Name"
            .ColumnWidth = 0
            .FilterColumn = "f.creator_name"
            .ColumnAlias = 25127
            .SQLStatement = "16"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "f.modify_timestamp"
            .ColumnAlias = 203
            .FormatCol = 39
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "F.signature Name"
            .ColumnWidth = 0
            .FilterColumn = "f.signature_name"
            .ColumnAlias = 25128
            .SQLStatement = "17"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Hold Date"
            .ColumnWidth = 0
            .FilterColumn = "hold_date"
            .ColumnAlias = 25129
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .FilterColumn = "f.practice_id"
            .ColumnAlias = 68
            .ColumnType = 1
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "PersonID"
            .ColumnWidth = 0
            .FilterColumn = "person_id"
            .ColumnAlias = 205
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "SourceID (Hidden)"
            .ColumnWidth = 0
            .FilterColumn = "enc_id"
            .ColumnAlias = 207
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Source Type"
            .ColumnWidth = 0
            .FilterColumn = "source_type"
            .ColumnAlias = 69
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Delay Reason Cd"
            .ColumnWidth = 0
            .FilterColumn = "delay_reason_cd"
            .ColumnAlias = 25130
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Last Seen Date"
            .ColumnWidth = 0
            .FilterColumn = "last_seen_date"
            .ColumnAlias = 25131
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Special Program Code Desc"
            .ColumnWidth = 0
            .FilterColumn = "special_program_code_desc"
            .ColumnAlias = 25132
            .SQLStatement = "54"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Service Auth Excep Desc"
            .ColumnWidth = 0
            .FilterColumn = "service_auth_excep_desc"
            .ColumnAlias = 25133
            .SQLStatement = "99"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Epsdt Ref Cond Code"
            .ColumnWidth = 0
            .FilterColumn = "epsdt_ref_cond_code"
            .ColumnAlias = 25134
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Epsdt Ref Code"
            .ColumnWidth = 0
            .FilterColumn = "epsdt_ref_code"
            .ColumnAlias = 25135
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Epsdt Enc Code Desc"
            .ColumnWidth = 0
            .FilterColumn = "epsdt_enc_code_desc"
            .ColumnAlias = 25136
            .SQLStatement = "100"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Epsdt Enc Code Other"
            .ColumnWidth = 0
            .FilterColumn = "epsdt_enc_code_other"
            .ColumnAlias = 25137
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc"
            .ColumnAlias = 25138
            .SQLStatement = "101"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc"
            .ColumnAlias = 25139
            .SQLStatement = "102"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr"
            .ColumnAlias = 25140
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Qual Enc"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_ind"
            .ColumnAlias = 177
            .FormatCol = 45
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Stmt Counter"
            .ColumnWidth = 66
            .FilterColumn = "statement_counter"
            .ColumnAlias = 1824
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Count"
            .ColumnWidth = 0
            .FilterColumn = "enc_count"
            .ColumnAlias = 25141
            .SQLStatement = "133"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Fqhc Enc Count"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_enc_count"
            .ColumnAlias = 25142
            .SQLStatement = "134"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Family Planning Ind"
            .ColumnWidth = 0
            .FilterColumn = "family_planning_ind"
            .ColumnAlias = 25143
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prim Er Billing Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "prim_er_billing_status_desc"
            .ColumnAlias = 25144
            .SQLStatement = "84"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Er Billing Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "sec_er_billing_status_desc"
            .ColumnAlias = 25145
            .SQLStatement = "85"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Incident To Enc Ind"
            .ColumnWidth = 0
            .FilterColumn = "incident_to_enc_ind"
            .ColumnAlias = 25146
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 24"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_24"
            .ColumnAlias = 25147
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 25"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_25"
            .ColumnAlias = 25148
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 26"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_26"
            .ColumnAlias = 25149
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 27"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_27"
            .ColumnAlias = 25150
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 28"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_28"
            .ColumnAlias = 25151
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 29"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_29"
            .ColumnAlias = 25152
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ub92 Cond Code 30"
            .ColumnWidth = 0
            .FilterColumn = "ub92_cond_code_30"
            .ColumnAlias = 25153
            .SQLStatement = "28"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Fqhc Dirty Ind"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_dirty_ind"
            .ColumnAlias = 25154
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Fqhc Update Date"
            .ColumnWidth = 0
            .FilterColumn = "fqhc_update_date"
            .ColumnAlias = 25155
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 1"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_1"
            .ColumnAlias = 1689
            .SQLStatement = "87"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 2"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_2"
            .ColumnAlias = 1690
            .SQLStatement = "88"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 3"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_3"
            .ColumnAlias = 1691
            .SQLStatement = "89"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 4"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_4"
            .ColumnAlias = 1692
            .SQLStatement = "90"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 5"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_5"
            .ColumnAlias = 1693
            .SQLStatement = "91"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 6"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_6"
            .ColumnAlias = 1694
            .SQLStatement = "92"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 7"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_7"
            .ColumnAlias = 1695
            .SQLStatement = "93"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 8"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_8"
            .ColumnAlias = 1696
            .SQLStatement = "94"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 9"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_9"
            .ColumnAlias = 1697
            .SQLStatement = "95"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 10"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_10"
            .ColumnAlias = 1698
            .SQLStatement = "96"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 11"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_11"
            .ColumnAlias = 1699
            .SQLStatement = "97"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Prov Name 12"
            .ColumnWidth = 0
            .FilterColumn = "pat_prov_name_12"
            .ColumnAlias = 1700
            .SQLStatement = "98"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mrkt Plan Name"
            .ColumnWidth = 0
            .FilterColumn = "marketing_desc"
            .ColumnAlias = 1036
            .SQLStatement = "103"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mrkt Plan Type"
            .ColumnWidth = 0
            .FilterColumn = "marketing_plan_desc"
            .ColumnAlias = 1037
            .SQLStatement = "104"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mrkt Desc"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_comments"
            .ColumnAlias = 1038
            .SQLStatement = "105,106,107"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Mrkt Comments"
            .ColumnWidth = 0
            .FilterColumn = "mrkt_details"
            .ColumnAlias = 1794
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Homeless Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_homeless_status_desc"
            .ColumnAlias = 404
            .SQLStatement = "116"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Migrant Worker Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_migrant_worker_status_desc"
            .ColumnAlias = 405
            .SQLStatement = "117"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Language Barrier Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_language_barrier_desc"
            .ColumnAlias = 406
            .SQLStatement = "118"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Primary Med Coverage Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_primary_med_coverage_desc"
            .ColumnAlias = 407
            .SQLStatement = "119"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Race Desc"
            .ColumnWidth = 0
            .FilterColumn = "race_desc"
            .ColumnAlias = 2283
            .SQLStatement = "120"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ethnicity Desc"
            .ColumnWidth = 0
            .FilterColumn = "ethnicity_desc"
            .ColumnAlias = 2284
            .SQLStatement = "121"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Tribal Affiliation Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_tribal_affiliation_desc"
            .ColumnAlias = 2285
            .SQLStatement = "122"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Blood Quantum Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_blood_quantum_desc"
            .ColumnAlias = 2286
            .SQLStatement = "123"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds School Hlth Ctr Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_school_hlth_ctr_desc"
            .ColumnAlias = 2203
            .SQLStatement = "124"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Pub Hsng Pri Care Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_pub_hsng_pri_care_desc"
            .ColumnAlias = 2202
            .SQLStatement = "125"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Veteran Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_veteran_status_desc"
            .ColumnAlias = 2287
            .SQLStatement = "126"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Consent To Treat Ind"
            .ColumnWidth = 0
            .FilterColumn = "uds_consent_to_treat_ind"
            .ColumnAlias = 2288
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Descendancy Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_descendancy_desc"
            .ColumnAlias = 2464
            .SQLStatement = "127"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Ihs Elig Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_ihs_elig_status_desc"
            .ColumnAlias = 2462
            .SQLStatement = "128"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Tribal Class Desc"
            .ColumnWidth = 0
            .FilterColumn = "uds_tribal_class_desc"
            .ColumnAlias = 2463
            .SQLStatement = "129"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Uds Consent To Treat Date"
            .ColumnWidth = 0
            .FilterColumn = "uds_consent_to_treat_date"
            .ColumnAlias = 2469
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Community Code"
            .ColumnWidth = 0
            .FilterColumn = "community_code_desc"
            .ColumnAlias = 2289
            .SQLStatement = "130"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Primarycare Prov Name"
            .ColumnWidth = 0
            .FilterColumn = "primarycare_prov_name"
            .ColumnAlias = 25156
            .SQLStatement = "156"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Primary Dental Prov Name"
            .ColumnWidth = 0
            .FilterColumn = "primary_dental_prov_name"
            .ColumnAlias = 2504
            .SQLStatement = "132"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Enc Homeless Status Desc"
            .ColumnWidth = 0
            .FilterColumn = "enc_homeless_status_desc"
            .ColumnAlias = 2503
            .SQLStatement = "131"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prim Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "prim_enc_rate_sim"
            .ColumnAlias = 2591
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Prim Enc Rate Amt"
            .ColumnWidth = 0
            .FilterColumn = "prim_enc_rate_amt"
            .ColumnAlias = 2592
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_sim"
            .ColumnAlias = 2593
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Enc Rate Amt"
            .ColumnWidth = 0
            .FilterColumn = "sec_enc_rate_amt"
            .ColumnAlias = 2594
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ter Enc Rate SIM"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_sim"
            .ColumnAlias = 2595
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Ter Enc Rate Amt"
            .ColumnWidth = 0
            .FilterColumn = "ter_enc_rate_amt"
            .ColumnAlias = 2596
            .FilterType = 5
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_2"
            .ColumnAlias = 25157
            .SQLStatement = "135"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_2"
            .ColumnAlias = 25158
            .SQLStatement = "136"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 2"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_2"
            .ColumnAlias = 25159
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_3"
            .ColumnAlias = 25160
            .SQLStatement = "137"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_3"
            .ColumnAlias = 25161
            .SQLStatement = "138"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 3"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_3"
            .ColumnAlias = 25162
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_4"
            .ColumnAlias = 25163
            .SQLStatement = "139"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 4"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_4"
            .ColumnAlias = 25164
            .SQLStatement = "140"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 4"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_4"
            .ColumnAlias = 25165
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 5"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_5"
            .ColumnAlias = 25166
            .SQLStatement = "141"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 5"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_5"
            .ColumnAlias = 25167
            .SQLStatement = "142"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 5"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_5"
            .ColumnAlias = 25168
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 6"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_6"
            .ColumnAlias = 25169
            .SQLStatement = "143"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 6"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_6"
            .ColumnAlias = 25170
            .SQLStatement = "144"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 6"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_6"
            .ColumnAlias = 25171
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 7"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_7"
            .ColumnAlias = 25172
            .SQLStatement = "145"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 7"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_7"
            .ColumnAlias = 25173
            .SQLStatement = "146"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 7"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_7"
            .ColumnAlias = 25174
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 8"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_8"
            .ColumnAlias = 25175
            .SQLStatement = "147"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 8"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_8"
            .ColumnAlias = 25176
            .SQLStatement = "148"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 8"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_8"
            .ColumnAlias = 25177
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 9"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_9"
            .ColumnAlias = 25178
            .SQLStatement = "149"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 9"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_9"
            .ColumnAlias = 25179
            .SQLStatement = "150"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 9"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_9"
            .ColumnAlias = 25180
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Type Desc 10"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_type_desc_10"
            .ColumnAlias = 25181
            .SQLStatement = "151"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Report Trans Desc 10"
            .ColumnWidth = 0
            .FilterColumn = "pwk_report_trans_desc_10"
            .ColumnAlias = 25182
            .SQLStatement = "152"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pwk Attach Ctrl Nbr 10"
            .ColumnWidth = 0
            .FilterColumn = "pwk_attach_ctrl_nbr_10"
            .ColumnAlias = 25183
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Vision Code Category Desc"
            .ColumnWidth = 0
            .FilterColumn = "vision_code_category_desc"
            .ColumnAlias = 25184
            .SQLStatement = "153"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Vision Code Category Desc 2"
            .ColumnWidth = 0
            .FilterColumn = "vision_code_category_desc_2"
            .ColumnAlias = 25185
            .SQLStatement = "154"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Vision Code Category Desc 3"
            .ColumnWidth = 0
            .FilterColumn = "vision_code_category_desc_3"
            .ColumnAlias = 25186
            .SQLStatement = "155"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Vision Condition Ind Cd"
            .ColumnWidth = 0
            .FilterColumn = "vision_condition_ind_cd"
            .ColumnAlias = 25187
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Vision Condition Ind Cd 2"
            .ColumnWidth = 0
            .FilterColumn = "vision_condition_ind_cd_2"
            .ColumnAlias = 25188
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Vision Condition Ind Cd 3"
            .ColumnWidth = 0
            .FilterColumn = "vision_condition_ind_cd_3"
            .ColumnAlias = 25189
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Not Assigned Prov Elec Ind"
            .ColumnWidth = 0
            .FilterColumn = "not_assigned_prov_elec_ind"
            .ColumnAlias = 25190
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Hearing Vision Rx Date"
            .ColumnWidth = 0
            .FilterColumn = "hearing_vision_rx_date"
            .ColumnAlias = 25191
            .FormatCol = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Referral Nbr"
            .ColumnWidth = 0
            .FilterColumn = "referral_nbr"
            .ColumnAlias = 24371
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months"
            .ColumnAlias = 2626
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Pat Age in Months (DOS)"
            .ColumnWidth = 0
            .FilterColumn = "patient_age_in_months_on_dos"
            .ColumnAlias = 2627
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 80
            .FilterColumn = "home_phone"
            .ColumnAlias = 12
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Day Phone"
            .ColumnWidth = 0
            .FilterColumn = "day_phone"
            .ColumnAlias = 13
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Day Phone Ext"
            .ColumnWidth = 0
            .FilterColumn = "day_phone_ext"
            .ColumnAlias = 25192
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone"
            .ColumnAlias = 25193
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Alt Phone Ext"
            .ColumnWidth = 0
            .FilterColumn = "alt_phone_ext"
            .ColumnAlias = 25194
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sec Home Phone"
            .ColumnWidth = 0
            .FilterColumn = "sec_home_phone"
            .ColumnAlias = 463
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Cell Phone"
            .ColumnWidth = 0
            .FilterColumn = "cell_phone"
            .ColumnAlias = 2597
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Email Address"
            .ColumnWidth = 0
            .FilterColumn = "email_address"
            .ColumnAlias = 14
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "Sect Name"
            .ColumnWidth = 0
            .FilterColumn = "section_name"
            .ColumnAlias = 1743
            .SQLStatement = "163"
        End With
        i = i + 1

        With gacColumns(i)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = 0
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
        End With
        i = i + 1

        If PracticePrefValue(PracticePrefs.mmPatientPayTabFinInfoLinkTab) Then
            With gacColumns(i)
                .ColumnName = "Primfintabencind"
                .ColumnWidth = 0
                .FilterColumn = "primFinTabEncInd"
                .ColumnAlias = 25195
                .SQLStatement = "166"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Secfintabencind"
                .ColumnWidth = 0
                .FilterColumn = "secFinTabEncInd"
                .ColumnAlias = 25196
                .SQLStatement = "167"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Terfintabencind"
                .ColumnWidth = 0
                .FilterColumn = "terFinTabEncInd"
                .ColumnAlias = 25197
                .SQLStatement = "168"
            End With
            i = i + 1
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabEligBnfInfoLinkTab) Then
            With gacColumns(i)
                .ColumnName = "Primeligtabencind"
                .ColumnWidth = 0
                .FilterColumn = "primEligTabEncInd"
                .ColumnAlias = 25198
                .SQLStatement = "166,169"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Seceligtabencind"
                .ColumnWidth = 0
                .FilterColumn = "secEligTabEncInd"
                .ColumnAlias = 25199
                .SQLStatement = "167,170"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Tereligtabencind"
                .ColumnWidth = 0
                .FilterColumn = "terEligTabEncInd"
                .ColumnAlias = 25200
                .SQLStatement = "168,171"
            End With
            i = i + 1
        ElseIf PracticePrefValue(PracticePrefs.mmPatientPayTabFinAndEligBnfInfoLinkTab) Then
            With gacColumns(i)
                .ColumnName = "Primfintabencind"
                .ColumnWidth = 0
                .FilterColumn = "primFinTabEncInd"
                .ColumnAlias = 25201
                .SQLStatement = "166"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Primeligtabencind"
                .ColumnWidth = 0
                .FilterColumn = "primEligTabEncInd"
                .ColumnAlias = 25202
                .SQLStatement = "166,169"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Secfintabencind"
                .ColumnWidth = 0
                .FilterColumn = "secFinTabEncInd"
                .ColumnAlias = 25203
                .SQLStatement = "167"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Seceligtabencind"
                .ColumnWidth = 0
                .FilterColumn = "secEligTabEncInd"
                .ColumnAlias = 25204
                .SQLStatement = "167,170"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Terfintabencind"
                .ColumnWidth = 0
                .FilterColumn = "terFinTabEncInd"
                .ColumnAlias = 25205
                .SQLStatement = "168"
            End With
            i = i + 1

            With gacColumns(i)
                .ColumnName = "Tereligtabencind"
                .ColumnWidth = 0
                .FilterColumn = "terEligTabEncInd"
                .ColumnAlias = 25206
                .SQLStatement = "168,171"
            End With
            i = i + 1
        End If
    End Sub

End Module
