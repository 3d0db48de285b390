' Builds the definition of a provider list report that pairs each provider with each of its payer
' numbers, filling shared report globals instead of returning a value. The one routine names a
' temp table and stores six SQL statements in gacTransTS in run order: create, insert, then four
' updates that fill the description and payer name columns. It then sets gcTrans to read that
' table back sorted by last name, and describes 37 display columns in gacColumns. The statements
' are only built as text and stored; none of them is run here. Twelve column headings come from
' practice preferences looked up during the call.
Option Strict Off
Option Explicit On

Module modProvUPINList

    ''' <summary>
    ''' Each call clears and re-sizes gacTempTbls, gacTransTS, gayFilterSQLType and gacColumns and
    ''' creates a new gcTrans, so nothing from an earlier report setup carries over.
    ''' </summary>
    Public Sub NGSetupProviderUpinList()
        ' Index of the single temp table entry; every statement stored below targets that one
        ' table.
        Const ciTmpTblPM As Short = 1
        Dim TempTblName As String
        Dim SQLTemp As String

        ' List of Temp tables for the report
        gacTempTbls = Nothing
        ' ReDim to upper bound 1 gives slots 0 and 1, but the arrays here are used 1-based, so the
        ' loop fills only slot 1 and slot 0 stays unset.
        ReDim gacTempTbls(1)
        For iTempTblCtr As Short = 1 To UBound(gacTempTbls)
            gacTempTbls(iTempTblCtr) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next iTempTblCtr

        ' The name comes from gcReportMisc with the "PM" argument and is reused in every statement
        ' below, so the create, the insert, the updates and the final select all address the same
        ' table.
        TempTblName = gcReportMisc.GetRptTempTableName("PM")
        With gacTempTbls(ciTmpTblPM)
            .TempTblName = TempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' List of Transaction layouts used to fill the temp table.
        gacTransTS = Nothing
        ' Six statement slots, 1 through 6, stored in the order they are meant to run: 1 creates
        ' the table, 2 fills it, 3 and 4 add county and country text, and 5 and 6 set payer_name.
        ' Column entries further down refer back to these indexes through SQLStatement.
        ReDim gacTransTS(6)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(6)
        For iTransTSCtr As Short = 1 To UBound(gacTransTS)
            gacTransTS(iTransTSCtr) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            ' Every statement gets filter SQL type 1; this array is sized with the same bound as
            ' gacTransTS so the two stay index-aligned.
            gayFilterSQLType(iTransTSCtr) = 1
        Next iTransTSCtr

        ' The column list sits between the prefix from CreateTempTableConversion and the suffix
        ' from CreateTempTableOnCommitPreserveRows. county_desc, country_desc and payer_name are
        ' declared but not inserted by step 2; steps 3 to 6 fill them. provider_id is the only
        ' column declared not null.
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(TempTblName, Nothing) + "  (first_name varchar(25) null, middle_name varchar(25) null, last_name varchar(25) null, display_as varchar(75) null, delete_ind char(1) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, county_id uniqueidentifier null, county_desc varchar(100) null, country_id uniqueidentifier null, country_desc varchar(100) null, phone varchar(10) null, mobile_phone varchar(10) null, phone_ext char(5) null, fax varchar(10) null, provider_payer_nbr char(20) null, payer_id uniqueidentifier null, payer_name varchar(40) null, provider_id uniqueidentifier not null, email_address char(80) null, provider_type_referring_ind char(1) null, provider_type_pcp_ind char(1) null, provider_type_admitting_ind char(1) null, provider_type_1_consulting_ind char(1) null, provider_type_2_consulting_ind char(1) null, provider_type_supervising_ind char(1) null, provider_type_provider1_ind char(1) null, provider_type_provider2_ind char(1) null, provider_type_provider3_ind char(1) null, provider_type_provider4_ind char(1) null, provider_type_provider5_ind char(1) null, provider_type_provider6_ind char(1) null, provider_type_provider7_ind char(1) null, provider_type_provider8_ind char(1) null, provider_type_provider9_ind char(1) null, provider_type_provider10_ind char(1) null, provider_type_provider11_ind char(1) null, provider_type_provider12_ind char(1) null, default_payer_ind char(1) null, attending_ind char(1) null, national_provider_id char(10) null)" + MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

        gacTransTS(1).Sql = SQLTemp

        ' The insert column list and the SELECT list that follows match position by position and
        ' must be edited together. For example, display_as receives pm.description, and county_id
        ' receives pm.county_id while county_desc is left null for step 3.
        SQLTemp = "INSERT into " & TempTblName & "(first_name, middle_name, last_name, " & " display_as, delete_ind, address_line_1, address_line_2, city, state, zip, county_id, country_id, phone, phone_ext, mobile_phone, fax, provider_payer_nbr, payer_id, provider_id, email_address, provider_type_referring_ind, provider_type_pcp_ind, provider_type_admitting_ind, provider_type_1_consulting_ind, provider_type_2_consulting_ind, provider_type_supervising_ind, provider_type_provider1_ind, provider_type_provider2_ind, provider_type_provider3_ind, provider_type_provider4_ind, provider_type_provider5_ind, provider_type_provider6_ind, provider_type_provider7_ind, provider_type_provider8_ind, provider_type_provider9_ind, provider_type_provider10_ind, provider_type_provider11_ind, provider_type_provider12_ind, default_payer_ind, attending_ind, national_provider_id) "
        SQLTemp = SQLTemp & "SELECT pm.first_name, pm.middle_name, pm.last_name, pm.description, pm.delete_ind, pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, pm.county_id, pm.country_id, pm.phone, pm.phone_ext, pm.mobile_phone, pm.fax, pp.provider_payer_nbr, pp.payer_id, pm.provider_id, pm.email_address, provider_type_referring_ind, pm.provider_type_pcp_ind, pm.provider_type_admitting_ind, pm.provider_type_1_consulting_ind, pm.provider_type_2_consulting_ind, ppm.provider_type_supervising_ind, ppt.provider_type_provider1_ind, ppt.provider_type_provider2_ind, ppt.provider_type_provider3_ind, ppt.provider_type_provider4_ind, ppt.provider_type_provider5_ind, ppt.provider_type_provider6_ind, ppt.provider_type_provider7_ind, ppt.provider_type_provider8_ind, ppt.provider_type_provider9_ind, ppt.provider_type_provider10_ind, ppt.provider_type_provider11_ind, ppt.provider_type_provider12_ind, pp.default_payer_ind, ppm.attending_ind, pm.national_provider_id "
        ' The inner join to provider_payers yields one row per provider and payer pair, so a
        ' provider with three payer rows appears three times and a provider with none is absent.
        ' The two practice tables are left-joined on the current practice, so a missing practice
        ' row leaves those indicator columns null instead of dropping the provider. Single quotes
        ' in PracticeID are doubled before being placed inside the literal.
        SQLTemp = SQLTemp & "FROM provider_payers pp INNER JOIN provider_mstr pm ON pm.provider_id = pp.provider_id LEFT OUTER JOIN provider_practice_mstr ppm ON pm.provider_id = ppm.provider_id and ppm.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "' LEFT OUTER JOIN provider_practice_types ppt ON pm.provider_id = ppt.provider_id and ppt.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "' "
        gacTransTS(2).Sql = SQLTemp

        ' Fills county_desc by matching county_id to mstr_lists items of type 'county'; rows whose
        ' county_id is null or unmatched keep a null description. The UPDATE ... FROM text is
        ' passed through OracleUpdateStatementConversion with "~" before it is stored.
        SQLTemp = "UPDATE " & TempTblName & " SET county_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml WHERE " & TempTblName & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(SQLTemp, "~")
        gacTransTS(3).Sql = SQLTemp

        ' Same pattern as step 3, restricted to mstr_lists entries of type 'country' and writing
        ' country_desc.
        SQLTemp = "UPDATE " & TempTblName & " SET country_desc = ml.mstr_list_item_desc " & "FROM mstr_lists ml WHERE " & TempTblName & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(SQLTemp, "~")
        gacTransTS(4).Sql = SQLTemp

        ' Runs before step 6 and has no FROM join, and it is stored without the conversion call
        ' used for steps 3, 4 and 6. Step 6 later overwrites payer_name wherever payer_id matches
        ' payer_mstr, so 'Default' survives only on default rows whose payer_id has no payer_mstr
        ' match.
        SQLTemp = "UPDATE " & TempTblName & " SET payer_name = " & "'Default' WHERE default_payer_ind = 'Y' "
        gacTransTS(5).Sql = SQLTemp

        ' Copies the payer's name onto every row whose payer_id exists in payer_mstr, whatever its
        ' default_payer_ind value.
        SQLTemp = "UPDATE " & TempTblName & " SET payer_name = p.payer_name " & "FROM payer_mstr p WHERE " & TempTblName & ".payer_id = p.payer_id "
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(SQLTemp, "~")
        gacTransTS(6).Sql = SQLTemp

        ' Final read of the filled temp table. Its 40 columns line up in order with the 37 report
        ' columns: Name spans first, middle and last name (3 columns), and Hm Phone spans phone
        ' and phone_ext (2), so 37 + 2 + 1 = 40. Keep both lists in step when adding or moving a
        ' column.
        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = TempTblName
            .Columns = "first_name, middle_name, last_name, display_as, delete_ind, address_line_1, address_line_2, city, state, zip, county_desc, country_desc, phone, phone_ext, mobile_phone, fax, email_address, payer_name, provider_payer_nbr, attending_ind, provider_type_referring_ind, provider_type_pcp_ind, provider_type_admitting_ind, provider_type_1_consulting_ind, provider_type_2_consulting_ind, provider_type_supervising_ind, provider_type_provider1_ind, provider_type_provider2_ind, provider_type_provider3_ind, provider_type_provider4_ind, provider_type_provider5_ind, provider_type_provider6_ind, provider_type_provider7_ind, provider_type_provider8_ind, provider_type_provider9_ind, provider_type_provider10_ind, provider_type_provider11_ind, provider_type_provider12_ind, provider_id, national_provider_id "
            ' Rows are ordered by last name only; the Name column below also carries SortOrder 1.
            .OrderBy = "order by last_name"
        End With
        'Report Column list
        Dim iCol As Short
        gacColumns = Nothing
        ' 37 entries, used 1 through 37; slot 0 is not filled.
        ReDim gacColumns(37)
        For iCol = 1 To UBound(gacColumns)
            gacColumns(iCol) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns

            '*** Set the filter type so we know which type of filter to use
            gacColumns(iCol).FilterType = 6

        Next iCol

        With gacColumns(1)
            .ColumnName = "Name"
            .ColumnWidth = 106
            ' FilterColumn lists last name first, while SQLColumn lists first, middle, last, the
            ' same order those fields have in gcTrans.Columns.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .FormatCol = 16
            .SortOrder = 1
            .ColumnAlias = 94
        End With

        With gacColumns(2)
            .ColumnName = "Display As"
            .ColumnWidth = 80
            .FilterColumn = "display_as"
            .ColumnAlias = 1530
        End With

        With gacColumns(3)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        With gacColumns(4)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With

        With gacColumns(5)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With

        With gacColumns(6)
            .ColumnName = "City"
            .ColumnWidth = 80
            .FilterColumn = "city"
            .ColumnAlias = 95
        End With

        With gacColumns(7)
            .ColumnName = "State"
            .ColumnWidth = 27
            .FilterColumn = "state"
            .ColumnAlias = 255
        End With

        With gacColumns(8)
            .ColumnName = "Zip"
            .ColumnWidth = 60
            .FilterColumn = "zip"
            .ColumnAlias = 1574
        End With

        With gacColumns(9)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "county_desc"
            .ColumnAlias = 15
            ' "3" matches the gacTransTS index of the update that fills county_desc. Country below
            ' uses "4" and Payer Name uses "5,6" in the same way.
            .SQLStatement = "3"
        End With

        With gacColumns(10)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_desc"
            .FormatCol = 62
            .ColumnAlias = 16
            .SQLStatement = "4"
        End With

        With gacColumns(11)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 150
            .FormatCol = 12
            ' Both phone and phone_ext are listed, so this one report column covers two of the
            ' select columns.
            .FilterColumn = "phone, phone_ext"
            .ColumnAlias = 1362
        End With

        With gacColumns(12)
            .ColumnName = "Mobile Phone"
            .ColumnWidth = 80
            .FilterColumn = "mobile_phone"
            .FormatCol = 5
            .ColumnAlias = 1490
        End With

        With gacColumns(13)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .FilterColumn = "fax"
            .FormatCol = 5
            .ColumnAlias = 1671
        End With

        With gacColumns(14)
            .ColumnName = "Email Addr"
            .ColumnWidth = 106
            .FilterColumn = "email_address"
            .ColumnAlias = 14
        End With

        With gacColumns(15)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            ' Payer Name and UPIN are the only columns with RepeatColumn set. They are also the
            ' two values taken from the provider's payer row, so they can differ between rows of
            ' the same provider.
            .RepeatColumn = True
            .ColumnAlias = 579
            .SQLStatement = "5,6"
        End With

        With gacColumns(16)
            .ColumnName = "UPIN"
            .ColumnWidth = 76
            .FilterColumn = "provider_payer_nbr"
            .RepeatColumn = True
            .ColumnAlias = 648
        End With

        With gacColumns(17)
            .ColumnName = "Rend"
            ' This column and the six after it (17 to 23) have fixed headings and ColumnWidth 0,
            ' unlike the preference-driven provider type columns that follow.
            .ColumnWidth = 0
            .FilterColumn = "attending_ind"
            .FormatCol = 45
            .ColumnAlign = 1
            .ColumnAlias = 1529
        End With

        With gacColumns(18)
            .ColumnName = "Referring"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_referring_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1518
        End With

        With gacColumns(19)
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_pcp_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1517
        End With

        With gacColumns(20)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_admitting_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1516
        End With

        With gacColumns(21)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_1_consulting_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1514
        End With

        With gacColumns(22)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_2_consulting_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1515
        End With

        With gacColumns(23)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_supervising_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1513
        End With

        ' Provider type columns 24 to 35 all follow one pattern. GetPracticePref reads the
        ' practice's label for that type. With no label, the raw database column name becomes the
        ' heading and the width is -1, the same width Provider ID gets. With a label, the label
        ' becomes the heading and the width is 0. FilterColumn, alignment, format and alias do not
        ' depend on the branch, and SQLTemp is reused here only to hold the label.
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType1, False)
        If SQLTemp = vbNullString Then
            With gacColumns(24)
                .ColumnName = "provider_type_provider1_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider1_ind"
                .FormatCol = 45
                .ColumnAlias = 1501
            End With
        Else
            With gacColumns(24)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider1_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1501
            End With
        End If

        ' Same pattern for type 2 with column 25 and alias 1502. Each later block raises the type
        ' number, the column index and the alias by one.
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType2, False)
        If SQLTemp = vbNullString Then
            With gacColumns(25)
                .ColumnName = "provider_type_provider2_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider2_ind"
                .FormatCol = 45
                .ColumnAlias = 1502
            End With
        Else
            With gacColumns(25)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider2_ind"
                .FormatCol = 45
                .ColumnAlias = 1502
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType3, False)
        If SQLTemp = vbNullString Then
            With gacColumns(26)
                .ColumnName = "provider_type_provider3_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider3_ind"
                .FormatCol = 45
                .ColumnAlias = 1503
            End With
        Else
            With gacColumns(26)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider3_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1503
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType4, False)
        If SQLTemp = vbNullString Then
            With gacColumns(27)
                .ColumnName = "provider_type_provider4_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider4_ind"
                .FormatCol = 45
                .ColumnAlias = 1504
            End With
        Else
            With gacColumns(27)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider4_ind"
                .FormatCol = 45
                .ColumnAlias = 1504
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType5, False)
        If SQLTemp = vbNullString Then
            With gacColumns(28)
                .ColumnName = "provider_type_provider5_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider5_ind"
                .FormatCol = 45
                .ColumnAlias = 1505
            End With
        Else
            With gacColumns(28)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider5_ind"
                .FormatCol = 45
                .ColumnAlias = 1505
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType6, False)
        If SQLTemp = vbNullString Then
            With gacColumns(29)
                .ColumnName = "provider_type_provider6_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider6_ind"
                .FormatCol = 45
                .ColumnAlias = 1506
            End With
        Else
            With gacColumns(29)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider6_ind"
                .FormatCol = 45
                .ColumnAlias = 1506
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType7, False)
        If SQLTemp = vbNullString Then
            With gacColumns(30)
                .ColumnName = "provider_type_provider7_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider7_ind"
                .FormatCol = 45
                .ColumnAlias = 1507
            End With
        Else
            With gacColumns(30)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider7_ind"
                .FormatCol = 45
                .ColumnAlias = 1507
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType8, False)
        If SQLTemp = vbNullString Then
            With gacColumns(31)
                .ColumnName = "provider_type_provider8_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider8_ind"
                .FormatCol = 45
                .ColumnAlias = 1508
            End With
        Else
            With gacColumns(31)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider8_ind"
                .FormatCol = 45
                .ColumnAlias = 1508
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType9, False)
        If SQLTemp = vbNullString Then
            With gacColumns(32)
                .ColumnName = "provider_type_provider9_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider9_ind"
                .FormatCol = 45
                .ColumnAlias = 1509
            End With
        Else
            With gacColumns(32)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider9_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1509
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType10, False)
        If SQLTemp = vbNullString Then
            With gacColumns(33)
                .ColumnName = "provider_type_provider10_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider10_ind"
                .FormatCol = 45
                .ColumnAlias = 1510
            End With
        Else
            With gacColumns(33)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider10_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1510
            End With
        End If

        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType11, False)
        If SQLTemp = vbNullString Then
            With gacColumns(34)
                .ColumnName = "provider_type_provider11_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider11_ind"
                .FormatCol = 45
                .ColumnAlias = 1511
            End With
        Else
            With gacColumns(34)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider11_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1511
            End With
        End If

        ' Last of the twelve provider type blocks: type 12, column 35, alias 1512.
        SQLTemp = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(GalraNo.Epm.Components.App.PreferenceKeyID.ProviderType12, False)
        If SQLTemp = vbNullString Then
            With gacColumns(35)
                .ColumnName = "provider_type_provider12_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider12_ind"
                .FormatCol = 45
                .ColumnAlias = 1512
            End With
        Else
            With gacColumns(35)
                .ColumnName = SQLTemp
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider12_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1512
            End With
        End If

        ' The only column flagged as DrillColumn. provider_id is carried through the insert and
        ' the final select, and it shares the -1 width of unlabelled provider types.
        With gacColumns(36)
            .ColumnName = "Provider ID"
            .ColumnWidth = -1
            .FilterColumn = "provider_id"
            .DrillColumn = True
            .ColumnAlias = 568
        End With

        ' national_provider_id is the last column of both the insert and the gcTrans select, and
        ' this entry is the last report column.
        With gacColumns(37)
            .ColumnName = "NPI"
            .ColumnWidth = 60
            .FilterColumn = "national_provider_id"
            .ColumnAlias = 2108
        End With

    End Sub

End Module
