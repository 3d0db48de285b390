' Builds the global settings for a report that lists eligibility profile libraries for the current
' practice. It fills four shared globals in sequence: gacTempTbls holds one temp table,
' gacFilterFields holds one filter that joins that temp table to library_mstr, gcTrans holds the
' SELECT pieces and code-list names, and gacColumns holds 52 column definitions. Each array is
' rebuilt from index 1, and index 0 is never filled. The temp table name is fetched once and used
' in both the temp table entry and the filter SQL, so the two stay matched. Errors are sent to a
' shared handler and then re-raised through gcMisc.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

Module modEligibilityProfile

    ''' <summary>
    ''' Replaces every report global it touches on each call, because ReDim without Preserve
    ''' discards the previous arrays and gcTrans gets a new instance. Code that reads gacTempTbls,
    ''' gacFilterFields, gcTrans or gacColumns sees this report's layout only after this runs, and
    ''' it loses any earlier report's settings.
    ''' </summary>
    Public Sub NGSetupEligibilityProfile()
        ' ***********************************************************************************************
        '   DESCRIPTION: Input information needed to create the report.
        '************************************************************************************************

        Dim lsTempTblName As String

        ' Any runtime error in the setup below jumps to ErrorHandler, which reports it and then
        ' leaves through Exit_Handler, so a partly filled set of globals can remain.
        On Error GoTo ErrorHandler

        ' Bound 0 To 1 with a loop from 1 creates exactly one temp table object at index 1; slot 0
        ' stays Nothing.
        ReDim gacTempTbls(0 To 1)
        For j As Short = 1 To UBound(gacTempTbls)
            gacTempTbls(j) = New BelraVo
        Next j

        ' The name is kept in a local because the filter SQL further down must name the same
        ' table; fetching it a second time could return a different name.
        lsTempTblName = gcReportMisc.GetRptTempTableName("LB")
        ' The type 53 here is the same number that the filter entry's TabType carries as the
        ' string "53".
        With gacTempTbls(1)
            .TempTblName = lsTempTblName
            .TempTblType = 53
            .TempTblAll = True
        End With

        ' Same layout as the temp table array: one filter object at index 1, slot 0 unused.
        ReDim gacFilterFields(0 To 1)
        For j As Short = 1 To UBound(gacFilterFields)
            gacFilterFields(j) = New MITAREXRptFilterFields
        Next j

        With gacFilterFields(1)
            .DataType = 21
            .TabType = CStr(53)
            .SQLStatement = -1
            ' With a temp table named T this yields " AND lm.library_id = T.library_id ", which
            ' limits lm rows to library ids in that table. The leading AND lets it be appended
            ' after an existing WHERE, and "lm" must match the alias declared in the Table string
            ' below.
            .TempTableSQL = " AND lm.library_id = " & lsTempTblName & ".library_id "
            .IncludeFilter = True
        End With

        'Main Table
        gcTrans = New MITAREXTransType
        ' Init is called before any property is set, so values it resets cannot overwrite the ones
        ' assigned here.
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' An implicit comma join, so the rows depend entirely on the join conditions in Where;
            ' dropping one of them would multiply rows across the three tables.
            .Table = "eligibility_profile_mstr em, library_mstr lm, practice_libraries pl"

            ' The first 16 select entries follow the same order as gacColumns 1 through 16. After
            ' that the two orders differ, for example the select list moves on to the 2100C fields
            ' while column 17 is the second receiver REF pair, and the PER fields appear here as
            ' 04, 01, 02, 03.
            .Columns = "lm.description, lm.delete_ind, em.days_in_advance, em.type_of_service_code, em.loop_2100A_NM1_01_code, " & _
                "em.loop_2100A_NM1_02_code, em.loop_2100A_NM1_03_value, em.loop_2100A_NM1_08_code, " & _
                "em.loop_2100A_NM1_09_ind, em.loop_2100B_NM1_01_code, em.loop_2100B_NM1_02_code, " & _
                "em.loop_2100B_NM1_03_value, em.loop_2100B_NM1_08_code, " & _
                "em.loop_2100B_NM1_09_value, em.loop_2100B_REF1_01_code, em.loop_2100B_REF1_02_value, " & _
                "em.loop_2100C_NM1_03_ind, em.loop_2100C_NM1_04_ind, em.loop_2100C_NM1_08_code, " & _
                "em.loop_2100C_NM1_09_ind, em.loop_2100C_REF_01_code, em.loop_2100C_REF_02_ind, " & _
                "em.loop_2100C_PRV_01_code, em.loop_2100C_PRV_02_code, em.loop_2100C_PRV_03_ind, " & _
                "em.loop_2100C_DMG_02_ind, em.loop_2100C_DTP_01_code, em.loop_2100C_DTP_02_code, " & _
                "em.loop_2110C_EQ_03_code, em.loop_2110C_EQ_04_code, em.loop_2110C_III_01_code, " & _
                "em.loop_2110C_III_02_code, em.loop_2110C_DTP_01_code, em.loop_2110C_DTP_02_code, " & _
                "em.loop_2110C_DTP_03_ind, em.loop_2100D_REF_01_code, em.loop_2100D_REF_02_ind, " & _
                "em.loop_2100D_PRV_01_code, em.loop_2100D_PRV_02_code, em.loop_2100D_PRV_03_ind, " & _
                "em.loop_2100D_DTP_01_code, em.loop_2100D_DTP_02_code, em.loop_2110D_EQ_03_code, " & _
                "em.loop_2110D_EQ_04_code, em.loop_2110D_III_01_code, em.loop_2110D_III_02_code, " & _
                "em.loop_2100B_Per_04_value, em.loop_2100B_Per_01_ind, em.loop_2100B_Per_02_value, " & _
                "em.loop_2100B_Per_03_code, em.loop_2100B_REF2_01_code, em.loop_2100B_REF2_02_value, " & _
                "em.loop_2100B_REF3_01_code, em.loop_2100B_REF3_02_value, em.loop_2100B_REF4_01_code, " & _
                "em.loop_2100B_REF4_02_value "

            ' Sorting by lm.description matches the Name column, the only column that sets a
            ' SortOrder.
            .OrderBy = "ORDER BY lm.description"

            ' Each later clause starts with AND and is appended to this one, so this clause must
            ' stay first and keep its WHERE keyword.
            .Where = "WHERE em.eligibility_profile_lib_id = lm.library_id "
            ' Single quotes in the practice id are doubled so the value stays inside its SQL
            ' string literal; an id of O'Neil becomes 'O''Neil'. A value appended without doubling
            ' could end the literal early and change the query.
            .Where = .Where & "AND pl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "'"
            .Where = .Where & "AND pl.library_type = lm.library_type "
            .Where = .Where & "AND pl.library_id = lm.library_id "

            ' Code-list names are set by numeric position, and positions not listed here get no
            ' assignment in this routine. Several names repeat, for example
            ' ct_elig_ref_ent_id_code at 5, 8, 10, 13 and 19. Inserting or removing a column ahead
            ' of a listed position means checking whether these numbers still line up.
            .CodeListFile(3) = "ct_elig_ref_no_days_out"
            .CodeListFile(4) = "ct_elig_ref_srv_typ_code"
            .CodeListFile(5) = "ct_elig_ref_ent_id_code"
            .CodeListFile(6) = "ct_elig_ref_ent_type_qual"
            .CodeListFile(8) = "ct_elig_ref_ent_id_code"
            .CodeListFile(10) = "ct_elig_ref_ent_id_code"
            .CodeListFile(11) = "ct_elig_ref_ent_type_qual"
            .CodeListFile(13) = "ct_elig_ref_ent_id_code"
            .CodeListFile(15) = "ct_elig_ref_ref_id_qual"
            .CodeListFile(19) = "ct_elig_ref_ent_id_code"
            .CodeListFile(21) = "ct_elig_ref_ref_id_qual"
            .CodeListFile(23) = "ct_elig_ref_provider_code"
            .CodeListFile(24) = "ct_elig_ref_prv_ref_id_qual"
            .CodeListFile(27) = "ct_elig_ref_dt_qual"
            .CodeListFile(28) = "ct_elig_ref_dt_per_form_qual"
            .CodeListFile(29) = "ct_elig_ref_cov_lvl_code"
            .CodeListFile(30) = "ct_elig_ref_ins_type_code"
            .CodeListFile(31) = "ct_elig_ref_c_l_ql_c"
            .CodeListFile(32) = "ct_elig_ref_c_l_ind_code"
            .CodeListFile(33) = "ct_elig_ref_dt_qual"
            .CodeListFile(34) = "ct_elig_ref_dt_per_form_qual"
            .CodeListFile(36) = "ct_elig_ref_ref_id_qual"
            .CodeListFile(38) = "ct_elig_ref_provider_code"
            .CodeListFile(39) = "ct_elig_ref_prv_ref_id_qual"
            .CodeListFile(41) = "ct_elig_ref_dt_qual"
            .CodeListFile(42) = "ct_elig_ref_dt_per_form_qual"
            .CodeListFile(43) = "ct_elig_ref_cov_lvl_code"
            .CodeListFile(44) = "ct_elig_ref_ins_type_code"
            .CodeListFile(45) = "ct_elig_ref_c_l_ql_c"
            .CodeListFile(46) = "ct_elig_ref_c_l_ind_code"
            .CodeListFile(49) = "ct_elig_ref_com_num_qual"
            .CodeListFile(50) = "ct_elig_ref_dt_per_form_qual"
            .CodeListFile(51) = "ct_elig_ref_ref_id_qual"
            .CodeListFile(53) = "ct_elig_ref_ref_id_qual"
            .CodeListFile(55) = "ct_elig_ref_ref_id_qual"

        End With

        'Define the columns
        ReDim gacColumns(0 To 52)
        ' Every column starts with FilterType 6, so later blocks only need to set it when they
        ' want a different filter type.
        For iList As Short = 1 To UBound(gacColumns)
            gacColumns(iList) = New MITAREXReportColumns
            gacColumns(iList).FilterType = 6
        Next iList

        ' Each block fills the slot that liNextCol points to and then advances it by one. The 52
        ' blocks below exactly fill the bound of 52 set above, so a new block also needs a larger
        ' ReDim, or gacColumns(53) raises an out-of-range error that goes to ErrorHandler.
        Dim liNextCol As Short = 1
        ' The Name column is the only one with a SortOrder and the only one overriding the default
        ' filter type, here to 1.
        With gacColumns(liNextCol)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "lm.description"
            .SortOrder = 2
            .ColumnAlias = 259
            .FilterType = 1
        End With
        liNextCol += 1

        ' Sets FilterType 6 again, the same as the loop default. Width 24 with FormatCol 45 is
        ' used on every _ind column except the receiver contact indicator, which keeps width 106
        ' and no format.
        With gacColumns(liNextCol)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "lm.delete_ind"
            .FormatCol = 45
            .FilterType = 6
            .ColumnAlias = 492
        End With
        liNextCol += 1

        'Display Columns
        With gacColumns(liNextCol)
            ' From here to the end no block sets FilterType, so all of these display columns keep
            ' the default 6 from the loop.
            .ColumnName = "Days in Advance"
            .ColumnWidth = 106
            .FilterColumn = "em.days_in_advance"
            .ColumnAlias = 2175
        End With
        liNextCol += 1

        ' Columns from here on carry a ColumnDescription in addition to the short ColumnName; the
        ' first three columns have none.
        With gacColumns(liNextCol)
            .ColumnName = "Type of Serv"
            .ColumnDescription = "Type of Service"
            .ColumnWidth = 106
            .FilterColumn = "em.type_of_service_code"
            .ColumnAlias = 2126
        End With
        liNextCol += 1

        ' Columns 5 through 9 read the payer fields stored under loop_2100A.
        With gacColumns(liNextCol)
            .ColumnName = "Payer Ent Id Code"
            .ColumnDescription = "Payer Entity Identification Code"
            .FilterColumn = "em.loop_2100A_NM1_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2127
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Payer Ent Type Qual"
            .ColumnDescription = "Payer Entity Type Qualifier"
            .FilterColumn = "em.loop_2100A_NM1_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2128
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Payer Name"
            .ColumnDescription = "Payer Organization Name"
            .FilterColumn = "em.loop_2100A_NM1_03_value"
            .ColumnWidth = 106
            .ColumnAlias = 2129
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Payer ID Qual"
            .ColumnDescription = "Payer ID Code Qualifier"
            .FilterColumn = "em.loop_2100A_NM1_08_code"
            .ColumnWidth = 106
            .ColumnAlias = 2130
        End With
        liNextCol += 1

        ' The last payer field is an _ind column, so it takes the narrow width and FormatCol 45
        ' used for indicator columns.
        With gacColumns(liNextCol)
            .ColumnName = "Payer ID Code"
            .FilterColumn = "em.loop_2100A_NM1_09_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2131
        End With
        liNextCol += 1


        ' Columns 10 through 26 read fields stored under loop_2100B.
        With gacColumns(liNextCol)
            .ColumnName = "Receiver Entity Id Code"
            .ColumnDescription = "Payer Entity Type Qualifier"
            .FilterColumn = "em.loop_2100B_NM1_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2132
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Recvr Ent Type Qual"
            .ColumnDescription = "Receiver Entity Type Qualifier"
            .FilterColumn = "em.loop_2100B_NM1_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2133
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Recvr Name"
            .ColumnDescription = "Receiver Name"
            .FilterColumn = "em.loop_2100B_NM1_03_value"
            .ColumnWidth = 106
            .ColumnAlias = 2134
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Recvr ID Code Qual"
            .ColumnDescription = "Receiver ID Code Qualifier"
            .FilterColumn = "em.loop_2100B_NM1_08_code"
            .ColumnWidth = 106
            .ColumnAlias = 2135
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Recvr ID Code"
            .ColumnDescription = "Receiver ID Code "
            .FilterColumn = "em.loop_2100B_NM1_09_value"
            .ColumnWidth = 106
            .ColumnAlias = 2136
        End With
        liNextCol += 1

        ' Columns 15 through 22 are four REF pairs, each pair reading REFn_01_code and then
        ' REFn_02_value.
        With gacColumns(liNextCol)
            .ColumnName = "Ref ID Qual - 1 "
            .ColumnDescription = "Receiver Reference Identity Qualifier1"
            .FilterColumn = "em.loop_2100B_REF1_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2137
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID - 1 "
            .ColumnDescription = "Receiver Reference Identity1"
            .FilterColumn = "em.loop_2100B_REF1_02_value"
            .ColumnWidth = 106
            .ColumnAlias = 2138
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID Qual - 2 "
            .ColumnDescription = "Receiver Reference Identity Qualifier2"
            .FilterColumn = "em.loop_2100B_REF2_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2139
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID - 2 "
            .ColumnDescription = "Receiver Reference Identity2"
            .FilterColumn = "em.loop_2100B_REF2_02_value"
            .ColumnWidth = 106
            .ColumnAlias = 2140
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID - 3 "
            .ColumnDescription = "Receiver Reference Identity Qualifier3"
            .FilterColumn = "em.loop_2100B_REF3_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2141
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID Qual - 3 "
            .ColumnDescription = "Receiver Reference Identity3"
            .FilterColumn = "em.loop_2100B_REF3_02_value"
            .ColumnWidth = 106
            .ColumnAlias = 2142
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID Qual- 4 "
            .ColumnDescription = "Receiver Reference Identity Qualifier4"
            .FilterColumn = "em.loop_2100B_REF4_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2143
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Ref ID - 4 "
            .ColumnDescription = "Receiver Reference Identity4"
            .FilterColumn = "em.loop_2100B_REF4_02_value"
            .ColumnWidth = 106
            .ColumnAlias = 2144
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            ' Columns 23 through 26 read the PER fields in 01 to 04 order; this indicator keeps
            ' width 106 and no FormatCol, unlike the other _ind columns.
            .ColumnName = "Rcvr Cont Ind"
            .ColumnDescription = "Receiver Contact Indicator"
            .FilterColumn = "em.loop_2100B_Per_01_ind"
            .ColumnWidth = 106
            .ColumnAlias = 2145
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Rcvr Cont Name"
            .ColumnDescription = "Receiver Contact Name"
            .FilterColumn = "em.loop_2100B_Per_02_value"
            .ColumnWidth = 106
            .ColumnAlias = 2146
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Rcvr Cont Nbr Qual"
            .ColumnDescription = "Receiver Contact Number Qualifier"
            .FilterColumn = "em.loop_2100B_Per_03_code"
            .ColumnWidth = 106
            .ColumnAlias = 2147
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Rcvr Cont Nbr"
            .ColumnDescription = "Receiver Contact Number"
            .FilterColumn = "em.loop_2100B_Per_04_value"
            .ColumnWidth = 106
            .ColumnAlias = 2148
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            ' Columns 27 through 29 filter on loop_2100B_PRV fields; the last two use the
            ' indicator width and format.
            .ColumnName = "Prov Code"
            .ColumnDescription = "Provider Code"
            .FilterColumn = "em.loop_2100B_PRV_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2149
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Prov Ref ID Qual"
            .ColumnDescription = "Provider Reference ID Qualifier"
            .FilterColumn = "em.loop_2100B_PRV_02_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2150
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Prov Ref ID "
            .ColumnDescription = "Provider Reference ID"
            .FilterColumn = "em.loop_2100B_PRV_03_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2151
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            ' Columns 30 through 44 read fields stored under loop_2100C and loop_2110C.
            .ColumnName = "Sub Name Ind"
            .ColumnDescription = "Subscriber Name Indicator"
            .FilterColumn = "em.loop_2100C_NM1_03_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2152
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub FName Ind"
            .ColumnDescription = "Subscriber First Name Indicator"
            .FilterColumn = "em.loop_2100C_NM1_04_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2153
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub ID Code Qual"
            .ColumnDescription = "Subscriber ID Code Qualifier"
            .FilterColumn = "em.loop_2100C_NM1_08_code"
            .ColumnWidth = 106
            .ColumnAlias = 2154
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub ID Code Qual"
            .ColumnDescription = "Subscriber ID Code Indicator"
            .FilterColumn = "em.loop_2100C_NM1_09_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2155
        End With
        liNextCol += 1

        ' Reference and demographic fields of this group: the _01_code column uses the wide width,
        ' while the _02_ind and DMG_02_ind columns use the indicator format.
        With gacColumns(liNextCol)
            .ColumnName = "Sub Ref Id Qual"
            .ColumnDescription = "Subscriber Reference ID Qualifier"
            .FilterColumn = "em.loop_2100C_REF_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2156
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Ref Id Ind"
            .ColumnDescription = "Subscriber Reference ID Indicator"
            .FilterColumn = "em.loop_2100C_REF_02_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2157
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Demo Ind"
            .ColumnDescription = "Subscriber Demographic Indicator"
            .FilterColumn = "em.loop_2100C_DMG_02_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2158
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Date Qual"
            .ColumnDescription = "Subscriber Date Qualifier"
            .FilterColumn = "em.loop_2100C_DTP_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2159
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Date Format"
            .ColumnDescription = "Subscriber Date Format"
            .FilterColumn = "em.loop_2100C_DTP_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2160
        End With
        liNextCol += 1

        ' Columns 39 through 44 come from loop_2110C, and each one uses the standard 106 width.
        With gacColumns(liNextCol)
            .ColumnName = "Sub Cvr Level"
            .ColumnDescription = "Subscriber Coverage Level"
            .FilterColumn = "em.loop_2110C_EQ_03_code"
            .ColumnWidth = 106
            .ColumnAlias = 2161
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Ins Type"
            .ColumnDescription = "Subscriber Insurance Type"
            .FilterColumn = "em.loop_2110C_EQ_04_code"
            .ColumnWidth = 106
            .ColumnAlias = 2162
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Industry Qual"
            .ColumnDescription = "Subscriber Industry Qualifier"
            .FilterColumn = "em.loop_2110C_III_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2163
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Facil Code"
            .ColumnDescription = "Subscriber Facility Code"
            .FilterColumn = "em.loop_2110C_III_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2164
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Ben Dt Qual"
            .ColumnDescription = "Subscriber Benefit Date Qualifier"
            .FilterColumn = "em.loop_2110C_DTP_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2165
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Sub Ben Dt Frmt"
            .ColumnDescription = "Subscriber Benefit Date Format"
            .FilterColumn = "em.loop_2110C_DTP_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2166
        End With
        liNextCol += 1


        With gacColumns(liNextCol)
            ' Columns 45 through 52 read fields stored under loop_2100D and loop_2110D. Only the
            ' REF_02_ind column uses the indicator format.
            .ColumnName = "Dep Ref Id Qual"
            .ColumnDescription = "Dependent Entity Type Qualifier"
            .FilterColumn = "em.loop_2100D_REF_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2167
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Dep Ref Id Ind"
            .ColumnDescription = "Dependent Entity Type Qualifier"
            .FilterColumn = "em.loop_2100D_REF_02_ind"
            .ColumnWidth = 24
            .FormatCol = 45
            .ColumnAlias = 2168
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Dep Dt Qual"
            .ColumnDescription = "Dependent Date Qualifier"
            .FilterColumn = "em.loop_2100D_DTP_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2169
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Dep Dt Frmt"
            .ColumnDescription = "Dependent Date Format"
            .FilterColumn = "em.loop_2100D_DTP_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2170
        End With
        liNextCol += 1

        ' Columns 49 and 50 read the 2110D EQ fields, matching columns 39 and 40 for the
        ' subscriber.
        With gacColumns(liNextCol)
            .ColumnName = "Dep Cvr Level"
            .ColumnDescription = "Payer Entity Type Qualifier"
            .FilterColumn = "em.loop_2110D_EQ_03_code"
            .ColumnWidth = 106
            .ColumnAlias = 2171
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Dep Ins Type"
            .ColumnDescription = "Payer Entity Type Qualifier"
            .FilterColumn = "em.loop_2110D_EQ_04_code"
            .ColumnWidth = 106
            .ColumnAlias = 2172
        End With
        liNextCol += 1

        With gacColumns(liNextCol)
            .ColumnName = "Dep Industry Qual"
            .ColumnDescription = "Dependent Industry Qualifier"
            .FilterColumn = "em.loop_2110D_III_01_code"
            .ColumnWidth = 106
            .ColumnAlias = 2173
        End With
        liNextCol += 1


        ' Last of the 52 columns. It fills the final slot allowed by the ReDim bound.
        With gacColumns(liNextCol)
            .ColumnName = "Dep Facil Code"
            .ColumnDescription = "Dependent Facility Code"
            .FilterColumn = "em.loop_2110D_III_02_code"
            .ColumnWidth = 106
            .ColumnAlias = 2174
        End With
        ' After this increment liNextCol is 53, one past the last slot, and nothing below reads
        ' it.
        liNextCol += 1

' Reached both by falling through after normal setup and by Resume from ErrorHandler, so
' gcMisc.ReRaiseError is called on both paths before the sub exits.
Exit_Handler:
        gcMisc.ReRaiseError()
        Exit Sub

ErrorHandler:
        ' Passes the current Err object and two label strings to the shared message routine.
        ' Resume Exit_Handler then ends the error-handling state and continues at the common exit.
        Call gcMisc.MMErrorMsg(Err, "modRemitProfile", "NGSetupEligibilityProfile")
        Resume Exit_Handler

    End Sub

End Module
