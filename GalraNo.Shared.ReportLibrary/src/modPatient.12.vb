Imports GalraNo.[Shared].ReportLibrary.ZALRONIXReports
Imports GalraNo.[Shared].ReportLibrary.modMain
Imports GalraNo.[Shared].ReportLibrary.modFunctions

Partial Module modPatient


#Region "Before/after selected procedures with code or class defined in Filter linked with 'AND'/'OR'."
    ''' <summary>
    '''   '7/30/08
    '''   'Before/after selected procedures with code or class defined in Filter linked with 'AND'/'OR'.
    ''' </summary>
    ''' <param name = "objSelectedSQL"></param>
    ''' <param name = "TableName"></param>
    ''' <param name = "i"></param>
    Public Function ProcedureWhereSelectedSQLObject(ByVal objSelectedSQL As ZALRONIXSelectedSQL, ByVal TableName As String, ByRef i As Short) As String
        Dim Str As String = String.Empty
        i = i + 1
        If gcTopReport.Reports.ReportType = GlobalReportType.Summary Or objSelectedSQL.BeforeAfterIndex > 0 Then
            If i = 1 Then
                Str = Str & TableName & ".uniq_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                Str = Str & " SELECT patient_procedure.uniq_id "
            End If
        Else
            If i = 1 Then
                Str = Str & TableName & ".person_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                Str = Str & " SELECT patient_procedure.person_id "
            End If
        End If
        If i > 1 Then
            Str = Str & IIf(objSelectedSQL.ANDSQL, " AND " & TableName & ".person_id ", " OR " & TableName & ".uniq_id ")
            Str = Str & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
            Str = Str & " SELECT  " & IIf(objSelectedSQL.ANDSQL, " patient_procedure.person_id ", " patient_procedure.uniq_id ")
        End If
        If Len(objSelectedSQL.SQL) > 0 Then
            Str = Str & " FROM (" & objSelectedSQL.SQL & ") pptable" & i & " Inner Join patient_procedure"
            Str = Str & " ON (patient_procedure.cpt4_code_id = pptable" & i & ".cpt4_code_id )"
        Else
            Str = Str & "  FROM patient_procedure "
        End If
        If Len(objSelectedSQL.SQL) > 0 AndAlso gcReport.Tabs("Procedure").NumberOfTimesFilterIndex > 0 Then
            Str = Str & " INNER JOIN (select person_id ,count(*) pn From patient_procedure"
            Str = Str & " WHERE patient_procedure.delete_ind = 'N' AND patient_procedure.practice_id in (" & PracticesList() & ")"
            Str = Str & " AND patient_procedure.enterprise_id = '" & gcReport.EnterpriceID & "'"
            Str = Str & " AND patient_procedure.cpt4_code_id in (select cpt4_code_id from (" & objSelectedSQL.SQL & ") cpt4Table" & i & " )"
            If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 And Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0 Then
                Str = Str & " AND (service_date >= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateFrom) & "'"
                Str = Str & " AND service_date <= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateTo) & "') "
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
                Str = Str & " And service_date " & objSelectedSQL.BeforeAfter & " '" & Replace(CStr(objSelectedSQL.BeforeAfterDate), "'", "''") & "' "
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then
                Str = Str & " And service_date " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.DateVariable(True) & "'"
            ElseIf objSelectedSQL.PatientHaveHad Then
                Str = Str & " And service_date <= '" & mobjUtility.ConvertDateToString(Today) & "'"
            End If
            Str = Str & " Group by person_id Having count(*) " & gcReport.Tabs("Procedure").NumberOfTimesFilter() _
                & " " & CLng(Val(gcReport.Tabs("Procedure").NumberOfTimes)) & " ) procedure_number "
            Str = Str & " ON (pp.person_id = procedure_number.person_id) "
        End If
        Str = Str & " WHERE patient_procedure.delete_ind = 'N' "
        Str = Str & " AND patient_procedure.practice_id in (" & PracticesList() & ")"
        Str = Str & " AND patient_procedure.enterprise_id = '" & gcReport.EnterpriceID & "'"
        If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 And Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0 Then
            Str = Str & " AND (service_date >= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateFrom) & "'"
            Str = Str & " AND service_date <= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateTo) & "') "
        ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
            Str = Str & " And service_date " & objSelectedSQL.BeforeAfter & " '" & Replace(CStr(objSelectedSQL.BeforeAfterDate), "'", "''") & "' "
        ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then
            Str = Str & " And service_date " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.DateVariable(True) & "'"
        ElseIf objSelectedSQL.PatientHaveHad Then
            Str = Str & " And service_date <= '" & mobjUtility.ConvertDateToString(Today) & "'"
        End If
        If objSelectedSQL.PatientHaveNotHad Then
            Str = Str & " And patient_procedure.person_id not in(Select person_id from patient_procedure where service_date > '" & objSelectedSQL.DateVariable(True) & "'"
            If Len(objSelectedSQL.SQL) > 0 Then
                Str = Str & " AND patient_procedure.cpt4_code_id in ( select cpt4_code_id from (" & objSelectedSQL.SQL & ") pptable)"
            End If
            Str = Str & ")"
        End If
        If objSelectedSQL.PatientHaveNeverHad Then
            If objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad And objSelectedSQL.PatientHaveNotHad Then

            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad Then

            Else
                If Len(objSelectedSQL.SQL) > 0 Then
                    Str = Str & " AND patient_procedure.cpt4_code_id in ( select cpt4_code_id from (" & objSelectedSQL.SQL & ") pptable)"
                End If
            End If
        End If
        If i > 0 Then
            Str = Str & ")"
        End If
        Return Str
    End Function
#End Region
    Private Function ProcedureSQL() As String
        On Error GoTo ErrorHandler
        Dim Str As String = "SELECT pp.person_id, pp.enterprise_id,pp.practice_id,pp.enc_id,pp.uniq_id  "
        With gcReport.Tabs("Procedure")
            If ColumnExists("cpt4_code_id", .Columns) Then
                If .Columns("cpt4_code_id").SelectedReportColumn Then Str = Str & ",pp.cpt4_code_id "
            End If
            If ColumnExists("service_item_desc", .Columns) Then
                If .Columns("service_item_desc").SelectedReportColumn Then Str = Str & ",pp.service_item_desc "
            End If
            If ColumnExists("service_date", .Columns) Then
                If .Columns("service_date").SelectedReportColumn Then Str = Str & ",pp.service_date "
            End If
            If ColumnExists("date_resolved", .Columns) Then
                If .Columns("date_resolved").SelectedReportColumn Then Str = Str & ",pp.date_resolved "
            End If
            If ColumnExists("place_of_service", .Columns) Then
                If .Columns("place_of_service").SelectedReportColumn Then Str = Str & ",pp.place_of_service "
            End If
            If ColumnExists("note", .Columns) Then
                If .Columns("note").SelectedReportColumn Then Str = Str & ",pp.note "
            End If
            If ColumnExists("amount", .Columns) Then
                If .Columns("amount").SelectedReportColumn Then Str = Str & ",pp.amount "
            End If
            If ColumnExists("referring_provider_name", .Columns) Then
                If .Columns("referring_provider_name").SelectedReportColumn Then
                    Str = Str & ",pm.description "
                End If
            End If
            If ColumnExists("accept_assign_ind", .Columns) Then
                If .Columns("accept_assign_ind").SelectedReportColumn Then Str = Str & ",pp.accept_assign_ind "
            End If
            If ColumnExists("suppress_billing_ind", .Columns) Then
                If .Columns("suppress_billing_ind").SelectedReportColumn Then Str = Str & ",pp.suppress_billing_ind "
            End If
            If ColumnExists("provider_description", .Columns) Then
                If .Columns("provider_description").SelectedReportColumn Then Str = Str & ",provider_mstr.description "
            End If
            If ColumnExists("payer_name", .Columns) Then
                If .Columns("payer_name").SelectedReportColumn Then Str = Str & ",payer_mstr.payer_name "
            End If
            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns("create_timestamp").SelectedReportColumn Then Str = Str & ",pp.create_timestamp "
            End If
            Str = Str & " From patient_procedure pp "
            Str = Str & " Left Join payer_mstr ON (pp.payer_id = payer_mstr.payer_id) "
            Str = Str & " Left Join location_mstr ON (pp.location_id = location_mstr.location_id )"
            'Modified on 4/29/2011
            'ISSUE NO. 913680
            Str = Str & " Left Join provider_mstr ON(pp.provider_id = provider_mstr.provider_id )"
            Str = Str & " Left Join provider_mstr pm ON(pp.referring_provider_id = pm.provider_id )"

            If .NumberOfTimesFilterIndex > 0 AndAlso String.IsNullOrEmpty(.SelectedSQLs(0).SQL) Then
                Str = Str & " INNER JOIN (select person_id ,count(*) pn From patient_procedure"
                Str = Str & " WHERE patient_procedure.delete_ind = 'N' AND patient_procedure.practice_id in (" & PracticesList() & ")"
                Str = Str & " AND patient_procedure.enterprise_id = '" & gcReport.EnterpriceID & "'"
                Str = Str & " Group by person_id Having count(*) " & .NumberOfTimesFilter() _
                    & " " & CLng(Val(.NumberOfTimes)) & " ) procedure_number "
                Str = Str & " ON (pp.person_id = procedure_number.person_id) "
            End If

            If .TabMostRecentRecords = 1 Then
                Str = Str & " Inner Join (select person_id, max(create_timestamp) create_time from patient_procedure "
                Dim diagnosiscodeSQL As String = .Columns("diagnosis_code").SQL
                If Len(diagnosiscodeSQL) > 0 Then
                    Str = Str & " WHERE (patient_procedure.diagnosis_code_id_1 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable1)"
                    Str = Str & " OR patient_procedure.diagnosis_code_id_2 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable2)"
                    Str = Str & " OR patient_procedure.diagnosis_code_id_3 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable3)"
                    Str = Str & " OR patient_procedure.diagnosis_code_id_4 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable4))"
                End If
                Str = Str & " group by person_id) as my_table "
                Str = Str & " ON (pp.person_id = my_table.person_id AND pp.create_timestamp = my_table.create_time ) "
            End If
        End With
ExitHere:
        Return Str
ErrorHandler:
        Err.Source = "modPatient.ProcedureSQL"
        Call WriteErrorLog(Err, "")
        Str = String.Empty
        Resume ExitHere
    End Function

#Region "Filter for Procedure tab"
    Public Function ProcedureWhereFilterSQL(ByVal TableName As String) As String
        Dim FilterSQL1 As String = String.Empty
        With gcReport.Tabs("Procedure")
            Dim diagnosiscodeSQL As String
            diagnosiscodeSQL = .Columns("diagnosis_code").SQL
            If Len(diagnosiscodeSQL) > 0 Then
                FilterSQL1 = FilterSQL1 & " AND ("
                FilterSQL1 = FilterSQL1 & TableName & ".diagnosis_code_id_1 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable1)"
                FilterSQL1 = FilterSQL1 & " OR " & TableName & ".diagnosis_code_id_2 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable2)"
                FilterSQL1 = FilterSQL1 & " OR " & TableName & ".diagnosis_code_id_3 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable3)"
                FilterSQL1 = FilterSQL1 & " OR " & TableName & ".diagnosis_code_id_4 in (select diagnosis_code_id from (" & diagnosiscodeSQL & ") pdtable4))"
            End If
            If .Columns("service_item_desc").FieldFilter_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("service_item_desc").SQLWhere()
            End If
            If .Columns("place_of_service").FieldFilter_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("place_of_service").SQLWhere()
            End If
            If .Columns("note").FieldFilter_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("note").SQLWhere()
            End If
            If .Columns("amount").FieldFilter_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & .Columns("amount").SQLWhere(TableName)
            End If
            If .Columns("service_date").FieldFilterDate_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("service_date").SQLWhere()
            End If
            If .Columns("date_resolved").FieldFilterDate_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("date_resolved").SQLWhere()
            End If
            If .Columns("accept_assign_ind").FieldFilter_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("accept_assign_ind").SQLWhere()
            End If
            If .Columns("suppress_billing_ind").FieldFilter_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & "." & .Columns("suppress_billing_ind").SQLWhere()
            End If
            Dim ReferringProviderNameSQL As String
            ReferringProviderNameSQL = vbNullString
            If ColumnExists("referring_provider_name", .Columns) Then ReferringProviderNameSQL = .Columns("referring_provider_name").SQL
            If Len(ReferringProviderNameSQL) > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & ".referring_provider_id in (select prov_id from( " & ReferringProviderNameSQL & ") ptable)"
            End If
            Dim ProviderDesriptionSQL As String
            ProviderDesriptionSQL = vbNullString
            If ColumnExists("provider_description", .Columns) Then ProviderDesriptionSQL = .Columns("provider_description").SQL
            If Len(ProviderDesriptionSQL) > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & ".provider_id in (select prov_id from( " & ProviderDesriptionSQL & ") ptable)"
            End If
            Dim PlayerNameSQL As String
            PlayerNameSQL = vbNullString
            If ColumnExists("payer_name", .Columns) Then PlayerNameSQL = .Columns("payer_name").SQL
            If Len(PlayerNameSQL) > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & TableName & ".payer_id in (select payer_id from( " & PlayerNameSQL & ") ptable)"
            End If
            If .Columns("create_timestamp").FieldFilterDate_Renamed > 0 Then
                FilterSQL1 = FilterSQL1 & " AND " & .Columns("create_timestamp").SQLWhere()
            End If
            Dim ModifierSQL As String
            ModifierSQL = vbNullString
            If ColumnExists("modifier_description", .Columns) Then ModifierSQL = .Columns("modifier_description").SQL
            If Len(ModifierSQL) > 0 Then
                FilterSQL1 = FilterSQL1 & " AND (" & TableName & ".modifier_id_1 in (select modifier_id from( " & ModifierSQL & ") ptable1)"
                FilterSQL1 = FilterSQL1 & " or " & TableName & ".modifier_id_2 in (select modifier_id from( " & ModifierSQL & ") ptable2)"
                FilterSQL1 = FilterSQL1 & " or " & TableName & ".modifier_id_3 in (select modifier_id from( " & ModifierSQL & ") ptable3)"
                FilterSQL1 = FilterSQL1 & " or " & TableName & ".modifier_id_4 in (select modifier_id from( " & ModifierSQL & ") ptable4))"
            End If
        End With
        Return FilterSQL1
    End Function


#End Region

#Region "Allergy"
    Private Function AllergyColumns() As String
        Dim Str As String = String.Empty
        With gcReport.Tabs("Allergy")
            If ColumnExists("allergy_description", .Columns) Then
                If .Columns("allergy_description").SelectedReportColumn Then Str = Str & " allergy_description "
            End If
            If ColumnExists("allergy_type", .Columns) Then
                If .Columns("allergy_type").SelectedReportColumn Then Str = Str & ",allergy_type "
            End If
            If ColumnExists("rxn_desc", .Columns) Then
                If .Columns("rxn_desc").SelectedReportColumn Then Str = Str & ",rxn_desc "
            End If
            If ColumnExists("date_onset", .Columns) Then
                If .Columns("date_onset").SelectedReportColumn Then Str = Str & ",date_onset "
            End If
            If ColumnExists("date_resolved", .Columns) Then
                If .Columns("date_resolved").SelectedReportColumn Then Str = Str & ",date_resolved "
            End If
            If ColumnExists("allergy_comment", .Columns) Then
                If .Columns("allergy_comment").SelectedReportColumn Then Str = Str & ",allergy_comment "
            End If
            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns("create_timestamp").SelectedReportColumn Then Str = Str & ",create_timestamp "
            End If
        End With
        If Str.StartsWith(",") Then Str = Str.Substring(1)
        Return Str
    End Function

    Private Sub AllergyTable(ByVal AllergyTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByRef AllergyIDTmpTbl As String)
        On Error GoTo ErrorHandler
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing
        Dim Str As String = "create table " & AllergyTmpTbl & "  ( "
        Str = Str & " person_id uniqueidentifier not null, enterprise_id char(10) null,practice_id char(10) null"
        Str = Str & ",enc_id uniqueidentifier not null"
        Str = Str & ",allergy_description varchar(500) null,allergy_type varchar(100) null,rxn_desc varchar(100) null"
        Str = Str & ",date_onset varchar(20) null,date_resolved varchar(20) null,allergy_comment varchar(1000) null, create_timestamp datetime null)"
        CreateTableSQL = Str

        Str = Nothing
        Str = "INSERT into " & AllergyTmpTbl & " (person_id,enterprise_id,practice_id,enc_id,"
        Str = Str & AllergyColumns() & ")" & AllergySQL(AllergyIDTmpTbl)
        With gcReport.Tabs("Allergy")
            If Len(.TabSQL) > 0 Then
                Str = Str & " and pa.allergy_id in (Select allergy_id from " & AllergyIDTmpTbl & ") "
            End If
            If .PatientHaveHad And .BeforeAfterIndex > 0 And Val(.BeforeAfterDate) > 0 Then
                Str = Str & " And pa.date_onset " & .BeforeAfter & " '" & Replace(CStr(.BeforeAfterDate), "'", "''") & "'"
            ElseIf .PatientHaveHad And .BeforeAfterIndex > 0 And (.YearAgo > 0 Or .MonthAgo > 0 Or .DayAgo > 0) Then
                Str = Str & " And pa.date_onset " & .BeforeAfter & " '" & .DateVariable(True) & "'"
            ElseIf .PatientHaveHad Then
                Str = Str & " And pa.date_onset <= '" & mobjUtility.ConvertDateToString(Today) & "'"
            End If
            If .PatientHaveNotHad Then
                If Len(.TabSQL) > 0 Then
                    Str = Str & " And pa.person_id not in(Select person_id from patient_allergy " _
                        & " where date_onset > '" & .DateVariable(True) & "'"
                    Str = Str & " and patient_allergy.allergy_id in (Select allergy_id from " & AllergyIDTmpTbl & ") "
                Else
                    Str = Str & " And pa.person_id not in(Select person_id from patient_allergy where date_onset > '" & .DateVariable(True) & "'"
                End If
                Str = Str & ")"
            End If
            If .PatientHaveNeverHad Then
                If .PatientHaveHad And .PatientHaveNeverHad And .PatientHaveNotHad Then

                ElseIf .PatientHaveHad And .PatientHaveNeverHad Then

                Else
                    If Len(.TabSQL) > 0 Then
                        Str = Str & " and pa.allergy_id in (Select allergy_id from " & AllergyIDTmpTbl & ") "
                    End If
                End If
            End If
        End With
        Str = Str & " GROUP BY pa.person_id,pa.enterprise_id,pa.practice_id,pa.enc_id, "
        Str = Str & AllergyColumns()
        InsertIntoSQL = Str
ExitHere:

        Exit Sub
ErrorHandler:
        Err.Source = "modPatient.AllergyTable"
        Call WriteErrorLog(Err, "")
        Resume ExitHere
    End Sub


#End Region

End Module
