' Sets up the query and the column layout for an enterprise listing report. gcTrans gets a SELECT
' over enterprise, joined twice to user_mstr (creator and modifier) and once to enterprise_prefs,
' sorted by enterprise name. gacColumns is rebuilt with descriptors 1 to 61, which follow the
' order of the SELECT list. The creator and modifier names each take three SQL fields but one
' descriptor, so 65 selected fields map to 61 descriptors. Both gcTrans and gacColumns are shared
' globals, and each call to NGSetupEnterprise replaces them completely.
Option Explicit On

Module modEnterprise

    Public Sub NGSetupEnterprise()
        Dim iColumn As Short
        ' A new transaction object replaces whatever gcTrans held before, so nothing from an
        ' earlier report's query carries over. Init is called on it before any property below is
        ' assigned.
        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' The LEFT OUTER joins keep an enterprise even when its created_by or modified_by has
            ' no user_mstr row; in that case the um1 or um2 name fields come back null. Each piece
            ' of Table ends with a space so the concatenated pieces do not run together.
            .Table = "enterprise e LEFT OUTER JOIN user_mstr um1 ON e.created_by = um1.user_id "
            .Table = .Table & "LEFT OUTER JOIN user_mstr um2 ON e.modified_by = um2.user_id "
            ' This is an INNER join, so an enterprise with no enterprise_prefs row is left out of
            ' the report.
            .Table = .Table & "INNER JOIN enterprise_prefs ep ON e.enterprise_id = ep.enterprise_id "
            ' Unqualified names such as enterprise_name must resolve to exactly one of the joined
            ' tables, or the database rejects the query. The order of this list matters:
            ' descriptor N describes the Nth output, counting each three-part name as one.
            ' Example: um1.first_name, um1.mi and um1.last_name together become descriptor 57.
            .Columns = "enterprise_name, archive_claim_files_ind, archive_era_files_ind, archive_statements_ind, clinic_rate_site_ind, external_id_description, " &
                "emr_manual_charge_process_ind, external_id_ind, max_chart_notes_bytes, nyhcra_ind, practice_facility_ind, practice_payers_ind, practice_providers_ind, " &
                "provider_subgrouping1, provider_subgrouping2, location_subgrouping1, location_subgrouping2, self_pay_description, stored_proc_path, require_ud_demo1_ind, " &
                "require_ud_demo2_ind, require_ud_demo3_ind, require_ud_demo4_ind, require_ud_demo5_ind, require_ud_demo6_ind, require_ud_demo7_ind, require_ud_demo8_ind, " &
                "require_ud_demo9_ind, require_ud_demo10_ind, require_ud_demo1_chart_ind, require_ud_demo2_chart_ind, require_ud_demo3_chart_ind, require_ud_demo4_chart_ind, " &
                "require_ud_demo5_chart_ind, require_ud_demo6_chart_ind, require_ud_demo7_chart_ind, require_ud_demo8_chart_ind, require_ud_demo9_chart_ind, " &
                "require_ud_demo10_chart_ind, ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, stored_proc_display, " &
                "tax_id_nbr, save_chart_note_ind, third_millenium_file_ind, lock_interval, e.note, e.create_timestamp, um1.first_name, um1.mi, um1.last_name, " &
                "e.modify_timestamp, um2.first_name, um2.mi, um2.last_name, e.enterprise_id, ep.ext_edit_payer_id_nbr "
            ' Where is cleared, so this setup places no restriction on which rows are returned.
            .Where = vbNullString
            ' OrderBy holds the full clause, including the "order by" keyword. It matches
            ' SortOrder 1 on descriptor 1, which is also enterprise_name.
            .OrderBy = "order by e.enterprise_name"
        End With
        ' Erase and the ReDim below discard every descriptor from an earlier setup, so no stale
        ' column settings survive a second call.
        Erase gacColumns
        ' ReDim to 61 gives slots 0 to 61. The loop starts at 1, so slot 0 stays Nothing and the
        ' descriptors are effectively 1-based.
        ReDim gacColumns(61)
        ' UBound ties the loop to the ReDim size, so one descriptor is created per slot from 1 to
        ' 61. If a column is added, the ReDim bound and the Columns string must both grow with it.
        For iColumn = 1 To UBound(gacColumns)
            gacColumns(iColumn) = New Columns.MITAREXReportColumns
            ' Every column first gets a list filter. Only descriptors 56 and 58 override this with
            ' a date range.
            gacColumns(iColumn).FilterType = FilterField.eFilterFieldType.LIST
        Next

        ' This is the only descriptor given a SortOrder, and it matches the OrderBy clause.
        With gacColumns(1)
            .ColumnName = "Ent Name"
            .ColumnWidth = 80
            .FilterColumn = "enterprise_name"
            .SortOrder = 1
            .ColumnAlias = 1194
        End With

        ' Every descriptor whose filter column is an _ind flag gets FormatCol 45, from here
        ' through descriptor 53.
        With gacColumns(2)
            .ColumnName = "Arch Clm"
            .ColumnWidth = 36
            .FilterColumn = "archive_claim_files_ind"
            .FormatCol = 45
            .ColumnAlias = 1231
        End With

        With gacColumns(3)
            .ColumnName = "Arch ERA"
            .ColumnWidth = 36
            .FilterColumn = "archive_era_files_ind"
            .FormatCol = 45
            .ColumnAlias = 1232
        End With

        With gacColumns(4)
            .ColumnName = "Arch Stmt"
            .ColumnWidth = 36
            .FilterColumn = "archive_statements_ind"
            .FormatCol = 45
            .ColumnAlias = 1233
        End With

        With gacColumns(5)
            .ColumnName = "Enc Rt"
            .ColumnWidth = 36
            .FilterColumn = "clinic_rate_site_ind"
            .FormatCol = 45
            .ColumnAlias = 1234
        End With

        ' Free-text columns like this one set no FormatCol and keep whatever default the
        ' descriptor has.
        With gacColumns(6)
            .ColumnName = "Ext Desc"
            .ColumnWidth = 73
            .FilterColumn = "external_id_description"
            .ColumnAlias = 1235
        End With

        With gacColumns(7)
            .ColumnName = "EMR Chg"
            .ColumnWidth = 36
            .FilterColumn = "emr_manual_charge_process_ind"
            .FormatCol = 45
            .ColumnAlias = 1236
        End With

        With gacColumns(8)
            .ColumnName = "Ext"
            .ColumnWidth = 36
            .FilterColumn = "external_id_ind"
            .FormatCol = 45
            .ColumnAlias = 1237
        End With

        ' max_chart_notes_bytes is a number rather than an _ind flag, so it gets no FormatCol 45.
        With gacColumns(9)
            .ColumnName = "Max Cht"
            .ColumnWidth = 36
            .FilterColumn = "max_chart_notes_bytes"
            .ColumnAlias = 1238
        End With

        With gacColumns(10)
            .ColumnName = "NYHCRA"
            .ColumnWidth = 36
            .FilterColumn = "nyhcra_ind"
            .FormatCol = 45
            .ColumnAlias = 1239
        End With

        With gacColumns(11)
            .ColumnName = "Fac"
            .ColumnWidth = 36
            .FilterColumn = "practice_facility_ind"
            .FormatCol = 45
            .ColumnAlias = 1240
        End With

        With gacColumns(12)
            .ColumnName = "Pract Pay"
            .ColumnWidth = 36
            .FilterColumn = "practice_payers_ind"
            .FormatCol = 45
            .ColumnAlias = 1241
        End With

        With gacColumns(13)
            .ColumnName = "Pract Prov"
            .ColumnWidth = 36
            .FilterColumn = "practice_providers_ind"
            .FormatCol = 45
            .ColumnAlias = 1242
        End With

        ' The four subgrouping descriptors, 14 to 17, use low alias values 75 to 78 instead of the
        ' 12xx range used by their neighbours.
        With gacColumns(14)
            .ColumnName = "Prov SubGrp1"
            .ColumnWidth = 80
            .FilterColumn = "provider_subgrouping1"
            .ColumnAlias = 77
        End With

        With gacColumns(15)
            .ColumnName = "Prov SubGrp2"
            .ColumnWidth = 80
            .FilterColumn = "provider_subgrouping2"
            .ColumnAlias = 78
        End With

        With gacColumns(16)
            .ColumnName = "Loc SubGrp1"
            .ColumnWidth = 80
            .FilterColumn = "location_subgrouping1"
            .ColumnAlias = 75
        End With

        With gacColumns(17)
            .ColumnName = "Loc SubGrp2"
            .ColumnWidth = 80
            .FilterColumn = "location_subgrouping2"
            .ColumnAlias = 76
        End With

        With gacColumns(18)
            .ColumnName = "Self Pay Desc"
            .ColumnWidth = 80
            .FilterColumn = "self_pay_description"
            .ColumnAlias = 1243
        End With

        With gacColumns(19)
            .ColumnName = "Stored Proc Path"
            .ColumnWidth = 80
            .FilterColumn = "stored_proc_path"
            .ColumnAlias = 1244
        End With

        ' From here the width drops to 0 for the user-defined demographic columns. The only later
        ' descriptors with a non-zero width are 56 to 60.
        With gacColumns(20)
            .ColumnName = "UD Demo1"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo1_ind"
            .FormatCol = 45
            .ColumnAlias = 1245
        End With

        With gacColumns(21)
            .ColumnName = "UD Demo2"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo2_ind"
            .FormatCol = 45
            .ColumnAlias = 1246
        End With

        With gacColumns(22)
            .ColumnName = "UD Demo3"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo3_ind"
            .FormatCol = 45
            .ColumnAlias = 1247
        End With

        With gacColumns(23)
            .ColumnName = "UD Demo4"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo4_ind"
            .FormatCol = 45
            .ColumnAlias = 1248
        End With

        With gacColumns(24)
            .ColumnName = "UD Demo5"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo5_ind"
            .FormatCol = 45
            .ColumnAlias = 1249
        End With

        With gacColumns(25)
            .ColumnName = "UD Demo6"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo6_ind"
            .FormatCol = 45
            .ColumnAlias = 1250
        End With

        With gacColumns(26)
            .ColumnName = "UD Demo7"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo7_ind"
            .FormatCol = 45
            .ColumnAlias = 1251
        End With

        With gacColumns(27)
            .ColumnName = "UD Demo8"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo8_ind"
            .FormatCol = 45
            .ColumnAlias = 1252
        End With

        With gacColumns(28)
            .ColumnName = "UD Demo9"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo9_ind"
            .FormatCol = 45
            .ColumnAlias = 1253
        End With

        With gacColumns(29)
            .ColumnName = "UD Demo10"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo10_ind"
            .FormatCol = 45
            .ColumnAlias = 1254
        End With

        ' Descriptors 30 to 39 are the chart versions of flags 20 to 29. They repeat the same
        ' pattern, pointing at require_ud_demoN_chart_ind.
        With gacColumns(30)
            .ColumnName = "UD Demo1 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo1_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1255
        End With

        With gacColumns(31)
            .ColumnName = "UD Demo2 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo2_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1256
        End With

        With gacColumns(32)
            .ColumnName = "UD Demo3 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo3_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1257
        End With

        With gacColumns(33)
            .ColumnName = "UD Demo4 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo4_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1258
        End With

        With gacColumns(34)
            .ColumnName = "UD Demo5 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo5_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1259
        End With

        With gacColumns(35)
            .ColumnName = "UD Demo6 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo6_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1260
        End With

        With gacColumns(36)
            .ColumnName = "UD Demo7 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo7_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1261
        End With

        With gacColumns(37)
            .ColumnName = "UD Demo8 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo8_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1262
        End With

        With gacColumns(38)
            .ColumnName = "UD Demo9 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo9_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1263
        End With

        With gacColumns(39)
            .ColumnName = "UD Demo10 Cht"
            .ColumnWidth = 0
            .FilterColumn = "require_ud_demo10_chart_ind"
            .FormatCol = 45
            .ColumnAlias = 1264
        End With

        ' Descriptors 40 to 49 carry the ud_demoN text values and, unlike the flags, have no
        ' FormatCol.
        With gacColumns(40)
            .ColumnName = "UD Demo1 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo1"
            .ColumnAlias = 1265
        End With

        With gacColumns(41)
            .ColumnName = "UD Demo2 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo2"
            .ColumnAlias = 1266
        End With

        With gacColumns(42)
            .ColumnName = "UD Demo3 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo3"
            .ColumnAlias = 1267
        End With

        With gacColumns(43)
            .ColumnName = "UD Demo4 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo4"
            .ColumnAlias = 1268
        End With

        With gacColumns(44)
            .ColumnName = "UD Demo5 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo5"
            .ColumnAlias = 1269
        End With

        With gacColumns(45)
            .ColumnName = "UD Demo6 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo6"
            .ColumnAlias = 1270
        End With

        With gacColumns(46)
            .ColumnName = "UD Demo7 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo7"
            .ColumnAlias = 1271
        End With

        With gacColumns(47)
            .ColumnName = "UD Demo8 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo8"
            .ColumnAlias = 1272
        End With

        With gacColumns(48)
            .ColumnName = "UD Demo9 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo9"
            .ColumnAlias = 1273
        End With

        With gacColumns(49)
            .ColumnName = "UD Demo10 Desc"
            .ColumnWidth = 0
            .FilterColumn = "ud_demo10"
            .ColumnAlias = 1274
        End With

        With gacColumns(50)
            .ColumnName = "Stored Proc Disp"
            .ColumnWidth = 0
            .FilterColumn = "stored_proc_display"
            .ColumnAlias = 1280
        End With

        With gacColumns(51)
            .ColumnName = "Tax Id"
            .ColumnWidth = 0
            .FilterColumn = "tax_id_nbr"
            .ColumnAlias = 1275
        End With

        With gacColumns(52)
            .ColumnName = "Sv Cht Note"
            .ColumnWidth = 0
            .FilterColumn = "save_chart_note_ind"
            .FormatCol = 45
            .ColumnAlias = 1276
        End With

        With gacColumns(53)
            .ColumnName = "Thd Mil"
            .ColumnWidth = 0
            .FilterColumn = "third_millenium_file_ind"
            .FormatCol = 45
            .ColumnAlias = 1277
        End With

        With gacColumns(54)
            .ColumnName = "Lck Int"
            .ColumnWidth = 0
            .FilterColumn = "lock_interval"
            .ColumnAlias = 1278
        End With

        ' note and the two timestamps are written with the e. prefix here, exactly as they appear
        ' in the SELECT list, so the filter refers to the enterprise table's field.
        With gacColumns(55)
            .ColumnName = "Note"
            .ColumnWidth = 0
            .FilterColumn = "e.note"
            .ColumnAlias = 154
        End With

        ' The creation timestamp is one of only two columns filtered by a date range, which
        ' replaces the LIST default set in the loop. It uses FormatCol 39, as does descriptor 58.
        With gacColumns(56)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterColumn = "e.create_timestamp"
            .FormatCol = 39
            .FilterType = FilterField.eFilterFieldType.DATE_RANGE
            .ColumnAlias = 64
        End With

        ' One descriptor covers three SQL fields. SQLColumn lists them in SELECT order (first, mi,
        ' last), while FilterColumn lists them last name first. FormatCol 16 is shared only with
        ' descriptor 59.
        With gacColumns(57)
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "um1.last_name, um1.first_name, um1.mi"
            .SQLColumn = "um1.first_name, um1.mi, um1.last_name"
            .FormatCol = 16
            .ColumnAlias = 65
        End With

        ' The modification timestamp gets the same date-range filter and format as descriptor 56.
        With gacColumns(58)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "e.modify_timestamp"
            .FormatCol = 39
            .FilterType = FilterField.eFilterFieldType.DATE_RANGE
            .ColumnAlias = 66
        End With

        ' This mirrors descriptor 57 but reads the um2 alias, which is joined on modified_by
        ' rather than created_by.
        With gacColumns(59)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "um2.last_name, um2.first_name, um2.mi"
            .SQLColumn = "um2.first_name, um2.mi, um2.last_name"
            .FormatCol = 16
            .ColumnAlias = 67
        End With

        ' This is the only descriptor marked as a drill column, and it carries the key
        ' e.enterprise_id. Its width of -1 differs from the 0 used by the other narrow columns.
        With gacColumns(60)
            .ColumnName = "ent id"
            .ColumnWidth = -1
            .FilterColumn = "e.enterprise_id"
            .DrillColumn = True
            .ColumnAlias = 1279
        End With

        ' This last descriptor, 61, reads the enterprise_prefs field that comes from the INNER
        ' join. It must stay last to match the end of the Columns string.
        With gacColumns(61)
            .ColumnName = "ClaimConnect Def ID"
            .ColumnWidth = 0
            .FilterColumn = "ep.ext_edit_payer_id_nbr"
            .ColumnAlias = 2183
        End With
    End Sub

End Module
