Option Strict Off
Option Explicit On
Imports GalraNo.Epm.Components.AppHelper
Imports GalraNo.Data
Partial Module modPatient

    Public Function MedicationWhereFilterSQL(ByVal TableName As String) As String
        Dim MedicationSQL As String = String.Empty
        Dim MedicationNames As String
        Dim VisitListSQL As String
        Dim cTab As ZALRONIXTab '* 07/29/2005
        Dim s As String
        cTab = gcReport.Tabs("Medication") '* 07/29/2005
        s = mobjUtility.ConvertDateToString(Today)
        If cTab.Active = 1 Then
            MedicationSQL = MedicationSQL & " AND (" & TableName & ".date_stopped > '" & s & "' or " & TableName & ".date_stopped is NULL  or " & TableName & ".date_stopped = '') "
        ElseIf cTab.Active = 2 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & ".date_stopped <= '" & s & "' AND " & TableName & ".date_stopped is not NULL AND " & TableName & ".date_stopped <> '' "
        ElseIf cTab.Active = 3 Then
            MedicationSQL = MedicationSQL & " AND (" & TableName & ".start_date > '" & s & "' ) "
        End If
        If cTab.Columns("brand_name").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND fdb_medication." & cTab.Columns("brand_name").SQLWhere
        End If
        If cTab.Columns("generic_name").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND fdb_medication." & cTab.Columns("generic_name").SQLWhere
        End If
        If cTab.Columns("dose").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND fdb_medication." & cTab.Columns("dose").SQLWhere
        End If
        If cTab.Columns("dose_form_desc").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND fdb_medication." & cTab.Columns("dose_form_desc").SQLWhere
        End If
        If cTab.Columns("route_desc").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND fdb_medication." & cTab.Columns("route_desc").SQLWhere
        End If
        If cTab.Columns("med_cat_class_desc").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND fdb_medication." & cTab.Columns("med_cat_class_desc").SQLWhere
        End If
        If cTab.Columns("start_date").FieldFilterDate_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("start_date").SQLWhere
        End If
        If cTab.Columns("date_stopped").FieldFilterDate_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("date_stopped").SQLWhere
        End If
        If cTab.Columns("date_last_refilled").FieldFilterDate_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("date_last_refilled").SQLWhere
        End If
        If cTab.Columns("lot_number").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("lot_number").SQLWhere
        End If
        If cTab.Columns("prescribed_else_location").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("prescribed_else_location").SQLWhere
        End If
        MedicationNames = cTab.Columns("diagnosis_code").SQL
        If Len(MedicationNames) > 0 Then
            MedicationSQL = MedicationSQL & " AND (" & TableName & ".diagnosis_code_id in (select diagnosis_code_id from (" & MedicationNames & ") mdtable)"
            MedicationSQL = MedicationSQL & " OR " & TableName & ".diagnosis_code_id2 in (select diagnosis_code_id from (" & MedicationNames & ") mdtable2)"
            MedicationSQL = MedicationSQL & " OR " & TableName & ".diagnosis_code_id3 in (select diagnosis_code_id from (" & MedicationNames & ") mdtable3))"
        End If

        VisitListSQL = cTab.Columns("location_name").SQL
        If Len(VisitListSQL) > 0 Then
            MedicationSQL = MedicationSQL & " AND (" & TableName & ".location_id in (select location_id from (" & VisitListSQL & ") mltable))"
        End If

        VisitListSQL = cTab.Columns("dea_id").SQL
        If Len(VisitListSQL) > 0 Then
            MedicationSQL = MedicationSQL & " AND (" & TableName & ".ndc_id in (select ndc_id from fdb_medication "
            MedicationSQL = MedicationSQL & " WHERE dea_id in (select dea_id from (" & VisitListSQL & ") mDEATable)))"
        End If

        VisitListSQL = cTab.Columns("provider_description").SQL
        If Len(VisitListSQL) > 0 Then
            MedicationSQL = MedicationSQL & " AND (" & TableName & ".provider_id in (select prov_id from (" & VisitListSQL & ") mptable))"
        End If
        If cTab.Columns("prn_reason").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("prn_reason").SQLWhere
        End If
        If cTab.Columns("expiration_date").FieldFilterDate_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & cTab.Columns("expiration_date").SQLWhere
        End If
        If cTab.Columns("rx_units").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("rx_units").SQLWhere
        End If
        'modified for task #:437456
        If cTab.Columns("create_timestamp").FieldFilterDate_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & cTab.Columns("create_timestamp").SQLWhere
            MedicationSQL = MedicationSQL & " AND (" & "pm.create_timestamp is not null and pm.create_timestamp <> ''" & ")"
        End If
        If cTab.Columns("rx_refills").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("rx_refills").SQLWhere
        End If
        If cTab.Columns("rx_quanity").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & TableName & "." & cTab.Columns("rx_quanity").SQLWhere
        End If

        Dim strResult As String = String.Empty
        strResult = cTab.Columns("last_audit_type").FieldValue
        If strResult.Length > 0 Then
            strResult = strResult.Replace("'", "''")
            strResult = strResult.Replace(";", "','")
            strResult = strResult.Replace("Printed", "P")
            strResult = strResult.Replace("Faxed", "F")
            strResult = strResult.Replace("E-Prescribed", "E")

            MedicationSQL = MedicationSQL & " AND " & TableName & ".last_audit_type in ('" & strResult.ToString & "')"
        End If

        If cTab.Columns("duration").FieldFilter_Renamed > 0 Then
            MedicationSQL = MedicationSQL & " AND " & cTab.Columns("duration").SQLWhere
        End If
        If cTab.Columns("prn_ind").FieldFilter_Renamed > 0 Then
            If cTab.Columns("prn_ind").FieldValue = 1 Then
                MedicationSQL = MedicationSQL & " AND (" & TableName & ".prn_ind <> 'Y' OR " & TableName & ".prn_ind is NULL ) "
            ElseIf cTab.Columns("prn_ind").FieldValue = 2 Then
                MedicationSQL = MedicationSQL & " AND " & TableName & ".prn_ind = 'Y'"
            End If
        End If
        If cTab.Columns("samples_ind").FieldFilter_Renamed > 0 Then
            If cTab.Columns("samples_ind").FieldValue = 1 Then
                MedicationSQL = MedicationSQL & " AND (" & TableName & ".samples_ind <> 'Y' OR " & TableName & ".samples_ind is NULL ) "
            ElseIf cTab.Columns("samples_ind").FieldValue = 2 Then
                MedicationSQL = MedicationSQL & " AND " & TableName & ".samples_ind = 'Y'"
            End If
        End If
        If cTab.Columns("refill_limit").FieldFilter_Renamed > 0 Then
            If cTab.Columns("refill_limit").FieldValue = 1 Then
                MedicationSQL = MedicationSQL & " AND (" & TableName & ".refill_limit <= 0 OR " & TableName & ".refill_limit is NULL ) "
            ElseIf cTab.Columns("refill_limit").FieldValue = 2 Then
                MedicationSQL = MedicationSQL & " AND " & TableName & ".refill_limit > 0 "
            End If
        End If
        If cTab.Columns("prescribed_else_ind").FieldFilter_Renamed > 0 Then
            If cTab.Columns("prescribed_else_ind").FieldValue = 1 Then
                MedicationSQL = MedicationSQL & " AND (" & TableName & ".prescribed_else_ind <> 'Y' OR " & TableName & ".prescribed_else_ind is NULL ) "
            ElseIf cTab.Columns("prescribed_else_ind").FieldValue = 2 Then
                MedicationSQL = MedicationSQL & " AND " & TableName & ".prescribed_else_ind = 'Y'"
            End If
        End If
        If cTab.Columns("prior_auth_ind").FieldFilter_Renamed > 0 Then
            If cTab.Columns("prior_auth_ind").FieldValue = 1 Then
                MedicationSQL = MedicationSQL & " AND (" & TableName & ".prior_auth_ind <> 'Y' OR " & TableName & ".prior_auth_ind is NULL ) "
            ElseIf cTab.Columns("prior_auth_ind").FieldValue = 2 Then
                MedicationSQL = MedicationSQL & " AND " & TableName & ".prior_auth_ind = 'Y'"
            End If
        End If
        If cTab.Columns("dispense_as_writtn_ind").FieldFilter_Renamed > 0 Then
            If cTab.Columns("dispense_as_writtn_ind").FieldValue = 1 Then
                MedicationSQL = MedicationSQL & " AND (" & TableName & ".dispense_as_writtn_ind <> 'Y' OR " & TableName & ".dispense_as_writtn_ind is NULL ) "
            ElseIf cTab.Columns("dispense_as_writtn_ind").FieldValue = 2 Then
                MedicationSQL = MedicationSQL & " AND " & TableName & ".dispense_as_writtn_ind = 'Y'"
            End If
        End If
        cTab = Nothing '* 07/29/2005
        MedicationWhereFilterSQL = MedicationSQL
    End Function
    Public Function MedicationWhereSelectedSQL(ByVal TableName As String) As String
        Dim MedicationSQL As String = String.Empty
        Dim pobjSQLs As ZALRONIXSelectedSQL
        Dim ANDSQL As Boolean
        Dim i As Short
        ANDSQL = False
        Dim cTab As ZALRONIXTab '* 07/29/2005
        cTab = gcReport.Tabs("Medication") '* 07/29/2005
        If Not cTab.LogicalGroupMember Then
            i = 0
            For Each pobjSQLs In cTab.SelectedSQLs
                If i = 0 Then
                    MedicationSQL = MedicationSQL & " AND ("
                    ANDSQL = True
                End If
                MedicationSQL = MedicationSQL & MedicationWhereSelectedSQLObject(pobjSQLs, "pm", i)
            Next
            pobjSQLs = Nothing
            If ANDSQL Then MedicationSQL = MedicationSQL & ")"
        End If

        'New code for Multiple Conditions
        i = 0
        For Each pobjSQLs In cTab.SelectedSQLs
            i = i + 1
            If Len(pobjSQLs.SQL) > 0 Then
                If i = 1 Then MedicationSQL = MedicationSQL & " AND pm.ndc_id " & IIf(pobjSQLs.Include, "IN", "NOT IN") & " ( " & pobjSQLs.SQL
                If i > 1 And pobjSQLs.Include Then MedicationSQL = MedicationSQL & " UNION ALL " & pobjSQLs.SQL
            Else
                If i = 1 Then MedicationSQL = MedicationSQL & " AND pm.ndc_id " & IIf(pobjSQLs.Include, "IN", "NOT IN") & " ( select distinct ndc_id FROM patient_medication "
                If i > 1 And pobjSQLs.Include Then MedicationSQL = MedicationSQL & " UNION ALL select distinct ndc_id FROM patient_medication "
            End If
        Next pobjSQLs
        pobjSQLs = Nothing
        If i > 0 Then MedicationSQL = MedicationSQL & ")"
        cTab = Nothing '* 07/29/2005
        MedicationWhereSelectedSQL = MedicationSQL
    End Function

    Public Function MedicationWhereSelectedSQLObject(ByVal objSelectedSQL As ZALRONIXSelectedSQL, ByVal TableName As String, ByRef i As Short) As String
        Dim MedicationSQL As String = String.Empty
        Dim cTab As ZALRONIXTab '* 07/29/2005
        cTab = gcReport.Tabs("Medication") '* 07/29/2005
        i = i + 1
        If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary Or objSelectedSQL.BeforeAfterIndex > 0 Then
            If i = 1 Then
                MedicationSQL = MedicationSQL & TableName & ".uniq_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                MedicationSQL = MedicationSQL & " SELECT patient_medication.uniq_id "
            End If
        Else
            If i = 1 Then
                MedicationSQL = MedicationSQL & TableName & ".person_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                MedicationSQL = MedicationSQL & " SELECT patient_medication.person_id "
            End If
        End If
        If i > 1 Then
            MedicationSQL = MedicationSQL & IIf(objSelectedSQL.ANDSQL, " AND " & TableName & ".person_id ", " OR " & TableName & ".uniq_id ")
            MedicationSQL = MedicationSQL & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
            MedicationSQL = MedicationSQL & " SELECT  " & IIf(objSelectedSQL.ANDSQL, " patient_medication.person_id ", " patient_medication.uniq_id ")
        End If
        If Len(objSelectedSQL.SQL) > 0 Then
            MedicationSQL = MedicationSQL & " FROM (" & objSelectedSQL.SQL & ") pmtable" & i & " Inner Join patient_medication"
            MedicationSQL = MedicationSQL & " ON ( patient_medication.ndc_id = pmtable" & i & ".ndc_id ) "
        Else
            MedicationSQL = MedicationSQL & " FROM patient_medication"
        End If
        If Len(objSelectedSQL.SQL) > 0 AndAlso cTab.NumberOfTimesFilterIndex > 0 Then
            MedicationSQL = MedicationSQL & " INNER JOIN (select person_id ,count(*) mn From patient_medication"
            '*9/23/05 add the practice condition
            MedicationSQL = MedicationSQL & " WHERE patient_medication.practice_id in (" & PracticesList() & ")"
            MedicationSQL = MedicationSQL & " AND patient_medication.enterprise_id = '" & gcReport.EnterpriceID & "'"
            MedicationSQL = MedicationSQL & " and patient_medication.ndc_id in (select ndc_id from (" & objSelectedSQL.SQL & ") ndcidtable" & i & " )"

            If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 And Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0 Then
                MedicationSQL = MedicationSQL & " AND (start_date >= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateFrom) & "'"
                MedicationSQL = MedicationSQL & " AND start_date <= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateTo) & "') "
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
                MedicationSQL = MedicationSQL & " And start_date " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.BeforeAfterDate & "'"
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then
                MedicationSQL = MedicationSQL & " And start_date " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.DateVariable(True) & "'"
            ElseIf objSelectedSQL.PatientHaveHad Then
                MedicationSQL = MedicationSQL & " And start_date <= '" & mobjUtility.ConvertDateToString(Today) & "'"
            End If
            MedicationSQL = MedicationSQL & " Group by person_id Having count(*) " & cTab.NumberOfTimesFilter & " " & cTab.NumberOfTimes & " ) medication_number "
            MedicationSQL = MedicationSQL & " ON (pm.person_id = medication_number.person_id) "
        End If
        MedicationSQL = MedicationSQL & " WHERE 1 = 1 "
        '*9/23/05 add the practice condition
        MedicationSQL = MedicationSQL & " AND patient_medication.practice_id in (" & PracticesList() & ")"
        MedicationSQL = MedicationSQL & " AND patient_medication.enterprise_id = '" & gcReport.EnterpriceID & "'"

        If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 And Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0 Then
            MedicationSQL = MedicationSQL & " AND (start_date >= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateFrom) & "'"
            MedicationSQL = MedicationSQL & " AND start_date <= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateTo) & "') "
        ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
            MedicationSQL = MedicationSQL & " And start_date " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.BeforeAfterDate & "'"
        ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then
            MedicationSQL = MedicationSQL & " And start_date " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.DateVariable(True) & "'"
        ElseIf objSelectedSQL.PatientHaveHad Then
            MedicationSQL = MedicationSQL & " And start_date <= '" & mobjUtility.ConvertDateToString(Today) & "'"
        End If
        If objSelectedSQL.PatientHaveNotHad Then
            MedicationSQL = MedicationSQL & " And patient_medication.person_id not in(Select person_id from patient_medication where start_date > '" & objSelectedSQL.DateVariable(True) & "'"
            If Len(objSelectedSQL.SQL) > 0 Then
                MedicationSQL = MedicationSQL & " AND patient_medication.ndc_id in ( select ndc_id from (" & objSelectedSQL.SQL & ") pmtable)"
            End If
            MedicationSQL = MedicationSQL & ")"
        End If
        If objSelectedSQL.PatientHaveNeverHad Then
            If objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad And objSelectedSQL.PatientHaveNotHad Then
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad Then
            Else
                If Len(objSelectedSQL.SQL) > 0 Then
                    MedicationSQL = MedicationSQL & " AND patient_medication.ndc_id in ( select ndc_id from (" & objSelectedSQL.SQL & ") pmtable)"
                End If
            End If
        End If
        If i > 0 Then MedicationSQL = MedicationSQL & ")"
        cTab = Nothing '* 07/29/2005
        MedicationWhereSelectedSQLObject = MedicationSQL
    End Function

    Private Sub MedicationIDTable(ByVal MedicationIDTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        'Create the table with just MedicationID

        On Error GoTo ErrHandle
        Dim strSQL As String = ""
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing
        If geDBType = DatabaseType.SQLSvr Then
            strSQL = "create table " & MedicationIDTmpTbl & " ( ndc_id char(11) null  )"
        ElseIf geDBType = DatabaseType.Oracle Then
            strSQL = "Create GLOBAL TEMPORARY TABLE " & MedicationIDTmpTbl & " ( ndc_id char(11) null  )"
            strSQL = strSQL & " on commit preserve rows;"
        End If
        CreateTableSQL = strSQL
        strSQL = Nothing
        strSQL = "INSERT into " & MedicationIDTmpTbl & " " & gcReport.Tabs("Medication").TabSQL
        InsertIntoSQL = strSQL
Wrapup:
        Exit Sub
ErrHandle:
        Err.Source = "modPatient.MedicationIDTable"
        Call WriteErrorLog(Err, "")
        Resume Wrapup
    End Sub
    Private Sub MedicationDurationTable(ByVal MedicationDurationTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        'Create the table with MedicationID and Duration

        On Error GoTo ErrHandle
        Dim strSQL As String = String.Empty
        CreateTableSQL = String.Empty
        InsertIntoSQL = String.Empty
        strSQL = "create table " & MedicationDurationTmpTbl & " ( uniq_id uniqueidentifier null, duration int null  )"
        CreateTableSQL = strSQL
        strSQL = String.Empty
        strSQL = "INSERT into " & MedicationDurationTmpTbl & " "
        strSQL = strSQL & " select uniq_id,(DATEDIFF(day,convert(datetime ,start_date),convert(datetime ,date_stopped)) + 1) duration"
        strSQL = strSQL & " From patient_medication"
        strSQL = strSQL & " where IsDate(start_date) > 0 And IsDate(date_stopped) > 0"

        strSQL = strSQL & " UNION ALL "

        strSQL = strSQL & " select uniq_id ,(DATEDIFF(day,convert(datetime ,start_date),getdate()) + 1) duration "
        strSQL = strSQL & " From patient_medication "
        strSQL = strSQL & " where IsDate(start_date) > 0 And IsDate(date_stopped) = 0"

        strSQL = strSQL & " UNION ALL "

        strSQL = strSQL & " select uniq_id ,(0) duration"
        strSQL = strSQL & " From patient_medication "
        strSQL = strSQL & " where IsDate(start_date) = 0"

        InsertIntoSQL = strSQL
Wrapup:
        Exit Sub
ErrHandle:
        Err.Source = "modPatient.MedicationDurationTable"
        Call WriteErrorLog(Err, "")
        Resume Wrapup
    End Sub

    Private Sub MedicationIDTable_Exclude(ByVal MedicationIDTmpTbl_Exclude As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        'Create the table with just MedicationID
        'File Table: temp_patient_medication_exclude

        On Error GoTo ErrHandle
        Dim strSQL As String = ""
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing
        If geDBType = DatabaseType.SQLSvr Then
            strSQL = "create table " & MedicationIDTmpTbl_Exclude & " ( ndc_id char(11) null  )"
        ElseIf geDBType = DatabaseType.Oracle Then
            strSQL = "Create GLOBAL TEMPORARY TABLE " & MedicationIDTmpTbl_Exclude & " ( ndc_id char(11) null  )"
            strSQL = strSQL & " on commit preserve rows;"
        End If
        CreateTableSQL = strSQL
        strSQL = Nothing
        strSQL = "INSERT into " & MedicationIDTmpTbl_Exclude & " " & gcReport.Tabs("Medication").TabSQL_Exclude
        InsertIntoSQL = strSQL
Wrapup:
        Exit Sub
ErrHandle:
        Err.Source = "modPatient.MedicationIDTable_Exclude"
        Call WriteErrorLog(Err, "")
        Resume Wrapup
    End Sub

End Module
