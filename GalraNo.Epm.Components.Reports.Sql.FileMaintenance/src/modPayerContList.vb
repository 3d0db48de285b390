' Builds the setup for a report that lists each payer attached to the current practice, along with
' its practice settings, contract and linked providers. NGSetupPayerWithContractList fills shared
' global arrays and objects and runs no SQL itself. It creates one temp-table entry and twenty SQL
' steps in gacTransTS: one creates the temp table, one inserts the payer rows, and eighteen
' UPDATEs turn stored ids and codes into readable descriptions. It then builds a select over that
' temp table in gcTrans and 57 report column definitions in gacColumns. Several column definitions
' point back to the UPDATE that fills them.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Playbook
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.FilterFields

Module modPayerContList
    ''' <summary>
    ''' Everything is written into module-level globals (gacTempTbls, gacTransTS, gayFilterSQLType,
    ''' gcTrans, gacColumns), each of them re-dimensioned or replaced here, so this must run before
    ''' anything reads them for this report. The temp table name from GetRptTempTableName("FI") is
    ''' the single link between the CREATE, the INSERT, every UPDATE and the final select.
    ''' </summary>
    Public Sub NGSetupPayerWithContractList()
        ' Any runtime error jumps to L1, which reports it and then joins the normal exit at L0.
        ' Both paths therefore end with gcMisc.ReRaiseError.
        On Error GoTo L1

        Dim i As Short
        Dim j As Short
        ' lSqlStmt is reused for every SQL string and is copied into its gacTransTS slot before it
        ' is overwritten. lSqlStmt1 keeps the temp table name for the whole method.
        Dim lSqlStmt As String
        Dim lSqlStmt1 As String

        ' ReDim to upper bound 1 gives slots 0 and 1, and the loop fills only slot 1. Slot 0 stays
        ' Nothing, matching the 1-based indexing used for every array in this method.
        ReDim gacTempTbls(1)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next
        ' The same name is reused below as the CREATE target, the INSERT and UPDATE target, and
        ' gcTrans.Table, so it must stay in lSqlStmt1 until the select is set up.
        lSqlStmt1 = gcReportMisc.GetRptTempTableName("FI")
        With gacTempTbls(1)
            .TempTblName = lSqlStmt1
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' Twenty slots, one per SQL step: 1 creates the table, 2 inserts, and 3 through 20 are
        ' UPDATEs. Adding a step means raising both bounds here, because gayFilterSQLType is kept
        ' parallel to gacTransTS.
        ReDim gacTransTS(20)
        ReDim gayFilterSQLType(20)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            ' Every statement slot gets the same type value 1. No slot overrides it later in this
            ' method.
            gayFilterSQLType(i) = 1
        Next i

        ' The column list sits between the two gcODBC helper calls. Every description column
        ' (claim_type_desc, contract_desc, last_name and the rest) is nullable and is left out of
        ' the INSERT, so it starts NULL and is filled only by a later UPDATE.
        lSqlStmt = gcODBC.CreateTempTableConversion(lSqlStmt1, Nothing) & " (payer_id uniqueidentifier null, claim_type char(2) null, claim_type_desc varchar(200) null, group_nbr varchar(50) null, " & "group_name varchar(33) null, payer_name varchar(40) null, payer_nbr char(20) null, notify_ind char(1) null, verify_ind char(1) null, precert_ind char(1) null, " & "address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(2) null, zip char(9) null, country_id uniqueidentifier null, county_id uniqueidentifier null, country_desc varchar(100) null, county_desc varchar(100) null, contact varchar(80) null, contact_phone varchar(10) null, contact_fax varchar(10) null, " & "financial_class uniqueidentifier null, financial_class_desc varchar(100) null, ins_type char(2) null, ins_type_desc varchar(200) null, contact_ext char(5) null, plan_nbr varchar(20) null, sig_source char(1) null, sig_source_desc varchar(200) null, " & "medigap_id_nbr char(9) null, bc_plan_code char(30) null, crossover_ind char(1) null, delete_ind char(1) null, create_timestamp datetime null, created_by int null, " & "modify_timestamp datetime null, modified_by int null, medipass_ind char(1) null, kenpak_ind char(1) null, no_edit_ind char(1) null, national_plan_id varchar(80) null, " & "media_type char(1) null, media_type_desc varchar(200) null, def_pay_tran uniqueidentifier null, def_adj_tran uniqueidentifier null, def_pay_tran_desc varchar(40) null, " & "def_adj_tran_desc varchar(40) null, contract_id uniqueidentifier null, contract_desc varchar(50) null, submitter_profile_lib_id uniqueidentifier null, " & "submitter_profile_lib_desc varchar(50) null, ub92_submitter_profile_lib_id uniqueidentifier null, ub92_submitter_profile_lib_des varchar(50) null, " & "transmitter_id char(80) null, ub92_transmitter_id char(80) null, prorate_ind char(1) null, media_type_sec char(1) null, media_type_sec_desc varchar(200) null, " & "media_type_ter char(1) null, media_type_ter_desc varchar(200) null, ub92_fl_51 char(15) null, user_defined1 varchar(40) null, " & "provider_id uniqueidentifier null, last_name varchar(25) null, middle_name varchar(25) null, first_name varchar(25) null, def_copay_amt numeric(19,2) null, disp_override_pol_nbr_ind char(1) null, CoPayResponsibility_Ind char(1) null, reason_code_lib_id uniqueidentifier null, place_of_service_lib_id uniqueidentifier null, reason_code_lib_desc varchar(50) null, place_of_service_lib_desc varchar(50) null, " & "hcfa_payer_alias_name varchar(60) null, ub92_payer_alias_name varchar(60) null, hcfa_rebill_ind char(1) null, ub92_rebill_ind char(1) null, payer_alias_name varchar(60) null, display_ppp_loc_cd_ind char(1) null, pat_ctrl_nbr_digits int null, enc_rate_billing_lib_id uniqueidentifier null, enc_rate_bill_lib_desc varchar(50) null, pat_resp_amt_ind char(1) null)" & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 must be the CREATE because every later slot writes to or reads from this table.
        gacTransTS(1).Sql = lSqlStmt

        ' Practice_payers is inner-joined on the current practice, so payers not attached to this
        ' practice never enter the table. Contract_links is outer-joined, so a payer with no
        ' linked provider still gives one row with provider_id NULL. A contract linked to three
        ' providers gives three rows for that payer. The contact column is first name, a space and
        ' last name, joined with the GetDBConcat operator. PracticeID has each single quote
        ' doubled before it is embedded (a'b becomes a''b), so the literal stays closed.
        lSqlStmt = "INSERT into " & lSqlStmt1 & "(payer_id, claim_type, group_nbr, group_name, " & "payer_name, payer_nbr, " & "notify_ind, verify_ind, precert_ind, address_line_1, address_line_2, city, state, zip, " & "country_id, county_id, contact, contact_phone, contact_fax, " & "financial_class, ins_type, contact_ext, plan_nbr, sig_source, medigap_id_nbr, " & "bc_plan_code, crossover_ind, delete_ind, create_timestamp, created_by, " & "modify_timestamp, modified_by, medipass_ind, kenpak_ind, no_edit_ind, " & "media_type, def_pay_tran, def_adj_tran, contract_id, submitter_profile_lib_id, ub92_submitter_profile_lib_id, transmitter_id, ub92_transmitter_id, prorate_ind, " & "media_type_sec, media_type_ter, ub92_fl_51, user_defined1, provider_id, disp_override_pol_nbr_ind, CoPayResponsibility_Ind, reason_code_lib_id, place_of_service_lib_id, national_plan_id" & ", hcfa_payer_alias_name,ub92_payer_alias_name, hcfa_rebill_ind, ub92_rebill_ind, payer_alias_name, display_ppp_loc_cd_ind, pat_ctrl_nbr_digits, enc_rate_billing_lib_id, pat_resp_amt_ind ) " & "SELECT p.payer_id, p.claim_type, p.group_nbr, p.group_name, " & "p.payer_name, p.payer_nbr, " & "pp.notify_ind, pp.verify_ind, pp.precert_ind, p.address_line_1, p.address_line_2, p.city, p.state, p.zip, " & "p.country_id, p.county_id, p.contact_first_name " & gcODBC.GetDBConcat() & " ' ' " & gcODBC.GetDBConcat() & " p.contact_last_name, p.contact_phone, p.contact_fax, " & "p.financial_class, p.ins_type, p.contact_ext, p.plan_nbr, p.sig_source, p.medigap_id_nbr, " & "p.bc_plan_code, p.crossover_ind, p.delete_ind, p.create_timestamp, p.created_by, " & "p.modify_timestamp, p.modified_by, p.medipass_ind, p.kenpak_ind, p.no_edit_ind, " & "pp.media_type, pp.def_pay_tran, pp.def_adj_tran, pp.contract_id, pp.submitter_profile_lib_id, pp.ub92_submitter_profile_lib_id, pp.transmitter_id, pp.ub92_transmitter_id, pp.prorate_ind, " & "pp.media_type_sec, pp.media_type_ter, pp.ub92_fl_51, pp.user_defined1, cl.provider_id, p.disp_override_pol_nbr_ind, pp.CoPayResponsibility_Ind, reason_code_lib_id, place_of_service_lib_id, p.national_plan_id " & ",pp.hcfa_payer_alias_name,pp.ub92_payer_alias_name, pp.hcfa_rebill_ind, pp.ub92_rebill_ind,p.payer_alias_name,p.display_ppp_loc_cd_ind,p.pat_ctrl_nbr_digits, pp.enc_rate_billing_lib_id, p.pat_resp_amt_ind " & "FROM payer_mstr p INNER JOIN practice_payers pp ON p.payer_id = pp.payer_id " & "and pp.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " & "LEFT OUTER JOIN contract_links cl ON pp.contract_id = cl.contract_id " & "and pp.payer_id = cl.payer_id and cl.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' "

        ' Slot 2 must follow the CREATE and come before every UPDATE, because the UPDATEs change
        ' only rows already present. Each UPDATE reads only id or code columns set by this INSERT
        ' and writes only its own description columns, so slots 3 to 20 do not depend on each
        ' other.
        gacTransTS(2).Sql = lSqlStmt
        ' *** Statement 3
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET contract_desc = description~ def_copay_amt = cm.def_copay_amt FROM contract_mstr cm WHERE " & lSqlStmt1 & ".contract_id = cm.contract_id"
        ' The tilde marks the split between SET assignments and is passed as the separator
        ' argument to OracleUpdateStatementConversion. This is why multi-column SETs in this
        ' method use "~" instead of a comma. Every UPDATE goes through the same call even when it
        ' has only one assignment.
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(3).Sql = lSqlStmt

        ' *** Statement 4
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET def_pay_tran_desc = tr.description FROM tran_code_mstr tr WHERE " & lSqlStmt1 & ".def_pay_tran = tr.tran_code_id"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(4).Sql = lSqlStmt

        ' *** Statement 5
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET def_adj_tran_desc = tr.description FROM tran_code_mstr tr WHERE " & lSqlStmt1 & ".def_adj_tran = tr.tran_code_id"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(5).Sql = lSqlStmt

        ' *** Statement 6
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET last_name = pm.last_name~ middle_name = pm.middle_name~ first_name = pm.first_name FROM provider_mstr pm WHERE " & lSqlStmt1 & ".provider_id = pm.provider_id"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(6).Sql = lSqlStmt

        ' *** Statement 7
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET enc_rate_bill_lib_desc = description FROM library_mstr l WHERE " & lSqlStmt1 & ".enc_rate_billing_lib_id = l.library_id and library_type = 'ER'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(7).Sql = lSqlStmt

        ' *** Statement 8
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET place_of_service_lib_desc = description FROM library_mstr l WHERE " & lSqlStmt1 & ".place_of_service_lib_id = l.library_id and library_type = 'PS'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(8).Sql = lSqlStmt

        ' *** Statement 9
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET reason_code_lib_desc = description FROM library_mstr l WHERE " & lSqlStmt1 & ".reason_code_lib_id = l.library_id and library_type = 'RC'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(9).Sql = lSqlStmt

        ' *** Statement 10
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET submitter_profile_lib_desc = description FROM library_mstr l WHERE " & lSqlStmt1 & ".submitter_profile_lib_id = l.library_id and library_type = 'SU'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(10).Sql = lSqlStmt

        ' *** Statement 11
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET ub92_submitter_profile_lib_des = description FROM library_mstr l WHERE " & lSqlStmt1 & ".ub92_submitter_profile_lib_id = l.library_id and library_type = 'SU'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(11).Sql = lSqlStmt

        ' *** Statement 12
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lSqlStmt1 & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(12).Sql = lSqlStmt

        ' *** Statement 13
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lSqlStmt1 & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(13).Sql = lSqlStmt

        ' *** Statement 14
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET sig_source_desc = ct.description FROM code_tables ct WHERE " & lSqlStmt1 & ".sig_source = ct.code and ct.code_type = 'sign_src'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(14).Sql = lSqlStmt

        ' *** Statement 15
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET claim_type_desc = ct.description FROM code_tables ct WHERE " & lSqlStmt1 & ".claim_type = ct.code and ct.code_type = 'claim_type'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(15).Sql = lSqlStmt

        ' *** Statement 16
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET financial_class_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & lSqlStmt1 & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(16).Sql = lSqlStmt

        ' *** Statement 17
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET ins_type_desc = ct.description FROM code_tables ct WHERE " & lSqlStmt1 & ".ins_type = ct.code and ct.code_type = 'ins_type'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(17).Sql = lSqlStmt

        ' *** Statement 18
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET media_type_desc = ct.description FROM code_tables ct WHERE " & lSqlStmt1 & ".media_type = ct.code and ct.code_type = 'sys_media'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(18).Sql = lSqlStmt

        ' *** Statement 19
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET media_type_sec_desc = ct.description FROM code_tables ct WHERE " & lSqlStmt1 & ".media_type_sec = ct.code and ct.code_type = 'sys_media'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        gacTransTS(19).Sql = lSqlStmt

        ' *** Statement 20
        lSqlStmt = "UPDATE " & lSqlStmt1 & " SET media_type_ter_desc = ct.description FROM code_tables ct WHERE " & lSqlStmt1 & ".media_type_ter = ct.code and ct.code_type = 'sys_media'"
        lSqlStmt = gcODBC.OracleUpdateStatementConversion(lSqlStmt, "~")

        ' This is the last slot. A new lookup needs a new slot, raised bounds at the ReDim above,
        ' and an added SQLStatement reference if a column should point to it.
        gacTransTS(20).Sql = lSqlStmt

        ' A fresh object replaces any earlier gcTrans. Init is called before the properties are
        ' set.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()

            .Trans = "select"
            .Table = lSqlStmt1
            ' The fields run in the same order as the gacColumns entries below. Columns built from
            ' several fields take consecutive fields: city, state and zip; contact_phone and
            ' contact_ext; first, middle and last name. Every description column listed here is
            ' filled by one of the UPDATEs.
            .Columns = "payer_name, payer_nbr, plan_nbr, group_name, group_nbr, " & "address_line_1, address_line_2, city, state, zip, country_desc, county_desc, contact, contact_phone, contact_ext, " & "contact_fax, sig_source_desc, medigap_id_nbr, bc_plan_code, national_plan_id, medipass_ind, kenpak_ind, " & "precert_ind, verify_ind, no_edit_ind, notify_ind, crossover_ind, disp_override_pol_nbr_ind, delete_ind, claim_type_desc, " & "financial_class_desc, ins_type_desc, def_pay_tran_desc, def_adj_tran_desc, " & "submitter_profile_lib_desc, ub92_submitter_profile_lib_des, transmitter_id, ub92_transmitter_id, media_type_desc, media_type_sec_desc, media_type_ter_desc, contract_desc, reason_code_lib_desc, place_of_service_lib_desc, def_copay_amt, first_name, middle_name, " & "last_name, ub92_fl_51, user_defined1, prorate_ind, CoPayResponsibility_Ind, payer_id,hcfa_payer_alias_name,ub92_payer_alias_name, hcfa_rebill_ind, ub92_rebill_ind," & "payer_alias_name,display_ppp_loc_cd_ind,pat_ctrl_nbr_digits, enc_rate_bill_lib_desc, pat_resp_amt_ind "

            ' Nothing is filtered here, because the practice restriction is already applied when
            ' the INSERT fills the table.
            .Where = vbNullString
            ' The sort matches the Payer Name column, the only column given a SortOrder.
            .OrderBy = "order by payer_name"

        End With

        ' Upper bound 57 matches exactly the 57 definitions that follow, in slots 1 to 57. Adding
        ' a column means raising this bound.
        ReDim gacColumns(57)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            ' Every column starts with FilterType 6. Only Def Copay overrides it below.
            gacColumns(i).FilterType = 6
        Next
        ' j is advanced before each With block, so the position of a block decides its slot.
        ' Inserting a block shifts every later column.
        j = 1
        With gacColumns(j)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            ' ColumnAlias is given as a number, not text, for every column in this method.
            .ColumnAlias = 579
            .SortOrder = 1
            ' Payer name is the only column here, besides Fin Class, with its own EmptyText.
            .EmptyText = "<Unknown Payer>"

        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "NEIC/Pyr#"
            .ColumnWidth = 60
            .FilterColumn = "payer_nbr"
            .ColumnAlias = 648
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Plan #"
            .ColumnWidth = 73
            .FilterColumn = "plan_nbr"
            .ColumnAlias = 273
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Group Name"
            .ColumnWidth = 73
            .FilterColumn = "group_name"
            .ColumnAlias = 629
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Group #"
            .ColumnWidth = 73
            .FilterColumn = "group_nbr"
            .ColumnAlias = 630
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
            .ColumnAlias = 9
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "address_line_2"
            .ColumnAlias = 10
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            ' One column covers three fields. FormatCol 77 is applied to the combined value, and
            ' the trailing space in the string is kept as written.
            .FilterColumn = "city, state, zip "
            .FormatCol = 77
            .ColumnAlias = 11
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_desc"
            .ColumnAlias = 16
            ' The SQLStatement value is the gacTransTS index of the UPDATE that fills this column:
            ' slot 12 writes country_desc. Later columns follow the same pattern, for example
            ' county 13, sig source 14 and claim type 15.
            .SQLStatement = "12"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "county_desc"
            .ColumnAlias = 15
            .SQLStatement = "13"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Cont"
            .ColumnWidth = 80
            .FilterColumn = "contact"
            .ColumnAlias = 614
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Cont Phone"
            .ColumnWidth = 80
            ' The phone and its extension form a single column, with FormatCol 12 applied to the
            ' two fields.
            .FilterColumn = "contact_phone, contact_ext"
            .FormatCol = 12
            .ColumnAlias = 1362
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Contact Fax"
            .ColumnWidth = 80
            .FilterColumn = "contact_fax"
            .FormatCol = 5
            .ColumnAlias = 616
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sig"
            .ColumnWidth = 93
            .FilterColumn = "sig_source_desc"
            .ColumnAlias = 633
            .SQLStatement = "14"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Medi #"
            .ColumnWidth = 60
            .FilterColumn = "medigap_id_nbr"
            .ColumnAlias = 632
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "BCBS"
            .ColumnWidth = 33
            .FilterColumn = "bc_plan_code"
            .ColumnAlias = 646
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "National Plan ID"
            .ColumnWidth = 106
            .FilterColumn = "national_plan_id"
            .ColumnAlias = 1453
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "MP"
            .ColumnWidth = 24
            ' Every one-character indicator column in this report uses FormatCol 45. Most of them
            ' also use width 24 and ColumnAlign 1.
            .ColumnAlign = 1
            .FilterColumn = "medipass_ind"
            .ColumnAlias = 656
            .FormatCol = 45
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "KP"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "kenpak_ind"
            .FormatCol = 45
            .ColumnAlias = 647
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Aut"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "precert_ind"
            .FormatCol = 45
            .ColumnAlias = 1452
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ver"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "verify_ind"
            .FormatCol = 45
            .ColumnAlias = 627
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Edt"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "no_edit_ind"
            .ColumnAlias = 657
            .FormatCol = 45
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Not"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "notify_ind"
            .FormatCol = 45
            .ColumnAlias = 626
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Crs"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "crossover_ind"
            .FormatCol = 45
            .ColumnAlias = 658
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "OPN"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "disp_override_pol_nbr_ind"
            .ColumnAlias = 659
            .FormatCol = 45
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "delete_ind"
            .ColumnAlias = 492
            .FormatCol = 45
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Claim Type"
            .ColumnWidth = 80
            .FilterColumn = "claim_type_desc"
            ' The value "15" points to the code_tables claim_type UPDATE.
            .SQLStatement = "15"
            .ColumnAlias = 1450
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .EmptyText = "<Unknown Fin Class>"
            .ColumnAlias = 1449
            .SQLStatement = "16"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ins Type"
            .ColumnWidth = 80
            .FilterColumn = "ins_type_desc"
            .ColumnAlias = 1448
            .SQLStatement = "17"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Def Pay Trans"
            .ColumnWidth = 80
            .FilterColumn = "def_pay_tran_desc"
            .ColumnAlias = 1447
            ' Points to statement 4, the default payment transaction lookup. The next column
            ' points to statement 5.
            .SQLStatement = "4"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Def Adj Trans"
            .ColumnWidth = 80
            .FilterColumn = "def_adj_tran_desc"
            .ColumnAlias = 1446
            .SQLStatement = "5"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sub Lib"
            .ColumnWidth = 80
            .FilterColumn = "submitter_profile_lib_desc"
            .ColumnAlias = 1445
            ' Points to slot 10. The UB92 variant below points to slot 11, and both use library
            ' type 'SU'.
            .SQLStatement = "10"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "UB92 Sub Lib"
            .ColumnWidth = 80
            .FilterColumn = "ub92_submitter_profile_lib_des"
            .ColumnAlias = 1444
            .SQLStatement = "11"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Trans ID"
            .ColumnWidth = 80
            .FilterColumn = "transmitter_id"
            .ColumnAlias = 664
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "UB92 Trans ID"
            .ColumnWidth = 80
            .FilterColumn = "ub92_transmitter_id"
            .ColumnAlias = 665
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Med"
            .ColumnWidth = 80
            .FilterColumn = "media_type_desc"
            .ColumnAlias = 1443
            ' Media columns point to slots 18, 19 and 20, in primary, secondary, tertiary order.
            .SQLStatement = "18"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Sec Med"
            .ColumnWidth = 80
            .FilterColumn = "media_type_sec_desc"
            .SQLStatement = "19"
            .ColumnAlias = 667
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Ter Med"
            .ColumnWidth = 80
            .FilterColumn = "media_type_ter_desc"
            .SQLStatement = "20"
            .ColumnAlias = 1442
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Mgd Care Cont"
            .ColumnWidth = 80
            .FilterColumn = "contract_desc"
            ' contract_desc is filled by statement 3, together with def_copay_amt.
            .ColumnAlias = 1303
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Rsn Cd Lib"
            .ColumnWidth = 0
            .FilterColumn = "reason_code_lib_desc"
            .ColumnAlias = 1441
            ' Points to slot 9, the 'RC' library lookup. The next column points to slot 8, the
            ' 'PS' lookup.
            .SQLStatement = "9"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Place Of Serv"
            .ColumnWidth = 0
            .FilterColumn = "place_of_service_lib_desc"
            .ColumnAlias = 1440
            .SQLStatement = "8"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Def Copay"
            .ColumnWidth = 0
            .ColumnAlign = 2
            .FilterColumn = "def_copay_amt"
            .FormatCol = 11
            .ColumnAlias = 1324
            ' Def Copay is the only numeric money field, declared numeric(19,2). It is the only
            ' column that sets FilterType 5, plus FormatCol 11 and ColumnAlign 2.
            .FilterType = 5
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Part Providers"
            .ColumnWidth = 106
            ' The filter uses last, first, middle order, while SQLColumn gives first, middle,
            ' last. That second order matches how the select list brings the three fields.
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            ' Only this column sets RepeatColumn. It is the column whose value differs between the
            ' rows one payer can get from the contract_links join.
            .RepeatColumn = True
            .FormatCol = 16
            .ColumnAlias = 94
            ' Slot 6 fills these name parts from provider_mstr.
            .SQLStatement = "6"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "UB"
            .ColumnWidth = 60
            .FilterColumn = "ub92_fl_51"
            .ColumnAlias = 1439
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "User Defined"
            .ColumnWidth = 0
            .FilterColumn = "user_defined1"
            .ColumnAlias = 1438
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pro"
            .ColumnWidth = 24
            .ColumnAlign = 1
            .FilterColumn = "prorate_ind"
            .FormatCol = 45
            .ColumnAlias = 673
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Co Resp"
            .ColumnWidth = 0
            .ColumnAlign = 1
            .FilterColumn = "CoPayResponsibility_Ind"
            .FormatCol = 45
            .ColumnAlias = 1437
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Payer ID"
            ' payer_id is the only column that sets DrillColumn and the only one given width -1.
            ' It is also why payer_id is in the select list.
            .ColumnWidth = -1
            .FilterColumn = "payer_id"
            .DrillColumn = True
            .ColumnAlias = 872
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "HCFA Payer Alias Nm"
            .ColumnWidth = 93
            .FilterColumn = "hcfa_payer_alias_name"
            .ColumnAlias = 1436
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "UB92 Payer Alias Nm"
            .ColumnWidth = 93
            .FilterColumn = "ub92_payer_alias_name"
            .ColumnAlias = 1435
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "HCFA Rebill Ind"
            .ColumnWidth = 24
            .FilterColumn = "hcfa_rebill_ind"
            .FormatCol = 45
            .ColumnAlias = 1434
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "UB92 Rebill Ind"
            .ColumnWidth = 24
            .FilterColumn = "ub92_rebill_ind"
            .FormatCol = 45
            .ColumnAlias = 1433
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Payer Alias Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_alias_name"
            .ColumnAlias = 1432
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "PPP Loc Cd Ind"
            .ColumnWidth = 24
            .FilterColumn = "display_ppp_loc_cd_ind"
            .FormatCol = 45
            .ColumnAlias = 1431
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "PCN length"
            .ColumnWidth = 27
            .FilterColumn = "pat_ctrl_nbr_digits"
            .ColumnAlias = 1430
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Enc Rate Lib"
            .ColumnWidth = 106
            .FilterColumn = "enc_rate_bill_lib_desc"
            .ColumnAlias = 1429
            ' Points to slot 7, the 'ER' library lookup that fills enc_rate_bill_lib_desc.
            .SQLStatement = "7"
        End With
        j = j + 1
        With gacColumns(j)
            .ColumnName = "Pat Resp AMT Ind"
            .ColumnWidth = 24
            .FilterColumn = "pat_resp_amt_ind"
            .FormatCol = 45
            ' This is the 57th and last column, filling the top slot of gacColumns.
            .ColumnAlias = 2214
        End With
        ' j ends at 58 and is not used after this.
        j = j + 1
' The success path falls through to here, and the error path comes back here from L1.
L0:
        gcMisc.ReRaiseError()
        ' Exit Sub keeps the success path from running into the error handler below.
        Exit Sub
L1:
        ' The module and method names passed here identify where the error came from. Control then
        ' returns to L0.
        gcMisc.MMErrorMsg(Err, "modPayerContList", "NGSetupPayerWithContractList")
        GoTo L0
    End Sub
End Module
