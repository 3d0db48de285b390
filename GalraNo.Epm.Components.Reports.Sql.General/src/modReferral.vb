''' <summary>
''' Builds the global setup for a referral report: four temp-table descriptors, twenty-three SQL
''' statements that create and fill a working temp table, four filter fields, the main select and
''' thirty display columns. NGSetupReferral only writes these shared globals (gacTempTbls,
''' gacTransTS, gayFilterSQLType, gacFilterFields, gcTrans, gacColumns) and runs none of the
''' statements it builds. Statement 1 creates the FA table and statement 2 loads a row for each
''' referral authorization, cpt4 range and referencing charge. Statements 3 to 23 fill in names,
''' counts and remaining balances, and several of them read columns that earlier-numbered statements
''' write. Columns point back to statements through their SQLStatement index lists, and every
''' FilterColumn also appears in the main select's column list.
''' </summary>
Module modReferral
    Public Sub NGSetupReferral()
        ' A runtime error anywhere below jumps to Block_Err, and setup stops at the failing step.
        On Error GoTo Block_Err

        '
        '***************  Temp table ************************
        '
        Dim i As Int16
        Dim strWork As String
        Dim sDaysTommorrowOracleTo As String 'will be YYYYMMDD
        Dim sDaysTommorrowOracleFrom As String 'will be YYYYMMDD
        Dim sFACurrTempTable As String
        Dim sPRCurrTempTable As String
        Dim sAPCurrTempTable As String
        Dim sPYCurrTempTable As String
        ' Both bounds take the same DBGetDateTime value, so the default range of filter field 1
        ' starts and ends on a single YYYYMMDD day.
        sDaysTommorrowOracleFrom = gcODBC.DBGetDateTime("YYYYMMDD")
        sDaysTommorrowOracleTo = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Erase drops descriptors left by an earlier setup. ReDim(4) gives slots 0 to 4, but only
        ' slots 1 to 4 are filled, so slot 0 stays Nothing; every global array below follows the
        ' same 1-based pattern.
        Erase gacTempTbls
        ReDim gacTempTbls(4)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next i


        ' One name per two-letter key. The FA table receives the report rows, and the PR, PY and
        ' AP names are reused below in the filter-field joins.
        sFACurrTempTable = gcReportMisc.GetRptTempTableName("FA")
        sPRCurrTempTable = gcReportMisc.GetRptTempTableName("PR")
        sAPCurrTempTable = gcReportMisc.GetRptTempTableName("AP")
        sPYCurrTempTable = gcReportMisc.GetRptTempTableName("PY")

        ' Descriptor order pairs each name with its enumTempTable type: FA with AUTHS, PR with
        ' PRAC, AP with PROV, PY with PAYMST. Filter fields 2 to 4 rely on the same pairings
        ' through their TabType and TempTableSQL. Only the PRAC entry sets TempTblAll to False.
        With gacTempTbls(1)
            .TempTblName = sFACurrTempTable
            .TempTblType = MITAREXGeneralRptsGlobals.enumTempTable.AUTHS
            .TempTblAll = True
        End With


        With gacTempTbls(2)
            .TempTblName = sPRCurrTempTable
            .TempTblType = MITAREXGeneralRptsGlobals.enumTempTable.PRAC
            .TempTblAll = False
        End With

        With gacTempTbls(3)
            .TempTblName = sAPCurrTempTable
            .TempTblType = MITAREXGeneralRptsGlobals.enumTempTable.PROV
            .TempTblAll = True
        End With


        With gacTempTbls(4)
            .TempTblName = sPYCurrTempTable
            .TempTblType = MITAREXGeneralRptsGlobals.enumTempTable.PAYMST
            .TempTblAll = True
        End With

        ' gacTransTS and gayFilterSQLType are sized together to 23, so each statement index from 1
        ' to 23 has a matching filter SQL type entry.
        Erase gacTransTS
        ReDim gacTransTS(23)
        Erase gayFilterSQLType
        ReDim gayFilterSQLType(23)


        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            ' Every statement gets filter SQL type 1, and nothing later in this routine changes
            ' any entry.
            gayFilterSQLType(i) = 1
        Next i

        '*************  Transaction Statements   ***************
        strWork = gcODBC.CreateTempTableConversion(sFACurrTempTable, Nothing) & " (practice_id char(4) not null, " & _
                    "auth_code_id uniqueidentifier not null, " & _
                    "person_id uniqueidentifier null, " & _
                    "insured_person_id uniqueidentifier null, " & _
                    "person_payer_id uniqueidentifier null, " & _
                    "pat_first_name varchar(60), " & _
                    "pat_middle_name varchar(25), " & _
                    "pat_last_name varchar(60), " & _
                    "ins_first_name varchar(60), " & _
                    "ins_middle_name varchar(25), " & _
                    "ins_last_name varchar(60), " & _
                    "prov_first_name varchar(25), " & _
                    "prov_middle_name varchar(25), " & _
                    "prov_last_name varchar(25), " & _
                    "payer_id uniqueidentifier null, " & _
                    "auth_code varchar(50) null, " & _
                    "start_date char(8), " & _
                    "end_date char(8), " & _
                    "encounters int, " & _
                    "provider_id uniqueidentifier, " & _
                    "description varchar(255), " & _
                    "payer_name varchar(40) null, " & _
                    "create_timestamp datetime, " & _
                    "created_by int, " & _
                    "modify_timestamp datetime, " & _
                    "modified_by int, " & _
                    "creator_name varchar(40), " & _
                    "signature_name varchar(40), " & _
                    "from_cpt4_code_id char(13) null, " & _
                    "to_cpt4_code_id char(13) null, " & _
                    "rendering_id uniqueidentifier, " & _
                    "number_of_units int, " & _
                    "encounters_left int, " & _
                    "number_of_units_left int, " & _
                    "enc_id uniqueidentifier null, " & _
                    "enc_nbr numeric null, " & _
                    "location_id uniqueidentifier null, " & _
                    "location_desc varchar(40) null, " & _
                    "person_nbr char(12) null, " & _
                    "encounters_pending int, " & _
                    "provider_nbr varchar(30), " & _
                    "national_provider_id varchar(10), " & _
                    "contracted_payer_ind char(1) null, " & _
                    "line_item_ref_ind char(1) null, altclmsendauthref char(1) null, " & _
                    "charge_id uniqueidentifier null, " & _
                    "referral_ind char(1) not null, " & _
                    "practice_name varchar(40) null " & _
                    ") " & _
                    gcODBC.CreateTempTableOnCommitPreserveRows
        ' Statement 1 wraps the column list with CreateTempTableConversion and appends
        ' CreateTempTableOnCommitPreserveRows, so gcODBC supplies the database-specific parts.
        ' Columns that statement 2 does not insert (names, payer_name, counts, provider_nbr and
        ' others) start as null and are filled by statements 3 to 23.
        gacTransTS(1).Sql = strWork

        ' The INSERT column order must match the select position by position, because the select
        ' is T.* followed by charge_id. The 23 inner columns end with referral_ind, and charge_id
        ' comes last.
        strWork = "INSERT into " & sFACurrTempTable & _
                " (practice_id," & _
                    " auth_code_id," & _
                    " person_id," & _
                    " insured_person_id," & _
                    " person_payer_id," & _
                    " auth_code," & _
                    " start_date," & _
                    " end_date," & _
                    " encounters," & _
                    " provider_id," & _
                    " description," & _
                    " create_timestamp," & _
                    " created_by," & _
                    " modify_timestamp," & _
                    " modified_by," & _
                    " from_cpt4_code_id," & _
                    " to_cpt4_code_id," & _
                    " rendering_id," & _
                    " number_of_units," & _
                    " enc_id," & _
                    " location_id," & _
                    "  payer_id ," & _
                    " referral_ind," & _
                    " charge_id )"
        ' DISTINCT removes only identical rows. An authorization with two auth_cpt4 ranges and
        ' three charges referencing it can still produce six rows, one for each range and charge
        ' pair.
        strWork = strWork & "select distinct T.*, charge_id from (SELECT a.practice_id, a.auth_code_id, a.person_id, a.insured_person_id, a.person_payer_id, auth_code, start_date, end_date, encounters, " & _
                    "a.provider_id, description, a.create_timestamp, a.created_by, a.modify_timestamp, a.modified_by, " & _
                    "from_cpt4_code_id, to_cpt4_code_id, ac.rendering_id, number_of_units, pe.enc_id, location_id, " & _
                    " a.payer_id , a.referral_ind "
        ' All joins are outer, so a referral authorization with no cpt4 range, no encounter_payer
        ' match or no encounter still yields a row, with nulls in those columns. An encounter is
        ' matched when auth_code equals encounter_payer.referral_nbr for the same person payer.
        strWork = strWork & "FROM authorizations a LEFT OUTER JOIN auth_cpt4 ac ON a.practice_id = ac.practice_id and a.auth_code_id = ac.auth_code_id" & _
        " LEFT OUTER JOIN encounter_payer ep ON a.practice_id = ep.practice_id and a.auth_code = ep.referral_nbr and a.person_payer_id = ep.person_payer_id" & _
        " left outer join patient_encounter pe on pe.enc_id = ep.enc_id and pe.practice_id = a.practice_id" & _
        " where a.referral_ind = 'Y')T  "
        ' A charge attaches when any of its three cob reference ids equals auth_code_id. If no
        ' charge matches, charge_id is null.
        strWork = strWork & "left outer join charges   	c on (c.cob1_ref_code_id = T.auth_code_id " & _
        " OR c.cob2_ref_code_id = T.auth_code_id OR c.cob3_ref_code_id = T.auth_code_id) where T.referral_ind = 'Y' "
        gacTransTS(2).Sql = strWork

        strWork = "UPDATE " & sFACurrTempTable & " SET pat_first_name = per.first_name~ pat_middle_name = per.middle_name~ " & _
                    "pat_last_name = per.last_name~ person_nbr = per.person_nbr " & _
                    "FROM person per " & _
                    "WHERE " & sFACurrTempTable & ".person_id = per.person_id"
        ' Statement 3 copies the patient's names and person_nbr from person by person_id. The '~'
        ' separates the SET assignments in place of commas and is passed to
        ' OracleUpdateStatementConversion as its separator argument.
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(3).Sql = strWork


        ' Statement 4 fills the insured's names through insured_person_id, which can be a
        ' different person row from the patient's in statement 3.
        strWork = "UPDATE " & sFACurrTempTable & " SET ins_first_name = per.first_name~ " & _
                    "ins_middle_name = per.middle_name~ " & _
                    "ins_last_name = per.last_name " & _
                    "FROM person per " & _
                    "WHERE " & sFACurrTempTable & ".insured_person_id = per.person_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(4).Sql = strWork


        ' Statement 5 fills the provider names through the authorization's provider_id, before
        ' statement 12 can replace that id.
        strWork = "UPDATE " & sFACurrTempTable & " SET prov_first_name = p.first_name~ " & _
                    "prov_middle_name = p.middle_name~ " & _
                    "prov_last_name = p.last_name " & _
                    "FROM provider_mstr p " & _
                    "WHERE " & sFACurrTempTable & ".provider_id = p.provider_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(5).Sql = strWork


        ' Statement 6 writes the same three name columns from rendering_id. Where that provider is
        ' found, it overwrites statement 5's names; rows with a null rendering_id, such as those
        ' without an auth_cpt4 match, keep statement 5's names.
        strWork = "UPDATE " & sFACurrTempTable & " SET prov_first_name = p.first_name~ " & _
                    "prov_middle_name = p.middle_name~ " & _
                    "prov_last_name = p.last_name " & _
                    "FROM provider_mstr p " & _
                    "WHERE " & sFACurrTempTable & ".rendering_id = p.provider_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(6).Sql = strWork

        ' Statement 7 builds creator_name as last, comma, first, space, mi. isnull turns missing
        ' parts into empty strings and GetDBConcat supplies the concatenation operator. For
        ' example, last "Last", first "First" and no mi give 'Last, First '.
        strWork = "UPDATE " & sFACurrTempTable & " SET creator_name = isnull(um.last_name,'') " & _
                    gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & _
                    gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " & _
                    "FROM user_mstr um " & _
                    "WHERE " & sFACurrTempTable & ".created_by = um.user_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(7).Sql = strWork

        ' Statement 8 uses the same format for signature_name, keyed by modified_by instead of
        ' created_by.
        strWork = "UPDATE " & sFACurrTempTable & " SET signature_name = isnull(um.last_name,'') " & _
                    gcODBC.GetDBConcat & " ', ' " & gcODBC.GetDBConcat & " isnull(um.first_name,'') " & _
                    gcODBC.GetDBConcat & " ' ' " & gcODBC.GetDBConcat & " isnull(um.mi,'') " & _
                    "FROM user_mstr um " & _
                    "WHERE " & sFACurrTempTable & ".modified_by = um.user_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(8).Sql = strWork

        ' Statement 9 replaces enc_id with the charge's source_id on rows that picked up a charge
        ' in statement 2. Rows with a null charge_id keep the encounter found through
        ' encounter_payer. Statement 10, which reads enc_id, comes after it.
        strWork = "update L set L.enc_id = c.source_id from " & sFACurrTempTable & " L" & _
                    " join charges c on c.charge_id = L.charge_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(9).Sql = strWork

        ' Statement 10 fills location_desc and enc_nbr from the encounter's own location and needs
        ' both practice_id and enc_id to match. Rows with a null enc_id keep both values null.
        strWork = "UPDATE " & sFACurrTempTable & _
                    " SET location_desc = l.location_name~ enc_nbr = pe.enc_nbr " & _
                    "FROM location_mstr l, patient_encounter pe " & _
                    "WHERE " & sFACurrTempTable & ".practice_id = pe.practice_id " & _
                    "and " & sFACurrTempTable & ".enc_id = pe.enc_id " & _
                    "and pe.location_id = l.location_id "
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(10).Sql = strWork

        ' Statement 11 takes payer_name from person_payer by person_payer_id.
        strWork = "UPDATE " & sFACurrTempTable & " SET payer_name = pp.payer_name " & _
                    "FROM person_payer pp " & "WHERE " & sFACurrTempTable & ".person_payer_id = pp.person_payer_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(11).Sql = strWork

        ' Statement 12 sets provider_id to rendering_id on every row whose number_of_units is zero
        ' or more. Rows with a null number_of_units keep the authorization's provider. Statements
        ' 14 and 15 read the resulting provider_id. This statement is stored as written, without
        ' conversion.
        strWork = "UPDATE " & sFACurrTempTable & " SET provider_id = rendering_id " & _
                    "WHERE " & sFACurrTempTable & ".number_of_units >= 0"
        gacTransTS(12).Sql = strWork

        ' Statement 13 counts appointments that have no encounter yet and belong to a patient_case
        ' whose auth_id is this authorization. The correlated count gives 0, not null, when there
        ' are none.
        strWork = "UPDATE " & sFACurrTempTable & " SET encounters_pending = " & _
                "(select count(1) from appointments a, patient_case pc where " & _
                "pc.auth_id = " & sFACurrTempTable & ".auth_code_id " & _
                "and pc.casemgt_case_id = a.casemgt_case_id and a.enc_id is null) "
        gacTransTS(13).Sql = strWork

        ' Statement 14 sets provider_nbr only where payer, provider, practice and location all
        ' match, so a row with a null location_id keeps a null provider_nbr.
        strWork = "UPDATE " & sFACurrTempTable & " SET provider_nbr = ppp.provider_nbr " & _
                "FROM provider_practice_payers ppp " & _
                "WHERE " & sFACurrTempTable & ".payer_id = ppp.payer_id " & _
                "and " & sFACurrTempTable & ".provider_id = ppp.provider_id " & _
                "and " & sFACurrTempTable & ".practice_id = ppp.practice_id " & _
                "and " & sFACurrTempTable & ".location_id = ppp.location_id"
        gacTransTS(14).Sql = strWork

        ' Statement 15 fills national_provider_id for whichever provider_id remains after
        ' statement 12.
        strWork = "UPDATE " & sFACurrTempTable & " SET national_provider_id = pm.national_provider_id " & _
                "FROM provider_mstr pm " & _
                "WHERE " & sFACurrTempTable & ".provider_id = pm.provider_id"
        gacTransTS(15).Sql = strWork

        ' Statement 16 copies contracted_payer_ind and altclmsendauthref from payer_mstr through
        ' person_payer. Statements 18 to 21 choose their rows by altclmsendauthref, so this
        ' statement must come before them.
        strWork = "UPDATE " & sFACurrTempTable & " SET contracted_payer_ind = pm.contracted_payer_ind~ altclmsendauthref = pm.altclmsendauthref FROM person_payer pp left join payer_mstr pm on pp.payer_id = pm.payer_id " & _
            "WHERE " & sFACurrTempTable & ".person_payer_id = pp.person_payer_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(16).Sql = strWork

        ' Statement 17 sets line_item_ref_ind to 'Y' only when the payer's altclmsendauthref is 1
        ' or 2 and the authorization has an auth_cpt4 row. All other rows keep null.
        strWork = "UPDATE " & sFACurrTempTable & " SET line_item_ref_ind = 'Y' FROM payer_mstr p left join person_payer pm on p.payer_id = pm.payer_id" & _
                " left join authorizations a on a.person_payer_id = pm.person_payer_id" & _
                " left join auth_cpt4 ac on a.auth_code_id = ac.auth_code_id " & _
                "WHERE " & sFACurrTempTable & ".person_payer_id = pm.person_payer_id and (p.altclmsendauthref = 1" & _
                " or p.altclmsendauthref = 2) and " & sFACurrTempTable & ".auth_code_id = ac.auth_code_id"
        gacTransTS(17).Sql = strWork


        ' Statement 18 handles rows with a positive, non-blank encounter count that have no cpt4
        ' range or whose altclmsendauthref is null or empty. It sets encounters_left to encounters
        ' minus the encounter_payer rows that match practice, person, person payer, referral
        ' number and referral id. For example, 10 encounters with 3 matching rows give 7.
        strWork = "UPDATE " & sFACurrTempTable & " SET encounters_left = encounters - " & _
        "(select count(referral_nbr) FROM encounter_payer ep " & _
        "WHERE " & sFACurrTempTable & ".practice_id = ep.practice_id and  " & _
        sFACurrTempTable & ".person_id = ep.person_id and  " & _
        sFACurrTempTable & ".person_payer_id = ep.person_payer_id and  " & _
        sFACurrTempTable & ".auth_code = referral_nbr and  " & _
        sFACurrTempTable & ".auth_code_id = ep.referral_id) " & _
        "WHERE (encounters > 0 and " & gcODBC.GetDBIsNotBlankOrNull("encounters") & " AND (" & _
        sFACurrTempTable & ".from_cpt4_code_id IS NULL OR " & _
        sFACurrTempTable & ".altclmsendauthref IS NULL OR " & _
        sFACurrTempTable & ".altclmsendauthref = ''))"
        gacTransTS(18).Sql = strWork

        ' Statement 19 covers rows whose altclmsendauthref is '1' or '2' and that have a cpt4
        ' range. It subtracts the number of distinct charge source_ids that reference the
        ' authorization through any cob id. For example, 5 encounters and charges from 2 distinct
        ' sources give 3, and an authorization with no such charges counts 0. The row sets of
        ' statements 18 and 19 never overlap.
        strWork = "UPDATE L SET L.encounters_left = L.encounters - T.qty" & _
            " FROM " & sFACurrTempTable & " L" & _
            " LEFT JOIN (SELECT a.auth_code, a.auth_code_id, COUNT(DISTINCT c.source_id) qty" & _
            " FROM (SELECT a.auth_code, a.auth_code_id FROM authorizations a INNER JOIN payer_mstr p ON a.payer_id = p.payer_id " & _
            " AND (p.AltClmSendAuthRef = '1' OR p.AltClmSendAuthRef = '2') INNER JOIN auth_cpt4 acpt ON a.auth_code_id = acpt.auth_code_id" & _
            " WHERE a.encounters > 0 and acpt.from_cpt4_code_id IS NOT NULL" & _
            " ) A LEFT JOIN charges C ON (A.auth_code_id = C.cob1_ref_code_id OR A.auth_code_id = C.cob2_ref_code_id OR A.auth_code_id = C.cob3_ref_code_id)" & _
            " GROUP BY A.auth_code_id,a.auth_code) T ON L.auth_code_id = T.auth_code_id" & _
            " WHERE L.encounters > 0 AND ( ISNULL(L.encounters, '') <> '') " & _
            " AND (L.altclmsendauthref ='1' OR L.altclmsendauthref ='2') AND L.from_cpt4_code_id IS NOT NULL "
        gacTransTS(19).Sql = strWork


        ' Statement 20 is the units counterpart of statement 18. It subtracts from number_of_units
        ' the summed quantity of visit charges (source_type 'V') on the row's encounter whose cpt4
        ' code lies within the range. ISNULL makes the sum 0 when nothing matches. For example, 12
        ' units with in-range charges of 4 and 3 leave 5.
        strWork = "UPDATE " & sFACurrTempTable &
        " SET number_of_units_left = " & sFACurrTempTable &
        ".number_of_units - (SELECT ISNULL(SUM(quantity),0) FROM charges c, authorizations a, encounter_payer ep, auth_cpt4 ac " &
        "WHERE " & sFACurrTempTable & ".practice_id = ep.practice_id AND " & sFACurrTempTable & ".person_id = ep.person_id AND " &
        sFACurrTempTable & ".person_payer_id = ep.person_payer_id AND " & sFACurrTempTable & ".enc_id = ep.enc_id AND ep.practice_id = c.practice_id " &
        "AND ep.enc_id = c.source_id AND c.source_type = 'V' AND ep.practice_id = a.practice_id  AND a.auth_code_id = ac.auth_code_id and c.cpt4_code_id " &
        "between ac.from_cpt4_code_id and ac.to_cpt4_code_id AND ep.person_payer_id = a.person_payer_id AND ep.referral_nbr = a.auth_code) "
        ' The outer FROM auth_cpt4 limits the update to rows whose authorization has a cpt4 row
        ' with number_of_units above zero.
        strWork = strWork & "FROM auth_cpt4 ac " &
        "WHERE " & sFACurrTempTable & ".practice_id = ac.practice_id AND " & sFACurrTempTable & ".auth_code_id = ac.auth_code_id AND ac.number_of_units > 0 "
        ' Only rows with a cpt4 range and an empty or null altclmsendauthref qualify, which leaves
        ' the '1' and '2' payers to statement 21.
        strWork = strWork & "AND (" & sFACurrTempTable & ".from_cpt4_code_id IS NOT NULL AND (" & sFACurrTempTable & ".altclmsendauthref IS NULL OR " & sFACurrTempTable & ".altclmsendauthref = '')) "
        gacTransTS(20).Sql = strWork

        ' Statement 21 handles payers set to '1' or '2'. It finds charges through their cob
        ' reference ids instead of the encounter and sums quantity for each authorization and cpt4
        ' range. It updates a row only when the row's range bounds equal that group's. For
        ' example, 10 units with in-range charges totalling 6 leave 4.
        strWork = "UPDATE L SET L.number_of_units_left = L.number_of_units - T.qty" & _
            " FROM " & sFACurrTempTable & " L" & _
            " LEFT JOIN (SELECT a.auth_code, a.auth_code_id, from_cpt4_code_id, to_cpt4_code_id, ISNULL(SUM(quantity),0) qty" & _
            " FROM (SELECT a.auth_code, a.auth_code_id, acpt.from_cpt4_code_id, acpt.to_cpt4_code_id " & _
            " FROM authorizations a INNER JOIN payer_mstr p ON a.payer_id = p.payer_id  AND (p.AltClmSendAuthRef = '1' OR p.AltClmSendAuthRef = '2') INNER JOIN auth_cpt4 acpt ON a.auth_code_id = acpt.auth_code_id" & _
            " WHERE acpt.number_of_units > 0 AND acpt.from_cpt4_code_id is not null" & _
            " ) A LEFT JOIN charges C ON (A.auth_code_id = C.cob1_ref_code_id OR A.auth_code_id = C.cob2_ref_code_id OR A.auth_code_id = C.cob3_ref_code_id) " & _
            " WHERE C.cpt4_code_id between A.from_cpt4_code_id and A.to_cpt4_code_id" & _
            " GROUP BY A.auth_code_id, a.auth_code, A.from_cpt4_code_id, A.to_cpt4_code_id) T ON L.auth_code_id = T.auth_code_id" & _
            " WHERE L.number_of_units > 0 AND (L.altclmsendauthref ='1' or L.altclmsendauthref ='2') AND L.from_cpt4_code_id IS NOT NULL AND L.from_cpt4_code_id = T.from_cpt4_code_id and L.to_cpt4_code_id = T.to_cpt4_code_id "
        gacTransTS(21).Sql = strWork


        ' Statement 22 comes after 20 and 21 and fills only the rows they left null, using the
        ' full unit count. For example, 8 units with no earlier update give 8 left.
        strWork = "UPDATE " & sFACurrTempTable & " SET number_of_units_left = number_of_units where number_of_units is not null and number_of_units_left is NULL"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(22).Sql = strWork

        ' Statement 23 fills practice_name from practice by practice_id.
        strWork = "UPDATE " & sFACurrTempTable & " SET practice_name = pm.practice_name " & _
                    "FROM practice pm " & _
                    "WHERE " & sFACurrTempTable & ".practice_id = pm.practice_id"
        strWork = gcODBC.OracleUpdateStatementConversion(strWork, "~")
        gacTransTS(23).Sql = strWork

        '*************  Filter Fields ****************************
        Erase gacFilterFields
        ' Four filter fields: a start-date range, then three checkbox filters that join T to the
        ' PR, PY and AP temp tables.
        ReDim gacFilterFields(4)
        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New GalraNo.Epm.Components.Reports.FilterFields.MITAREXRptFilterFields
        Next i


        With gacFilterFields(1)
            .SQLInfo = " T.start_date "
            .DataType = MITAREXGeneralRptsGlobals.enumDBDataType.IsDate
            .FormatString = "YYYYMMDD"

            ' DefaultData is a quoted range fragment. With d as the shared YYYYMMDD value, it
            ' reads 'd' and 'd'.
            .DefaultData = "'" & sDaysTommorrowOracleFrom & "' and '" & _
                sDaysTommorrowOracleTo & "'"

            .CaptionInfo = "Eff Date"

            .SQLStatement = MITAREXGeneralRptsGlobals.enumSQLType.EndDate
            .DateType = MITAREXGeneralRptsGlobals.enumTodaysDts.DateWOBias

            ' This date filter sets IncludeFilter to False, while the three checkbox filters below
            ' set it to True.
            .IncludeFilter = False

        End With

        With gacFilterFields(2)

            .DataType = MITAREXGeneralRptsGlobals.enumDBDataType.IsNonUpdateAbleCheckBox
            .TabType = MITAREXGeneralRptsGlobals.enumTempTable.PRAC
            .SQLStatement = MITAREXGeneralRptsGlobals.enumSQLType.EndDate

            ' Adds an AND clause on practice_id using the same PR table name that gacTempTbls(2)
            ' holds.
            .TempTableSQL = "AND T.practice_id = " & sPRCurrTempTable & ".practice_id "


            .IncludeFilter = True

        End With
        With gacFilterFields(3)

            .DataType = MITAREXGeneralRptsGlobals.enumDBDataType.IsNonUpdateAbleCheckBox
            .TabType = MITAREXGeneralRptsGlobals.enumTempTable.PAYMST
            .SQLStatement = MITAREXGeneralRptsGlobals.enumSQLType.EndDate

            ' Joins on payer_id with the PY table from gacTempTbls(4). Unlike the other two
            ' fragments, it has no trailing space, so any text appended after it needs its own
            ' leading space.
            .TempTableSQL = "AND T.payer_id = " & sPYCurrTempTable & ".payer_id"
            .IncludeFilter = True

        End With
        With gacFilterFields(4)

            .DataType = MITAREXGeneralRptsGlobals.enumDBDataType.IsNonUpdateAbleCheckBox
            .TabType = MITAREXGeneralRptsGlobals.enumTempTable.PROV
            .SQLStatement = MITAREXGeneralRptsGlobals.enumSQLType.EndDate

            ' Joins on provider_id with the AP table from gacTempTbls(3). On many rows, that
            ' provider_id is the rendering_id written by statement 12.
            .TempTableSQL = "AND T.provider_id = " & sAPCurrTempTable & ".provider_id "


            .IncludeFilter = True

        End With

        '*************   Main SQL Statement  *********************

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' A fresh MITAREXTransType replaces any earlier gcTrans, and Init is called before any
        ' field is set.
        With gcTrans
            .Init()
            .Trans = "select distinct"

            ' The FA table is aliased f, which is why provider_id appears as f.provider_id here
            ' and in gacColumns(27).
            .Table = sFACurrTempTable & " f"

            ' Every FilterColumn in gacColumns 1 to 30 appears in this list, including each part
            ' of the three name columns. A new column needs its field added here as well.
            .Columns = "auth_code, description, payer_name, contracted_payer_ind, pat_first_name, pat_middle_name, pat_last_name, person_nbr, " & _
            "ins_first_name, ins_middle_name, ins_last_name, prov_first_name, prov_middle_name, prov_last_name, start_date, " & _
            "end_date, from_cpt4_code_id, to_cpt4_code_id, encounters, encounters_left, encounters_pending, number_of_units, number_of_units_left, " & _
            "enc_nbr, location_desc, create_timestamp, creator_name, modify_timestamp, signature_name, f.provider_id, " & _
            "auth_code_id, provider_nbr, national_provider_id, location_id, line_item_ref_ind, practice_name "

            ' No fixed WHERE clause; the selection starts empty.
            .Where = vbNullString

            ' Rows are sorted by referral number, matching the Ascending SortOrder on
            ' gacColumns(1).
            .OrderBy = "order by auth_code"
        End With

        '*************   Columns   *******************************
        Erase gacColumns
        ' Thirty columns. Each one first gets the non-updatable checkbox filter type, and entries
        ' below override FilterType where needed.
        ReDim gacColumns(30)
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(i).FilterType = MITAREXGeneralRptsGlobals.enumFilterStringType.NonUpdateAbleCheckBox
        Next i


        With gacColumns(1)
            .ColumnName = "Referral Nbr"
            .ColumnWidth = 93
            .FilterColumn = "auth_code"
            .ColumnAlias = 2294
            .SortOrder = MITAREXGeneralRptsGlobals.enumSortType.Ascending
        End With

        With gacColumns(2)
            .ColumnName = "Desc"
            .ColumnWidth = 0
            .FilterColumn = "description"
            .ColumnAlias = 2295
        End With

        With gacColumns(3)
            .ColumnName = "Line Item Ref"
            .ColumnWidth = 0
            .FilterColumn = "line_item_ref_ind"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCALeft
            .FormatCol = MITAREXGeneralRptsGlobals.enumBooleanFormat
            .ColumnAlias = 3152
            ' The SQLStatement values match gacTransTS indexes: '17' is the statement that sets
            ' line_item_ref_ind. Later entries follow the same pattern, such as '3' for patient
            ' names and '5,6' for provider names.
            .SQLStatement = "17"
        End With

        With gacColumns(4)
            .ColumnName = "Provider Payer ID"
            .ColumnWidth = 80
            .FilterColumn = "provider_nbr"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCARight
            .ColumnAlias = 2275
        End With

        With gacColumns(5)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SQLStatement = "11"
            .ColumnAlias = 263
            .FilterType = enumFilterStringType.ShowAllEntries
        End With
        With gacColumns(6)
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCALeft
            .FormatCol = MITAREXGeneralRptsGlobals.enumBooleanFormat
            .SQLStatement = "16"
            .ColumnAlias = 2637
        End With

        With gacColumns(7)
            .ColumnName = "Provider NPI"
            .ColumnWidth = 76
            .FilterColumn = "national_provider_id"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCARight
            .ColumnAlias = 2276
        End With

        With gacColumns(8)
            .ColumnName = "Pat Name"
            .ColumnWidth = 93
            ' FilterColumn lists the name parts as last, first, middle, while SQLColumn lists them
            ' as first, middle, last. Both use the same three columns filled by statement 3.
            .FilterColumn = "pat_last_name, pat_first_name, pat_middle_name"
            .SQLColumn = "pat_first_name, pat_middle_name, pat_last_name"
            .FormatCol = enumNameFormat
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
            .FormatCol = enumNameFormat
            .ColumnAlias = 98
            .SQLStatement = "4"
        End With

        With gacColumns(11)
            .ColumnName = "Prov Name"
            .ColumnWidth = 93
            .FilterColumn = "prov_last_name, prov_first_name, prov_middle_name"
            .SQLColumn = "prov_first_name, prov_middle_name, prov_last_name"
            .FormatCol = enumNameFormat
            .ColumnAlias = 2296
            .FilterType = enumFilterStringType.ShowAllEntries
            .SQLStatement = "5,6"
        End With

        With gacColumns(12)
            .ColumnName = "St Dt"
            .ColumnWidth = 58
            .FilterColumn = "start_date"
            .FormatCol = enumDateFormat
            .ColumnAlias = 2297
            .FilterType = enumFilterStringType.EndDate
        End With

        With gacColumns(13)
            .ColumnName = "End Dt"
            .ColumnWidth = 58
            .FilterColumn = "end_date"
            .FormatCol = enumDateFormat
            .ColumnAlias = 2298
            .FilterType = enumFilterStringType.EndDate
        End With

        With gacColumns(14)
            .ColumnName = "Fr Cpt4"
            .ColumnWidth = 72
            .FilterColumn = "from_cpt4_code_id"
            .ColumnAlias = 2299
        End With
        With gacColumns(15)
            .ColumnName = "To Cpt4"
            .ColumnWidth = 72
            .FilterColumn = "to_cpt4_code_id"
            .ColumnAlias = 2300
        End With
        With gacColumns(16)
            .ColumnName = "Enc"
            .ColumnWidth = 27
            .FilterColumn = "encounters"
            .ColumnAlign = enumAlignmentType.SCARight
            .FilterType = enumFilterStringType.IsNumericPlus
            .FormatCol = 67
            .ColumnAlias = 564
        End With

        With gacColumns(17)
            .ColumnName = "Enc Left"
            .ColumnWidth = 60
            .FilterColumn = "encounters_left"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCARight
            .FilterType = MITAREXGeneralRptsGlobals.enumFilterStringType.IsNumericPlus
            .FormatCol = 67
            .ColumnAlias = 565
            ' '16,18,19' pairs encounters_left with its two computing statements and with
            ' statement 16, which supplies the altclmsendauthref value that both of them test.
            .SQLStatement = "16,18,19"
        End With
        With gacColumns(18)
            .ColumnName = "Enc Pend"
            .ColumnWidth = 60
            .FilterColumn = "encounters_pending"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCARight
            .FilterType = MITAREXGeneralRptsGlobals.enumFilterStringType.IsNumericPlus
            .FormatCol = 67
            .ColumnAlias = 2200
            .SQLStatement = "13"
        End With
        With gacColumns(19)
            .ColumnName = "Un"
            .ColumnWidth = 27
            .FilterColumn = "number_of_units"
            .ColumnAlign = enumAlignmentType.SCARight
            .FilterType = enumFilterStringType.IsNumericPlus
            .FormatCol = 67
            .ColumnAlias = 566
        End With

        With gacColumns(20)
            .ColumnName = "Un Left"
            .ColumnWidth = 60
            .FilterColumn = "number_of_units_left"
            .ColumnAlign = MITAREXGeneralRptsGlobals.enumAlignmentType.SCARight
            .FilterType = MITAREXGeneralRptsGlobals.enumFilterStringType.IsNumericPlus
            .FormatCol = 67
            ' '16,20,21,22' names every statement that affects number_of_units_left: 16 for
            ' altclmsendauthref, 20 and 21 for the two calculation methods, and 22 for the
            ' fallback.
            .SQLStatement = "16,20,21,22"
            .ColumnAlias = 567
        End With


        With gacColumns(21)
            .ColumnName = "Encounter"
            .ColumnWidth = 33
            .FilterColumn = "enc_nbr"
            .ColumnAlign = enumAlignmentType.SCARight
            .ColumnAlias = 91
            .ColumnFormat = "############"
            .FilterType = enumFilterStringType.IsNumericPlus

        End With

        With gacColumns(22)
            .ColumnName = "Loc"
            .ColumnWidth = 0
            .FilterColumn = "location_desc"
            .ColumnAlias = 73
        End With
        With gacColumns(23)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 0
            .FilterColumn = "create_timestamp"
            .ColumnAlias = 64
            .FormatCol = enumDateTimeFormat
            .FilterType = FullDate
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
            .FormatCol = enumDateTimeFormat
            .ColumnAlias = 203
            .FilterType = FullDate
        End With

        With gacColumns(26)
            .ColumnName = "Modified By"
            .ColumnWidth = 0
            .FilterColumn = "signature_name"
            .ColumnAlias = 204
            .SQLStatement = "8"
        End With

        With gacColumns(27)
            .ColumnName = "provider id"
            ' Columns 27 to 29 share a ColumnWidth of -1 and hold ids (provider, authorization,
            ' location) rather than readable text.
            .ColumnWidth = -1
            .FilterColumn = "f.provider_id"
            .ColumnAlias = 568
        End With

        With gacColumns(28)
            .ColumnName = "ref id"
            .ColumnWidth = -1
            .FilterColumn = "auth_code_id"
            .ColumnAlias = 569
        End With

        With gacColumns(29)
            .ColumnName = "LocationID (Hidden)"
            .ColumnWidth = -1
            ' This is the only column that sets ColumnType, tagging location_id with
            ' enumLocationType.LocationID.
            .ColumnType = enumLocationType.LocationID
            .FilterColumn = "location_id"
            .ColumnAlias = 1355
            .FilterType = enumFilterStringType.ShowAllEntries
        End With

        With gacColumns(30)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .FilterColumn = "practice_name"
            .SQLStatement = "23"
            .ColumnAlias = 2840
            .FilterType = enumFilterStringType.ShowAllEntries
        End With
Block_Exit:
        gcMisc.ReRaiseError()
        Exit Sub

' MMErrorMsg receives Err along with the module and routine names. Control then goes to Block_Exit
' instead of resuming, so all setup after the failing step is skipped.
Block_Err:
        gcMisc.MMErrorMsg(Err, "modReferral", "NGSetupReferral")
        GoTo Block_Exit
    End Sub
End Module
