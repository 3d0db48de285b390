Option Strict Off
Option Explicit On

Imports GalraNo.[Shared].MSXML
Imports System.Linq
Imports GalraNo.[Shared].ReportLibrary


Partial Module modPatient
	
	'********************************************************************************************
    'Properties:modPatient
    'Description:This module is designed to store procedures used by all reportes in any way
    '            related to dignosis. They will be made global in this module in order to avoid
    '            multiple copies of the same procedure in several reports.
    'Created:    12/2007
    '********************************************************************************************
	
	'Utility class instance.

    Private Function SqlStringLiteral(ByVal value As String) As String
        Return Replace(value, "'", "''")
    End Function
    
    '*******************************************************************************************
	
	Public Function DiagnosisWhereFilterSQL(ByVal TableName As String, ByVal LogicalGroup As Boolean) As String
        '****************************************************************
        '   This procedure produce "Where" SQL (Active, Inactive and
        '   all filters.
        '   TableName -  pattern name for table
        '
        '****************************************************************
        Dim strSQL As String = String.Empty
        Dim ss As String = String.Empty
        Dim strSQLFilter As String = String.Empty
        Dim objDiagnosis As ZALRONIXTab
        Dim filterForDateTime As ZALRONIXColumn.FieldFilter
        'Setting current tab
        objDiagnosis = gcReport.Tabs("Diagnosis")

        ss = mobjUtility.ConvertDateToString(CStr(System.DateTime.Today))

        'Active and inactive filter
        If objDiagnosis.Active = ZALRONIXTab.ActiveStates.Active Then
            ' Just include rows where the date_resolved does not contain a valid date
            strSQL = strSQL & " AND (" & TableName & ".date_resolved > " & ss & " " & _
                                "or " & TableName & ".date_resolved is NULL " & _
                                " or " & TableName & ".date_resolved = ''" & _
                                " or " & TableName & ".date_resolved = '00000000') "
        ElseIf objDiagnosis.Active = ZALRONIXTab.ActiveStates.Inactive Then
            strSQL = strSQL & " AND " & TableName & ".date_resolved <= " & ss & _
                    " AND " & TableName & ".date_resolved is not NULL" & _
                    " AND " & TableName & ".date_resolved <> ''" & _
                    " AND " & TableName & ".date_resolved <> '00000000' "
        End If

        filterForDateTime = ZALRONIXColumn.FieldFilter.None_Filter

        'Generating SQL for all filters that are set
        With objDiagnosis
            'Description
            If .Columns("description").FieldFilter_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                If LogicalGroup = True Then
                    strSQL = strSQL & " AND " & TableName & "." & .Columns("description").SQLWhere()
                Else
                    strSQL = strSQL & " AND " & "icd9cm_code_mstr." & .Columns("description").SQLWhere()
                End If
            End If
            'Date of onset
            If .Columns("date_onset_sympt").FieldFilterDate_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                strSQL = strSQL & " AND " & TableName & "." & .Columns("date_onset_sympt").SQLWhere()
            End If
            'Date diagnosed
            If .Columns("date_diagnosed").FieldFilterDate_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                strSQL = strSQL & " AND " & TableName & "." & .Columns("date_diagnosed").SQLWhere()
            End If
            'Date resolved
            If .Columns("date_resolved").FieldFilterDate_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                strSQL = strSQL & " AND " & TableName & "." & .Columns("date_resolved").SQLWhere()
            End If
            'Create timestamp
            If .Columns("create_timestamp").FieldFilterDate_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                strSQL = strSQL & " AND " & .Columns("create_timestamp").SQLWhere()
            End If

            ' These filters define an inner select to map severity id to severity description
            'Severity description
            strSQLFilter = .Columns("severity_description").SQL
            If Len(strSQLFilter) > 0 Then
                strSQL = strSQL & " AND " & TableName & ".severity_id " & _
                        " in (select severity_id from( " & strSQLFilter & ") dsevtable)"
            End If
            'Status description
            strSQLFilter = .Columns("status_description").SQL
            If Len(strSQLFilter) > 0 Then
                strSQL = strSQL & " AND " & TableName & ".status_id " & _
                        " in (select status_id from( " & strSQLFilter & ") dstatable)"
            End If

            'Note
            If .Columns("note").FieldFilter_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                strSQL = strSQL & " AND " & TableName & "." & .Columns("note").SQLWhere()
            End If
            'Chronic_ind
            If .Columns("chronic_ind").FieldFilter_Renamed > ZALRONIXColumn.FieldFilter.None_Filter Then
                strSQL = strSQL & " AND " & TableName & "." & .Columns("chronic_ind").SQLWhere()
            End If

        End With


        'Returning value
        DiagnosisWhereFilterSQL = strSQL
        objDiagnosis = Nothing

    End Function

	Public Function DiagnosisWhereSelectedSQL(ByVal TableName As String) As String
		'****************************************************************
		'This procedure produces Selected group WHERE SQL out of objects
		'from clsSelectedSQL class, that are assigned to current tab.
		'TableName - master view in case of inner provider
		'Date: 9/14/04
		'****************************************************************
		
		Dim strSQL As String
		Dim lngFilterIndex As Short
		Dim objSelectedSQL As ZALRONIXSelectedSQL
		Dim objDiagnosis As ZALRONIXTab
		Dim blnSelectedSQLPosted As Boolean
		'Will process data, collected from Selected group object.
		
		strSQL = String.Empty
        
        blnSelectedSQLPosted = False

        objDiagnosis = gcReport.Tabs("Diagnosis")

        If Not objDiagnosis.LogicalGroupMember Then
            'Here we are diagnosis as a main tab of the report
            lngFilterIndex = 0
            For Each objSelectedSQL In objDiagnosis.SelectedSQLs
                If lngFilterIndex = 0 Then
                    strSQL = strSQL & " AND (" 'Opening parenthesis for all Selected group conditions
                    blnSelectedSQLPosted = True 'Indicatint that the carcass
                    'of WHERE SQL is set, that should be
                    'closed with clothes...
                End If
                strSQL = strSQL & DiagnosisWhereSelectedSQLObject(objSelectedSQL, "pd", lngFilterIndex, False)
            Next
            If blnSelectedSQLPosted Then          'Closing pair parenthesis, which were
                strSQL = strSQL & ")"            'opened earlier.
            End If
        End If
        'This block closes all remaining parentheses, created by SQL, that are
        'added by the following loop.
        'lngFilterIndex - here will hold the number of objects in Selected filter.
        lngFilterIndex = 0


        'This loop creates SELECT clauses out of Selected group object.
        For Each objSelectedSQL In objDiagnosis.SelectedSQLs
            lngFilterIndex = lngFilterIndex + 1

            If Len(objSelectedSQL.SQL) > 0 Then

                'This block will become acting when there are more than
                'one object in filter.
                If lngFilterIndex = 1 Then
                    strSQL = strSQL & " AND " & TableName & ".icd9cm_code_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN")
                    strSQL = strSQL & "((select icd9cm_code_id from (" & objSelectedSQL.SQL & ") mytable)"
                End If

                If lngFilterIndex > 1 And objSelectedSQL.Include = True Then
                    strSQL = strSQL & " UNION ALL (select icd9cm_code_id from (" & objSelectedSQL.SQL & ") mytable)"
                End If
            Else
                If lngFilterIndex = 1 Then
                    strSQL = strSQL & " AND " & TableName & ".icd9cm_code_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN")
                    strSQL = strSQL & " (select distinct icd9cm_code_id from patient_diagnosis "
                End If

                If lngFilterIndex > 1 And objSelectedSQL.Include = True Then
                    strSQL = strSQL & " UNION ALL select distinct icd9cm_code_id from patient_diagnosis "
                End If
            End If
        Next
        If lngFilterIndex > 0 Then
            strSQL = strSQL & ")"

        End If
        'Returning value
        DiagnosisWhereSelectedSQL = strSQL

        objDiagnosis = Nothing

    End Function

    Public Function DiagnosisWhereSelectedSQLObject(ByVal objSelectedSQL As ZALRONIXSelectedSQL, ByVal TableName As String, ByRef i As Short, Optional ByVal blnLogicalGroup As Boolean = False) As String
        'Processes data, collected from Selected group object.

        Dim strSQL As String = String.Empty
        Dim s_search_prov_tablename As String
        Dim objDiagnosis As ZALRONIXTab
        s_search_prov_tablename = String.Empty
        If blnLogicalGroup Then
            s_search_prov_tablename = "patient_diagnosis"
        Else
            s_search_prov_tablename = "pd"
        End If
        objDiagnosis = gcReport.Tabs("Diagnosis")

        'Processes data if object is the only one in filter.
        i = i + 1

        If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary Or objSelectedSQL.BeforeAfterIndex > 0 Then

            If i = 1 Then
                strSQL = strSQL & "  pd.uniq_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                strSQL = strSQL & " SELECT patient_diagnosis.uniq_id "
            End If
        Else
            If i = 1 Then
                strSQL = strSQL & TableName & ".person_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                strSQL = strSQL & " SELECT patient_diagnosis.person_id "
            End If
        End If
        If i > 1 Then
            strSQL = strSQL & IIf(objSelectedSQL.ANDSQL, " AND " & TableName & ".person_id ", " OR " & TableName & ".uniq_id ")
            strSQL = strSQL & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
            strSQL = strSQL & " SELECT  " & IIf(objSelectedSQL.ANDSQL, " patient_diagnosis.person_id ", " patient_diagnosis.uniq_id ")
        End If

        If Len(objSelectedSQL.SQL) > 0 Then
            strSQL = strSQL & " FROM (" & objSelectedSQL.SQL & ") pdtable" & CStr(i)
            strSQL = strSQL & " Inner Join patient_diagnosis ON(patient_diagnosis.icd9cm_code_id = pdtable" & CStr(i) & ".icd9cm_code_id)"
        Else

            strSQL = strSQL & " FROM patient_diagnosis "

        End If
        If Len(objSelectedSQL.SQL) > 0 Then
            If objDiagnosis.NumberOfTimesFilterIndex > 0 Then
                strSQL = strSQL & " INNER JOIN (select person_id,count(*) pn From patient_diagnosis"
                strSQL = strSQL & " WHERE patient_diagnosis.practice_id in (" & PracticesList() & ")"
                strSQL = strSQL & " AND patient_diagnosis.enterprise_id = '" & gcReport.EnterpriceID & "'"
                strSQL = strSQL & " AND patient_diagnosis.icd9cm_code_id in (select icd9cm_code_id from (" & objSelectedSQL.SQL & ") icd9cmtable" & CStr(i) & " )"
                If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 And (Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0) Then
                    strSQL = strSQL & " AND Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) >= '" & SqlStringLiteral(CStr(objSelectedSQL.DateFrom)) & "'"
                    strSQL = strSQL & " AND Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) <= '" & SqlStringLiteral(CStr(objSelectedSQL.DateTo)) & "' "
                ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
                    strSQL = strSQL & " And Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) " & objSelectedSQL.BeforeAfter & " '" & mobjUtility.ConvertStringToDate(objSelectedSQL.BeforeAfterDate) & "'"
                ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then

                    strSQL = strSQL & " And Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) " & objSelectedSQL.BeforeAfter & " '" & mobjUtility.ConvertStringToDate(objSelectedSQL.DateVariable(True)) & "'"
                ElseIf objSelectedSQL.PatientHaveHad Then
                    strSQL = strSQL & " And " & s_search_prov_tablename & ".create_timestamp <  GetDate() "
                End If

                strSQL = strSQL & " Group by person_id Having count(*) " & objDiagnosis.NumberOfTimesFilter() & " " & objDiagnosis.NumberOfTimes() & " "
                strSQL = strSQL & " ) diagnosis_number "
                strSQL = strSQL & " ON (pd.person_id = diagnosis_number.person_id) "


            End If
        End If


        strSQL = strSQL & " Where 1 = 1 "
        strSQL = strSQL & " AND patient_diagnosis.practice_id in (" & PracticesList() & ")"
        strSQL = strSQL & " AND patient_diagnosis.enterprise_id = '" & gcReport.EnterpriceID & "'"

        If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 And (Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0) Then
            strSQL = strSQL & " AND Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) >= '" & SqlStringLiteral(CStr(objSelectedSQL.DateFrom)) & "'"
            strSQL = strSQL & " AND Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) <= '" & SqlStringLiteral(CStr(objSelectedSQL.DateTo)) & "' "
        ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
            strSQL = strSQL & " And Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) " & objSelectedSQL.BeforeAfter & " '" & mobjUtility.ConvertStringToDate(objSelectedSQL.BeforeAfterDate) & "'"
        ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then

            strSQL = strSQL & " And Cast(Convert(varchar(10), " & s_search_prov_tablename & ".create_timestamp, 101) as datetime) " & objSelectedSQL.BeforeAfter & " '" & mobjUtility.ConvertStringToDate(objSelectedSQL.DateVariable(True)) & "'"
        ElseIf objSelectedSQL.PatientHaveHad Then
            strSQL = strSQL & " And " & s_search_prov_tablename & ".create_timestamp <  GetDate() "
        End If


        If objSelectedSQL.PatientHaveNotHad = True Then
            strSQL = strSQL & " And patient_diagnosis.person_id not in ( Select person_id from patient_diagnosis where " _
                & "Cast(Convert(varchar(10), patient_diagnosis.create_timestamp, 101) as datetime) > '" & mobjUtility.ConvertStringToDate(objSelectedSQL.DateVariable(True)) & "'"
            'only add to SQL if there is an ICD code listed
            If Len(objSelectedSQL.SQL) > 0 Then
                strSQL = strSQL & " AND patient_diagnosis.icd9cm_code_id in ( select icd9cm_code_id from (" & objSelectedSQL.SQL & ") pdtable)"
            End If

            strSQL = strSQL & ")"
        End If

        If objSelectedSQL.PatientHaveNeverHad = True Then
            'DEVNOTE: See the DEVNOTE below
            If objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad And objSelectedSQL.PatientHaveNotHad Then
                'Skip - do not want to filter on this value

            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad Then
                'Skip - do not want to filter on this value
                'DEVNOTE: This selection is no longer allowed on the GUI, so this block may be
                'removed at a later date

            Else
                If Len(objSelectedSQL.SQL) > 0 Then
                    strSQL = strSQL & " AND patient_diagnosis.icd9cm_code_id in ( select icd9cm_code_id from (" & objSelectedSQL.SQL & ") pdtable)"
                End If
            End If
        End If


        If i > 0 Then
            strSQL = strSQL & ")"

        End If

        DiagnosisWhereSelectedSQLObject = strSQL


        objDiagnosis = Nothing

    End Function

	Private Function DemographicSQL() As String
        ' function: DemographicSQL - generates the demographic statement
        '           and adds the general where clauses, including
        '           inclusion/exclusion lists.
        '
        'Q57540SS-Need to make sure that the DateOfBirth will always be in the correct format
        On Error GoTo ErrHandler
        Dim strSQL As String
        Dim strSQLInclusion As String
        Dim strLocationList As String
        strSQL = ""

        strSQL = strSQL & " SELECT person.person_id, person.first_name, person.middle_name, person.last_name, "
        strSQL = strSQL & " sex = Case person.sex when 'M' then 'Male' when 'F' then 'Female' when 'O' then 'Undifferentiated' when 'U' then 'Unknown' else 'Unknown' End, "
        strSQL = strSQL & " person.date_of_birth,datediff(mm, date_of_birth, getdate()) / 12 as [Age],"
        strSQL = strSQL & " ([dbo].fn_get_person_race(person.person_id)) as race, "
        strSQL = strSQL & " person.expired_ind, PERSON.address_line_1, PERSON.address_line_2, "
        strSQL = strSQL & " person.city,person.state,person.zip,person.home_phone,person.person_nbr"
        strSQL = strSQL & " , (ml6.mstr_list_item_desc) as contact_pref_desc "
        strSQL = strSQL & " ,patient.med_rec_nbr, patient.guar_id "
        strSQL = strSQL & " , patient.practice_id, practice.practice_name "

        strSQL = strSQL & ", person.ethnicity   "
        strSQL = strSQL & ", patient_status_mstr.description " 'PRQ-664
        strSQL = strSQL & ", person.risk_level"
        strSQL = strSQL & ",CASE ngweb_enrollments.enrollment_status " & _
            " WHEN 0 THEN 'Not Enrolled' " & _
            " WHEN 1 THEN 'Pending' " & _
            " WHEN 2 THEN 'In Progress' " & _
            " WHEN 3 THEN 'Completed' " & _
            " WHEN 4 THEN 'Expired' " & _
            " ELSE 'Not Enrolled' " & _
            " END enrollment_status "

        'TFS-1963
        strSQL = strSQL & PatientChartColumns()

        strSQL = strSQL & " From patient "
        strSQL = strSQL & " Inner Join person ON (patient.person_id = person.person_id ) "
        strSQL = strSQL & " Inner Join practice ON (patient.practice_id = practice.practice_id) "
        strSQL = strSQL & " Left Join person_ud ON (patient.person_id = person_ud.person_id) "
        strSQL = strSQL & " Left Join practice_person_family_info ON (patient.person_id = practice_person_family_info.person_id AND patient.practice_id = practice_person_family_info.practice_id) "
        strSQL = strSQL & " Left Join practice_person_sliding_fee ON (person.person_id = practice_person_sliding_fee.person_id AND person.practice_id = practice_person_sliding_fee.practice_id ) "


        strSQL = strSQL & " LEFT JOIN person_race_xref on (person_race_xref.person_id = person.person_id)"
        strSQL = strSQL & " LEFT JOIN mstr_lists ml4 on (ml4.mstr_list_item_id = person_race_xref.race_item_id)"
        strSQL = strSQL & " LEFT JOIN mstr_lists ml5 on (ml5.mstr_list_item_id = person.ethnicity_id)"
        strSQL = strSQL & " LEFT JOIN mstr_lists ml6 on (ml6.mstr_list_item_id = person.contact_pref_id)"
        'LEFT JOIN ngweb_enrollments for TFS 2265
        strSQL = strSQL & " LEFT join patient_status on (person.person_id = patient_status.person_id AND patient.practice_id = patient_status.practice_id)" 'PRQ-664
        strSQL = strSQL & " LEFT join patient_status_mstr on (patient_status.patient_status_id = patient_status_mstr.patient_status_id AND patient.practice_id = patient_status_mstr.practice_id)" 'PRQ-664
        strSQL = strSQL & " LEFT JOIN ngweb_enrollments  ON (ngweb_enrollments.person_id = person.person_id and ngweb_enrollments.nx_practice_id in (select  brilelix_practices.nx_practice_id  from brilelix_practices where brilelix_practices.enterprise_id = '" & gsEnterpriseID & "' AND brilelix_practices.practice_id in (" & PracticesList() & "))) "
        'Below join added to replace "Guarantor by <proxy_person.full_name> for <patient.full_name>" with "Patient by <gfull_name> for  <afull_name>"
        strSQL = strSQL & " Left JOIN "
        strSQL = strSQL & " ("
        strSQL = strSQL & " Select ng.nx_practice_id,ng.person_id as 'grant_person_id',Min(ng.create_timestamp) as 'grant_create_timestamp',MIN( ne2.enrolled_when) as 'guard_enroll_date', "
        strSQL = strSQL & " ne2.person_id as 'guard_person_id',ne2.enrollment_status as 'guard_enroll_status' "
        strSQL = strSQL & " FROM ngweb_enrollments "
        strSQL = strSQL & " INNER JOIN ngweb_grant ng ON ngweb_enrollments.person_id = ng.person_id "
        strSQL = strSQL & " AND ng.nx_practice_id = ngweb_enrollments.nx_practice_id "
        strSQL = strSQL & " AND ng.entity_id <> ng.person_id "
        strSQL = strSQL & " AND ng.entity_type = 0  " 'PRQ-651
        strSQL = strSQL & " AND (ng.expiration_date IS NULL or ng.expiration_date >= ngweb_enrollments.create_timestamp) "
        strSQL = strSQL & " INNER JOIN ngweb_grant ng2 on ng.entity_id = ng2.person_id "
        strSQL = strSQL & " and ng2.nx_practice_id = ngweb_enrollments.nx_practice_id "
        strSQL = strSQL & " and ng2.entity_type = 1 " 'PRQ-651
        strSQL = strSQL & " INNER JOIN ngweb_account na ON na.account_id = ng2.entity_id "
        strSQL = strSQL & " INNER JOIN ngweb_enrollments ne2 ON (na.person_id = ne2.person_id " 'PRQ-651
        strSQL = strSQL & " AND ne2.nx_practice_id = ng.nx_practice_id AND ne2.person_id <> ngweb_enrollments.person_id) "
        strSQL = strSQL & " Group By ng.nx_practice_id,ng.person_id,ne2.person_id ,ne2.enrollment_status"
        strSQL = strSQL & " )"
        strSQL = strSQL & "as a on ngweb_enrollments.person_id = a.grant_person_id "
        strSQL = strSQL & " AND a.nx_practice_id = ngweb_enrollments.nx_practice_id"
        strSQL = strSQL & " AND a.guard_person_id <> ngweb_enrollments.person_id "
        'add left join with patient_chart_columns
        strSQL = strSQL & PatientChartColumnsJoin()
        strSQL = strSQL & " WHERE person.last_name is not null " & _
            " AND date_of_birth is not null  "
        strSQL = strSQL & " AND date_of_birth <> '' "
        strSQL = strSQL & " AND patient.practice_id in (" & PracticesList() & ")"
        strSQL = strSQL & " AND patient.enterprise_id = '" & gsEnterpriseID & "'"

        ' Ensure DOB is in a standard date format. This is a simple way to skip "corrupted" records. Other options
        ' include writing a UDF that checks isdate() in a "catch" statement, and calling that on each DOB.
        strSQL = strSQL & " AND person.person_id in (select person_id from person where isdate(date_of_birth) = 1)"

        ' CBR-1316 Filter Demographic Report Output by Work Location ID
        ' CBR-1200 Roll the Location Filter into the Practice Filter on All Reports

        strLocationList = LocationListByUserID()

        If Not String.IsNullOrEmpty(strLocationList) Then
            strSQL = strSQL & " AND person.person_id in (select patient_encounter.person_id from " _
                                              & "patient_encounter where patient_encounter.location_id in (" & strLocationList & "))"
        End If

        'TFS1824
        strSQL = strSQL & " AND (ngweb_enrollments.delete_ind = 'N' or ngweb_enrollments.delete_ind is null )"
        Select Case glNGApplication
            Case NGAppTypes.Web
                'TFS #1201 : Adding where clause to add patients only for which ngweb_enrollments record exists
                strSQL = strSQL & " AND person.person_id IN "
                strSQL = strSQL & "(select e.person_id from ngweb_enrollments e INNER JOIN brilelix_practices np "
                strSQL = strSQL & " ON ( e.nx_practice_id = np.nx_practice_id ) "
                strSQL = strSQL & " left join ngweb_person p on e.person_id = p.person_id "
                strSQL = strSQL & " where e.delete_ind ='N' and np.delete_ind = 'N' and np.practice_id in (" & PracticesList() & ")) "
            Case NGAppTypes.Enterprise_Portal
                'no code needed
            Case NGAppTypes.v5_Client
                'TFS #1201 : Adding where clause to exclude patients for which ngweb_enrollments record exists
                strSQL = strSQL & " AND person.person_id NOT IN "
                strSQL = strSQL & " (select e.person_id from ngweb_enrollments e INNER JOIN brilelix_practices np "
                strSQL = strSQL & " ON ( e.nx_practice_id = np.nx_practice_id ) "
                strSQL = strSQL & " left join ngweb_person p on e.person_id = p.person_id "
                strSQL = strSQL & " where e.delete_ind ='N' and np.delete_ind = 'N' and np.practice_id in (" & PracticesList() & ")) "
        End Select

        'Execute only if inclusion/exclusion list is not empty
        strSQLInclusion = InclusionExclusionList()
        If Len(strSQLInclusion) > 0 Then
            strSQL = strSQL & strSQLInclusion
        End If

        strSQL = strSQL & PatientWhere()
        'TFS-1963
        strSQL = strSQL & PatientChartWhere()


GetOut:
        DemographicSQL = strSQL
        Exit Function

ErrHandler: 
		Err.Source = "modPatient.DemographicSQL"
		WriteErrorLog(Err, "")
		Resume GetOut 
    End Function
End Module
