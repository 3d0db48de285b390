' Defines the provider license list report by filling shared report globals: four temp table
' slots, 21 SQL statements, one practice filter, a select layout in gcTrans and 104 display
' columns in gacColumns. The statements form a pipeline on one working table: gacTransTS(1)
' declares its columns, gacTransTS(2) copies rows into it from provider_mstr left-joined to
' practice, practice-type and license-practice data, and gacTransTS(3) to gacTransTS(21) fill
' description, name, location and indicator columns through lookup UPDATEs. gcTrans then selects
' the filled columns. The filter and several display columns point back at statements by index, so
' the numbering of gacTransTS must stay fixed.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.Misc
Imports GalraNo.Epm.Components.Reports.TempTables

''' <summary>
''' Module with one public routine; its only outputs are the shared report globals it assigns, so
''' callers see its effect through those arrays and gcTrans, not through a return value.
''' </summary>
Module modProvLicenseList

  ''' <summary>
  ''' Rebuilds the whole report definition on each call: every global array is resized with ReDim
  ''' without Preserve, so anything left in gacTempTbls, gacTransTS, gayFilterSQLType,
  ''' gacFilterFields or gacColumns is dropped, and gcTrans is replaced by a new object. Temp table
  ''' names are fetched first because every SQL string and the filter fragment embed them; then come
  ''' the statements, the filter, the select layout and finally the display columns, several of
  ''' which refer back to statements by index.
  ''' </summary>
  Public Sub NGSetupProvLicenseList()

    'Declare variables

    ' set up temporary tables to be used in the report
    ' index for global array of temp tables

    ' counters

    Dim sTmpProvLicTbl As String
    ' Name of the single working table: gacTempTbls(1), the DDL in gacTransTS(1), the INSERT in
    ' gacTransTS(2), all nineteen lookup UPDATEs in gacTransTS(3) to (21) and gcTrans.Table all
    ' embed this same string, so changing how it is obtained changes every statement at once.
    Dim sTmpFacLicTbl As String
    ' Name compared against in the practice filter fragment of gacFilterFields(1); no statement
    ' built in this routine writes rows into it, and it is registered in gacTempTbls(3) with table
    ' type EPMPROVPRAC.
    Dim sTmpProvPracTbl As String
    ' Name joined into the INSERT as alias plt on provider_id, which brings its columns into scope
    ' for the unqualified names in that statement's select list; it is registered in
    ' gacTempTbls(4) with table type EPMPROVLICPRAC.
    Dim sTmpProvLicPracTbl As String
    ' don't change the order of the variables shows

    Dim iCntr As Short
    Dim iTmpBias As Integer
    ' Scratch buffer reused for every statement and later for each provider-type header
    ' preference; each statement is copied into its gacTransTS slot before the buffer is rebuilt,
    ' so reusing it never overwrites a stored statement.
    Dim sSQL As String
    ' Offset for the statement indexes that lookup columns store in SQLStatement; each such value
    ' is written as this offset plus a number and then converted to a string.
    Dim iTotalNumOfColsForTempTables As Short
    ' Holds the seventeen trailing column names; it starts with a comma so it can be concatenated
    ' straight after prov_practice_mstr_ind in the gcTrans column list without an extra separator.
    Dim sProvStr As String


    'initialize variables

    '**************************************
    'CREATE TEMP TABLES
    '**************************************

    'array to hold temp table names
    ReDim gacTempTbls(4)
    ' index for global array of temp tables
    iCntr = 1
    'loop and initialize array holding temp tables
    For iCntr = 1 To UBound(gacTempTbls)
      ' Each slot gets a fresh BelraVo before its With block writes name, type and the TempTblAll
      ' flag; ReDim(4) creates indexes 0 to 4 and the loop starts at 1, so index 0 stays Nothing
      ' and only slots 1 to 4 are filled.
      gacTempTbls(iCntr) = New BelraVo
    Next

    'get the temp table names but dont incl. the database name
    ' because db name changes between createtemp... and select stmts
    sTmpProvLicTbl = gcReportMisc.GetRptTempTableName("LI")

    'Note : This temp table was created as acutal table in SetupRptTempTbls function.This is because runtime table creation was taking too long time for union query.
    sTmpFacLicTbl = gcReportMisc.GetRptTempTableName("FI")
    ' The two-letter codes only choose which name GetRptTempTableName returns; each returned name
    ' is pasted verbatim into SQL text and the filter fragment below, so it has to be usable as a
    ' table reference on its own.
    sTmpProvPracTbl = gcReportMisc.GetRptTempTableName("PR")
    sTmpProvLicPracTbl = gcReportMisc.GetRptTempTableName("PL")

    ' Slot 1 registers the working table as a DATA table with TempTblAll set, the same settings as
    ' slot 2, while the two practice tables in slots 3 and 4 use their own table types with
    ' TempTblAll cleared.
    With gacTempTbls(1)
      .TempTblName = sTmpFacLicTbl
      .TempTblType = NGTEMPTBLTYPE.DATA
      .TempTblAll = True
    End With

    ' Slot 2 registers the LI name with the same DATA type and TempTblAll = True as slot 1.
    With gacTempTbls(2)
      .TempTblName = sTmpProvLicTbl
      .TempTblType = NGTEMPTBLTYPE.DATA
      .TempTblAll = True
    End With


    'stp_temp_prov_practice
    With gacTempTbls(3)
      .TempTblName = sTmpProvPracTbl
      ' EPMPROVPRAC gives this table a type of its own instead of DATA; the filter fragment later
      ' compares practice_id values against it.
      .TempTblType = NGTEMPTBLTYPE.EPMPROVPRAC
      .TempTblAll = False
    End With

    'stp_temp_prov_prac_pat_rstr - create temp table if it doesnt exist
    'OR just create the temp tab name if it does exist
    With gacTempTbls(4)
      .TempTblName = sTmpProvLicPracTbl
      ' EPMPROVLICPRAC gives this table its own type; the INSERT joins it as plt, so it has to
      ' exist with a provider_id column by the time gacTransTS(2) runs.
      .TempTblType = NGTEMPTBLTYPE.EPMPROVLICPRAC
      .TempTblAll = False
    End With


    '**************************************
    'ELEMENTS CODE
    '**************************************


    'For temp tables created
    iTmpBias = 22

    ' Starting at -1 makes every base + n expression below one less than n, e.g. the County
    ' column's base + 4 gives 3, the county lookup; if this value changed to 0, that column would
    ' name 4, the country lookup, and every lookup column would shift the same way.
    iTotalNumOfColsForTempTables = -1

    ' gacTransTS and gayFilterSQLType are sized together to 21 so that entry i of one belongs with
    ' entry i of the other; adding or removing a statement means changing both bounds, the loop
    ' below and the index expressions in gacColumns.
    ReDim gacTransTS(21)
    ReDim gayFilterSQLType(21)
    For iCntr = 1 To UBound(gacTransTS)
      ' A fresh MITAREXTransTSType for each index 1 to 21 gives every statement slot an object
      ' before its Sql property is assigned below; index 0 of both arrays is not filled.
      gacTransTS(iCntr) = New MITAREXTransTSType
      ' Every statement gets filter SQL type 1, with no distinction here between the DDL, the
      ' INSERT and the UPDATEs.
      gayFilterSQLType(iCntr) = 1
    Next

    'Note : tmptable1 ( @facility_lic) was created as actual table in SetupRptTempTbls function to handle casting issue of degree column of license in union quey.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableConversion(sTmpFacLicTbl, Nothing) & "(" &
           "prov_first_name varchar(25) null, " &
          "prov_middle_name varchar(25) null, " &
          "prov_last_name varchar(25) null, " &
          "prov_description varchar(75) null, " &
          "delete_ind char(1) null, " &
          "address_line_1 varchar(55) null, " &
          "address_line_2 varchar(55) null, " &
          "city varchar(35) null, " &
          "state char(3) null, " &
          "zip varchar(9) null, " &
          "county_id uniqueidentifier, " & ""
    ' The DDL is assembled across several assignments; every column the INSERT names and every
    ' column the UPDATEs set must be declared here, and the lengths declared here bound what those
    ' statements can store, e.g. the county, country, subgrouping and language descriptions land
    ' in varchar(100) columns.
    sSQL = sSQL & "country_id uniqueidentifier, " & ""
    sSQL = sSQL & "county_desc varchar(100) null, " &
                  "country_desc varchar(100) null, " &
          "home_addr_line_1 varchar(55) null, " &
          "home_addr_line_2 varchar(55) null, " &
          "home_city varchar(35) null, " &
          "home_state char(3) null, " &
          "home_zip varchar(9) null, " &
          "home_county_id uniqueidentifier, " & ""
    sSQL = sSQL & "home_country_id uniqueidentifier, " & ""
    sSQL = sSQL & "home_county_desc varchar(100) null, " &
                  "home_country_desc varchar(100) null, " &
          "other1_name varchar(35) null, " &
          "other1_addr_line_1 varchar(55) null, " &
          "other1_addr_line_2 varchar(55) null, " &
          "other1_city varchar(35) null, " &
          "other1_state char(3) null, " &
          "other1_zip varchar(9) null, " &
          "other1_county_id uniqueidentifier, " & ""
    sSQL = sSQL & "other1_country_id uniqueidentifier, " & ""
    sSQL = sSQL & "other1_county_desc varchar(100) null, " &
                  "other1_country_desc varchar(100) null, " &
          "other2_name varchar(35) null, " &
          "other2_addr_line_1 varchar(55) null, " &
          "other2_addr_line_2 varchar(55) null, " & ""
    sSQL = sSQL & "other2_city varchar(35) null, " &
          "other2_state char(3) null, " &
          "other2_zip varchar(9) null, " &
          "other2_county_id uniqueidentifier, " & ""
    sSQL = sSQL & "other2_country_id uniqueidentifier, " & ""
    sSQL = sSQL & "other2_county_desc varchar(100) null, " &
                  "other2_country_desc varchar(100) null, " &
          "phone varchar(10) null, " &
          "phone_ext char(5) null, " &
          "home_phone varchar(10) null, " &
          "home_fax varchar(10) null, " &
          "mobile_phone varchar(10) null, " &
          "other1_phone varchar(10) null, " &
          "other2_phone varchar(10) null, " &
          "fax varchar(10) null, " &
          "fax_extras varchar(10) null, " &
          "pager varchar(10) null, " &
          "email_address varchar(80) null, " &
          "provider_type_referring_ind char(1) null, " &
          "provider_type_pcp_ind char(1) null, " &
          "provider_type_admitting_ind char(1) null, " &
          "provider_type_1_consulting_ind char(1) null, " &
          "provider_type_2_consulting_ind char(1) null, " &
          "provider_type_supervising_ind char(1) null, " &
          "provider_type_provider1_ind char(1) null, " &
          "provider_type_provider2_ind char(1) null, " &
          "provider_type_provider3_ind char(1) null, " &
          "provider_type_provider4_ind char(1) null, " &
          "provider_type_provider5_ind char(1) null, " &
          "provider_type_provider6_ind char(1) null, " &
          "provider_type_provider7_ind char(1) null, " &
          "provider_type_provider8_ind char(1) null, " &
          "provider_type_provider9_ind char(1) null, " &
          "provider_type_provider10_ind char(1) null, " &
          "provider_type_provider11_ind char(1) null, " &
          "provider_type_provider12_ind char(1) null, " &
          "mcs_referto_ind char(1) null, " &
          "provider_subgrouping1_id uniqueidentifier, " & ""
    sSQL = sSQL & "provider_subgrouping2_id uniqueidentifier, " & ""
    sSQL = sSQL & "provider_subgrouping1_desc varchar(100) null, " &
                  "provider_subgrouping2_desc varchar(100) null, " &
          "show_notes_on_appt_ind char(1) null, " &
          "note varchar(255) null, " &
          "degree varchar(15) null, " &
          "ssn varchar(9) null, " &
          "specialty_code_1 varchar(5) null, " &
          "specialty_code_2 varchar(5) null, " &
          "specialty_code_1_desc varchar(40) null, " &
          "specialty_code_2_desc varchar(40) null, " &
          "other_lic_id varchar(12) null, " &
          "other_lic_desc varchar(10) null, " &
          "primary_loc_id uniqueidentifier null, " & ""
    sSQL = sSQL & "employer_id uniqueidentifier, " & ""
    sSQL = sSQL & "employer_name varchar(40) null, " &
                  "language1_id uniqueidentifier, " & ""
    sSQL = sSQL & "language2_id uniqueidentifier, " & ""
    sSQL = sSQL & "language3_id uniqueidentifier, " & ""
    sSQL = sSQL & "language1_desc varchar(100) null, " &
                  "language2_desc varchar(100) null, " &
                  "language3_desc varchar(100) null, " &
          "export_service_ind char(1) null, " &
          "salutory_name varchar(15) null, " &
          "spouse_name varchar(25) null, " &
          "letter_code char(1) null, " &
          "hosp_affiliations varchar(30) null, " &
          "provider_id uniqueidentifier, " & ""
    sSQL = sSQL & "taxonomy_id uniqueidentifier, " & ""
    sSQL = sSQL & "taxonomy_desc varchar(140) null, " &
                  "attending_ind char(1) null, " &
                  "national_provider_id char(10) null, " &
                  "prov_practice_mstr_ind char(1) null, " &
                  "epmprov varchar(15) null, " &
                  "emrprov varchar(15) null, " &
                  "EPMPTPROV varchar(15) null, " &
                  "EPMMLPROV varchar(15) null, " &
                  "EMRPTPROV varchar(15) null, " &
                  "EMRMLPROV varchar(15) null, " &
                  "PDAPROV varchar(15) null, " &
                  "PATEDPROV varchar(15) null, " &
                  "RTFFMPROV varchar(15) null, " &
                  "PATSYNPROV varchar(15) null, " &
                  "EASPROV varchar(15) null, " &
                  "EASPTPROV varchar(15) null, " &
                  "RTSPROV varchar(15) null, " &
                  "NEXTMDPROV varchar(15) null, " &
                  "FORMPROV varchar(15) null, " &
                  "NEXTRTPROV varchar(15) null, " &
                  "DASHPROV varchar(15) null, " &
                  "prim_Loc_Desc Varchar(40) NULL) " & MITAREXFileMaintRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()

    ' Slot 1 holds the CREATE text, made of the prefix from CreateTempTableConversion, the column
    ' list and the suffix from CreateTempTableOnCommitPreserveRows; it must come before slot 2,
    ' since the INSERT targets the table it declares.
    gacTransTS(1).Sql = sSQL

    'Individual select stmts

    sSQL = "INSERT INTO " & sTmpFacLicTbl & " " &
            "(prov_first_name, " &
            "prov_middle_name, " &
            "prov_last_name, " &
            "prov_description, " &
            "delete_ind, " &
            "address_line_1, " &
            "address_line_2, " &
            "city, " &
            "state, " &
            "zip, " &
            "county_id, " &
            "country_id, " &
            "home_addr_line_1, " &
            "home_addr_line_2, " &
            "home_city, " &
            "home_state, " &
            "home_zip, " &
            "home_county_id, " &
            "home_country_id, " &
            "other1_name, " &
            "other1_addr_line_1, " &
            "other1_addr_line_2, " &
            "other1_city, " &
            "other1_state, " &
            "other1_zip, " &
            "other1_county_id, " &
            "other1_country_id, " &
            "other2_name, " &
            "other2_addr_line_1, " &
            "other2_addr_line_2, "
    ' Second half of the INSERT column list; this list and the SELECT list that follows pair by
    ' position, not by name, so an entry added or moved here must be mirrored at the same place
    ' there, as with taxonomy_id, which sits right after provider_type_provider12_ind in both.
    sSQL = sSQL & "other2_city, " &
            "other2_state, " &
            "other2_zip, " &
            "other2_county_id, " &
            "other2_country_id, " &
            "phone, " &
            "phone_ext, " &
            "home_phone, " &
            "home_fax, " &
            "mobile_phone, " &
            "other1_phone, " &
            "other2_phone, " &
            "fax, " &
            "fax_extras, " &
            "pager, " &
            "email_address, " &
            "provider_type_referring_ind, " &
            "provider_type_pcp_ind, " &
            "provider_type_admitting_ind, " &
            "provider_type_1_consulting_ind, " &
            "provider_type_2_consulting_ind, " &
            "provider_type_supervising_ind, " &
            "provider_type_provider1_ind, " &
            "provider_type_provider2_ind, " &
            "provider_type_provider3_ind, " &
            "provider_type_provider4_ind, " &
            "provider_type_provider5_ind, " &
            "provider_type_provider6_ind, " &
            "provider_type_provider7_ind, " &
            "provider_type_provider8_ind, " &
            "provider_type_provider9_ind, " &
            "provider_type_provider10_ind, " &
            "provider_type_provider11_ind, " &
            "provider_type_provider12_ind, " &
            "taxonomy_id, " &
            "mcs_referto_ind, " &
            "provider_subgrouping1_id, " &
            "provider_subgrouping2_id, " &
            "show_notes_on_appt_ind, " &
            "note, " &
            "degree, " &
            "ssn, " &
            "specialty_code_1, " &
            "specialty_code_2, " &
            "other_lic_id, " &
            "other_lic_desc, " &
            "primary_loc_id, " &
            "employer_id, " &
            "language1_id, " &
            "language2_id, " &
            "language3_id, " &
            "export_service_ind, " &
            "salutory_name, " &
            "spouse_name, " &
            "letter_code, " &
            "hosp_affiliations, " &
            "provider_id, " &
            "attending_ind, " &
            "national_provider_id, " &
            "epmprov, " &
            "emrprov, " &
            "EPMPTPROV, " &
            "EPMMLPROV, " &
            "EMRPTPROV, " &
            "EMRMLPROV, " &
            "PDAPROV, " &
            "PATEDPROV, " &
            "RTFFMPROV, " &
            "PATSYNPROV, " &
            "EASPROV, " &
            "EASPTPROV, " &
            "RTSPROV, " &
            "NEXTMDPROV, " &
            "FORMPROV, NEXTRTPROV, DASHPROV) "
    ' The SELECT qualifies some columns with pm, ppm or ppt and leaves the rest unqualified, so
    ' the database resolves those among pm, ppm, ppt and plt; a name present in more than one of
    ' these tables would make the statement ambiguous. Supervising and attending flags come from
    ' ppm, the twelve provider_typeN flags from ppt.
    sSQL = sSQL & "SELECT pm.first_name, " &
            "pm.middle_name, " &
            "pm.last_name, " &
            "pm.description, " &
            "pm.delete_ind, " &
            "pm.address_line_1, " &
            "pm.address_line_2, " &
            "pm.city, " &
            "pm.state, " &
            "pm.zip, " &
            "pm.county_id, " &
            "pm.country_id, " &
            "pm.home_addr_line_1, " &
            "pm.home_addr_line_2, " &
            "pm.home_city, " &
            "pm.home_state, " &
            "pm.home_zip, " &
            "pm.home_county_id, " &
            "pm.home_country_id, " &
            "pm.other1_name, " &
            "pm.other1_addr_line_1, " &
            "pm.other1_addr_line_2, " &
            "pm.other1_city, " &
            "pm.other1_state, " &
            "pm.other1_zip, " &
            "pm.other1_county_id, " &
            "pm.other1_country_id, " &
            "pm.other2_name, " &
            "pm.other2_addr_line_1, " &
            "pm.other2_addr_line_2, "
    ' Positions 31 onward of the SELECT list; none of the columns the UPDATEs set appear in this
    ' statement, so after the INSERT they are all null until slots 3 to 21 fill them.
    sSQL = sSQL & "pm.other2_city, " &
            "pm.other2_state, " &
            "pm.other2_zip, " &
            "pm.other2_county_id, " &
            "pm.other2_country_id, " &
            "pm.phone, " &
            "pm.phone_ext, " &
            "pm.home_phone, " &
            "pm.home_fax, " &
            "pm.mobile_phone, " &
            "pm.other1_phone, " &
            "pm.other2_phone, " &
            "pm.fax, " &
            "pm.fax_extras, " &
            "pm.pager, " &
            "pm.email_address, " &
            "provider_type_referring_ind, " &
            "pm.provider_type_pcp_ind, " &
            "pm.provider_type_admitting_ind, " &
            "pm.provider_type_1_consulting_ind, " &
            "pm.provider_type_2_consulting_ind, " &
            "ppm.provider_type_supervising_ind, " &
            "ppt.provider_type_provider1_ind, " &
            "ppt.provider_type_provider2_ind, " &
            "ppt.provider_type_provider3_ind, " &
            "ppt.provider_type_provider4_ind, " &
            "ppt.provider_type_provider5_ind, " &
            "ppt.provider_type_provider6_ind, " &
            "ppt.provider_type_provider7_ind, " &
            "ppt.provider_type_provider8_ind, " &
            "ppt.provider_type_provider9_ind, " &
            "ppt.provider_type_provider10_ind, " &
            "ppt.provider_type_provider11_ind, " &
            "ppt.provider_type_provider12_ind, " &
            "pm.taxonomy_id, " &
            "pm.mcs_referto_ind, " &
            "pm.provider_subgrouping1_id, " &
            "pm.provider_subgrouping2_id, " &
            "pm.show_notes_on_appt_ind, " &
            "pm.note, " &
            "degree, " &
            "ssn, " &
            "specialty_code_1, " &
            "specialty_code_2, " &
            "other_lic_id, " &
            "other_lic_desc, " &
            "primary_loc_id, " &
            "employer_id, " &
            "language1_id, " &
            "language2_id, " &
            "language3_id, " &
            "export_service_ind, " &
            "salutory_name, " &
            "spouse_name, " &
            "letter_code, " &
            "hosp_affiliations, " &
            "pm.provider_id, " &
            "ppm.attending_ind, " &
            "pm.national_provider_id, " &
            "epmprov, " &
            "emrprov, " &
            "EPMPTPROV, " &
            "EPMMLPROV, " &
            "EMRPTPROV, " &
            "EMRMLPROV, " &
            "PDAPROV, " &
            "PATEDPROV, " &
            "RTFFMPROV, " &
            "PATSYNPROV, " &
            "EASPROV, " &
            "EASPTPROV, " &
            "RTSPROV, " &
            "NEXTMDPROV, " &
            "FORMPROV, " &
            "NEXTRTPROV, " &
            "DASHPROV "
    sSQL = sSQL & " "
    ' All three joins are LEFT OUTER on provider_id, so each provider_mstr row yields at least one
    ' row even without practice, type or license-practice data, with nulls in the joined columns;
    ' a provider with several matching rows in a joined table yields one row per match.
    sSQL = sSQL & "FROM provider_mstr pm LEFT OUTER JOIN provider_practice_mstr ppm " &
            "ON pm.provider_id = ppm.provider_id " &
            " LEFT OUTER JOIN provider_practice_types ppt " &
            "ON pm.provider_id = ppt.provider_id " &
            " LEFT OUTER JOIN " & sTmpProvLicPracTbl &
            " plt ON pm.provider_id = plt.provider_id "
    sSQL = sSQL & " "
    ' Slot 2 is the INSERT that populates the working table; it has to run after slot 1 and before
    ' any UPDATE, since each UPDATE only changes rows already inserted.
    gacTransTS(2).Sql = sSQL

    'UPDATE to find the county
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET county_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 3 fills county_desc from mstr_lists rows of type 'county' whose item id equals
    ' county_id; rows with no matching item are not updated and keep a null description. Like
    ' every lookup below, the UPDATE ... FROM text is passed through
    ' OracleUpdateStatementConversion with "~" before it is stored.
    gacTransTS(3).Sql = sSQL

    'UPDATE to find the country
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET country_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 4 fills country_desc the same way but restricted to list type 'country'; the type
    ' restriction keeps an id from being matched against an item of another list. Column 10 names
    ' it as base + 5 = 4.
    gacTransTS(4).Sql = sSQL

    'UPDATE to find the home county
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET home_county_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".home_county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 5, home county lookup keyed on home_county_id; column 16 names it as base + 6 = 5.
    gacTransTS(5).Sql = sSQL

    'UPDATE to find the home country
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET home_country_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".home_country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 6, home country lookup keyed on home_country_id; column 17 names it as base + 7 = 6.
    gacTransTS(6).Sql = sSQL

    'UPDATE to find the OTHER1 County
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET other1_county_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".other1_county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 7, other1 county lookup; column 24 names it as base + 8 = 7.
    gacTransTS(7).Sql = sSQL

    'UPDATE to find the OTHER1 Country
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET other1_country_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".other1_country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 8, other1 country lookup; column 25 names it as base + 9 = 8.
    gacTransTS(8).Sql = sSQL

    'UPDATE to find the OTHER2 County
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET other2_county_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".other2_county_id = ml.mstr_list_item_id and ml.mstr_list_type = 'county'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 9, other2 county lookup; column 32 names it as base + 10 = 9.
    gacTransTS(9).Sql = sSQL

    'UPDATE to find the OTHER2 Country
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET other2_country_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".other2_country_id = ml.mstr_list_item_id and ml.mstr_list_type = 'country'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 10, other2 country lookup; column 33 names it as base + 11 = 10.
    gacTransTS(10).Sql = sSQL

    'UPDATE to find the Provider Subgroup 1
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET provider_subgrouping1_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".provider_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 11 fills provider_subgrouping1_desc from list type 'provider_subgrouping'; column 65
    ' lists it together with slot 12 as "11,12".
    gacTransTS(11).Sql = sSQL

    'UPDATE to find the Provider Subgroup 2
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET provider_subgrouping2_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".provider_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 12 uses the same list type as slot 11 but keys on provider_subgrouping2_id; it is the
    ' second number in column 65's SQLStatement, and column 66 names no slot of its own.
    gacTransTS(12).Sql = sSQL

    'UPDATE to find specialty_code_1_desc
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET specialty_code_1_desc = s.description "
    ' Specialty descriptions come from specialty_mstr matched on the code text itself rather than
    ' on a uniqueidentifier, so specialty_code_1 must equal a stored specialty_code for a
    ' description to appear.
    sSQL = sSQL & "FROM specialty_mstr s "
    sSQL = sSQL & "WHERE " & sTmpFacLicTbl & ".specialty_code_1 = s.specialty_code "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 13; column 71 names it as base + 14 = 13.
    gacTransTS(13).Sql = sSQL

    'UPDATE to find specialty_code_2_desc
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET specialty_code_2_desc = s.description "
    sSQL = sSQL & "FROM specialty_mstr s "
    sSQL = sSQL & "WHERE " & sTmpFacLicTbl & ".specialty_code_2 = s.specialty_code "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 14, the same lookup for specialty_code_2; column 72 names it as base + 15 = 14.
    gacTransTS(14).Sql = sSQL

    'UPDATE to find employer_name
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET employer_name = e.name "
    ' The employer lookup joins on employer_id and copies employer_mstr.name into employer_name;
    ' rows whose employer_id has no match keep a null name.
    sSQL = sSQL & "FROM employer_mstr e "
    sSQL = sSQL & "WHERE " & sTmpFacLicTbl & ".employer_id = e.employer_id "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 15; column 76 (Emp) names it as base + 16 = 15.
    gacTransTS(15).Sql = sSQL

    'UPDATE to find taxonomy_desc
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET taxonomy_desc = t.taxonomy_desc "
    ' The taxonomy lookup joins on taxonomy_id, which the INSERT copied from pm.taxonomy_id.
    sSQL = sSQL & "FROM taxonomy_mstr t "
    sSQL = sSQL & "WHERE " & sTmpFacLicTbl & ".taxonomy_id = t.taxonomy_id "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 16; column 63 (Taxonomy) names it as base + 17 = 16, so statement numbers follow the
    ' order written here, not the display order of the columns, where Taxonomy comes before Emp.
    gacTransTS(16).Sql = sSQL

    'UPDATE to find language1_desc
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET language1_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".language1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'language' "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 17, first language lookup on list type 'language'; column 77 names it as base + 18 =
    ' 17.
    gacTransTS(17).Sql = sSQL

    'UPDATE to find language2_desc
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET language2_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".language2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'language' "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 18, second language lookup; column 78 names it as base + 19 = 18.
    gacTransTS(18).Sql = sSQL

    'UPDATE to find language3_desc
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET language3_desc = ml.mstr_list_item_desc " &
           "FROM mstr_lists ml " &
           "WHERE " & sTmpFacLicTbl & ".language3_id = ml.mstr_list_item_id and ml.mstr_list_type = 'language' "

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 19, third language lookup; column 79 names it as base + 20 = 19.
    gacTransTS(19).Sql = sSQL


    'UPDATE to find the prov_practice_mstr
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET prov_practice_mstr_ind = 'Y' " &
           "FROM practice_mstr_files pmf " &
           "WHERE " & sTmpFacLicTbl & ".provider_id = pmf.mstr_file_id and " &
           "pmf.mstr_file_type = 'PR' and pmf.practice_id = '" & Replace(MITAREXFileMaintRptsGlobals.gcMisc.PracticeID, "'", "''") & "'"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 20 sets prov_practice_mstr_ind to 'Y' for rows whose provider appears in
    ' practice_mstr_files with mstr_file_type 'PR' for the current PracticeID; other rows keep
    ' null. Replace doubles each single quote before the id is placed between quotes, so a value
    ' such as a'b becomes a''b and stays one literal.
    gacTransTS(20).Sql = sSQL

    'UPDATE to find the primary location name
    sSQL = "UPDATE " & sTmpFacLicTbl & " " &
           "SET prim_Loc_Desc = lm.location_name " &
           "FROM location_mstr lm " &
           "WHERE " & sTmpFacLicTbl & ".primary_loc_id = lm.location_id"

    'normalize the generated sql
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSQL, "~")
    ' Slot 21 fills prim_Loc_Desc from location_mstr.location_name by primary_loc_id; as the last
    ' entry it closes the 21-slot array.
    gacTransTS(21).Sql = sSQL


    '**************************************
    'FILTER FIELD CODE
    '**************************************

    'This is table maint report. incl only practiceid filters

    ReDim gacFilterFields(1)
    ' ReDim(1) gives indexes 0 and 1; only index 1 is filled, so the report defines exactly one
    ' filter field.
    For iCntr = 1 To UBound(gacFilterFields)
      gacFilterFields(iCntr) = New MITAREXRptFilterFields
    Next

    ' The single filter ties the report to practice; DataType 21 and TabType 6 are used as they
    ' stand and IncludeFilter is set to True.
    With gacFilterFields(1)
      'epm practice
      .DataType = 21
      .TabType = 6
      ' SQLStatement 2 points at the INSERT in gacTransTS(2), the only statement whose FROM clause
      ' defines the ppm and ppt aliases the fragment uses.
      .SQLStatement = 2
      ' The fragment starts with AND, so it extends an existing condition rather than starting
      ' one; it constrains both ppm and ppt to the practice_id values held in the practice temp
      ' table, tying practice and practice-type rows to the same practices.
      .TempTableSQL = "AND ppm.practice_id = " & sTmpProvPracTbl & ".practice_id " &
          "AND ppt.practice_id = " & sTmpProvPracTbl & ".practice_id"
      .IncludeFilter = True
    End With

    '**************************************
    'BUILD TRANSACTION LAYOUTS
    '**************************************

    sProvStr = ", epmprov, emrprov, EPMPTPROV, EPMMLPROV, EMRPTPROV, EMRMLPROV, PDAPROV, PATEDPROV, " &
               "RTFFMPROV, PATSYNPROV, EASPROV, EASPTPROV, RTSPROV, NEXTMDPROV, FORMPROV, NEXTRTPROV, DASHPROV"

    ' gcTrans is replaced with a new object and Init is called before any property is set; the
    ' select reads only from the working table, taking the columns the 21 statements produced.
    gcTrans = New MITAREXTransType
    With gcTrans
      .Init()
      .Trans = "select"
      .Table = sTmpFacLicTbl
      ' The list runs in the order of gacColumns 1 to 104, with 88 to 104 taken from sProvStr. Name takes three fields and Bus Phone
      ' takes two (phone and phone_ext). It reads the *_desc columns filled by the lookups rather
      ' than the raw id columns.
      .Columns = "prov_first_name, " &
            "prov_middle_name, " &
            "prov_last_name, " &
            "prov_description, " &
            "delete_ind, " &
            "address_line_1, " &
            "address_line_2, " &
            "city, " &
            "state, " &
            "zip, " &
            "county_desc, " &
            "country_desc, " &
            "home_addr_line_1, " &
            "home_addr_line_2, " &
            "home_city, " &
            "home_state, " &
            "home_zip, " &
            "home_county_desc, " &
            "home_country_desc, " &
            "other1_name, " &
            "other1_addr_line_1, " &
            "other1_addr_line_2, " &
            "other1_city, " &
            "other1_state, " &
            "other1_zip, " &
            "other1_county_desc, " &
            "other1_country_desc, " &
            "other2_name, " &
            "other2_addr_line_1, " &
            "other2_addr_line_2, " &
            "other2_city, " &
            "other2_state, " &
            "other2_zip, " &
            "other2_county_desc, " &
            "other2_country_desc, " &
            "phone, " &
            "phone_ext, " &
            "home_phone, " &
            "home_fax, "
      ' Second half of the select list: attending_ind sits right after email_address to line up
      ' with column 44 (Rend), and prim_Loc_Desc sits between other_lic_desc and employer_name to
      ' match columns 74 to 76.
      .Columns = .Columns &
            "mobile_phone, " &
            "other1_phone, " &
            "other2_phone, " &
            "fax, " &
            "fax_extras, " &
            "pager, " &
            "email_address, " &
            "attending_ind, " &
            "provider_type_referring_ind, " &
            "provider_type_pcp_ind, " &
            "provider_type_admitting_ind, " &
            "provider_type_1_consulting_ind, " &
            "provider_type_2_consulting_ind, " &
            "provider_type_supervising_ind, " &
            "provider_type_provider1_ind, " &
            "provider_type_provider2_ind, " &
            "provider_type_provider3_ind, " &
            "provider_type_provider4_ind, " &
            "provider_type_provider5_ind, " &
            "provider_type_provider6_ind, " &
            "provider_type_provider7_ind, " &
            "provider_type_provider8_ind, " &
            "provider_type_provider9_ind, " &
            "provider_type_provider10_ind, " &
            "provider_type_provider11_ind, " &
            "provider_type_provider12_ind, " &
            "taxonomy_desc, " &
            "mcs_referto_ind, " &
            "provider_subgrouping1_desc, " &
            "provider_subgrouping2_desc, " &
            "show_notes_on_appt_ind, " &
            "note, " &
            "degree, " &
            "ssn, " &
            "specialty_code_1_desc, " &
            "specialty_code_2_desc, " &
            "other_lic_id, " &
            "other_lic_desc, " &
            "prim_Loc_Desc, " &
            "employer_name, " &
            "language1_desc, " &
            "language2_desc, " &
            "language3_desc, " &
            "export_service_ind, " &
            "salutory_name, " &
            "spouse_name, " &
            "letter_code, " &
            "hosp_affiliations, " &
            "provider_id, national_provider_id, prov_practice_mstr_ind" & sProvStr & " "
      ' Rows are sorted by last name only, in line with the ascending sort flag on column 1;
      ' providers sharing a last name have no defined order among themselves.
      .OrderBy = "order by prov_last_name"
      ' No Where clause is given here; the only row restriction defined in this routine is the
      ' practice filter fragment.
      .Where = Nothing
    End With


    '**************************************
    'DESIGN COLUMNS GRID CODE
    '**************************************
    'NOTE: Temp tables dont start from col index 1.
    ' same index as prov practice ck

    ReDim gacColumns(104)
    ' ReDim(104) gives indexes 0 to 104; the loop fills 1 to 104 and gives every column FilterType
    ' 6 up front, so the With blocks below mostly set name, width, filter column, alias and any
    ' format or statement index.
    For iCntr = 1 To UBound(gacColumns)
      gacColumns(iCntr) = New MITAREXReportColumns
      gacColumns(iCntr).FilterType = 6
    Next

    ' Name is the only column with both FilterColumn and SQLColumn: it filters on last, first,
    ' middle but selects first, middle, last for NAME_FORMAT, and it is the only one given a sort
    ' order, ascending.
    With gacColumns(1)
      .ColumnName = "Name"
      .ColumnWidth = 106
      .FilterColumn = "prov_last_name, prov_first_name, prov_middle_name"
      .SQLColumn = "prov_first_name, prov_middle_name, prov_last_name"
      .FormatCol = CType(NGREPORTCOLFORMAT.NAME_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDERNAME
      .SortOrder = NGSORTCOL.ASCENDING
    End With

    With gacColumns(2)
      .ColumnName = "Display As"
      .ColumnWidth = 80
      .FilterColumn = "prov_description"
      .ColumnAlias = NGCOLUMNALIASTYPE.PROV_DESCRIPTION
    End With

    ' Hid shows delete_ind through DELETE_IND_FORMAT, centred; the same format is reused for the
    ' other indicator columns further down.
    With gacColumns(3)
      .ColumnName = "Hid"
      .ColumnWidth = 24
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .FilterColumn = "delete_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .FilterType = 6
      .ColumnAlias = NGCOLUMNALIASTYPE.DELETE_IND
    End With
    With gacColumns(4)
      .ColumnName = "Addr 1"
      .ColumnWidth = 80
      .FilterColumn = "address_line_1"
      .ColumnAlias = NGCOLUMNALIASTYPE.ADDRESS1
    End With
    With gacColumns(5)
      .ColumnName = "Addr 2"
      .ColumnWidth = 80
      .FilterColumn = "address_line_2"
      .ColumnAlias = NGCOLUMNALIASTYPE.ADDRESS2
    End With
    With gacColumns(6)
      .ColumnName = "City"
      .ColumnWidth = 80
      .FilterColumn = "city"
      .FilterType = 6
      .ColumnAlias = NGCOLUMNALIASTYPE.CITY
    End With
    With gacColumns(7)
      .ColumnName = "State"
      .ColumnWidth = 27
      .FilterColumn = "state"
      .FilterType = 6
      .ColumnAlias = NGCOLUMNALIASTYPE.STATE
    End With
    With gacColumns(8)
      .ColumnName = "Zip"
      .ColumnWidth = 60
      .FilterColumn = "zip"
      .FilterType = 6
      .ColumnAlias = NGCOLUMNALIASTYPE.ZIP
    End With
    With gacColumns(9)
      .ColumnName = "County"
      .ColumnWidth = 80
      .FilterColumn = "county_desc"
      .FilterType = 6
      .ColumnAlias = NGCOLUMNALIASTYPE.COUNTY
      ' Columns that show a looked-up description carry the index of the UPDATE that fills it, and
      ' they filter on the description rather than the id: here county_desc with base + 4 = 3.
      .SQLStatement = (iTotalNumOfColsForTempTables + 4).ToString
    End With
    With gacColumns(10)
      .ColumnName = "Country"
      .ColumnWidth = 80
      .FilterColumn = "country_desc"
      .FilterType = 6
      ' The four country columns use DESC_ONLY_FORMAT, while the matching county columns leave
      ' FormatCol at the value the new object starts with.
      .FormatCol = CType(NGREPORTCOLFORMAT.DESC_ONLY_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.COUNTRY
      .SQLStatement = (iTotalNumOfColsForTempTables + 5).ToString
    End With
    With gacColumns(11)
      .ColumnName = "Hm Addr1"
      ' Width 0 is given to most columns from here on, while a few such as Email Addr, Taxonomy,
      ' NPI and Prac Prov Ind get positive widths, and Provider ID and the provider-type columns
      ' without a configured header get -1.
      .ColumnWidth = 0
      .FilterColumn = "home_addr_line_1"
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_ADDRESS1
    End With
    With gacColumns(12)
      .ColumnName = "Hm Addr2"
      .ColumnWidth = 0
      .FilterColumn = "home_addr_line_2"
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_ADDRESS2
    End With
    With gacColumns(13)
      .ColumnName = "Hm City"
      .ColumnWidth = 0
      .FilterColumn = "home_city"
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_CITY
    End With
    With gacColumns(14)
      .ColumnName = "Hm State"
      .ColumnWidth = 0
      .FilterColumn = "home_state"
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_STATE
    End With
    With gacColumns(15)
      .ColumnName = "Hm Zip"
      .ColumnWidth = 0
      .FilterColumn = "home_zip"
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_ZIP
    End With
    With gacColumns(16)
      .ColumnName = "Hm County"
      .ColumnWidth = 0
      .FilterColumn = "home_county_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_COUNTY
      .SQLStatement = (iTotalNumOfColsForTempTables + 6).ToString
    End With
    With gacColumns(17)
      .ColumnName = "Hm Country"
      .ColumnWidth = 0
      .FilterColumn = "home_country_desc"
      .FormatCol = CType(NGREPORTCOLFORMAT.DESC_ONLY_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_COUNTRY
      .SQLStatement = (iTotalNumOfColsForTempTables + 7).ToString
    End With
    With gacColumns(18)
      .ColumnName = "Oth1 Name"
      .ColumnWidth = 0
      .FilterColumn = "other1_name"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_NAME
    End With
    With gacColumns(19)
      .ColumnName = "Oth1 Addr1"
      .ColumnWidth = 0
      .FilterColumn = "other1_addr_line_1"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_ADDRESS1
    End With
    With gacColumns(20)
      .ColumnName = "Oth1 Addr2"
      .ColumnWidth = 0
      .FilterColumn = "other1_addr_line_2"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_ADDRESS2
    End With
    With gacColumns(21)
      .ColumnName = "Oth1 City"
      .ColumnWidth = 0
      .FilterColumn = "other1_city"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_CITY
    End With
    With gacColumns(22)
      .ColumnName = "Oth1 State"
      .ColumnWidth = 0
      .FilterColumn = "other1_state"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_STATE
    End With
    With gacColumns(23)
      .ColumnName = "Oth1 Zip"
      .ColumnWidth = 0
      .FilterColumn = "other1_zip"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_ZIP
    End With
    With gacColumns(24)
      .ColumnName = "Oth1 County"
      .ColumnWidth = 0
      .FilterColumn = "other1_county_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_COUNTY
      .SQLStatement = (iTotalNumOfColsForTempTables + 8).ToString
    End With
    With gacColumns(25)
      .ColumnName = "Oth1 Country"
      .ColumnWidth = 0
      .FilterColumn = "other1_country_desc"
      .FormatCol = CType(NGREPORTCOLFORMAT.DESC_ONLY_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_COUNTRY
      .SQLStatement = (iTotalNumOfColsForTempTables + 9).ToString
    End With
    With gacColumns(26)
      .ColumnName = "Oth2 Name"
      .ColumnWidth = 0
      .FilterColumn = "other2_name"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_NAME
    End With
    With gacColumns(27)
      .ColumnName = "Oth2 Addr1"
      .ColumnWidth = 0
      .FilterColumn = "other2_addr_line_1"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_ADDRESS1
    End With
    With gacColumns(28)
      .ColumnName = "Oth2 Addr2"
      .ColumnWidth = 0
      .FilterColumn = "other2_addr_line_2"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_ADDRESS2
    End With
    With gacColumns(29)
      .ColumnName = "Oth2 City"
      .ColumnWidth = 0
      .FilterColumn = "other2_city"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_CITY
    End With
    With gacColumns(30)
      .ColumnName = "Oth2 State"
      .ColumnWidth = 0
      .FilterColumn = "other2_state"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_STATE
    End With
    With gacColumns(31)
      .ColumnName = "Oth2 Zip"
      .ColumnWidth = 0
      .FilterColumn = "other2_zip"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_ZIP
    End With
    With gacColumns(32)
      .ColumnName = "Oth2 County"
      .ColumnWidth = 0
      .FilterColumn = "other2_county_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_COUNTY
      .SQLStatement = (iTotalNumOfColsForTempTables + 10).ToString
    End With
    With gacColumns(33)
      .ColumnName = "Oth2 Country"
      .ColumnWidth = 0
      .FilterColumn = "other2_country_desc"
      .FormatCol = CType(NGREPORTCOLFORMAT.DESC_ONLY_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_COUNTRY
      .SQLStatement = (iTotalNumOfColsForTempTables + 11).ToString
    End With
    With gacColumns(34)
      .ColumnName = "Bus Phone"
      .ColumnWidth = 0
      ' Bus Phone covers two fields, phone and phone_ext, and is the one column formatted with
      ' PHONE_FORMAT; the other phone, fax and pager columns set FormatCol NONE explicitly.
      .FilterColumn = "phone, phone_ext"
      .FormatCol = CType(NGREPORTCOLFORMAT.PHONE_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.PHONE
    End With
    With gacColumns(35)
      .ColumnName = "Hm Phone"
      .ColumnWidth = 0
      .FilterColumn = "home_phone"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.HM_PHONE
    End With
    With gacColumns(36)
      .ColumnName = "Hm Fax"
      .ColumnWidth = 0
      .FilterColumn = "home_fax"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.HME_FAX
    End With
    With gacColumns(37)
      .ColumnName = "Mobile Phone"
      .ColumnWidth = 0
      .FilterColumn = "mobile_phone"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.MOBILE_PHONE
    End With
    With gacColumns(38)
      .ColumnName = "Oth1 Phone"
      .ColumnWidth = 0
      .FilterColumn = "other1_phone"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER1_PHONE
    End With
    With gacColumns(39)
      .ColumnName = "Oth2 Phone"
      .ColumnWidth = 0
      .FilterColumn = "other2_phone"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER2_PHONE
    End With
    With gacColumns(40)
      .ColumnName = "Bus Fax"
      .ColumnWidth = 0
      .FilterColumn = "fax"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.FAX_NUMBER
    End With
    With gacColumns(41)
      .ColumnName = "Fax Xtr"
      .ColumnWidth = 0
      .FilterColumn = "fax_extras"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.FAX_EXTRAS
    End With
    With gacColumns(42)
      .ColumnName = "Pager"
      .ColumnWidth = 0
      .FilterColumn = "pager"
      .FormatCol = CType(NGREPORTCOLFORMAT.NONE, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.PAGER
    End With
    With gacColumns(43)
      .ColumnName = "Email Addr"
      .ColumnWidth = 106
      .FilterColumn = "email_address"
      .ColumnAlias = NGCOLUMNALIASTYPE.EMAIL
    End With

    'rports using ck headers
    With gacColumns(44)
      ' Rend reads attending_ind, which the INSERT took from ppm, and is grouped with the
      ' provider-type flags under the PROVIDER_TYPE_ATTENDING alias.
      .ColumnName = "Rend"
      .ColumnWidth = 0
      .FilterColumn = "attending_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .FilterType = 6
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_ATTENDING
    End With
    With gacColumns(45)
      .ColumnName = "Referring"
      .ColumnWidth = 0
      .FilterColumn = "provider_type_referring_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_REFERRING
    End With
    With gacColumns(46)
      .ColumnName = "Prim Care Phys"
      .ColumnWidth = 0
      .FilterColumn = "provider_type_pcp_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PCP
    End With
    With gacColumns(47)
      .ColumnName = "Admitting"
      .ColumnWidth = 0
      .FilterColumn = "provider_type_admitting_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_ADMITTING
    End With
    With gacColumns(48)
      .ColumnName = "Fst Consult"
      .ColumnWidth = 0
      .FilterColumn = "provider_type_1_consulting_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_1_CONSULTING
    End With
    With gacColumns(49)
      .ColumnName = "Sec Consult"
      .ColumnWidth = 0
      .FilterColumn = "provider_type_2_consulting_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_2_CONSULTING
    End With
    With gacColumns(50)
      .ColumnName = "Supervisor"
      .ColumnWidth = 0
      .FilterColumn = "provider_type_supervising_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_SUPERVISING
    End With
    ' Columns 51 to 62 take their header from a practice preference, one key per provider-type
    ' flag; sSQL holds the returned text, since all statements are already stored.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider1H, False)
    ' When the preference returns no text, the raw column name becomes the header and the width is
    ' -1; otherwise the preference text is the header and the width is 0. Filter column,
    ' alignment, format and alias are the same in both branches, so only name and width vary.
    If sSQL = vbNullString Then
      With gacColumns(51)
        .ColumnName = "provider_type_provider1_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider1_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER1
      End With
    Else
      With gacColumns(51)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .FilterColumn = "provider_type_provider1_ind"
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER1
      End With
    End If
    ' Flag 2 repeats the pattern, with providerTypeProvider2H deciding the header and width of
    ' column 52.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider2H, False)
    If sSQL = vbNullString Then
      With gacColumns(52)
        .ColumnName = "provider_type_provider2_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider2_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER2
      End With
    Else
      With gacColumns(52)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider2_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER2
      End With
    End If
    ' Flag 3 follows the same fallback rule, with providerTypeProvider3H feeding column 53.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider3H, False)
    If sSQL = vbNullString Then
      With gacColumns(53)
        .ColumnName = "provider_type_provider3_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider3_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER3
      End With
    Else
      With gacColumns(53)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider3_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER3
      End With
    End If
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider4H, False)
    If sSQL = vbNullString Then
      With gacColumns(54)
        .ColumnName = "provider_type_provider4_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider4_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER4
      End With
    Else
      With gacColumns(54)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider4_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER4
      End With
    End If
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider5H, False)
    If sSQL = vbNullString Then
      With gacColumns(55)
        .ColumnName = "provider_type_provider5_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider5_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER5
      End With
    Else
      With gacColumns(55)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider5_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER5
      End With
    End If
    ' Flag 6 follows the same rule, with providerTypeProvider6H feeding column 56.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider6H, False)
    If sSQL = vbNullString Then
      With gacColumns(56)
        .ColumnName = "provider_type_provider6_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider6_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER6
      End With
    Else
      With gacColumns(56)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider6_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER6
      End With
    End If
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider7H, False)
    If sSQL = vbNullString Then
      With gacColumns(57)
        .ColumnName = "provider_type_provider7_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider7_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER7
      End With
    Else
      With gacColumns(57)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider7_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER7
      End With
    End If
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider8H, False)
    If sSQL = vbNullString Then
      With gacColumns(58)
        .ColumnName = "provider_type_provider8_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider8_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER8
      End With
    Else
      With gacColumns(58)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider8_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER8
      End With
    End If
    ' Flag 9 follows the same rule, with providerTypeProvider9H feeding column 59.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider9H, False)
    If sSQL = vbNullString Then
      With gacColumns(59)
        .ColumnName = "provider_type_provider9_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider9_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER9
      End With
    Else
      With gacColumns(59)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .FilterColumn = "provider_type_provider9_ind"
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER9
      End With
    End If
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider10H, False)
    If sSQL = vbNullString Then
      With gacColumns(60)
        .ColumnName = "provider_type_provider10_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider10_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER10
      End With
    Else
      With gacColumns(60)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .FilterColumn = "provider_type_provider10_ind"
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER10
      End With
    End If
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider11H, False)
    If sSQL = vbNullString Then
      With gacColumns(61)
        .ColumnName = "provider_type_provider11_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider11_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER11
      End With
    Else
      With gacColumns(61)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .FilterColumn = "provider_type_provider11_ind"
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER11
      End With
    End If
    ' Flag 12 closes the series, with providerTypeProvider12H feeding column 62; column 63 returns
    ' to fixed headers.
    sSQL = MITAREXFileMaintRptsGlobals.gcODBC.GetPracticePref(PreferenceKeyID.providerTypeProvider12H, False)
    If sSQL = vbNullString Then
      With gacColumns(62)
        .ColumnName = "provider_type_provider12_ind"
        .ColumnWidth = -1
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FilterColumn = "provider_type_provider12_ind"
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER12
      End With
    Else
      With gacColumns(62)
        .ColumnName = sSQL
        .ColumnWidth = 0
        .FilterColumn = "provider_type_provider12_ind"
        .ColumnAlign = NGCOLUMNALIGN.CENTERJUST
        .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
        .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_TYPE_PROVIDER12
      End With
    End If

    With gacColumns(63)
      .ColumnName = "Taxonomy"
      .ColumnWidth = 80
      .FilterColumn = "taxonomy_desc"
      ' Taxonomy filters on taxonomy_desc, filled by slot 16, and uses the TAXONOMY_ID alias as it
      ' stands.
      .ColumnAlias = NGCOLUMNALIASTYPE.TAXONOMY_ID
      .SQLStatement = (iTotalNumOfColsForTempTables + 17).ToString
    End With
    With gacColumns(64)
      .ColumnName = "MCS"
      .ColumnWidth = 0
      .FilterColumn = "mcs_referto_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.MCS_REFERTO
    End With
    With gacColumns(65)
      ' The header comes from MMGetProviderSubGrp1Name instead of a literal, and this column's
      ' SQLStatement lists both subgrouping lookups, "11,12", built from base + 12 and base + 13.
      .ColumnName = MMGetProviderSubGrp1Name()
      .ColumnWidth = 0
      .FilterColumn = "provider_subgrouping1_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.PROV_SUB1
      .SQLStatement = (iTotalNumOfColsForTempTables + 12).ToString & "," & (iTotalNumOfColsForTempTables + 13).ToString
    End With
    With gacColumns(66)
      ' Column 66 gets its header the same way but has no SQLStatement of its own; its description
      ' is filled by slot 12, which column 65 already lists.
      .ColumnName = MMGetProviderSubGrp2Name()
      .ColumnWidth = 0
      .FilterColumn = "provider_subgrouping2_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.PROV_SUB2
    End With
    With gacColumns(67)
      .ColumnName = "Notes Appt"
      .ColumnWidth = 0
      .FilterColumn = "show_notes_on_appt_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.SHOW_NOTES_ON_APPT
    End With
    With gacColumns(68)
      .ColumnName = "Note"
      .ColumnWidth = 0
      .FilterColumn = "note"
      .ColumnAlias = NGCOLUMNALIASTYPE.NOTES
    End With
    With gacColumns(69)
      .ColumnName = "Degree"
      .ColumnWidth = 0
      .FilterColumn = "degree"
      .ColumnAlias = NGCOLUMNALIASTYPE.DEGREE
    End With
    With gacColumns(70)
      .ColumnName = "SSN"
      .ColumnWidth = 0
      .FilterColumn = "ssn"
      ' SSN is the only column formatted with SSN_FORMAT.
      .FormatCol = CType(NGREPORTCOLFORMAT.SSN_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.SSN
    End With
    With gacColumns(71)
      .ColumnName = "Spec Cd 1"
      .ColumnWidth = 0
      .FilterColumn = "specialty_code_1_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.SPECIALTY_CODE1
      .SQLStatement = (iTotalNumOfColsForTempTables + 14).ToString
    End With
    With gacColumns(72)
      .ColumnName = "Spec Cd 2"
      .ColumnWidth = 0
      .FilterColumn = "specialty_code_2_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.SPECIALTY_CODE2
      .SQLStatement = (iTotalNumOfColsForTempTables + 15).ToString
    End With
    With gacColumns(73)
      .ColumnName = "Oth Lic ID"
      .ColumnWidth = 0
      .FilterColumn = "other_lic_id"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER_LICENSE_ID
    End With
    With gacColumns(74)
      .ColumnName = "Oth Lic Desc"
      .ColumnWidth = 0
      .FilterColumn = "other_lic_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.OTHER_LICENSE_DESC
    End With
    With gacColumns(75)
      .ColumnName = "Prim Loc"
      .ColumnWidth = 0
      .FilterColumn = "prim_Loc_Desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.PRIMARY_LOCATION_ID
      ' The literal "21" names the location lookup directly; it equals base + 22, so it stays in
      ' step only while that UPDATE remains the last gacTransTS entry.
      .SQLStatement = "21"

    End With

    With gacColumns(76)
      .ColumnName = "Emp"
      .ColumnWidth = 0
      .FilterColumn = "employer_name"
      .ColumnAlias = NGCOLUMNALIASTYPE.EMPLOYER_NAME
      .SQLStatement = (iTotalNumOfColsForTempTables + 16).ToString
    End With
    With gacColumns(77)
      .ColumnName = "Lang 1"
      .ColumnWidth = 0
      .FilterColumn = "language1_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.LANGUAGE1
      .SQLStatement = (iTotalNumOfColsForTempTables + 18).ToString
    End With
    With gacColumns(78)
      .ColumnName = "Lang 2"
      .ColumnWidth = 0
      .FilterColumn = "language2_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.LANGUAGE2
      .SQLStatement = (iTotalNumOfColsForTempTables + 19).ToString
    End With
    With gacColumns(79)
      .ColumnName = "Lang 3"
      .ColumnWidth = 0
      .FilterColumn = "language3_desc"
      .ColumnAlias = NGCOLUMNALIASTYPE.LANGUAGE3
      .SQLStatement = (iTotalNumOfColsForTempTables + 20).ToString
    End With
    With gacColumns(80)
      .ColumnName = "Exp Svc"
      .ColumnWidth = 0
      .FilterColumn = "export_service_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.EXPORT_SERVICE_IND
    End With
    With gacColumns(81)
      .ColumnName = "Sal Name"
      .ColumnWidth = 0
      .FilterColumn = "salutory_name"
      .ColumnAlias = NGCOLUMNALIASTYPE.SALUTORY_NAME
    End With
    With gacColumns(82)
      .ColumnName = "Spouse Name"
      .ColumnWidth = 0
      .FilterColumn = "spouse_name"
      .ColumnAlias = NGCOLUMNALIASTYPE.SPOUSE_NAME
    End With
    With gacColumns(83)
      .ColumnName = "Ltr Cd"
      .ColumnWidth = 0
      .FilterColumn = "letter_code"
      .ColumnAlias = NGCOLUMNALIASTYPE.LETTER_CODE
    End With
    With gacColumns(84)
      .ColumnName = "Hsp Affil"
      .ColumnWidth = 0
      .FilterColumn = "hosp_affiliations"
      .ColumnAlias = NGCOLUMNALIASTYPE.HOSPITAL_AFFILIATION
    End With
    With gacColumns(85)
      .ColumnName = "Provider ID"
      ' Provider ID is the one drill column and, like the provider-type columns without a
      ' configured header, gets width -1.
      .ColumnWidth = -1
      .FilterColumn = "provider_id"
      .DrillColumn = True
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_ID
    End With
    With gacColumns(86)
      .ColumnName = "NPI"
      .ColumnWidth = 53
      .FilterColumn = "national_provider_id"
      .ColumnAlias = NGCOLUMNALIASTYPE.NATIONAL_PROVIDER_ID
    End With

    ' Prac Prov Ind shows the flag set by slot 20 through DELETE_IND_FORMAT; providers not linked
    ' to the current practice hold null in that column.
    With gacColumns(87)
      .ColumnName = "Prac Prov Ind"
      .ColumnWidth = 73
      .FilterColumn = "prov_practice_mstr_ind"
      .FormatCol = CType(NGREPORTCOLFORMAT.DELETE_IND_FORMAT, Short)
      .ColumnAlias = NGCOLUMNALIASTYPE.PROVIDER_PRACTICE_MSTR_IND
    End With
    ' Columns 88 to 104 show raw values the INSERT copied from unqualified source columns; none of
    ' them has a lookup statement.
    With gacColumns(88)
      .ColumnName = "EPM Prov"
      .ColumnWidth = 0
      .FilterColumn = "epmprov"
      .ColumnAlias = NGCOLUMNALIASTYPE.EPMPROV
    End With
    With gacColumns(89)
      .ColumnName = "EHR Prov"
      .ColumnWidth = 0
      .FilterColumn = "emrprov"
      .ColumnAlias = NGCOLUMNALIASTYPE.EMRPROV
    End With
    With gacColumns(90)
      .ColumnName = "EPM Part-time Prov"
      .ColumnWidth = 0
      .FilterColumn = "EPMPTPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.EPMPTPROV
    End With
    With gacColumns(91)
      .ColumnName = "EPM Mid-level Prov"
      .ColumnWidth = 0
      .FilterColumn = "EPMMLPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.EPMMLPROV
    End With
    With gacColumns(92)
      .ColumnName = "EHR Part-time Prov"
      .ColumnWidth = 0
      .FilterColumn = "EMRPTPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.EMRPTPROV
    End With
    With gacColumns(93)
      .ColumnName = "EHR Mid-level Prov"
      .ColumnWidth = 0
      .FilterColumn = "EMRMLPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.EMRMLPROV
    End With
    With gacColumns(94)
      .ColumnName = "PDA Prov"
      .ColumnWidth = 0
      .FilterColumn = "PDAPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.PDAPROV
    End With
    With gacColumns(95)
      .ColumnName = "Patient Ed Prov"
      .ColumnWidth = 0
      .FilterColumn = "PATEDPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.PATEDPROV
    End With
    With gacColumns(96)
      .ColumnName = "Doc Mon Prov"
      .ColumnWidth = 0
      .FilterColumn = "RTFFMPROV"
      ' This column's display name and alias differ from its field name RTFFMPROV; the field name
      ' is what has to match the working table and the select list.
      .ColumnAlias = NGCOLUMNALIASTYPE.DCSPROV
    End With
    With gacColumns(97)
      .ColumnName = "Pat Sync User"
      .ColumnWidth = 0
      .FilterColumn = "PATSYNPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.PATSYNPROV
    End With
    With gacColumns(98)
      .ColumnName = "EAS Prov"
      .ColumnWidth = 0
      .FilterColumn = "EASPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.EASPROV
    End With
    With gacColumns(99)
      .ColumnName = "EAS Part-time Prov"
      .ColumnWidth = 0
      .FilterColumn = "EASPTPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.EASPTPROV
    End With
    With gacColumns(100)
      .ColumnName = "RTS Prov"
      .ColumnWidth = 0
      .FilterColumn = "RTSPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.RTSPROV
    End With

    With gacColumns(101)
      .ColumnName = "NextMD Prov"
      .ColumnWidth = 0
      .FilterColumn = "NEXTMDPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.NEXTMDPROV
    End With

    With gacColumns(102)
      .ColumnName = "Formulary Prov"
      .ColumnWidth = 0
      .FilterColumn = "FORMPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.FORMPROV
    End With

    With gacColumns(103)
      .ColumnName = "NextMD RT Sched Prov"
      .ColumnWidth = 0
      .FilterColumn = "NEXTRTPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.NEXTRT_PROV
    End With

    ' Column 104 is the last slot created by ReDim gacColumns(104); adding a column means raising
    ' that bound and extending the select list, the DDL, the INSERT and its SELECT together.
    With gacColumns(104)
      .ColumnName = "Dashboard Prov"
      .ColumnWidth = 0
      .FilterColumn = "DASHPROV"
      .ColumnAlias = NGCOLUMNALIASTYPE.DSHBRD_PROV
    End With

  End Sub

End Module
