' Builds the patient-chart part of a report query from the filters set on the PatientChart tab of
' gcReport. PatientChartWhere turns each active filter into an AND clause.
' PatientChartColumnsDefinition lists a typed column for each of the same filters. Their checks
' mirror each other, so a filter added to one usually needs matching handling in the other. Both
' only read the tab's columns and return strings that callers splice into larger SQL. The WHERE
' text refers to person, person_ud, practice_person_sliding_fee and povertyCategory, so the query
' it is appended to must have those tables in scope.
Imports System.Globalization

Partial Module modPatient
    ''' <summary>
    ''' Returns a run of clauses, each starting with " AND", or an empty string when no filter on
    ''' the tab is active, so the caller must supply the leading condition. For example, with only
    ''' the homeless-status list set, the result is " AND person.uds_homeless_status_id in (select
    ''' mstr_list_item_id from( &lt;list query&gt; ) homelesstable)".
    ''' </summary>
    Private Function PatientChartWhere() As String
        Dim strWhere As String = String.Empty
        ' Holds each column's list query in turn and is cleared before every read.
        Dim _columnSQL As String
        _columnSQL = String.Empty
        With gcReport.Tabs("PatientChart")

            ' The column's SQL is a complete query whose result must expose a column named
            ' mstr_list_item_id. It is wrapped as a derived table because T-SQL requires an alias
            ' on a subquery in FROM. Len returns 0 for Nothing as well as for an empty string, so
            ' an unset column adds no clause.
            _columnSQL = .Columns("uds_homeless_status_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_homeless_status_id in (select mstr_list_item_id from( " & _columnSQL & ") homelesstable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_migrant_worker_status_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_migrant_worker_status_id in (select mstr_list_item_id from( " & _columnSQL & ") migranttable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_language_barrier_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_language_barrier_id in (select mstr_list_item_id from( " & _columnSQL & ") langbarriertable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_pub_hsng_pri_care_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_pub_hsng_pri_care_id in (select mstr_list_item_id from( " & _columnSQL & ") pubhsngpricaretable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_school_hlth_ctr_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_school_hlth_ctr_id in (select mstr_list_item_id from( " & _columnSQL & ") schoolhlthtable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_tribal_affiliation_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_tribal_affiliation_id in (select mstr_list_item_id from( " & _columnSQL & ") tribalaffiltable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_blood_quantum_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_blood_quantum_id in (select mstr_list_item_id from( " & _columnSQL & ") bloodquanttable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_ihs_elig_status_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_ihs_elig_status_id in (select mstr_list_item_id from( " & _columnSQL & ") ihseligstatustable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_tribal_class_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_tribal_class_id in (select mstr_list_item_id from( " & _columnSQL & ") tribalclasstable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_decendancy_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.uds_decendancy_id in (select mstr_list_item_id from( " & _columnSQL & ") decendancytable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("community_code_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person.community_code_id in (select mstr_list_item_id from( " & _columnSQL & ") comunitycodetable)"
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("uds_primary_med_coverage_id").SQL
            If Len(_columnSQL) > 0 Then
                ' Unlike the list filters above, the coverage query must return a column named
                ' payer_id.
                strWhere = strWhere & " AND person.uds_primary_med_coverage_id in (select payer_id from( " & _columnSQL & ") primmedcovtable)"
            End If


            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo1_id").SQL
            If Len(_columnSQL) > 0 Then
                ' The fourteen ud_demo filters test person_ud rather than person, so the outer
                ' query must join that table whenever any of them is set.
                strWhere = strWhere & " AND person_ud.ud_demo1_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo1table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo2_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo2_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo2table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo3_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo3_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo3table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo4_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo4_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo4table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo5_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo5_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo5table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo6_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo6_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo6table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo7_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo7_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo7table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo8_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo8_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo8table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo9_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo9_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo9table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo10_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo10_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo10table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo11_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo11_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo11table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo12_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo12_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo12table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo13_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo13_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo13table)"
            End If
            _columnSQL = String.Empty
            _columnSQL = .Columns("ud_demo14_id").SQL
            If Len(_columnSQL) > 0 Then
                strWhere = strWhere & " AND person_ud.ud_demo14_id in (select mstr_list_item_id from( " & _columnSQL & ") ud_demo14table)"
            End If


            _columnSQL = String.Empty
            _columnSQL = .Columns("sliding_fee_id").SQL
            If Len(_columnSQL) > 0 Then
                ' The sliding-fee query must return sliding_fee_id, and the clause tests
                ' practice_person_sliding_fee instead of person.
                strWhere = strWhere & " AND practice_person_sliding_fee.sliding_fee_id in (select sliding_fee_id from( " & _columnSQL & ") slidingfeetable)"
            End If

            ' A FieldFilter_Renamed value above zero means an operator was chosen. The column
            ' builds its own comparison through SQLWhere, so no subquery wrapping is added here.
            If .Columns("family_size_nbr").FieldFilter_Renamed > 0 Then
                strWhere = strWhere & " AND " & .Columns("family_size_nbr").SQLWhere()
            End If
            If .Columns("family_annual_income").FieldFilter_Renamed > 0 Then
                strWhere = strWhere & " AND " & .Columns("family_annual_income").SQLWhere()
            End If
            ' In VB, And binds tighter than Or, so this test passes when a single value is given
            ' or when both From and To are given. A range with only one bound and no single value
            ' adds no poverty clause.
            If (.Columns("PovertyPrcnt").FieldFilter_Renamed > 0 AndAlso (.Columns("PovertyPrcnt").FieldValue <> "" Or .Columns("PovertyPrcnt").FieldValueFrom <> "" And .Columns("PovertyPrcnt").FieldValueTo <> "")) Then
                ' Opens an IN subquery without closing it. Each Case below appends the comparison
                ' and the closing parenthesis.
                Dim _povertyPcntSql As String = "AND person.person_id IN (SELECT afi.person_id "
                _povertyPcntSql += " FROM practice_person_family_info afi "
                _povertyPcntSql += " INNER JOIN patient p  ON (afi.person_id = p.head_of_household_id)"
                ' The poverty-detail row is picked as the family size plus two. For example, a
                ' family of 4 reads row 6, and the column is fixed at 1 further down.
                _povertyPcntSql += " INNER JOIN patient_poverty_detail ppd ON (ppd.patient_pov_row = (afi.family_size_nbr + 2))"
                ' PracticesList output is placed directly inside the IN list, so it must be a
                ' comma-separated list that is valid in SQL.
                _povertyPcntSql = _povertyPcntSql & " WHERE afi.practice_id in (" & PracticesList() & ")"
                ' Correlates the subquery with the outer person row, so only the current patient's
                ' family record is tested.
                _povertyPcntSql += " AND afi.person_id = person.person_id   "
                _povertyPcntSql += " AND ppd.patient_pov_col = 1 "
                ' The percentage is income divided by the poverty amount, times 100, converted to
                ' int. For example, an income of 30000 against an amount of 25000 gives 120.
                ' A null income counts as 0. A null amount counts as 1, so the income times 100 is
                ' compared instead.
                _povertyPcntSql += " AND (CONVERT(int,(isnull(afi.family_annual_income, 0)  / isnull(ppd.patient_pov_data, 1) * 100  )) )"
                ' Val reads the leading number in the text and returns 0 when there is none. So
                ' "120.5" compares against 120.5 and "abc" against 0. InvariantCulture keeps a dot
                ' as the decimal separator whatever the machine's locale, so SQL always gets a
                ' valid literal. An operator with no Case here adds nothing, because the subquery
                ' text is only appended inside a Case.
                Select Case .Columns("PovertyPrcnt").FieldFilter_Renamed
                    Case ZALRONIXColumn.FieldFilter.Equals_Filter
                        strWhere = strWhere & _povertyPcntSql & " = " & Val(.Columns("PovertyPrcnt").FieldValue).ToString(CultureInfo.InvariantCulture) & ")"
                    Case ZALRONIXColumn.FieldFilter.NotEquals_Filter
                        strWhere = strWhere & _povertyPcntSql & " <> " & Val(.Columns("PovertyPrcnt").FieldValue).ToString(CultureInfo.InvariantCulture) & ")"
                    Case ZALRONIXColumn.FieldFilter.GreaterThan_Filter
                        strWhere = strWhere & _povertyPcntSql & " > " & Val(.Columns("PovertyPrcnt").FieldValue).ToString(CultureInfo.InvariantCulture) & ")"
                    Case ZALRONIXColumn.FieldFilter.LessThan_Filter
                        strWhere = strWhere & _povertyPcntSql & " < " & Val(.Columns("PovertyPrcnt").FieldValue).ToString(CultureInfo.InvariantCulture) & ")"
                    Case ZALRONIXColumn.FieldFilter.Like_Filter
                        strWhere = strWhere & _povertyPcntSql & " >= " & Val(.Columns("PovertyPrcnt").FieldValue).ToString(CultureInfo.InvariantCulture) & ")"
                    Case ZALRONIXColumn.FieldFilter.LessThanEqual_Filter
                        strWhere = strWhere & _povertyPcntSql & " <= " & Val(.Columns("PovertyPrcnt").FieldValue).ToString(CultureInfo.InvariantCulture) & ")"
                    Case ZALRONIXColumn.FieldFilter.Between_Filter
                        ' The range is built in two steps: the From bound, then AND, the To bound
                        ' and the closing parenthesis. SQL BETWEEN is inclusive, so 100 to 200
                        ' keeps patients at exactly 100 and 200.
                        strWhere = strWhere & _povertyPcntSql & " Between " & Val(.Columns("PovertyPrcnt").FieldValueFrom).ToString(CultureInfo.InvariantCulture)
                        strWhere = strWhere & " AND " & Val(.Columns("PovertyPrcnt").FieldValueTo).ToString(CultureInfo.InvariantCulture) & ")"
                End Select
            End If

            _columnSQL = String.Empty
            _columnSQL = .Columns("patient_pov_cat").SQL
            If Len(_columnSQL) > 0 Then
                ' The poverty-category query must return a column named data, and the clause tests
                ' the povertyCategory alias.
                strWhere = strWhere & " AND povertyCategory.patient_pov_cat in (select data from( " & _columnSQL & ") povertycattable)"
            End If

            ' Veteran status holds a semicolon-separated list of labels rather than a query. It is
            ' rewritten into a quoted IN list of single-letter codes. Calling Length means
            ' FieldValue must not be Nothing.
            Dim _veteran_status As String = String.Empty
            _veteran_status = .Columns("uds_veteran_status").FieldValue
            If _veteran_status.Length > 0 Then
                ' Quotes are doubled before the separators are inserted, because doing it
                ' afterwards would also double the quotes inside the "','" separators. For
                ' example, "Yes;No;Unknown" becomes "Y','N','U" and then in ('Y','N','U').
                _veteran_status = _veteran_status.Replace("'", "''")
                _veteran_status = _veteran_status.Replace(";", "','")
                ' Replace is case-sensitive, so only these exact labels are mapped, and any other
                ' text passes through unchanged into the list.
                _veteran_status = _veteran_status.Replace("Unknown", "U")
                _veteran_status = _veteran_status.Replace("Yes", "Y")
                _veteran_status = _veteran_status.Replace("No", "N")
                strWhere = strWhere & " AND person.uds_veteran_status in ('" & _veteran_status.ToString & "')"
            End If
        End With
        Return strWhere
    End Function

    ''' <summary>
    ''' Returns column definitions, each with a leading comma, for the same filters
    ''' PatientChartWhere handles, or an empty string when none is active. For example, homeless
    ''' status plus family size gives ",uds_homeless_status char(500) null,family_size_nbr smallint
    ''' null". The leading comma lets the caller append these after its own columns. Names drop the
    ''' _id suffix of the filter column they come from.
    ''' </summary>
    Private Function PatientChartColumnsDefinition() As String
        Dim _columns As String = String.Empty
        With gcReport.Tabs("PatientChart")
            ' Reads the Length property directly, so each column's SQL must not be Nothing here,
            ' whereas PatientChartWhere uses Len, which treats Nothing as empty.
            If .Columns("uds_homeless_status_id").SQL.Length > 0 Then
                _columns += ",uds_homeless_status char(500) null"
            End If
            If .Columns("uds_migrant_worker_status_id").SQL.Length > 0 Then
                _columns += ",uds_migrant_worker_status char(500) null"
            End If
            If .Columns("uds_language_barrier_id").SQL.Length > 0 Then
                _columns += ",uds_language_barrier char(500) null"
            End If
            If .Columns("uds_pub_hsng_pri_care_id").SQL.Length > 0 Then
                _columns += ",uds_pub_hsng_pri_care char(500) null"
            End If
            If .Columns("uds_school_hlth_ctr_id").SQL.Length > 0 Then
                _columns += ",uds_school_hlth_ctr char(500) null"
            End If
            If .Columns("uds_tribal_affiliation_id").SQL.Length > 0 Then
                _columns += ",uds_tribal_affiliation char(500) null"
            End If
            If .Columns("uds_blood_quantum_id").SQL.Length > 0 Then
                _columns += ",uds_blood_quantum char(500) null"
            End If
            If .Columns("uds_ihs_elig_status_id").SQL.Length > 0 Then
                _columns += ",uds_ihs_elig_status char(500) null"
            End If
            If .Columns("uds_tribal_class_id").SQL.Length > 0 Then
                _columns += ",uds_tribal_class char(500) null"
            End If
            If .Columns("uds_decendancy_id").SQL.Length > 0 Then
                _columns += ",uds_decendancy char(500) null"
            End If
            If .Columns("community_code_id").SQL.Length > 0 Then
                _columns += ",community_code char(500) null"
            End If
            If .Columns("uds_primary_med_coverage_id").SQL.Length > 0 Then
                _columns += ",uds_primary_med_coverage char(500) null"
            End If

            ' Gets a column whenever any label text was entered, the same test PatientChartWhere
            ' uses before adding its IN list.
            Dim _veteran_status As String = String.Empty
            _veteran_status = .Columns("uds_veteran_status").FieldValue
            If _veteran_status.Length > 0 Then
                _columns += ",uds_veteran_status char(100) null"
            End If

            If .Columns("sliding_fee_id").SQL.Length > 0 Then
                _columns += ",sliding_fee char(500) null"
            End If
            ' The numeric columns depend only on whether an operator was chosen, matching the
            ' checks in PatientChartWhere.
            If .Columns("family_size_nbr").FieldFilter_Renamed > 0 Then
                _columns += ",family_size_nbr smallint null"
            End If
            If .Columns("family_annual_income").FieldFilter_Renamed > 0 Then
                _columns += ",family_annual_income numeric(19, 2) null"
            End If
            ' Added whenever an operator is chosen, even when PatientChartWhere adds no poverty
            ' clause because the value or range bounds were left empty.
            If .Columns("PovertyPrcnt").FieldFilter_Renamed > 0 Then
                _columns += ",PovertyPrcnt int null"
            End If
            ' The category column is varchar(100), unlike the fixed-width char columns used for
            ' the list filters.
            If .Columns("patient_pov_cat").SQL.Length > 0 Then
                _columns += ",patient_pov_cat varchar(100) null"
            End If
            ' The fourteen ud_demo columns use char(200), narrower than the char(500) used for the
            ' other list filters.
            If .Columns("ud_demo1_id").SQL.Length > 0 Then
                _columns += ",ud_demo1 char(200) null"
            End If
            If .Columns("ud_demo2_id").SQL.Length > 0 Then
                _columns += ",ud_demo2 char(200) null"
            End If
            If .Columns("ud_demo3_id").SQL.Length > 0 Then
                _columns += ",ud_demo3 char(200) null"
            End If
            If .Columns("ud_demo4_id").SQL.Length > 0 Then
                _columns += ",ud_demo4 char(200) null"
            End If
            If .Columns("ud_demo5_id").SQL.Length > 0 Then
                _columns += ",ud_demo5 char(200) null"
            End If
            If .Columns("ud_demo6_id").SQL.Length > 0 Then
                _columns += ",ud_demo6 char(200) null"
            End If
            If .Columns("ud_demo7_id").SQL.Length > 0 Then
                _columns += ",ud_demo7 char(200) null"
            End If
            If .Columns("ud_demo8_id").SQL.Length > 0 Then
                _columns += ",ud_demo8 char(200) null"
            End If
            If .Columns("ud_demo9_id").SQL.Length > 0 Then
                _columns += ",ud_demo9 char(200) null"
            End If
            If .Columns("ud_demo10_id").SQL.Length > 0 Then
                _columns += ",ud_demo10 char(200) null"
            End If
            If .Columns("ud_demo11_id").SQL.Length > 0 Then
                _columns += ",ud_demo11 char(200) null"
            End If
            If .Columns("ud_demo12_id").SQL.Length > 0 Then
                _columns += ",ud_demo12 char(200) null"
            End If
            If .Columns("ud_demo13_id").SQL.Length > 0 Then
                _columns += ",ud_demo13 char(200) null"
            End If
            If .Columns("ud_demo14_id").SQL.Length > 0 Then
                _columns += ",ud_demo14 char(200) null"
            End If
        End With
        Return _columns
    End Function
End Module
