' Builds one UPDATE statement that fills poverty_pct and poverty_cat in a temp table named by the
' caller. Each row with a guarantor is joined to that guarantor's family info effective on today's
' date, read from the shared gcODBC, and to the poverty table row chosen by family size. The
' percent comes from the first poverty column, and a correlated subquery picks the category
' column.
Imports System.Data.SqlClient
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.BusinessModel
Imports GalraNo.Epm.Components.EventSettings
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Functions
Imports GalraNo.Epm.Components.Reports.Columns
Partial Module modReport
    Function BuildPovertyPctSQL(strTmpTable As String) As String

        Dim strSQL As String = String.Empty

        ' Percent is income over the column-1 threshold times 100, raised to at least 100. For
        ' example, income 30000 over 20000 gives 150, while 10000 gives 50 and becomes 100. A zero
        ' threshold yields 0, and missing income counts as 0.
        strSQL = "Update " & strTmpTable & " set " &
                    "poverty_pct = " &
                    "case when " &
                    "(CONVERT(decimal,ppd.patient_pov_data)= 0) then '0' else " &
                    "case when convert(decimal,((convert(decimal,isnull(afi.family_annual_income, 0))/CONVERT(decimal,ppd.patient_pov_data))*100))<=100 then 100  else " &
                    " convert(decimal,((convert(decimal,isnull(afi.family_annual_income, 0))/CONVERT(decimal,ppd.patient_pov_data))*100)) end end~ "

        'Poverty Category
        strSQL = strSQL & "poverty_cat = ISNULL((select top 1 ppdc1.patient_pov_cat "
        strSQL = strSQL & "FROM practice_person_family_info afi1, "
        strSQL = strSQL & "patient_poverty_detail ppd1, "
        strSQL = strSQL & "patient_poverty_det_cat ppdc1, "
        strSQL = strSQL & "patient p1 "
        ' The subquery repeats the outer joins for the same practice and person. TOP 1 and ISNULL
        ' give an empty category when nothing matches.
        strSQL = strSQL & "WHERE afi1.practice_id = afi.practice_id AND p1.person_id = p.person_id AND p1.practice_id = afi.practice_id AND "
        strSQL = strSQL & "afi1.person_id = p1.head_of_household_id AND '" & gcODBC.DBGetDateTime("YYYYMMDD") & "' BETWEEN afi1.eff_date AND afi1.exp_date AND "
        strSQL = strSQL & "ppd1.patient_pov_row = (afi1.family_size_nbr + 2) AND "
        strSQL = strSQL & "ppdc1.patient_pov_col = ppd1.patient_pov_col AND "
        ' Column 1 matches when income fits under it. Otherwise the match is the lowest column
        ' whose threshold covers the income, or the highest column once income reaches its
        ' threshold.
        strSQL = strSQL & "((afi1.family_annual_income <= ppd1.patient_pov_data AND ppd1.patient_pov_col = 1) OR "
        strSQL = strSQL & "((afi1.family_annual_income <= ppd1.patient_pov_data ) AND ppd1.patient_pov_col != 1 AND ppd1.patient_pov_col = " &
                          "(SELECT MIN(patient_pov_col) FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = " &
                          "ppd1.patient_pov_row and patient_poverty_detail.patient_pov_data >= afi1.family_annual_income)) OR "
        strSQL = strSQL & "((afi1.family_annual_income >= ppd1.patient_pov_data ) AND ppd1.patient_pov_col = (SELECT MAX(patient_pov_col) " &
                            "FROM patient_poverty_detail WHERE patient_poverty_detail.patient_pov_row = ppd1.patient_pov_row )))), '') "

        strSQL = strSQL & "FROM practice_person_family_info afi, " &
                            "     patient_poverty_detail ppd left outer join patient_poverty_det_cat ppdc ON (ppd.patient_pov_col) = ppdc.patient_pov_col," &
                            "     patient p, " & strTmpTable & " "

        ' Rows with no guarantor are left untouched.
        strSQL = strSQL & "WHERE " & strTmpTable & ".guar_id Is Not null And "

        strSQL = strSQL & " " & strTmpTable & ".practice_id = afi.practice_id and"
        strSQL = strSQL & " " & strTmpTable & ".guar_id = afi.person_id and "

        strSQL = strSQL & "afi.person_id = p.head_of_household_id AND "
        strSQL = strSQL & "'" & gcODBC.DBGetDateTime("YYYYMMDD") & "' BETWEEN afi.eff_date AND afi.exp_date AND "
        ' A family size of 3 reads poverty row 5.
        strSQL = strSQL & "ppd.patient_pov_col = 1 And ppd.patient_pov_row = (afi.family_size_nbr + 2) "

        BuildPovertyPctSQL = strSQL

    End Function
End Module
