' Builds the practice report by replacing the shared select transaction gcTrans and column array
' gacColumns. The query starts from practice and looks up county and country descriptions from
' mstr_lists through outer joins. It reaches each practice's locations through
' practice_location_xref and location_mstr. The fifteen column entries follow the select list in
' order, with entry 5 covering city, state and zip, so seventeen selected columns fill fifteen
' report columns.
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.Misc


Module modPractice

#Region "NGSetupPractice"
    Sub NGSetupPractice()
        Dim iX As Int16, iCount As Int32

        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = "practice p LEFT OUTER JOIN mstr_lists ml ON p.country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country' "
            .Table &= "LEFT OUTER JOIN mstr_lists ml2 ON p.county_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'county' "
            ' These two joins are inner. A practice with no linked location is left out, and a
            ' practice with three locations gives three rows, one per location.
            .Table &= "INNER JOIN practice_location_xref plx ON p.practice_id = plx.practice_id "
            .Table &= "INNER JOIN location_mstr l ON plx.location_id = l.location_id "
            ' ml2 (county) is selected before ml (country), which matches entry 6 County and entry
            ' 7 Country below.
            .Columns = "p.practice_name, p.practice_id, p.address_line_1, p.address_line_2, p.city, p.state, p.zip, ml2.mstr_list_item_desc, ml.mstr_list_item_desc, p.phone, p.esend_sender_nbr, p.tax_id_nbr, l.location_name, l.delete_ind, p.claim_practice_id, p.dme_national_provider_id, p.ext_edit_payer_id_nbr "
            ' Rows are ordered by practice name only, so the rows for one practice's several
            ' locations come in no set order among themselves.
            .OrderBy = "order by p.practice_name"
        End With
        gacColumns = Nothing
        iCount = 15
        ' Bounds are 0 to 15: entries 1 to 15 are filled, each starting as a Text filter, and slot
        ' 0 stays Nothing.
        ReDim gacColumns(iCount)
        For iX = 1 To UBound(gacColumns)
            gacColumns(iX) = New Columns.MITAREXReportColumns
            gacColumns(iX).FilterType = FilterTypes.Text
        Next iX

        With gacColumns(1)
            .ColumnName = "Prac Name"
            .ColumnWidth = 93
            .FilterColumn = "p.practice_name"
            .ColumnAlias = 1
            .SortOrder = 1
        End With
        With gacColumns(2)
            .ColumnName = "Prac ID"
            .ColumnWidth = 33
            .FilterColumn = "p.practice_id"
            .DrillColumn = True
            .ColumnAlias = 1420
        End With
        With gacColumns(3)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "p.address_line_1"
            .ColumnAlias = 9
        End With

        With gacColumns(4)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "p.address_line_2"
            .ColumnAlias = 10
        End With

        With gacColumns(5)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "p.city, p.state, p.zip"
            .FormatCol = FormatTypes.CityStZip
            .ColumnAlias = 11
        End With
        With gacColumns(6)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "ml2.mstr_list_item_desc"
            .ColumnAlias = 1203
        End With
        With gacColumns(7)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "ml.mstr_list_item_desc"
            .ColumnAlias = 1491
        End With
        With gacColumns(8)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .FilterColumn = "p.phone"
            .FormatCol = FormatTypes.AddPhone
            .ColumnAlias = 1490
        End With
        With gacColumns(9)
            .ColumnName = "Snd Nbr"
            .ColumnWidth = 36
            .FilterColumn = "p.esend_sender_nbr"
            .ColumnAlias = 1497
        End With

        With gacColumns(10)
            .ColumnName = "Tax ID Nbr"
            .ColumnWidth = 76
            .FilterColumn = "p.tax_id_nbr"
            .ColumnAlias = 1275
        End With

        With gacColumns(11)
            .ColumnName = "Loc Name"
            .ColumnWidth = 80
            .FilterColumn = "l.location_name"
            ' RepeatColumn is set only on the two entries drawn from location_mstr, this name and
            ' the delete flag that follows. These are the values that differ between the rows a
            ' single practice yields.
            .RepeatColumn = True
            .ColumnAlias = 73
        End With
        With gacColumns(12)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = ColumnAligns.None
            .FilterColumn = "l.delete_ind"
            .RepeatColumn = True
            .FormatCol = FormatTypes.HiddenX
            .ColumnAlias = 492
        End With
        With gacColumns(13)
            .ColumnName = "Claim Prac ID"
            .ColumnWidth = 33
            .FilterColumn = "p.claim_practice_id"
            .ColumnAlias = 1496
        End With
        With gacColumns(14)
            .ColumnName = "DME NPI"
            .ColumnWidth = 60
            .FilterColumn = "p.dme_national_provider_id"
            .ColumnAlias = 2102
        End With
        With gacColumns(15)
            .ColumnName = "ClaimConnect ID"
            .ColumnWidth = 0
            .FilterColumn = "p.ext_edit_payer_id_nbr"
            .ColumnAlias = 2184
        End With
    End Sub
#End Region

End Module
