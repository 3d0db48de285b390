' Builds the SQL text that fills a laboratory temporary table for the patient report, driven by
' the "Laboratory" tab settings in gcReport. LabTable first produces a CREATE TABLE statement
' whose shape depends on the tab's report type. It then builds an INSERT ... SELECT whose column
' list follows the columns the user selected, wrapped around the base query from LabSQL. The
' clinical decision tool filter, the have-had, have-not-had and never-had options and the date
' limits are appended as AND clauses, and a grouping clause from mobjUtility closes the statement.
' Nothing is executed here; both statements are returned through ByRef parameters.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System
Imports GalraNo.Shared.Misc
Imports GalraNo.Shared.AppStartup
Imports GalraNo.Shared.UserSecurity
Imports GalraNo.Data.DataConnect
Imports GalraNo.Data.SqlDataTypes
Imports GalraNo.Data
Imports GalraNo.Data.CodeTable

Partial Module modPatient

    ''' <summary>
    ''' LabTmpTbl names the table being created and filled. LabIDTmpTbl names a table of
    ''' ng_labtest_key values used both by LabSQL and by the test-code filters below. CreateTableSQL
    ''' and InsertIntoSQL are outputs only, and their incoming values are discarded.
    ''' </summary>
    Private Sub LabTable(ByVal LabTmpTbl As String, ByRef CreateTableSQL As String, ByRef InsertIntoSQL As String, ByVal LabIDTmpTbl As String)
        On Error GoTo Block_Err

        ''Laboratory
        Dim strLabSQL As String = ""

        Dim tTabSql As String = ""
        ' Both outputs are cleared first, so after an error the caller sees vbNullString rather
        ' than stale text. An error raised after the CREATE statement is stored leaves
        ' CreateTableSQL filled but InsertIntoSQL empty.
        CreateTableSQL = vbNullString
        InsertIntoSQL = vbNullString

        tTabSql = "create table " & LabTmpTbl & " ( "
        tTabSql = tTabSql & "person_id uniqueidentifier not null, enterprise_id char(10) null,practice_id char(10) null, " 'PatientID 
        tTabSql = tTabSql & "enc_id uniqueidentifier null,"
        tTabSql = tTabSql & "test_desc varchar(1000) null,coll_date_time datetime null,ngn_status varchar(50) null,test_status varchar(100) null,"
        tTabSql = tTabSql & " ordered_elsewhere_ind char(10) null, "


        ' Report type 1 adds the result and observation columns plus obx_seq_num. Every other
        ' TabReportID, including 0, 2 and 3, gets only the provider and system columns after the
        ' shared ones.
        If (gcReport.Tabs("Laboratory").TabReportID = 1) Then
            tTabSql = tTabSql & "result_desc varchar(500) null, observ_value varchar(1000) null,"
            tTabSql = tTabSql & "units varchar(200) null, ref_range varchar(500) null,abnorm_flags varchar(50) null,"
            tTabSql = tTabSql & "obs_date_time datetime null,provider_description varchar(500) null,"
            tTabSql = tTabSql & " external_system_name varchar(500) null,obx_seq_num int null)"
        Else
            tTabSql = tTabSql & "provider_description varchar(500) null, external_system_name varchar(500) null)"
        End If

        CreateTableSQL = tTabSql

        ' The INSERT names its columns but has no VALUES clause. The query appended later supplies
        ' the rows, so its select list must match this list in count and order. The four identity
        ' columns are always present; the rest depend on SelectedReportColumn.
        tTabSql = "INSERT into " & LabTmpTbl & " (person_id,enterprise_id,practice_id,enc_id "

        With gcReport.Tabs("Laboratory")
            ' Types 0, 2 and 3 share the four test columns, and type 1 adds the six result
            ' columns. Any other TabReportID adds none of these and gets only the three trailing
            ' optional columns.
            If (.TabReportID = 2 Or .TabReportID = 0 Or .TabReportID = 3) Then
                If (.Columns("test_desc").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",test_desc "
                End If
                If (.Columns("coll_date_time").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ", coll_date_time  "
                End If

                If (.Columns("ngn_status").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ", ngn_status "
                End If
                If (.Columns("test_status").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ", test_status "
                End If
            ElseIf (.TabReportID = 1) Then
                If (.Columns("test_desc").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",test_desc "
                End If
                If (.Columns("coll_date_time").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",coll_date_time "
                End If
                If (.Columns("ngn_status").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ", ngn_status "
                End If
                If (.Columns("test_status").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ", test_status "
                End If
                If (.Columns("result_desc").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",result_desc "
                End If
                If (.Columns("observ_value").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",observ_value "
                End If
                If (.Columns("units").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",units "
                End If
                If (.Columns("ref_range").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",ref_range "
                End If
                If (.Columns("abnorm_flags").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",abnorm_flags "
                End If
                If (.Columns("obs_date_time").SelectedReportColumn = True) Then
                    tTabSql = tTabSql & ",obs_date_time "
                End If
            End If
            ' These three columns are checked for every report type. ordered_elsewhere_ind comes
            ' last here although CREATE TABLE declares it earlier; the order does not matter
            ' because the columns are named.
            If (.Columns("provider_description").SelectedReportColumn = True) Then
                tTabSql = tTabSql & ",provider_description "
            End If

            If (.Columns("external_system_name").SelectedReportColumn = True) Then
                tTabSql = tTabSql & ",external_system_name "
            End If
            If (.Columns("ordered_elsewhere_ind").SelectedReportColumn = True) Then
                tTabSql = tTabSql & ",ordered_elsewhere_ind "
            End If

            tTabSql = tTabSql & ") "

            ' The base query is fetched once and kept in strLabSQL, so the never-had rebuild
            ' further down reuses the same text.
            strLabSQL = LabSQL((LabIDTmpTbl)) 'GALRANO-10130 Performance issue in BO and in REPORT samples

            tTabSql = tTabSql & strLabSQL

            'Do we have a clinical decision tool and options?
            With gcReport.Tabs("Laboratory")
                ' Every condition appended from here on starts with AND and refers to alias ln, so
                ' the text from LabSQL is expected to end inside a WHERE clause over a source
                ' aliased ln. When either decision-tool SQL string is non-empty, an order is kept
                ' only if one of its tests has a code listed in LabIDTmpTbl.
                If (Len(.TabSQL) > 0 Or Len(.TabSQL_XREF) > 0) Then
                    tTabSql = tTabSql & " AND ln.order_num IN"
                    tTabSql = tTabSql & " (SELECT order_num from lab_order_tests "
                    tTabSql = tTabSql & " WHERE test_code_id  IN ( SELECT ng_labtest_key from " & LabIDTmpTbl & " )"
                    tTabSql = tTabSql & ")"
                End If
            End With

            If (geDBType = GalraNo.Data.DatabaseType.MSSQL) Then
                ' Date filters take precedence in this order: an explicit BeforeAfterDate, then a
                ' relative offset from YearAgo, MonthAgo or DayAgo via DateVariable, then plain
                ' "before now". Val reads only the leading number, so an empty date gives 0 and
                ' falls through, while a value beginning with month 12 gives 12 and counts as set.
                ' Convert style 101 renders mm/dd/yyyy, and casting that back to datetime drops
                ' the time, so the comparison is per day.
                If ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And (Val(.BeforeAfterDate) > 0)) Then
                    tTabSql = tTabSql & " And Cast(Convert(varchar(10), ln.create_timestamp, 101) as datetime) " & .BeforeAfter & " '" & mobjUtility.ConvertStringToDate((.BeforeAfterDate)) & "'"
                ElseIf ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And ((.YearAgo > 0) Or (.MonthAgo > 0) Or (.DayAgo > 0))) Then
                    ' MSSQL takes the text from DateVariable directly, while the Oracle branch
                    ' passes it through ConvertDateToString.
                    tTabSql = tTabSql & " And Cast(Convert(varchar(10), ln.create_timestamp, 101) as datetime) " & .BeforeAfter & " '" & .DateVariable() & "' "
                ElseIf (.PatientHaveHad = True) Then
                    tTabSql = tTabSql & " And ln.create_timestamp < GetDate() "
                End If
            ElseIf (geDBType = GalraNo.Data.DatabaseType.Oracle) Then
                ' Oracle compares yyyymmdd strings. Because that format is fixed-width and ordered
                ' year, month, day, string order equals date order, so the right-hand value must
                ' be in the same eight-digit form.
                If ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And (Val(.BeforeAfterDate) > 0)) Then
                    tTabSql = tTabSql & " And to_char(ln.create_timestamp,'yyyymmdd') " & .BeforeAfter & " '" & mobjUtility.ConvertStringToDate((.BeforeAfterDate)) & "'"
                ElseIf ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And ((.YearAgo > 0) Or (.MonthAgo > 0) Or (.DayAgo > 0))) Then
                    tTabSql = tTabSql & " And to_char(ln.create_timestamp,'yyyymmdd') " & .BeforeAfter & " '" & mobjUtility.ConvertDateToString((.DateVariable())) & "' "
                ElseIf (.PatientHaveHad = True) Then
                    ' Without a date, Oracle keeps rows created before today's date string,
                    ' whereas the MSSQL branch compares against GetDate(), which includes the
                    ' current time of day.
                    tTabSql = tTabSql & " And to_char(ln.create_timestamp,'yyyymmdd') < '" & mobjUtility.ConvertDateToString(CStr(Today)) & "'"
                End If
            End If
            ' When decision-tool SQL is present, have-not-had excludes orders containing any
            ' listed test code. Otherwise the exclusion is by person and needs PatientHaveHad plus
            ' a date: anyone with a non-deleted lab_nor row created after that date is dropped. If
            ' neither date form applies, nothing is added.
            If (.PatientHaveNotHad = True) Then
                If (Len(.TabSQL) > 0) Then
                    tTabSql = tTabSql & " AND ln.order_num not in(Select order_num from lab_order_tests Inner Join " & LabIDTmpTbl
                    tTabSql = tTabSql & " ON (lab_order_tests.test_code_id = " & LabIDTmpTbl & ".ng_labtest_key) "
                    tTabSql = tTabSql & ")"

                ElseIf (geDBType = GalraNo.Data.DatabaseType.MSSQL) Then
                    If ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And (Val(.BeforeAfterDate) > 0)) Then
                        ' The subquery reuses alias ln for its own lab_nor, which shadows the
                        ' outer ln inside it. The comparison here is always ">", regardless of the
                        ' BeforeAfter operator used above.
                        tTabSql = tTabSql & " AND ln.person_id not in (select person_id FROM lab_nor ln Where Cast(Convert(varchar(10), ln.create_timestamp, 101) as datetime) > '" & mobjUtility.ConvertStringToDate((.BeforeAfterDate)) & "'"
                        tTabSql = tTabSql & " AND ln.delete_ind <> '" & "Y" & "' )"
                    ElseIf ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And ((.YearAgo > 0) Or (.MonthAgo > 0) Or (.DayAgo > 0))) Then
                        tTabSql = tTabSql & " AND ln.person_id not in (select person_id FROM lab_nor ln Where Cast(Convert(varchar(10), ln.create_timestamp, 101) as datetime) > '" & .DateVariable() & "'"
                        tTabSql = tTabSql & " AND ln.delete_ind <> '" & "Y" & "' )"
                    End If
                ElseIf (geDBType = GalraNo.Data.DatabaseType.Oracle) Then
                    If ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And (Val(.BeforeAfterDate) > 0)) Then
                        tTabSql = tTabSql & " AND ln.person_id not in (select person_id FROM lab_nor ln Where to_char(ln.create_timestamp,'yyyymmdd') > '" & mobjUtility.ConvertStringToDate((.BeforeAfterDate)) & "'"
                        tTabSql = tTabSql & " AND ln.delete_ind <> '" & "Y" & "' )"
                    ElseIf ((.PatientHaveHad = True) And (.BeforeAfterIndex > 0) And ((.YearAgo > 0) Or (.MonthAgo > 0) Or (.DayAgo > 0))) Then
                        tTabSql = tTabSql & " AND ln.person_id not in (select person_id FROM lab_nor ln Where to_char(ln.create_timestamp,'yyyymmdd') > '" & mobjUtility.ConvertDateToString((.DateVariable())) & "'"
                        tTabSql = tTabSql & " AND ln.delete_ind <> '" & "Y" & "' )"
                    End If
                End If
            End If
            ' The outer test already requires never-had, so only PatientHaveHad = False decides
            ' the rebuild. When it holds, the statement is rebuilt from scratch, discarding every
            ' date and have-not-had condition appended above. Only the column list, the base query
            ' and the decision-tool filter remain.
            If (.PatientHaveNeverHad = True) Then
                If ((.PatientHaveHad = False) And (.PatientHaveNeverHad = True)) Then
                    tTabSql = "INSERT into " & LabTmpTbl & " (person_id,enterprise_id,practice_id,enc_id"

                    With gcReport.Tabs("Laboratory")
                        ' This column list repeats the one built earlier and must stay identical
                        ' to it, since both precede the same strLabSQL select list.
                        If (.TabReportID = 2 Or .TabReportID = 0 Or .TabReportID = 3) Then
                            If (.Columns("test_desc").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",test_desc "
                            End If
                            If (.Columns("coll_date_time").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ", coll_date_time  "
                            End If

                            If (.Columns("ngn_status").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ", ngn_status "
                            End If
                            If (.Columns("test_status").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ", test_status "
                            End If
                        ElseIf (.TabReportID = 1) Then
                            If (.Columns("test_desc").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",test_desc "
                            End If
                            If (.Columns("coll_date_time").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",coll_date_time "
                            End If
                            If (.Columns("ngn_status").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ", ngn_status "
                            End If
                            If (.Columns("test_status").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ", test_status "
                            End If
                            If (.Columns("result_desc").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",result_desc "
                            End If
                            If (.Columns("observ_value").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",observ_value "
                            End If
                            If (.Columns("units").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",units "
                            End If
                            If (.Columns("ref_range").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",ref_range "
                            End If
                            If (.Columns("abnorm_flags").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",abnorm_flags "
                            End If
                            If (.Columns("obs_date_time").SelectedReportColumn = True) Then
                                tTabSql = tTabSql & ",obs_date_time "
                            End If
                        End If
                        If (.Columns("provider_description").SelectedReportColumn = True) Then
                            tTabSql = tTabSql & ",provider_description "
                        End If

                        If (.Columns("external_system_name").SelectedReportColumn = True) Then
                            tTabSql = tTabSql & ",external_system_name "
                        End If
                        If (.Columns("ordered_elsewhere_ind").SelectedReportColumn = True) Then
                            tTabSql = tTabSql & ",ordered_elsewhere_ind "
                        End If
                        tTabSql = tTabSql & ") "
                        tTabSql = tTabSql & strLabSQL
                        'Do we have a clinical decision tool and options?
                        With gcReport.Tabs("Laboratory")
                            If (Len(.TabSQL) > 0 Or Len(.TabSQL_XREF) > 0) Then
                                tTabSql = tTabSql & " AND ln.order_num IN"
                                tTabSql = tTabSql & " (SELECT order_num from lab_order_tests "
                                tTabSql = tTabSql & " WHERE test_code_id  IN ( SELECT ng_labtest_key from " & LabIDTmpTbl & " )"
                                tTabSql = tTabSql & ")"
                            End If
                        End With
                    End With
                End If
            End If
        End With

        ' The grouping text is appended on every path, including the rebuilt never-had statement.
        ' It depends on LabIDTmpTbl and the report type and must come after all WHERE conditions.
        tTabSql = tTabSql & mobjUtility.GetLabGroupByQuery(LabIDTmpTbl, gcReport.Tabs("Laboratory").TabReportID)  'GALRANO-10130 Performance issue in BO and in REPORT samples

        InsertIntoSQL = tTabSql
Block_Exit:
        Exit Sub
' Errors are logged under this routine's name, and control then returns through Block_Exit. The
' caller gets no exception and can only tell from empty or partial outputs that the build failed.
Block_Err:
        Err.Source = "modPatient.LabTable"
        WriteErrorLog(Err, "")
        Resume Block_Exit
    End Sub

End Module
