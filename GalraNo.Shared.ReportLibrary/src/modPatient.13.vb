Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Security

Partial Module modPatient



    Private Function AllergySQL(ByRef AllergyIDTmpTbl As String) As String
        On Error GoTo ErrorHandler

        Dim AllergyTab As ZALRONIXTab
        Dim SQLResults, CurrentDate As String

        AllergyTab = gcReport.Tabs.Item("Allergy")

        SQLResults = "SELECT pa.person_id, pa.enterprise_id,pa.practice_id,pa.enc_id, " & AllergyColumns() & " From "

        SQLResults = SQLResults & " patient_allergy pa Inner Join allergy_mstr ON "
        SQLResults = SQLResults & " (pa.allergy_id = allergy_mstr.allergy_id AND pa.allergy_type_id = allergy_mstr.allergy_type_id) "

        If AllergyTab.NumberOfTimesFilterIndex > 0 Then

            SQLResults = SQLResults & " INNER JOIN (select person_id ,count(*) an From patient_allergy"
            SQLResults = SQLResults & " WHERE patient_allergy.practice_id in (" & PracticesList() & ")"
            SQLResults = SQLResults & " AND patient_allergy.enterprise_id = '" & gcReport.EnterpriceID & "'"
            SQLResults = SQLResults & " Group by person_id Having count(*) " & AllergyTab.NumberOfTimesFilter & " " & AllergyTab.NumberOfTimes & " ) allergy_number "
            SQLResults = SQLResults & " ON (pa.person_id = allergy_number.person_id) "

        End If

        ' XTI-7281 Get the most recent allergy for duplicate allergies
        If AllergyTab.TabMostRecentRecords = 1 Then
            SQLResults = SQLResults & " Inner Join (select person_id, max(create_timestamp) create_time from patient_allergy "
            '22439
            If Len(AllergyTab.TabSQL) > 0 Then
                SQLResults = SQLResults & " Where patient_allergy.allergy_id in (Select allergy_id from " & AllergyIDTmpTbl & ") "
            End If
            SQLResults = SQLResults & " group by person_id) as my_table "
            SQLResults = SQLResults & " ON (pa.person_id = my_table.person_id AND pa.create_timestamp = my_table.create_time)"
        End If


        SQLResults = SQLResults & " WHERE pa.practice_id in (" & PracticesList() & ")"
        SQLResults = SQLResults & " AND pa.enterprise_id = '" & gcReport.EnterpriceID & "'"
        CurrentDate = mobjUtility.ConvertDateToString(Date.Today)


        If AllergyTab.Active = 1 Then
            SQLResults = SQLResults & " AND (pa.date_resolved > " & CurrentDate & " or pa.date_resolved is NULL " & _
                                    " or pa.date_resolved = '' or pa.date_resolved = '00000000') "
        ElseIf AllergyTab.Active = 2 Then
            SQLResults = SQLResults & " AND pa.date_resolved <= " & CurrentDate & " AND pa.date_resolved is not NULL AND pa.date_resolved <> '' AND pa.date_resolved <> '00000000'"
        End If

        If AllergyTab.Columns("date_onset").FieldFilterDate_Renamed > 0 Then
            SQLResults = SQLResults & " AND " & AllergyTab.Columns("date_onset").SQLWhere
            SQLResults = SQLResults & " AND (pa.date_onset is not null and pa.date_onset <> '')"
        End If

        If AllergyTab.Columns("date_resolved").FieldFilterDate_Renamed > 0 Then
            SQLResults = SQLResults & " AND " & AllergyTab.Columns("date_resolved").SQLWhere
            SQLResults = SQLResults & " AND (pa.date_resolved is not null and pa.date_resolved <> '')"

        End If

        If AllergyTab.Columns("allergy_comment").FieldFilter_Renamed > 0 Then
            SQLResults = SQLResults & " AND " & AllergyTab.Columns("allergy_comment").SQLWhere
            SQLResults = SQLResults & " AND (pa.allergy_comment is not null and pa.allergy_comment <> '')"

        End If
        If AllergyTab.Columns("create_timestamp").FieldFilterDate_Renamed > 0 Then
            SQLResults = SQLResults & " AND " & AllergyTab.Columns("create_timestamp").SQLWhere
            SQLResults = SQLResults & " AND (pa.create_timestamp is not null and pa.create_timestamp <> '')"
        End If

        If AllergyTab.Columns("rxn_desc").FieldFilter_Renamed > 0 Then
            SQLResults = SQLResults & " AND " & AllergyTab.Columns("rxn_desc").SQLWhere
            SQLResults = SQLResults & " AND (pa.rxn_desc is not null and pa.rxn_desc <> '')"

        End If
        AllergyTab = Nothing
GetOut:
        AllergySQL = SQLResults
        Exit Function
ErrorHandler:
        Err.Source = "modPatient.AllergySQL"
        WriteErrorLog(Err, "")
        Resume GetOut
    End Function

    Private Sub MedicationTable(ByVal MedicationTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByVal MedIDTmpTbl As String,
                                ByVal MedIDTmpTbl_Exclude As String, ByVal MedDurationTempTable As String)
        On Error GoTo ErrorHandler
        Dim StartSQL As String = ""
        Dim MedicationTab As ZALRONIXTab

        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing


        StartSQL = "create table " & MedicationTmpTbl & " ( " _
                 & "person_id uniqueidentifier not null, enterprise_id char(10) null,practice_id char(10) null," _
                 & "enc_id uniqueidentifier null,uniq_id uniqueidentifier null,provider_id uniqueidentifier null," _
                 & "location_id uniqueidentifier null, " _
                 & "start_date varchar(20) null,date_stopped varchar(20) null, rx_quanity VARCHAR(100) NULL," _
                 & "date_last_refilled varchar(20) null,sig_desc varchar(1000) null,lot_number varchar(100) null," _
                 & "prescribed_else_location varchar(500) null, prn_reason varchar(500) null, expiration_date char(10) null," _
                 & "rx_units varchar(200) null, rx_refills varchar(20) null, last_audit_type char(5) null, duration int null," _
                 & " brand_name varchar(200) null, generic_name varchar(200) null, " _
                 & " dose varchar(200) null, dose_form_desc varchar(100) null, route_desc varchar(150) null," _
                 & " med_cat_class_desc varchar(200) null, dea_id char(1) null,  " _
                 & " provider_description varchar(200) null, location_name varchar(200) null,  " _
                 & " diagnosis_code varchar(400) null, diagnosis_description varchar(1000) null, create_timestamp datetime null ) "
        CreateTableSQL = StartSQL
        StartSQL = Nothing

        StartSQL = "INSERT into " & MedicationTmpTbl & " (person_id,enterprise_id,practice_id,enc_id,uniq_id"

        MedicationTab = gcReport.Tabs.Item("Medication")
        If ColumnExists("start_date", MedicationTab.Columns) Then
            If MedicationTab.Columns("start_date").SelectedReportColumn Then
                StartSQL = StartSQL & ",start_date "
            End If

        End If

        If ColumnExists("date_stopped", MedicationTab.Columns) Then
            If MedicationTab.Columns("date_stopped").SelectedReportColumn Then
                StartSQL = StartSQL & ",date_stopped "
            End If

        End If

        If ColumnExists("rx_quanity", MedicationTab.Columns) Then
            If MedicationTab.Columns("rx_quanity").SelectedReportColumn Then
                StartSQL = StartSQL & ",rx_quanity "
            End If

        End If

        If ColumnExists("date_last_refilled", MedicationTab.Columns) Then
            If MedicationTab.Columns("date_last_refilled").SelectedReportColumn Then
                StartSQL = StartSQL & ",date_last_refilled "
            End If

        End If

        If ColumnExists("sig_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("sig_desc").SelectedReportColumn Then
                StartSQL = StartSQL & ",sig_desc "
            End If
        End If

        If ColumnExists("brand_name", MedicationTab.Columns) Then
            If MedicationTab.Columns("brand_name").SelectedReportColumn Then
                StartSQL = StartSQL & ",brand_name "
            End If
        End If
        If ColumnExists("generic_name", MedicationTab.Columns) Then
            If MedicationTab.Columns("generic_name").SelectedReportColumn Then
                StartSQL = StartSQL & ",generic_name "
            End If
        End If
        If ColumnExists("dose", MedicationTab.Columns) Then
            If MedicationTab.Columns("dose").SelectedReportColumn Then
                StartSQL = StartSQL & ",dose "
            End If
        End If
        If ColumnExists("dose_form_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("dose_form_desc").SelectedReportColumn Then
                StartSQL = StartSQL & ",dose_form_desc "
            End If
        End If
        If ColumnExists("route_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("route_desc").SelectedReportColumn Then
                StartSQL = StartSQL & ",route_desc "
            End If

        End If

        If ColumnExists("med_cat_class_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("med_cat_class_desc").SelectedReportColumn Then
                StartSQL = StartSQL & ",med_cat_class_desc "
            End If
        End If
        If ColumnExists("lot_number", MedicationTab.Columns) Then
            If MedicationTab.Columns("lot_number").SelectedReportColumn Then
                StartSQL = StartSQL & ",lot_number "
            End If
        End If
        If ColumnExists("prescribed_else_location", MedicationTab.Columns) Then
            If MedicationTab.Columns("prescribed_else_location").SelectedReportColumn Then
                StartSQL = StartSQL & ",prescribed_else_location "
            End If
        End If
        If ColumnExists("prn_reason", MedicationTab.Columns) Then
            If MedicationTab.Columns("prn_reason").SelectedReportColumn Then
                StartSQL = StartSQL & ",prn_reason "
            End If
        End If
        If ColumnExists("expiration_date", MedicationTab.Columns) Then
            If MedicationTab.Columns("expiration_date").SelectedReportColumn Then
                StartSQL = StartSQL & ",expiration_date "
            End If
        End If
        If ColumnExists("rx_units", MedicationTab.Columns) Then
            If MedicationTab.Columns("rx_units").SelectedReportColumn Then
                StartSQL = StartSQL & ",rx_units "
            End If
        End If
        If ColumnExists("rx_refills", MedicationTab.Columns) Then
            If MedicationTab.Columns("rx_refills").SelectedReportColumn Then
                StartSQL = StartSQL & ",rx_refills "
            End If
        End If
        If ColumnExists("last_audit_type", MedicationTab.Columns) Then
            If MedicationTab.Columns("last_audit_type").SelectedReportColumn Then
                StartSQL = StartSQL & ",last_audit_type "
            End If
        End If
        If ColumnExists("duration", MedicationTab.Columns) Then
            If MedicationTab.Columns("duration").SelectedReportColumn Then
                StartSQL = StartSQL & ",duration "
            End If
        End If

        If ColumnExists("provider_description", MedicationTab.Columns) Then
            If MedicationTab.Columns("provider_description").SelectedReportColumn Then
                StartSQL = StartSQL & ",provider_description "
            End If
        End If
        If ColumnExists("location_name", MedicationTab.Columns) Then
            If MedicationTab.Columns("location_name").SelectedReportColumn Then
                StartSQL = StartSQL & ",location_name "
            End If
        End If

        If ColumnExists("diagnosis_code", MedicationTab.Columns) Then
            If MedicationTab.Columns("diagnosis_code").SelectedReportColumn Then
                StartSQL = StartSQL & ",diagnosis_code "
            End If
        End If

        If ColumnExists("diagnosis_description", MedicationTab.Columns) Then
            If MedicationTab.Columns("diagnosis_description").SelectedReportColumn Then
                StartSQL = StartSQL & ",diagnosis_description "
            End If
        End If
        If ColumnExists("create_timestamp", MedicationTab.Columns) Then
            If MedicationTab.Columns("create_timestamp").SelectedReportColumn Then
                StartSQL = StartSQL & ",create_timestamp "
            End If
        End If

        MedicationTab = Nothing
        StartSQL = StartSQL & ") " & MedicationSQL(MedDurationTempTable, MedIDTmpTbl)

        StartSQL = StartSQL & MedicationWhereFilterSQL("pm")
        StartSQL = StartSQL & MedicationWhereSelectedSQL("pm")

        StartSQL = StartSQL & " GROUP BY pm.person_id,pm.enterprise_id,pm.practice_id,pm.enc_id,pm.uniq_id" & MedicationColumns()
        InsertIntoSQL = StartSQL
GetOut:
        Exit Sub

ErrorHandler:

        Err.Source = "modPatient.MedicationTable"
        WriteErrorLog(Err, "")
        Resume GetOut
    End Sub

    Private Function MedicationColumns() As String
        Dim SelectedColumns As String = String.Empty
        Dim MedicationTab As ZALRONIXTab
        MedicationTab = gcReport.Tabs.Item("Medication")
        If ColumnExists("start_date", MedicationTab.Columns) Then
            If MedicationTab.Columns("start_date").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",pm.start_date "
            End If
        End If
        If ColumnExists("date_stopped", MedicationTab.Columns) Then
            If MedicationTab.Columns("date_stopped").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",pm.date_stopped "
            End If
        End If
        If ColumnExists("rx_quanity", MedicationTab.Columns) Then
            If MedicationTab.Columns("rx_quanity").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",rx_quanity "
            End If

        End If

        If ColumnExists("date_last_refilled", MedicationTab.Columns) Then
            If MedicationTab.Columns("date_last_refilled").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",pm.date_last_refilled "
            End If

        End If
        If ColumnExists("sig_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("sig_desc").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",sig_desc "
            End If

        End If

        If ColumnExists("brand_name", MedicationTab.Columns) Then
            If MedicationTab.Columns("brand_name").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",brand_name "
            End If

        End If
        If ColumnExists("generic_name", MedicationTab.Columns) Then
            If MedicationTab.Columns("generic_name").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",generic_name "
            End If

        End If
        If ColumnExists("dose", MedicationTab.Columns) Then
            If MedicationTab.Columns("dose").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",dose "
            End If

        End If
        If ColumnExists("dose_form_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("dose_form_desc").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",dose_form_desc "
            End If

        End If
        If ColumnExists("route_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("route_desc").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",route_desc "
            End If

        End If
        If ColumnExists("med_cat_class_desc", MedicationTab.Columns) Then
            If MedicationTab.Columns("med_cat_class_desc").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",med_cat_class_desc "
            End If

        End If
        If ColumnExists("lot_number", MedicationTab.Columns) Then
            If MedicationTab.Columns("lot_number").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",lot_number "
            End If

        End If
        If ColumnExists("prescribed_else_location", MedicationTab.Columns) Then
            If MedicationTab.Columns("prescribed_else_location").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",prescribed_else_location "
            End If

        End If
        If ColumnExists("prn_reason", MedicationTab.Columns) Then
            If MedicationTab.Columns("prn_reason").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",prn_reason "
            End If

        End If
        If ColumnExists("expiration_date", MedicationTab.Columns) Then
            If MedicationTab.Columns("expiration_date").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",expiration_date "
            End If

        End If
        If ColumnExists("rx_units", MedicationTab.Columns) Then
            If MedicationTab.Columns("rx_units").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",rx_units "
            End If

        End If
        If ColumnExists("rx_refills", MedicationTab.Columns) Then
            If MedicationTab.Columns("rx_refills").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",rx_refills "
            End If

        End If
        If ColumnExists("last_audit_type", MedicationTab.Columns) Then
            If MedicationTab.Columns("last_audit_type").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",last_audit_type "
            End If

        End If
        If ColumnExists("duration", MedicationTab.Columns) Then
            If MedicationTab.Columns("duration").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",duration "
            End If
        End If
        If ColumnExists("provider_description", MedicationTab.Columns) Then
            If MedicationTab.Columns("provider_description").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",provider_mstr.description "
            End If
        End If
        If ColumnExists("location_name", MedicationTab.Columns) Then
            If MedicationTab.Columns("location_name").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",location_name "
            End If
        End If
        If ColumnExists("diagnosis_code", MedicationTab.Columns) Then
            If MedicationTab.Columns("diagnosis_code").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ", (pm.diagnosis_code_id + '  ' + pm.diagnosis_code_id2 + '  ' + pm.diagnosis_code_id3)"
            End If
        End If
        If ColumnExists("diagnosis_description", MedicationTab.Columns) Then
            If MedicationTab.Columns("diagnosis_description").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",(isnull(d.description,'') + '  ' + isnull(d2.description,'') + '  ' + isnull(d3.description,'')) "
            End If
        End If

        If ColumnExists("create_timestamp", MedicationTab.Columns) Then
            If MedicationTab.Columns("create_timestamp").SelectedReportColumn Then
                SelectedColumns = SelectedColumns & ",pm.create_timestamp "
            End If
        End If
        MedicationTab = Nothing
        Return SelectedColumns
    End Function

    Private Function MedicationSQL(ByVal MedDurationTempTable As String, ByVal MedIDTempTable As String) As String
        On Error GoTo ErrorHandler

        Dim SQLResults, TableJoinSQL As String
        Dim tabMED As ZALRONIXTab

        SQLResults = "SELECT pm.person_id, pm.enterprise_id,pm.practice_id,pm.enc_id,pm.uniq_id  " & MedicationColumns()

        tabMED = gcReport.Tabs.Item("Medication")

        SQLResults = SQLResults & " From patient_medication pm "

        SQLResults = SQLResults & " INNER JOIN fdb_medication ON (pm.ndc_id = fdb_medication.ndc_id) "

        SQLResults = SQLResults & " INNER JOIN " & MedDurationTempTable & " ON (pm.uniq_id = " & MedDurationTempTable & ".uniq_id)"


        If tabMED.NumberOfTimesFilterIndex > 0 AndAlso String.IsNullOrEmpty(tabMED.SelectedSQLs.Item(0).SQL) Then '20368
            SQLResults = SQLResults & " INNER JOIN (select person_id ,count(*) mn From patient_medication"
            SQLResults = SQLResults & " WHERE patient_medication.practice_id in (" & PracticesList() & ")"
            SQLResults = SQLResults & " AND patient_medication.enterprise_id = '" & gcReport.EnterpriceID & "'"
            SQLResults = SQLResults & " Group by person_id Having count(*) " & tabMED.NumberOfTimesFilter & " " & tabMED.NumberOfTimes & " ) medication_number "
            SQLResults = SQLResults & " ON (pm.person_id = medication_number.person_id) "
        End If

        ' XTI-7281 Get the most recent medication for duplicate medications
        If tabMED.TabMostRecentRecords = 1 Then
            SQLResults = SQLResults & " Inner Join (select person_id, max(create_timestamp) create_time from patient_medication group by person_id) as my_table "
            SQLResults = SQLResults & " ON (pm.person_id = my_table.person_id AND pm.create_timestamp = my_table.create_time) "

        End If
        TableJoinSQL = tabMED.Columns.Item("provider_description").SQL
        If Len(TableJoinSQL) > 0 Then

            SQLResults = SQLResults & " Inner Join provider_mstr ON (pm.provider_id = provider_mstr.provider_id) "

        Else
            SQLResults = SQLResults & " Left Join provider_mstr ON (pm.provider_id = provider_mstr.provider_id) "
        End If
        TableJoinSQL = tabMED.Columns.Item("location_name").SQL
        If Len(TableJoinSQL) > 0 Then

            SQLResults = SQLResults & " Inner Join location_mstr on (pm.location_id = location_mstr.location_id)"
        Else
            SQLResults = SQLResults & " Left Join location_mstr on (pm.location_id = location_mstr.location_id)"
        End If
        TableJoinSQL = tabMED.Columns.Item("diagnosis_code").SQL
        If Len(TableJoinSQL) > 0 Then
            SQLResults = SQLResults & " Left Join icd9cm_code_mstr d on (pm.diagnosis_code_id = d.icd9cm_code_id)"
            SQLResults = SQLResults & " Left Join icd9cm_code_mstr d2 on( pm.diagnosis_code_id2 = d2.icd9cm_code_id)"
            SQLResults = SQLResults & " Left join icd9cm_code_mstr d3 on( pm.diagnosis_code_id3 = d3.icd9cm_code_id) "
        Else
            SQLResults = SQLResults & " Left Join icd9cm_code_mstr d on (pm.diagnosis_code_id = d.icd9cm_code_id)"
            SQLResults = SQLResults & " Left Join icd9cm_code_mstr d2 on( pm.diagnosis_code_id2 = d2.icd9cm_code_id)"
            SQLResults = SQLResults & " Left join icd9cm_code_mstr d3 on( pm.diagnosis_code_id3 = d3.icd9cm_code_id) "
        End If
        SQLResults &= " WHERE pm.practice_id in (" & PracticesList() & ")"
        SQLResults &= " AND pm.enterprise_id = '" & gcReport.EnterpriceID & "'"

        If gcReport.Tabs.Item("Providers").Dirty Then
            SQLResults = SQLResults & " AND pm.enc_id IN (" & ProviderSQLGlobal() & ")"
        End If


        tabMED = Nothing
GetOut:
        MedicationSQL = SQLResults
        Exit Function
ErrorHandler:
        Err.Source = "modPatient.MedicationSQL"
        WriteErrorLog(Err, "")
        Resume GetOut
    End Function


End Module
