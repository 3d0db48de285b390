Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modPayerList

    ''' <summary>
    ''' The payer master listing: every payer of payer_mstr with its number, address, country and county and its
    ''' contact, as the other master lists (employers, agencies) are set up; the payer with contract information
    ''' list (modPayerContList) gives the same payer fields with the practice's settings beside them.
    ''' </summary>
    Public Sub NGSetupPayerList()
        'Payer
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()

            .Trans = "select"
            .Table = "payer_mstr p LEFT OUTER JOIN mstr_lists ml ON p.country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country' "
            .Table &= "LEFT OUTER JOIN mstr_lists ml2 ON p.county_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'county'"
            ' Fields are listed in report-column order; city, state and zip feed column 7, the contact's names column
            ' 10 and the contact phone and its extension column 11.
            .Columns = "p.delete_ind, payer_name, payer_id, payer_nbr, address_line_1, address_line_2, city, state, zip, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, contact_first_name, contact_middle_name, contact_last_name, contact_phone, contact_ext, contact_fax"
            .Where = Nothing
            .OrderBy = "order by payer_name"

            .FormatCol(1) = 45
            .FormatCol(7) = NGTTFCityStateZip
            .FormatCol(10) = NGTTFContact
            .FormatCol(11) = 12
            .FormatCol(12) = NGTTFPhone
        End With

        'init
        gacColumns = Nothing
        ReDim gacColumns(12)

        Dim intCol As Short
        For intCol = 1 To UBound(gacColumns)
            gacColumns(intCol) = New MITAREXReportColumns
            gacColumns(intCol).FilterType = NGFilterOptional
        Next

        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "p.delete_ind"
            .FormatCol = 45
            .ColumnAlias = 492
        End With

        With gacColumns(2)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SortOrder = 1
            .EmptyText = "<Unknown Payer>"
            .ColumnAlias = 579
        End With

        With gacColumns(3)
            .ColumnName = "Payer ID"
            .ColumnWidth = -1
            .FilterColumn = "payer_id"
            .DrillColumn = True
            .ColumnAlias = 872
        End With

        With gacColumns(4)
            .ColumnName = "NEIC/Pyr#"
            .ColumnWidth = 60
            .FilterColumn = "payer_nbr"
            .ColumnAlias = 648
        End With

        With gacColumns(5)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With

        With gacColumns(6)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With

        With gacColumns(7)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "city, state, zip"
            .FormatCol = NGTTFCityStateZip
            .ColumnAlias = 11
        End With

        With gacColumns(8)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 16
        End With

        With gacColumns(9)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 15
        End With

        With gacColumns(10)
            .ColumnName = "Cont"
            .ColumnWidth = 80
            .FilterColumn = "contact_last_name, contact_first_name, contact_middle_name"
            .SQLColumn = "contact_first_name, contact_middle_name, contact_last_name"
            .FormatCol = NGTTFContact
            .ColumnAlias = 614
        End With

        With gacColumns(11)
            .ColumnName = "Cont Phone"
            .ColumnWidth = 80
            .FilterColumn = "contact_phone, contact_ext"
            .FormatCol = 12
            .ColumnAlias = 1362
        End With

        With gacColumns(12)
            .ColumnName = "Contact Fax"
            .ColumnWidth = 80
            .FilterColumn = "contact_fax"
            .FormatCol = NGTTFPhone
            .ColumnAlias = 616
        End With

    End Sub

End Module
