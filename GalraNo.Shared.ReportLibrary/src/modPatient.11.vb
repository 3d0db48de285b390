' Builds the SQL text that creates and fills the demographic and procedure temp tables for a
' report, plus the clause that filters procedures by chosen codes. Every method reads the global
' gcReport; its tabs (Diagnosis, Problems, Procedure, Allergy, Medication, Laboratory, Providers,
' Payers) decide which filters are added. The two table builders return their statements through
' ByRef parameters and do not run them. The demographic INSERT narrows patients by membership in
' the other tabs' temp tables, so those tables must exist and be filled before that statement
' runs. ProcedureTable calls ProcedureWhereSelectedSQL with the alias "pp" to append the chosen
' procedure codes. Errors in the two builders are logged and swallowed, which can leave their
' outputs empty or partial.
Imports GalraNo.[Shared].ReportLibrary.modMain
Imports GalraNo.Data

Partial Module modPatient

    ''' <summary>
    ''' Produces a CREATE TABLE statement for DemographicTmpTbl and an INSERT that fills it from
    ''' DemographicSQL(). The INSERT is then narrowed by one fragment per dirty tab, matching
    ''' patients against the temp table names passed in. The temp table parameters are only read,
    ''' even though they are passed ByRef.
    ''' </summary>
    Private Sub DemographicTable(ByVal DemographicTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByRef AllergyTmpTbl As String, ByRef DiagnosisTmpTbl As String, ByRef ProblemsTmpTbl As String, ByRef MedicationTmpTbl As String, ByRef ProcedureTmpTbl As String, ByRef LabTmpTbl As String, ByRef ProviderTmpTbl As String, ByRef MedIDTmpTbl As String, ByRef AllergyIDTmpTbl As String, ByRef PayerTmpTbl As String)
        ' Any runtime error jumps to L1, which logs it and exits. CreateTableSQL keeps whatever it
        ' held at that point, and InsertIntoSQL stays empty because it is assigned only at the
        ' very end.
        On Error GoTo L1
        Dim SelectSQL As String
        ' Becomes True once the first tab flagged as a logical group member has been appended.
        ' Each later member is then joined with OR instead of AND.
        Dim LogicalOrUsed As Boolean = False
        Dim OrderType As String
        ' Outputs are cleared first so a caller never sees text left from an earlier call.
        CreateTableSQL = String.Empty
        InsertIntoSQL = String.Empty
        ' Set by the scan of gcReport.Columns near the end. When any column uses OR, the per-table
        ' OR block is skipped.
        Dim IsLogicalGroupMemberFound As Boolean
        Dim i As Short
        Dim ColCount As Short
        '---Create Table sql---
        SelectSQL = "create table " & DemographicTmpTbl & "  ( "
        SelectSQL = SelectSQL & "person_id uniqueidentifier not null, first_name varchar(200) null, middle_name varchar(200) null, "
        SelectSQL = SelectSQL & "last_name varchar(200) null, sex varchar(500) null, date_of_birth char(18) null,"
        SelectSQL = SelectSQL & "age int null, "
        SelectSQL = SelectSQL & " race varchar(1000) null, "
        SelectSQL = SelectSQL & "expired_ind char(10) null, address_line_1 varchar(max) null,"
        SelectSQL = SelectSQL & "address_line_2 varchar(200) null,city varchar(200) null, state varchar(100) null, zip varchar(20) null,"
        SelectSQL = SelectSQL & "home_phone varchar(50) null, person_nbr char(200), contact_pref_desc varchar(500) null, "
        SelectSQL = SelectSQL & "med_rec_nbr char(40) null,guar_id uniqueidentifier null, practice_id char(18) null, practice_name varchar(500) null"
        SelectSQL = SelectSQL & ",ethnicity char(300) null, patient_status_description varchar(500) null ,risk_level char(20) null, enrollment_status varchar(50) null"
        ' The text of PatientChartColumnsDefinition() is placed right after the enrollment_status
        ' column and before the closing parenthesis, with no separator added here.
        SelectSQL = SelectSQL & PatientChartColumnsDefinition()
        SelectSQL = SelectSQL & " )"
        CreateTableSQL = SelectSQL

        '------Insert into sql----
        SelectSQL = String.Empty

        ' Every fragment appended below is plain text added to the end of this statement, so the
        ' order of the tab blocks is the order of the conditions.
        SelectSQL = "INSERT into " & DemographicTmpTbl & " " & DemographicSQL()

        ' Diagnosis tab: adds filters only when the user changed it (Dirty). The flag column
        ' no_active_problems then adds its own condition after the had/never-had logic.
        Dim tTab As ZALRONIXTab = gcReport.Tabs("Diagnosis")
        If tTab.Dirty() Then

            ' An empty flag is normalised to 0 before the numeric comparisons below, so "no flag
            ' chosen" behaves like 0.
            If String.IsNullOrEmpty(tTab.Columns("no_active_problems").FieldValue.ToString()) Then
                tTab.Columns("no_active_problems").FieldValue = 0
            End If

            If gcReport.Tabs("Diagnosis").LogicalGroupMember Then
                ' The first logical member appends " AND 1 = 1 " and later ones append " OR 1 = 1
                ' ". For example, if Diagnosis and Problems are both members, Diagnosis adds AND 1
                ' = 1 and sets LogicalOrUsed, and Problems then adds OR 1 = 1.
                If gcReport.Tabs("Diagnosis").LogicalGroupMember And LogicalOrUsed Then
                    SelectSQL = SelectSQL & " OR 1 = 1 "
                Else
                    SelectSQL = SelectSQL & " AND 1 = 1 "
                End If
                ' Only when the flag is 0 does the patient have to appear in the diagnosis temp
                ' table. Values 1 and 2 rely on the flag condition added below instead.
                If tTab.Columns("no_active_problems").FieldValue = 0 Then
                    'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                    SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & DiagnosisTmpTbl & ")"
                End If

                ' Once True, the flag is never reset, so every later group member in this call is
                ' OR-joined.
                If Not LogicalOrUsed Then
                    LogicalOrUsed = gcReport.Tabs("Diagnosis").LogicalGroupMember
                End If
            Else
                ' Not binds tighter than And, so this reads (not "have had") and "have never had":
                ' an exclusion-only search.
                If Not tTab.PatientHaveHad And tTab.PatientHaveNeverHad Then
                    ' With no code selection in TabSQL, the patient is excluded for having any
                    ' diagnosis at all. Otherwise only patients found in the diagnosis temp table
                    ' are excluded.
                    If Len(tTab.TabSQL) = 0 Then
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from patient_diagnosis) "
                    Else
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from " & DiagnosisTmpTbl & ")"
                    End If
                Else
                    ' "Have had" only: an inclusion against the temp table, skipped when the
                    ' no_active_problems flag is 1 or 2.
                    If tTab.PatientHaveHad And Not tTab.PatientHaveNeverHad Then
                        If tTab.Columns("no_active_problems").FieldValue = 0 Then
                            'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & DiagnosisTmpTbl & ")"
                        End If
                    ElseIf tTab.PatientHaveHad And tTab.PatientHaveNeverHad Then
                        If tTab.Columns("no_active_problems").FieldValue = 0 Then
                            'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & DiagnosisTmpTbl & ")"
                        End If
                        ' Both options chosen. The result is the patients who have matching
                        ' diagnoses UNION ALL a second DemographicSQL() select of patients with
                        ' none. Everything appended after this point becomes part of that second
                        ' SELECT.
                        SelectSQL = SelectSQL & " UNION ALL " & DemographicSQL()
                        ' The second half filters on the person alias rather than patient.
                        SelectSQL = SelectSQL & " AND person.person_id not in (select distinct person_id from patient_diagnosis"
                        If Len(tTab.TabSQL) > 0 Then
                            ' With codes selected, the second half excludes only patients holding
                            ' one of the icd9cm_code_id values returned by TabSQL, wrapped as the
                            ' derived table mytable. Without codes, it excludes anyone with any
                            ' diagnosis.
                            SelectSQL = SelectSQL & " Where icd9cm_code_id in ( select icd9cm_code_id from (" & tTab.TabSQL & ")mytable)"
                        End If
                        SelectSQL = SelectSQL & ")"
                    Else
                        If tTab.Columns("no_active_problems").FieldValue = 0 Then
                            'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & DiagnosisTmpTbl & ")"
                        End If
                    End If
                End If
            End If
            ' Flag 2 keeps patients marked 'Y' for no active problems. Flag 1 keeps those not
            ' marked 'Y', treating NULL as not marked. Flag 0 adds nothing here.
            If tTab.Columns("no_active_problems").FieldValue > 0 Then
                If tTab.Columns("no_active_problems").FieldValue = 2 Then
                    SelectSQL = SelectSQL & " AND patient.no_active_problems = 'Y'"
                ElseIf tTab.Columns("no_active_problems").FieldValue = 1 Then
                    SelectSQL = SelectSQL & " AND (patient.no_active_problems <> 'Y' OR patient.no_active_problems is NULL) "
                End If
            End If
        End If
        ' Each tab reference is released before the next tab is fetched into its own variable.
        tTab = Nothing
        Dim PatientProblemsTabs As ZALRONIXTab
        PatientProblemsTabs = gcReport.Tabs("Problems")
        If PatientProblemsTabs.Dirty Then
            ' As a logical group member, Problems adds only the 1 = 1 marker and no temp table
            ' test, and it has no no-active flag.
            If gcReport.Tabs("Problems").LogicalGroupMember Then
                If gcReport.Tabs("Problems").LogicalGroupMember And LogicalOrUsed Then
                    SelectSQL = SelectSQL & " OR 1 = 1 "
                Else
                    SelectSQL = SelectSQL & " AND 1 = 1 "
                End If
                If Not LogicalOrUsed Then
                    LogicalOrUsed = gcReport.Tabs("Problems").LogicalGroupMember
                End If
            Else


                ' Exclusion only: with an empty TabSQL, patients are excluded for having any
                ' problem at all. Otherwise patients in ProblemsTmpTbl are excluded.
                If Not PatientProblemsTabs.PatientHaveHad And PatientProblemsTabs.PatientHaveNeverHad Then
                    If Len(PatientProblemsTabs.TabSQL) = 0 Then
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from patient_problems) "
                    Else
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from " & ProblemsTmpTbl & ")"
                    End If
                Else
                    If PatientProblemsTabs.PatientHaveHad And Not PatientProblemsTabs.PatientHaveNeverHad Then

                        ' Unlike Diagnosis, the Problems inclusion is always added, since this tab
                        ' has no flag column to skip it.
                        SelectSQL = SelectSQL & " AND patient.person_id in ( Select distinct person_id from " & ProblemsTmpTbl & ")"
                    Else
                        If PatientProblemsTabs.PatientHaveHad And PatientProblemsTabs.PatientHaveNeverHad Then

                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & ProblemsTmpTbl & ")"
                            ' Both options chosen: union with a second select of patients without
                            ' matching problems. Later fragments attach to that second select.
                            SelectSQL = SelectSQL & " UNION ALL " & DemographicSQL()
                            SelectSQL = SelectSQL & " AND person.person_id not in (select distinct person_id from patient_problems"
                            If Len(PatientProblemsTabs.TabSQL) > 0 Then
                                ' concept_id is matched against the icd9cm_code_id column that
                                ' TabSQL is expected to return.
                                SelectSQL = SelectSQL & " Where concept_id in ( select icd9cm_code_id from (" & PatientProblemsTabs.TabSQL & ")mytable)"
                            End If
                            SelectSQL = SelectSQL & ")"
                        Else
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & ProblemsTmpTbl & ")"
                        End If
                    End If
                End If
            End If
        End If
        PatientProblemsTabs = Nothing
        Dim PatientProceduresTabs As ZALRONIXTab
        PatientProceduresTabs = gcReport.Tabs("Procedure")
        If PatientProceduresTabs.Dirty Then
            ' For Procedure, a logical member appends the temp table test itself, joined with OR
            ' after an earlier member and with AND otherwise. For example, after Diagnosis has
            ' added AND 1 = 1, this adds " OR patient.person_id IN (...ProcedureTmpTbl)".
            If gcReport.Tabs("Procedure").LogicalGroupMember Then
                If gcReport.Tabs("Procedure").LogicalGroupMember And LogicalOrUsed Then
                    SelectSQL = SelectSQL & " OR "
                Else
                    SelectSQL = SelectSQL & " AND "
                End If
                SelectSQL = SelectSQL & " patient.person_id IN ( Select distinct person_id from " & ProcedureTmpTbl & ")"

                If Not LogicalOrUsed Then
                    LogicalOrUsed = gcReport.Tabs("Procedure").LogicalGroupMember
                End If
            Else
                ' Same never-had rule as the other tabs: the base table patient_procedure is used
                ' when nothing is selected, and ProcedureTmpTbl is used otherwise.
                If Not PatientProceduresTabs.PatientHaveHad And PatientProceduresTabs.PatientHaveNeverHad Then
                    If Len(PatientProceduresTabs.TabSQL) = 0 Then
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from patient_procedure) "
                    Else
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from " & ProcedureTmpTbl & ")"
                    End If
                Else
                    If PatientProceduresTabs.PatientHaveHad And Not PatientProceduresTabs.PatientHaveNeverHad Then

                        SelectSQL = SelectSQL & " AND patient.person_id in ( Select distinct person_id from " & ProcedureTmpTbl & ")"
                    Else
                        If PatientProceduresTabs.PatientHaveHad And PatientProceduresTabs.PatientHaveNeverHad Then

                            SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & ProcedureTmpTbl & ")"
                            SelectSQL = SelectSQL & " UNION ALL " & DemographicSQL()
                            ' The trailing space in this fragment keeps "patient_procedure" apart
                            ' from the following Where or closing parenthesis.
                            SelectSQL = SelectSQL & " AND person.person_id not in (select distinct person_id from patient_procedure "
                            If Len(PatientProceduresTabs.TabSQL) > 0 Then
                                ' Codes for the not-had half come from TabSQL's cpt4_code_id
                                ' column, wrapped as the derived table prtable.
                                SelectSQL = SelectSQL & " Where cpt4_code_id in ( select cpt4_code_id from (" & PatientProceduresTabs.TabSQL & ") as prtable)"
                            End If
                            SelectSQL = SelectSQL & ")"
                        Else
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & ProcedureTmpTbl & ")"
                        End If
                    End If
                End If
            End If
        End If
        PatientProceduresTabs = Nothing
        Dim PatientAllergyTabs As ZALRONIXTab
        PatientAllergyTabs = gcReport.Tabs("Allergy")
        ' Allergy has no logical-group branch, so its conditions are always AND-joined.
        If PatientAllergyTabs.Dirty Then
            If Not PatientAllergyTabs.PatientHaveHad And PatientAllergyTabs.PatientHaveNeverHad Then
                If Len(PatientAllergyTabs.TabSQL) = 0 Then
                    SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from patient_allergy) "
                Else
                    SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from " & AllergyTmpTbl & ")"
                End If
            Else
                If PatientAllergyTabs.PatientHaveHad And Not PatientAllergyTabs.PatientHaveNeverHad Then
                    ' Inclusion against the allergy temp table applies only while the
                    ' no_unresolved_allergies_ind flag is 0. Flags 1 and 2 are handled by the
                    ' block after the had/never-had logic.
                    If PatientAllergyTabs.Columns("no_unresolved_allergies_ind").FieldValue = 0 Then
                        'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                        SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & AllergyTmpTbl & ")"
                    End If
                Else
                    If PatientAllergyTabs.PatientHaveHad And PatientAllergyTabs.PatientHaveNeverHad Then

                        SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & AllergyTmpTbl & ")"
                        SelectSQL = SelectSQL & " UNION ALL " & DemographicSQL()
                        SelectSQL = SelectSQL & " AND person.person_id not in (select distinct person_id from patient_allergy "
                        If Len(PatientAllergyTabs.TabSQL) > 0 Then
                            ' When codes are selected, excluded allergy IDs come from
                            ' AllergyIDTmpTbl and not from the TabSQL text.
                            SelectSQL = SelectSQL & " Where allergy_id in (Select allergy_id from " & AllergyIDTmpTbl & ") "
                        End If
                        SelectSQL = SelectSQL & ")"
                    Else
                        If PatientAllergyTabs.Columns("no_unresolved_allergies_ind").FieldValue = 0 Then
                            'condition added for Bug #23974.
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & AllergyTmpTbl & ")"
                        End If
                    End If
                End If
            End If
            ' Flag 2 requires patient.no_unresolved_allergies_ind = 'Y'. Flag 1 requires anything
            ' other than 'Y', including NULL.
            If PatientAllergyTabs.Columns("no_unresolved_allergies_ind").FieldValue > 0 Then
                If PatientAllergyTabs.Columns("no_unresolved_allergies_ind").FieldValue = 2 Then
                    SelectSQL = SelectSQL & " AND patient.no_unresolved_allergies_ind = 'Y'"
                ElseIf PatientAllergyTabs.Columns("no_unresolved_allergies_ind").FieldValue = 1 Then
                    SelectSQL = SelectSQL & " AND (patient.no_unresolved_allergies_ind <> 'Y' OR patient.no_unresolved_allergies_ind is NULL) "
                End If
            End If
        End If
        PatientAllergyTabs = Nothing
        Dim PatientMedicationTabs As ZALRONIXTab
        PatientMedicationTabs = gcReport.Tabs("Medication")
        If PatientMedicationTabs.Dirty Then
            ' Medication follows the Procedure pattern for logical members: the temp table test is
            ' OR-joined after an earlier member and AND-joined otherwise.
            If gcReport.Tabs("Medication").LogicalGroupMember Then
                If gcReport.Tabs("Medication").LogicalGroupMember And LogicalOrUsed Then
                    SelectSQL = SelectSQL & " OR "
                Else
                    SelectSQL = SelectSQL & " AND "
                End If
                SelectSQL = SelectSQL & " patient.person_id IN ( Select distinct person_id from " & MedicationTmpTbl & ")"

                If Not LogicalOrUsed Then
                    LogicalOrUsed = gcReport.Tabs("Medication").LogicalGroupMember
                End If
            Else
                If Not PatientMedicationTabs.PatientHaveHad And PatientMedicationTabs.PatientHaveNeverHad Then
                    If Len(PatientMedicationTabs.TabSQL) = 0 Then
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from patient_medication) "
                    Else
                        SelectSQL = SelectSQL & " AND patient.person_id not in ( Select distinct person_id from " & MedicationTmpTbl & ")"
                    End If
                Else
                    If PatientMedicationTabs.PatientHaveHad And Not PatientMedicationTabs.PatientHaveNeverHad Then

                        ' The medication temp table inclusion is skipped when the
                        ' no_active_medications_ind flag is 1 or 2.
                        If PatientMedicationTabs.Columns("no_active_medications_ind").FieldValue = 0 Then
                            'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                            SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & MedicationTmpTbl & ")"
                        End If
                    Else
                        ' Both options chosen: union with a second select of patients lacking
                        ' matching medications. Later fragments attach to that second select.
                        If PatientMedicationTabs.PatientHaveHad And PatientMedicationTabs.PatientHaveNeverHad Then
                            SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & MedicationTmpTbl & ")"
                            SelectSQL = SelectSQL & " UNION ALL " & DemographicSQL()
                            SelectSQL = SelectSQL & " AND person.person_id not in (select distinct person_id from patient_medication "
                            If Len(PatientMedicationTabs.TabSQL) > 0 Then
                                ' Excluded medications are limited to the ndc_id values in
                                ' MedIDTmpTbl when the tab has a selection.
                                SelectSQL = SelectSQL & " WHERE ndc_id in ( select ndc_id from " & MedIDTmpTbl & " )"
                            End If
                            SelectSQL = SelectSQL & ")"
                        ElseIf PatientMedicationTabs.PatientHaveHad And PatientMedicationTabs.PatientHaveNotHad Then
                            'condition added for Bug #23974. If Medication/Problem/Allergy Tab Contents any ( Selected ) condition then only look for corresponding temp table.
                            SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & MedicationTmpTbl & ")"
                        Else
                            If PatientMedicationTabs.Columns("no_active_medications_ind").FieldValue = 0 Then
                                'condition added for Bug #23974.
                                SelectSQL = SelectSQL & " AND patient.person_id IN ( Select distinct person_id from " & MedicationTmpTbl & ")"
                            End If
                        End If
                    End If
                End If
            End If

            ' Flag 2 requires no_active_medications_ind = 'Y'. Flag 1 requires anything other than
            ' 'Y', including NULL.
            If PatientMedicationTabs.Columns("no_active_medications_ind").FieldValue > 0 Then
                If PatientMedicationTabs.Columns("no_active_medications_ind").FieldValue = 2 Then
                    SelectSQL = SelectSQL & " AND patient.no_active_medications_ind = 'Y'"
                ElseIf PatientMedicationTabs.Columns("no_active_medications_ind").FieldValue = 1 Then
                    SelectSQL = SelectSQL & " AND (patient.no_active_medications_ind <> 'Y' OR patient.no_active_medications_ind is NULL) "
                End If
            End If
        End If
        PatientMedicationTabs = Nothing
        Dim LabTabs As ZALRONIXTab
        LabTabs = gcReport.Tabs("Laboratory")
        If LabTabs.Dirty Then
            OrderType = String.Empty
            ' Picks the base table used by the never-had tests: imm_nor for immunizations, lab_nor
            ' for laboratory or radiology. Any other order type leaves OrderType empty.
            Select Case gcReport.Tabs("Laboratory").OrderTypeSelect
                Case ZALRONIXTab.OrderType.Immunization
                    OrderType = "imm_nor"
                Case ZALRONIXTab.OrderType.Laboratory, ZALRONIXTab.OrderType.Radiology
                    OrderType = "lab_nor"
            End Select

            ' When both options are chosen, the union is built only if TabSQL is empty. With a
            ' selection, this case appends nothing.
            If LabTabs.PatientHaveHad And LabTabs.PatientHaveNeverHad Then
                If Len(LabTabs.TabSQL) = 0 Then
                    SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & LabTmpTbl & ")"
                    SelectSQL = SelectSQL & " UNION ALL " & DemographicSQL()
                    SelectSQL = SelectSQL & " AND person.person_id not in ( Select distinct person_id from " & OrderType & ") "
                End If
            ElseIf LabTabs.PatientHaveHad And LabTabs.PatientHaveNotHad Then
                SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & LabTmpTbl & ")"
            ElseIf LabTabs.PatientHaveNeverHad Then
                If Len(LabTabs.TabSQL) > 0 Or Len(LabTabs.TabSQL_XREF) > 0 Then
                    SelectSQL = SelectSQL & " AND person.person_id not in ( Select distinct person_id from " & LabTmpTbl & ")"
                Else
                    SelectSQL = SelectSQL & " AND person.person_id not in ( Select distinct person_id from " & OrderType & ") "
                End If
            ElseIf LabTabs.PatientHaveHad Then
                SelectSQL = SelectSQL & " AND person.person_id in ( Select distinct person_id from " & LabTmpTbl & ")"
            End If
        End If
        LabTabs = Nothing

        ' The Providers and Payers tabs only restrict patients to their temp tables; they have no
        ' had/never-had choice.
        If gcReport.Tabs("Providers").Dirty Then
            SelectSQL = SelectSQL & " AND person.person_id in (Select distinct person_id from " & ProviderTmpTbl & ")"
        End If

        If gcReport.Tabs("Payers").Dirty Then
            SelectSQL = SelectSQL & " AND person.person_id in (Select distinct person_id from " & PayerTmpTbl & ")"
        End If

        IsLogicalGroupMemberFound = False
        ' Scans report columns from index 1 upward, skipping index 0, for any column whose ANDOR
        ' setting is SQL_OR.
        For i = 1 To gcReport.Columns.Length - 1
            If (gcReport.Columns(i).ANDOR = GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns.SQL_ANDOR.SQL_OR) Then
                IsLogicalGroupMemberFound = True
            End If
        Next i
        ColCount = 0
        ' With no OR columns, each selected table that has checked template columns adds a
        ' membership test on its alias. The tests are OR-joined inside one AND group.
        If Not IsLogicalGroupMemberFound Then
            For i = 0 To gcReport.Tables.Count - 1
                If gcReport.Tables(i).Selected And (gcReport.Tables(i).Columns.Count > 0) And gcReport.Tables(i).Columns.CheckedTemplateColumns() = True Then
                    ColCount = ColCount + 1
                    ' The first match opens the group and later matches join it. For example,
                    ' tables A and B give " AND ( person.person_id in (...A) OR person.person_id
                    ' in (...B) )".
                    SelectSQL = SelectSQL & IIf(ColCount = 1, " AND (", " OR ")
                    SelectSQL = SelectSQL & " person.person_id in (Select distinct person_id from " & gcReport.Tables(i).TableNameAlias & ")"
                End If
            Next i
        End If
        ' The group is closed only if it was opened, which keeps the parentheses balanced when no
        ' table matched.
        If ColCount > 0 Then
            SelectSQL = SelectSQL & " )"
        End If
        InsertIntoSQL = SelectSQL
L0:
        Exit Sub
' Tags the error with this routine's name for the log, then resumes at L0 to exit.
L1:
        Err.Source = "modPatient.DemographicTable"
        WriteErrorLog(Err, "")
        Resume L0
    End Sub

    ''' <summary>
    ''' Produces a CREATE TABLE statement for ProcedureTmpTbl with a fixed set of columns, plus an
    ''' INSERT…SELECT that fills only the columns the Procedure tab marks as report columns. The
    ''' INSERT column list and the GROUP BY list are built from the same checks in the same order,
    ''' so a new column must be added to both lists and to the CREATE TABLE.
    ''' </summary>
    Private Sub ProcedureTable(ByVal ProcedureTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        On Error GoTo L1
        Dim SelectSQL As String = ""
        ' Outputs start as Nothing; on error, InsertIntoSQL stays Nothing because it is assigned
        ' only at the end.
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing

        'Create Table sql
        SelectSQL = "create table " & ProcedureTmpTbl & "  ( "
        SelectSQL = SelectSQL & "person_id uniqueidentifier not null, enterprise_id char(10) null,practice_id char(10) null,"
        SelectSQL = SelectSQL & "enc_id uniqueidentifier null,uniq_id uniqueidentifier null,"
        SelectSQL = SelectSQL & "cpt4_code_id char(50) null,service_item_desc varchar(200) null, "
        SelectSQL = SelectSQL & "service_date varchar(20) null,date_resolved varchar(20) null, place_of_service char(8) null,"
        SelectSQL = SelectSQL & "note varchar(1000) null,amount numeric(16,2) null, referring_provider_name varchar(400) null,"
        SelectSQL = SelectSQL & "accept_assign_ind char(3) null, suppress_billing_ind char(3) null "
        SelectSQL = SelectSQL & ",provider_description varchar(400) null "
        SelectSQL = SelectSQL & ",payer_name varchar(200) null, create_timestamp datetime null "
        SelectSQL = SelectSQL & " )"

        CreateTableSQL = SelectSQL
        SelectSQL = Nothing

        ' These five key columns are always inserted. By SQL rules, the select list that
        ' ProcedureSQL() supplies must give one value per listed column, in this order.
        SelectSQL = "INSERT into " & ProcedureTmpTbl & " (person_id,enterprise_id,practice_id,enc_id,uniq_id"

        Dim gcTab As ZALRONIXTab
        gcTab = gcReport.Tabs("Procedure")
        ' ColumnExists is checked before indexing gcTab.Columns, so a column the tab does not
        ' define is skipped instead of being looked up by name.
        If ColumnExists("cpt4_code_id", gcTab.Columns) Then
            If gcTab.Columns("cpt4_code_id").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",cpt4_code_id "
            End If
        End If

        If ColumnExists("service_item_desc", gcTab.Columns) Then
            If gcTab.Columns("service_item_desc").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",service_item_desc "
            End If
        End If

        If ColumnExists("service_date", gcTab.Columns) Then
            If gcTab.Columns("service_date").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",service_date "
            End If
        End If

        If ColumnExists("date_resolved", gcTab.Columns) Then
            If gcTab.Columns("date_resolved").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",date_resolved "
            End If
        End If
        If ColumnExists("place_of_service", gcTab.Columns) Then
            If gcTab.Columns("place_of_service").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",place_of_service "
            End If
        End If
        If ColumnExists("note", gcTab.Columns) Then
            If gcTab.Columns("note").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",note "
            End If
        End If
        If ColumnExists("amount", gcTab.Columns) Then
            If gcTab.Columns("amount").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",amount "
            End If
        End If
        If ColumnExists("referring_provider_name", gcTab.Columns) Then
            If gcTab.Columns("referring_provider_name").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",referring_provider_name "
            End If
        End If
        If ColumnExists("accept_assign_ind", gcTab.Columns) Then
            If gcTab.Columns("accept_assign_ind").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",accept_assign_ind "
            End If
        End If
        If ColumnExists("suppress_billing_ind", gcTab.Columns) Then
            If gcTab.Columns("suppress_billing_ind").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",suppress_billing_ind "
            End If
        End If
        If ColumnExists("provider_description", gcTab.Columns) Then
            If gcTab.Columns("provider_description").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",provider_description "
            End If
        End If
        If ColumnExists("payer_name", gcTab.Columns) Then
            If gcTab.Columns("payer_name").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",payer_name "
            End If
        End If
        If ColumnExists("create_timestamp", gcTab.Columns) Then
            If gcTab.Columns("create_timestamp").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",create_timestamp "
            End If
        End If
        gcTab = Nothing
        ' The column list is closed, and the select text from ProcedureSQL() follows it directly.
        SelectSQL = SelectSQL & ")" & ProcedureSQL()
        SelectSQL = SelectSQL & " WHERE pp.practice_id in (" & PracticesList() & ")"
        ' Single quotes in the enterprise ID are doubled so the value stays inside its SQL string
        ' literal.
        SelectSQL = SelectSQL & " AND pp.enterprise_id = '" & Replace(gcReport.EnterpriceID, "'", "''") & "'"
        SelectSQL = SelectSQL & " AND pp.delete_ind = 'N' "
        ' With the Providers tab changed, only encounters returned by ProviderSQLGlobal() are
        ' kept.
        If gcReport.Tabs("Providers").Dirty Then
            SelectSQL = SelectSQL & " AND pp.enc_id IN (" & ProviderSQLGlobal() & ")"
        End If

        ' The free-form filter and the selected-code filter are both built against the "pp" alias
        ' used throughout this query.
        SelectSQL = SelectSQL & " " & ProcedureWhereFilterSQL("pp")
        SelectSQL = SelectSQL & " " & ProcedureWhereSelectedSQL("pp")
        ' The five key columns are grouped unconditionally, matching the fixed part of the INSERT
        ' column list.
        SelectSQL = SelectSQL & " GROUP BY pp.person_id,pp.enterprise_id,pp.practice_id,pp.enc_id,pp.uniq_id "
        gcTab = gcReport.Tabs("Procedure")
        If ColumnExists("cpt4_code_id", gcTab.Columns) Then
            If gcTab.Columns("cpt4_code_id").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.cpt4_code_id "
            End If
        End If

        If ColumnExists("service_item_desc", gcTab.Columns) Then
            If gcTab.Columns("service_item_desc").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.service_item_desc "
            End If
        End If

        If ColumnExists("service_date", gcTab.Columns) Then
            If gcTab.Columns("service_date").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.service_date "
            End If
        End If

        If ColumnExists("date_resolved", gcTab.Columns) Then
            If gcTab.Columns("date_resolved").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.date_resolved "
            End If
        End If
        If ColumnExists("place_of_service", gcTab.Columns) Then
            If gcTab.Columns("place_of_service").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.place_of_service "
            End If
        End If
        If ColumnExists("note", gcTab.Columns) Then
            If gcTab.Columns("note").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.note "
            End If
        End If
        If ColumnExists("amount", gcTab.Columns) Then
            If gcTab.Columns("amount").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.amount "
            End If
        End If
        If ColumnExists("referring_provider_name", gcTab.Columns) Then
            If gcTab.Columns("referring_provider_name").SelectedReportColumn Then
                ' referring_provider_name is grouped by pm.description, the source of that
                ' column's value.
                SelectSQL = SelectSQL & ",pm.description "
            End If
        End If
        If ColumnExists("accept_assign_ind", gcTab.Columns) Then
            If gcTab.Columns("accept_assign_ind").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.accept_assign_ind "
            End If
        End If
        If ColumnExists("suppress_billing_ind", gcTab.Columns) Then
            If gcTab.Columns("suppress_billing_ind").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.suppress_billing_ind "
            End If
        End If
        If ColumnExists("provider_description", gcTab.Columns) Then
            If gcTab.Columns("provider_description").SelectedReportColumn Then
                ' provider_description and payer_name group by the master-table columns, not by pp
                ' columns.
                SelectSQL = SelectSQL & ",provider_mstr.description "
            End If
        End If
        If ColumnExists("payer_name", gcTab.Columns) Then
            If gcTab.Columns("payer_name").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",payer_mstr.payer_name "
            End If
        End If
        If ColumnExists("create_timestamp", gcTab.Columns) Then
            If gcTab.Columns("create_timestamp").SelectedReportColumn Then
                SelectSQL = SelectSQL & ",pp.create_timestamp "
            End If
        End If
        gcTab = Nothing
        ' Only a complete statement is handed back; any earlier error skips this assignment.
        InsertIntoSQL = SelectSQL
L0:
        Exit Sub
' Logs the error under this routine's name and exits through L0.
L1:
        Err.Source = "modPatient.ProcedureTable"
        WriteErrorLog(Err, "")
        Resume L0
    End Sub


    ''' <summary>
    ''' Returns a WHERE fragment that limits TableName's cpt4_code_id to the procedure codes chosen
    ''' on the Procedure tab, or excludes them. TableName is the alias prefix, for example "pp" from
    ''' ProcedureTable. An empty string means no entries were selected.
    ''' </summary>
    Public Function ProcedureWhereSelectedSQL(ByVal TableName As String) As String
        Dim WhereSQL As String = ""
        Dim IsAndOperatorUsed As Boolean = False
        Dim MatchTab As Short

        Dim SelectedSQL As ZALRONIXSelectedSQL
        With gcReport.Tabs("Procedure")
            ' Logical group members skip this first pass; their entries only feed the IN / NOT IN
            ' list below.
            If Not .LogicalGroupMember Then
                MatchTab = 0
                For Each SelectedSQL In .SelectedSQLs
                    ' While MatchTab is still 0, an opening " AND (" is added before the entry's
                    ' own clause. IsAndOperatorUsed records that a closing parenthesis is owed.
                    If MatchTab = 0 Then
                        WhereSQL = WhereSQL & " AND ("
                        IsAndOperatorUsed = True
                    End If
                    ' MatchTab is handed to ProcedureWhereSelectedSQLObject along with the entry
                    ' and alias for each selected entry.
                    WhereSQL = WhereSQL & ProcedureWhereSelectedSQLObject(SelectedSQL, TableName, MatchTab)
                Next SelectedSQL
                SelectedSQL = Nothing
                If IsAndOperatorUsed Then
                    WhereSQL = WhereSQL & ")"
                End If
            End If
            ' The counter is reset so the second pass can tell the first entry from later ones.
            MatchTab = 0
            For Each SelectedSQL In .SelectedSQLs
                MatchTab = MatchTab + 1
                ' An entry with SQL text supplies its codes through that query. An entry without
                ' SQL stands for every code found in patient_procedure.
                If SelectedSQL.SQL.Length > 0 Then
                    If MatchTab = 1 Then
                        ' The first entry alone decides IN or NOT IN from its Include flag. For
                        ' example, entries [Include SQL1, Include SQL2] give " AND pp.cpt4_code_id
                        ' IN((select cpt4_code_id from (SQL1) mytable) UNION ALL (select
                        ' cpt4_code_id from (SQL2) mytable))".
                        WhereSQL = WhereSQL & " AND " & TableName & ".cpt4_code_id " & IIf(SelectedSQL.Include, "IN", "NOT IN")
                        WhereSQL = WhereSQL & "((select cpt4_code_id from (" & SelectedSQL.SQL & ") mytable)"
                    End If
                    ' Later entries add codes only when Include is True. A later excluded entry
                    ' contributes nothing.
                    If MatchTab > 1 And SelectedSQL.Include = True Then
                        WhereSQL = WhereSQL & " UNION ALL (select cpt4_code_id from (" & SelectedSQL.SQL & ") mytable)"
                    End If
                Else
                    ' With no SQL on the first entry, the list starts as every distinct
                    ' cpt4_code_id in patient_procedure.
                    If MatchTab = 1 Then
                        WhereSQL = WhereSQL & " AND " & TableName & ".cpt4_code_id " & IIf(SelectedSQL.Include, "IN", "NOT IN")
                        WhereSQL = WhereSQL & " ( select distinct cpt4_code_id from patient_procedure "
                    End If
                    If MatchTab > 1 And SelectedSQL.Include = True Then
                        WhereSQL = WhereSQL & " UNION ALL " & "select distinct cpt4_code_id from patient_procedure "
                    End If
                End If
            Next SelectedSQL
            SelectedSQL = Nothing
            ' The outer parenthesis is closed only if at least one entry opened it. With no
            ' selected entries, this pass adds nothing.
            If MatchTab > 0 Then
                WhereSQL = WhereSQL & ")"
            End If
        End With
        ' The fragment is returned with a leading " AND ", so callers append it after an existing
        ' WHERE condition.
        ProcedureWhereSelectedSQL = WhereSQL
    End Function

End Module
