''' <summary>
''' Builds the whole person-employer report definition by filling shared global report state: temp
''' tables, filter fields, the query parts held in gcTrans, and the column layout in gacColumns.
''' NGSetupPersonEmployers fetches the four temp table names first, because the filter fields splice
''' those names into join text that ties person_employers to each temp table. It then picks a
''' scoping clause from the system's scoping level and assembles the select statement. Last, it
''' defines 38 columns whose order follows the select list. Every array is filled from index 1, and
''' each call replaces what an earlier setup left in these globals.
''' </summary>
Module modPersonEmployer

    Public Sub NGSetupPersonEmployers()

        Dim a As Short
        Dim column As Integer
        Dim sFATempTbl As String
        Dim sMPTempTbl As String
        Dim sSTTempTbl As String
        Dim sCCTempTbl As String
        ' Any runtime error in the setup jumps to ErrorHandler at the end of the sub, for example
        ' a failure while fetching a temp table name or the scoping level.
        On Error GoTo ErrorHandler

        'Initialize Temp table array
        gacTempTbls = Nothing
        ' ReDim(4) gives indices 0 to 4, but the loop fills only 1 to 4, so slot 0 stays Nothing
        ' and the four temp tables sit at 1 through 4.
        ReDim gacTempTbls(4)
        For a = 1 To UBound(gacTempTbls)
            gacTempTbls(a) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next

        ' The names must be known before the filter fields are built, because their TempTableSQL
        ' embeds these names as table qualifiers.
        sFATempTbl = gcReportMisc.GetRptTempTableName("FA")
        sMPTempTbl = gcReportMisc.GetRptTempTableName("MP")
        sSTTempTbl = gcReportMisc.GetRptTempTableName("ST")
        sCCTempTbl = gcReportMisc.GetRptTempTableName("CC")

        '************Temp Tables***********'
        With gacTempTbls(1)
            .TempTblName = sFATempTbl
            .TempTblType = 1
            .TempTblAll = True
        End With

        With gacTempTbls(2)
            .TempTblName = sMPTempTbl
            ' The TempTblType values pair with the TabType of the filter fields below: 59 with
            ' filter 2 (employer), 60 with filter 4 (status) and 61 with filter 3 (occupation).
            ' Each of those filters joins on the matching table's name. Temp table 1 has no such
            ' partner filter.
            .TempTblType = 59
            .TempTblAll = True
            ' Only the employer temp table sets TempTblFilter.
            .TempTblFilter = True
        End With

        With gacTempTbls(3)
            .TempTblName = sSTTempTbl
            .TempTblType = 60
            .TempTblAll = True
        End With

        With gacTempTbls(4)
            .TempTblName = sCCTempTbl
            .TempTblType = 61
            .TempTblAll = True
        End With

        'Initialize Filter array
        gacFilterFields = Nothing
        ' The filters use the same 1-based layout, with four entries at indices 1 through 4.
        ReDim gacFilterFields(4)
        For a = 1 To UBound(gacFilterFields)
            gacFilterFields(a) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next

        '************gacFilterFields***********'
        With gacFilterFields(1)
            ' SQLInfo ends in "in", so the value list follows it. With the default data the clause
            ' reads " And pe.primary_ind in ('Y','N')", which admits both indicator values.
            .SQLInfo = " And  pe.primary_ind in "
            .DataType = 27
            'SQL Server 2005 doesn't except 'All Values' with '' (space). You must omit from 'and pe.primary_ind in'.
            .DefaultData = "('Y','N')"
            .CaptionInfo = "Primary Emp Ind"
            .FormatString = Nothing
            .IncludeFilter = True
        End With


        With gacFilterFields(2)
            .SQLInfo = " pe.employer_id "
            .DataType = 21
            .TabType = 59
            ' Joins each person_employers row to the employer temp table by employer id. With a
            ' temp table named T, the text reads "AND pe.employer_id = T.employer ".
            .TempTableSQL = "AND  pe.employer_id = " & sMPTempTbl & ".employer "
            .IncludeFilter = True
        End With

        ' Filters 3 and 4 set no SQLInfo; they act only through their TempTableSQL joins against
        ' the occupation and status temp tables.
        With gacFilterFields(3)
            .DataType = 21
            .TabType = 61
            .TempTableSQL = " AND pe.occupation = " & sCCTempTbl & ".occupation "
            .IncludeFilter = True
        End With

        With gacFilterFields(4)
            .DataType = 21
            .TabType = 60
            .TempTableSQL = "AND  pe.emp_status = " & sSTTempTbl & ".emp_status"
            .IncludeFilter = True
        End With


        'Initialize Filter array
        gacTransTS = Nothing
        ' gacTransTS and gayFilterSQLType are sized together to 5 and filled from 1 to 5, with
        ' every filter SQL type set to 1.
        ReDim gacTransTS(5)
        ReDim gayFilterSQLType(5)
        For a = 1 To UBound(gacTransTS)
            gacTransTS(a) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(a) = 1
        Next

        '************Print SQL***********'
        Dim scopingLevel As Short = 0, enterpriseLimit As String

        ' The scoping level decides how person rows are limited: 1 by enterprise, 2 by practice,
        ' and any other value by association.
        scopingLevel = GetSystemInfo("scoping_level")

        ' The clause is spliced into the FROM text right after "ON p.person_id = pe.person_id".
        ' The level 1 and 2 texts begin with "and", so they extend that ON condition, giving for
        ' example "ON p.person_id = pe.person_id and p.practice_id = '<id>' ".
        If scopingLevel = 1 Then
            enterpriseLimit = "and p.enterprise_id = '" & gcMisc.EnterpriseID & "' "
        ElseIf scopingLevel = 2 Then
            enterpriseLimit = "and p.practice_id = '" & gcMisc.PracticeID & "' "
        Else
            ' The session's association, looked up as the person lookup does when none is known yet.
            If gcMisc.AssociationID = vbNullString Then gcMisc.AssociationID = GetAssociationID()
            ' Here the text is an extra inner join instead, so only persons linked to the
            ' session's association remain. The (nolock) hint is added only on SQL Server; on
            ' other databases IIf yields Nothing, which concatenates as empty text.
            enterpriseLimit = "inner join person_association_xref peax " & IIf(gcODBC.DBMS = DBMSList.SQLSERVER, "(nolock)", Nothing) & " " & " ON p.person_id = peax.person_id " & _
                "AND peax.association_id = '" & gcMisc.AssociationID & "' "
        End If

        ' A new transaction object replaces any earlier one, and Init runs before its parts are
        ' set.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The derived table "a" computes ages in whole years and months. The year form counts
            ' year boundaries crossed, minus 1 when this year's birthday is still ahead, compared
            ' as month*100+day: a birthday of 1215 against a current 601 gives the boundary count
            ' minus 1. The month form counts month boundaries, minus 1 when the birth day of month
            ' is later than today's, e.g. born on the 20th and today is the 5th. On Oracle the
            ' ages come from MONTHS_BETWEEN rounded down (divided by 12 for years, which is
            ' returned as text), reading date_of_birth as a yyyymmdd string.
            .Table = "person_employers pe JOIN person p " & _
                "ON p.person_id = pe.person_id " & _
                enterpriseLimit & _
                "LEFT OUTER JOIN employer_mstr em " & _
                "ON pe.employer_id = em.employer_id " & _
                "LEFT OUTER JOIN mstr_lists ml " & _
                "ON pe.occupation = ml.mstr_list_item_id " & _
                "AND ml.mstr_list_type = 'occupation' " & _
                "LEFT OUTER JOIN code_tables ct " & _
                "ON pe.emp_status = ct.code " & _
                "AND ct.code_type = 'emp_status' " & _
                "JOIN user_mstr um " & _
                "ON um.user_id = pe.Modified_by " & _
                "JOIN user_mstr um2 " & _
                "ON um2.user_id = pe.created_by, " & _
                " (select p.person_id, " & _
                IIf(gcODBC.DBMS = DBMSList.ORACLE, "TO_CHAR(FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(p.date_of_birth,'yyyymmdd'))/12))", "DATEDIFF(YY, p.date_of_birth, getdate()) - CASE WHEN( (MONTH(p.date_of_birth)*100 + DAY(p.date_of_birth)) > (MONTH(getdate())*100 + DAY(getdate())) ) THEN 1 ELSE 0 END") & _
                " as patient_age_unformatted," & IIf(gcODBC.DBMS = DBMSList.ORACLE, "FLOOR(MONTHS_BETWEEN(SYSDATE,to_date(p.date_of_birth,'yyyymmdd')))", "(DATEDIFF(MM, p.date_of_birth, getdate()) - CASE WHEN (DAY(p.date_of_birth) > DAY(getdate())) THEN 1 ElSE 0 END)") & " as patient_age_in_months " & _
                "from person p ) a "
            ' The FROM text ends with a comma and derived table a, so a is listed beside the joins
            ' rather than joined to them. This condition pairs each row with its own person's
            ' ages. Without it, every employer row would repeat once for each person in a.
            .Where = "where pe.person_id = a.person_id "
            ' The select list runs in the same order as the gacColumns entries below, with
            ' multi-field columns taking consecutive fields; p.date_of_birth appears twice because
            ' both Birth Dt and Pat Age read it. When the nickname is not blank or null,
            ' middle_name becomes the middle name plus the nickname in parentheses: middle "J" and
            ' nickname "Jay" give "J (Jay)". Otherwise it is the middle name, with null turned
            ' into empty text.
            .Columns = " p.first_name," & _
                "CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") " & _
                "THEN isnull(middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(nickname,'') " & gcODBC.GetDBConcat() & " ')' " & _
                "else isnull(middle_name,'') end as middle_name, " & _
                "p.last_name , p.person_nbr , ml.mstr_list_item_desc, " & _
                " pe.phone, pe.extension, em.name, em.phone, em.phone_ext, em.fax, em.email_address, " & _
                "    em.address_line_1, em.address_line_2, em.city, em.state, em.zip, " & _
                "   em.country_id, em.county_id, em.contact_first_name, em.contact_middle_name, em.contact_last_name, " & _
                "   em.contact_phone, em.contact_phone_ext, " & _
                " em.sec_con_first_name, em.sec_con_middle_name, em.sec_con_last_name, " & _
                "   em.sec_con_phone, em.sec_con_phone_ext, em.sec_address_line_1, em.sec_address_line_2, em.sec_city, " & _
                "  em.sec_state,  em.sec_zip , em.sec_country_id, em.sec_county_id, em.type_of_business, " & _
                " p.date_of_birth, p.date_of_birth, patient_age_unformatted, patient_age_in_months, p.sex, p.ssn, ct.description, pe.retire_date, " & _
                "pe.primary_ind, " & _
                " em.external_id, em.note, em.delete_ind, um2.first_name, um2.mi, um2.last_name, " & _
                "  um.first_name, um.mi, um.last_name, " & _
                " em.create_timestamp, " & _
                " em.modify_timestamp, p.person_id   " & _
                " "
            ' Rows are ordered by company name, which matches Company Name carrying SortOrder 1
            ' and ColumnGroupBy; Employee Name has SortOrder 2.
            .OrderBy = "order by em.name "
        End With


        ' column is the running index into gacColumns. Each block after the first increments it
        ' before use, so the blocks fill entries 1 through 38 in the order written, and moving a
        ' block moves its column.
        column = 1
        'REPORT COLUMNS SECTION
        'Set up the column information.
        gacColumns = Nothing
        ' The bound 38 matches the number of column blocks below. Adding a block without raising
        ' it would index past the end of the array, and the new column's fields would also belong
        ' at the matching place in the select list.
        ReDim gacColumns(38)
        For a = 1 To UBound(gacColumns)
            gacColumns(a) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts with FilterType 6, and blocks that set FilterType override it.
            gacColumns(a).FilterType = 6
        Next

        With gacColumns(column)
            .ColumnName = "Emloyee Name"
            .ColumnWidth = 106
            ' FilterColumn lists the name parts as last, first, middle. SQLColumn gives them in
            ' select order (first, middle, last) and repeats the nickname expression so its middle
            ' part matches the select list.
            .FilterColumn = "p.last_name, p.first_name, middle_name"
            .SQLColumn = "p.first_name, CASE WHEN (" & gcODBC.GetDBIsNotBlankOrNull("nickname") & ") " & _
                "THEN isnull(middle_name,'') " & gcODBC.GetDBConcat() & " ' (' " & gcODBC.GetDBConcat() & " isnull(nickname,'') " & gcODBC.GetDBConcat() & " ')' " & _
                "else isnull(middle_name,'') end, p.last_name"
            .SortOrder = 2
            .FormatCol = 16
            .ColumnAlias = 723
            .FilterType = 1
        End With


        column += 1
        With gacColumns(column)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "p.person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Occupation"
            .ColumnWidth = 106
            .FilterColumn = " ml.mstr_list_item_desc "
            .ColumnAlias = 721
            .FilterType = 1
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Emp Phone"
            .ColumnWidth = 150
            .FilterColumn = " pe.phone, pe.extension "
            .FormatCol = 12
            .ColumnAlias = 1687
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Company Name"
            .ColumnWidth = 106
            .FilterColumn = "em.name"
            .SortOrder = 1
            .ColumnGroupBy = True
            .ColumnAlias = 641
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Comp Phone"
            .ColumnWidth = 150
            .FilterColumn = "em.phone, em.phone_ext "
            .FormatCol = 12
            .ColumnAlias = 740
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .FilterColumn = "em.fax "
            .FormatCol = 5
            .ColumnAlias = 741
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Email Addr"
            .ColumnWidth = 106
            .FilterColumn = "em.email_address "
            .ColumnAlias = 746
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Addr 1"
            .ColumnWidth = 106
            .FilterColumn = "em.address_line_1"
            .ColumnAlias = 742
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Addr 2"
            .ColumnWidth = 106
            .FilterColumn = "em.address_line_2"
            .ColumnAlias = 743
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "em.city, em.state, em.zip, em.country_id "
            .FormatCol = 64
            .ColumnAlias = 744
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "em.county_id"
            .ColumnAlias = 745
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Cont Name"
            .ColumnWidth = 106
            .FilterColumn = "em.contact_last_name, em.contact_first_name, em.contact_middle_name"
            ' The contact names, the secondary contact, Created By and Modified By use the same
            ' split: the filter order is last-first-middle, while SQLColumn follows the select
            ' order.
            .SQLColumn = "em.contact_first_name, em.contact_middle_name, em.contact_last_name"
            .ColumnAlias = 747
            .FormatCol = 16
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Cont Phone"
            .ColumnWidth = 150
            .FilterColumn = " em.contact_phone, em.contact_phone_ext "
            .FormatCol = 12
            .ColumnAlias = 750
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "SecContName"
            .ColumnWidth = 106
            .FilterColumn = "em.sec_con_last_name, em.sec_con_first_name, em.sec_con_middle_name"
            .SQLColumn = "em.sec_con_first_name, em.sec_con_middle_name, em.sec_con_last_name"
            .FormatCol = 16
            .ColumnAlias = 729
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Phone"
            .ColumnWidth = 150
            .FilterColumn = "em.sec_con_phone, em.sec_con_phone_ext "
            .FormatCol = 12
            .ColumnAlias = 730
        End With

        column += 1
        With gacColumns(column)
            ' Entries 17 to 20 reuse the display names "Addr 1", "Addr 2", "City, State Zip" and
            ' "County" from entries 9 to 12, but they read the sec_ fields.
            .ColumnName = "Addr 1"
            .ColumnWidth = 106
            .FilterColumn = "em.sec_address_line_1"
            .ColumnAlias = 731
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Addr 2"
            .ColumnWidth = 106
            .FilterColumn = "em.sec_address_line_2"
            .ColumnAlias = 732
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "em.sec_city, em.sec_state, em.sec_zip, em.sec_country_id "
            .FormatCol = 64
            .ColumnAlias = 733
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "em.sec_county_id"
            .ColumnAlias = 734
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Type of Bus"
            .ColumnWidth = 73
            .FilterColumn = "em.type_of_business"
            .ColumnAlias = 735
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Birth Dt"
            .ColumnWidth = 73
            .FilterColumn = "p.date_of_birth"
            .FormatCol = 13
            .ColumnAlias = 97
            .FilterType = 2
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Pat Age"
            .ColumnWidth = 0
            ' Pat Age filters on the birth date itself, while the two columns after it filter on
            ' the ages computed in derived table a.
            .FilterColumn = "p.date_of_birth"
            .FilterType = 1
            .FormatCol = 24
            .ColumnAlias = 6
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Pat Age in Years"
            .ColumnWidth = 0
            ' This filters on the alias from derived table a, so a value here is compared with the
            ' whole-year age, for example 41.
            .FilterColumn = "patient_age_unformatted"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2438
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Pat Age in Months"
            .ColumnWidth = 0
            ' This is compared with the whole-month age, for example 497 for someone aged 41 years
            ' and 5 months.
            .FilterColumn = "patient_age_in_months"
            .FilterType = 3
            .ColumnAlign = 2
            .ColumnAlias = 2626
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Sex"
            .ColumnWidth = 36
            .FilterColumn = "p.sex"
            .ColumnAlias = 8
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "SSN"
            .ColumnWidth = 60
            .FilterColumn = "p.ssn"
            .FormatCol = 7
            .ColumnAlias = 5
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Emp Status"
            .ColumnWidth = 73
            .FilterColumn = "ct.description"
            .ColumnAlias = 736
            .FilterType = 1
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Retire Date"
            .ColumnWidth = 58
            .FilterColumn = "pe.retire_date"
            .FormatCol = 13
            .ColumnAlias = 737
            .FilterType = 2
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Prm Emp"
            .ColumnWidth = 43
            .ColumnAlign = 1
            ' This is the same field that filter 1 limits to 'Y' or 'N' by default.
            .FilterColumn = "pe.primary_ind"
            .FormatCol = 45
            .ColumnAlias = 738
            .FilterType = 1
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Ext ID"
            .ColumnWidth = 73
            .FilterColumn = "em.external_id "
            .ColumnAlias = 739
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Notes"
            .ColumnWidth = 106
            .FilterColumn = " em.note "
            .ColumnAlias = 154
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Del Ind"
            .ColumnWidth = 43
            .ColumnAlign = 1
            .FilterColumn = "em.delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Created By"
            .ColumnWidth = 80
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 202
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um.last_name, um.first_name, um.mi"
            .SQLColumn = "um.first_name, um.mi, um.last_name"
            .FormatCol = 16
            .ColumnAlias = 204
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Create Date"
            .ColumnWidth = 76
            .FilterColumn = "em.create_timestamp "
            .FormatCol = 43
            .ColumnAlias = 64
            .FilterType = 9
        End With

        column += 1
        With gacColumns(column)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 76
            .FilterColumn = "em.modify_timestamp "
            .FormatCol = 43
            .ColumnAlias = 203
            .FilterType = 9
        End With


        column += 1
        With gacColumns(column)
            .ColumnName = "Person ID"
            ' Person ID reads the last field of the select list and is the only entry marked as a
            ' drill column.
            .ColumnWidth = -1
            .FilterColumn = "p.person_id "
            .DrillColumn = True
            .ColumnAlias = 205
        End With

        column += 1

ExitHandler:
        ' Normal completion also falls through to ExitHandler, so ReRaiseError runs on both the
        ' success path and the error path before the sub exits.
        gcMisc.ReRaiseError()
        Exit Sub
ErrorHandler:
        ' On error, Err is reported together with the module and procedure names, and control then
        ' returns to ExitHandler.
        gcMisc.MMErrorMsg(Err, "modPersonEmployer", "NGSetupPersonEmployers")
        GoTo ExitHandler
    End Sub
End Module
