' Builds the pharmacy list report by replacing two shared globals: the select transaction gcTrans
' and the column array gacColumns. The query reads pharmacy_mstr and looks up country and county
' descriptions from mstr_lists. Each gacColumns entry describes one output column and follows the
' select list in order, with the City, State Zip entry covering three consecutive select columns.
' Each call overwrites both globals, replacing whatever an earlier setup routine left in them.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc

Module modPharmacy

#Region "NGSetupPharmacy"
    Sub NGSetupPharmacy()
        Dim iX As Int16, iCount As Int32

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            ' mstr_lists is joined twice under different aliases, ml for country and ml2 for
            ' county. The list type test sits in the ON clause, so the outer join still returns
            ' pharmacies with no country or county and leaves those descriptions null. The
            ' trailing space lets the next piece be appended with &= without running the joins
            ' together.
            .Table = "pharmacy_mstr p LEFT OUTER JOIN mstr_lists ml ON p.country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country' "
            .Table &= "LEFT OUTER JOIN mstr_lists ml2 ON p.county_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'county' "
            ' Twenty select columns feed eighteen report columns. Entries 1 to 5 take one column
            ' each, entry 6 takes city, state and zip, and entries 7 to 18 take one each (5 + 3 +
            ' 12 = 20). Adding or moving a column here needs the matching change in gacColumns
            ' below.
            .Columns = "p.delete_ind, pharmacy_id, name, address_line_1, address_line_2, city, state, zip, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, phone, alternate_phone, alt_phone_desc, fax, chief_pharm_name, delivery_ind, hrs_operation, rx_by_fax_ind, dial_area_code_ind, fax_extras"
            .OrderBy = "order by name"
        End With
        gacColumns = Nothing
        iCount = 18
        ' ReDim without Preserve builds a fresh array with bounds 0 to iCount, so 18 gives 19
        ' slots. The loop fills slots 1 to 18 and leaves slot 0 as Nothing. Every entry starts as
        ' a Text filter until a block below overrides it.
        ReDim gacColumns(iCount)
        For iX = 1 To UBound(gacColumns)
            gacColumns(iX) = New Columns.MITAREXReportColumns
            gacColumns(iX).FilterType = FilterTypes.Text
        Next iX

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = ColumnAligns.None
            .FilterColumn = "p.delete_ind"
            ' Overrides the Text default from the loop; no other entry in this routine changes its
            ' filter type.
            .FilterType = FilterTypes.Bit
            .FormatCol = 45 'HiddenX
            .ColumnAlias = 492
        End With
        With gacColumns(2)
            .ColumnName = "Pharmacy ID"
            .ColumnWidth = -1
            .FilterColumn = "pharmacy_id"
            .DrillColumn = True
            .ColumnAlias = 1492
        End With
        With gacColumns(3)
            .ColumnName = "Name"
            .ColumnWidth = 80
            .FilterColumn = "name"
            .ColumnAlias = 94
            ' This is the only entry with a sort order, and it matches the OrderBy on name.
            .SortOrder = 1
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
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "city, state, zip"
            .FormatCol = FormatTypes.CityStZip
            .ColumnAlias = 11
        End With
        With gacColumns(7)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 1203
        End With
        With gacColumns(8)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 1491
        End With
        With gacColumns(9)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .FilterColumn = "phone"
            .ColumnAlias = 1490
        End With
        With gacColumns(10)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 80
            .FilterColumn = "alternate_phone"
            .FormatCol = FormatTypes.AddPhone
            .ColumnAlias = 460
        End With

        With gacColumns(11)
            .ColumnName = "Alt Phone Desc"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone_desc"
            .ColumnAlias = 1361
        End With
        With gacColumns(12)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .FilterColumn = "fax"
            .FormatCol = FormatTypes.AddPhone
            .ColumnAlias = 616
        End With
        With gacColumns(13)
            .ColumnName = "Chief Pharm"
            .ColumnWidth = 80
            .FilterColumn = "chief_pharm_name"
            .ColumnAlias = 1489
        End With
        With gacColumns(14)
            .ColumnName = "Delivery Avail"
            .ColumnWidth = 24
            .FilterColumn = "delivery_ind"
            .ColumnAlias = 1488
        End With
        With gacColumns(15)
            .ColumnName = "Hrs Operation"
            .ColumnWidth = 80
            .FilterColumn = "hrs_operation"
            .ColumnAlias = 1487
        End With
        With gacColumns(16)
            .ColumnName = "RX By Fax"
            .ColumnWidth = 24
            .FilterColumn = "rx_by_fax_ind"
            .FormatCol = FormatTypes.HiddenX
            .ColumnAlias = 1486
        End With
        With gacColumns(17)
            .ColumnName = "Area Code"
            .ColumnWidth = 24
            .FilterColumn = "dial_area_code_ind"
            .FormatCol = FormatTypes.HiddenX
            .ColumnAlias = 1485
        End With
        With gacColumns(18)
            .ColumnName = "Fax Extras"
            .ColumnWidth = 60
            .FilterColumn = "fax_extras"
            .ColumnAlias = 1367
        End With
    End Sub
#End Region
End Module
