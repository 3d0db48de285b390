' Builds a remittance profile listing report by filling shared globals instead of returning
' anything: two temp table descriptors, two filter fields that join those temp tables by practice
' and library id, one SELECT definition, and 43 column definitions. The temp table names are
' fetched first because both filter fragments embed them. The Columns string lists its 43 select
' expressions in the same order as the 43 column entries, so adding a column means adding its
' expression, adding an entry and growing the ReDim. Both normal completion and the error handler
' end at the same exit label.
#Region " Imports "

Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.TempTables

#End Region

Module modRemitProfile

	Public Sub NGSetupRemittanceProfile()
		On Error GoTo ERROR_LABEL

		Dim l_temp_tbl_name As String
		Dim l_temp_tbl_name2 As String
		Dim l_idx As Short

		' Erase then ReDim(2) gives indexes 0 to 2, but the loop starts at 1, so slot 0 stays
		' Nothing and the array is used 1-based with two entries.
		Erase gacTempTbls
		ReDim gacTempTbls(2)
		For l_idx = 1 To CInt(UBound(gacTempTbls))
			gacTempTbls(l_idx) = New BelraVo
		Next l_idx

		' The tags "PR" and "LB" give the names of the two temp tables, which feed the descriptors
		' below and the join fragments in the filter fields.
		l_temp_tbl_name = gcReportMisc.GetRptTempTableName("PR")
		l_temp_tbl_name2 = gcReportMisc.GetRptTempTableName("LB")

		With gacTempTbls(1)
			.TempTblName = l_temp_tbl_name
			' The type numbers 6 and 73 set here come back as the TabType strings of the filter
			' fields, pairing each filter with its temp table.
			.TempTblType = 6
			.TempTblAll = True
		End With

		With gacTempTbls(2)
			.TempTblName = l_temp_tbl_name2
			.TempTblType = 73
			.TempTblAll = True
		End With

		'------------------------------------
		'	Set up filter fields
		'------------------------------------
		Erase gacFilterFields
		' Same 1-based layout as the temp table array: two filter objects in slots 1 and 2.
		ReDim gacFilterFields(2)
		For l_idx = 1 To CInt(UBound(gacFilterFields))
			gacFilterFields(l_idx) = New MITAREXRptFilterFields
		Next l_idx

		With gacFilterFields(1)
			.DataType = 21
			.TabType = CStr(6)
			.SQLStatement = -1
			' The fragment begins with AND so it reads as an extra condition after an existing
			' WHERE; with a temp table named T it yields " AND pl.practice_id = T.practice_id ",
			' limiting rows to the practices in that table.
			.TempTableSQL = " AND pl.practice_id = " & l_temp_tbl_name & ".practice_id "
			.IncludeFilter = True
		End With

		With gacFilterFields(2)
			.DataType = 21
			.TabType = CStr(73)
			.SQLStatement = -1
			' Same pattern for libraries, matching lm.library_id against the second temp table.
			.TempTableSQL = " AND lm.library_id = " & l_temp_tbl_name2 & ".library_id "
			.IncludeFilter = True
		End With

		'----------------------------
		'	Set up Transaction SQL
		'----------------------------
		gcTrans = New MITAREXTransType
		With gcTrans
			' Init runs before any property is set, so the fields assigned below are set on the
			' freshly initialised object.
			.Init()
			.Trans = "SELECT"
			' The report_properties join is a LEFT JOIN with the report_type test inside ON, so
			' profiles with no memorized report still appear with a null report description; the
			' other tables are comma joined and linked in the WHERE clause.
			.Table = "remittance_profile_mstr rm LEFT JOIN report_properties rp ON (rm.memorized_report_id = rp.report_id AND rp.report_type = " & CStr(17) & "), library_mstr lm, practice_libraries pl, practice p, user_mstr u, user_mstr u2"
			' Each tran_code_mstr subquery turns a stored code id into its description. The user
			' name columns wrap each part in isnull so one missing part does not null the whole
			' value, and GetDBConcat supplies the concatenation operator, giving a value shaped
			' like "Last, First M".
			.Columns = "p.practice_name, lm.description, lm.delete_ind, rm.trans_desc_batch_ind, rm.trans_desc_icn_ind, rm.trans_use_check_date_ind, on_the_fly_ind, force_credit_ind, rm.process_sec_adj_ind, rm.use_cas_ind, rm.match_remaining_bal_ind, rm.match_units_ind, rm.match_modifiers_ind, rm.match_amount_ind, rm.value_code_ind, rm.not_post_neg_adj_ind, rm.override_xover_ind, rm.policy_nbr_ind, rm.enc_pmt_code, (SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_co_code), (SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_cr_code), (SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_oa_code), (SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_pi_code), rm.interest_report_ind, rm.interest_enc_nbr, (SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.interest_enc_trans_id), rp.description, rm.secure_batches_ind, rm.claim_adj_dist_code, rm.create_eob_ind, rm.batch_desc_payer_ind, rm.batch_desc_check_ind, rm.post_zero_pmt_code, rm.not_post_neg_pmt_ind, current_practice_only_ind, force_enc_dist_ind, ignore_claim_id_match_ind, match_cpt4_5_char_ind, isnull(u.last_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ', ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " isnull(u.first_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ' ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " isnull(u.mi,''), lm.create_timestamp, isnull(u2.last_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ', ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " isnull(u2.first_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ' ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " isnull(u2.mi,''), lm.modify_timestamp, rm.discrepancy_adjustment "
			' Sorting by practice then profile name matches the SortOrder values 1 and 2 on the
			' first two columns.
			.OrderBy = "ORDER BY p.practice_name, lm.description"
			' Both lm and pl are limited to library type 'RP'. The creator and modifier joins are
			' plain equalities, so a profile whose created_by or modified_by has no user_mstr row
			' drops out of the report.
			.Where = "WHERE rm.remittance_profile_lib_id = lm.library_id AND lm.library_type = 'RP' AND pl.library_id = lm.library_id AND pl.library_type = 'RP' AND p.practice_id = pl.practice_id AND u.user_id = lm.created_by AND u2.user_id = lm.modified_by "
		End With

		'----------------------------
		'	Set up Column Structure
		'----------------------------
		Erase gacColumns
		' Slots 1 to 43 are used, one per select expression; slot 0 is left unfilled.
		ReDim gacColumns(43)
		For l_idx = 1 To CInt(UBound(gacColumns))
			gacColumns(l_idx) = New MITAREXReportColumns
			' Every column starts with FilterType 6; text columns override it to 1 and the two
			' timestamp columns to 9.
			gacColumns(l_idx).FilterType = 6
		Next l_idx

		' l_idx is reset and incremented after each block, so entries fill slots in the order of
		' the Columns string; after the last block it ends at 44 and is not used again.
		l_idx = 1
		With gacColumns(l_idx)
			.ColumnName = "Prac Name"
			.ColumnWidth = 93
			.FilterColumn = "p.practice_name"
			' Practice name is the only column marked for grouping.
			.ColumnGroupBy = True
			.SortOrder = 1
			.ColumnAlias = 1
			.FilterType = 1
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Name"
			.ColumnWidth = 106
			.FilterColumn = "lm.description"
			.SortOrder = 2
			.ColumnAlias = 259
			.FilterType = 1
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Hid"
			.ColumnWidth = 24
			.ColumnAlign = 1
			.FilterColumn = "lm.delete_ind"
			' FormatCol 45 is given to the indicator columns, while the timestamp columns use 39.
			.FormatCol = 45
			.FilterType = 6
			.ColumnAlias = 492
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Trans Desc Batch Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.trans_desc_batch_ind"
			.FormatCol = 45
			.ColumnAlias = 1860
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Trans Desc ICN Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.trans_desc_icn_ind"
			.FormatCol = 45
			.ColumnAlias = 1861
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Trans Chk Dt Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.trans_use_check_date_ind"
			.FormatCol = 45
			.ColumnAlias = 1862
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "On The Fly Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.on_the_fly_ind"
			.FormatCol = 45
			.ColumnAlias = 1863
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Force Credit Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.force_credit_ind"
			.FormatCol = 45
			.ColumnAlias = 1864
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Sec Adj Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.process_sec_adj_ind"
			.FormatCol = 45
			.ColumnAlias = 1865
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Use CAS Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.use_cas_ind"
			.FormatCol = 45
			.ColumnAlias = 1866
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Match Bal Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.match_remaining_bal_ind"
			.FormatCol = 45
			.ColumnAlias = 1867
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Match Units Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.match_units_ind"
			.FormatCol = 45
			.ColumnAlias = 1891
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Match Mod Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.match_modifiers_ind"
			.FormatCol = 45
			.ColumnAlias = 1868
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Match Amt Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.match_amount_ind"
			.FormatCol = 45
			.ColumnAlias = 1869
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Value Code Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.value_code_ind"
			.FormatCol = 45
			.ColumnAlias = 1870
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Neg Adj Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.not_post_neg_adj_ind"
			.FormatCol = 45
			.ColumnAlias = 1871
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Ignore Crossover Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.override_xover_ind"
			.FormatCol = 45
			.ColumnAlias = 1872
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Policy Nbr Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.policy_nbr_ind"
			.FormatCol = 45
			.ColumnAlias = 1873
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Enc Pmt Dist"
			' Unlike the indicator columns, the code columns such as this one and the claim
			' adjustment and post zero codes get no FormatCol.
			.ColumnWidth = 24
			.FilterColumn = "rm.enc_pmt_code"
			.ColumnAlias = 1874
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Group CO Cd"
			.ColumnWidth = 80
			' The filter expression repeats the selected subquery, so filtering on this column
			' compares the description rather than the stored code id.
			.FilterColumn = "(SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_co_code)"
			.ColumnAlias = 1875
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Group CR Cd"
			.ColumnWidth = 80
			.FilterColumn = "(SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_cr_code)"
			.ColumnAlias = 1876
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Group OA Cd"
			.ColumnWidth = 80
			.FilterColumn = "(SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_oa_code)"
			.ColumnAlias = 1877
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Group PI Cd"
			.ColumnWidth = 80
			.FilterColumn = "(SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.group_pi_code)"
			.ColumnAlias = 1878
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Int Rpt Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.interest_report_ind"
			.FormatCol = 45
			.ColumnAlias = 1879
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Int Enc Nbr"
			.ColumnWidth = 60
			.FilterColumn = "rm.interest_enc_nbr"
			.ColumnAlias = 1880
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Int Enc Trans"
			.ColumnWidth = 80
			.FilterColumn = "(SELECT description FROM tran_code_mstr WHERE tran_code_id = rm.interest_enc_trans_id)"
			.ColumnAlias = 1881
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Report"
			.ColumnWidth = 80
			' This comes from the left joined report_properties table, so it is null when a
			' profile has no memorized report.
			.FilterColumn = "rp.description"
			.ColumnAlias = 1883
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Secure Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.secure_batches_ind"
			.FormatCol = 45
			.ColumnAlias = 1884
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Clm Adj Cd"
			.ColumnWidth = 24
			.FilterColumn = "rm.claim_adj_dist_code"
			.ColumnAlias = 1886
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "EOB Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.create_eob_ind"
			.FormatCol = 45
			.ColumnAlias = 1887
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Batch Pyr Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.batch_desc_payer_ind"
			.FormatCol = 45
			.ColumnAlias = 1888
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Batch Chk Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.batch_desc_check_ind"
			.FormatCol = 45
			.ColumnAlias = 1889
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Post Zero Cd"
			.ColumnWidth = 24
			.FilterColumn = "rm.post_zero_pmt_code"
			.ColumnAlias = 1890
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Neg Pmt Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.not_post_neg_pmt_ind"
			.FormatCol = 45
			.ColumnAlias = 2185
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Current Prac Ind"
			.ColumnWidth = 24
			' The filter expression qualifies the field with rm even though the select list names
			' it without a table alias.
			.FilterColumn = "rm.current_practice_only_ind"
			.FormatCol = 45
			.ColumnAlias = 2235
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Force Enc Dist Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.force_enc_dist_ind"
			.FormatCol = 45
			.ColumnAlias = 2236
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Ignore ClaimID Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.ignore_claim_id_match_ind"
			.FormatCol = 45
			.ColumnAlias = 2281
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Match CPT4 Five Char Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.match_cpt4_5_char_ind"
			.FormatCol = 45
			.ColumnAlias = 2282
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Created By"
			.ColumnWidth = 93
			' The displayed value is the full concatenated name, but filtering uses u.last_name
			' alone, so a filter on this column matches the last name only.
			.FilterColumn = "u.last_name"
			.ColumnAlias = 64
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Crt Dt"
			.ColumnWidth = 58
			.FilterColumn = "lm.create_timestamp"
			.FormatCol = 39
			.ColumnAlias = 201
			' FilterType 9 is set only on the two timestamp columns.
			.FilterType = 9
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Modified By"
			.ColumnWidth = 93
			' As with Created By, filtering uses the modifier's last name while the full name is
			' displayed.
			.FilterColumn = "u2.last_name"
			.ColumnAlias = 204
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Mod Dt"
			.ColumnWidth = 58
			.FilterColumn = "lm.modify_timestamp"
			.FormatCol = 39
			.ColumnAlias = 66
			.FilterType = 9
		End With
		l_idx += 1

		With gacColumns(l_idx)
			.ColumnName = "Discrepancy Adjustment Ind"
			.ColumnWidth = 24
			.FilterColumn = "rm.discrepancy_adjustment"
			.FormatCol = 45
			' The last entry fills slot 43 and pairs with rm.discrepancy_adjustment, the final
			' expression in the Columns string.
			.ColumnAlias = 3144
		End With
		l_idx += 1

' Normal completion falls through to this label as well, so ReRaiseError is called on both the
' success path and the error path.
EXIT_LABEL:
		MITAREXClaimRptsGlobals.gcMisc.ReRaiseError()
		Exit Sub

ERROR_LABEL:
		' The module and procedure names are passed along with Err so the reported message
		' identifies where the failure happened.
		MITAREXClaimRptsGlobals.gcMisc.MMErrorMsg(Err, "modRemitProfile", "NGSetupRemittanceProfile")
		GoTo EXIT_LABEL

	End Sub

End Module
