' Builds, in module-level globals, everything a provider-by-payer listing report needs before it
' runs: five temp-table descriptors, sixteen SQL statements with matching filter types, two filter
' fields, the final select definition and fifty-nine report columns. Statement 1 creates a session
' temp table. Statement 2 fills it from a join of the provider practice, payer, provider master,
' CPT4 and provider-type tables. Statements 3 through 16 fill its description columns by joining
' back to lookup tables on the ids copied in. The select in gcTrans then reads that temp table in
' practice and last-name order, and gacColumns describes how each selected field is headed,
' formatted and filtered.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables


''' <summary>
''' Holds no state of its own. The routine writes only to shared globals (gacTempTbls, gacTransTS,
''' gayFilterSQLType, gacFilterFields, gcTrans, gacColumns), so calling it again replaces whatever
''' an earlier report setup left in them.
''' </summary>
Friend Module modProviderGrpList
    ''' <summary>
    ''' Every descriptor it fills is created fresh with New. It calls gcODBC.GetPracticePref twelve
    ''' times, once per numbered provider-type flag, so the headings of columns 37 to 48 reflect the
    ''' practice preferences at the moment of the call.
    ''' </summary>
    Public Sub NGSetupProviderGroupList()
        ' Scratch buffer for SQL text; each statement is built from a fresh assignment to it and
        ' then copied into its gacTransTS slot, so no text carries over between statements.
        Dim lcTran2 As String
        ' Despite its name, this is the 1-based index of the next report column to fill, advanced
        ' once per column; after column 59 it ends at 60.
        Dim liTransCount As Short
        ' Holds the practice-preference heading for one numbered provider-type flag at a time and
        ' is reused for all twelve.
        Dim Provpreftype As String
        Dim i As Short
        Dim lcTmpTable As String
        Dim lcTmpTableLoc As String
        Dim lcTmpTableProvPrac As String
        Dim lcTmpTableL1 As String
        Dim lcTmpTableL2 As String
        ' ReDim gives indices 0 through 5 and the loop fills 1 through 5, so element 0 stays
        ' Nothing and only the 1-based slots hold descriptors.
        gacTempTbls = Nothing
        ReDim gacTempTbls(5)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i
        ' Each name comes from GetRptTempTableName with a two-letter code, one per table. The FI
        ' name is embedded in all sixteen statements and the select; the PR and LO names reach the
        ' filter fragments further down.
        lcTmpTable = gcReportMisc.GetRptTempTableName("FI")
        lcTmpTableProvPrac = gcReportMisc.GetRptTempTableName("PR")
        lcTmpTableLoc = gcReportMisc.GetRptTempTableName("LO")
        lcTmpTableL1 = gcReportMisc.GetRptTempTableName("L1")
        lcTmpTableL2 = gcReportMisc.GetRptTempTableName("L2")

        ' Each descriptor pairs a generated name with a Temptables type. Of the five, only the
        ' practice filter table sets TempTblAll to False; the other four set it True.
        With gacTempTbls(CONSTTBLMAIN)
            .TempTblName = lcTmpTable
            .TempTblType = Temptables.FILEMAINTLOOKUP
            .TempTblAll = True
        End With
        With gacTempTbls(CONSTTBLLOC)
            .TempTblName = lcTmpTableLoc
            .TempTblType = Temptables.PROVLOCFILTER
            .TempTblAll = True
        End With
        With gacTempTbls(CONSTTBLPRAC)
            .TempTblName = lcTmpTableProvPrac
            .TempTblType = Temptables.PROVPRACFILTER
            .TempTblAll = False
        End With
        With gacTempTbls(CONSTTBLL1)
            .TempTblName = lcTmpTableL1
            .TempTblType = Temptables.PROVL1FILTER
            .TempTblAll = True
        End With
        With gacTempTbls(CONSTTBLL2)
            .TempTblName = lcTmpTableL2
            .TempTblType = Temptables.PROVL2FILTER
            .TempTblAll = True
        End With

        ' Both arrays get indices 0 to 16 and are filled in the same loop, so statement slot i
        ' lines up with filter-type slot i. Every slot from 1 to 16 gets
        ' SQLTYPE_SELECTFROM_CRITERIA, and slot 0 of both stays unset.
        gacTransTS = Nothing
        ReDim gacTransTS(16)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(16)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = SQLTYPE_SELECTFROM_CRITERIA
        Next i


        ' The DDL is wrapped between the prefix from CreateTempTableConversion and the
        ' CreateTempTableOnCommitPreserveRows suffix. Only practice_id, eff_date and exp_date are
        ' NOT NULL, so statement 2 has to supply those three on every row or the insert fails.
        ' Every description column starts null and is left for statements 3 to 16.
        lcTran2 = gcODBC.CreateTempTableConversion(lcTmpTable, Nothing) & _
                  "  (practice_id char(4) not null, practice_name varchar(40) null, location_id uniqueidentifier null, location_name varchar(40) null, first_name varchar(25) null, middle_name varchar(25) null, last_name varchar(25) null, display_as varchar(75) null, provider_id uniqueidentifier null, attending_ind char(1) null, delete_ind char(1) null, dea_nbr char(15) null, license_nbr varchar(50) null, default_payer_ind char(1) null, tax_id_nbr char(15) null, provider_type_id uniqueidentifier null, prov_type_desc varchar(100) null, specialty char(5) null, spec_type_desc varchar(40) null, group_payer_id uniqueidentifier null, group_payer_name varchar(40) null, provider_nbr char(50) null, group_id uniqueidentifier null, group_name varchar(40) null, name_org varchar(60) null, address_line_1 varchar(55) null, address_line_2 varchar(55) null, city varchar(35) null, state char(3) null, zip char(9) null, county_id uniqueidentifier null, county_desc varchar(100) null, country_id uniqueidentifier null, country_desc varchar(100) null, email_address char(80) null, service_item_lib_id uniqueidentifier null, sim_exception_id uniqueidentifier null, sie_description varchar(40) null, contract_id uniqueidentifier null, contract_exception_id uniqueidentifier null, ce_description varchar(40) null, location_subgrouping1_id uniqueidentifier null, location_subgrouping2_id uniqueidentifier null, location_subgrouping1_desc varchar(100) null, location_subgrouping2_desc varchar(100) null, cpt4_provider_nbr char(15) null, from_cpt4_code_id char(13) null, to_cpt4_code_id char(13) null, provider_type_referring_ind char(1) null, provider_type_pcp_ind char(1) null, provider_type_admitting_ind char(1) null, provider_type_1_consulting_ind char(1) null, provider_type_2_consulting_ind char(1) null, provider_type_supervising_ind char(1) null, provider_type_provider1_ind char(1) null, provider_type_provider2_ind char(1) null, provider_type_provider3_ind char(1) null, provider_type_provider4_ind char(1) null, provider_type_provider5_ind char(1) null, provider_type_provider6_ind char(1) null, provider_type_provider7_ind char(1) null, provider_type_provider8_ind char(1) null, provider_type_provider9_ind char(1) null, provider_type_provider10_ind char(1) null, provider_type_provider11_ind char(1) null, provider_type_provider12_ind char(1) null, prov_sig_ind char(1) null, submitter_group_id uniqueidentifier null, submitter_group_desc char(50) null, require_supervisor_ind char(1) null, national_provider_id char(10) null " & _
                  ", eff_date varchar(8) not null " & _
                  ", exp_date varchar(8) not null" & _
                  ", enable_supervise_bill_ind char(1) null" & _
                  ", supervise_exception_ind char(1) null" & _
                  ", nonperson_ind char(1) null" & _
                  ", bill_ssn_ind char(1) null" & _
                  ")" & _
                    gcODBC.CreateTempTableOnCommitPreserveRows
        ' Slot 1 holds the DDL; slots 2 to 16 all name lcTmpTable and need the table it creates.
        gacTransTS(1).Sql = lcTran2

        ' The column list is matched to the SELECT below by position, not by name. display_as
        ' takes pm.description, license_nbr takes ppm.lic_nbr, specialty takes ppm.specialty_code,
        ' group_payer_id takes ppp.payer_id and cpt4_provider_nbr takes pppc.provider_nbr. Adding
        ' a field means inserting it at the same position in both lists.
        lcTran2 = "INSERT into " & lcTmpTable & _
                  "(practice_id, location_id, first_name, middle_name, last_name, display_as, provider_id, attending_ind, delete_ind, dea_nbr, license_nbr, tax_id_nbr, provider_type_id, specialty, group_payer_id, provider_nbr, group_id, name_org, address_line_1, address_line_2, city, state, zip, county_id, country_id, email_address, service_item_lib_id, sim_exception_id, contract_id, contract_exception_id, cpt4_provider_nbr, from_cpt4_code_id, to_cpt4_code_id, provider_type_referring_ind, provider_type_pcp_ind, provider_type_admitting_ind, provider_type_1_consulting_ind, provider_type_2_consulting_ind, provider_type_supervising_ind, provider_type_provider1_ind, provider_type_provider2_ind, provider_type_provider3_ind, provider_type_provider4_ind, provider_type_provider5_ind, provider_type_provider6_ind, provider_type_provider7_ind, provider_type_provider8_ind, provider_type_provider9_ind, provider_type_provider10_ind, provider_type_provider11_ind, provider_type_provider12_ind, default_payer_ind, prov_sig_ind, submitter_group_id, require_supervisor_ind, national_provider_id, eff_date, exp_date, enable_supervise_bill_ind, supervise_exception_ind, nonperson_ind, bill_ssn_ind " & _
                   " ) "
        ' Values are drawn from five aliases: ppm, pm and ppp from the inner joins, and pppc and
        ' ppt from the outer joins. Anything read through pppc or ppt arrives as null when the
        ' outer join finds no match.
        lcTran2 = lcTran2 & "SELECT ppm.practice_id, ppp.location_id, pm.first_name, pm.middle_name, pm.last_name, pm.description, pm.provider_id, ppm.attending_ind, pm.delete_ind, ppm.dea_nbr, ppm.lic_nbr, ppm.tax_id_nbr, ppm.provider_type_id, ppm.specialty_code, ppp.payer_id, ppp.provider_nbr, ppp.group_id, ppp.name_org, ppp.address_line_1, ppp.address_line_2, ppp.city, ppp.state, ppp.zip, ppp.county_id, ppp.country_id, pm.email_address, ppp.service_item_lib_id, ppp.sim_exception_id, ppp.contract_id, ppp.contract_exception_id, pppc.provider_nbr, pppc.from_cpt4_code_id, pppc.to_cpt4_code_id, provider_type_referring_ind, pm.provider_type_pcp_ind, pm.provider_type_admitting_ind, pm.provider_type_1_consulting_ind, pm.provider_type_2_consulting_ind, ppm.provider_type_supervising_ind, ppt.provider_type_provider1_ind, ppt.provider_type_provider2_ind, ppt.provider_type_provider3_ind, ppt.provider_type_provider4_ind, ppt.provider_type_provider5_ind, ppt.provider_type_provider6_ind, ppt.provider_type_provider7_ind, ppt.provider_type_provider8_ind, ppt.provider_type_provider9_ind, ppt.provider_type_provider10_ind, ppt.provider_type_provider11_ind, ppt.provider_type_provider12_ind, ppp.default_payer_ind, ppm.prov_sig_ind, ppp.submitter_group_id, ppm.require_supervisor_ind, pm.national_provider_id, ppp.eff_date, ppp.exp_date, ppm.enable_supervise_bill_ind, ppp.supervise_exception_ind, ppm.nonperson_ind, ppp.bill_ssn_ind  "
        ' The two inner joins drop a payer row that has no matching provider_practice_mstr or
        ' provider_mstr row. The CPT4 outer join matches on all six payer-row keys, including both
        ' dates. A payer row with three CPT4 ranges therefore yields three temp rows, and one with
        ' none yields a single row with null CPT4 fields. provider_practice_types is joined on
        ' practice and provider only, so each matching row attaches to every payer row of that
        ' provider in that practice.
        lcTran2 = lcTran2 & "FROM provider_practice_mstr ppm " & _
            "INNER JOIN provider_practice_payers ppp " & _
            "ON ppm.practice_id = ppp.practice_id " & _
                "AND ppm.provider_id = ppp.provider_id  " & _
           "INNER JOIN provider_mstr pm " & _
           "ON ppm.provider_id = pm.provider_id  " & _
           "LEFT OUTER JOIN provider_pract_payer_cpt4 pppc " & _
           "ON ppp.practice_id = pppc.practice_id " & _
                "AND ppp.provider_id = pppc.provider_id " & _
                "AND ppp.location_id = pppc.location_id " & _
                "AND ppp.payer_id = pppc.payer_id " & _
                "AND ppp.eff_date = pppc.eff_date " & _
                "AND ppp.exp_date = pppc.exp_date  " & _
           "LEFT OUTER JOIN provider_practice_types ppt " & _
           "ON ppp.practice_id = ppt.practice_id " & _
                "AND ppp.provider_id = ppt.provider_id "
        ' A payer row is kept when its suspension date is blank or null, or when it is
        ' after today. Today is rendered as an eight-character YYYYMMDD string and compared
        ' as text with suspended_eff_date. Text order matches date order only while both sides
        ' are fixed-width year-month-day digits.
        lcTran2 = lcTran2 & _
            "WHERE (ppp.suspended_eff_date > " & gcODBC.GetDBConvert("getdate()", "char(8)", "YYYYMMDD") & " OR " & _
                     gcODBC.GetDBIsBlankOrNull("ppp.suspended_eff_date") & ") "

        gacTransTS(2).Sql = lcTran2
        ' mstr_lists holds several kinds of entries, and the mstr_list_type condition picks the
        ' kind. Statements 9, 10, 14 and 16 use the same table with other type values. A row whose
        ' id is null or matches no entry keeps a null description. Like most of the UPDATE ...
        ' FROM statements here, the text is passed through OracleUpdateStatementConversion with
        ' Chr(126) before it is stored.
        lcTran2 = "UPDATE " & lcTmpTable & " SET prov_type_desc = ml.mstr_list_item_desc " & _
                    "FROM mstr_lists ml " & _
                    "WHERE " & lcTmpTable & ".provider_type_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_type'"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(3).Sql = lcTran2
        ' Matches the code that statement 2 copied from ppm.specialty_code into the specialty
        ' column against specialty_mstr.specialty_code.
        lcTran2 = "UPDATE " & lcTmpTable & " SET spec_type_desc = sm.description FROM specialty_mstr sm WHERE " & _
                 lcTmpTable & ".specialty = sm.specialty_code"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(4).Sql = lcTran2

        ' Statements 5 and 6 write the same column. This one labels every row with
        ' default_payer_ind 'Y' as 'Default'. Run in slot order, statement 6 then overwrites
        ' group_payer_name with payer_mstr.payer_name wherever group_payer_id matches a payer. So
        ' a default row whose payer_id exists in payer_mstr ends with the payer's name, and
        ' 'Default' survives only where no payer matches. This is the only UPDATE with no FROM
        ' join and the only one not passed through OracleUpdateStatementConversion.
        lcTran2 = "UPDATE " & _
                 lcTmpTable & " SET group_payer_name = 'Default' WHERE default_payer_ind = 'Y' "

        gacTransTS(5).Sql = lcTran2

        lcTran2 = "UPDATE " & lcTmpTable & " SET group_payer_name = p.payer_name FROM payer_mstr p WHERE " & _
                 lcTmpTable & ".group_payer_id = p.payer_id"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(6).Sql = lcTran2

        ' group_id came from the payer row in statement 2, so the group name can differ between
        ' payer rows of the same provider.
        lcTran2 = "UPDATE " & lcTmpTable & " SET group_name = gm.description FROM group_mstr gm WHERE " & _
                lcTmpTable & ".group_id = gm.group_id"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(7).Sql = lcTran2

        ' Here the alias pm names the practice table, not provider_mstr as in statement 2. Each
        ' statement is separate text, so the two uses do not clash.
        lcTran2 = "UPDATE " & lcTmpTable & " SET practice_name = pm.practice_name FROM practice pm WHERE " & _
                  lcTmpTable & ".practice_id = pm.practice_id"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))
        gacTransTS(8).Sql = lcTran2

        lcTran2 = "UPDATE " & lcTmpTable & " SET county_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & _
                lcTmpTable & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(9).Sql = lcTran2

        ' Same mstr_lists lookup as the county statement, with the type value 'country' and the
        ' country_id copied from the payer row.
        lcTran2 = "UPDATE " & lcTmpTable & " SET country_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & _
                   lcTmpTable & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(10).Sql = lcTran2

        ' The three SET assignments are separated by Chr(126), a tilde, rather than by commas; the
        ' same character is passed to OracleUpdateStatementConversion as its second argument.
        ' Statements 14 and 16 match on the subgrouping ids written here, so this statement has to
        ' execute before them or both subgrouping descriptions stay null.
        lcTran2 = "UPDATE " & lcTmpTable & " SET location_name = loc.location_name" & _
               Chr(126) & " location_subgrouping1_id = loc.location_subgrouping1_id" & _
                Chr(126) & " location_subgrouping2_id = loc.location_subgrouping2_id FROM location_mstr loc WHERE " & _
                   lcTmpTable & ".location_id = loc.location_id "
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(11).Sql = lcTran2


        ' The description is looked up on the pair of service_item_lib_id and sim_exception_id
        ' copied from the payer row. A row that matches on only one of the two keeps a null
        ' sie_description.
        lcTran2 = "UPDATE " & lcTmpTable & " SET sie_description = sie.description FROM sim_exception sie WHERE " & _
            lcTmpTable & ".service_item_lib_id = sie.service_item_lib_id and " & _
            lcTmpTable & ".sim_exception_id = sie.sim_exception_id"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(12).Sql = lcTran2

        ' Same two-key pattern as the SIM exception lookup, on contract_id and
        ' contract_exception_id; both must match for ce_description to be set.
        lcTran2 = "UPDATE " & lcTmpTable & " SET ce_description = ce.description FROM contract_exception ce WHERE " & _
            lcTmpTable & ".contract_id = ce.contract_id and " & _
            lcTmpTable & ".contract_exception_id = ce.contract_exception_id"
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(13).Sql = lcTran2

        ' Both subgrouping levels use the same mstr_list_type 'location_subgrouping'. They differ
        ' only in which id column, written by statement 11, is matched.
        lcTran2 = "UPDATE " & lcTmpTable & " SET location_subgrouping1_desc = ml.mstr_list_item_desc "
        lcTran2 = lcTran2 & "FROM mstr_lists ml "
        lcTran2 = lcTran2 & _
            "WHERE " & lcTmpTable & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "

        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))
        gacTransTS(14).Sql = lcTran2

        ' Submitter groups are resolved against library_mstr.library_id rather than mstr_lists;
        ' submitter_group_id came from the payer row in statement 2.
        lcTran2 = "UPDATE " & lcTmpTable & " SET submitter_group_desc = lm.description FROM library_mstr lm WHERE " & _
                   lcTmpTable & ".submitter_group_id = lm.library_id "
        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))

        gacTransTS(15).Sql = lcTran2

        ' Mirrors statement 14 for the second subgrouping id. A row whose location had no second
        ' subgrouping id keeps a null description here.
        lcTran2 = "UPDATE " & lcTmpTable & " SET location_subgrouping2_desc = ml.mstr_list_item_desc "
        lcTran2 = lcTran2 & "FROM mstr_lists ml "
        lcTran2 = lcTran2 & _
            "WHERE " & lcTmpTable & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping'"

        lcTran2 = gcODBC.OracleUpdateStatementConversion(lcTran2, Chr(126))
        gacTransTS(16).Sql = lcTran2


        ' Two filter fields, at indices 1 and 2, with index 0 left unset. Each TempTableSQL is an
        ' AND fragment that joins a filter temp table to an alias from statement 2: the practice
        ' filter compares ppm.practice_id with the PR table, and the location filter compares
        ' ppp.location_id with the LO table. Of the sixteen statements, only statement 2 defines
        ' the ppm and ppp aliases.
        gacFilterFields = Nothing
        ReDim gacFilterFields(2)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New MITAREXRptFilterFields
        Next i

        With gacFilterFields(1)
            .DataType = LABEL_TYPE_RANGE_SELECT
            .TabType = FILEMAINTPROVIDER
            .SQLStatement = FETCH_TEMPTABLE_DATA
            .TempTableSQL = "AND ppm.practice_id = " & lcTmpTableProvPrac & ".practice_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(2)
            .DataType = LABEL_TYPE_RANGE_SELECT
            .TabType = Temptables.FILEMAINTLOCATION
            .SQLStatement = FETCH_TEMPTABLE_DATA
            .TempTableSQL = "AND ppp.location_id = " & lcTmpTableLoc & ".location_id "
            .IncludeFilter = True
        End With

        ' The final select reads the temp table, not the base tables, and sorts by practice_name
        ' then last_name. Its Columns list follows the order of the report columns below, except
        ' that the single Name column accounts for first_name, middle_name and last_name. That
        ' gives 61 selected fields for 59 columns.
        gcTrans = New MITAREXTransType
        With gcTrans
            .Init()
            .Trans = "select"

            .Table = lcTmpTable
            .Columns = "practice_name, location_name, location_subgrouping1_desc, location_subgrouping2_desc, first_name, middle_name, last_name, display_as, attending_ind, delete_ind, dea_nbr, license_nbr, tax_id_nbr, prov_type_desc, spec_type_desc, group_payer_name, provider_nbr, from_cpt4_code_id, to_cpt4_code_id, cpt4_provider_nbr, group_name, sie_description, ce_description, name_org, address_line_1, address_line_2, city, state, zip, county_desc, country_desc, email_address, provider_type_referring_ind, provider_type_pcp_ind, provider_type_admitting_ind, provider_type_1_consulting_ind, provider_type_2_consulting_ind, provider_type_supervising_ind, provider_type_provider1_ind, provider_type_provider2_ind, provider_type_provider3_ind, provider_type_provider4_ind, provider_type_provider5_ind, provider_type_provider6_ind, provider_type_provider7_ind, provider_type_provider8_ind, provider_type_provider9_ind, provider_type_provider10_ind, provider_type_provider11_ind, provider_type_provider12_ind, provider_id, prov_sig_ind, submitter_group_desc, require_supervisor_ind, national_provider_id, eff_date, exp_date, enable_supervise_bill_ind, supervise_exception_ind, nonperson_ind, bill_ssn_ind "
            .OrderBy = "order by practice_name, last_name"

        End With

        ' Slots 1 to 59 are filled in display order by the blocks below, each block advancing
        ' liTransCount. The loop first gives every column SETUPREPORTS_NO_FILTER, so only columns
        ' that override FilterType get a filter box: range boxes on columns 1 to 4 and date boxes
        ' on 54 and 55. The last block writes slot 59, so adding a column means enlarging this
        ' ReDim.
        gacColumns = Nothing
        ReDim gacColumns(59)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = SETUPREPORTS_NO_FILTER
        Next i

        liTransCount = 1
        ' Practice name is a group-by column with sort order 1. The provider Name column (5) has
        ' sort order 2, and Loc Name (2) has sort order 3.
        With gacColumns(liTransCount)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .ColumnGroupBy = True
            .SortOrder = 1
            .ColumnType = CHECKBOX_COLUMN
            .ColumnAlias = PRAC_NAME_TEXT
            .FilterType = SETUPREPORTS_RANGE_BOX
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Loc Name"
            .ColumnWidth = 93
            .FilterColumn = "location_name"
            .ColumnAlias = LOC_NAME_TEXT
            .SortOrder = 3
            .FilterType = SETUPREPORTS_RANGE_BOX
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            ' The heading comes from MMGetLocationSubGrp1Name() at setup time, so it shows
            ' whatever that call returns then. The displayed value is the description filled by
            ' statement 14.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .ColumnAlias = LOCATION_SUBGROUP1_NAME
            .SQLStatement = CStr(FETCH_MULTI_GRP1_LOW)
            .FilterType = SETUPREPORTS_RANGE_BOX
        End With
        liTransCount = liTransCount + 1


        With gacColumns(liTransCount)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .ColumnAlias = LOCATION_SUBGROUP2_NAME
            .SQLStatement = CStr(FETCH_MULTI_GRP2_LOW)
            .FilterType = SETUPREPORTS_RANGE_BOX
        End With
        liTransCount = liTransCount + 1

        ' FilterColumn lists last, first, middle, while SQLColumn lists first, middle, last. The
        ' gcTrans select list carries the three names in the SQLColumn order.
        With gacColumns(liTransCount)
            .ColumnName = "Name"
            .ColumnWidth = 106
            .FilterColumn = "last_name, first_name, middle_name"
            .SQLColumn = "first_name, middle_name, last_name"
            .ColumnGroupBy = True
            .SortOrder = 2
            .ColumnGroupBy = True
            .FormatCol = MASK_STRING
            .ColumnAlias = PROV_LNAME_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Display As"
            .ColumnWidth = 80
            .FilterColumn = "display_as"
            .ColumnAlias = DISPLAY_AS_TEXT
        End With
        liTransCount = liTransCount + 1

        ' attending_ind and delete_ind are single-character flags copied by statement 2; both are
        ' shown through MASK_YN and centered.
        With gacColumns(liTransCount)
            .ColumnName = "Rend"
            .ColumnWidth = 24
            .ColumnAlign = CLASSIC_HCENTER
            .FilterColumn = "attending_ind"
            .FilterType = SETUPREPORTS_NO_FILTER
            .FormatCol = MASK_YN
            .ColumnAlias = RENDER_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = CLASSIC_HCENTER
            .FilterColumn = "delete_ind"
            .FormatCol = MASK_YN
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = HIDDEN_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "DEA #"
            .ColumnWidth = 76
            .FilterColumn = "dea_nbr"
            .ColumnAlias = DEA_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "State Lic #"
            .ColumnWidth = 73
            .FilterColumn = "license_nbr"
            .ColumnAlias = STATE_LIC_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Tax ID #/SSN"
            .ColumnWidth = 73
            .FilterColumn = "tax_id_nbr"
            .ColumnAlias = TAX_ID_TEXT
        End With
        liTransCount = liTransCount + 1

        ' Displays the description filled by statement 3 and names a provider-type fetch constant
        ' as its SQLStatement; its FilterType is still SETUPREPORTS_NO_FILTER.
        With gacColumns(liTransCount)
            .ColumnName = "Prov Type"
            .ColumnWidth = 80
            .FilterColumn = "prov_type_desc"
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = PROV_TYPE_TEXT
            .SQLStatement = FETCH_MULTI_PROVTYPE_LOW
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Specialty"
            .ColumnWidth = 93
            .FilterColumn = "spec_type_desc"
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = SPECIALTY_TEXT
            .SQLStatement = FETCH_MULTI_SPEC_LOW
        End With
        liTransCount = liTransCount + 1

        ' The SQLStatement joins the low and high payer fetch constants into one string with a
        ' comma. From this column through Email Addr (30), every column sets RepeatColumn True;
        ' elsewhere only Supv Exc Ind (57) does.
        With gacColumns(liTransCount)
            .ColumnName = "Grp Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "group_payer_name"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = GROUP_PAYER_TEXT
            .SQLStatement = FETCH_MULTI_PAYER_LOW & "," & FETCH_MULTI_PAYER_HIGH
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Provider #"
            .ColumnWidth = 76
            .FilterColumn = "provider_nbr"
            .RepeatColumn = True
            .ColumnAlias = PROVIDER_NBR_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "From CPT4 ID"
            .ColumnWidth = 76
            .FilterColumn = "from_cpt4_code_id"
            .RepeatColumn = True
            .ColumnAlias = PROVLIST_FROM_CPT4_CODE
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "To CPT4 ID"
            .ColumnWidth = 76
            .FilterColumn = "to_cpt4_code_id"
            .RepeatColumn = True
            .ColumnAlias = PROVLIST_TO_CPT4_CODE
        End With
        liTransCount = liTransCount + 1

        ' cpt4_provider_nbr comes from the outer-joined CPT4 table. On payer rows without a CPT4
        ' range, this column and the two CPT4 code columns before it are null.
        With gacColumns(liTransCount)
            .ColumnName = "Ovr Provider #"
            .ColumnWidth = 76
            .FilterColumn = "cpt4_provider_nbr"
            .RepeatColumn = True
            .ColumnAlias = PROVLIST_OVR_PROVIDER_NBR
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Group Name"
            .ColumnWidth = 93
            .FilterColumn = "group_name"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = GROUP_NAME_TEXT
            .SQLStatement = FETCH_MULTI_GROUP_LOW
        End With
        liTransCount = liTransCount + 1


        ' Shows sie_description, which statement 12 sets only when both of its keys match.
        With gacColumns(liTransCount)
            .ColumnName = "SIM Exc"
            .ColumnWidth = 0
            .FilterColumn = "sie_description"
            .RepeatColumn = True
            .ColumnAlias = SIM_EXC_TEXT
            .SQLStatement = FETCH_MULTI_SIMEXCP_LOW
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Contract Exc"
            .ColumnWidth = 0
            .FilterColumn = "ce_description"
            .RepeatColumn = True
            .ColumnAlias = CONTRACT_EXC_TEXT
            .SQLStatement = FETCH_MULTI_CONEXCP_LOW
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Name/Org"
            .ColumnWidth = 93
            .FilterColumn = "name_org"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = PROV_ORG_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
            .RepeatColumn = True
            .ColumnAlias = ADDRESS1_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "address_line_2"
            .RepeatColumn = True
            .ColumnAlias = ADDRESS2_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "City"
            .ColumnWidth = 80
            .FilterColumn = "city"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = CITY_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "State"
            .ColumnWidth = 27
            .FilterColumn = "state"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = STATE_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Zip"
            .ColumnWidth = 60
            .FilterColumn = "zip"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = ZIP_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "county_desc"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .ColumnAlias = COUNTY_TEXT
            .SQLStatement = FETCH_MULTI_COUNTY_LOW
        End With

        ' Column 29 follows; it reads country_desc from statement 10, and email_address after it
        ' comes straight from pm in statement 2.
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_desc"
            .RepeatColumn = True
            .FilterType = SETUPREPORTS_NO_FILTER
            .FormatCol = MASK_PROVTYPE
            .ColumnAlias = COUNTRY_TEXT
            .SQLStatement = FETCH_MULTI_COUNTRY_LOW
        End With

        liTransCount = liTransCount + 1
        With gacColumns(liTransCount)
            .ColumnName = "Email Addr"
            .ColumnWidth = 106
            .FilterColumn = "email_address"
            .RepeatColumn = True
            .ColumnAlias = EMAIL_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            ' Unlike the surrounding provider-type flags, the referring flag is selected without
            ' an alias prefix in statement 2.
            .ColumnName = "Referring"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_referring_ind"
            .FormatCol = MASK_YN
            .ColumnAlign = CLASSIC_HCENTER
            .ColumnAlias = PROVMSTR_TYPE_REFERRING_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Prim Care Phys"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_pcp_ind"
            .FormatCol = MASK_YN
            .ColumnAlign = CLASSIC_HCENTER
            .ColumnAlias = PROVMSTR_TYPE_PCP_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Admitting"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_admitting_ind"
            .FormatCol = MASK_YN
            .ColumnAlign = CLASSIC_HCENTER
            .ColumnAlias = PROVMSTR_TYPE_ADMPHY_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Fst Consult"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_1_consulting_ind"
            .FormatCol = MASK_YN
            .ColumnAlign = CLASSIC_HCENTER
            .ColumnAlias = PROVMSTR_TYPE_1_CONSULTPHY_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Sec Consult"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_2_consulting_ind"
            .FormatCol = MASK_YN
            .ColumnAlign = CLASSIC_HCENTER
            .ColumnAlias = PROVMSTR_TYPE_2_CONSULTPHY_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Supervisor"
            .ColumnWidth = 0
            .FilterColumn = "provider_type_supervising_ind"
            .FormatCol = MASK_YN
            .ColumnAlign = CLASSIC_HCENTER
            .ColumnAlias = PROVMSTR_TYPE_SUPERVISOR_TEXT
        End With
        liTransCount = liTransCount + 1
        'p1
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov1_Ind, False)
        ' The preference result decides only the heading and width. An empty result, or Nothing,
        ' which VB's string equality treats as equal to vbNullString, keeps the raw field name
        ' with width -1. Any other text becomes the heading with width 0. Both branches advance
        ' liTransCount, so p1 through p12 always land in slots 37 to 48 whatever the preferences
        ' hold.
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider1_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider1_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV1_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider1_ind"
                .ColumnAlign = CLASSIC_HCENTER
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV1_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p2
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov2_Ind, False)
        ' Same two-branch pattern as p1, for the second flag, in slot 38.
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider2_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider2_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV2_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider2_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV2_TEXT
            End With
            liTransCount = liTransCount + 1
        End If

        'p3
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov3_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider3_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider3_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV3_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider3_ind"
                .ColumnAlign = CLASSIC_HCENTER
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV3_TEXT
            End With
            liTransCount = liTransCount + 1
        End If

        'p4
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov4_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider4_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider4_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV4_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider4_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV4_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p5
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov5_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider5_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider5_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV5_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider5_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV5_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p6
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov6_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider6_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider6_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV6_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider6_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV6_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p7
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov7_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider7_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider7_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV7_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider7_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV7_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p8
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov8_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider8_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider8_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV8_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider8_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV8_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p9
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov9_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider9_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider9_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV9_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider9_ind"
                .ColumnAlign = CLASSIC_HCENTER
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV9_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p10
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov10_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider10_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider10_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV10_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider10_ind"
                .ColumnAlign = CLASSIC_HCENTER
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV10_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p11
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov11_Ind, False)
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider11_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider11_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV11_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider11_ind"
                .ColumnAlign = CLASSIC_HCENTER
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV11_TEXT
            End With
            liTransCount = liTransCount + 1
        End If
        'p12
        Provpreftype = gcODBC.GetPracticePref(PreferenceKeyID.ProvType_Prov12_Ind, False)
        ' Last of the twelve preference-driven flags; it fills slot 48, leaving liTransCount at 49
        ' for Provider id.
        If Provpreftype = vbNullString Then
            With gacColumns(liTransCount)
                .ColumnName = "provider_type_provider12_ind"
                .ColumnWidth = -1
                .ColumnAlign = CLASSIC_HCENTER
                .FilterColumn = "provider_type_provider12_ind"
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV12_TEXT
            End With
            liTransCount = liTransCount + 1
        Else
            With gacColumns(liTransCount)
                .ColumnName = Provpreftype
                .ColumnWidth = 0
                .FilterColumn = "provider_type_provider12_ind"
                .ColumnAlign = CLASSIC_HCENTER
                .FormatCol = MASK_YN
                .ColumnAlias = PROVMSTR_TYPE_PROV12_TEXT
            End With
            liTransCount = liTransCount + 1
        End If

        ' Column 49 is the only one marked DrillColumn, and it carries the provider_id
        ' uniqueidentifier copied from pm.provider_id.
        With gacColumns(liTransCount)
            .ColumnName = "Provider id"
            .ColumnWidth = -1
            .FilterColumn = "provider_id"
            .DrillColumn = True
            .ColumnAlias = PROVIDERID_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Sig Ind"
            .ColumnWidth = -1
            .FilterColumn = "prov_sig_ind"
            .FormatCol = MASK_YN
            .ColumnAlias = PROVIDER_SIG_TEXT
        End With
        liTransCount = liTransCount + 1

        ' Shows the description that statement 15 looked up in library_mstr.
        With gacColumns(liTransCount)
            .ColumnName = "Submitter Group"
            .ColumnWidth = 60
            .FilterColumn = "submitter_group_desc"
            .ColumnAlias = PROVIDER_SUBMITTER_GROUP_TEXT
            .SQLStatement = FETCH_MULTI_SUBMITTERGROUP_LOW
        End With

        liTransCount = liTransCount + 1

        ' The counter is advanced inside this With block, yet ColumnAlias still goes to column 52,
        ' because With evaluates gacColumns(liTransCount) once when the block opens. The next
        ' block therefore opens on 53 with no separate increment after End With. The same pattern
        ' recurs for NPI and for columns 56 to 59.
        With gacColumns(liTransCount)
            .ColumnName = "Supervisor Req'd"
            .ColumnWidth = 0
            .FilterColumn = "require_supervisor_ind"
            .FormatCol = MASK_YN
            liTransCount = liTransCount + 1
            .ColumnAlias = REQUIRE_SUPERVISOR_TEXT
        End With


        With gacColumns(liTransCount)
            .ColumnName = "NPI"
            .ColumnWidth = 53
            .FilterColumn = "national_provider_id"
            liTransCount = liTransCount + 1
            .ColumnAlias = NATIONAL_PROVIDER_ID_TEXT
        End With

        ' eff_date and exp_date sit in the temp table as varchar(8) text from the payer row; both
        ' are shown through MASK_DATE and are the only columns given a date box filter.
        With gacColumns(liTransCount)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 0
            .FilterColumn = "eff_date"
            .FilterType = SETUPREPORTS_DATE_BOX
            .FormatCol = MASK_DATE
            .ColumnAlias = EFF_DATE_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 0
            .FilterColumn = "exp_date"
            .FilterType = SETUPREPORTS_DATE_BOX
            .FormatCol = MASK_DATE
            .ColumnAlias = EXP_DATE_TEXT
        End With
        liTransCount = liTransCount + 1

        With gacColumns(liTransCount)
            .ColumnName = "Supv Ind"
            .ColumnWidth = 0
            .FilterColumn = "enable_supervise_bill_ind"
            .FormatCol = MASK_YN
            liTransCount = liTransCount + 1
            .ColumnAlias = SUPERVISE_BILL_TEXT
        End With

        With gacColumns(liTransCount)
            .ColumnName = "Supv Exc Ind"
            .ColumnWidth = 0
            .FilterColumn = "supervise_exception_ind"
            .FormatCol = MASK_YN
            .RepeatColumn = True
            liTransCount = liTransCount + 1
            .ColumnAlias = SUPERVISE_EXCEPTION_TEXT
        End With

        With gacColumns(liTransCount)
            .ColumnName = "NonPerson Ind"
            .ColumnWidth = 0
            .FilterColumn = "nonperson_ind"
            .FormatCol = MASK_YN
            liTransCount = liTransCount + 1
            .ColumnAlias = NON_PERSON_TEXT
        End With

        ' Column 59. Its in-block increment leaves liTransCount at 60, one past the array's upper
        ' bound, and nothing further is written.
        With gacColumns(liTransCount)
            .ColumnName = "Bill SSN Ind"
            .ColumnWidth = 0
            .FilterColumn = "bill_ssn_ind"
            .FormatCol = MASK_YN
            liTransCount = liTransCount + 1
            .ColumnAlias = BILL_SSN_IND
        End With
    End Sub
End Module
