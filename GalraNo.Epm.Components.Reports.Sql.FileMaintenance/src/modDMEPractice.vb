' Builds one flat DME region report by filling two shared globals: the query parts in gcTrans and
' the column layout in gacColumns. Region data comes from dme_mstr. The current practice's
' settings come through practice_dme_regions, and that join is limited to the practice inside its
' ON clause. Each column block writes to a fixed array slot, so the order in which the blocks run
' does not decide column order, and slot 36 is filled between slots 15 and 16. Running the setup
' again replaces both globals.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Reports
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Module modDMEPractice
	
	''' <summary>
	''' Builds the region listing: one query that joins each region to its settings for the current
	''' practice, plus 36 report columns. The results are left in gcTrans and gacColumns.
	''' </summary>
	Public Sub NGSetupDMEPractice()
		
		Dim A As Short
		
		' A new transaction object replaces whatever an earlier setup left in gcTrans, and Init is
		' called on it before Trans, Table, Columns and OrderBy are assigned.
		gcTrans = New MITAREXTransType
		With gcTrans
			.Init()
			.Trans = "SELECT"
			' The practice ID is embedded as a literal with each single quote doubled, so an ID of
			' ab'c becomes 'ab''c' and cannot close the string early. The practice filter sits in
			' the ON clause of a LEFT JOIN rather than in a WHERE, so every region row is kept.
			' Where the practice has no settings, pdr and everything reached through it (lm1 to
			' lm6 and prac) come back null. The drs join returns one row per assigned state, so a
			' region with three states appears three times.
			.Table = "dme_mstr dm " & "LEFT JOIN dme_rc_states drs " & "ON (dm.dme_rc_id = drs.dme_rc_id) " & "LEFT JOIN mstr_lists ml " & "ON (dm.dme_rc_country_id = ml.mstr_list_item_id AND mstr_list_type = 'country') " & "LEFT JOIN mstr_lists ml2 " & "ON (dm.dme_rc_county_id = ml2.mstr_list_item_id AND ml2.mstr_list_type = 'county') " & "LEFT JOIN library_mstr lm7 " & "ON (dm.dme_reason_code_lib_id = lm7.library_id) " & "LEFT JOIN code_tables ct1 on dm.media_type = ct1.code and ct1.code_type = 'media_type' " & "LEFT JOIN code_tables ct2 on dm.media_type_sec = ct2.code and ct2.code_type = 'media_type' " & "LEFT JOIN code_tables ct3 on dm.media_type_ter = ct3.code and ct3.code_type = 'media_type' " & "LEFT JOIN practice_dme_regions pdr ON dm.dme_rc_id = pdr.dme_rc_id AND pdr.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "'" & " LEFT JOIN library_mstr lm1 ON pdr.submitter_profile_lib_id = lm1.library_id" & " LEFT JOIN library_mstr lm2 ON pdr.reason_code_lib_id = lm2.library_id" & " LEFT JOIN library_mstr lm3 ON pdr.place_of_service_lib_id = lm3.library_id" & " LEFT JOIN library_mstr lm4 ON pdr.type_of_service_lib_id = lm4.library_id" & " LEFT JOIN library_mstr lm5 ON pdr.claim_print_lib_id = lm5.library_id" & " LEFT JOIN library_mstr lm6 ON pdr.claim_edit_library_id = lm6.library_id" & " LEFT JOIN code_tables ct4 ON dm.media_type = ct4.code and ct4.code_type = 'media_type'" & " LEFT JOIN code_tables ct5 ON dm.media_type_sec = ct5.code and ct5.code_type = 'media_type'" & " LEFT JOIN code_tables ct6 ON dm.media_type_ter = ct6.code and ct6.code_type = 'media_type'" & " LEFT JOIN practice prac ON pdr.practice_id = prac.practice_id "
			' Several expressions share a bare name such as description or mstr_list_item_desc and
			' differ only by their table alias. The city, state and zip entries sit next to each
			' other, matching the three-field filter on column 6.
			.Columns = "dm.delete_ind, " & "dm.dme_rc_name, " & "dme_rc_payer_nbr, " & "dm.dme_rc_address_line_1, " & "dm.dme_rc_address_line_2, " & "dm.dme_rc_city, " & "dm.dme_rc_state, " & "dm.dme_rc_zip, " & "dm.dme_phone_nbr, " & "dm.dme_fax_nbr, " & "ml.mstr_list_item_desc, " & "ml2.mstr_list_item_desc, " & "drs.state, " & "dm.dme_rc_provider_nbr, " & "dm.note, " & "dm.transmitter_id , " & "dm.dme_national_provider_id, " & "dm.dme_era_payer_nbr, " & "dme_modify_billing_id_ind, " & "lm7.description, " & "ct1.description, " & "ct2.description, " & "ct3.description, " & "prac.practice_name , " & "pdr.provider_nbr, " & "pdr.payer_nbr , " & "pdr.transmitter_id, " & "pdr.era_payer_nbr, " & "pdr.dme_national_provider_id, " & "lm1.description, " & "lm2.description, " & "lm3.description, " & "lm4.description, " & "lm5.description, " & "lm6.description, " & "ct4.description, " & "ct5.description, " & "ct6.description"
			' Rows are grouped by region name, so the repeated rows from the state join stay
			' together.
			.OrderBy = "ORDER BY dm.dme_rc_name"
		End With
		
		' Erase then ReDim rebuilds the shared array from scratch, so no column from an earlier
		' report setup survives. Slot 0 stays Nothing and columns occupy 1 to 36.
		Erase gacColumns
		ReDim gacColumns(36)
		
		' UBound returns 36 here, so each slot from 1 to 36 gets a new column object with
		' FilterType 6 before any block below customises it. A property that no block sets keeps
		' the value it has after this loop.
		For A = 1 To UBound(gacColumns)
			gacColumns(A) = New MITAREXReportColumns
			gacColumns(A).FilterType = 6
		Next A
		
		With gacColumns(1)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			' FormatCol 45 and alias 492 are the same pair the document-field setup uses for its
			' Hid column on delete_ind.
			.FilterColumn = "dm.delete_ind"
			.FormatCol = 45
			.ColumnAlias = 492
		End With
		
		With gacColumns(2)
			.ColumnName = "Region Name"
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterColumn = "dme_rc_name"
			.ColumnAlias = 1219
		End With
		
		With gacColumns(3)
			.ColumnName = "Assigned States"
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterColumn = "drs.state"
			' drs.state is the one field here that changes between the repeated rows of a single
			' region.
			.ColumnType = 13
			.ColumnAlias = 84
		End With
		
		With gacColumns(4)
			.ColumnName = "Addr 1"
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterColumn = "dm.dme_rc_address_line_1"
			.ColumnAlias = 9
		End With
		
		With gacColumns(5)
			.ColumnName = "Addr 2"
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterColumn = "dm.dme_rc_address_line_2"
			.ColumnAlias = 10
		End With
		
		With gacColumns(6)
			.ColumnName = "City, State Zip"
			.ColumnWidth = 106
			.ColumnAlign = 0
			' This single column filters on three fields, the city, state and zip that sit
			' together in the select list.
			.FilterColumn = "dm.dme_rc_city, dm.dme_rc_state, dm.dme_rc_zip"
			.FormatCol = 77
			.ColumnAlias = 11
		End With
		
		With gacColumns(7)
			.ColumnName = "Country"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "ml.mstr_list_item_desc"
			.ColumnAlias = 16
		End With
		
		With gacColumns(8)
			.ColumnName = "County"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "ml2.mstr_list_item_desc"
			.ColumnAlias = 15
		End With
		
		With gacColumns(9)
			.ColumnName = "Phone"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "dme_phone_nbr"
			.FormatCol = 5
			.ColumnAlias = 86
		End With
		
		With gacColumns(10)
			.ColumnName = "Fax"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "dme_fax_nbr"
			.FormatCol = 5
			.ColumnAlias = 616
		End With
		
		With gacColumns(11)
			.ColumnName = "ID"
			' Width -1 is the value the document-field setup gives its column whose name marks it
			' hidden. This column carries dm.dme_rc_id and is the drill column.
			.ColumnWidth = -1
			.FilterColumn = "dm.dme_rc_id"
			.DrillColumn = True
			.ColumnType = 14
			.ColumnAlias = 1220
		End With
		
		With gacColumns(12)
			.ColumnName = "Payer/NEIC Nbr"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "dme_rc_payer_nbr"
			.ColumnAlias = 229
		End With
		
		With gacColumns(13)
			.ColumnName = "DME NPI"
			.ColumnWidth = 53
			.ColumnAlign = 0
			.FilterColumn = "dm.dme_national_provider_id"
			.ColumnAlias = 2101
		End With
		
		With gacColumns(14)
			.ColumnName = "Trans ID"
			.ColumnWidth = 53
			.ColumnAlign = 0
			.FilterColumn = "dm.transmitter_id"
			.ColumnAlias = 664
		End With
		
		With gacColumns(15)
			.ColumnName = "Prov Nbr"
			.ColumnWidth = 53
			.ColumnAlign = 0
			.FilterColumn = "dm.dme_rc_provider_nbr"
			.ColumnAlias = 1524
		End With
		
		' Slot 36 is assigned here, out of numeric order, for the region's own ERA payer number.
		' Its place in the array comes from the index, not from where this block sits.
		With gacColumns(36)
			.ColumnName = "ERA Payer Nbr"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "dm.dme_era_payer_nbr"
			.ColumnAlias = 2267
		End With
		
		With gacColumns(16)
			.ColumnName = "Mod Bill Ind"
			.ColumnWidth = 73
			.ColumnAlign = 0
			.FilterColumn = "dme_modify_billing_id_ind"
			.ColumnAlias = 2268
		End With
		
		With gacColumns(17)
			.ColumnName = "Rsn Cd Lib"
			.ColumnWidth = 73
			.ColumnAlign = 0
			.FilterColumn = "lm7.description"
			.ColumnAlias = 111
		End With
		
		With gacColumns(18)
			.ColumnName = "Med"
			.ColumnWidth = 53
			.ColumnAlign = 0
			.FilterColumn = "ct1.description"
			.ColumnAlias = 984
		End With
		
		With gacColumns(19)
			.ColumnName = "Sec Med"
			.ColumnWidth = 53
			.ColumnAlign = 0
			.FilterColumn = "ct2.description"
			.ColumnAlias = 2269
		End With
		
		With gacColumns(20)
			.ColumnName = "Ter Med"
			.ColumnWidth = 53
			.ColumnAlign = 0
			.FilterColumn = "ct3.description"
			.ColumnAlias = 2270
		End With
		
		With gacColumns(21)
			.ColumnName = "Prac Name"
			.ColumnWidth = 80
			.ColumnAlign = 0
			' prac is joined only through pdr, so the practice name is null for any region that
			' has no settings for the current practice.
			.FilterColumn = "prac.practice_name"
			.ColumnAlias = 1
		End With
		
		With gacColumns(22)
			.ColumnName = "Prac Prov Nbr"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "pdr.provider_nbr"
			' Alias 1524 is shared with column 15, Prov Nbr. The two differ by source: dm holds
			' the region's number and pdr holds the practice's number.
			.ColumnAlias = 1524
		End With
		
		With gacColumns(23)
			.ColumnName = "Prac NEIC Nbr"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "pdr.payer_nbr"
			.ColumnAlias = 2277
		End With
		
		With gacColumns(24)
			.ColumnName = "Prac Trans ID"
			.ColumnWidth = 73
			.ColumnAlign = 0
			.FilterColumn = "pdr.transmitter_id"
			.ColumnAlias = 2279
		End With
		
		With gacColumns(25)
			.ColumnName = "Prac ERA Payer Nbr"
			.ColumnWidth = 106
			.ColumnAlign = 0
			.FilterColumn = "pdr.era_payer_nbr"
			.ColumnAlias = 2278
		End With
		
		With gacColumns(26)
			.ColumnName = "Prac DME NPI"
			.ColumnWidth = 73
			.ColumnAlign = 0
			.FilterColumn = "pdr.dme_national_provider_id"
			.ColumnAlias = 2280
		End With
		
		With gacColumns(27)
			.ColumnName = "Sub Lib"
			.ColumnWidth = 80
			.ColumnAlign = 0
			' lm1 to lm6 are joined on pdr library IDs, so these library columns are null wherever
			' the region has no practice row.
			.FilterColumn = "lm1.description"
			.ColumnAlias = 662
		End With
		
		With gacColumns(28)
			.ColumnName = "Prac Rsn Cd Lib"
			.ColumnWidth = 93
			.ColumnAlign = 0
			.FilterColumn = "lm2.description"
			.ColumnAlias = 2274
		End With
		
		With gacColumns(29)
			.ColumnName = "Place Of Serv"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "lm3.description"
			.ColumnAlias = 670
		End With
		
		With gacColumns(30)
			.ColumnName = "Type Of Serv"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "lm4.description"
			.ColumnAlias = 2126
		End With
		
		With gacColumns(31)
			.ColumnName = "CP Lib"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "lm5.description"
			.ColumnAlias = 1191
		End With
		
		With gacColumns(32)
			.ColumnName = "CE Lib"
			.ColumnWidth = 80
			.ColumnAlign = 0
			.FilterColumn = "lm6.description"
			.ColumnAlias = 676
		End With
		
		With gacColumns(33)
			.ColumnName = "Prac Med"
			.ColumnWidth = 73
			.ColumnAlign = 0
			' ct4 to ct6 join on the same dm media fields as ct1 to ct3, not on pdr, so these
			' values stay filled even when the practice has no settings.
			.FilterColumn = "ct4.description"
			.ColumnAlias = 2271
		End With
		
		With gacColumns(34)
			.ColumnName = "Prac Sec Med"
			.ColumnWidth = 73
			.ColumnAlign = 0
			.FilterColumn = "ct5.description"
			.ColumnAlias = 2272
		End With
		
		With gacColumns(35)
			.ColumnName = "Prac Ter Med"
			.ColumnWidth = 73
			.ColumnAlign = 0
			.FilterColumn = "ct6.description"
			.ColumnAlias = 2273
		End With
		
	End Sub
End Module
