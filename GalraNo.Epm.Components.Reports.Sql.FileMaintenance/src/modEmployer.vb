' Builds the employer report definition by replacing two shared globals: gcTrans, a select over
' employer_mstr with country and county descriptions, and gacColumns, its twelve display columns.
' Anything reading either global needs NGSetupEmployer to have run first. The FormatCol indices on
' gcTrans match the gacColumns entries carrying the same formatter, so the two halves must change
' together.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns

Module modEmployer

    Public Sub NGSetupEmployer()
        'Employer
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()

            .Trans = "select"
            ' mstr_lists is joined twice, as ml and ml2, each limited by mstr_list_type, so one
            ' row gives the country text and the other the county text; the outer joins keep
            ' employers with no matching item, leaving that description null.
            .Table = "employer_mstr e LEFT OUTER JOIN mstr_lists ml ON e.country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country' "
            .Table &= "LEFT OUTER JOIN mstr_lists ml2 ON e.county_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'county'"
            ' Sixteen select columns feed twelve display columns: city, state and zip become one,
            ' as do the three contact name parts.
            .Columns = "e.delete_ind, name, employer_id, address_line_1, address_line_2, city, state, zip, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, phone, fax, contact_first_name, contact_middle_name, contact_last_name, email_address"
            .Where = Nothing
            .OrderBy = "order by name"

            ' These indices are display-column positions, not select-list positions: 6 is City,
            ' State Zip and 11 is Cont, matching gacColumns below.
            .FormatCol(1) = NGTTFDate
            .FormatCol(6) = NGTTFCityStateZip
            .FormatCol(9) = NGTTFPhone
            .FormatCol(10) = NGTTFPhone
            .FormatCol(11) = NGTTFContact
        End With

        'init
        gacColumns = Nothing
        ' The array is zero-based, so this gives 13 slots; only 1 to 12 are filled and slot 0
        ' stays unset.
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
            .FilterColumn = "e.delete_ind"
            .FormatCol = NGTTFDate
            .ColumnAlias = 492 'PR_DeletedRecord
        End With

        With gacColumns(2)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "name"
            ' Name is the only column given a SortOrder, matching the order by name clause.
            .SortOrder = 1
            .ColumnAlias = 94         'PR_Name
        End With

        With gacColumns(3)
            .ColumnName = "Emp ID"
            .ColumnWidth = -1
            .FilterColumn = "employer_id"
            .DrillColumn = True
            .ColumnAlias = 1229          'PR_EmployerID
        End With

        With gacColumns(4)
            .ColumnName = "Addr 1"
            .ColumnWidth = 106
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9          'PR_Address1
        End With

        With gacColumns(5)
            .ColumnName = "Addr 2"
            .ColumnWidth = 106
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10          'PR_Address2
        End With

        With gacColumns(6)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' One display column filters on three fields, the same three the select list returns
            ' for it.
            .FilterColumn = "city, state, zip"
            .FormatCol = NGTTFCityStateZip
            .ColumnAlias = 11          'PR_CityStateZip
        End With

        With gacColumns(7)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 16          'PR_CountryDesc
        End With

        With gacColumns(8)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 15          'PR_CountyDesc
        End With

        With gacColumns(9)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .FilterColumn = "phone"
            .FormatCol = NGTTFPhone
            .ColumnAlias = 86          'PR_Phone
        End With

        With gacColumns(10)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .FilterColumn = "fax"
            .FormatCol = NGTTFPhone
            .ColumnAlias = 616          'PR_Fax
        End With

        With gacColumns(11)
            .ColumnName = "Cont"
            .ColumnWidth = 80
            .FilterColumn = "contact_last_name, contact_first_name, contact_middle_name"
            ' FilterColumn puts the last name first, while SQLColumn keeps the first, middle, last
            ' order of the select list.
            .SQLColumn = "contact_first_name, contact_middle_name, contact_last_name"
            .FormatCol = NGTTFContact
            .ColumnAlias = 1230         'PR_Contact
        End With

        With gacColumns(12)
            .ColumnName = "Email Addr"
            .ColumnWidth = 106
            .FilterColumn = "email_address"
            .ColumnAlias = 14          'PR_EmailAddress
        End With

    End Sub

End Module
