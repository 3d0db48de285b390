' Builds the whole setup for a provider credentialing list report in shared global arrays: one
' temp table, four SQL statements that create and fill it, a select that reads it back ordered by
' last name, and forty report column definitions. The single routine runs top to bottom. It gets
' the temp table name first, uses it in every statement, then describes the columns that read the
' temp table's fields. Each global array is erased and reallocated on entry, so a call replaces
' whatever setup an earlier report left there. Columns 9 and 10 point by number to the third and
' fourth statements, which fill their description fields.
#Region "Imports"

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc

#End Region

''11/28/07 - created New module for VB6 report Setup conversion

Module modProvCredentList

    ''' <summary>
    ''' ReDim allocates index 0 of each array, but every loop and With block here fills entries from
    ''' 1 upward, so entry 0 keeps its default.
    ''' </summary>
    Public Sub NGSetupProviderCredentList()


        ' Holds the name from GetRptTempTableName. It is spliced into the create, insert and both
        ' update statements and into the final select, so all five refer to the same table.
        Dim pszTempTblName As String
        ' Reused buffer: each statement is assembled here and copied into its gacTransTS slot
        ' before the next statement overwrites it.
        Dim pszOracleReportSelect As String
        Dim iIdx As Short
        ' Receives the practice preference for each of the twelve configurable provider types, and
        ' is reassigned before each check.
        Dim szPrefStr As String

        'setup the temp table
        Erase gacTempTbls
        ' ReDim(1) yields indices 0 and 1; only index 1 is set up, as the single temp table.
        ReDim gacTempTbls(1)
        ''This is the first temp table
        For iIdx = 1 To UBound(gacTempTbls)
            ' Each slot from 1 up gets a new BelraVo, so the With block below has an instance to
            ' set.
            gacTempTbls(iIdx) = New BelraVo
        Next
        ' Fetched once and shared, because the create, insert, updates and select must all target
        ' the same table.
        pszTempTblName = gcReportMisc.GetRptTempTableName("PM")
        With gacTempTbls(1)
            .TempTblName = pszTempTblName
            .TempTblType = 1
            .TempTblAll = True
        End With


        'setup the transaction SQL statement
        ''the following is used when creating temp tables
        Erase gacTransTS
        ' Four statement slots, held in the order they depend on each other: the table must exist
        ' before the insert, and both updates need the rows the insert adds.
        ReDim gacTransTS(4)
        Erase gayFilterSQLType
        ' Sized to 6, but the loop below is bounded by gacTransTS, so only entries 1 to 4 are set
        ' to 1; entries 0, 5 and 6 keep their element type's default.
        ReDim gayFilterSQLType(6)
        For iIdx = 1 To UBound(gacTransTS)
            gacTransTS(iIdx) = New MITAREXTransTSType
            gayFilterSQLType(iIdx) = 1
        Next

        ' The column list sits between the prefix from CreateTempTableConversion and the suffix
        ' from CreateTempTableOnCommitPreserveRows. county_desc and country_desc are declared here
        ' but left out of the insert, so they start null and are filled only by statements 3 and
        ' 4. provider_id is the only NOT NULL column; the inner join on pm.provider_id =
        ' cx.provider_id below can never match a null, so inserted rows always have it.
        pszOracleReportSelect = gcODBC.CreateTempTableConversion _
                                (pszTempTblName, vbNullString) & _
                 "  (first_name varchar(25) null, " & _
                 "middle_name varchar(25) null, " & _
                 "last_name varchar(25) null, " & _
                 "display_as varchar(75) null, " & _
                 "delete_ind char(1) null, " & _
                 "address_line_1 varchar(55) null, " & _
                 "address_line_2 varchar(55) null, " & _
                 "city varchar(35) null, " & _
                 "state char(3) null, " & _
                 "zip char(9) null, " & _
                 "county_id uniqueidentifier null, " & _
                 "county_desc varchar(100) null, " & _
                 "country_id uniqueidentifier null, " & _
                 "country_desc varchar(100) null, " & _
                 "phone varchar(10) null, " & _
                 "mobile_phone varchar(10) null, " & _
                 "phone_ext char(5) null, " & _
                 "fax varchar(10) null, " & _
                 " provider_id uniqueidentifier not null, " & _
                 "email_address char(80) null, " & _
                 "provider_type_referring_ind char(1) null, " & _
                 "provider_type_pcp_ind char(1) null, " & _
                 "provider_type_admitting_ind char(1) null, " & _
                 "provider_type_1_consulting_ind char(1) null, " & _
                 "provider_type_2_consulting_ind char(1) null, " & _
                 "provider_type_supervising_ind char(1) null, " & _
                 "provider_type_provider1_ind char(1) null, " & _
                 "provider_type_provider2_ind char(1) null, " & _
                 "provider_type_provider3_ind char(1) null, " & _
                 "provider_type_provider4_ind char(1) null, " & _
                 "provider_type_provider5_ind char(1) null, " & _
                 "provider_type_provider6_ind char(1) null, " & _
                 "provider_type_provider7_ind char(1) null, " & _
                 "provider_type_provider8_ind char(1) null, " & _
                 "provider_type_provider9_ind char(1) null, " & _
                 "provider_type_provider10_ind char(1) null, " & _
                 "provider_type_provider11_ind char(1) null, " & _
                 "provider_type_provider12_ind char(1) null, " & _
                 "attending_ind char(1) null, " & _
                 "national_provider_id char(10) null, " & _
                 "mstr_list_item_desc varchar(100) null, " & _
                 "credentialing_type uniqueidentifier null, " & _
                 "eff_date varchar(8) null, " & _
                 "exp_date varchar(8) null, " & _
                 "credentialing_num varchar(30) null, " & _
                 "credentialing_notes varchar(200) null )" & _
                  gcODBC.CreateTempTableOnCommitPreserveRows

        ' Slot 1 must create the table before slot 2 inserts into it.
        gacTransTS(1).Sql = pszOracleReportSelect

        ' The insert list order differs from the create order (phone_ext comes before
        ' mobile_phone). That is harmless because the columns are named, but the select list below
        ' must match this list position by position. display_as is filled from pm.description.
        pszOracleReportSelect = "INSERT into " & pszTempTblName & _
        "(first_name, " & _
        "middle_name, " & _
        "last_name, " & _
        " display_as, " & _
        "delete_ind, " & _
        "address_line_1, " & _
        "address_line_2, " & _
        "city, " & _
        "state, " & _
        "zip, " & _
        "county_id, " & _
        "country_id, " & _
        "phone, " & _
        "phone_ext, " & _
        "mobile_phone, " & _
        "fax, " & _
        "provider_id, " & _
        "email_address, " & _
        "provider_type_referring_ind, " & _
        "provider_type_pcp_ind, " & _
        "provider_type_admitting_ind, " & _
        "provider_type_1_consulting_ind, " & _
        "provider_type_2_consulting_ind, " & _
        "provider_type_supervising_ind, " & _
        "provider_type_provider1_ind, " & _
        "provider_type_provider2_ind, " & _
        "provider_type_provider3_ind, " & _
        "provider_type_provider4_ind, " & _
        "provider_type_provider5_ind, " & _
        "provider_type_provider6_ind, " & _
        "provider_type_provider7_ind, " & _
        "provider_type_provider8_ind, " & _
        "provider_type_provider9_ind, " & _
        "provider_type_provider10_ind, " & _
        "provider_type_provider11_ind, " & _
        "provider_type_provider12_ind, " & _
        "attending_ind, " & _
        "national_provider_id, " & _
        "mstr_list_item_desc, " & _
        "credentialing_type, " & _
        "eff_date, " & _
        "exp_date, " & _
        "credentialing_num, " & _
        "credentialing_notes ) "
        ' Each select item lands in the insert column at the same position, so a new field must be
        ' added to the create, insert and select lists at matching spots. The supervising and
        ' attending flags come from provider_practice_mstr, the twelve numbered provider type
        ' flags from provider_practice_types, and the credential fields from credentialing_xref.
        pszOracleReportSelect = pszOracleReportSelect & _
        "SELECT pm.first_name, " & _
        "pm.middle_name, " & _
        "pm.last_name, " & _
        "pm.description, " & _
        "pm.delete_ind, " & _
        "pm.address_line_1, " & _
        "pm.address_line_2, " & _
        "pm.city, " & _
        "pm.state, " & _
        "pm.zip, " & _
        "pm.county_id, " & _
        "pm.country_id, " & _
        "pm.phone, " & _
        "pm.phone_ext, " & _
        "pm.mobile_phone, " & _
        "pm.fax, " & _
        " pm.provider_id, " & _
        "pm.email_address, " & _
        "provider_type_referring_ind, " & _
        "pm.provider_type_pcp_ind, " & _
        "pm.provider_type_admitting_ind, " & _
        "pm.provider_type_1_consulting_ind, " & _
        "pm.provider_type_2_consulting_ind, " & _
        "ppm.provider_type_supervising_ind, " & _
        "ppt.provider_type_provider1_ind, " & _
        "ppt.provider_type_provider2_ind, " & _
        "ppt.provider_type_provider3_ind, " & _
        "ppt.provider_type_provider4_ind, " & _
        "ppt.provider_type_provider5_ind, " & _
        "ppt.provider_type_provider6_ind, " & _
        "ppt.provider_type_provider7_ind, " & _
        "ppt.provider_type_provider8_ind, " & _
        "ppt.provider_type_provider9_ind, " & _
        "ppt.provider_type_provider10_ind, " & _
        "ppt.provider_type_provider11_ind, " & _
        "ppt.provider_type_provider12_ind, " & _
        "ppm.attending_ind, " & _
        "pm.national_provider_id, " & _
        "ml.mstr_list_item_desc, " & _
        "cx.credentialing_type, " & _
        "cx.eff_date,cx.exp_date, " & _
        "cx.credentialing_num, " & _
        "cx.credentialing_notes "

        ' Driven by credentialing_xref, giving one row per credential. The provider is joined with
        ' an inner join, so providers without credentials never appear. The left joins keep
        ' credentials that have no matching master list description or no practice rows, and leave
        ' those fields null. Both practice joins are limited to gcMisc.PracticeID, with each
        ' single quote doubled before the value goes into the literal; for example, ab'c becomes
        ' ab''c.
        pszOracleReportSelect = pszOracleReportSelect & _
        "FROM credentialing_xref cx " & _
         "INNER JOIN provider_mstr pm " & _
               "ON pm.provider_id = cx.provider_id LEFT " & _
               "OUTER JOIN  mstr_lists ml ON ml.mstr_list_item_id = cx.credentialing_type" & _
                " and ml.mstr_list_type = 'Credentialing '" & _
                "LEFT OUTER JOIN provider_practice_mstr ppm " & _
               "ON pm.provider_id = ppm.provider_id and ppm.practice_id = '" & _
               Replace(gcMisc.PracticeID, "'", "''") & "' LEFT OUTER JOIN provider_practice_types ppt " & _
               "ON pm.provider_id = ppt.provider_id and ppt.practice_id = '" & _
               Replace(gcMisc.PracticeID, "'", "''") & "' "

        ' Slot 2 fills the table that slot 1 created.
        gacTransTS(2).Sql = pszOracleReportSelect

        ' This UPDATE ... FROM form looks up the county description by county_id in mstr_lists
        ' rows of type county; temp rows with no match keep a null county_desc. The text is passed
        ' through OracleUpdateStatementConversion with the "~" argument before it is stored.
        pszOracleReportSelect = "UPDATE " & pszTempTblName & " SET county_desc = ml.mstr_list_item_desc " & _
                                    "FROM mstr_lists ml WHERE " & pszTempTblName & ".county_id = ml.mstr_list_item_id " & _
                                    "and ml.mstr_list_type = 'county'"

        ''converts the pszOracleReportSelect to Oracle
        pszOracleReportSelect = gcODBC.OracleUpdateStatementConversion(pszOracleReportSelect, "~")

        ' Slot 3 is the statement that column 9 (County) names through SQLStatement "3".
        gacTransTS(3).Sql = pszOracleReportSelect


        ' Same lookup as slot 3, but it matches country_id against mstr_lists rows of type country
        ' and fills country_desc.
        pszOracleReportSelect = "UPDATE " & pszTempTblName & " SET country_desc = ml.mstr_list_item_desc " & _
     "FROM mstr_lists ml WHERE " & pszTempTblName & ".country_id = ml.mstr_list_item_id " & _
     "and ml.mstr_list_type = 'country'"

        ''converts the pszOracleReportSelect to Oracle
        pszOracleReportSelect = gcODBC.OracleUpdateStatementConversion(pszOracleReportSelect, "~")

        ' Slot 4 is the statement that column 10 (Country) names through SQLStatement "4".
        gacTransTS(4).Sql = pszOracleReportSelect

        'added for ordering
        'If fetching from the temp table only then not going to provider 
        'master so only put the information in the orderby no join
        gcTrans = New MITAREXTransType
        ' The read-back query runs only against the temp table, so it selects the stored
        ' description fields rather than county_id and country_id.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = pszTempTblName
            ' Every FilterColumn and SQLColumn name used by the forty columns below appears in
            ' this list. credentialing_type is selected too, although no report column filters on
            ' it.
            .Columns = "first_name, " & _
            "middle_name, " & _
            "last_name, " & _
            "display_as, " & _
            "delete_ind, " & _
            "address_line_1, " & _
            "address_line_2, " & _
            "city, " & _
            "state, " & _
            "zip, " & _
            "county_desc, " & _
            "country_desc, " & _
            "phone, " & _
            "phone_ext, " & _
            "mobile_phone, " & _
            "fax, " & _
            "email_address, " & _
            "attending_ind, " & _
            "provider_type_referring_ind, " & _
            "provider_type_pcp_ind, " & _
            "provider_type_admitting_ind, " & _
            "provider_type_1_consulting_ind, " & _
            "provider_type_2_consulting_ind, " & _
            "provider_type_supervising_ind, " & _
            "provider_type_provider1_ind, " & _
            "provider_type_provider2_ind, " & _
            "provider_type_provider3_ind, " & _
            "provider_type_provider4_ind, " & _
            "provider_type_provider5_ind, " & _
            "provider_type_provider6_ind, " & _
            "provider_type_provider7_ind, " & _
            "provider_type_provider8_ind, " & _
            "provider_type_provider9_ind, " & _
            "provider_type_provider10_ind, " & _
            "provider_type_provider11_ind, " & _
            "provider_type_provider12_ind, " & _
            "provider_id, " & _
            "national_provider_id," & _
            "mstr_list_item_desc, " & _
            "credentialing_type, " & _
            "eff_date, " & _
            "exp_date, " & _
            "credentialing_num, " & _
            "credentialing_notes  "
            ' Sorting is by last_name only, so providers who share a last name, and the several
            ' credential rows of one provider, have no further defined order.
            .OrderBy = "order by last_name"
        End With


        'setup the columns
        Erase gacColumns
        ' Forty report columns occupy indices 1 to 40. The loop gives every column FilterType 6
        ' before the With blocks set per-column properties, so a block that omits a property keeps
        ' the object's default for it.
        ReDim gacColumns(40)
        For iIdx = 1 To UBound(gacColumns)
            gacColumns(iIdx) = New MITAREXReportColumns
            gacColumns(iIdx).FilterType = 6
        Next
        ' The Name column spans three fields: SQLColumn lists them first, middle, last, while
        ' FilterColumn lists them last, first, middle. It is the only column given a SortOrder.
        With gacColumns(1)
            .ColumnName = "Name"
            .ColumnWidth = 106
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
        ' Uses FormatCol 45 with ColumnAlign 1, the same pair given to every indicator column from
        ' 15 to 33.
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
            ' SQLStatement "3" matches the index of gacTransTS(3), the update that fills
            ' county_desc, which is the field this column filters on.
            .SQLStatement = "3"
        End With
        With gacColumns(10)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_desc"
            ' Unlike County, Country also sets FormatCol 62.
            .FormatCol = 62
            .ColumnAlias = 16
            .SQLStatement = "4"
        End With
        With gacColumns(11)
            .ColumnName = "Hm Phone"
            .ColumnWidth = 150
            .FormatCol = 12
            ' Phone and extension are combined in one column with FormatCol 12, while Mobile Phone
            ' and Fax use FormatCol 5.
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
            .ColumnName = "Rend"
            ' Columns 15 to 21 set ColumnWidth to 0, the same width the numbered provider type
            ' columns get when the practice has named them.
            .ColumnWidth = 0
            .FilterColumn = "attending_ind"
            .FormatCol = 45
            .ColumnAlign = 1
            .ColumnAlias = 1529
        End With
        With gacColumns(16)
            .ColumnName = "Referring"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_referring_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1518
        End With
        With gacColumns(17)
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_pcp_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1517
        End With
        With gacColumns(18)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_admitting_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1516
        End With
        With gacColumns(19)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_1_consulting_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1514
        End With
        With gacColumns(20)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_2_consulting_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1515
        End With
        With gacColumns(21)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_supervising_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 1513
        End With
        ' For each of the twelve numbered provider types, the practice preference decides the
        ' heading. An empty result keeps the raw field name as ColumnName with width -1; a
        ' non-empty result becomes the heading with width 0. For example, a preference value of
        ' Midwife makes column 22's heading Midwife. The filter field, format, alignment and alias
        ' are identical in both branches, so only the heading and width change.
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER1_DESC, False))
        ' VB string equality treats Nothing and "" alike, so both a null and an empty preference
        ' take this branch.
        If szPrefStr = vbNullString Then
            With gacColumns(22)
                .ColumnName = "provider_type_provider1_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider1_ind"
                .FormatCol = 45
                .ColumnAlias = 1501
            End With
        Else
            With gacColumns(22)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider1_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1501
            End With
        End If
        ' Same pattern, with preference 2 going into column 23. Preferences 3 to 12 follow into
        ' columns 24 to 33, with ColumnAlias rising by one each time, from 1501 to 1512.
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER2_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(23)
                .ColumnName = "provider_type_provider2_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider2_ind"
                .FormatCol = 45
                .ColumnAlias = 1502
            End With
        Else
            With gacColumns(23)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider2_ind"
                .FormatCol = 45
                .ColumnAlias = 1502
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER3_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(24)
                .ColumnName = "provider_type_provider3_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider3_ind"
                .FormatCol = 45
                .ColumnAlias = 1503
            End With
        Else
            With gacColumns(24)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider3_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1503
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER4_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(25)
                .ColumnName = "provider_type_provider4_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider4_ind"
                .FormatCol = 45
                .ColumnAlias = 1504
            End With
        Else
            With gacColumns(25)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider4_ind"
                .FormatCol = 45
                .ColumnAlias = 1504
            End With
        End If
        ' Preference 5 goes into column 26; the block order of FilterColumn and ColumnAlign varies
        ' between blocks, but the values are the same.
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER5_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(26)
                .ColumnName = "provider_type_provider5_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider5_ind"
                .FormatCol = 45
                .ColumnAlias = 1505
            End With
        Else
            With gacColumns(26)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider5_ind"
                .FormatCol = 45
                .ColumnAlias = 1505
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER6_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(27)
                .ColumnName = "provider_type_provider6_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider6_ind"
                .FormatCol = 45
                .ColumnAlias = 1506
            End With
        Else
            With gacColumns(27)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider6_ind"
                .FormatCol = 45
                .ColumnAlias = 1506
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER7_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(28)
                .ColumnName = "provider_type_provider7_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider7_ind"
                .FormatCol = 45
                .ColumnAlias = 1507
            End With
        Else
            With gacColumns(28)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider7_ind"
                .FormatCol = 45
                .ColumnAlias = 1507
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER8_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(29)
                .ColumnName = "provider_type_provider8_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider8_ind"
                .FormatCol = 45
                .ColumnAlias = 1508
            End With
        Else
            With gacColumns(29)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider8_ind"
                .FormatCol = 45
                .ColumnAlias = 1508
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER9_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(30)
                .ColumnName = "provider_type_provider9_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider9_ind"
                .FormatCol = 45
                .ColumnAlias = 1509
            End With
        Else
            With gacColumns(30)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider9_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1509
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER10_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(31)
                .ColumnName = "provider_type_provider10_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider10_ind"
                .FormatCol = 45
                .ColumnAlias = 1510
            End With
        Else
            With gacColumns(31)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider10_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1510
            End With
        End If
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER11_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(32)
                .ColumnName = "provider_type_provider11_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider11_ind"
                .FormatCol = 45
                .ColumnAlias = 1511
            End With
        Else
            With gacColumns(32)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider11_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1511
            End With
        End If
        ' Preference 12 is the last configurable type and fills column 33. Column 34 follows
        ' directly, so adding a type would mean shifting every later index and the ReDim size of
        ' 40.
        szPrefStr = CStr(gcODBC.GetPracticePref(NGPREF_PROVIDER12_DESC, False))
        If szPrefStr = vbNullString Then
            With gacColumns(33)
                .ColumnName = "provider_type_provider12_ind"
                .ColumnWidth = -1
                .ColumnAlign = 1
                .FilterColumn = "provider_type_provider12_ind"
                .FormatCol = 45
                .ColumnAlias = 1512
            End With
        Else
            With gacColumns(33)
                .ColumnName = szPrefStr
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider12_ind"
                .ColumnAlign = 1
                .FormatCol = 45
                .ColumnAlias = 1512
            End With
        End If
        With gacColumns(34)
            .ColumnName = "Provider ID"
            ' Provider ID gets width -1, like the unnamed provider types. It is the only column
            ' with DrillColumn set, and provider_id is the one temp table field declared NOT NULL,
            ' so every row has a value here.
            .ColumnWidth = -1
            .FilterColumn = "provider_id"
            .DrillColumn = True
            .ColumnAlias = 568
        End With
        With gacColumns(35)
            .ColumnName = "NPI"
            .ColumnWidth = 60
            .FilterColumn = "national_provider_id"
            .ColumnAlias = 2108
        End With
        With gacColumns(36)
            .ColumnName = "Credent Type"
            ' Shows the master list description rather than the credentialing_type id. It is null
            ' when a credential's type has no matching mstr_lists row of the credentialing list
            ' type.
            .ColumnWidth = 146
            .FilterColumn = "mstr_list_item_desc"
            .ColumnAlias = 2682
        End With
        With gacColumns(37)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .ColumnAlign = 1
            .FilterColumn = "eff_date"
            .ColumnAlias = 2683
            ' Effective and expiry dates are held as 8-character strings in the temp table; both
            ' date columns share FormatCol 13.
            .FormatCol = 13
        End With
        With gacColumns(38)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .ColumnAlign = 1
            .ColumnAlias = 2684
            .FormatCol = 13
        End With
        With gacColumns(39)
            .ColumnName = "Credent Num"
            .ColumnWidth = 80
            .FilterColumn = "credentialing_num"
            .ColumnAlias = 2685
        End With
        With gacColumns(40)
            .ColumnName = "Credent Notes"
            ' The widest column, matching credentialing_notes, which the temp table allows up to
            ' 200 characters.
            .ColumnWidth = 240
            .FilterColumn = "credentialing_notes"
            .ColumnAlias = 2744
        End With

    End Sub

End Module
