' Builds the patient report query into the shared gcTrans object, part by part: the select list in
' .Columns, the FROM and join text in .Table, and the .Where and .OrderBy clauses. It starts from
' the demographic temp table and adds optional demographic and UDS fields. For each report tab
' marked Dirty, it then appends that tab's columns and a join to the tab's temp table. As the SQL
' grows, the global gacColumns array is enlarged through CreateReportColumns and each slot is
' tagged with its tab name, so the slot ranges follow the order of the select list. gcReport must
' be loaded before the call, because its tabs drive nearly every choice and are read without a
' prior check.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Odbc
Partial Module modPatient

    '+
    '   Function: BuildTransType
    ' Parameters: iColumnNum          - number of columns new. based on what the user picked
    '   Purpose: Partially copied from QMR function In modDoctor Library.vbp
    '-
    Private Sub BuildTransType(ByRef sColumns As String, ByRef bCreateTempTable As Boolean, ByRef sPrTmpTbl As String, ByRef sLabTmpTbl As String, ByRef sMedicationTmpTbl As String, ByRef sAllergyTmpTbl As String, ByRef sProcedureTmpTbl As String, ByRef sDemographicTmpTbl As String, ByRef sDiagnosisTmpTbl As String, ByRef sProblemsTmpTbl As String, ByRef sPayersTmpTbl As String, ByRef iStaticColumnNum As Short, ByRef iColumnNum As Short)
        ' Starts False and is used only while building the Providers enc_id join, where it puts "
        ' AND " between the second and later join conditions.
        Dim bAnd As Boolean
        ' Any runtime error jumps to L1, is logged there, and the routine exits through L0,
        ' leaving gcTrans with whatever text it had reached.
        On Error GoTo L1
        Dim lCounter As Short
        Dim lCounter2 As Short
        ' Holds one derived-table join for each selected table in the most-recent blocks below; it
        ' is reset for every table before use.
        Dim sWhere As String = ""
        ' A new object on each call keeps text from an earlier report from carrying into this one;
        ' Init runs before any property is set.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            ' DISTINCT drops rows that come out identical once several detail tables are joined to
            ' the same patient.
            .Trans = "select Distinct "

            ' .Table starts as the demographic temp table alone, and every later join is appended
            ' to this text.
            .Table = sDemographicTmpTbl
            ' 21 is the starting count for the fixed patient columns; each optional UDS field and
            ' each dirty tab below adds to it.
            iStaticColumnNum = 21
            .Columns = sDemographicTmpTbl & ".last_name," & sDemographicTmpTbl & ".middle_name," & sDemographicTmpTbl & ".first_name"
            .Columns = .Columns & "," & sDemographicTmpTbl & ".date_of_birth," & sDemographicTmpTbl & ".age "
            .Columns = .Columns & "," & sDemographicTmpTbl & ".sex ," & sDemographicTmpTbl & ".race," & sDemographicTmpTbl & ".expired_ind "
            .Columns = .Columns & "," & sDemographicTmpTbl & ".address_line_1," & sDemographicTmpTbl & ".address_line_2," & sDemographicTmpTbl & ".city"
            .Columns = .Columns & "," & sDemographicTmpTbl & ".state," & sDemographicTmpTbl & ".zip, " & sDemographicTmpTbl & ".home_phone "
            .Columns = .Columns & "," & sDemographicTmpTbl & ".person_nbr, " & sDemographicTmpTbl & ".contact_pref_desc "
            '*****Change 20 to 19 because have 0 base array
            If Not gacColumns Is Nothing AndAlso gacColumns.Length > 19 AndAlso gacColumns(19).ColumnName = " Practice Name" Then
                If gacColumns(19).Checked = True Then
                    .Columns = .Columns & "," & sDemographicTmpTbl & ".practice_name"
                End If
            End If
            ' person_id and practice_id are always selected, and they are the keys every tab join
            ' below matches on.
            .Columns = .Columns & "," & sDemographicTmpTbl & ".person_id ," & sDemographicTmpTbl & ".practice_id "
            .Columns = .Columns & "," & sDemographicTmpTbl & ".ethnicity "
            ' Uses the same rule as practice name, here for slot 18 and the label " Patient
            ' Status".
            If Not gacColumns Is Nothing AndAlso gacColumns.Length > 18 AndAlso gacColumns(18).ColumnName = " Patient Status" Then
                If gacColumns(18).Checked = True Then
                    .Columns = .Columns & "," & sDemographicTmpTbl & ".patient_status_description "
                End If

            End If
            ' After this line the fixed demographic list is complete, and every further field
            ' depends on the report's settings.
            .Columns = .Columns & "," & sDemographicTmpTbl & ".risk_level, " & sDemographicTmpTbl & ".enrollment_status"
            ' Collects the optional demographic fields, each with its own leading comma, so the
            ' whole string can be appended to .Columns in one step.
            Dim sUds As String = String.Empty
            ' Each check looks at a PatientChart column and adds the matching field when that
            ' column has SQL text, raising the count by one. Example: if only the homeless status
            ' and sliding fee columns have SQL, sUds becomes ",<demo>.uds_homeless_status
            ' ,<demo>.sliding_fee " and the count goes from 21 to 23.
            With gcReport.Tabs("PatientChart")
                If .Columns("uds_homeless_status_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_homeless_status "
                End If
                If .Columns("uds_migrant_worker_status_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_migrant_worker_status "
                End If
                If .Columns("uds_language_barrier_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_language_barrier "
                End If
                If .Columns("uds_pub_hsng_pri_care_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_pub_hsng_pri_care "
                End If
                If .Columns("uds_school_hlth_ctr_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_school_hlth_ctr "
                End If
                If .Columns("uds_tribal_affiliation_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_tribal_affiliation "
                End If
                If .Columns("uds_blood_quantum_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_blood_quantum "
                End If
                If .Columns("uds_ihs_elig_status_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_ihs_elig_status "
                End If
                If .Columns("uds_tribal_class_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_tribal_class "
                End If
                If .Columns("uds_decendancy_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_decendancy "
                End If
                If .Columns("community_code_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".community_code "
                End If
                If .Columns("uds_primary_med_coverage_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_primary_med_coverage "
                End If
                ' The veteran field is tested on FieldValue rather than on SQL text, so a
                ' non-empty value alone adds the column.
                Dim sUDSVeteran As String = String.Empty
                sUDSVeteran = .Columns("uds_veteran_status").FieldValue
                If sUDSVeteran.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".uds_veteran_status "
                End If
                If .Columns("sliding_fee_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".sliding_fee "
                End If

                ' Family size, family income and poverty percent are tested on FieldFilter_Renamed
                ' being above zero, not on SQL text.
                If .Columns("family_size_nbr").FieldFilter_Renamed > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".family_size_nbr "
                End If
                If .Columns("family_annual_income").FieldFilter_Renamed > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".family_annual_income "
                End If

                If .Columns("PovertyPrcnt").FieldFilter_Renamed > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".PovertyPrcnt "
                End If

                If .Columns("patient_pov_cat").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".patient_pov_cat "
                End If
                If .Columns("ud_demo1_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo1 "
                End If
                If .Columns("ud_demo2_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo2 "
                End If
                If .Columns("ud_demo3_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo3 "
                End If
                If .Columns("ud_demo4_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo4 "
                End If
                If .Columns("ud_demo5_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo5 "
                End If
                If .Columns("ud_demo6_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo6 "
                End If
                If .Columns("ud_demo7_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo7 "
                End If
                If .Columns("ud_demo8_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo8 "
                End If
                If .Columns("ud_demo9_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo9 "
                End If
                If .Columns("ud_demo10_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo10 "
                End If
                If .Columns("ud_demo11_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo11 "
                End If
                If .Columns("ud_demo12_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo12 "
                End If
                If .Columns("ud_demo13_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo13 "
                End If
                If .Columns("ud_demo14_id").SQL.Length > 0 Then
                    iStaticColumnNum = iStaticColumnNum + 1
                    sUds = sUds & "," & sDemographicTmpTbl & ".ud_demo14 "
                End If

            End With
            ' The optional fields are placed after the fixed list, in the order the checks ran,
            ' which is also their order in the count.
            .Columns = .Columns & sUds

            ' "1 = 1" lets every later condition begin with " AND ", whether it comes from
            ' FormatEntrySQLWhere, the immunization date filter or LogicalGroupSQL.
            .Where = " where 1 = 1 "
            .Where = .Where & FormatEntrySQLWhere(sDemographicTmpTbl)

            ' If gacColumns is still smaller than the patient column count, it is grown to that
            ' size and slots 1 to 21 get a width of 1. This happens only in that case; otherwise
            ' the existing widths are kept.
            If mobjUtility.GetUpper(gacColumns) < iStaticColumnNum Then
                CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                For lCounter = 1 To 21
                    gacColumns(lCounter).ColumnWidth = 1
                Next lCounter
            End If
            ' Every slot up to the current count is tagged "Patients", including slots for the
            ' optional UDS fields.
            For lCounter = 1 To iStaticColumnNum
                gacColumns(lCounter).TabName = "Patients"
            Next lCounter

            ' check PatientChart tab to see if any column values were selected for this tab.

            If Not gcReport Is Nothing And gcReport.Tabs.Count > 0 Then

                '           Diagnosis
                If gcReport.Tabs("Diagnosis").Dirty Then
                    ' Diagnosis adds 10 columns. The slot range tagged is the last 10 up to the
                    ' new total; from 21 the total becomes 31 and slots 22 to 31 are tagged,
                    ' matching the 10 fields appended next.
                    iStaticColumnNum = iStaticColumnNum + 10
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 9) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Diagnosis"
                    Next lCounter
                    .Columns = .Columns & "," & sDiagnosisTmpTbl & ".icd9cm_code_id," & sDiagnosisTmpTbl & ".description, "
                    .Columns = .Columns & sDiagnosisTmpTbl & ".date_diagnosed, " & sDiagnosisTmpTbl & ".date_resolved, "
                    .Columns = .Columns & sDiagnosisTmpTbl & ".date_onset_sympt," & sDiagnosisTmpTbl & ".note, " & sDiagnosisTmpTbl & ".chronic_ind, "
                    .Columns = .Columns & sDiagnosisTmpTbl & ".severity_description," & sDiagnosisTmpTbl & ".status_description, "
                    .Columns = .Columns & sDiagnosisTmpTbl & ".create_timestamp"
                    ' For "never had" the join is a left join on person_id alone, so patients with
                    ' no diagnosis rows stay in the result.
                    If gcReport.Tabs("Diagnosis").PatientHaveNeverHad Then
                        .Table = .Table & " Left Join " & sDiagnosisTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sDiagnosisTmpTbl & ".person_id )"
                    Else
                        ' Otherwise, a left join is used when the tab is part of a logical group
                        ' or the no-active-problems filter is set, so patients without matching
                        ' rows are kept. An inner join drops them. Both forms match practice_id as
                        ' well as person_id.
                        If (gcReport.Tabs("Diagnosis").LogicalGroupMember Or gcReport.Tabs("Diagnosis").Columns("no_active_problems").FieldFilter_Renamed) Then
                            .Table = .Table & "  Left Join "
                        Else
                            .Table = .Table & " Inner Join "
                        End If
                        .Table = .Table & sDiagnosisTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sDiagnosisTmpTbl & ".person_id "
                        .Table = .Table & " AND " & sDemographicTmpTbl & ".practice_id = " & sDiagnosisTmpTbl & ".practice_id )"
                    End If
                ElseIf gcReport.Tabs("Diagnosis").Dirty = 0 Then
                    ' A tab that is not dirty has its report columns taken out through
                    ' RemoveColumns.
                    Call RemoveColumns("Diagnosis")
                End If


                '           Problems
                If gcReport.Tabs("Problems").Dirty Then
                    ' Problems adds 12 columns; from 21 the total becomes 33 and slots 22 to 33
                    ' are tagged. Its join rules are the same as for Diagnosis.
                    iStaticColumnNum = iStaticColumnNum + 12
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 11) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Problems"
                    Next lCounter
                    .Columns = .Columns & "," & sProblemsTmpTbl & ".chronic_ind," & sProblemsTmpTbl & ".clinical_status_id, " & sProblemsTmpTbl & ".description, "
                    .Columns = .Columns & sProblemsTmpTbl & ".onset_date, " & sProblemsTmpTbl & ".user_data," & sProblemsTmpTbl & ".resolved_date, " & sProblemsTmpTbl & ".resolved_reason, "
                    .Columns = .Columns & sProblemsTmpTbl & ".secondary_condition_ind, " & sProblemsTmpTbl & ".side_id," & sProblemsTmpTbl & ".site," & sProblemsTmpTbl & ".problem_status_id, "
                    .Columns = .Columns & sProblemsTmpTbl & ".create_timestamp"
                    If gcReport.Tabs("Problems").PatientHaveNeverHad Then
                        .Table = .Table & " Left Join " & sProblemsTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sProblemsTmpTbl & ".person_id )"
                    Else
                        If (gcReport.Tabs("Problems").LogicalGroupMember Or gcReport.Tabs("Problems").Columns("no_active_problems").FieldFilter_Renamed) Then
                            .Table = .Table & "  Left Join "
                        Else
                            .Table = .Table & " Inner Join "
                        End If
                        .Table = .Table & sProblemsTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sProblemsTmpTbl & ".person_id "
                        .Table = .Table & " AND " & sDemographicTmpTbl & ".practice_id = " & sProblemsTmpTbl & ".practice_id )"
                    End If
                ElseIf gcReport.Tabs("Problems").Dirty = 0 Then
                    Call RemoveColumns("Problems")
                End If

                '           Procedure
                If gcReport.Tabs("Procedure").Dirty Then
                    ' Procedure adds 13 columns. Its left join is chosen only for "never had" or
                    ' logical group membership, and a Procedure tab that is not dirty has no
                    ' removal branch.
                    iStaticColumnNum = iStaticColumnNum + 13
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 12) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Procedure"
                    Next lCounter
                    .Columns = .Columns & "," & sProcedureTmpTbl & ".cpt4_code_id," & sProcedureTmpTbl & ".service_item_desc, "
                    .Columns = .Columns & sProcedureTmpTbl & ".service_date"
                    .Columns = .Columns & "," & sProcedureTmpTbl & ".date_resolved," & sProcedureTmpTbl & ".amount," & sProcedureTmpTbl & ".place_of_service," & sProcedureTmpTbl & ".note"
                    .Columns = .Columns & "," & sProcedureTmpTbl & ".referring_provider_name," & sProcedureTmpTbl & ".accept_assign_ind"
                    .Columns = .Columns & "," & sProcedureTmpTbl & ".suppress_billing_ind"
                    .Columns = .Columns & "," & sProcedureTmpTbl & ".provider_description"
                    .Columns = .Columns & "," & sProcedureTmpTbl & ".payer_name, " & sProcedureTmpTbl & ".create_timestamp"
                    If gcReport.Tabs("Procedure").PatientHaveNeverHad Then
                        .Table = .Table & " Left Join " & sProcedureTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sProcedureTmpTbl & ".person_id )"
                    Else
                        If gcReport.Tabs("Procedure").LogicalGroupMember Then
                            .Table = .Table & "  Left Join "
                        Else
                            .Table = .Table & " Inner Join "
                        End If
                        .Table = .Table & sProcedureTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sProcedureTmpTbl & ".person_id "
                        .Table = .Table & " AND " & sDemographicTmpTbl & ".practice_id = " & sProcedureTmpTbl & ".practice_id )"
                    End If
                End If

                '           Allergy
                If gcReport.Tabs("Allergy").Dirty Then
                    ' Allergy adds 7 columns. Outside "never had", a left join is used when the
                    ' no-unresolved-allergies value is above zero, so patients with no open
                    ' allergy rows are kept.
                    iStaticColumnNum = iStaticColumnNum + 7
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 6) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Allergy"
                    Next lCounter
                    .Columns = .Columns & "," & sAllergyTmpTbl & ".allergy_description, " & sAllergyTmpTbl & ".allergy_type "
                    .Columns = .Columns & "," & sAllergyTmpTbl & ".rxn_desc, " & sAllergyTmpTbl & ".date_onset "
                    .Columns = .Columns & "," & sAllergyTmpTbl & ".date_resolved, " & sAllergyTmpTbl & ".allergy_comment, " & sAllergyTmpTbl & ".create_timestamp "
                    If gcReport.Tabs("Allergy").PatientHaveNeverHad Then
                        .Table = .Table & " Left Join" & " " & sAllergyTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sAllergyTmpTbl & ".person_id )"
                    Else
                        If gcReport.Tabs("Allergy").Columns("no_unresolved_allergies_ind").FieldValue > 0 Then
                            .Table = .Table & " LEFT" & " Join "
                        Else
                            .Table = .Table & " INNER" & " Join "
                        End If
                        .Table = .Table & sAllergyTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sAllergyTmpTbl & ".person_id "
                        .Table = .Table & " AND " & sDemographicTmpTbl & ".practice_id = " & sAllergyTmpTbl & ".practice_id )"
                    End If
                End If

                '           Medication
                If gcReport.Tabs("Medication").Dirty Then
                    ' Medication adds 24 columns, the largest block; the no-active-medications
                    ' filter switches the join to a left join, as the no-active-problems filter
                    ' does for Diagnosis.
                    iStaticColumnNum = iStaticColumnNum + 24
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 23) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Medication"
                    Next lCounter
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".brand_name," & sMedicationTmpTbl & ".generic_name"
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".dose," & sMedicationTmpTbl & ".dose_form_desc"
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".rx_quanity," & sMedicationTmpTbl & ".sig_desc"
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".lot_number," & sMedicationTmpTbl & ".prn_reason"
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".expiration_date," & sMedicationTmpTbl & ".prescribed_else_location "
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".route_desc," & sMedicationTmpTbl & ".med_cat_class_desc," & sMedicationTmpTbl & ".start_date"
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".date_stopped," & sMedicationTmpTbl & ".date_last_refilled "
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".rx_units, " & sMedicationTmpTbl & ".rx_refills "
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".last_audit_type, " & sMedicationTmpTbl & ".duration "
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".provider_description, " & sMedicationTmpTbl & ".location_name "
                    .Columns = .Columns & "," & sMedicationTmpTbl & ".diagnosis_code, " & sMedicationTmpTbl & ".diagnosis_description," & sMedicationTmpTbl & ".create_timestamp"
                    If gcReport.Tabs("Medication").PatientHaveNeverHad Then
                        .Table = .Table & " Left Join " & sMedicationTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sMedicationTmpTbl & ".person_id )"
                    Else
                        If (gcReport.Tabs("Medication").LogicalGroupMember Or gcReport.Tabs("Medication").Columns("no_active_medications_ind").FieldFilter_Renamed) Then
                            .Table = .Table & " Left Join "
                        Else
                            .Table = .Table & " Inner Join "
                        End If
                        .Table = .Table & sMedicationTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sMedicationTmpTbl & ".person_id "
                        .Table = .Table & " AND " & sDemographicTmpTbl & ".practice_id = " & sMedicationTmpTbl & ".practice_id )"
                    End If
                End If

                '           Laboratory
                If gcReport.Tabs("Laboratory").Dirty Then
                    ' Laboratory has three layouts. TabReportID 1 adds 13 columns, the
                    ' immunization order type adds 21, and any other case adds 7. Example: with
                    ' immunizations and a starting total of 21, the total becomes 42 and slots 22
                    ' to 42 are tagged "Laboratory".
                    If gcReport.Tabs("Laboratory").TabReportID = 1 Then 'screening order report
                        iStaticColumnNum = iStaticColumnNum + 13
                        CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                        For lCounter = (iStaticColumnNum - 12) To iStaticColumnNum
                            gacColumns(lCounter).TabName = "Laboratory"
                        Next lCounter
                        .Columns = .Columns & "," & sLabTmpTbl & ".test_desc," & sLabTmpTbl & ".coll_date_time"
                        .Columns = .Columns & "," & sLabTmpTbl & ".ngn_status"
                        .Columns = .Columns & "," & sLabTmpTbl & ".test_status"
                        .Columns = .Columns & "," & sLabTmpTbl & ".result_desc"
                        .Columns = .Columns & "," & sLabTmpTbl & ".observ_value"
                        .Columns = .Columns & "," & sLabTmpTbl & ".units," & sLabTmpTbl & ".ref_range"
                        .Columns = .Columns & "," & sLabTmpTbl & ".abnorm_flags," & sLabTmpTbl & ".obs_date_time"
                        .Columns = .Columns & "," & sLabTmpTbl & ".provider_description," & sLabTmpTbl & ".external_system_name"
                        .Columns = .Columns & "," & sLabTmpTbl & ".ordered_elsewhere_ind"
                    ElseIf gcReport.Tabs("Laboratory").OrderTypeSelect = ZALRONIXTab.OrderType.Immunization Then
                        iStaticColumnNum = iStaticColumnNum + 21
                        CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                        For lCounter = (iStaticColumnNum - 20) To iStaticColumnNum
                            gacColumns(lCounter).TabName = "Laboratory"
                        Next lCounter
                        .Columns = .Columns & "," & sLabTmpTbl & ".vaccine_desc," & sLabTmpTbl & ".order_date"
                        .Columns = .Columns & "," & sLabTmpTbl & ".ngn_status," & sLabTmpTbl & ".verbal_order_ind"
                        .Columns = .Columns & "," & sLabTmpTbl & ".error_ind," & sLabTmpTbl & ".vaccine_status"
                        .Columns = .Columns & "," & sLabTmpTbl & ".administer_by," & sLabTmpTbl & ".completion_date"
                        .Columns = .Columns & "," & sLabTmpTbl & ".provider_description," & sLabTmpTbl & ".external_system_name"
                        .Columns = .Columns & "," & sLabTmpTbl & ".vfc_desc," & sLabTmpTbl & ".manufacturer_name"

                        .Columns = .Columns & "," & sLabTmpTbl & ".lot_num," & sLabTmpTbl & ".expiration_date," & sLabTmpTbl & ".vfc_code"
                        .Columns = .Columns & "," & sLabTmpTbl & ".wasted_reason," & sLabTmpTbl & ".wasted_date"
                        .Columns = .Columns & "," & sLabTmpTbl & ".vfc_ind," & sLabTmpTbl & ".site," & sLabTmpTbl & ".ndc_id," & sLabTmpTbl & ".ageofpatient"
                        ' Only the immunization layout adds a completion date condition, and only
                        ' when a date filter is set on that column. It relies on the "1 = 1" base
                        ' to start with " AND ".
                        If gcReport.Tabs("Laboratory").Columns("completion_date").FieldFilterDate_Renamed > 0 Then
                            .Where = .Where & " AND " & gcReport.Tabs("Laboratory").Columns("completion_date").SQLWhere(sLabTmpTbl)
                        End If
                    Else
                        iStaticColumnNum = iStaticColumnNum + 7
                        CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                        For lCounter = (iStaticColumnNum - 6) To iStaticColumnNum
                            gacColumns(lCounter).TabName = "Laboratory"
                        Next lCounter
                        .Columns = .Columns & "," & sLabTmpTbl & ".test_desc," & sLabTmpTbl & ".coll_date_time"
                        .Columns = .Columns & "," & sLabTmpTbl & ".ngn_status"
                        .Columns = .Columns & "," & sLabTmpTbl & ".test_status"
                        .Columns = .Columns & "," & sLabTmpTbl & ".provider_description," & sLabTmpTbl & ".external_system_name"
                        .Columns = .Columns & "," & sLabTmpTbl & ".ordered_elsewhere_ind"
                    End If
                    ' The lab join matches on person_id only. It is a left join when any of the
                    ' have-had, never-had or not-had flags is set, and an inner join otherwise,
                    ' which keeps only patients with lab rows.
                    If gcReport.Tabs("Laboratory").PatientHaveHad Or gcReport.Tabs("Laboratory").PatientHaveNeverHad Or gcReport.Tabs("Laboratory").PatientHaveNotHad Then
                        'have had patients always have observed values if there are any
                        .Table = .Table & " Left Join " & sLabTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sLabTmpTbl & ".person_id )"
                    Else
                        .Table = .Table & " Inner Join " & sLabTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sLabTmpTbl & ".person_id )"
                    End If
                End If

                '           Providers
                If gcReport.Tabs("Providers").Dirty Then
                    ' Providers adds 9 columns: rendering, referring and primary care provider
                    ' names and phones, plus encounter time, number and location.
                    iStaticColumnNum = iStaticColumnNum + 9
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 8) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Providers"
                    Next lCounter

                    .Columns = .Columns & "," & sPrTmpTbl & ".rendering_description," & sPrTmpTbl & ".rendering_phone "
                    .Columns = .Columns & "," & sPrTmpTbl & ".refer_description," & sPrTmpTbl & ".refer_phone "
                    .Columns = .Columns & "," & sPrTmpTbl & ".enc_timestamp," & sPrTmpTbl & ".enc_nbr "
                    .Columns = .Columns & "," & sPrTmpTbl & ".location_name "
                    .Columns = .Columns & "," & sPrTmpTbl & ".pcp_description," & sPrTmpTbl & ".pcp_phone "

                    ' When any of the four detail tabs is dirty, provider rows are matched to
                    ' those tabs' encounters by enc_id instead of by patient. Example: with
                    ' Laboratory and Diagnosis dirty, the condition reads "<lab>.enc_id =
                    ' <pr>.enc_id  AND <diag>.enc_id = <pr>.enc_id ", with bAnd supplying the AND.
                    If gcReport.Tabs("Medication").Dirty Or gcReport.Tabs("Laboratory").Dirty Or gcReport.Tabs("Procedure").Dirty Or gcReport.Tabs("Diagnosis").Dirty Then
                        .Table = .Table & " Inner Join " & sPrTmpTbl & " ON ("
                        If gcReport.Tabs("Laboratory").Dirty Then
                            If bAnd Then .Table = .Table & " AND "
                            .Table = .Table & sLabTmpTbl & ".enc_id = " & sPrTmpTbl & ".enc_id "
                            bAnd = True
                        End If
                        If gcReport.Tabs("Medication").Dirty Then
                            If bAnd Then .Table = .Table & " AND "
                            .Table = .Table & sMedicationTmpTbl & ".enc_id = " & sPrTmpTbl & ".enc_id "
                            bAnd = True
                        End If
                        If gcReport.Tabs("Procedure").Dirty Then
                            If bAnd Then .Table = .Table & " AND "
                            .Table = .Table & sProcedureTmpTbl & ".enc_id = " & sPrTmpTbl & ".enc_id "
                            bAnd = True
                        End If
                        If gcReport.Tabs("Diagnosis").Dirty Then
                            If bAnd Then .Table = .Table & " AND "
                            .Table = .Table & sDiagnosisTmpTbl & ".enc_id = " & sPrTmpTbl & ".enc_id "
                            bAnd = True
                        End If
                        .Table = .Table & ")"
                    Else
                        ' With no encounter-bearing tab dirty, providers are joined to the patient
                        ' by person_id.
                        .Table = .Table & " Inner Join " & sPrTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sPrTmpTbl & ".person_id )"

                    End If
                End If

                '           Payers
                If gcReport.Tabs("Payers").Dirty Then
                    ' Payers adds 4 columns and is always an inner join, so patients without payer
                    ' rows drop out once this tab is dirty.
                    iStaticColumnNum = iStaticColumnNum + 4
                    CreateReportColumns(iStaticColumnNum, iColumnNum, False)
                    For lCounter = (iStaticColumnNum - 3) To iStaticColumnNum
                        gacColumns(lCounter).TabName = "Payers"
                    Next lCounter
                    .Columns = .Columns & "," & sPayersTmpTbl & ".payer_name"
                    .Columns = .Columns & "," & sPayersTmpTbl & ".payer_city"
                    .Columns = .Columns & "," & sPayersTmpTbl & ".payer_state"
                    .Columns = .Columns & "," & sPayersTmpTbl & ".payer_zip"
                    .Table = .Table & " Inner Join " & sPayersTmpTbl & " ON (" & sDemographicTmpTbl & ".person_id = " & sPayersTmpTbl & ".person_id )"
                End If

                ' A final join comes from SetupSqlJoin. Mode 2 is used with the Providers temp
                ' table when that tab is dirty and named; mode 1 is used with the demographic
                ' table when gcReport has tables. If neither case holds, nothing is added.
                If (gcReport.Tabs("Providers").Dirty And Len(gcReport.Tabs("Providers").TempTableName) > 0) Then
                    .Table = .Table & SetupSqlJoin(gcReport.Tabs("Providers").TempTableName, 2)

                ElseIf Len(sDemographicTmpTbl) > 0 And gcReport.Tables.Count > 0 Then

                    .Table = .Table & SetupSqlJoin(sDemographicTmpTbl, 1)

                End If
            End If

            'If the user wants only the most recent record, then an inner join is needed.
            If bCreateTempTable = True And Not (gcReport Is Nothing) And sDemographicTmpTbl.Length > 0 Then
                ' The report's logical group conditions are appended to the where clause here, and
                ' only here, so they apply only when this final block runs.
                .Where = .Where & LogicalGroupSQL(gcReport.Where)

                ' In mode 1, each selected table contributes a join that keeps only its latest row
                ' per person.
                If gcReport.MostRecentRecords = 1 Then ' if only most recent test is to be selected
                    For lCounter2 = 0 To (gcReport.Tables.Count - 1)
                        If gcReport.Tables(lCounter2).Selected Then
                            ' Setting sWhere to Nothing means that a table failing the next test
                            ' appends nothing, because concatenating Nothing in VB yields an empty
                            ' string.
                            sWhere = Nothing

                            ' Only a table whose TableName is its TemplateName followed by "_"
                            ' gets the join. The alias carries the loop index (index 3 gives
                            ' "template_table3"), so joins for several tables do not clash.
                            If gcReport.Tables(lCounter2).TemplateName & "_" = gcReport.Tables(lCounter2).TableName Then 'we only need to group by the main table
                                sWhere = " Inner Join (select person_id,max(modify_timestamp) create_time "
                                sWhere = sWhere & " from " & gcReport.Tables(lCounter2).TableName & " "
                                sWhere = sWhere & " group by person_id)"
                                sWhere = sWhere & " template_table" & lCounter2

                                sWhere = sWhere & " ON (" & gcReport.Tables(lCounter2).TableName & ".person_id = "
                                sWhere = sWhere & "template_table" & lCounter2 & ".person_id"

                                ' The row whose modify_timestamp equals the person's maximum is
                                ' kept, so two rows that share that exact timestamp both survive.
                                sWhere = sWhere & " AND " & gcReport.Tables(lCounter2).TableName & ".modify_timestamp = "
                                sWhere = sWhere & "template_table" & lCounter2 & ".create_time) "
                            End If
                            .Table = .Table & sWhere
                        End If
                    Next lCounter2
                    ' sColumns is appended in all three branches, after the tab columns, so
                    ' caller-supplied columns always come last in the select list.
                    If Len(sColumns) > 0 Then
                        .Columns = .Columns & ", " & sColumns
                    End If

                    ' All three branches sort by last name and then first name of the demographic
                    ' table.
                    .OrderBy = "order by " & sDemographicTmpTbl & ".last_name, " & sDemographicTmpTbl & ".first_name"
                ElseIf gcReport.MostRecentRecords = 2 Then ' if most recent encounter records is to be selected
                    For lCounter2 = 0 To (gcReport.Tables.Count - 1)
                        If gcReport.Tables(lCounter2).Selected Then
                            If gcReport.Tables(lCounter2).TemplateType = "mrpopup" Or gcReport.Tables(lCounter2).TemplateType = "medical_records" Or gcReport.Tables(lCounter2).TemplateType = "mrpopup_ex" Then
                                sWhere = Nothing

                                If gcReport.Tables(lCounter2).TemplateName & "_" = gcReport.Tables(lCounter2).TableName Then 'we only need to group by the main table
                                    ' The ON clause names patient_encounter directly, so that
                                    ' table has to be part of .Table already for the generated SQL
                                    ' to run.
                                    sWhere = sWhere & " INNER JOIN (select person_id,max(enc_timestamp) enc_date from patient_encounter "
                                    sWhere = sWhere & " group by person_id) patient_enc" & lCounter2

                                    sWhere = sWhere & " ON (patient_encounter.person_id = patient_enc" & lCounter2
                                    sWhere = sWhere & ".person_id and patient_encounter.enc_timestamp = patient_enc" & lCounter2 & ".enc_date)"
                                End If
                                .Table = .Table & sWhere
                            End If
                        End If
                    Next lCounter2
                    If Len(sColumns) > 0 Then
                        .Columns = .Columns & ", " & sColumns
                    End If

                    .OrderBy = "order by " & sDemographicTmpTbl & ".last_name, " & sDemographicTmpTbl & ".first_name"

                Else
                    ' Any other MostRecentRecords value adds no recency joins, only the caller
                    ' columns and the sort order.
                    If Len(sColumns) > 0 Then
                        .Columns = .Columns & ", " & sColumns
                    End If
                    .OrderBy = "order by " & sDemographicTmpTbl & ".last_name, " & sDemographicTmpTbl & ".first_name"
                End If
            End If
        End With

' Common exit for both the normal path and the error path.
L0:
        Exit Sub

L1:
        ' Records the routine's name as the error source before logging, and Resume L0 clears the
        ' error and leaves the routine normally, so the caller gets no exception.
        Err.Source = "modPatient.BuildTransType"
        WriteErrorLog(Err, "")
        Resume L0

    End Sub

End Module
