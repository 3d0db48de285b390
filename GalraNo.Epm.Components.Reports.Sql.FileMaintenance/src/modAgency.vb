' Builds the setup for the agency master listing. It fills the shared gcTrans with a select over
' agency_mstr and rebuilds the shared gacColumns array with one report column per displayed field.
' Each call replaces whatever these globals held before, so they should be read only after this
' sub returns. The select list and the column array line up in order, and a single column takes
' the three address fields.
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc

Module modAgency
 
	Public Sub NGSetupAgencyMst()
		Dim x As Short

        gcTrans = New Odbc.MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            'added the county_id stuff
            .Table = "agency_mstr a" & _
                " LEFT JOIN mstr_lists ml ON (a.country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country')" & _
            " LEFT JOIN mstr_lists ml2 ON (a.county_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'county')"
            ' Fourteen fields fill twelve columns: column 6 takes city, state and zip, and every
            ' other column takes one field.
            .Columns = "a.delete_ind, agency_id, description, address_line_1, address_line_2, city, state, zip, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, phone, fax, contact, email_address"
            .OrderBy = "order by description"
        End With
		gacColumns = Nothing
		' ReDim(12) makes indices 0 to 12, but the loop fills only 1 to 12, so index 0 stays
		' Nothing.
		ReDim gacColumns(12)
		For x = 1 To UBound(gacColumns)
			gacColumns(x) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
			' Every column starts with FilterType 6, and columns that need another filter kind,
			' such as column 1, override it below.
			gacColumns(x).FilterType = 6
		Next
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "a.delete_ind"
			.FilterType = 4 'Integer
			.FormatCol = 45 'BOOLEAN
            .ColumnAlias = 492
        End With
		With gacColumns(2)
			.ColumnName = "Agency ID"
			.ColumnWidth = -1
			.FilterColumn = "agency_id"
			.DrillColumn = True
            .ColumnAlias = 282
        End With
		With gacColumns(3)
			.ColumnName = "Name"
			.ColumnWidth = 93
			.FilterColumn = "description"
			.SortOrder = 1
            .ColumnAlias = 702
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
			.FormatCol = 77
            .ColumnAlias = 11
        End With
        With gacColumns(7)
			.ColumnName = "Country"
			.ColumnWidth = 80
			.FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 16
        End With
		With gacColumns(8)
			.ColumnName = "County"
			.ColumnWidth = 80
			.FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 15
        End With
		With gacColumns(9)
			.ColumnName = "Phone"
			.ColumnWidth = 80
			.FilterColumn = "phone"
			.FormatCol = 5 'MASKEDPHONE
            .ColumnAlias = 1212
        End With
		With gacColumns(10)
			.ColumnName = "Fax"
			.ColumnWidth = 80
			.FilterColumn = "fax"
			.FormatCol = 5 'MASKEDPHONE
            .ColumnAlias = 616
        End With
		With gacColumns(11)
			.ColumnName = "Cont"
			.ColumnWidth = 80
			.FilterColumn = "contact"
            .ColumnAlias = 614
        End With
		With gacColumns(12)
			.ColumnName = "Email Addr"
			.ColumnWidth = 106
			.FilterColumn = "email_address"
            .ColumnAlias = 14
        End With
	End Sub
End Module
