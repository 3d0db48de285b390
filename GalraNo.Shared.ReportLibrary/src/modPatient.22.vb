Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports GalraNo.Shared.LicenseMetaData
Imports GalraNo.Epm.App.Editor
Imports GalraNo.Epm.Common
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.PopupMenu


Partial Module modPatient

    Public Function ProblemsWhereSelectedSQL(ByVal TableName As String) As String
        'This function build where portion of Problems SQL string according to selected items in Selected Items List
        Dim insideANDString As Boolean
        Dim i As Short
        Dim objSelectedSQL As ZALRONIXSelectedSQL
        Dim whereString As String = String.Empty

        insideANDString = False

        With gcReport.Tabs("Problems")
            If Not .LogicalGroupMember Then
                i = 0
                For Each objSelectedSQL In .SelectedSQLs
                    If i = 0 Then
                        whereString &= " AND "
                        insideANDString = True
                    End If
                    whereString = whereString & ProblemsWhereSelectedSQLObject(objSelectedSQL, "pp", i, False)
                Next 'For Each objSelectedSQL In .SelectedSQLs
                objSelectedSQL = Nothing
            End If


            'Begin build Where String for standard Selected SQL's
            i = 0

            For Each objSelectedSQL In .SelectedSQLs
                i = i + 1
                If Len(objSelectedSQL.SQL) > 0 Then
                    If i = 1 Then
                        'If the Selected SQL has a SQL already specified then use it verbatim
                        whereString = whereString & " AND " & TableName & ".concept_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN")
                        whereString = whereString & "(select sno_search.concept_id from sno_search where sno_search.search_id in(select search_id from  (" & objSelectedSQL.SQL & ") mytable1)"
                    End If
                    If i > 1 And objSelectedSQL.Include Then
                        'Union the Included records.
                        whereString = whereString & " UNION ALL (select sno_search.concept_id from sno_search where sno_search.search_id in(select search_id from (" & objSelectedSQL.SQL & ") mytable1)) "
                    End If

                Else
                    If i = 1 Then
                        whereString = whereString & " AND " & TableName & ".concept_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN")
                        whereString = whereString & " (select distinct concept_id from patient_problems "
                    End If
                    If i > 1 And objSelectedSQL.Include Then
                        'Union the Included records.
                        whereString = whereString & " UNION ALL select distinct concept_id from patient_problems "
                    End If
                End If 'If Len(objSelectedSQL.SQL) > 0 Then
            Next 'For Each objSelectedSQL In .SelectedSQLs

            objSelectedSQL = Nothing

            If i > 0 Then whereString = whereString & ")"

        End With

        ProblemsWhereSelectedSQL = whereString
    End Function

    Public Function ProblemsWhereSelectedSQLObject(ByVal objSelectedSQL As ZALRONIXSelectedSQL, ByVal TableName As String, ByRef i As Short, ByVal blnLogicalGroup As Boolean) As String
        'This function build where portion of Problems SQL string according to selected items in Selected Items List
        Dim strWhereSelectedSQL As String = String.Empty
        Dim tableName1 As String = String.Empty
        If blnLogicalGroup Then
            tableName1 = "patient_problems"
        Else
            tableName1 = "pp"
        End If

        With gcReport.Tabs("Problems")
            i = i + 1
            If gcTopReport.Reports.ReportType = ZALRONIXReports.GlobalReportType.Summary Or objSelectedSQL.BeforeAfterIndex > 0 Then
                If i = 1 Then
                    strWhereSelectedSQL = strWhereSelectedSQL & "  pp.uniq_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                    strWhereSelectedSQL = strWhereSelectedSQL & " SELECT patient_problems.uniq_id "
                End If
            Else
                If i = 1 Then
                    strWhereSelectedSQL = strWhereSelectedSQL & TableName & ".person_id " & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "
                    strWhereSelectedSQL = strWhereSelectedSQL & " SELECT patient_problems.person_id "
                End If
            End If

            If i > 1 Then
                strWhereSelectedSQL = strWhereSelectedSQL & IIf(objSelectedSQL.ANDSQL, " AND " & TableName & ".person_id ", " OR " & TableName & ".uniq_id ")
                strWhereSelectedSQL = strWhereSelectedSQL & IIf(objSelectedSQL.Include, "IN", "NOT IN") & " ( "

                strWhereSelectedSQL = strWhereSelectedSQL & " SELECT  " & IIf(objSelectedSQL.ANDSQL, " patient_problems.person_id ", " patient_problems.uniq_id ")
            End If

            If Len(objSelectedSQL.SQL) > 0 Then
                strWhereSelectedSQL = strWhereSelectedSQL & " FROM (select sno_search.concept_id from sno_search where sno_search.search_id in(select search_id from (" & objSelectedSQL.SQL & ")mytable)) pdtable" & i
                strWhereSelectedSQL = strWhereSelectedSQL & " Inner Join patient_problems ON(patient_problems.concept_id = pdtable" & i & ".concept_id)"
            Else
                strWhereSelectedSQL = strWhereSelectedSQL & " FROM patient_problems "
            End If

            If Len(objSelectedSQL.SQL) > 0 Then
                If .NumberOfTimesFilterIndex > 0 Then
                    'exclude select distinct since patient may have several records with same concept
                    strWhereSelectedSQL = strWhereSelectedSQL & " INNER JOIN (select person_id,count(*) pn From patient_problems"

                    strWhereSelectedSQL = strWhereSelectedSQL & " WHERE patient_problems.delete_ind = 'N' AND patient_problems.practice_id in (" & PracticesList() & ")"
                    strWhereSelectedSQL = strWhereSelectedSQL & " AND patient_problems.enterprise_id = '" & gcReport.EnterpriceID & "'"
                    strWhereSelectedSQL = strWhereSelectedSQL & " AND patient_problems.concept_id in (select concept_id from (" & objSelectedSQL.SQL & ") concepttable" & i & " )"

                    'If were looking at just How many time patient have had a problem
                    If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 _
                        And Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0 Then
                        strWhereSelectedSQL = strWhereSelectedSQL & " AND Cast(Convert(varchar(10), " & tableName1 & ".create_timestamp, 101) as datetime) >= '" & objSelectedSQL.DateFrom & "'"
                        strWhereSelectedSQL = strWhereSelectedSQL & " AND Cast(Convert(varchar(10), " & tableName1 & ".create_timestamp, 101) as datetime) <= '" & objSelectedSQL.DateTo & "' "
                    ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
                        strWhereSelectedSQL = strWhereSelectedSQL & " And Cast(Convert(varchar(10), " & tableName1 & ".create_timestamp, 101) as datetime) " & objSelectedSQL.BeforeAfter & " '" & mobjUtility.ConvertStringToDate(objSelectedSQL.BeforeAfterDate) & "'"
                    ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then
                        strWhereSelectedSQL = strWhereSelectedSQL & " And Cast(Convert(varchar(10), " & tableName1 & ".create_timestamp, 101) as datetime) " & objSelectedSQL.BeforeAfter & " '" & mobjUtility.ConvertStringToDate(objSelectedSQL.DateVariable(True)) & "'"
                    ElseIf objSelectedSQL.PatientHaveHad Then
                        strWhereSelectedSQL = strWhereSelectedSQL & " And " & tableName1 & ".create_timestamp <  GetDate() "
                    End If

                    strWhereSelectedSQL = strWhereSelectedSQL & " Group by person_id Having count(*) " & .NumberOfTimesFilter & " " & .NumberOfTimes & " "

                    strWhereSelectedSQL = strWhereSelectedSQL & " ) problems_number "
                    strWhereSelectedSQL = strWhereSelectedSQL & " ON (pp.person_id = problems_number.person_id) "

                End If
            End If

            strWhereSelectedSQL = strWhereSelectedSQL & " Where patient_problems.delete_ind = 'N' "
            strWhereSelectedSQL = strWhereSelectedSQL & " AND patient_problems.practice_id in (" & PracticesList() & ")"
            strWhereSelectedSQL = strWhereSelectedSQL & " AND patient_problems.enterprise_id = '" & gcReport.EnterpriceID & "'"

            'If were looking at just How many time patient have had a problem
            If objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex = 3 _
                And Val(objSelectedSQL.DateFrom) > 0 And Val(objSelectedSQL.DateTo) > 0 Then
                strWhereSelectedSQL = strWhereSelectedSQL & " AND (onset_date  >= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateFrom) & "'"
                strWhereSelectedSQL = strWhereSelectedSQL & " AND onset_date  <= '" & mobjUtility.ConvertDateToString(objSelectedSQL.DateTo) & "') "
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And Val(objSelectedSQL.BeforeAfterDate) > 0 Then
                strWhereSelectedSQL = strWhereSelectedSQL & " And onset_date  " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.BeforeAfterDate & "' "
            ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.BeforeAfterIndex > 0 And (objSelectedSQL.YearAgo > 0 Or objSelectedSQL.MonthAgo > 0 Or objSelectedSQL.DayAgo > 0) Then
                strWhereSelectedSQL = strWhereSelectedSQL & " And onset_date  " & objSelectedSQL.BeforeAfter & " '" & objSelectedSQL.DateVariable(True) & "'"
            ElseIf objSelectedSQL.PatientHaveHad Then 'This is default if nothing specified since it is what we would want
                strWhereSelectedSQL = strWhereSelectedSQL & " And onset_date  <= '" & mobjUtility.ConvertDateToString(Today) & "'"
            End If

            'If were looking at patient's who never had a problem defined
            'Do this in addition to above condition if were looking at
            'patients who had or never had this problems
            If objSelectedSQL.PatientHaveNotHad Then
                strWhereSelectedSQL = strWhereSelectedSQL & " And patient_problems.person_id not in(Select person_id from patient_problems where onset_date  > '" & objSelectedSQL.DateVariable(True) & "'"
                If Len(objSelectedSQL.SQL) > 0 Then
                    strWhereSelectedSQL = strWhereSelectedSQL & " AND patient_problems.concept_id in ( select concept_id from (" & objSelectedSQL.SQL & ") pprobtable)"
                End If
                strWhereSelectedSQL = strWhereSelectedSQL & ")"
            End If

            If objSelectedSQL.PatientHaveNeverHad Then
                If objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad And objSelectedSQL.PatientHaveNotHad Then
                ElseIf objSelectedSQL.PatientHaveHad And objSelectedSQL.PatientHaveNeverHad Then
                Else
                    If Len(objSelectedSQL.SQL) > 0 Then
                        strWhereSelectedSQL = strWhereSelectedSQL & " AND patient_problems.concept_id in (select sno_search.concept_id from sno_search where sno_search.search_id in(select search_id from (" & objSelectedSQL.SQL & ") pprobtable))"
                    End If
                End If
            End If

            If i > 0 Then
                strWhereSelectedSQL = strWhereSelectedSQL & ")"
            End If

        End With 'With gcReport.Tabs("Problems")
        ProblemsWhereSelectedSQLObject = strWhereSelectedSQL
    End Function


    Private Function ProblemsStaticColumns(ByVal iStaticColumnNum As Short, ByVal sProblemsTmpTbl As String, ByVal iTotalColumns As Short) As Short
        Dim lngColumn As GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns

        On Error GoTo FunctionError

        ProblemsStaticColumns = iTotalColumns

        With gcReport.Tabs("Problems")

            If .Dirty Then
                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Chronic"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 800
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".chronic_ind"
                lngColumn.ReportColumnName = "chronic_ind"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Clinical Status"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 1800
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".clinical_status_id"
                lngColumn.ReportColumnName = "clinical_status_id"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Description"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 2200
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".description"
                lngColumn.ReportColumnName = "description"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Onset Date"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 870
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".onset_date"
                lngColumn.ReportColumnName = "onset_date"
                gcTrans.FormatCol(iTotalColumns) = TransTypeFormat.mmFormatDate
                lngColumn.FormatCol = TransTypeFormat.mmFormatDate
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Resolved By"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 2200
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".user_data"
                lngColumn.ReportColumnName = "user_data"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Resolved Date"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 1100
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".resolved_date"
                lngColumn.ReportColumnName = "resolved_date"
                gcTrans.FormatCol(iTotalColumns) = TransTypeFormat.mmFormatDate
                lngColumn.FormatCol = TransTypeFormat.mmFormatDate
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Resolved Reason"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 2200
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".resolved_reason"
                lngColumn.ReportColumnName = "resolved_reason"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Secondary Condition"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 1100
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".secondary_condition_ind"
                lngColumn.ReportColumnName = "secondary_condition_ind"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Side"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 1100
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".side_id"
                lngColumn.ReportColumnName = "side_id"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Site"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 1100
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".site"
                lngColumn.ReportColumnName = "site"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Problem Status"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 1100
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".problem_status_id"
                lngColumn.ReportColumnName = "problem_status_id"
                lngColumn = Nothing

                iTotalColumns = iTotalColumns + 1
                If iTotalColumns > iStaticColumnNum Then GoTo FunctionExit
                lngColumn = gacColumns(iTotalColumns)
                lngColumn.ColumnName = " Problem Date Time"
                lngColumn.OrigColumnName = lngColumn.ColumnName
                If lngColumn.ColumnWidth <= 0 Then
                    lngColumn.ColumnWidth = 0
                Else
                    lngColumn.ColumnWidth = 2000
                End If
                lngColumn.FilterColumn = sProblemsTmpTbl & ".create_timestamp"
                lngColumn.ReportColumnName = "create_timestamp"
                gcTrans.FormatCol(iTotalColumns) = TransTypeFormat.MMFormatDateTime
                lngColumn.FormatCol = TransTypeFormat.MMFormatDateTime
                lngColumn = Nothing

            End If
        End With 'With gcReport.Tabs("Problems")

FunctionExit:
        ProblemsStaticColumns = iTotalColumns

        Exit Function

FunctionError:
        Err.Source = "modPatient.ProblemsStaticColumns"
        WriteErrorLog(Err, "")
        Resume FunctionExit

    End Function

    Private Function ProblemsSQL() As String
        'This function builds the Problems SQL Statement
        On Error GoTo FunctionError
        Dim SQLString As String = String.Empty
        SQLString = " SELECT pp.uniq_id,pp.person_id,pp.enterprise_id,pp.practice_id  "

        With gcReport.Tabs("Problems")

            If ColumnExists("chronic_ind", .Columns) Then
                If .Columns("chronic_ind").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.chronic_ind  "
                End If
            End If

            If ColumnExists("clinical_status_id", .Columns) Then
                If .Columns("clinical_status_id").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.clinical_status_id  "
                End If
            End If

            If ColumnExists("description", .Columns) Then
                If .Columns("description").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.description "
                End If
            End If

            If ColumnExists("onset_date", .Columns) Then
                If .Columns("onset_date").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.onset_date "
                End If
            End If

            If ColumnExists("resolved_by", .Columns) Then
                If .Columns("resolved_by").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.resolved_by "
                End If
            End If

            If ColumnExists("resolved_date", .Columns) Then
                If .Columns("resolved_date").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.resolved_date "
                End If
            End If

            If ColumnExists("resolved_reason", .Columns) Then
                If .Columns("resolved_reason").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.resolved_reason "
                End If
            End If

            If ColumnExists("secondary_condition_ind", .Columns) Then
                If .Columns("secondary_condition_ind").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.secondary_condition_ind "
                End If
            End If

            If ColumnExists("create_timestamp", .Columns) Then
                If .Columns("create_timestamp").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.create_timestamp "
                End If
            End If

            If ColumnExists("side_id", .Columns) Then
                If .Columns("side_id").SelectedReportColumn Then
                    SQLString = SQLString & ",side_id = Case side_id when '7771000' then 'Left' when '24028007' then 'Right' when '51440002' then 'Bilateral' end "
                End If
            End If

            If ColumnExists("site", .Columns) Then
                If .Columns("site").SelectedReportColumn Then
                    SQLString = SQLString & ",pp.site "
                End If
            End If

            If ColumnExists("problem_status_id", .Columns) Then
                If .Columns("problem_status_id").SelectedReportColumn Then
                    SQLString = SQLString & ",problem_status_id = Case problem_status_id when '55561003' then 'Active' when '73425007' then 'Inactive' when '413322009' then 'Resolved' end"
                End If
            End If

            If ColumnExists("user_data", .Columns) Then
                If .Columns("user_data").SelectedReportColumn Then
                    SQLString = SQLString & ",(user_mstr.last_name + ' ' + user_mstr.first_name ) as user_data "
                End If
            End If
        End With

        SQLString = SQLString & " FROM  patient_problems pp "
        SQLString = SQLString & " LEFT JOIN user_mstr ON (pp.resolved_by = user_mstr.user_id)"
        SQLString = SQLString & " Left Join problem_clinical_status_mstr ON (pp.clinical_status_id = problem_clinical_status_mstr.status_id )"

        With gcReport.Tabs("Problems")
            If .NumberOfTimesFilterIndex > 0 Then
                If String.IsNullOrEmpty(.SelectedSQLs(0).SQL) Then
                    'exclude select distinct since patient may have several records with same concept
                    SQLString = SQLString & " INNER JOIN (select person_id,count(*) pn From patient_problems"
                    SQLString = String.Concat(SQLString, " WHERE patient_problems.delete_ind = 'N' AND patient_problems.practice_id in (", PracticesList(), ")")
                    SQLString = String.Concat(SQLString, " AND patient_problems.enterprise_id = '", gcReport.EnterpriceID, "'")
                    SQLString = SQLString & " Group by person_id Having count(*) " & .NumberOfTimesFilter & " " & .NumberOfTimes & " "

                    SQLString = SQLString & " ) problems_number "
                    SQLString = SQLString & " ON (pp.person_id = problems_number.person_id) "
                End If
            End If
        End With

FunctionExit:
        ProblemsSQL = SQLString

        Exit Function

FunctionError:
        Err.Source = "modPatient.ProblemsSQL"
        WriteErrorLog(Err, "")
        Resume FunctionExit
    End Function

End Module
