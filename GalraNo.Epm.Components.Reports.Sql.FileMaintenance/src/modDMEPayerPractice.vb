' Sets up the DME region report for the current practice by filling two module-level globals:
' gcTrans gets the SELECT pieces (join text, column list and ordering), and gacColumns gets 36
' column descriptors for display and filtering. NGSetupDMEPayerPractice throws away whatever both
' globals held and rebuilds them, so it has to run before any code that reads them. The query
' takes region data from dme_mstr, lookup descriptions from mstr_lists, library_mstr and
' code_tables, and this practice's region settings from practice_dme_regions. Each descriptor's
' FilterColumn names one of those aliased expressions.
#Region "Imports..."
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
#End Region



Module modDMEPayerPractice

	''' <summary>
	''' Each call builds the whole definition from nothing. The only outside input is
	''' gcMisc.PracticeID, so two calls with the same practice give the same setup.
	''' </summary>
	Public Sub NGSetupDMEPayerPractice()
		' liColCnt is used only by the loop that creates the descriptors. liCurCol is the running
		' slot number used by every With block below.
		Dim liColCnt As Short
		Dim liCurCol As Short

		' A new object replaces the global one, so no table, column or ordering text from an
		' earlier report carries over.
		gcTrans = New MITAREXTransType


		With gcTrans
			.Init()
			.Trans = "SELECT"
			' The practice ID is written into the SQL as a literal with each single quote doubled,
			' so O'Neil becomes 'O''Neil' and stays one string. The practice filter sits in the ON
			' clause of a LEFT JOIN, not in a WHERE, so regions with no practice_dme_regions row
			' for this practice still come back, with null values from pdr and from lm1 through
			' lm6.
			.Table = "dme_mstr dm LEFT JOIN dme_rc_states drs ON (dm.dme_rc_id = drs.dme_rc_id) LEFT JOIN mstr_lists ml ON (dm.dme_rc_country_id = ml.mstr_list_item_id AND mstr_list_type = 'country') LEFT JOIN mstr_lists ml2 ON (dm.dme_rc_county_id = ml2.mstr_list_item_id AND ml2.mstr_list_type = 'county') LEFT JOIN library_mstr lm7 ON (dm.dme_reason_code_lib_id = lm7.library_id) LEFT JOIN code_tables ct1 on dm.media_type = ct1.code and ct1.code_type = 'media_type' LEFT JOIN code_tables ct2 on dm.media_type_sec = ct2.code and ct2.code_type = 'media_type' LEFT JOIN code_tables ct3 on dm.media_type_ter = ct3.code and ct3.code_type = 'media_type' LEFT JOIN practice_dme_regions pdr ON dm.dme_rc_id = pdr.dme_rc_id AND pdr.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' LEFT JOIN library_mstr lm1 ON pdr.submitter_profile_lib_id = lm1.library_id LEFT JOIN library_mstr lm2 ON pdr.reason_code_lib_id = lm2.library_id LEFT JOIN library_mstr lm3 ON pdr.place_of_service_lib_id = lm3.library_id LEFT JOIN library_mstr lm4 ON pdr.type_of_service_lib_id = lm4.library_id LEFT JOIN library_mstr lm5 ON pdr.claim_print_lib_id = lm5.library_id LEFT JOIN library_mstr lm6 ON pdr.claim_edit_library_id = lm6.library_id LEFT JOIN code_tables ct4 ON dm.media_type = ct4.code and ct4.code_type = 'media_type' LEFT JOIN code_tables ct5 ON dm.media_type_sec = ct5.code and ct5.code_type = 'media_type' LEFT JOIN code_tables ct6 ON dm.media_type_ter = ct6.code and ct6.code_type = 'media_type' "
			' Several tables are joined more than once under different aliases (ml and ml2, lm1 to
			' lm7, ct1 to ct6), so most columns carry an alias to show which join each value comes
			' from.
			.Columns = "dm.delete_ind, dm.dme_rc_name, dme_rc_payer_nbr, dm.dme_rc_address_line_1, dm.dme_rc_address_line_2, " & _
							"dm.dme_rc_city, dm.dme_rc_state, dm.dme_rc_zip, dm.dme_phone_nbr, dm.dme_fax_nbr, ml.mstr_list_item_desc, ml2.mstr_list_item_desc, " & _
							"drs.state, dm.dme_rc_provider_nbr, dm.note, dm.transmitter_id , dm.dme_national_provider_id, dm.dme_era_payer_nbr, dme_modify_billing_id_ind, lm7.description, ct1.description, ct2.description, ct3.description, " & _
							"pdr.practice_id , pdr.provider_nbr, pdr.payer_nbr , pdr.transmitter_id, pdr.era_payer_nbr, pdr.dme_national_provider_id, lm1.description, lm2.description, lm3.description, lm4.description, lm5.description, lm6.description, ct4.description, ct5.description, ct6.description"

			' The ORDER BY keyword is part of the value, so rows are sorted by region name.
			.OrderBy = "ORDER BY dm.dme_rc_name"
		End With

		'3/25/2013 PHXPAC-34030
		Erase gacColumns
		' The upper bound has to match the last column number assigned below; liCurCol
		' finishes at 36. Slot 0 is never filled, because numbering starts at 1.
		ReDim gacColumns(36)  'PHXPAC-34746
		' Every slot from 1 to 36 gets a fresh descriptor with FilterType set to
		' NGColFilterTypeNone. The blocks below set only what differs, so a property a block
		' leaves alone, such as FilterType or FormatCol, keeps its starting value.
		For liColCnt = 1 To UBound(gacColumns)
			gacColumns(liColCnt) = New MITAREXReportColumns
			gacColumns(liColCnt).FilterType = MITAREXReportColumns.NGColumnFilterType.NGColFilterTypeNone
		Next liColCnt
		' Slots are filled in display order by adding one to liCurCol each time. To insert a
		' column, add a block at the right place and raise the ReDim bound by one.
		liCurCol = 1
		' This is the only centered column. It is built on dm.delete_ind and uses the DelHide
		' format in a narrow 24 width.
		With gacColumns(liCurCol)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnCenter
			.FilterColumn = "dm.delete_ind"
			.FormatCol = MITAREXReportColumns.NGDataColumnFormat.NGColumnFormatDelHide
			.ColumnAlias = 492
		End With

		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Region Name"
			.ColumnWidth = 106
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dme_rc_name"
			.ColumnAlias = 1219
		End With
		'7/10/2013 PHXPAC-36177 Add state to dme report.
		liCurCol = liCurCol + 1
		' If dme_rc_states has more than one row for a region, the LEFT JOIN returns one row per
		' state. This is the only descriptor given the NGColumnTypeGroupedStateName column type.
		With gacColumns(liCurCol)
			.ColumnName = "Assigned State"
			.ColumnWidth = 120
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "drs.state"
			.ColumnType = MITAREXReportColumns.NGDataColumnTypeConstants.NGColumnTypeGroupedStateName
			.ColumnAlias = 84
		End With

		'PHXPAC-36204
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Region Payer/NEIC Nbr"
			.ColumnWidth = 120
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dme_rc_payer_nbr"
			.ColumnAlias = 229
		End With

		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Addr 1"
			.ColumnWidth = 106
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dm.dme_rc_address_line_1"
			.ColumnAlias = 9
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Addr 2"
			.ColumnWidth = 106
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dm.dme_rc_address_line_2"
			.ColumnAlias = 10
		End With

		'8/1/2012 LCH-4917 In financial, Patient labels don't fit the City/State/Zip info in a label - Cause city to be longer.
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "City, State Zip"
			.ColumnWidth = 106
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			' FilterColumn here holds three comma-separated columns, and the CityStateZip format
			' is attached so they are shown together under one caption.
			.FilterColumn = "dm.dme_rc_city, dm.dme_rc_state, dm.dme_rc_zip"
			.FormatCol = MITAREXReportColumns.NGDataColumnFormat.NGColumnFormatCityStateZip
			.ColumnAlias = 11
		End With

		'Change to drop down list. 5/12/2013 PHXPAC-34791
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Country"
			.ColumnWidth = 80
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			' Country and County come from mstr_lists joined twice: ml matches
			' dm.dme_rc_country_id and ml2 matches dm.dme_rc_county_id, each limited by its list
			' type.
			.FilterColumn = "ml.mstr_list_item_desc"
			.ColumnAlias = 16
		End With

		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "County"
			.ColumnWidth = 80
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "ml2.mstr_list_item_desc"
			.ColumnAlias = 15
		End With

		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Phone"
			.ColumnWidth = 80
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dme_phone_nbr"
			' Phone and Fax both use the phone format, so the raw numbers from dme_mstr are
			' formatted before they are shown.
			.FormatCol = MITAREXReportColumns.NGDataColumnFormat.NGColumnFormatPhone
			.ColumnAlias = 86
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Fax"
			.ColumnWidth = 80
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dme_fax_nbr"
			.FormatCol = MITAREXReportColumns.NGDataColumnFormat.NGColumnFormatPhone
			.ColumnAlias = 616
		End With

		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "ID"
			' This is the only descriptor with DrillColumn set to True, a drill column type and a
			' negative width. It carries the region key dm.dme_rc_id rather than a display field.
			.ColumnWidth = -1
			.FilterColumn = "dm.dme_rc_id"
			.DrillColumn = True
			.ColumnType = MITAREXReportColumns.NGDataColumnTypeConstants.NGColumnTypeDrill
			.ColumnAlias = 1220
		End With
		'12/5/2012
		'Add new dme columns to report.
		liCurCol = liCurCol + 1
		' From here through slot 36, every descriptor shares width 53 and alias 2101. Only the
		' caption and FilterColumn change, so a new column in this group can copy any of these
		' blocks.
		With gacColumns(liCurCol)
			.ColumnName = "DME NPI"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dm.dme_national_provider_id"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Trans ID"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dm.transmitter_id"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Provider Nbr"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dm.dme_rc_provider_nbr"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "ERA Payer Nbr"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dm.dme_era_payer_nbr"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Mod Billing Ind"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "dme_modify_billing_id_ind"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Reason Code Lib"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			' lm7 is the region-level reason code library from dme_mstr. The practice-level one
			' appears later as Rsn Cd Lib through lm2.
			.FilterColumn = "lm7.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Media Type Pri"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			' Media types are stored as codes on dme_mstr. ct1, ct2 and ct3 turn the primary,
			' secondary and tertiary codes into descriptions through code_tables rows of type
			' media_type.
			.FilterColumn = "ct1.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Media Type Sec"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "ct2.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Media Type Ter"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "ct3.description"
			.ColumnAlias = 2101
		End With
		'2/5/2013
		'Add practice columns.

		liCurCol = liCurCol + 1
		' Slots 22 through 33 read practice_dme_regions and its library lookups, which are joined
		' only for gcMisc.PracticeID. For a region with no settings for that practice, these cells
		' are null.
		With gacColumns(liCurCol)
			.ColumnName = "Prac Name"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "pdr.practice_id"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Prac Prov Nbr"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "pdr.provider_nbr"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Prac Payer/NEIC Nbr"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "pdr.payer_nbr"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Prac Trans ID"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "pdr.transmitter_id"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Prac ERA Payer Nbr"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "pdr.era_payer_nbr"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Prac DME NPI"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "pdr.dme_national_provider_id"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Sub Lib"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			' lm1 through lm6 each join library_mstr on a different library id in
			' practice_dme_regions. The submitter profile, reason code, place of service, type of
			' service, claim print and claim edit libraries each map to one caption in this order.
			.FilterColumn = "lm1.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Rsn Cd Lib"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "lm2.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Place Of Serv"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "lm3.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Type Of Serv"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "lm4.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "CP Lib"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "lm5.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "CE Lib"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "lm6.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			' Slots 34 to 36 reuse the captions of slots 19 to 21 but read ct4 to ct6. Those
			' aliases are joined on the same three dm media fields and media_type condition as ct1
			' to ct3.
			.ColumnName = "Media Type Pri"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "ct4.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Media Type Sec"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "ct5.description"
			.ColumnAlias = 2101
		End With
		liCurCol = liCurCol + 1
		With gacColumns(liCurCol)
			.ColumnName = "Media Type Ter"
			.ColumnWidth = 53
			.ColumnAlign = MITAREXReportColumns.NGHorizontalAlignConstants.NGColumnLeft
			.FilterColumn = "ct6.description"
			.ColumnAlias = 2101
		End With

	End Sub

End Module
