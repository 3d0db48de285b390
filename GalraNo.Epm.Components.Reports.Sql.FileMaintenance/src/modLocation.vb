' Configures the location file-maintenance report by filling shared global report state; it
' returns nothing. NGSetupLocation names one filter temp table and stores ten SQL statements in
' gacTransTS: one creates the table, one loads every location with its joined practice, library,
' credentialing and interface data, and eight updates turn id columns into description columns. It
' then builds gcTrans as the final select over that table, sorted by location name, and defines 64
' display columns in gacColumns. Several columns point back to an update by its gacTransTS index
' through SQLStatement, so statement indices and those strings must stay in step. Every array is
' used from index 1; index 0 is left unset.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables

Module modLocation
    ''' <summary>
    ''' Replaces whatever gacTempTbls, gacTransTS, gayFilterSQLType, gcTrans and gacColumns held for
    ''' an earlier report. Each array is set to Nothing and re-dimensioned before use, so no entry
    ''' from a previous report survives into this one. Everything built here targets the single temp
    ''' table named below, so the procedure must complete before any of these globals are read for
    ''' the location report.
    ''' </summary>
    Public Sub NGSetupLocation()

        'Extra setup not handled in Columns Defined
        'by this procedure.  NOTE that columns that
        'just reference the database can be setup in
        'the columns and will be added by SAMSReports
        'and this routine must not add any columns that
        'would be duplicates of the database
        'selected table names begin with ft for from tables
        'names begin with tt for temp tables

        'clear global arrays used for multiple reports
        gacTempTbls = Nothing
        ' ReDim (1) gives indices 0 and 1. Only index 1 is populated, which matches the fi = 1
        ' start used by every loop in this procedure.
        ReDim gacTempTbls(1)

        ' fi is the first index used in all four arrays here. Slot 0 is skipped throughout, so
        ' lowering fi would create objects in slot 0 that none of the With blocks below ever
        ' configure.
        Const fi As Integer = 1 'default if in table
        Dim i As Short '-- temptbl name looper
        Dim tn As String

        ' Each used slot needs a fresh BelraVo before the With block can set its properties;
        ' without this loop the With block would act on Nothing and fail at run time.
        For i = fi To UBound(gacTempTbls)
            gacTempTbls(i) = New BelraVo
        Next i

        'temp table
        tn = gcReportMisc.GetRptTempTableName("FI")
        ' Describes the one temp table to the report globals as a filter temp table with
        ' TempTblAll set to True.
        With gacTempTbls(1)
            .TempTblName = tn
            .TempTblType = BelraVo.TempTblTypes.FilterTempTable
            .TempTblAll = True
        End With

        gacTransTS = Nothing
        ' Ten statement slots: 1 creates the table, 2 fills it, and 3 to 10 fill description
        ' columns. The index order follows the data dependency: the table must exist before the
        ' insert, and each update reads ids that the insert wrote.
        ReDim gacTransTS(10)
        gayFilterSQLType = Nothing
        ' gayFilterSQLType runs parallel to gacTransTS, holding one type per statement index. The
        ' two arrays are sized together to 10, so adding a statement means growing both bounds and
        ' filling both slots.
        ReDim gayFilterSQLType(10)

        ' Slots 1 to 10 each get a new holder and the same SQLSelectClauseColumnasExpression type;
        ' nothing later in the procedure assigns a different type to any slot.
        For i = fi To UBound(gacTransTS)
            gacTransTS(i) = New MITAREXTransTSType
            gayFilterSQLType(i) = MITAREXTransTSType.SQLSelectClauseColumnasExpression
        Next i

        Dim s As String

        ' The CREATE prefix and the trailing clause both come from gcODBC; only the column list is
        ' written literally here. Every column is nullable except require_surg_proc_cd_ind, so the
        ' insert must always supply it, and a source row holding null there would make the insert
        ' fail. Columns such as country_desc, county_desc and taxonomy_desc are never inserted;
        ' they exist only to be filled by statements 3 to 10.
        s = gcODBC.CreateTempTableConversion(tn, Nothing) &
            " (location_id uniqueidentifier null, " &
            "location_type char(2) null, " &
            "location_name varchar(40) null, " &
            "library_name varchar(50) null, " &
            "sim_desc varchar(40) null, " &
            "address_line_1 varchar(55) null, " &
            "address_line_2 varchar(55) null, " &
            "city varchar(35) null, " &
            "state char(3) null, " &
            "zip varchar(9) null, " &
            "county_id uniqueidentifier null, " &
            "county_desc varchar(100) null, " &
            "country_id uniqueidentifier null, " &
            "country_desc varchar(100) null, " &
            "phone varchar(10) null, " &
            "contact_last_name varchar(18) null, " &
            "contact_first_name varchar(13) null, " &
            "contact_initial char(1) null, " &
            "extension char(5) null, " &
            "alternate_phone varchar(10) null, " &
            "mammo_cert_nbr varchar(15) null, " &
            "site_id char(4) null, " &
            "color_code int null, " &
            "clia_id varchar(15) null, " &
            "external_id varchar(20) null, " &
            "service_item_lib_id uniqueidentifier null, " &
            "sim_exception_id uniqueidentifier null, " &
            "ub92_bill_ind char(1) null, " &
            "ub92_grace_period int null, " &
            "location_subgrouping1_id uniqueidentifier null, " &
            "location_subgrouping1_desc varchar(100) null, " &
            "location_subgrouping2_id uniqueidentifier null, " &
            "location_subgrouping2_desc varchar(100) null, " &
            "dme_provider_nbr varchar(15) null, " &
            "alt_phone_ext varchar(5) null, " &
            "alt_phone_desc varchar(25) null, " &
            "fax varchar(10) null, " &
            "internal_location_ind char(1) null, " &
            "dial_area_code char(1) null, " &
            "fax_extras varchar(10) null, " &
            "bc_bs_fac_id_nbr char(15) null, " &
            "hcfa_box32_ind char(1) null, " &
            "caid_fac_id_nbr char(15) null, " &
            "fac_entity_id char(2) null, " &
            "care_fac_id_nbr char(15) null, " &
            "note varchar(255) null, " &
            "delete_ind char(1) null, " &
            "pl_contact_last_name varchar(18) null, " &
            "pl_contact_first_name varchar(13) null, " &
            "pl_contact_initial char(1) null, " &
            "pl_address_line_1 varchar(55) null, " &
            "pl_address_line_2 varchar(55) null, " &
            "pl_city varchar(35) null, " &
            "pl_state varchar(3) null, " &
            "pl_zip varchar(9) null, " &
            "pl_county_id uniqueidentifier null, " &
            "pl_county_desc varchar(100) null, " &
            "pl_country_id uniqueidentifier null, " &
            "pl_country_desc varchar(100) null, " &
            "pl_mammo_cert_nbr varchar(15) null, " &
            "pl_clia_id varchar(15) null, " &
            "pl_UB92_grace_period int null, " &
            "pl_dme_provider_nbr varchar(15) null, " &
            "pl_bc_bs_fac_id_nbr varchar(15) null, " &
            "pl_hcfa_box32_ind char(1) null, " &
            "pl_caid_fac_id_nbr varchar(15) null, " &
            "pl_care_fac_id_nbr varchar(15) null, " &
            "pl_facility_location_ind char(1) null, " &
            "national_provider_id char(10) null, " &
            "place_of_service char(2) null, " &
            "loc_tax_id varchar(15) null, " &
            "dme_national_provider_id char(10) null, " &
            "loc_claim_dme_npi char(10) null, " &
            "taxonomy_id uniqueidentifier null, " &
            "taxonomy_desc varchar(140) null," &
            "location_schedulable_ind char(1) null, " &
            "facility_location_ind char(1) null, " &
            "credentialing_type uniqueidentifier null, " &
            "credentialing_type_desc varchar(100) null, " &
            "eff_date varchar(8) null, " &
            "exp_date varchar(8) null, " &
            "credentialing_num varchar(30) null, " &
            "credentialing_notes varchar(200) null, " &
            "crosswalk_charge_entry_ind char(1) null, " &
            "crosswalk_order int null, " &
            "require_surg_proc_cd_ind char(1) not null" &
            " ) " & gcODBC.CreateTempTableOnCommitPreserveRows()

        ' Slot 1 holds the table definition. Every column named in the INSERT and in
        ' gcTrans.Columns must appear in this list, or those statements fail against the temp
        ' table.
        gacTransTS(1).Sql = s

        'comments on design
        'it would be very difficult to add the existing database criteria
        'to the 'where' clause of the UPDATE (as it is now). So the
        'existing database criteria is included on the insert statement
        'technically this is not a filter insert, it is an all data load
        'since the uneeded data will be deleted b4 the report runs. The
        'filtering could be done by adding a loop to insert each location
        'so each could be filtered based on the snapshot data. Since it
        'looks like all the column filtering will be done in the registration
        'area of the report and is less random there would not be the variable
        'filtering that is typically seen in the other selection/update statements
        s = "INSERT INTO " & tn & " (" &
            "location_id, " &
            "location_type, " &
            "location_name, " &
            "address_line_1, " &
            "address_line_2, " &
            "city, " &
            "state, " &
            "zip, " &
            "county_id, " &
            "country_id, " &
            "phone, " &
            "contact_last_name, " &
            "contact_first_name, " &
            "contact_initial, " &
            "extension, " &
            "alternate_phone, " &
            "mammo_cert_nbr, " &
            "site_id, " &
            "color_code, " &
            "clia_id, " &
            "external_id, " &
            "ub92_bill_ind, " &
            "ub92_grace_period, " &
            "location_subgrouping1_id, " &
            "location_subgrouping2_id, " &
            "dme_provider_nbr, " &
            "alt_phone_ext, " &
            "alt_phone_desc, " &
            "fax, " &
            "internal_location_ind, " &
            "dial_area_code, " &
            "fax_extras, " &
            "bc_bs_fac_id_nbr, " &
            "hcfa_box32_ind, " &
            "caid_fac_id_nbr, " &
            "fac_entity_id, " &
            "care_fac_id_nbr, " &
            "note, " &
            "delete_ind, " &
            "library_name, " &
            "sim_desc, " &
            "pl_address_line_1, " &
            "pl_address_line_2, " &
            "pl_city, " &
            "pl_state, " &
            "pl_zip, " &
            "pl_county_id, " &
            "pl_country_id, " &
            " pl_mammo_cert_nbr, " &
            "pl_clia_id, " &
            "pl_UB92_grace_period, " &
            "pl_dme_provider_nbr, " &
            "pl_bc_bs_fac_id_nbr, " &
            "pl_hcfa_box32_ind, " &
            "pl_caid_fac_id_nbr, " &
            "pl_facility_location_ind, " &
            "national_provider_id, " &
            "place_of_service, " &
            "loc_tax_id, " &
            "dme_national_provider_id, " &
            "loc_claim_dme_npi, " &
            "taxonomy_id, " &
            "location_schedulable_ind, " &
            "facility_location_ind, " &
            "credentialing_type, " &
            "eff_date, " &
            "exp_date, " &
            "credentialing_num, " &
            "credentialing_notes, " &
            "crosswalk_charge_entry_ind, " &
            "crosswalk_order, " &
            "require_surg_proc_cd_ind " &
            " ) "

        ' The SELECT list is matched to the insert column list by position, not by name, so both
        ' lists must keep the same order and length. Where names differ the position decides:
        ' lib.description lands in library_name, se.description in sim_desc, lx.external_rec_id in
        ' external_id, and plc.dme_national_provider_id in loc_claim_dme_npi, while
        ' loc.dme_national_provider_id goes to dme_national_provider_id. Adding a field to one
        ' list only would shift every later value into the wrong column or fail on a type
        ' mismatch.
        s = s & "SELECT " &
            "loc.location_id, " &
            "loc.location_type, " &
            "loc.location_name, " &
            "loc.address_line_1, " &
            "loc.address_line_2, " &
            "loc.city, " &
            "loc.state, " &
            "loc.zip, " &
            "loc.county_id, " &
            "loc.country_id, " &
            "loc.phone, " &
            "loc.contact_last_name, " &
            "loc.contact_first_name, " &
            "loc.contact_initial, " &
            "loc.extension, " &
            "loc.alternate_phone, " &
            "loc.mammo_cert_nbr, " &
            "loc.site_id, " &
            "loc.color_code, " &
            "loc.clia_id, " &
            "lx.external_rec_id external_id, " &
            "loc.ub92_bill_ind, " &
            "loc.ub92_grace_period, " &
            "loc.location_subgrouping1_id, " &
            "loc.location_subgrouping2_id, " &
            "loc.dme_provider_nbr, " &
            "loc.alt_phone_ext, " &
            "loc.alt_phone_desc, " &
            "loc.fax, " &
            "loc.internal_location_ind, " &
            "loc.dial_area_code, " &
            "loc.fax_extras, " &
            "loc.bc_bs_fac_id_nbr, " &
            "loc.hcfa_box32_ind, " &
            "loc.caid_fac_id_nbr, " &
            "loc.fac_entity_id, " &
            "loc.care_fac_id_nbr, " &
            "loc.note, " &
            "loc.delete_ind, " &
            "lib.description, " &
            "se.description, " &
            "pls.address_line_1, " &
            "pls.address_line_2, " &
            "pls.city, " &
            "pls.state, " &
            "pls.zip, " &
            "pls.county_id, " &
            "pls.country_id, " &
            "plc.mammo_cert_nbr, " &
            "plc.clia_id, " &
            "plc.UB92_grace_period, " &
            "plc.dme_provider_nbr, " &
            "plc.bc_bs_fac_id_nbr, " &
            "plc.hcfa_box32_ind, " &
            "plc.caid_fac_id_nbr, " &
            "plc.facility_location_ind, " &
            "loc.national_provider_id, " &
            "loc.place_of_service, " &
            "loc.loc_tax_id, " &
            "loc.dme_national_provider_id, " &
            "plc.dme_national_provider_id, " &
            "loc.taxonomy_id, " &
            "loc.location_schedulable_ind, " &
            "loc.facility_location_ind, " &
            "cx.credentialing_type, " &
            "cx.eff_date," &
            "cx.exp_date, " &
            "cx.credentialing_num, " &
            "cx.credentialing_notes," &
            "loc.crosswalk_charge_entry_ind , " &
            "loc.crosswalk_order , " &
            "loc.require_surg_proc_cd_ind "

        ' With only LEFT OUTER JOINs and no WHERE, every location_mstr row is loaded, and absent
        ' related rows give nulls. The practice condition sits in the ON clauses of plc and pls,
        ' so a location without rows for the current practice keeps its row with null pl_ values.
        ' The practice id becomes a literal with each single quote doubled, so a quote in the id
        ' cannot end the string early. The credentialing_xref and intrf_location_mstr joins have
        ' no further condition, so two matching rows in either table yield two temp rows for that
        ' location.
        s = s & "FROM location_mstr loc " &
            "LEFT OUTER JOIN practice_loc_claims_mstr plc " &
            "ON loc.location_id = plc.location_id " &
            "AND plc.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " &
            "LEFT OUTER JOIN practice_location_stmt_mstr pls " &
            "ON loc.location_id = pls.location_id " &
            "AND pls.practice_id = '" & Replace(gcMisc.PracticeID, "'", "''") & "' " &
            "LEFT OUTER JOIN library_mstr lib " &
            "ON loc.service_item_lib_id = lib.library_id " &
            "LEFT OUTER JOIN sim_exception se " &
            " ON loc.sim_exception_id = se.sim_exception_id " &
            "LEFT OUTER JOIN credentialing_xref cx " &
            "ON loc.location_id = cx.location_id " &
            "LEFT OUTER JOIN intrf_location_mstr lx" & vbTab &
            "ON loc.location_id = lx.internal_rec_id"

        ' Unlike statements 3 to 10, this INSERT ... SELECT is stored as written and is not passed
        ' through OracleUpdateStatementConversion.
        gacTransTS(2).Sql = s 'selection of locataions basedon snapshot filters

        ' Statements 3 to 10 each copy a description into the temp table by matching one id column
        ' against a lookup table joined through FROM. A temp row whose id is null or has no match
        ' in the lookup is not updated, so its description column stays null.
        s = "UPDATE " & tn &
            " SET country_desc = ml.mstr_list_item_desc "

        ' mstr_lists holds several lists told apart by mstr_list_type; the condition here
        ' restricts the match to the country list, and the later statements use 'county',
        ' 'location_subgrouping' and 'Credentialing' the same way.
        s = s & "FROM mstr_lists ml " &
            " WHERE " & tn & ".country_id = ml.mstr_list_item_id " &
            "and mstr_list_type = 'country'"

        ' Every UPDATE built in this procedure is passed through
        ' gcODBC.OracleUpdateStatementConversion with "~" before it is stored; the CREATE and the
        ' INSERT are not.
        s = gcODBC.OracleUpdateStatementConversion(s, "~")

        ' Slot 3 is the statement that column 7, Country, names through SQLStatement = "3".
        gacTransTS(3).Sql = s

        s = "UPDATE " & tn &
            " SET county_desc = ml.mstr_list_item_desc "

        s = s & "FROM mstr_lists ml " &
            " WHERE " & tn & ".county_id = ml.mstr_list_item_id " &
            "and mstr_list_type = 'county'"

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 4 fills county_desc; column 8, County, names it through SQLStatement = "4".
        gacTransTS(4).Sql = s

        s = "UPDATE " & tn &
            " SET location_subgrouping1_desc = ml.mstr_list_item_desc "

        ' Subgrouping 1 and subgrouping 2 both look up the same 'location_subgrouping' list; only
        ' the id column read and the description column written differ between statements 5 and 6.
        s = s & "FROM mstr_lists ml " &
            " WHERE " & tn & ".location_subgrouping1_id = ml.mstr_list_item_id " &
            "and mstr_list_type = 'location_subgrouping'"

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 5 is named by column 25, Subgrouping 1.
        gacTransTS(5).Sql = s

        s = "UPDATE " & tn &
            " SET location_subgrouping2_desc = ml.mstr_list_item_desc "

        s = s & "FROM mstr_lists ml " &
            " WHERE " & tn & ".location_subgrouping2_id = ml.mstr_list_item_id " &
            "and mstr_list_type = 'location_subgrouping'"

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 6 is named by column 26, Subgrouping 2.
        gacTransTS(6).Sql = s

        ' Statements 7 and 8 repeat the country and county lookups for the practice-location
        ' statement address, reading pl_country_id and pl_county_id copied from
        ' practice_location_stmt_mstr by the insert.
        s = "UPDATE " & tn &
            " SET pl_country_desc = ml.mstr_list_item_desc "

        s = s & "FROM mstr_lists ml " &
            " WHERE " & tn & ".pl_country_id = ml.mstr_list_item_id " &
            "and mstr_list_type = 'country'"

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 7 is named by column 38, Prac Loc Country.
        gacTransTS(7).Sql = s

        s = "UPDATE " & tn &
            " SET pl_county_desc = ml.mstr_list_item_desc "

        s = s & "FROM mstr_lists ml " &
            " WHERE " & tn & ".pl_county_id = ml.mstr_list_item_id " &
            "and mstr_list_type = 'county'"

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 8 is named by column 39, Prac Loc County.
        gacTransTS(8).Sql = s

        ' Taxonomy descriptions come from taxonomy_mstr rather than mstr_lists, so there is no
        ' list type condition; the match is on taxonomy_id alone.
        s = "UPDATE " & tn &
            " SET taxonomy_desc = t.taxonomy_desc "
        s = s & "FROM taxonomy_mstr t "
        s = s & "WHERE " & tn & ".taxonomy_id = t.taxonomy_id "

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 9 is named by column 54, Taxonomy.
        gacTransTS(9).Sql = s

        s = "UPDATE " & tn &
            " SET credentialing_type_desc = ml.mstr_list_item_desc "
        s = s & "FROM mstr_lists ml "
        ' Here the list type is qualified as ml.mstr_list_type and the value is 'Credentialing'
        ' with a capital C. The credentialing_type id it matches was copied from
        ' credentialing_xref by the insert.
        s = s & "WHERE " & tn & ".credentialing_type =  ml.mstr_list_item_id " &
            "and ml.mstr_list_type = 'Credentialing' "

        s = gcODBC.OracleUpdateStatementConversion(s, "~")
        ' Slot 10, the last statement, fills credentialing_type_desc, the field shown by column
        ' 57, Credent Type.
        gacTransTS(10).Sql = s

        ' A new gcTrans is created and Init is called before any of its other properties are
        ' assigned.
        gcTrans = New MITAREXTransType

        With gcTrans
            .Init()

            ' The final read selects from the temp table tn, not from location_mstr, so it sees
            ' only what statements 1 to 10 left there.
            .Trans = "select"
            .Table = tn

            ' These are temp-table fields, not source fields: the select reads descriptions such
            ' as country_desc, county_desc and taxonomy_desc instead of their ids, which is why
            ' the updates have to run before this select. Each name here must exist in the CREATE
            ' list in statement 1.
            .Columns = "delete_ind, " &
                "location_id, " &
                "location_name, " &
                "address_line_1, " &
                "address_line_2, " &
                "city, " &
                "state, " &
                "zip, " &
                "country_desc, " &
                "county_desc, " &
                "phone, " &
                "extension, " &
                "care_fac_id_nbr, " &
                "bc_bs_fac_id_nbr, " &
                "caid_fac_id_nbr, " &
                "hcfa_box32_ind, " &
                "alt_phone_desc, " &
                "alternate_phone, " &
                "alt_phone_ext, " &
                "clia_id, " &
                "contact_first_name, " &
                "contact_initial, " &
                "contact_last_name, " &
                "dial_area_code, " &
                "dme_provider_nbr, " &
                "external_id, " &
                "fac_entity_id, " &
                "fax, " &
                "fax_extras, " &
                "internal_location_ind, " &
                "location_subgrouping1_desc, " &
                "location_subgrouping2_desc, " &
                "location_type, " &
                "mammo_cert_nbr, " &
                "site_id, " &
                "library_name, " &
                "sim_desc, " &
                "note, " &
                "ub92_bill_ind, " &
                "ub92_grace_period, " &
                "pl_contact_last_name, " &
                "pl_contact_first_name, " &
                "pl_contact_initial, " &
                "pl_address_line_1, " &
                "pl_address_line_2, " &
                "pl_city, " &
                "pl_state, " &
                "pl_zip, " &
                "pl_county_desc, " &
                "pl_country_desc, " &
                "pl_mammo_cert_nbr, " &
                "pl_clia_id, " &
                "pl_UB92_grace_period, " &
                "pl_dme_provider_nbr, " &
                "pl_bc_bs_fac_id_nbr, " &
                "pl_hcfa_box32_ind, " &
                "pl_caid_fac_id_nbr, " &
                "pl_care_fac_id_nbr, " &
                "pl_facility_location_ind, " &
                "national_provider_id, " &
                "place_of_service, " &
                "loc_tax_id, " &
                "taxonomy_desc, " &
                "location_schedulable_ind, " &
                "facility_location_ind, " &
                " credentialing_type_desc, " &
                "eff_date, " &
                "exp_date, " &
                "credentialing_num, " &
                "credentialing_notes, " &
                " crosswalk_charge_entry_ind, " &
                "crosswalk_order, " &
                "require_surg_proc_cd_ind "
            ' Where is Nothing, so gcTrans itself adds no row condition to the select.
            .Where = Nothing

            ' Sorting by location_name agrees with SortOrder = 1 on column 3, Loc Name, whose
            ' FilterColumn is the same field.
            .OrderBy = "order by location_name"
        End With

        'Build the column array of data to be displayed:

        'NOTE: when data is setup in the columns then You MUST have:
        'ColumnName
        'ColumnWidth
        'FilterColumn
        'SortOrder - if needed
        'if these values are NOT set then a runtime error will
        'occur if they are referenced.  Any extra configuration
        'just needs to know which column is being accessed
        'see below for example

        'DrillColumn defaults to False

        'ColumnAlias defaults to NULL
        'this field must be set if the success of translating the
        'report into different languages is GOING to be EVER be
        'SAMSReports translates the ColumnName automatically too
        gacColumns = Nothing
        ' 64 display columns at indices 1 to 64, with index 0 unset as in the other arrays. Adding
        ' a column means raising this bound and adding a With block for the new index.
        ReDim gacColumns(64)

        ' Every column starts as a new MITAREXReportColumns with FilterType SimpleFilter; no With
        ' block below changes FilterType.
        For i = fi To UBound(gacColumns)
            gacColumns(i) = New MITAREXReportColumns
            gacColumns(i).FilterType = MITAREXReportColumns.FilterTypes.SimpleFilter
        Next i

        ' delete_ind is shown centered with HideTxt formatting. The same HideTxt plus centered
        ' pattern is used for the one-character indicator columns 13, 24, 33, 45, 48, 55, 56, 62
        ' and 64.
        With gacColumns(1)
            .ColumnName = "Hid"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .FilterColumn = "delete_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlias = eCrystalColumnAlias.AGACColumnsColumn
        End With

        ' Loc ID is the only column with DrillColumn set and the only one given a negative width,
        ' -1.
        With gacColumns(2)
            .ColumnName = "Loc ID"
            .ColumnWidth = -1
            .FilterColumn = "location_id"
            .DrillColumn = True
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSResourceID
        End With

        ' SortOrder is set on this column only.
        With gacColumns(3)
            .ColumnName = "Loc Name"
            .ColumnWidth = 93
            .FilterColumn = "location_name"
            .SortOrder = 1
            .ColumnAlias = eCrystalColumnAlias.AGACColumnsColumn73
        End With

        With gacColumns(4)
            .ColumnName = "Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "address_line_1"
            .ColumnAlias = eCrystalColumnAlias.eCreditCardPayeeRecordAddress1
        End With

        With gacColumns(5)
            .ColumnName = "Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "address_line_2"
            .ColumnAlias = eCrystalColumnAlias.AGACColumnsColumn10
        End With

        ' FilterColumn may name several fields separated by commas. Here city, state and zip are
        ' combined into one display value by CityStateZipCombined; column 37 does the same with
        ' the pl_ city, state and zip, and columns 9 and 15 combine a phone with its extension
        ' through PhoneExtn.
        With gacColumns(6)
            .ColumnName = "City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "city, state, zip"
            .FormatCol = MITAREXReportColumns.FormatColTypes.CityStateZipCombined
            .ColumnAlias = eCrystalColumnAlias.AGACColumnsColumn11
        End With

        With gacColumns(7)
            .ColumnName = "Country"
            .ColumnWidth = 80
            .FilterColumn = "country_desc"
            .ColumnAlias = eCrystalColumnAlias.ePatientAddress5
            ' SQLStatement holds a gacTransTS index as a string: "3" ties this column to the
            ' country_desc update in slot 3. The same link appears as "4" on County, "5" and "6"
            ' on the subgroupings, "7" and "8" on the practice-location country and county, and
            ' "9" on Taxonomy. Renumbering the statements without changing these strings would
            ' attach columns to the wrong update.
            .SQLStatement = "3"
        End With

        With gacColumns(8)
            .ColumnName = "County"
            .ColumnWidth = 80
            .FilterColumn = "county_desc"
            .ColumnAlias = eCrystalColumnAlias.ePatientAddress4
            .SQLStatement = "4"
        End With

        With gacColumns(9)
            .ColumnName = "Phone"
            .ColumnWidth = 80
            .FilterColumn = "phone, extension"
            .FormatCol = MITAREXReportColumns.FormatColTypes.PhoneExtn
            .ColumnAlias = eCrystalColumnAlias.EPMLRPTSPhone
        End With

        With gacColumns(10)
            .ColumnName = "Care Fac ID"
            .ColumnWidth = 76
            .FilterColumn = "care_fac_id_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSCareFacID
        End With

        With gacColumns(11)
            .ColumnName = "BC/BS Fac ID"
            .ColumnWidth = 76
            .FilterColumn = "bc_bs_fac_id_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSBCBSFacID
        End With

        With gacColumns(12)
            .ColumnName = "Caid Fac ID"
            .ColumnWidth = 76
            .FilterColumn = "caid_fac_id_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSCAIDFacID
        End With

        With gacColumns(13)
            .ColumnName = "Hcfa"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .FilterColumn = "hcfa_box32_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSHCFA
        End With

        With gacColumns(14)
            .ColumnName = "Alt Phone Desc"
            .ColumnWidth = 80
            .FilterColumn = "alt_phone_desc"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSAltPhoneDesc
        End With

        With gacColumns(15)
            .ColumnName = "Alt Phone"
            .ColumnWidth = 150
            .FilterColumn = "alternate_phone, alt_phone_ext"
            .FormatCol = MITAREXReportColumns.FormatColTypes.PhoneExtn
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSAltPhone
        End With

        With gacColumns(16)
            .ColumnName = "Clia"
            .ColumnWidth = 24
            .FilterColumn = "clia_id"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSClia
        End With

        With gacColumns(17)
            .ColumnName = "Contact"
            .ColumnWidth = 93
            .FilterColumn = "contact_last_name, contact_first_name, contact_initial "
            ' Column 17 is the only one with an SQLColumn separate from its FilterColumn: the same
            ' three contact fields appear in first, initial, last order here and in last, first,
            ' initial order in FilterColumn, with NameCombined as the format.
            .SQLColumn = "contact_first_name, contact_initial, contact_last_name"
            .FormatCol = MITAREXReportColumns.FormatColTypes.NameCombined
            .ColumnAlias = eCrystalColumnAlias.AGACColumnsColumn94
        End With

        With gacColumns(18)
            .ColumnName = "Area Code"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .FilterColumn = "dial_area_code"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSAreaCode
        End With

        With gacColumns(19)
            .ColumnName = "DME Provider Nbr"
            .ColumnWidth = 76
            .FilterColumn = "dme_provider_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSDMEProviderNbr
        End With

        With gacColumns(20)
            .ColumnName = "Ext ID"
            .ColumnWidth = 73
            ' external_id was filled by the insert from intrf_location_mstr.external_rec_id, not
            ' from location_mstr.
            .FilterColumn = "external_id"
            .ColumnAlias = eCrystalColumnAlias.BaseRptEMPSExtID
        End With

        With gacColumns(21)
            .ColumnName = "Fac Ent ID"
            .ColumnWidth = 27
            .FilterColumn = "fac_entity_id"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSFacEntID
        End With

        With gacColumns(22)
            .ColumnName = "Fax"
            .ColumnWidth = 80
            .FilterColumn = "fax"
            .FormatCol = MITAREXReportColumns.FormatColTypes.Fax
            .ColumnAlias = eCrystalColumnAlias.ARPostRptEPMLRPTSFax
        End With

        With gacColumns(23)
            .ColumnName = "Fax Extras"
            .ColumnWidth = 60
            .FilterColumn = "fax_extras"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSFaxExtras
        End With

        With gacColumns(24)
            .ColumnName = "Internal Loc"
            .ColumnWidth = 24
            .FilterColumn = "internal_location_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSInternalLoc
        End With

        With gacColumns(25)
            .ColumnName = "Subgrouping 1"
            .ColumnWidth = 80
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "5"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSSubgrouping1
        End With

        With gacColumns(26)
            .ColumnName = "Subgrouping 2"
            .ColumnWidth = 80
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "6"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSSubgrouping2
        End With

        With gacColumns(27)
            .ColumnName = "Loc Type"
            .ColumnWidth = 27
            .FilterColumn = "location_type"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSLocType
        End With

        With gacColumns(28)
            .ColumnName = "Mammo Cert Nbr"
            .ColumnWidth = 76
            .FilterColumn = "mammo_cert_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSMammoCertNbr
        End With

        With gacColumns(29)
            .ColumnName = "Site ID"
            .ColumnWidth = 33
            .FilterColumn = "site_id"
            .ColumnAlias = eCrystalColumnAlias.BaseRpt2SiteID
        End With

        With gacColumns(30)
            .ColumnName = "SIM Library"
            .ColumnWidth = 80
            ' library_name and sim_desc, used by columns 30 and 31, hold the descriptions joined
            ' in by statement 2 from library_mstr and sim_exception, not the library or exception
            ' ids.
            .FilterColumn = "library_name"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSSIMLibrary
        End With

        With gacColumns(31)
            .ColumnName = "SIM Exc Lib"
            .ColumnWidth = 80
            .FilterColumn = "sim_desc"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSSIMExcLib
        End With

        With gacColumns(32)
            .ColumnName = "Note"
            .ColumnWidth = 240
            .FilterColumn = "note"
            .ColumnAlias = eCrystalColumnAlias.AGACColumnsColumn154
        End With

        With gacColumns(33)
            .ColumnName = "UB92 Bill"
            .ColumnWidth = 0 'because this column is to the right of note
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .FilterColumn = "ub92_bill_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSUB92Bill
        End With

        With gacColumns(34)
            .ColumnName = "UB92 Grace Period"
            .ColumnWidth = 0 'because this column is to the right of note
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.RightJustified
            .FilterColumn = "ub92_grace_period"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptEPMLRPTSUB92GracePeriod
        End With

        With gacColumns(35)
            .ColumnName = "Prac Loc Addr 1"
            .ColumnWidth = 80
            .FilterColumn = "pl_address_line_1"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocAddr1
        End With

        With gacColumns(36)
            .ColumnName = "Prac Loc Addr 2"
            .ColumnWidth = 80
            .FilterColumn = "pl_address_line_2"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocAddr2
        End With

        With gacColumns(37)
            .ColumnName = "Prac Loc City, State Zip"
            .ColumnWidth = 106
            .FilterColumn = "pl_city, pl_state, pl_zip"
            .FormatCol = MITAREXReportColumns.FormatColTypes.CityStateZipCombined
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCityStateZip
        End With

        With gacColumns(38)
            .ColumnName = "Prac Loc Country"
            .ColumnWidth = 80
            .FilterColumn = "pl_country_desc"
            .SQLStatement = "7"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCountry
        End With

        With gacColumns(39)
            .ColumnName = "Prac Loc County"
            .ColumnWidth = 80
            .FilterColumn = "pl_county_desc"
            .SQLStatement = "8"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCounty
        End With

        With gacColumns(40)
            .ColumnName = "Prac Loc Mammo Cert Nbr"
            .ColumnWidth = 76
            .FilterColumn = "pl_mammo_cert_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocMammoCertNbr
        End With

        With gacColumns(41)
            .ColumnName = "Prac Loc Clia"
            .ColumnWidth = 24
            .FilterColumn = "pl_clia_id"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocClia
        End With

        With gacColumns(42)
            .ColumnName = "Prac Loc UB92 Grace Period"
            .ColumnWidth = 0 'because this column is to the right of note
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.RightJustified
            ' pl_ub92_grace_period is an int in the temp table and, like ub92_grace_period in
            ' column 34, is right-justified.
            .FilterColumn = "pl_ub92_grace_period"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocUB92GracePeriod
        End With

        With gacColumns(43)
            .ColumnName = "Prac Loc DME Provider Nbr"
            .ColumnWidth = 76
            .FilterColumn = "pl_dme_provider_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocDMEProviderNbr
        End With

        With gacColumns(44)
            .ColumnName = "Prac Loc BC/BS Fac ID"
            .ColumnWidth = 76
            .FilterColumn = "pl_bc_bs_fac_id_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocBCBSFacID
        End With

        With gacColumns(45)
            .ColumnName = "Prac Loc Hcfa"
            .ColumnWidth = 24
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .FilterColumn = "pl_hcfa_box32_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocHcfa
        End With

        With gacColumns(46)
            .ColumnName = "Prac Loc Caid Fac ID"
            .ColumnWidth = 76
            .FilterColumn = "pl_caid_fac_id_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCaidFacID
        End With

        With gacColumns(47)
            .ColumnName = "Prac Loc Care Fac ID"
            .ColumnWidth = 76
            .FilterColumn = "pl_care_fac_id_nbr"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocCareFacID
        End With

        With gacColumns(48)
            .ColumnName = "Prac Loc Fac Loc"
            .ColumnWidth = 24
            .FilterColumn = "pl_facility_location_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracLocFacLoc
        End With

        With gacColumns(49)
            .ColumnName = "National Provider ID"
            .ColumnWidth = 60
            .FilterColumn = "national_provider_id"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSNationalProviderID
        End With

        With gacColumns(50)
            .ColumnName = "POS"
            .ColumnWidth = 27
            .FilterColumn = "place_of_service"
            .ColumnAlias = eCrystalColumnAlias.EBCharsOnHCFA
        End With

        With gacColumns(51)
            .ColumnName = "Loc Tax ID"
            .ColumnWidth = 76
            .FilterColumn = "loc_tax_id"
            .ColumnAlias = eCrystalColumnAlias.ExportRptsCrystalColumnAliasesEPMLRPTSLocTaxID
        End With

        'New report changes
        With gacColumns(52)
            .ColumnName = "DME NPI"
            .ColumnWidth = 60
            ' dme_national_provider_id comes from location_mstr, while column 53's
            ' loc_claim_dme_npi holds the practice claims value plc.dme_national_provider_id for
            ' the current practice; both are char(10).
            .FilterColumn = "dme_national_provider_id"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSDMENPI
        End With

        'New report changes
        With gacColumns(53)
            .ColumnName = "Prac Clm DME NPI"
            .ColumnWidth = 60
            .FilterColumn = "loc_claim_dme_npi"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSPracClmDMENPI
        End With

        'New Report Changes
        With gacColumns(54)
            .ColumnName = "Taxonomy"
            .ColumnWidth = 80
            .FilterColumn = "taxonomy_desc"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceProviderRptEPMLRPTSTaxonomy
            ' "9" links this column to slot 9, the taxonomy_mstr update that fills taxonomy_desc.
            .SQLStatement = "9"
        End With

        With gacColumns(55)
            .ColumnName = "Sched"
            ' Sched and Fac use width 0, as do columns 33, 34 and 42.
            .ColumnWidth = 0
            .FilterColumn = "location_schedulable_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSSched
        End With

        With gacColumns(56)
            .ColumnName = "Fac"
            .ColumnWidth = 0
            .FilterColumn = "facility_location_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSFac
        End With

        With gacColumns(57)
            .ColumnName = "Credent Type"
            .ColumnWidth = 73
            ' credentialing_type_desc is filled by statement 10 from the 'Credentialing' list,
            ' using the id the insert copied from credentialing_xref.
            .FilterColumn = "credentialing_type_desc"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCredentType
        End With

        With gacColumns(58)
            .ColumnName = "Eff Dt"
            .ColumnWidth = 58
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .FilterColumn = "eff_date"
            ' eff_date and exp_date are varchar(8) text in the temp table, copied as stored in
            ' credentialing_xref, and are displayed through the ADate format.
            .FormatCol = MITAREXReportColumns.FormatColTypes.ADate
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSEffDt
        End With

        With gacColumns(59)
            .ColumnName = "Exp Dt"
            .ColumnWidth = 58
            .FilterColumn = "exp_date"
            .FormatCol = MITAREXReportColumns.FormatColTypes.ADate
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSExpDt
        End With

        With gacColumns(60)
            .ColumnName = "Credent Num"
            .ColumnWidth = 80
            .FilterColumn = "credentialing_num"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCredentNum
        End With

        With gacColumns(61)
            .ColumnName = "Credent Notes"
            .ColumnWidth = 240
            .FilterColumn = "credentialing_notes"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCredentNotes
        End With

        With gacColumns(62)
            .ColumnName = "Enable CrossWalk in Charge Entry"
            .ColumnWidth = 24
            ' crosswalk_charge_entry_ind follows the HideTxt indicator pattern, while
            ' crosswalk_order in column 63 is an int and is right-justified like the grace-period
            ' columns.
            .FilterColumn = "crosswalk_charge_entry_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSEnableCrossWalkInChargeEntry
        End With

        With gacColumns(63)
            .ColumnName = "CrossWalk Order"
            .ColumnWidth = 36
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.RightJustified
            .FilterColumn = "crosswalk_order"
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSCrossWalkOrder
        End With

        With gacColumns(64)
            .ColumnName = "Req.Surgical Code at Charge Entry"
            .ColumnWidth = 60
            ' require_surg_proc_cd_ind is the only NOT NULL field of the temp table, so every row
            ' that reaches the report has a value in this column.
            .FilterColumn = "require_surg_proc_cd_ind"
            .FormatCol = MITAREXReportColumns.FormatColTypes.HideTxt
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.CenterJustified
            .ColumnAlias = eCrystalColumnAlias.FileMaintenanceLocationRptCrystalColumnAliasesEPMLRPTSReqSurgicalCodeAtChargeEntry
        End With

    End Sub

End Module
