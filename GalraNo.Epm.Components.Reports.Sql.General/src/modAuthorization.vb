' Prepares an authorization report by filling shared global arrays. It runs no report SQL itself.
' The arrays hold four temp-table descriptors, twenty-three SQL statements, four filter fields,
' the main select and thirty-one column definitions. Statement 1 creates a work table, statement 2
' loads authorization rows into it, and statements 3 through 23 fill its remaining columns;
' several of these read values written by lower-numbered ones, so their index order matters. The
' filter fields add conditions to statement 2 and join it to the practice, payer and provider temp
' tables registered in gacTempTbls. The main select reads the finished work table, and each column
' definition lists the statement numbers that populate it.
Imports GalraNo.Epm.Components.Misc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Odbc

Module modAuthorization

    ''' <summary>
    ''' Every SQL string is built here and stored in a global array rather than executed, so changes
    ''' to the report logic are changes to these strings and to the indexes that refer to them.
    ''' </summary>
    Public Sub NGSetupAuthorization()
        '********************************************************************************************
        'Description: This will setup the auths report.
        Dim iIdx As Short
        Dim assocTemptbl As String

        ' Any runtime error below jumps to CatchAllError, which reports it with this module and
        ' method name and then goes to ExitHere.
        On Error GoTo CatchAllError

        ' Both ends of the default date filter come from the same call, so the default range
        ' covers one day, from the current date to the same date. The YYYYMMDD format matches the
        ' char(8) start_date column, so these strings compare in date order.
        Dim sFromDT As String = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")
        Dim sToDT As String = MITAREXGeneralRptsGlobals.gcODBC.DBGetDateTime("YYYYMMDD")
        'Indicate The Number Of Temp Tables Needed
        ReDim gacTempTbls(4)
        ' ReDim(4) gives indexes 0 to 4, and the loop fills only 1 to 4. Element 0 is never given
        ' a BelraVo, which follows the 1-based convention used by every array in this method.
        For iIdx = 1 To UBound(gacTempTbls)
            gacTempTbls(iIdx) = New BelraVo
        Next
        ' Each temp table name is requested by a two-letter prefix. The FA table is the report's
        ' work table; the PR, AP and PY tables are referenced only by the filter fields further
        ' down.
        Dim sFAktemp As String = gcReportMisc.GetRptTempTableName("FA")
        Dim sPRktemp As String = gcReportMisc.GetRptTempTableName("PR")
        assocTemptbl = gcReportMisc.GetRptTempTableName("AP")
        Dim sPYktemp As String = gcReportMisc.GetRptTempTableName("PY")


        ' Entry 1 describes the work table that statement 1 creates and that the main select
        ' reads.
        With gacTempTbls(1)
            .TempTblName = sFAktemp
            .TempTblType = 1
            .TempTblAll = True
        End With

        ' TempTblType 6 is the same number given as TabType to filter field 2, whose join
        ' condition names this PR table.
        With gacTempTbls(2)
            .TempTblName = sPRktemp
            .TempTblType = 6
            .TempTblAll = False
        End With

        ' Type 2 pairs with filter field 4, which joins on provider_id against this table.
        With gacTempTbls(3)
            .TempTblName = assocTemptbl
            .TempTblType = 2
            .TempTblAll = True
        End With
        ' Type 30 pairs with filter field 3, which joins on payer_id against this PY table.
        With gacTempTbls(4)
            .TempTblName = sPYktemp
            .TempTblType = 30
            .TempTblAll = True
        End With

        'Indicate The Number Of SQL Statements Needed
        'Initializes The Global Array
        ReDim gacTransTS(23)
        ' Both arrays must keep the same upper bound. Adding a statement means raising both bounds
        ' and updating any column SQLStatement lists that should include it.
        ReDim gayFilterSQLType(23)
        For iIdx = 1 To UBound(gacTransTS)
            gacTransTS(iIdx) = New MITAREXTransTSType
            ' Every statement gets the filter SQL type 1, and nothing later in this method changes
            ' it.
            gayFilterSQLType(iIdx) = 1
        Next
        Dim sSql As String

        'Create The Temp Table Used For The Report
        sSql = MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableConversion(sFAktemp, Nothing) & " " &
            "(practice_id char(4) not null, " &
            "auth_code_id uniqueidentifier not null, " &
            "person_id uniqueidentifier null, " &
            "insured_person_id uniqueidentifier null, " &
            "person_payer_id uniqueidentifier null, " &
            "pat_first_name varchar(60), " &
            "pat_middle_name varchar(25), " &
            "pat_last_name varchar(60), " &
            "ins_first_name varchar(60), " &
            "ins_middle_name varchar(25), " &
            "ins_last_name varchar(60), " &
            "prov_first_name varchar(25), " &
            "prov_middle_name varchar(25), " &
            "prov_last_name varchar(25), " &
            "payer_id uniqueidentifier null, " &
            "auth_code varchar(50) null, " &
            "start_date char(8), " &
            "end_date char(8), " &
            "encounters int, " &
            "provider_id uniqueidentifier, " &
            "description varchar(255), " &
            "payer_name varchar(40) null, " &
            "create_timestamp datetime, " &
            "created_by int, " &
            "modify_timestamp datetime, " &
            "modified_by int, " &
            "creator_name varchar(40), " &
            "signature_name varchar(40), " &
            "from_cpt4_code_id char(13) null, " &
            "to_cpt4_code_id char(13) null, " &
            "rendering_id uniqueidentifier, " &
            "number_of_units int, " &
            "encounters_left int, " &
            "number_of_units_left int, " &
            "enc_id uniqueidentifier null, " &
            "enc_nbr numeric null, " &
            "location_id uniqueidentifier null, " &
            "location_desc varchar(40) null, " &
            "person_nbr char(12) null, " &
            "referral_nbr varchar(50) null, " &
            "encounters_pending int, " &
            "provider_nbr varchar(30), " &
            "national_provider_id varchar(10), " &
            "contracted_payer_ind char(1) null, " &
            "max_amt int, " &
            "amt_left int, " &
            "line_item_auth_ind char(1) null, " &
            "altclmsendauthref char(1) null, " &
            "charge_id uniqueidentifier null, " &
            "referral_ind char(1) not null, " &
            "practice_name varchar(40) null) " &
            MITAREXGeneralRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows
        ' Statement 1 defines every column that a later statement writes or that the main select
        ' reads. A column added to any of those statements must also be declared here, or that
        ' statement will fail against the work table.
        gacTransTS(1).Sql = sSql

        ' The insert column list has to line up position for position with the select that
        ' follows: the 24 columns of subquery T come first, then charge_id last.
        sSql = "INSERT into " & sFAktemp & " (practice_id, auth_code_id, person_id, insured_person_id, person_payer_id, auth_code, start_date, end_date, encounters, provider_id, description, create_timestamp, created_by, modify_timestamp, modified_by, from_cpt4_code_id, to_cpt4_code_id, rendering_id, number_of_units, enc_id, max_amt, location_id, payer_id ,referral_ind, charge_id)"
        ' T joins each non-referral authorization to its CPT ranges, payer encounters and patient
        ' encounters. T is then joined to charges that name the authorization in any of the three
        ' cob auth columns, which can produce one row per matching charge. DISTINCT removes only
        ' exact duplicate rows. The SQL ends in a WHERE clause, so the filter fields tied to
        ' statement 2 can append "AND ..." conditions that use alias T.
        sSql &= "select distinct T.*, charge_id from (SELECT a.practice_id, a.auth_code_id, a.person_id, a.insured_person_id, a.person_payer_id, auth_code, start_date, end_date, encounters, a.provider_id, description, a.create_timestamp, a.created_by, a.modify_timestamp, a.modified_by, from_cpt4_code_id, to_cpt4_code_id, ac.rendering_id, number_of_units, pe.enc_id, ac.max_amt, pe.location_id , a.payer_id ,a.referral_ind " _
        & "FROM authorizations a LEFT OUTER JOIN auth_cpt4 ac ON a.practice_id = ac.practice_id and a.auth_code_id = ac.auth_code_id " & _
        "LEFT OUTER JOIN encounter_payer ep ON a.practice_id = ep.practice_id and a.auth_code_id = ep.auth_code_id and a.person_payer_id = ep.person_payer_id " & _
        "left outer join patient_encounter pe on pe.enc_id = ep.enc_id and pe.practice_id = a.practice_id WHERE a.referral_ind <> 'Y')T " & _
        "left outer join charges   " & vbTab & "c on (c.cob1_auth_code_id = T.auth_code_id  OR c.cob2_auth_code_id = T.auth_code_id OR c.cob3_auth_code_id = T.auth_code_id) WHERE T.referral_ind <> 'Y'  "

        ' Statement 2 is the only place rows enter the work table. Every later statement only
        ' updates rows.
        gacTransTS(2).Sql = sSql

        ' The SET assignments are separated with "~" instead of commas. The same marker is passed
        ' as the second argument to OracleUpdateStatementConversion, which produces the statement
        ' stored in the array.
        sSql = "UPDATE " & sFAktemp & " " &
            "SET pat_first_name = per.first_name~ " &
            "pat_middle_name = per.middle_name~ " &
            "pat_last_name = per.last_name~ " &
            "person_nbr = per.person_nbr " &
            "FROM person per WHERE " & sFAktemp & ".person_id = per.person_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(3).Sql = sSql

        sSql = "UPDATE " & sFAktemp & " " &
            "SET ins_first_name = per.first_name~ " &
            "ins_middle_name = per.middle_name~ " &
            "ins_last_name = per.last_name " &
            "FROM person per WHERE " & sFAktemp & ".insured_person_id = per.person_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(4).Sql = sSql

        ' Statement 5 fills provider names from the authorization's provider_id. Statement 6 then
        ' overwrites them wherever rendering_id matches a provider, so rows without a rendering
        ' provider keep the names from statement 5.
        sSql = "UPDATE " & sFAktemp & " " &
            "SET prov_first_name = p.first_name~ " &
            "prov_middle_name = p.middle_name~ " &
            "prov_last_name = p.last_name " &
            "FROM provider_mstr p WHERE " & sFAktemp & ".provider_id = p.provider_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(5).Sql = sSql

        'Convert provider_id to the rendering provider id for the provider name
        sSql = "UPDATE " & sFAktemp & " " &
            "SET prov_first_name = p.first_name~ " &
            "prov_middle_name = p.middle_name~ " &
            "prov_last_name = p.last_name " &
            "FROM provider_mstr p WHERE " & sFAktemp & ".rendering_id = p.provider_id"
        ' This must stay after statement 5. Reversing the two would let the authorization
        ' provider's names overwrite the rendering provider's names.
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(6).Sql = sSql

        ' Builds "Last, First M" using the database's concatenation operator from GetDBConcat.
        ' isnull turns each missing part into an empty string, so a user with no middle initial
        ' still gets a non-null name.
        sSql = "UPDATE " & sFAktemp & " " &
            "SET creator_name = isnull(um.last_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() &
            " ', ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() &
            " ' ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.mi,'') " & "FROM user_mstr um WHERE " & sFAktemp & ".created_by = um.user_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(7).Sql = sSql

        sSql = "UPDATE " & sFAktemp & " " &
            "SET signature_name = isnull(um.last_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() &
            " ', ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.first_name,'') " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() &
           " ' ' " & MITAREXGeneralRptsGlobals.gcODBC.GetDBConcat() & " isnull(um.mi,'') " & "FROM user_mstr um WHERE " & sFAktemp & ".modified_by = um.user_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(8).Sql = sSql

        ' Update enc_id to get associated to the charge(charge_id joined from auth_cpt4 and charges)
        sSql = "update L set L.enc_id = c.source_id from " & sFAktemp & " L join charges c on c.charge_id = L.charge_id"
        ' For rows that came with a charge, enc_id is replaced by the charge's source_id. Rows
        ' with a null charge_id find no charge and keep the enc_id from statement 2. This must run
        ' before statement 10, which looks up the encounter by enc_id.
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(9).Sql = sSql

        ' Also overwrites location_id with the encounter's location. Statement 14 matches on
        ' location_id, so it depends on this running first. Rows whose enc_id matches no encounter
        ' keep their earlier location_id and get no location_desc or enc_nbr.
        sSql = "UPDATE " & sFAktemp & " " &
            "SET location_desc = l.location_name~ " &
            "enc_nbr = pe.enc_nbr~ " &
            "location_id = l.location_id " &
            "FROM location_mstr l, patient_encounter pe WHERE " & sFAktemp & ".practice_id = pe.practice_id and " &
            sFAktemp & ".enc_id = pe.enc_id and pe.location_id = l.location_id "
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(10).Sql = sSql

        ' The payer name comes from person_payer through person_payer_id, not from payer_id.
        sSql = "UPDATE " & sFAktemp & " " &
            "SET payer_name = pp.payer_name " &
            "FROM person_payer pp WHERE " & sFAktemp & ".person_payer_id = pp.person_payer_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(11).Sql = sSql

        'This will set the provider id to the rendering provider id so that there is not a not equal join in the report
        sSql = "UPDATE " & sFAktemp & " SET provider_id = rendering_id " &
            "WHERE " & sFAktemp & ".number_of_units >= 0"
        ' Rows whose number_of_units is null (no auth_cpt4 row joined) fail the >= 0 test and keep
        ' the authorization's provider_id. For every other row, provider_id becomes rendering_id,
        ' even when rendering_id is null.
        gacTransTS(12).Sql = sSql

        ' This is a correlated subquery with no outer WHERE, so every row is updated. It counts
        ' appointments in patient cases tied to this authorization that have no encounter yet;
        ' when none exist, COUNT returns 0 rather than null.
        sSql = "UPDATE " & sFAktemp & " SET encounters_pending = " &
               "(select count(1) from appointments a, patient_case pc where pc.auth_id = " & sFAktemp & ".auth_code_id " &
               "and pc.casemgt_case_id = a.casemgt_case_id and a.enc_id is null) "
        gacTransTS(13).Sql = sSql

        ' Requires an exact match on payer, provider, practice and location, so it depends on
        ' provider_id from statement 12 and location_id from statement 10. Rows with no match keep
        ' a null provider_nbr.
        sSql = "UPDATE " & sFAktemp & " SET provider_nbr = ppp.provider_nbr " &
            "FROM provider_practice_payers ppp " &
            "WHERE " & sFAktemp & ".payer_id = ppp.payer_id and " &
            sFAktemp & ".provider_id = ppp.provider_id and " &
            sFAktemp & ".practice_id = ppp.practice_id and " &
            sFAktemp & ".location_id = ppp.location_id"
        gacTransTS(14).Sql = sSql

        ' Uses the provider_id left by statement 12, so the NPI shown belongs to the rendering
        ' provider wherever that substitution happened.
        sSql = "UPDATE " & sFAktemp & " " &
               "SET national_provider_id = pm.national_provider_id " &
               "FROM provider_mstr pm " &
               "WHERE " & sFAktemp & ".provider_id = pm.provider_id"
        gacTransTS(15).Sql = sSql

        ' payer_mstr is left-joined, so a person_payer whose payer has no payer_mstr row sets both
        ' fields to null. altclmsendauthref written here decides which branch statements 18 to 21
        ' take.
        sSql = "UPDATE " & sFAktemp & " " &
               "SET contracted_payer_ind = pm.contracted_payer_ind, altclmsendauthref = pm.altclmsendauthref " &
               "FROM person_payer pp " &
               "left join payer_mstr pm on pp.payer_id = pm.payer_id " &
               "WHERE " & sFAktemp & ".person_payer_id = pp.person_payer_id"
        gacTransTS(16).Sql = sSql

        ' Flags a row with 'Y' only when its payer's altclmsendauthref is 1 or 2 and its
        ' authorization has an auth_cpt4 row. Every other row keeps line_item_auth_ind null.
        sSql = "UPDATE " & sFAktemp & " " &
               "SET line_item_auth_ind = 'Y' FROM payer_mstr p left join person_payer pm " &
               "on p.payer_id = pm.payer_id left join authorizations a on a.person_payer_id = pm.person_payer_id left join auth_cpt4 ac " &
               "on a.auth_code_id = ac.auth_code_id WHERE " & sFAktemp & ".person_payer_id = pm.person_payer_id and (p.altclmsendauthref = 1 " &
               "or p.altclmsendauthref = 2) and " & sFAktemp & ".auth_code_id = ac.auth_code_id"
        gacTransTS(17).Sql = sSql

        ' Encounter branch for rows with no CPT range, or whose altclmsendauthref is null or
        ' blank. It subtracts the number of encounter_payer rows whose precert_nbr equals the auth
        ' code. For example, 10 authorized encounters and 3 such rows give encounters_left = 7.
        sSql = "UPDATE " & sFAktemp & " SET encounters_left = encounters - " _
           & "(select count(precert_nbr) FROM encounter_payer ep WHERE " & sFAktemp & ".practice_id = ep.practice_id and  " _
           & sFAktemp & ".person_id = ep.person_id and  " _
           & sFAktemp & ".person_payer_id = ep.person_payer_id and  " _
           & sFAktemp & ".auth_code = precert_nbr and  " _
           & sFAktemp & ".auth_code_id = ep.auth_code_id) " _
           & "WHERE (encounters > 0 and " & MITAREXGeneralRptsGlobals.gcODBC.GetDBIsNotBlankOrNull("encounters") & " AND (" & sFAktemp & ".from_cpt4_code_id IS NULL OR " & sFAktemp & ".altclmsendauthref IS NULL OR " & sFAktemp & ".altclmsendauthref = ''))"
        gacTransTS(18).Sql = sSql

        ' Encounter branch for payers with altclmsendauthref 1 or 2 and a CPT range. It subtracts
        ' the number of distinct encounters (charge source_id) among charges that cite the
        ' authorization in any cob auth column. For example, 5 encounters and charges on 2
        ' distinct encounters leave 3. With no linked charges, the count is 0 and encounters_left
        ' equals encounters.
        sSql = "UPDATE L SET L.encounters_left = L.encounters - T.qty " &
               "FROM " &
               sFAktemp &
               " L LEFT JOIN (SELECT a.auth_code, a.auth_code_id, COUNT(DISTINCT c.source_id) qty FROM (" &
               "SELECT a.auth_code, a.auth_code_id FROM authorizations a INNER JOIN payer_mstr p ON " &
               "a.payer_id = p.payer_id  AND (p.AltClmSendAuthRef = '1' OR p.AltClmSendAuthRef = '2') " &
               "INNER JOIN auth_cpt4 acpt ON a.auth_code_id = acpt.auth_code_id WHERE a.encounters > 0 and acpt.from_cpt4_code_id IS NOT NULL ) A " &
               "LEFT JOIN charges C ON (A.auth_code_id = C.cob1_auth_code_id OR A.auth_code_id = C.cob2_auth_code_id OR A.auth_code_id = C.cob3_auth_code_id) GROUP BY A.auth_code_id,a.auth_code) T " &
               "ON L.auth_code_id = T.auth_code_id " &
               "WHERE L.encounters > 0 AND ( ISNULL(L.encounters, '') <> '')  AND (L.altclmsendauthref ='1' OR L.altclmsendauthref ='2') AND L.from_cpt4_code_id IS NOT NULL "

        gacTransTS(19).Sql = sSql

        ' Unit branch for rows with a CPT range whose altclmsendauthref is null or blank. It
        ' subtracts the summed quantity of visit charges (source_type 'V') on the row's encounter
        ' whose CPT code lies between the range's from and to codes. The FROM auth_cpt4 part
        ' limits the update to ranges with number_of_units above 0.
        sSql = "UPDATE " & sFAktemp & " " &
            "SET number_of_units_left = " & sFAktemp & ".number_of_units - " &
            "(SELECT ISNULL(SUM(quantity),0) FROM charges c, authorizations a, " &
            "encounter_payer ep, auth_cpt4 ac WHERE " & sFAktemp & ".practice_id = ep.practice_id " &
            "AND " & sFAktemp & ".person_id = ep.person_id " &
            "AND " & sFAktemp & ".person_payer_id = ep.person_payer_id " &
            "AND " & sFAktemp & ".enc_id = ep.enc_id " &
            "AND ep.practice_id = c.practice_id " &
            "AND ep.enc_id = c.source_id " &
            "AND c.source_type = 'V' " &
            "AND ep.practice_id = a.practice_id  " &
            "AND a.auth_code_id = ac.auth_code_id " &
            "and c.cpt4_code_id between ac.from_cpt4_code_id and ac.to_cpt4_code_id " &
            "AND ep.person_payer_id = a.person_payer_id " &
            "AND ep.precert_nbr = a.auth_code) "
        ' The WHERE clause here is what keeps this statement away from rows handled by statement
        ' 21.
        sSql += "FROM auth_cpt4 ac " &
            "WHERE " & sFAktemp & ".practice_id = ac.practice_id AND " &
            sFAktemp & ".auth_code_id = ac.auth_code_id AND ac.number_of_units > 0 " &
            "AND (" & sFAktemp & ".from_cpt4_code_id IS NOT NULL AND (" & sFAktemp & ".altclmsendauthref IS NULL OR " & sFAktemp & ".altclmsendauthref = '')) "
        gacTransTS(20).Sql = sSql

        ' Unit branch for payers with altclmsendauthref 1 or 2. Charges that cite the
        ' authorization are summed per CPT range, keeping only charges whose code lies in that
        ' range. A range with no such charge produces no T row, so the LEFT JOIN leaves qty null
        ' and number_of_units_left becomes null. Example: 8 units and charges of quantity 2 and 1
        ' in range give 5.
        sSql = "UPDATE L SET L.number_of_units_left = L.number_of_units - T.qty " &
               "FROM " &
               sFAktemp &
               " L LEFT JOIN (SELECT a.auth_code, a.auth_code_id, from_cpt4_code_id, to_cpt4_code_id, ISNULL(SUM(quantity),0) qty " &
               "FROM (" &
               "SELECT a.auth_code, a.auth_code_id, acpt.from_cpt4_code_id, acpt.to_cpt4_code_id FROM authorizations a INNER JOIN payer_mstr p ON " &
               "a.payer_id = p.payer_id  AND (p.AltClmSendAuthRef = '1' OR p.AltClmSendAuthRef = '2') " &
               "INNER JOIN auth_cpt4 acpt ON a.auth_code_id = acpt.auth_code_id WHERE acpt.number_of_units > 0 AND " &
               "acpt.from_cpt4_code_id is not null ) A LEFT JOIN charges C ON " &
               "(A.auth_code_id = C.cob1_auth_code_id OR A.auth_code_id = C.cob2_auth_code_id OR A.auth_code_id = C.cob3_auth_code_id) " &
               " WHERE C.cpt4_code_id between A.from_cpt4_code_id and A.to_cpt4_code_id " &
               "GROUP BY A.auth_code_id, a.auth_code, A.from_cpt4_code_id, A.to_cpt4_code_id) T ON L.auth_code_id = T.auth_code_id " &
               "WHERE L.number_of_units > 0 AND (L.altclmsendauthref ='1' or L.altclmsendauthref ='2') AND L.from_cpt4_code_id IS NOT NULL AND L.from_cpt4_code_id = T.from_cpt4_code_id and L.to_cpt4_code_id = T.to_cpt4_code_id "

        gacTransTS(21).Sql = sSql

        ' Must run after statements 20 and 21. Any row they left null, such as a range with no
        ' matching charges or a row neither branch covered, gets its full number_of_units as the
        ' units left.
        sSql = "UPDATE " & sFAktemp & " SET number_of_units_left = number_of_units where number_of_units is not null and number_of_units_left is NULL"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(22).Sql = sSql

        ' The last statement is independent of the others; it only adds the practice name for
        ' display.
        sSql = "UPDATE " & sFAktemp & " " &
               "SET practice_name = pm.practice_name " &
               "FROM practice pm " &
               "WHERE " & sFAktemp & ".practice_id = pm.practice_id"
        sSql = MITAREXGeneralRptsGlobals.gcODBC.OracleUpdateStatementConversion(sSql, "~")
        gacTransTS(23).Sql = sSql


        'INITIALIZE GLOBAL FILTER ARRAY 
        ReDim gacFilterFields(4)
        ' As with the other arrays, index 0 is left unfilled and the four filters occupy 1 to 4.
        For iIdx = 1 To UBound(gacFilterFields)
            gacFilterFields(iIdx) = New MITAREXRptFilterFields
        Next
        ' The effective-date filter targets statement 2, so it uses alias T. Its default is a
        ' quoted from/to pair built from the two dates above. IncludeFilter is False for this
        ' filter, unlike the other three.
        With gacFilterFields(1)
            .SQLInfo = " T.start_date "
            .DataType = 1
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & sFromDT & "' and '" & sToDT & "'"
            .CaptionInfo = "Eff Date"
            .SQLStatement = 2
            .DateType = 1
            .IncludeFilter = False
        End With

        ' Appends a join condition to statement 2 against the PR temp table. TabType 6 matches
        ' that table's TempTblType, which ties the filter to the table it names.
        With gacFilterFields(2)
            .DataType = 21
            .TabType = CStr(6)
            .SQLStatement = 2
            .TempTableSQL = "AND T.practice_id = " & sPRktemp & ".practice_id "
            .IncludeFilter = True
        End With

        ' Restricts statement 2 to payers present in the PY temp table, paired through TabType and
        ' TempTblType 30.
        With gacFilterFields(3)
            .DataType = 21
            .TabType = CStr(30)
            .SQLStatement = 2
            .TempTableSQL = "AND T.payer_id = " & sPYktemp & ".payer_id"
            .IncludeFilter = True
        End With

        ' Matches T.provider_id, which at statement 2 is still the authorization's own provider
        ' and not the rendering provider substituted later by statement 12.
        With gacFilterFields(4)
            .DataType = 21
            .TabType = CStr(2)
            .SQLStatement = 2
            .TempTableSQL = "AND T.provider_id = " & assocTemptbl & ".provider_id "
            .IncludeFilter = True
        End With

        ''''''''''''''''''''''''''''''''''''
        '''''Main Transact-SQL Statement''''
        ''''''''''''''''''''''''''''''''''''
        gcTrans = New MITAREXTransType
        ' The main select reads only the finished work table under alias f. All joins and
        ' calculations happen beforehand in the gacTransTS statements.
        With gcTrans
            .Init()
            .Trans = "select distinct "
            .Table = sFAktemp & " f"
            ' Every name here must exist in the work table created by statement 1. provider_id is
            ' written as f.provider_id, the same form used by column 27's FilterColumn.
            .Columns = "auth_code, " &
                           "description, " &
                           "payer_name, " &
                           "contracted_payer_ind, " &
                           "pat_first_name, " &
                           "pat_middle_name, " &
                           "pat_last_name, " &
                           "person_nbr, " &
                           "ins_first_name, " &
                           "ins_middle_name, " &
                           "ins_last_name, " &
                           "prov_first_name, " &
                           "prov_middle_name, " &
                           "prov_last_name, " &
                           "start_date, " &
                           "end_date, " &
                           "from_cpt4_code_id, " &
                           "to_cpt4_code_id, " &
                           "encounters, " &
                           "encounters_left, " &
                           "encounters_pending, " &
                           "number_of_units, " &
                           "number_of_units_left, " &
                           "enc_nbr, " &
                           "location_desc, " &
                           "create_timestamp, " &
                           "creator_name, " &
                           "modify_timestamp, " &
                           "signature_name, " &
                           "f.provider_id, " &
                           "auth_code_id, " &
                           "provider_nbr, " &
                           "national_provider_id, " &
                           "practice_id, " &
                           "location_id, " &
                           "line_item_auth_ind, " &
                           "practice_name "
            ' No base WHERE clause is set. Row selection comes from the statement 2 filters and
            ' from what the update statements fill in.
            .Where = Nothing
            ' Rows come out ordered by auth_code, the same column that column 1 gives SortOrder 1.
            .OrderBy = "order by auth_code"
        End With

        ''''''''''''''''''''''''''''
        '''''Column Information'''''
        ''''''''''''''''''''''''''''
        ReDim gacColumns(31)
        ' Each column starts with FilterType 6. Only the columns that set FilterType themselves
        ' (1, 2, 3 or 9) differ from that default.
        For iIdx = 1 To UBound(gacColumns)
            gacColumns(iIdx) = New MITAREXReportColumns
            gacColumns(iIdx).FilterType = 6
        Next

        ' Each SQLStatement list below names the gacTransTS indexes that populate that column.
        ' Columns without a list read values loaded directly by statement 2.
        With gacColumns(1)
            .ColumnName = "Auth Cd"
            .ColumnWidth = 93
            .FilterColumn = "auth_code"
            .ColumnAlias = 557
            .SortOrder = 1
        End With

        With gacColumns(2)
            .ColumnName = "Desc"
            .ColumnWidth = 0
            .FilterColumn = "description"
            .ColumnAlias = 558
        End With

        ' Statement 17 is the only one that writes line_item_auth_ind.
        With gacColumns(3)
            .ColumnName = "Line Item Auth"
            .ColumnWidth = 0
            .FilterColumn = "line_item_auth_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 3151
            .SQLStatement = "17"
        End With

        With gacColumns(4)
            .ColumnName = "Provider Payer ID"
            .ColumnWidth = 80
            .FilterColumn = "provider_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 2275
        End With

        With gacColumns(5)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = "11"
            .ColumnAlias = 263
            .FilterType = 1
        End With

        With gacColumns(6)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = 1
            .FormatCol = 45
            .ColumnAlias = 2637
            .SQLStatement = "16"
        End With

        With gacColumns(7)
            .ColumnName = "Provider NPI"
            .ColumnWidth = 76
            .FilterColumn = "national_provider_id"
            .ColumnAlign = 2
            .ColumnAlias = 2276
        End With

        ' The three name columns share FormatCol 16. FilterColumn lists last, first, middle, while
        ' SQLColumn lists first, middle, last, so the two orders differ on purpose and should not
        ' be made the same.
        With gacColumns(8)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            .FilterColumn = "pat_last_name, pat_first_name, pat_middle_name"
            .SQLColumn = "pat_first_name, pat_middle_name, pat_last_name"
            .FormatCol = 16
            .ColumnAlias = 94
            .SQLStatement = "3"
        End With

        With gacColumns(9)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = 9
            .ColumnAlias = 574
        End With

        With gacColumns(10)
            .ColumnName = "Ins Name"
            .ColumnWidth = 0
            .FilterColumn = "ins_last_name, ins_first_name, ins_middle_name"
            .SQLColumn = "ins_first_name, ins_middle_name, ins_last_name"
            .FormatCol = 16
            .ColumnAlias = 98
            .SQLStatement = "4"
        End With

        ' Both statements 5 and 6 write provider names, so both are listed.
        With gacColumns(11)
            .ColumnName = "Prov Name"
            .ColumnWidth = 93
            .FilterColumn = "prov_last_name, prov_first_name, prov_middle_name"
            .SQLColumn = "prov_first_name, prov_middle_name, prov_last_name"
            .FormatCol = 16
            .ColumnAlias = 559
            .FilterType = 1
            .SQLStatement = "5,6"
        End With

        With gacColumns(12)
            .ColumnName = "St Dt"
            .ColumnWidth = 58
            .FilterColumn = "start_date"
            .FormatCol = 13
            .ColumnAlias = 560
            .FilterType = 2
        End With

        With gacColumns(13)
            .ColumnName = "End Dt"
            .ColumnWidth = 58
            .FilterColumn = "end_date"
            .FormatCol = 13
            .ColumnAlias = 561
            .FilterType = 2
        End With

        With gacColumns(14)
            .ColumnName = "Fr Cpt4"
            .ColumnWidth = 72
            .FilterColumn = "from_cpt4_code_id"
            .ColumnAlias = 562
        End With

        With gacColumns(15)
            .ColumnName = "To Cpt4"
            .ColumnWidth = 72
            .FilterColumn = "to_cpt4_code_id"
            .ColumnAlias = 563
        End With

        With gacColumns(16)
            .ColumnName = "Enc"
            .ColumnWidth = 27
            .FilterColumn = "encounters"
            .ColumnAlign = 2
            .FilterType = 3
            .FormatCol = 67
            .ColumnAlias = 564
        End With

        ' Includes 16 as well as 18 and 19, because those two choose their rows by the
        ' altclmsendauthref value that statement 16 writes.
        With gacColumns(17)
            .ColumnName = "Enc Left"
            .ColumnWidth = 60
            .FilterColumn = "encounters_left"
            .ColumnAlign = 2
            .FilterType = 3
            .FormatCol = 67
            .ColumnAlias = 565
            .SQLStatement = "16,18,19"
        End With

        With gacColumns(18)
            .ColumnName = "Enc Pend"
            .ColumnWidth = 60
            .FilterColumn = "encounters_pending"
            .ColumnAlign = 2
            .FilterType = 3
            .FormatCol = 67
            .ColumnAlias = 2200
            .SQLStatement = "13"
        End With

        With gacColumns(19)
            .ColumnName = "Un"
            .ColumnWidth = 27
            .FilterColumn = "number_of_units"
            .ColumnAlign = 2
            .FilterType = 3
            .FormatCol = 67
            .ColumnAlias = 566
        End With

        ' 16 supplies altclmsendauthref to the two branches, 20 and 21. Statement 22 fills the
        ' nulls they leave, so all four affect this column.
        With gacColumns(20)
            .ColumnName = "Un Left"
            .ColumnWidth = 60
            .FilterColumn = "number_of_units_left"
            .ColumnAlign = 2
            .FilterType = 3
            .FormatCol = 67
            .SQLStatement = "16,20,21,22"
            .ColumnAlias = 567
        End With

        ' enc_nbr is declared numeric, and this format prints it as digits only.
        With gacColumns(21)
            .ColumnName = "Encounter"
            .ColumnWidth = 33
            .FilterColumn = "enc_nbr"
            .ColumnAlign = 2
            .ColumnAlias = 91
            .ColumnFormat = "############"
            .FilterType = 3
        End With

        With gacColumns(22)
            .ColumnName = "Loc"
            .ColumnWidth = 0
            .FilterColumn = "location_desc"
            .ColumnAlias = 3305
        End With

        With gacColumns(23)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .ColumnAlias = 64
            .FormatCol = 39
            .FilterType = 9
        End With

        With gacColumns(24)
            .ColumnName = "Created By"
            .ColumnWidth = 0
            .FilterColumn = "creator_name"
            .SQLStatement = "7"
            .ColumnAlias = 202
        End With

        With gacColumns(25)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 0
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9
        End With

        With gacColumns(26)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            .ColumnAlias = 204
            .SQLStatement = "8"
        End With

        ' The three id columns (27 to 29) use ColumnWidth -1, unlike the 0 or positive widths of
        ' the visible columns, and the two columns named "(Hidden)" follow the same pattern.
        With gacColumns(27)
            .ColumnName = "provider id"
            .ColumnWidth = -1
            .FilterColumn = "f.provider_id"
            .ColumnAlias = 568
        End With

        With gacColumns(28)
            .ColumnName = "auth id"
            .ColumnWidth = -1
            .FilterColumn = "auth_code_id"
            .ColumnAlias = 569
        End With

        ' Columns 29 and 30 are the only ones that set ColumnType: 1 for the practice column and
        ' 32 for the location column.
        With gacColumns(29)
            .ColumnName = "PracticeID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 1
            .FilterColumn = "practice_id"
            .ColumnAlias = 1420
            .FilterType = 1
        End With

        With gacColumns(30)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            .ColumnType = 32
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = 1
        End With

        With gacColumns(31)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SQLStatement = "23"
            .ColumnAlias = 2840
            .FilterType = 1
        End With

' Normal completion falls through to this label as well, so ReRaiseError is called on both the
' success and the error paths.
ExitHere:
        MITAREXGeneralRptsGlobals.gcMisc.ReRaiseError()
        Exit Sub

' Reports the error with the module and method names, then leaves through ExitHere. Whatever
' arrays had been filled before the error keep their contents.
CatchAllError:
        MITAREXGeneralRptsGlobals.gcMisc.MMErrorMsg(Err, "modAuthorization", "NGSetupAuthorization")
        GoTo ExitHere

    End Sub

End Module
