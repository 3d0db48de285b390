' Builds SQL text fragments for a patient report from the column settings held on the report
' object gcReport. PatientChartColumnsJoin reads the "PatientChart" tab and returns LEFT JOIN
' clauses. PatientChartColumns reads the same tab and returns select-list items that refer to the
' aliases those joins create, so a caller that uses the column text must also use the join text.
' PatientWhere reads the "Patients" tab and returns extra filter conditions. Each function returns
' text that begins with its own separator (a space before LEFT JOIN, a leading comma, or " AND "),
' or an empty string when nothing applies, so the caller can append it directly to a query that
' already names person, patient and the other tables referenced here.
Partial Module modPatient
    ''' <summary>
    ''' Adds one join per selected lookup column. Each join is added only when that column's SQL
    ''' text is non-empty, which is the same test PatientChartColumns uses, so every alias it
    ''' selects (ml1, pm, ml_ud_5 and so on) exists. The alias numbers are not sequential, so a new
    ''' join must pick a name that is not already in use.
    ''' </summary>
    Private Function PatientChartColumnsJoin() As String
        Dim Results As String
        ' Used only to hold the patient_pov_cat SQL text so its length can be tested.
        Dim LastResults As String

        Results = String.Empty
        LastResults = String.Empty

        With gcReport.Tabs("PatientChart")
            ' Lookup descriptions come from mstr_lists rows matched on the person's id column.
            ' LEFT JOIN keeps patients whose id is null or unmatched, and their description is
            ' null.
            If .Columns("uds_homeless_status_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml1 on (ml1.mstr_list_item_id = person.uds_homeless_status_id)"
            If .Columns("uds_migrant_worker_status_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml2 on (ml2.mstr_list_item_id = person.uds_migrant_worker_status_id)"
            If .Columns("uds_language_barrier_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml3 on (ml3.mstr_list_item_id = person.uds_language_barrier_id)"
            If .Columns("uds_pub_hsng_pri_care_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml14 on (ml14.mstr_list_item_id = person.uds_pub_hsng_pri_care_id)"
            If .Columns("uds_school_hlth_ctr_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml7 on (ml7.mstr_list_item_id = person.uds_school_hlth_ctr_id)"
            If .Columns("uds_tribal_affiliation_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml8 on (ml8.mstr_list_item_id = person.uds_tribal_affiliation_id)"
            If .Columns("uds_blood_quantum_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml9 on (ml9.mstr_list_item_id = person.uds_blood_quantum_id)"
            If .Columns("uds_ihs_elig_status_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml10 on (ml10.mstr_list_item_id = person.uds_ihs_elig_status_id)"
            If .Columns("uds_tribal_class_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml11 on (ml11.mstr_list_item_id = person.uds_tribal_class_id)"
            If .Columns("uds_decendancy_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml12 on (ml12.mstr_list_item_id = person.uds_decendancy_id)"
            If .Columns("community_code_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml13 on (ml13.mstr_list_item_id = person.community_code_id)"
            ' Primary coverage is resolved against payer_mstr rather than mstr_lists, so its
            ' select item reads pm.payer_name.
            If .Columns("uds_primary_med_coverage_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN payer_mstr pm on (pm.payer_id = person.uds_primary_med_coverage_id)"

            ' No join to practice_person_sliding_fee is added here, so that table must already be
            ' in the caller's query whenever this column is used.
            If .Columns("sliding_fee_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN sliding_fee_sched_mstr on (sliding_fee_sched_mstr.sliding_fee_id = practice_person_sliding_fee.sliding_fee_id)"
            ' The user-defined demographic ids are read from person_ud, which the caller's query
            ' must also provide.
            If .Columns("ud_demo1_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_1 on (ml_ud_1.mstr_list_item_id = person_ud.ud_demo1_id)"
            If .Columns("ud_demo2_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_2 on (ml_ud_2.mstr_list_item_id = person_ud.ud_demo2_id)"
            If .Columns("ud_demo3_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_3 on (ml_ud_3.mstr_list_item_id = person_ud.ud_demo3_id)"
            If .Columns("ud_demo4_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_4 on (ml_ud_4.mstr_list_item_id = person_ud.ud_demo4_id)"
            If .Columns("ud_demo5_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_5 on (ml_ud_5.mstr_list_item_id = person_ud.ud_demo5_id)"
            If .Columns("ud_demo6_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_6 on (ml_ud_6.mstr_list_item_id = person_ud.ud_demo6_id)"
            If .Columns("ud_demo7_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_7 on (ml_ud_7.mstr_list_item_id = person_ud.ud_demo7_id)"
            If .Columns("ud_demo8_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_8 on (ml_ud_8.mstr_list_item_id = person_ud.ud_demo8_id)"
            If .Columns("ud_demo9_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_9 on (ml_ud_9.mstr_list_item_id = person_ud.ud_demo9_id)"
            If .Columns("ud_demo10_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_10 on (ml_ud_10.mstr_list_item_id = person_ud.ud_demo10_id)"
            If .Columns("ud_demo11_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_11 on (ml_ud_11.mstr_list_item_id = person_ud.ud_demo11_id)"
            If .Columns("ud_demo12_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_12 on (ml_ud_12.mstr_list_item_id = person_ud.ud_demo12_id)"
            If .Columns("ud_demo13_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_13 on (ml_ud_13.mstr_list_item_id = person_ud.ud_demo13_id)"
            If .Columns("ud_demo14_id").SQL.Length > 0 Then Results = Results & " LEFT JOIN mstr_lists ml_ud_14 on (ml_ud_14.mstr_list_item_id = person_ud.ud_demo14_id)"


            ' The poverty percentage is family annual income over the poverty figure times 100, so
            ' 30000 against 20000 gives 150. A missing income counts as 0 and a missing poverty
            ' figure as 1. The result is converted to int.
            If CInt(.Columns("PovertyPrcnt").FieldFilter_Renamed) > 0 Then
                ' Entered when the column's filter setting is above zero. PatientChartColumns uses
                ' the same test before selecting Poverty.PovertyPrcnt, so the derived table exists
                ' whenever it is selected.
                Dim PrvPovertyPrcnt As String
                PrvPovertyPrcnt = "(SELECT p.person_id, CONVERT(int,(isnull(afi.family_annual_income, 0)  / isnull(ppd.patient_pov_data, 1) * 100  ))  PovertyPrcnt "
                PrvPovertyPrcnt = PrvPovertyPrcnt & " FROM practice_person_family_info afi "
                ' Each patient is paired with the family info of their head of household, so every
                ' member of a household gets the household's income and size.
                PrvPovertyPrcnt = PrvPovertyPrcnt & " INNER JOIN patient p  ON (afi.person_id = p.head_of_household_id)"
                ' The poverty row is the family size plus 2. A family of 3 reads row 5.
                PrvPovertyPrcnt = PrvPovertyPrcnt & " INNER JOIN patient_poverty_detail ppd ON (ppd.patient_pov_row = (afi.family_size_nbr + 2))"
                ' Family info is limited to the practices returned by PracticesList, placed inside
                ' an IN list.
                PrvPovertyPrcnt = PrvPovertyPrcnt & " WHERE afi.practice_id in (" & PracticesList() & ")"
                ' Column 1 of the chosen row supplies the poverty figure used in the percentage.
                PrvPovertyPrcnt = PrvPovertyPrcnt & " AND ppd.patient_pov_col = 1 )"

                ' Joined on patient.person_id under the alias poverty. A patient with no matching
                ' family info gets a null percentage instead of being dropped.
                Results = Results & " LEFT JOIN " & PrvPovertyPrcnt & " as poverty ON (patient.person_id = poverty.person_id)"
            End If

            LastResults = String.Empty
            ' Entered when the category column's SQL text is non-empty, which is the test
            ' PatientChartColumns uses before selecting patient_pov_cat.
            LastResults = .Columns("patient_pov_cat").SQL

            If Len(LastResults) > 0 Then
                Dim patientPovCat As String
                patientPovCat = "(SELECT p.person_id , ppdc1.patient_pov_cat  FROM practice_person_family_info afi1 "
                ' Unlike the percentage subquery, only family info rows whose effective span
                ' covers the current date are used.
                patientPovCat = patientPovCat & " Inner Join patient p on (afi1.person_id = p.head_of_household_id AND getdate() BETWEEN afi1.eff_date AND afi1.exp_date) "
                patientPovCat = patientPovCat & " INNER JOIN patient_poverty_detail ppd1 on (ppd1.patient_pov_row = (afi1.family_size_nbr + 2)) "
                ' Each poverty column number maps to its category label, so whichever column the
                ' conditions below select decides the category.
                patientPovCat = patientPovCat & " INNER JOIN patient_poverty_det_cat ppdc1 on (ppdc1.patient_pov_col = ppd1.patient_pov_col) "
                patientPovCat = patientPovCat & " WHERE afi1.practice_id in ("
                patientPovCat = patientPovCat & PracticesList() & ")"
                ' Column 1 is chosen when income is at or below its figure. Otherwise the smallest
                ' column whose figure is at or above the income is taken, and failing that the
                ' largest column when its figure is below the income. A patient matching none of these gets a
                ' null category through the LEFT JOIN.
                patientPovCat = patientPovCat & " AND ((afi1.family_annual_income <= ppd1.patient_pov_data AND ppd1.patient_pov_col = 1) OR "
                ' Example with a row whose figures are col1=20000, col2=30000 and col3=40000. An
                ' income of 15000 matches only col1, and 25000 matches only col2 because col2 is
                ' the smallest column whose figure is at least 25000. An income of 50000 has no
                ' column at or above it, so the MIN is null and that branch fails. The last branch
                ' then picks col3 as the largest column.
                patientPovCat = patientPovCat & " ((afi1.family_annual_income <= ppd1.patient_pov_data ) AND ppd1.patient_pov_col != 1"
                patientPovCat = patientPovCat & " AND ppd1.patient_pov_col = (SELECT MIN(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd1.patient_pov_row and patient_poverty_detail.patient_pov_data >= afi1.family_annual_income)) OR "
                patientPovCat = patientPovCat & " ((afi1.family_annual_income > ppd1.patient_pov_data ) AND ppd1.patient_pov_col != 1 "
                patientPovCat = patientPovCat & " AND ppd1.patient_pov_col = (SELECT MAX(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd1.patient_pov_row ))))"

                ' Joined under the alias povertyCategory. PatientChartColumns selects
                ' patient_pov_cat without a qualifier and reaches it through this derived table.
                Results = Results & " Left JOIN " & patientPovCat & " as povertyCategory ON (patient.person_id = povertyCategory.person_id)"
            End If
        End With

        ' Holds every join selected above in a fixed order, or an empty string if none were
        ' chosen.
        Return Results
    End Function
    ''' <summary>
    ''' Builds the extra select items in the same order and under the same conditions as the joins.
    ''' Each item starts with a comma so the text can follow the caller's existing column list.
    ''' </summary>
    Private Function PatientChartColumns() As String
        Dim Results As String

        Results = String.Empty

        'New fields...

        With gcReport.Tabs("PatientChart")
            ' Each lookup column is returned as its description under a name without the _id
            ' suffix.
            If .Columns("uds_homeless_status_id").SQL.Length > 0 Then Results = Results & ", (ml1.mstr_list_item_desc) as uds_homeless_status "
            If .Columns("uds_migrant_worker_status_id").SQL.Length > 0 Then Results = Results & ", (ml2.mstr_list_item_desc) as uds_migrant_worker_status "
            If .Columns("uds_language_barrier_id").SQL.Length > 0 Then Results = Results & ", (ml3.mstr_list_item_desc) as uds_language_barrier "
            If .Columns("uds_pub_hsng_pri_care_id").SQL.Length > 0 Then Results = Results & ", (ml14.mstr_list_item_desc) as uds_pub_hsng_pri_care "
            If .Columns("uds_school_hlth_ctr_id").SQL.Length > 0 Then Results = Results & ", (ml7.mstr_list_item_desc) as uds_school_hlth_ctr "
            If .Columns("uds_tribal_affiliation_id").SQL.Length > 0 Then Results = Results & ", (ml8.mstr_list_item_desc) as uds_tribal_affiliation "
            If .Columns("uds_blood_quantum_id").SQL.Length > 0 Then Results = Results & ", (ml9.mstr_list_item_desc) as uds_blood_quantum "
            If .Columns("uds_ihs_elig_status_id").SQL.Length > 0 Then Results = Results & ", (ml10.mstr_list_item_desc) as uds_ihs_elig_status "
            If .Columns("uds_tribal_class_id").SQL.Length > 0 Then Results = Results & ", (ml11.mstr_list_item_desc) as uds_tribal_class "
            If .Columns("uds_decendancy_id").SQL.Length > 0 Then Results = Results & ", (ml12.mstr_list_item_desc) as uds_decendancy "
            If .Columns("community_code_id").SQL.Length > 0 Then Results = Results & ", (ml13.mstr_list_item_desc) as community_code "
            If .Columns("uds_primary_med_coverage_id").SQL.Length > 0 Then Results = Results & ", (pm.payer_name) as uds_primary_med_coverage "

            ' Veteran status is included when its FieldValue is non-empty rather than by its SQL
            ' text. It has no join of its own, so it is read from a table already in the caller's
            ' query.
            Dim VeteranStatus As String
            VeteranStatus = String.Empty
            VeteranStatus = .Columns("uds_veteran_status").FieldValue
            If VeteranStatus.Length > 0 Then Results = Results & ", uds_veteran_status "

            If .Columns("sliding_fee_id").SQL.Length > 0 Then Results = Results & ", (sliding_fee_sched_mstr.description) as sliding_fee "
            ' Family size and income are selected unqualified, and no join is added for them here.
            ' The family info inside the poverty subqueries cannot be seen outside those derived
            ' tables, so these columns must come from the caller's tables.
            If CInt(.Columns("family_size_nbr").FieldFilter_Renamed) > 0 Then Results = Results & ", family_size_nbr "
            If CInt(.Columns("family_annual_income").FieldFilter_Renamed) > 0 Then Results = Results & ", family_annual_income "

            ' The test must stay the same as the one that adds the poverty join, or the query
            ' would name an alias that does not exist.
            If CInt(.Columns("PovertyPrcnt").FieldFilter_Renamed) > 0 Then Results = Results & ", Poverty.PovertyPrcnt "

            If .Columns("patient_pov_cat").SQL.Length > 0 Then Results = Results & ", patient_pov_cat "
            ' These items need the ml_ud_N joins, which are added under the same SQL-length tests.
            If .Columns("ud_demo1_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_1.mstr_list_item_desc) as ud_demo1 "
            If .Columns("ud_demo2_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_2.mstr_list_item_desc) as ud_demo2 "
            If .Columns("ud_demo3_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_3.mstr_list_item_desc) as ud_demo3 "
            If .Columns("ud_demo4_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_4.mstr_list_item_desc) as ud_demo4 "
            If .Columns("ud_demo5_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_5.mstr_list_item_desc) as ud_demo5 "
            If .Columns("ud_demo6_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_6.mstr_list_item_desc) as ud_demo6 "
            If .Columns("ud_demo7_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_7.mstr_list_item_desc) as ud_demo7 "
            If .Columns("ud_demo8_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_8.mstr_list_item_desc) as ud_demo8 "
            If .Columns("ud_demo9_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_9.mstr_list_item_desc) as ud_demo9 "
            If .Columns("ud_demo10_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_10.mstr_list_item_desc) as ud_demo10 "
            If .Columns("ud_demo11_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_11.mstr_list_item_desc) as ud_demo11 "
            If .Columns("ud_demo12_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_12.mstr_list_item_desc) as ud_demo12 "
            If .Columns("ud_demo13_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_13.mstr_list_item_desc) as ud_demo13 "
            If .Columns("ud_demo14_id").SQL.Length > 0 Then Results = Results & ", (ml_ud_14.mstr_list_item_desc) as ud_demo14 "
        End With

        ' Returns the concatenated items, or an empty string when no optional column applies.
        PatientChartColumns = Results

    End Function
    ''' <summary>
    ''' Builds extra filter conditions from the "Patients" tab. Each condition is prefixed with "
    ''' AND ", so the caller must already have a WHERE clause with at least one condition.
    ''' </summary>
    Private Function PatientWhere() As String
        Dim Results As String
        Dim Sql As String

        Results = String.Empty
        Sql = String.Empty

        With gcReport.Tabs("Patients")
            ' Text filters are applied when their filter setting is above zero. SQLWhere supplies
            ' the condition, and here it is prefixed with "person." so it must begin with the
            ' column name.
            If CInt(.Columns("last_name").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("last_name").SQLWhere()
            If CInt(.Columns("middle_name").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("middle_name").SQLWhere()
            If CInt(.Columns("first_name").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("first_name").SQLWhere()

            Sql = String.Empty
            ' When the sex column carries SQL text, that text is wrapped as the derived table
            ' sextable and must return a column named sex. Only when it is empty does the plain
            ' filter setting apply.
            Sql = .Columns("sex").SQL
            If Sql.Length > 0 Then
                If Len(Sql) > 0 Then Results = Results & " AND person.sex in (select sex from (" & Sql & ") sextable)"
            Else
                If CInt(.Columns("sex").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("sex").SQLWhere()
            End If
            If CInt(.Columns("address_line_1").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("address_line_1").SQLWhere()
            If CInt(.Columns("city").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("city").SQLWhere()
            If CInt(.Columns("state").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("state").SQLWhere()
            Sql = String.Empty
            Sql = .Columns("zip").SQL
            ' Zip follows the same rule as sex. Its SQL text must return a column named zip, and
            ' the simple filter is used only when that text is empty.
            If Sql.Length > 0 Then
                If Len(Sql) > 0 Then Results = Results & " AND person.zip in (select zip from (" & Sql & ") ziptable)"
            Else
                If CInt(.Columns("zip").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("zip").SQLWhere()
            End If

            If CInt(.Columns("home_phone").FieldFilter_Renamed) > 0 Then Results = Results & " AND person." & .Columns("home_phone").SQLWhere()
            ' Date of birth uses the date filter setting, and its SQLWhere text is used without a
            ' table prefix.
            If CInt(.Columns("date_of_birth").FieldFilterDate_Renamed) > 0 Then Results = Results & " AND " & .Columns("date_of_birth").SQLWhere()

            ' Age has no table prefix either, so its SQLWhere text must be a complete condition.
            If CInt(.Columns("age").FieldFilter_Renamed) > 0 Then Results = Results & " AND " & .Columns("age").SQLWhere()
            Sql = String.Empty
            Sql = .Columns("race").SQL
            ' Race is matched through person_race_xref, which the caller's query must join. The
            ' SQL text must return mstr_list_item_id values.
            If Sql.Length > 0 Then
                Results = Results & " AND person_race_xref.race_item_id in (select mstr_list_item_id from( " & Sql & ") racetable)"
            End If
            Sql = String.Empty
            Sql = .Columns("ethnicity").SQL
            If Len(Sql) > 0 Then
                Results = Results & " AND person.ethnicity_id in (select mstr_list_item_id from( " & Sql & ") ethnicitytable)"
            End If
            If CInt(.Columns("expired_ind").FieldFilter_Renamed) > 0 Then Results = Results & " AND " & .Columns("expired_ind").SQLWhere()
            ' Person number passes the table name to SQLWhere instead of adding the prefix here.
            If CInt(.Columns("person_nbr").FieldFilter_Renamed) > 0 Then Results = Results & " AND " & .Columns("person_nbr").SQLWhere("person")

            Sql = String.Empty
            Sql = .Columns("patient_status_id").SQL
            If Len(Sql) > 0 Then
                ' The caller's query must include patient_status_mstr, since it is filtered on
                ' patient_status_id.
                Results = Results & " AND patient_status_mstr.patient_status_id in (select patient_status_id from( " & Sql & ") patientstatustable)"
            End If
            Sql = String.Empty
            Sql = .Columns("contact_pref_id").SQL
            If Len(Sql) > 0 Then
                Results = Results & " AND person.contact_pref_id in (select mstr_list_item_id from( " & Sql & ") patientcontactprefidtable)"
            End If
            Sql = String.Empty
            Sql = .Columns("risk_level").SQL
            ' The risk level SQL text must return a column named risk_level.
            If Len(Sql) > 0 Then
                Results = Results & " AND person.risk_level in (select risk_level from( " & Sql & ") patientriskleveltable)"
            End If
            ' The enrollment filter value, minus 1, is the enrollment_status compared against, and
            ' ngweb_enrollments must be joined by the caller.
            If CInt(.Columns("enrollment_status").FieldFilter_Renamed) > 0 Then
                If .Columns("enrollment_status").FieldFilter_Renamed = ZALRONIXColumn.FieldFilter.Equals_Filter Then
                    ' When the filter equals the Equals_Filter value, patients with no enrollment
                    ' row at all also pass, besides those whose status equals the filter value
                    ' minus 1.
                    Results = Results & " AND (patient.person_id NOT IN (select distinct ngweb_enrollments.person_id from ngweb_enrollments) "
                    Results = Results & " OR ngweb_enrollments.enrollment_status = " & CInt(.Columns("enrollment_status").FieldFilter_Renamed) - 1 & ")"
                Else
                    ' Any other positive filter value matches only that status. A filter of 3
                    ' gives enrollment_status = 2.
                    Results = Results & " AND ngweb_enrollments.enrollment_status = " & CInt(.Columns("enrollment_status").FieldFilter_Renamed) - 1
                End If
            End If

        End With

        ' Returns all the conditions joined together, or an empty string when no filter is set.
        PatientWhere = Results

    End Function
End Module
