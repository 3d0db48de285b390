''' <summary>
''' Builds the report definition for DME region payer records, filling the shared gcTrans and
''' gacColumns the same way NGSetupDME does, so whichever setup ran last defines them. The query
''' starts from dme_regions_payers. Through left joins it reaches region names and states, the
''' linked payer_mstr address, the country and county descriptions, the reason code library and
''' three media type descriptions. Each of the 25 display columns then points its FilterColumn at
''' either a field of the payer row itself or one of these joined aliases.
''' </summary>
Module modDMEPayer
    Public Sub NGSetupDMEPayer()

        Dim iCount, i As Short

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "SELECT"
            ' Because every join is LEFT, a payer row whose region, payer_mstr entry, library or
            ' media codes are missing still appears, with nulls in those places. A region listed
            ' in dme_rc_states under two states yields two rows for each of its payers.
            .Table = "dme_regions_payers drp " & _
            "LEFT JOIN  dme_mstr dm ON drp.dme_mstr_id = dm.dme_rc_id " & _
            "LEFT JOIN dme_rc_states drs ON drp.dme_mstr_id = drs.dme_rc_id " & _
            "LEFT JOIN payer_mstr pm ON drp.payer_id = pm.payer_id " & _
            "LEFT JOIN mstr_lists ml ON (drp.country_id = ml.mstr_list_item_id AND mstr_list_type = 'country') " & _
            "LEFT JOIN mstr_lists ml2 ON (drp.county_id = ml2.mstr_list_item_id AND ml2.mstr_list_type = 'county') " & _
            "LEFT JOIN library_mstr lm7 ON (drp.reason_code_lib_id = lm7.library_id) " & _
            "LEFT JOIN code_tables ct1 ON drp.media_type_pri = ct1.code AND ct1.code_type = 'media_type' " & _
            "LEFT JOIN code_tables ct2 ON drp.media_type_sec = ct2.code AND ct2.code_type = 'media_type' " & _
            "LEFT JOIN code_tables ct3 ON drp.media_type_ter = ct3.code AND ct3.code_type = 'media_type' "

            .Columns = "dm.dme_rc_name, drp.payer_name, drp.neic_payer_nbr, drp.address_line_1, drp.address_line_2, drp.city, drp.state, drp.zip, drp.country_id, drp.county_id, drp.phone_nbr, drp.fax_nbr, drp.delete_ind, drp.provider_nbr, drp.transmitter_id, drp.note, drp.national_provider_id, drp.media_type_pri, drp.media_type_sec, drp.media_type_ter, drp.era_payer_nbr, drp.modify_billing_id_ind, drp.reason_code_lib_id, pm.address_line_1, pm.address_line_2, pm.city, pm.state, pm.zip, dm.dme_rc_id "
            ' The Where string is set empty, so the query carries no row condition of its own
            ' beyond the join conditions.
            .Where = ""
            .OrderBy = "ORDER BY dm.dme_rc_name"
        End With

        Erase gacColumns
        ' Index 0 stays unused, and columns run from 1 to 25.
        ReDim gacColumns(25)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(i).FilterType = eFilterTypes.NoFilter
        Next

        ' Setting Columns
        With gacColumns(25)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = eHorizontalAlign.Center
            .FilterColumn = "drp.delete_ind"
            .FormatCol = eFormatColType.CenterCheckbox
            .ColumnAlias = 492
        End With

        With gacColumns(1)
            .ColumnName = "Region Name"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_rc_name"
            ' SortOrder ranks run 1 through 5 across columns 1, 3, 4, 5 and 6. Column 2, the
            ' states column, gets no rank, while the query itself orders only by dm.dme_rc_name.
            .SortOrder = 1
            .ColumnAlias = 1219
        End With
        With gacColumns(2)
            .ColumnName = "Assigned States"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drs.state"
            .ColumnType = eColType.Number
            .ColumnAlias = 84
        End With
        With gacColumns(3)
            .ColumnName = "Payer Name"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .SortOrder = 2
            .FilterColumn = "drp.payer_name"
            .ColumnAlias = 152
        End With
        With gacColumns(4)
            .ColumnName = "Addr 1"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            ' Columns 4 to 6 read the address from payer_mstr through pm. Columns 7 to 9 read the
            ' address stored on the dme_regions_payers row itself. Both sets of fields appear in
            ' the Columns string.
            .FilterColumn = "pm.address_line_1"
            .SortOrder = 3
            .ColumnAlias = 649
        End With
        With gacColumns(5)
            .ColumnName = "Addr 2"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .SortOrder = 4
            .FilterColumn = "pm.address_line_2"
            .ColumnAlias = 650
        End With
        With gacColumns(6)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "pm.city, pm.state, pm.zip"
            .SortOrder = 5
            .FormatCol = eFormatColType.Address
            .ColumnAlias = 651
        End With

        With gacColumns(7)
            .ColumnName = "Payer Addr 1"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.address_line_1"
            .ColumnAlias = 9
        End With
        With gacColumns(8)
            .ColumnName = "Payer Addr 2"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.address_line_2"
            .ColumnAlias = 10
        End With
        With gacColumns(9)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            ' Like the pm version in column 6, this column names three fields at once and depends
            ' on the Address format to show them as one value.
            .FilterColumn = "drp.city, drp.state, drp.zip"
            .FormatCol = eFormatColType.Address
            .ColumnAlias = 11
        End With
        'NGF-3095 Region, County, Country needs to be dropdown not numeric
        With gacColumns(10)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 16
        End With
        With gacColumns(11)
            .ColumnName = "County"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 15
        End With
        With gacColumns(12)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.phone_nbr"
            .FormatCol = eFormatColType.USPhone
            .ColumnAlias = 86
        End With
        With gacColumns(13)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.fax_nbr"
            .FormatCol = eFormatColType.USPhone
            .ColumnAlias = 616
        End With
        With gacColumns(14)
            .ColumnName = "Payer/NEIC Nbr"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.neic_payer_nbr"
            .ColumnAlias = 229
        End With
        With gacColumns(15)
            .ColumnName = "ID"
            ' The drill column carries the region key dm.dme_rc_id rather than a payer key. It has
            ' the same width -1 and MultiEntryID setup as in NGSetupDME.
            .ColumnWidth = -1
            .FilterColumn = "dm.dme_rc_id"
            .DrillColumn = True
            .ColumnType = eColType.MultiEntryID
            .ColumnAlias = 1220
        End With
        With gacColumns(16)
            .ColumnName = "DME NPI"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.national_provider_id"
            .ColumnAlias = 2101
        End With
        With gacColumns(17)
            .ColumnName = "Trans ID"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.transmitter_id"
            .ColumnAlias = 664
        End With
        With gacColumns(18)
            .ColumnName = "Provider Nbr"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.provider_nbr"
            .ColumnAlias = 1524
        End With
        With gacColumns(19)
            .ColumnName = "ERA Payer Nbr"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.era_payer_nbr"
            .ColumnAlias = 2267
        End With

        With gacColumns(20)
            .ColumnName = "Mod Bill Ind"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "drp.modify_billing_id_ind"
            .ColumnAlias = 2268
        End With
        With gacColumns(21)
            .ColumnName = "Reason Code Lib"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            ' lm7.description is available only through the reason_code_lib_id join. The Columns
            ' string selects the raw drp.reason_code_lib_id instead, just as it lists the raw
            ' media type codes and not the ct descriptions.
            .FilterColumn = "lm7.description"
            .ColumnAlias = 111
        End With
        With gacColumns(22)
            .ColumnName = "Med"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ct1.description"
            .ColumnAlias = 984
        End With
        With gacColumns(23)
            .ColumnName = "Sec Med"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ct2.description"
            .ColumnAlias = 2269
        End With
        With gacColumns(24)
            .ColumnName = "Ter Med"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ct3.description"
            .ColumnAlias = 2270
        End With
    End Sub
End Module
