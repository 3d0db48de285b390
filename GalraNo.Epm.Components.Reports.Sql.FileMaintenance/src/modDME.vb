''' <summary>
''' Builds the report definition for DME region records by filling two shared globals. gcTrans
''' receives a SELECT over dme_mstr with its assigned states and the country and county descriptions
''' from mstr_lists. gacColumns receives thirteen display columns that say how each result field is
''' shown and filtered. NGSetupDMEPayer writes the same two globals, so each run replaces whatever
''' the previous setup left there.
''' </summary>
Module modDME
    Public Sub NGSetupDME()

        Dim iCount, i As Short

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' Every join is LEFT, so a region with no state row or no list match still appears,
            ' with nulls in those fields. A region with three rows in dme_rc_states comes back as
            ' three rows, one per state. The two mstr_lists aliases keep the country and county
            ' lookups apart by list type.
            .Table = "dme_mstr dm left join dme_rc_states drs on (dm.dme_rc_id = drs.dme_rc_id) left join mstr_lists ml on (dm.dme_rc_country_id = ml.mstr_list_item_id and mstr_list_type = 'country') left join mstr_lists ml2 on (dm.dme_rc_county_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'county')"
            .Columns = "dm.delete_ind, dme_rc_name, state, dme_rc_payer_nbr, dme_rc_address_line_1, dme_rc_address_line_2, dme_rc_city, dme_rc_state, dme_rc_zip, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, dme_phone_nbr, dme_fax_nbr, dm.dme_rc_id, dm.dme_national_provider_id "
            .OrderBy = "order by dme_rc_name"
        End With

        ' Erase drops any column objects left by an earlier setup before the array is rebuilt with
        ' indices 0 through 13. The loop starts at 1, so index 0 stays Nothing and only 1 to 13
        ' hold columns.
        Erase gacColumns
        ReDim gacColumns(13)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            ' Every column starts as NoFilter, and none of the blocks below change it.
            gacColumns(i).FilterType = eFilterTypes.NoFilter
        Next

        ' Setting Columns
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = eHorizontalAlign.Center
            .FilterColumn = "dm.delete_ind"
            .FormatCol = eFormatColType.CenterCheckbox
            .ColumnAlias = 492
        End With
        With gacColumns(2)
            .ColumnName = "Region Name"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_rc_name"
            .ColumnAlias = 1219
        End With
        With gacColumns(3)
            .ColumnName = "Assigned State"
            .ColumnWidth = 120
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "state"
            .ColumnType = eColType.Number
            .ColumnAlias = 84
        End With
        With gacColumns(4)
            .ColumnName = "Region Payer/NEIC Nbr"
            .ColumnWidth = 120
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_rc_payer_nbr"
            .ColumnAlias = 229
        End With
        With gacColumns(5)
            .ColumnName = "Addr 1"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_rc_address_line_1"
            .ColumnAlias = 9
        End With
        With gacColumns(6)
            .ColumnName = "Addr 2"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_rc_address_line_2"
            .ColumnAlias = 10
        End With
        With gacColumns(7)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .ColumnAlign = eHorizontalAlign.Left
            ' This column names three source fields at once and relies on the Address format to
            ' show them as one value.
            .FilterColumn = "dme_rc_city, dme_rc_state, dme_rc_zip"
            .FormatCol = eFormatColType.Address
            .ColumnAlias = 11
        End With
        'NGF-3095 Region, County, Country needs to be dropdown not numeric
        With gacColumns(8)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 16
        End With
        With gacColumns(9)
            .ColumnName = "County"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 15
        End With

        With gacColumns(10)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_phone_nbr"
            .FormatCol = eFormatColType.USPhone
            .ColumnAlias = 86
        End With
        With gacColumns(11)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dme_fax_nbr"
            .FormatCol = eFormatColType.USPhone
            .ColumnAlias = 616
        End With
        With gacColumns(12)
            .ColumnName = "ID"
            ' The ID column is the only one with width -1 and the only one marked as a drill
            ' column. It carries the region key dm.dme_rc_id as a MultiEntryID.
            .ColumnWidth = -1
            .FilterColumn = "dm.dme_rc_id"
            .DrillColumn = True
            .ColumnType = eColType.MultiEntryID
            .ColumnAlias = 1220
        End With
        With gacColumns(13)
            .ColumnName = "DME NPI"
            .ColumnWidth = 53
            .ColumnAlign = eHorizontalAlign.Left
            .FilterColumn = "dm.dme_national_provider_id"
            .ColumnAlias = 2101
        End With
    End Sub
End Module
