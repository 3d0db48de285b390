Option Strict Off
Option Explicit On

Imports GalraNo.Shared
Imports GalraNo.Data

Partial Module modPatient

    Private Function ImmSQL(ByVal ImmIDTmpTbl As String) As String
        On Error GoTo l1
        Dim SQL, TabSQL As String
        SQL = "SELECT imm_nor.person_id,imm_nor.enterprise_id,imm_nor.practice_id,imm_nor.enc_id "
        With gcReport.Tabs("Laboratory")
            If .Columns("vaccine_desc").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vaccine_desc "

            If .Columns("order_date").SelectedReportColumn Then SQL = SQL & ", imm_nor.create_timestamp as order_date "
            If .Columns("ngn_status").SelectedReportColumn Then SQL = SQL & ", imm_nor.ngn_status "
            If .Columns("verbal_order_ind").SelectedReportColumn Then SQL = SQL & ", imm_nor.verbal_order_ind"
            If .Columns("error_ind").SelectedReportColumn Then SQL = SQL & ", imm_order_vaccines.error_ind"
            If .Columns("vaccine_status").SelectedReportColumn Then SQL = SQL & ", imm_order_vaccines.vaccine_status"
            If .Columns("administer_by").SelectedReportColumn Then SQL = SQL & ",(user_mstr.last_name + ' ' + user_mstr.first_name) as administer_by "
            SQL = SQL & ",cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date) as completion_date "
            If .Columns("provider_description").SelectedReportColumn Then SQL = SQL & ",provider_mstr.description "
            If .Columns("external_system_name").SelectedReportColumn Then SQL = SQL & ",external_system.external_system_name "
            If .Columns("vfc_desc").SelectedReportColumn Then SQL = SQL & ",vfc_desc "
            If .Columns("manufacturer_name").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.manufacturer_name "
            If .Columns("lot_num").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.lot_num "
            If .Columns("expiration_date").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.expiration_date "
            If .Columns("vfc_code").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_code "
            If .Columns("wasted_reason").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_reason "
            If .Columns("wasted_date").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_date "
            If .Columns("vfc_ind").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_ind "
            If .Columns("site").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.site "
            If .Columns("ndc_id").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.ndc_id "
            If .Columns("ageofpatient").SelectedReportColumn Then
                SQL = SQL & ",cast(datediff(mm, date_of_birth, "
                SQL = SQL & "cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date)"
                SQL = SQL & ") / 12 as varchar) + ' Year ' "
                SQL = SQL & "+ cast(datediff(mm, date_of_birth, "
                SQL = SQL & "cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date)"
                SQL = SQL & ") - ((datediff(mm, date_of_birth, "
                SQL = SQL & "cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date)"
                SQL = SQL & ") / 12) * 12) as varchar) + ' Month ' as ageofpatient "
            End If

            'NOR
            SQL = SQL & " FROM imm_nor  "
            'OrderVaccines

            SQL = SQL & " Inner Join imm_order_vaccines on (imm_nor.order_num = imm_order_vaccines.order_num) "
            'ORDER NUMBER
            SQL = SQL & " INNER JOIN ( " & " select imm_order_vaccines.order_num,imm_order_vaccines.order_vaccine_id,imm_order_vaccines.manufacturer_name , imm_order_vaccines.lot_num,imm_order_vaccines.site " & " from imm_order_vaccines " & " where order_vaccine_id not in (select order_vaccine_id from imm_vaccine_waste) " & " UNION ALL " & " select  imm_order_vaccines.order_num,imm_vaccine_waste.order_vaccine_id,imm_vaccine_waste.manufacturer_name , imm_vaccine_waste.lot_num ,imm_vaccine_waste.site " & " from imm_order_vaccines " & " Inner Join imm_vaccine_waste on (imm_vaccine_waste.order_vaccine_id = imm_order_vaccines.order_vaccine_id)" & " ) imm_order_vacines_and_imm_vaccine_waste_table ON (imm_nor.order_num = imm_order_vacines_and_imm_vaccine_waste_table.order_num)"
            'PERSON
            SQL = SQL & " Inner join person on (imm_nor.person_id = person.person_id)"
            'REGISTRY
            SQL = SQL & " Left Join imm_registry_vfc_xref on (imm_order_vaccines .vfc_code = imm_registry_vfc_xref.vfc_code and imm_registry_vfc_xref.external_system_id = imm_nor.registry_id)"

            'ADMINISTER BY 
            SQL = SQL & " Left Join user_mstr on (imm_order_vaccines.administer_by = user_mstr.user_id )"
            'EXTERNAL SYSTEM NAME
            SQL = SQL & " Left Join external_system on (imm_nor.registry_id = external_system.external_system_id) "
            'PROVIDER DESCRIPTION
            SQL = SQL & " Left Join provider_mstr ON (imm_nor.ordering_provider = provider_mstr.provider_id) "
            'WASTE TABLE
            SQL = SQL & " Left Join imm_vaccine_waste on (imm_vaccine_waste.order_vaccine_id = imm_order_vaccines.order_vaccine_id)"
            SQL = SQL & " WHERE imm_nor.person_id is not null "

            SQL = SQL & " AND imm_nor.practice_id in (" & PracticesList() & ")"
            SQL = SQL & " AND imm_nor.enterprise_id = '" & gcReport.EnterpriceID & "'"
            SQL = SQL & " AND imm_nor.delete_ind <> 'Y' "
            SQL = SQL & " and (ISDATE(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char))) = 1 "
            SQL = SQL & " or (imm_order_vaccines.administer_month is null and  imm_order_vaccines.administer_day is null and imm_order_vaccines.administer_year is null))"
            If gcReport.Tabs("Providers").Dirty Then SQL = SQL & " AND imm_nor.enc_id IN (" & ProviderSQLGlobal() & ")"
            If .Columns("order_date").FieldFilterDate_Renamed > 0 Then
                If .Columns("order_date").FieldFilterDate_Renamed < 7 Then
                    SQL = SQL & " AND " & Replace(.Columns("order_date").SQLWhere(), "order_date", "create_timestamp")
                ElseIf .Columns("order_date").FieldFilterDate_Renamed = ZALRONIXColumn.FieldFilterDate.Between_Filter Then
                    SQL = SQL & " AND " & .Columns("order_date").SQLWhere
                End If
            End If
            If .Columns("ngn_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter Then
                SQL = SQL & " AND imm_nor.ngn_status = '" & Replace(.Columns("ngn_status").FieldValue, "'", "''") & "'"
            ElseIf .Columns("ngn_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.NotEquals_Filter Then
                SQL = SQL & " AND imm_nor.ngn_status <> '" & Replace(.Columns("ngn_status").FieldValue, "'", "''") & "'"
            End If

            If .Columns("vaccine_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter Then
                SQL = SQL & " AND imm_order_vaccines.vaccine_status = '" & Replace(.Columns("vaccine_status").FieldValue, "'", "''") & "'"
            ElseIf .Columns("vaccine_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.NotEquals_Filter Then
                SQL = SQL & " AND imm_order_vaccines.vaccine_status <> '" & Replace(.Columns("vaccine_status").FieldValue, "'", "''") & "'"
            End If

            If .Columns("verbal_order_ind").FieldFilter_Renamed > 0 Then SQL = SQL & " AND imm_nor.verbal_order_ind = '" & Replace(.Columns("verbal_order_ind").FieldValue, "'", "''") & "'"
            If .Columns("error_ind").FieldFilter_Renamed > 0 Then SQL = SQL & " AND imm_order_vaccines.error_ind = '" & Replace(.Columns("error_ind").FieldValue, "'", "''") & "'"
            If Len(.Columns("administer_by").SQL) > 0 Then SQL = SQL & " AND imm_order_vaccines.administer_by in (select user_id from( " & .Columns("administer_by").SQL & ") usertable)"
            If Len(.Columns("ordering_provider").SQL) > 0 Then SQL = SQL & " AND imm_nor.ordering_provider in (select prov_id from( " & .Columns("ordering_provider").SQL & ") thistable)"

            If Len(.Columns("external_system_name").SQL) > 0 Then SQL = SQL & " AND imm_nor.registry_id in (select external_system_id from( " & .Columns("external_system_name").SQL & ") thistable)"

            '(CVX Code) VACCINE DESCRIPTIONS
            Dim VaccineDescriptors As String = vbNullString
            If ColumnExists("vaccine_desc", .Columns) Then
                VaccineDescriptors = .Columns("vaccine_desc").SQL
            End If
            If Len(VaccineDescriptors) > 0 Then
                SQL = SQL & " AND imm_order_vaccines.cvx_code in (select cvx from( " & VaccineDescriptors & ") vaccinetable)"
            End If
            'VFC REASON CODE
            Dim vfc_desc As String = vbNullString
            If ColumnExists("vfc_desc", .Columns) Then
                vfc_desc = .Columns("vfc_desc").SQL
            End If
            If Len(vfc_desc) > 0 Then
                SQL = SQL & " AND imm_registry_vfc_xref.vfc_code in (select vfc_code from( " & vfc_desc & ") vfcreasontable)"
            End If

            If .Columns("vfc_ind").FieldFilter_Renamed > 0 Then SQL = SQL & " AND imm_order_vaccines.vfc_ind = '" & Replace(.Columns("vfc_ind").FieldValue, "'", "''") & "'"
            If .Columns("lot_num").FieldFilter_Renamed > 0 Then SQL = SQL & " AND imm_order_vacines_and_imm_vaccine_waste_table." & .Columns("lot_num").SQLWhere
        End With
l0:
        ImmSQL = SQL
        Exit Function
l1:
        Err.Source = "modPatient.ImmSQL"
        Call WriteErrorLog(Err, "")
        Resume l0
    End Function
    Private Sub ImmIDTable(ByVal ImmIDTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String)
        Dim SQL As String = ""
        On Error GoTo l1
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing
        SQL = "create table " & ImmIDTmpTbl & " ( cvx int null )"
        CreateTableSQL = SQL
        SQL = Nothing
        SQL = "INSERT into " & ImmIDTmpTbl
        If Len(gcReport.Tabs("Laboratory").TabSQL) > 1 Then SQL = SQL & " select cvx from (" & gcReport.Tabs("Laboratory").TabSQL & ") thisTable"

        InsertIntoSQL = SQL
l0:
        Exit Sub
l1:
        Err.Source = "modPatient.ImmIDTable"
        Call WriteErrorLog(Err, "")
        Resume l0
    End Sub
    Private Sub ImmTable(ByVal ImmTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByVal ImmIDTmpTbl As String)
        Dim SQL As String = ""
        Dim TabsSQL As String = ""
        On Error GoTo l1
        CreateTableSQL = Nothing
        InsertIntoSQL = Nothing
        SQL = "create table " & ImmTmpTbl & " ( "
        SQL = SQL & "person_id uniqueidentifier not null, enterprise_id char(5) null,practice_id char(4) null, "
        SQL = SQL & "enc_id uniqueidentifier null,order_num uniqueidentifier null, "
        SQL = SQL & "vaccine_desc varchar(255) null, order_date datetime null,ngn_status varchar(12) null, "
        SQL = SQL & "verbal_order_ind char(1) null, error_ind char(1) null, vaccine_status varchar(25) null, "
        SQL = SQL & "administer_by varchar(100) null, completion_date date null,"
        SQL = SQL & "provider_description varchar(75) null,external_system_name varchar(40) null,"
        SQL = SQL & "vfc_desc varchar(400) null,manufacturer_name varchar(400) null, lot_num varchar(100) null,"
        SQL = SQL & "expiration_date datetime null, vfc_code varchar(20) null, wasted_reason varchar(500) null, "
        SQL = SQL & " wasted_date datetime null, vfc_ind char(1) null, site varchar(500) null, ndc_id varchar(20) null, ageofpatient varchar(50) null)"

        CreateTableSQL = SQL
        SQL = "INSERT into " & ImmTmpTbl & " (person_id,enterprise_id,practice_id,enc_id "
        With gcReport.Tabs("Laboratory")

            If .Columns("vaccine_desc").SelectedReportColumn Then SQL = SQL & ",vaccine_desc "
            If .Columns("order_date").SelectedReportColumn Then SQL = SQL & ", order_date  "
            If .Columns("ngn_status").SelectedReportColumn Then SQL = SQL & ", ngn_status "
            If .Columns("verbal_order_ind").SelectedReportColumn Then SQL = SQL & ", verbal_order_ind "
            If .Columns("error_ind").SelectedReportColumn Then SQL = SQL & ", error_ind "
            If .Columns("vaccine_status").SelectedReportColumn Then SQL = SQL & ", vaccine_status"
            If .Columns("administer_by").SelectedReportColumn Then SQL = SQL & ",administer_by "
            SQL = SQL & ",completion_date "
            If .Columns("provider_description").SelectedReportColumn Then SQL = SQL & ",provider_description "
            If .Columns("external_system_name").SelectedReportColumn Then SQL = SQL & ",external_system_name "
            If .Columns("vfc_desc").SelectedReportColumn Then SQL = SQL & ",vfc_desc "
            If .Columns("manufacturer_name").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.manufacturer_name "
            If .Columns("lot_num").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.lot_num "
            If .Columns("expiration_date").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.expiration_date "
            If .Columns("vfc_code").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_code "
            If .Columns("wasted_reason").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_reason "
            If .Columns("wasted_date").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_date "
            If .Columns("vfc_ind").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_ind "
            If .Columns("site").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.site "
            If .Columns("ndc_id").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.ndc_id "
            If .Columns("ageofpatient").SelectedReportColumn Then SQL = SQL & ",ageofpatient "
        End With


        TabsSQL = ImmSQL(ImmIDTmpTbl)
        SQL = SQL & ") " & TabsSQL
        With gcReport.Tabs("Laboratory")
            If (Len(.TabSQL) > 0 Or Len(.TabSQL_XREF) > 0) Then
                SQL = SQL & " AND imm_nor.order_num IN"
                SQL = SQL & " (SELECT order_num from imm_order_vaccines "
                SQL = SQL & " WHERE cvx_code  IN ( SELECT cvx from " & ImmIDTmpTbl & " )"
                SQL = SQL & ")"
            End If
            If geDBType = DatabaseType.SQLServer Then
                If .PatientHaveHad And .BeforeAfterIndex > 0 And Val(.BeforeAfterDate) > 0 Then
                    SQL = SQL & " And Cast(Convert(varchar(10), imm_nor.create_timestamp, 101) as datetime) " & .BeforeAfter & " '" & mobjUtility.ConvertStringToDate(.BeforeAfterDate) & "'"
                ElseIf .PatientHaveHad And .BeforeAfterIndex > 0 And (.YearAgo > 0 Or .MonthAgo > 0 Or .DayAgo > 0) Then
                    SQL = SQL & " And Cast(Convert(varchar(10), imm_nor.create_timestamp, 101) as datetime) " & .BeforeAfter & " '" & .DateVariable & "' "
                ElseIf .PatientHaveHad Then
                    SQL = SQL & " And imm_nor.create_timestamp < GetDate() "
                End If
            ElseIf geDBType = DatabaseType.Oracle Then
                If .PatientHaveHad And .BeforeAfterIndex > 0 And Val(.BeforeAfterDate) > 0 Then
                    SQL = SQL & " And to_char(imm_nor.create_timestamp,'yyyymmdd') " & .BeforeAfter & " '" & mobjUtility.ConvertStringToDate(.BeforeAfterDate) & "'"
                ElseIf .PatientHaveHad And .BeforeAfterIndex > 0 And (.YearAgo > 0 Or .MonthAgo > 0 Or .DayAgo > 0) Then
                    SQL = SQL & " And to_char(imm_nor.create_timestamp,'yyyymmdd') " & .BeforeAfter & " '" & mobjUtility.ConvertDateToString(.DateVariable) & "' "
                ElseIf .PatientHaveHad Then
                    SQL = SQL & " And to_char(imm_nor.create_timestamp,'yyyymmdd') < '" & mobjUtility.ConvertDateToString(Today) & "'"
                End If
            End If
            'IN THE CASE OF NOT HAVE BEEN ORDERED WE NEED TO
            'GET A LIST OF PATIENTS THAT HAVE BEEN ORDERED ON THIS DRUG EVER GIVEN WHAT WAS SELECTED FROM THE
            'LIBRARY
            If .PatientHaveNotHad Then
                If Len(.TabSQL) > 0 Then
                    SQL = SQL & " AND imm_nor.order_num not in(Select order_num from imm_order_vaccines Inner Join " & ImmIDTmpTbl
                    SQL = SQL & " ON (imm_order_vaccines.cvx_code = " & ImmIDTmpTbl & ".cvx) "
                    SQL = SQL & ")"
                ElseIf geDBType = DatabaseType.SQLServer Then
                    If .PatientHaveHad And .BeforeAfterIndex > 0 And Val(.BeforeAfterDate) > 0 Then
                        SQL = SQL & " AND imm_nor.person_id not in (select person_id FROM imm_nor  Where Cast(Convert(varchar(10), imm_nor.create_timestamp, 101) as datetime) > '" & mobjUtility.ConvertStringToDate(.BeforeAfterDate) & "'"
                        SQL = SQL & " AND imm_nor.delete_ind <> 'Y' )"
                    ElseIf .PatientHaveHad And .BeforeAfterIndex > 0 And (.YearAgo > 0 Or .MonthAgo > 0 Or .DayAgo > 0) Then
                        SQL = SQL & " AND imm_nor.person_id not in (select person_id FROM imm_nor Where Cast(Convert(varchar(10), imm_nor.create_timestamp, 101) as datetime) > '" & .DateVariable & "'"
                        SQL = SQL & " AND imm_nor.delete_ind <> 'Y' )"
                    End If
                ElseIf geDBType = DatabaseType.Oracle Then
                    If .PatientHaveHad And .BeforeAfterIndex > 0 And Val(.BeforeAfterDate) > 0 Then
                        SQL = SQL & " AND imm_nor.person_id not in (select person_id FROM imm_nor  Where to_char(imm_nor.create_timestamp,'yyyymmdd') > '" & mobjUtility.ConvertStringToDate(.BeforeAfterDate) & "'"
                        SQL = SQL & " AND imm_nor.delete_ind <> 'Y' )"
                    ElseIf .PatientHaveHad And .BeforeAfterIndex > 0 And (.YearAgo > 0 Or .MonthAgo > 0 Or .DayAgo > 0) Then
                        SQL = SQL & " AND imm_nor.person_id not in (select person_id FROM imm_nor Where to_char(imm_nor.create_timestamp,'yyyymmdd') > '" & mobjUtility.ConvertDateToString(.DateVariable) & "'"
                        SQL = SQL & " AND imm_nor.delete_ind <> 'Y' )"
                    End If
                End If
            End If

            'IN THE CASE OF NEVER HAVE BEEN ORDERED WE NEED TO ADD IN THE CVX CODE WHERE THERE IS NO INFO IN NOR OR STATUS
            If .PatientHaveNeverHad Then
                If Not .PatientHaveHad And .PatientHaveNeverHad Then
                    SQL = "INSERT into " & ImmTmpTbl & " (person_id,enterprise_id,practice_id,enc_id"
                    With gcReport.Tabs("Laboratory")

                        If .Columns("vaccine_desc").SelectedReportColumn Then SQL = SQL & ",vaccine_desc "
                        If .Columns("order_date").SelectedReportColumn Then SQL = SQL & ", order_date  "
                        If .Columns("ngn_status").SelectedReportColumn Then SQL = SQL & ", ngn_status "
                        If .Columns("verbal_order_ind").SelectedReportColumn Then SQL = SQL & ", verbal_order_ind "
                        If .Columns("error_ind").SelectedReportColumn Then SQL = SQL & ", error_ind "
                        If .Columns("vaccine_status").SelectedReportColumn Then SQL = SQL & ", vaccine_status"
                        If .Columns("administer_by").SelectedReportColumn Then SQL = SQL & ",administer_by "
                        SQL = SQL & ",completion_date "
                        If .Columns("provider_description").SelectedReportColumn Then SQL = SQL & ",provider_description "
                        If .Columns("external_system_name").SelectedReportColumn Then SQL = SQL & ",external_system_name "
                        If .Columns("vfc_desc").SelectedReportColumn Then SQL = SQL & ",vfc_desc "
                        If .Columns("manufacturer_name").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.manufacturer_name "
                        If .Columns("lot_num").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.lot_num "
                        If .Columns("expiration_date").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.expiration_date "
                        If .Columns("vfc_code").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_code "
                        If .Columns("wasted_reason").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_reason "
                        If .Columns("wasted_date").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_date "
                        If .Columns("vfc_ind").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_ind "
                        If .Columns("site").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.site "
                        If .Columns("ndc_id").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.ndc_id "
                        If .Columns("ageofpatient").SelectedReportColumn Then SQL = SQL & ",ageofpatient "
                    End With
                    SQL = SQL & ") " & TabsSQL

                    If Len(.TabSQL) > 0 Or Len(.TabSQL_XREF) > 0 Then
                        SQL = SQL & " AND imm_nor.order_num NOT IN"
                        SQL = SQL & " (SELECT order_num from imm_order_vaccines "
                        SQL = SQL & " WHERE cvx_code  IN ( SELECT cvx from " & ImmIDTmpTbl & " )"
                        SQL = SQL & ")"
                    End If
                End If
            End If

        End With

        SQL = SQL & " GROUP BY imm_nor.person_id,imm_nor.enterprise_id,imm_nor.practice_id,imm_nor.enc_id "
        With gcReport.Tabs("Laboratory")
            If .Columns("vaccine_desc").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vaccine_desc "
            If .Columns("order_date").SelectedReportColumn Then SQL = SQL & ", IMM_NOR.create_timestamp  "
            If .Columns("ngn_status").SelectedReportColumn Then SQL = SQL & ", imm_nor.ngn_status "
            If .Columns("verbal_order_ind").SelectedReportColumn Then SQL = SQL & ", imm_nor.verbal_order_ind "
            If .Columns("error_ind").SelectedReportColumn Then SQL = SQL & ", imm_order_vaccines.error_ind"
            If .Columns("vaccine_status").SelectedReportColumn Then SQL = SQL & ", imm_order_vaccines.vaccine_status"
            If .Columns("administer_by").SelectedReportColumn Then SQL = SQL & ",(user_mstr.last_name + ' ' + user_mstr.first_name) "
            SQL = SQL & ",cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  DATE) "
            If .Columns("provider_description").SelectedReportColumn Then SQL = SQL & ",provider_mstr.description "
            If .Columns("external_system_name").SelectedReportColumn Then SQL = SQL & ",external_system_name "
            If .Columns("vfc_desc").SelectedReportColumn Then SQL = SQL & ",vfc_desc "
            If .Columns("manufacturer_name").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.manufacturer_name "
            If .Columns("lot_num").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.lot_num "
            If .Columns("expiration_date").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.expiration_date "
            If .Columns("vfc_code").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_code "
            If .Columns("wasted_reason").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_reason "
            If .Columns("wasted_date").SelectedReportColumn Then SQL = SQL & ",imm_vaccine_waste.wasted_date "
            If .Columns("vfc_ind").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.vfc_ind "
            If .Columns("site").SelectedReportColumn Then SQL = SQL & ",imm_order_vacines_and_imm_vaccine_waste_table.site "
            If .Columns("ndc_id").SelectedReportColumn Then SQL = SQL & ",imm_order_vaccines.ndc_id "
            If .Columns("ageofpatient").SelectedReportColumn Then
                SQL = SQL & ",cast(datediff(mm, date_of_birth, "
                SQL = SQL & "cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date)"
                SQL = SQL & ") / 12 as varchar) + ' Year ' "
                SQL = SQL & "+ cast(datediff(mm, date_of_birth, "
                SQL = SQL & "cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date)"
                SQL = SQL & ") - ((datediff(mm, date_of_birth, "
                SQL = SQL & "cast(rtrim(cast(imm_order_vaccines.administer_month as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_day as char)) + '-' + rtrim(cast(imm_order_vaccines.administer_year as char)) as  date)"
                SQL = SQL & ") / 12) * 12) as varchar) + ' Month ' "
            End If
        End With
        InsertIntoSQL = SQL
l0:
        Exit Sub
l1:
        Err.Source = "modPatient.ImmTable"
        Call WriteErrorLog(Err, "")
        Resume l0
    End Sub
End Module
