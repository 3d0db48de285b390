' Builds the complete definition of the eligibility and referral transaction report and stores it
' in shared globals: temp-table descriptors, a numbered list of SQL statements, filter fields, the
' final select, and the display columns. Statement slot 2 fills a temp table from
' elig_ref_transactions joined to person and practice. Later slots run UPDATEs against that same
' table to add insured, provider, payer, user, code-table, master-list and location text, joining
' on the ids the insert copied. Filter fragments reuse the aliases m, a and pe from that insert,
' and many columns name in SQLStatement the slot that fills their field. Each global array is
' rebuilt here and filled from index 1, with index 0 left unset.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.App
Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields

Module modEligRef
    ''' <summary>
    ''' Takes no arguments and returns nothing, because all of its output goes into shared globals.
    ''' Calling it again replaces the earlier report definition rather than adding to it, since each
    ''' array is set to Nothing and re-dimensioned before it is filled.
    ''' </summary>
    Public Sub NGSetupEligReferral()
        Dim i As Short
        Dim strAPTempTbl As String
        Dim strCurrentDate As String
        Dim strCurrDate As String
        Dim iRpt As Short

        'Get current date and time from ODBC object
        strCurrDate = gcODBC.DBGetDateTime("YYYYMMDD")
        strCurrentDate = gcODBC.DBGetDateTime("YYYYMMDD")

        ' Clearing the array first drops any descriptors left by an earlier report setup. ReDim
        ' (9) then gives indexes 0 through 9, and the loop fills only 1 through 9, matching the
        ' nine descriptors set below.
        gacTempTbls = Nothing

        ReDim gacTempTbls(9)
        For i = 1 To UBound(gacTempTbls)
            gacTempTbls(i) = New GalraNo.Epm.Components.Reports.TempTables.BelraVo
        Next
            ' Each two-letter code asks gcReportMisc for this report's temp table name. The names
            ' are kept in locals because the same strings are embedded later in the CREATE, INSERT
            ' and UPDATE text and in the filter join fragments, and every one of those places must
            ' use the identical name.
            strAPTempTbl = gcReportMisc.GetRptTempTableName("AP")
            Dim strCHTempTbl As String = gcReportMisc.GetRptTempTableName("CH")
            Dim strPRTempTbl As String = gcReportMisc.GetRptTempTableName("PR")
            Dim strPYTempTbl As String = gcReportMisc.GetRptTempTableName("PY")
            Dim strP1TempTbl As String = gcReportMisc.GetRptTempTableName("P1")
            Dim strP2TempTbl As String = gcReportMisc.GetRptTempTableName("P2")
            Dim strA1TempTbl As String = gcReportMisc.GetRptTempTableName("A1")
            Dim strA2TempTbl As String = gcReportMisc.GetRptTempTableName("A2")
            Dim strLCTempTbl As String = gcReportMisc.GetRptTempTableName("LC")

            ' The CH name serves twice: it is described here as a temp table, and it is also the
            ' table that transaction slot 1 creates, slot 2 fills, the later slots update, and
            ' gcTrans finally selects from.
            With gacTempTbls(1)
                .TempTblName = strCHTempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.STRING_CHARACTER
                .TempTblAll = True
            End With
            With gacTempTbls(2)
                .TempTblName = strAPTempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.STRING_ASSOCIATION
                .TempTblAll = True
            End With
            ' Of the nine descriptors, the practice descriptor is the only one with TempTblAll set
            ' to False; the other eight are True.
            With gacTempTbls(3)
                .TempTblName = strPRTempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.PRACTICE_FILTER
                .TempTblAll = False
            End With
            With gacTempTbls(4)
                .TempTblName = strPYTempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.PAYER_FILTER
                .TempTblAll = True
            End With
            'TFS3489 - Add Temp tables for Provider Subgroup Securities
            With gacTempTbls(5)
                .TempTblName = strP1TempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.PROVIDER_GROUP_1_FILTER
                .TempTblAll = True
            End With
            With gacTempTbls(6)
                .TempTblName = strP2TempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.PROVIDER_GROUP_2_FILTER
                .TempTblAll = True
            End With

            With gacTempTbls(7)
                .TempTblName = strA1TempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.PAYER_SUB_GROUPING_1_FILTER
                .TempTblAll = True
            End With
            With gacTempTbls(8)
                .TempTblName = strA2TempTbl
                .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.PAYER_SUB_GROUPING_2_FILTER
                .TempTblAll = True
            End With
        'TFS3162 - Add facility filter
        With gacTempTbls(9)
            .TempTblName = strLCTempTbl
            .TempTblType = Reports.TempTables.BelraVo.TempTableTypes.LOCATION_FILTER
            .TempTblAll = True
        End With

        'Set up Transaction Records
        gacTransTS = Nothing
            ReDim gacTransTS(37)

        gayFilterSQLType = Nothing
            ' gayFilterSQLType is sized to run parallel to gacTransTS, and the loop starts every
            ' slot at FILTER_SQL_NONE.
            ReDim gayFilterSQLType(37)
        For i = 1 To UBound(gacTransTS)
            gacTransTS(i) = New GalraNo.Epm.Components.Odbc.MITAREXTransTSType
            gayFilterSQLType(i) = Reports.FilterFields.MITAREXRptFilterFields.FilterSQLTypes.FILTER_SQL_NONE
        Next

        Dim strSQLTransTmp As String
        ' CreateTempTableConversion supplies the opening of the CREATE statement for the CH name,
        ' which keeps database-specific syntax in gcODBC. The column list is then appended here as
        ' plain text.
        strSQLTransTmp = gcODBC.CreateTempTableConversion(strCHTempTbl, vbNullString)

            strSQLTransTmp = strSQLTransTmp & " ("
        ' These names and types must match every INSERT and UPDATE below and the gcTrans column
        ' list. trans_id is the only NOT NULL column. Most other fields start empty after the
        ' insert and are filled by later UPDATEs, which leave them null when no lookup row
        ' matches.
        strSQLTransTmp = strSQLTransTmp & "trans_id uniqueidentifier not null, " _
                & "patient_person_id uniqueidentifier null, " _
                & "practice_id char(4) null, " _
                & "practice_name varchar(40) null, " _
                & "insured_person_id uniqueidentifier null, " _
                & "payer_id uniqueidentifier null, " _
                & "provider_id uniqueidentifier null, " _
                & "inquiry_type char(2) null, " _
                & "status char(2) null, " _
                & "resp_status char(2) null, " _
                & "results text, " _
                & "phys_receiving_referral_id uniqueidentifier null, " _
                & "patient_first_name varchar(60) null, " _
                & "patient_middle_name varchar(25) null, " _
                & "patient_last_name varchar(60) null, " _
                & "insured_first_name varchar(60) null, " _
                & "insured_middle_name varchar(25) null, " _
                & "insured_last_name varchar(60) null, " _
                & "provider_first_name varchar(25) null, " _
                & "provider_middle_name varchar(25) null, " _
                & "provider_last_name varchar(25) null, " _
                & "referring_to_provider_name varchar(200) null, " _
                & "payer_name varchar(40) null, " _
                & "inquiry_type_desc varchar(200) null, " _
                & "status_desc varchar(200) null, " _
                & "resp_status_desc varchar(200) null, " _
                & "created_by int null, " _
                & "creator_name varchar(40) null, " _
                & "create_timestamp datetime null, " _
                & "modified_by int null, " _
                & "sig_name varchar(40) null, " _
                & "modify_timestamp datetime null, " _
                & "provider_subgrp1_id uniqueidentifier null, " _
                & "provider_subgrp1_desc varchar(100) null, " _
                & "provider_subgrp2_id uniqueidentifier null, " _
                & "provider_subgrp2_desc varchar(100) null, " _
                & "ud_demo1_id uniqueidentifier null, " _
                & "ud_demo1 char(100) null, " _
                & "ud_demo2_id uniqueidentifier null, " _
                & "ud_demo2 char(100) null, " _
                & "ud_demo3_id uniqueidentifier null, " _
                & "ud_demo3 char(100) null, " _
                & "ud_demo4_id uniqueidentifier null, " _
                & "ud_demo4 char(100) null, " _
                & "ud_demo5_id uniqueidentifier null, " _
                & "ud_demo5 char(100) null, " _
                & "ud_demo6_id uniqueidentifier null, " _
                & "ud_demo6 char(100) null, " _
                & "ud_demo7_id uniqueidentifier null, " _
                & "ud_demo7 char(100) null, " _
                & "ud_demo8_id uniqueidentifier null, " _
                & "ud_demo8 char(100) null, " _
                & "ud_demo9_id uniqueidentifier null, " _
                & "ud_demo9 char(100) null, " _
                & "ud_demo10_id uniqueidentifier null, " _
                & "ud_demo10 char(100) null, " _
                & "ud_demo11_id uniqueidentifier null, " _
                & "ud_demo11 char(100) null, " _
                & "ud_demo12_id uniqueidentifier null, " _
                & "ud_demo12 char(100) null, " _
                & "ud_demo13_id uniqueidentifier null, " _
                & "ud_demo13 char(100) null, " _
                & "ud_demo14_id uniqueidentifier null, " _
                & "ud_demo14 char(100) null, " _
                & "rejection_definition varchar(150) null, " _
                & "rejection_type varchar(150) null, " _
                & "followup_action varchar(150) null, " _
                & "cert_type_code char(2) null, " _
                & "related_causes_code char(2) null, " _
                & "release_of_info_code char(2) null, " _
                & "quantity_qualifer_code char(2) null, " _
                & "quantity char(10) null, " _
                & "cert_type_code_desc varchar(200) null, " _
                & "related_causes_code_desc varchar(200) null, " _
                & "release_of_info_code_desc varchar(200) null, " _
                & "quantity_qualifer_code_desc varchar(200) null, " _
                & "note text null, " _
                & "patient_relationship char(10) null, " _
                & "patient_relationship_desc varchar(200) null, " _
                & "number_of_enc int null, " _
                & "accident_date char(8) null, " _
                & "payer_subgrouping1_id uniqueidentifier null, " _
                & "payer_subgrouping2_id uniqueidentifier null, " _
                & "payer_subgrouping1_desc varchar(100) null, " _
                & "payer_subgrouping2_desc varchar(100) null, " _
                & "person_nbr char(12) null, " _
                & "insured_person_nbr char(12) null, " _
                & "location_service varchar(255) null, " _
                & "location_id uniqueidentifier null, " _
                & "location_name varchar(40) null, " _
                & "contracted_payer_ind char(1) null, " _
                & "response_id varchar(12) null, " _
                & "appt_date date null, " _
                & "enc_nbr numeric null, " _
                & "enc_id uniqueidentifier null, " _
                & "appt_id uniqueidentifier null " _
                & ")"

        gcODBC.CreateTempTableOnCommitPreserveRows()
            ' Slot 1 holds the CREATE text, so it has to run before slot 2 inserts rows and before
            ' every UPDATE that targets the table.
            gacTransTS(1).Sql = strSQLTransTmp

            ' The left outer joins keep a transaction even when it has no matching response,
            ' appointment or encounter; those fields are then null. The comma joins to person and
            ' practice are inner joins, so a transaction whose person_id or practice_id has no
            ' match is dropped. A submit_number that matches several responses produces one row
            ' per response. convert(date, ...) removes the time portion of appt_date. The aliases
            ' m, a and pe are the ones the filter fragments refer to.
            strSQLTransTmp = "INSERT into " & strCHTempTbl _
                           & "(trans_id, patient_person_id, practice_id, practice_name, insured_person_id, payer_id, provider_id, inquiry_type, status, resp_status, results, phys_receiving_referral_id, patient_first_name, patient_middle_name, patient_last_name, created_by, create_timestamp, modified_by, modify_timestamp, rejection_definition, cert_type_code, related_causes_code, release_of_info_code, quantity_qualifer_code, quantity, note, patient_relationship, number_of_enc, accident_date, person_nbr, location_service, response_id, appt_date, enc_nbr, enc_id, appt_id) " _
                           & "SELECT trans_id, m.person_id, m.practice_id, practice_name, insured_person_id, m.payer_id, m.provider_id, m.inquiry_type, status, resp_status, results, phys_receiving_referral_id, per.first_name, per.middle_name, per.last_name, m.created_by, m.create_timestamp, m.modified_by, m.modify_timestamp, er.rejection_definition, m.cert_type_code, m.related_causes_code, m.release_of_info_code, m.quantity_qualifer_code, m.quantity, m.note, m.patient_relationship, m.number_of_enc, m.accident_date, per.person_nbr , location_of_service_code, response_id, convert(date, a.appt_date), pe.enc_nbr, m.enc_id, m.appt_id " _
                           & "FROM elig_ref_transactions m left outer join  elig_ref_responses er on  m.submit_number = er.response_id LEFT OUTER JOIN appointments a on m.appt_id = a.appt_id LEFT OUTER JOIN patient_encounter pe on m.enc_id = pe.enc_id, person per, practice p WHERE m.person_id = per.person_id and m.practice_id = p.practice_id "
            gacTransTS(2).Sql = strSQLTransTmp

            ' SET assignments are separated by ~ instead of commas. The whole string is passed to
            ' OracleUpdateStatementConversion with ~ as the separator argument, and most of the
            ' UPDATEs below follow the same pattern. This slot looks up the insured person's name
            ' and number through insured_person_id.
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET insured_first_name = per.first_name~ insured_middle_name = per.middle_name~ insured_last_name = per.last_name~ insured_person_nbr = per.person_nbr FROM person per WHERE " & strCHTempTbl & ".insured_person_id = per.person_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(3).Sql = strSQLTransTmp

            ' Besides the provider's names, this copies both provider subgrouping ids. Slots 10
            ' and 11 then look up the descriptions from those ids, so this slot has to run before
            ' them.
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET provider_first_name = p.first_name~ provider_middle_name = p.middle_name~ provider_last_name = p.last_name~ provider_subgrp1_id = p.provider_subgrouping1_id~ provider_subgrp2_id = p.provider_subgrouping2_id FROM provider_mstr p WHERE " & strCHTempTbl & ".provider_id = p.provider_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(4).Sql = strSQLTransTmp

            ' This copies the payer's name, both payer subgrouping ids and the contracted
            ' indicator. Slot 28 later reads the two subgrouping ids to fill their descriptions.
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET payer_name = p.payer_name~ payer_subgrouping1_id = p.payer_subgrouping1_id~ payer_subgrouping2_id = p.payer_subgrouping2_id~ contracted_payer_ind = p.contracted_payer_ind " _
                         & " FROM payer_mstr p WHERE " & strCHTempTbl & ".payer_id = p.payer_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(5).Sql = strSQLTransTmp

            ' There are no ~ separators in this single-assignment UPDATE, but it still goes
            ' through the conversion call like the others. code_type limits the match to
            ' inquiry-type codes.
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET inquiry_type_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".inquiry_type = ct.code and ct.code_type = 'elig_ref_inq_type'"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(6).Sql = strSQLTransTmp

            ' The submit status description uses code_type 'elig_ref_status'. Slot 29 uses the
            ' same code type to describe resp_status.
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET status_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".status = ct.code and ct.code_type = 'elig_ref_status'"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(7).Sql = strSQLTransTmp

        ' Builds "last, first mi" with the database's concatenation operator from GetDBConcat.
        ' Each part is wrapped in isnull, so a missing part becomes empty text and does not blank
        ' the whole name. For example, last name A, first name B and no middle initial yield 'A, B
        ' ' with a trailing space.
        strSQLTransTmp = "UPDATE " & strCHTempTbl _
                         & " SET creator_name = (isnull(u.last_name,'') " & gcODBC.GetDBConcat _
                         & " ', ' " & gcODBC.GetDBConcat _
                         & " isnull(u.first_name,'') " & gcODBC.GetDBConcat _
                         & " ' ' " & gcODBC.GetDBConcat _
                         & " isnull(u.mi,'')) FROM user_mstr u WHERE " & strCHTempTbl & ".created_by = u.user_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(8).Sql = strSQLTransTmp

        ' Same name format as the creator slot, but it joins on modified_by and writes sig_name,
        ' which the Modified By column shows.
        strSQLTransTmp = "UPDATE " & strCHTempTbl _
                         & " SET sig_name = (isnull(u.last_name,'') " & gcODBC.GetDBConcat _
                         & " ', ' " & gcODBC.GetDBConcat _
                         & " isnull(u.first_name,'') " & gcODBC.GetDBConcat _
                         & " ' ' " & gcODBC.GetDBConcat _
                         & " isnull(u.mi,'')) FROM user_mstr u WHERE " & strCHTempTbl & ".modified_by = u.user_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(9).Sql = strSQLTransTmp


            ' Depends on slot 4 having copied provider_subgrp1_id. Both provider subgroup slots
            ' read list items of type 'provider_subgrouping'.
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET provider_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & strCHTempTbl & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(10).Sql = strSQLTransTmp

            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET provider_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & strCHTempTbl & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
            gacTransTS(11).Sql = strSQLTransTmp

        ' The fourteen user-defined demographic ids come from person_ud keyed on
        ' insured_person_id, so they describe the insured person, not the patient. Target columns
        ' are qualified with the temp table name.
        strSQLTransTmp = "UPDATE " & strCHTempTbl _
                     & " SET " & strCHTempTbl & ".ud_demo1_id = pu.ud_demo1_id~ " _
                     & strCHTempTbl & ".ud_demo2_id = pu.ud_demo2_id~ " _
                     & strCHTempTbl & ".ud_demo3_id = pu.ud_demo3_id~ " _
                     & strCHTempTbl & ".ud_demo4_id = pu.ud_demo4_id~ " _
                     & strCHTempTbl & ".ud_demo5_id = pu.ud_demo5_id~ " _
                     & strCHTempTbl & ".ud_demo6_id = pu.ud_demo6_id~ " _
                     & strCHTempTbl & ".ud_demo7_id = pu.ud_demo7_id~ " _
                     & strCHTempTbl & ".ud_demo8_id = pu.ud_demo8_id~ " _
                     & strCHTempTbl & ".ud_demo9_id = pu.ud_demo9_id~ " _
                     & strCHTempTbl & ".ud_demo10_id = pu.ud_demo10_id~ " _
                     & strCHTempTbl & ".ud_demo11_id = pu.ud_demo11_id~ " _
                     & strCHTempTbl & ".ud_demo12_id = pu.ud_demo12_id~ " _
                     & strCHTempTbl & ".ud_demo13_id = pu.ud_demo13_id~ " _
                     & strCHTempTbl & ".ud_demo14_id = pu.ud_demo14_id " _
                     & "FROM person_ud pu " _
                     & "WHERE " & strCHTempTbl & ".insured_person_id = pu.person_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(12).Sql = strSQLTransTmp

        ' The description joins through practice so that only list items from the enterprise
        ' owning the row's practice match. The list type string equals the field name. Slots 13 to
        ' 22 repeat this pattern for ud_demo1 to ud_demo10, and slots 30 to 33 repeat it for
        ' ud_demo11 to ud_demo14. All of them depend on slot 12 having copied the ids.
        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo1 = ml.mstr_list_item_desc " _
                 & "FROM mstr_lists ml, practice p " _
                         & "WHERE " & strCHTempTbl & ".ud_demo1_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo1' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(13).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo2 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml, practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo2_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo2' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(14).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo3 = ml.mstr_list_item_desc " _
                 & "FROM mstr_lists ml, practice p " _
                         & "WHERE " & strCHTempTbl & ".ud_demo3_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo3' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(15).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo4 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml, practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo4_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo4' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(16).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo5 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml, practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo5_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo5' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(17).Sql = strSQLTransTmp


        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo6 = ml.mstr_list_item_desc " _
                 & "FROM mstr_lists ml, practice p " _
                         & "WHERE " & strCHTempTbl & ".ud_demo6_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo6' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(18).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo7 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml, practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo7_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo7' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(19).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo8 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml, practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo8_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo8' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(20).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo9 = ml.mstr_list_item_desc " _
                 & "FROM mstr_lists ml, practice p " _
                         & "WHERE " & strCHTempTbl & ".ud_demo9_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo9' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
            strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(21).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo10 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml, practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo10_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo10' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(22).Sql = strSQLTransTmp

        ' Slots 23 to 27 describe the code fields. Several code_type strings differ from their
        ' column names ('release_info', 'quantity_qualifier_code', 'relation'), so each string has
        ' to match the code_tables value exactly, not the column name.
        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET cert_type_code_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".cert_type_code = ct.code and ct.code_type = 'cert_type_code'"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(23).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET related_causes_code_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".related_causes_code = ct.code and ct.code_type = 'related_causes_code'"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(24).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET release_of_info_code_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".release_of_info_code = ct.code and ct.code_type = 'release_info'"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(25).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET quantity_qualifer_code_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".quantity_qualifer_code = ct.code and ct.code_type = 'quantity_qualifier_code'"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(26).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET patient_relationship_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".patient_relationship = ct.code and ct.code_type = 'relation'"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(27).Sql = strSQLTransTmp

        'tfs4734
        If (gcODBC.DBMS = DBMSList.odbcORACLE) Then
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET payer_subgrouping1_desc = (SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & strCHTempTbl & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE " & strCHTempTbl & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc " _
                             & "FROM " & strCHTempTbl & " LEFT OUTER JOIN mstr_lists ml ON " & strCHTempTbl & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping' " _
                             & " LEFT OUTER JOIN mstr_lists ml2 ON " & strCHTempTbl & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "
        End If
        ' Slot 28 is the only UPDATE stored without passing through
        ' OracleUpdateStatementConversion.
        gacTransTS(28).Sql = strSQLTransTmp

        ' Describes the response status using the same 'elig_ref_status' code type as the submit
        ' status. The Response Status column points at this slot with "29".
        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET resp_status_desc = ct.description FROM code_tables ct WHERE " & strCHTempTbl & ".resp_status = ct.code and ct.code_type = 'elig_ref_status'"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(29).Sql = strSQLTransTmp

        ' ud_demo11 to ud_demo14 are numbered 30 to 33 because they come after slots 28 and 29.
        ' Their columns reference exactly those numbers.
        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo11 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml  , practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo11_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo11' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(30).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo12 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml  , practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo12_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo12' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(31).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo13 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml  , practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo13_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo13' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(32).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET " & strCHTempTbl & ".ud_demo14 = ml.mstr_list_item_desc " _
                         & "FROM mstr_lists ml  , practice p " _
                 & "WHERE " & strCHTempTbl & ".ud_demo14_id = ml.mstr_list_item_id and mstr_list_type = 'ud_demo14' and " & strCHTempTbl & ".practice_id = p.practice_id and p.enterprise_id = ml.enterprise_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(33).Sql = strSQLTransTmp

        ' Matches phys_receiving_referral_id against provider_mstr. This slot joins the name parts
        ' with + and isnull written directly in the text instead of GetDBConcat, and only the
        ' middle name is wrapped in isnull.
        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET referring_to_provider_name = pm.last_name + ', ' + pm.first_name + ' ' + isnull(pm.middle_name,'') FROM provider_mstr pm WHERE " & strCHTempTbl & ".phys_receiving_referral_id = pm.provider_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(34).Sql = strSQLTransTmp

        ' Slots 35 and 36 both write location_name and location_id: first from the encounter's
        ' location, then from the appointment's. When a row has both and the slots run in index
        ' order, the appointment's location is the one that remains.
        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET location_name = lm.location_name, location_id= lm.location_id FROM location_mstr lm, patient_encounter pe WHERE " & strCHTempTbl & ".enc_id = pe.enc_id and pe.location_id=lm.location_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(35).Sql = strSQLTransTmp

        strSQLTransTmp = "UPDATE " & strCHTempTbl & " SET location_name = lm.location_name, location_id= lm.location_id FROM location_mstr lm, appointments ap WHERE " & strCHTempTbl & ".appt_id = ap.appt_id and ap.location_id=lm.location_id"
        strSQLTransTmp = gcODBC.OracleUpdateStatementConversion(strSQLTransTmp, "~")
        gacTransTS(36).Sql = strSQLTransTmp

        'Set up filters
        gacFilterFields = Nothing
            ' Eight filter objects, filled from index 1 like the other arrays.
            ReDim gacFilterFields(8)

        For i = 1 To UBound(gacFilterFields)
            gacFilterFields(i) = New Reports.FilterFields.MITAREXRptFilterFields
        Next

        ' Unlike the other SQLInfo fragments, this one starts without "and". DefaultData quotes
        ' the two YYYYMMDD strings, giving "'<date>' and '<date>'", which is a single-day range in
        ' the same layout as FormatString.
        With gacFilterFields(1)
            .SQLInfo = " m.create_timestamp "
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_DATE
            .FormatString = "YYYYMMDD"
            .DefaultData = "'" & strCurrDate & "' and '" & strCurrentDate & "'"
            .CaptionInfo = "Create Date"
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
            .DateType = MITAREXDateFilterTypes.CREATE_DATE_FILTER
            .IncludeFilter = True
        End With

        ' SQLInfo ends in "in", so the selected values must follow as a parenthesized list, in the
        ' same shape as filter 3's default. IncludeFilter is not set here, so this filter keeps
        ' whatever the object's constructor gave it; filters 3 and 7 do the same.
        With gacFilterFields(2)
            .SQLInfo = "and m.status in"
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_SINGLE_SELECT_BY_NAME
            .FormatString = vbNullString
            .DefaultData = "none"
            .CaptionInfo = "Statuses"
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
        End With

        With gacFilterFields(3)
            .SQLInfo = " and m.inquiry_type in"
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_MULTI_SELECT_BY_NAME
            .FormatString = vbNullString
            ' The default is already a literal IN list of three inquiry codes, ready to follow the
            ' "in" in SQLInfo.
            .DefaultData = "('E','N','H')"
            .CaptionInfo = "Inquiry Type"
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
        End With

        ' TabType matches descriptor 3's type, and TempTableSQL joins m.practice_id to the same
        ' practice temp table name, so the filter and the descriptor refer to one table.
        With gacFilterFields(4)  'Prac filters
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_DB_ID
            .TabType = Reports.TempTables.BelraVo.TempTableTypes.PRACTICE_FILTER
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
            .TempTableSQL = "AND m.practice_id = " & strPRTempTbl & ".practice_id"
            .IncludeFilter = True
        End With

        ' The provider filter joins m.provider_id to the AP table, which descriptor 2 declares
        ' with type STRING_ASSOCIATION. That is why TabType here is STRING_ASSOCIATION rather than
        ' a provider-specific type.
        With gacFilterFields(5)
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_DB_ID
            .TabType = Reports.TempTables.BelraVo.TempTableTypes.STRING_ASSOCIATION
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
            .TempTableSQL = "AND m.provider_id = " & strAPTempTbl & ".provider_id"
            .IncludeFilter = True
        End With

        ' Joins m.payer_id to the payer temp table named by descriptor 4, whose TempTblType is
        ' PAYER_FILTER like this TabType.
        With gacFilterFields(6)
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_DB_ID
            .TabType = Reports.TempTables.BelraVo.TempTableTypes.PAYER_FILTER
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
            .TempTableSQL = "AND m.payer_id = " & strPYTempTbl & ".payer_id"
            .IncludeFilter = True
        End With

        With gacFilterFields(7)
            ' Works like the status filter but on resp_status, with its own data type
            ' FILTER_RESP_STATUS_SELECT_BY_NAME.
            .SQLInfo = "and m.resp_status in"
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_RESP_STATUS_SELECT_BY_NAME
            .FormatString = vbNullString
            .DefaultData = "none"
            .CaptionInfo = "Response Status"
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
        End With

        'TFS3162
        With gacFilterFields(8)
            .DataType = Reports.FilterFields.MITAREXRptFilterFields.FilterDataTypes.FILTER_DB_ID
            .TabType = Reports.TempTables.BelraVo.TempTableTypes.LOCATION_FILTER
            .SQLStatement = Reports.FilterFields.MITAREXRptFilterFields.TargetTransaction.TRANS_CH
            ' A row matches when either its appointment location or its encounter location appears
            ' in the location temp table. a and pe come from outer joins in slot 2, so a
            ' transaction with neither an appointment nor an encounter has null in both and cannot
            ' match.
            .TempTableSQL = "AND (a.location_id = " & strLCTempTbl & ".location_id OR pe.location_id = " & strLCTempTbl & ".location_id)"
            .IncludeFilter = True
        End With

        'Set report level global properties

        gcTrans = New GalraNo.Epm.Components.Odbc.MITAREXTransType
        ' Init is called before any property is set, so these values are not overwritten. The
        ' select reads the finished CH temp table with no Where of its own. OrderBy includes the
        ' "order by" keyword itself and sorts by practice first, which matches the Prac Name
        ' column's sort order 1 and page break.
        With gcTrans
            .Init()
            .Trans = "select"
            .Table = strCHTempTbl
            .Columns = "practice_name, patient_first_name, patient_middle_name, patient_last_name, person_nbr, insured_first_name, insured_middle_name, insured_last_name, insured_person_nbr, provider_first_name, provider_middle_name, provider_last_name, provider_subgrp1_desc, provider_subgrp2_desc, payer_name, payer_subgrouping1_desc, payer_subgrouping2_desc, contracted_payer_ind, inquiry_type_desc, status_desc, resp_status_desc, rejection_definition, cert_type_code_desc, related_causes_code_desc, release_of_info_code_desc, quantity_qualifer_code_desc, quantity, note, patient_relationship_desc, number_of_enc, accident_date,ud_demo1, ud_demo2, ud_demo3, ud_demo4, ud_demo5, ud_demo6, ud_demo7, ud_demo8, ud_demo9, ud_demo10, ud_demo11, ud_demo12, ud_demo13, ud_demo14, create_timestamp, creator_name, modify_timestamp, sig_name, practice_id, referring_to_provider_name, location_service, location_id, location_name, response_id, appt_date, enc_nbr, patient_person_id, insured_person_id "
            .Where = vbNullString
            .OrderBy = "order by practice_name, inquiry_type_desc"
        End With

        'set up columns for reports

        gacColumns = Nothing
            ' Fifty-five columns are defined below. iRpt steps through them and ends at 56, so
            ' adding a column means raising this bound as well.
            ReDim gacColumns(55)

        ' Each column starts with the default filter type. The text, number, date and datetime
        ' columns overwrite it individually below.
        For i = 1 To UBound(gacColumns)
            gacColumns(i) = New GalraNo.Epm.Components.Reports.Columns.MITAREXReportColumns
            gacColumns(i).FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_DEFAULT
        Next

        ' Using iRpt as a running index lets a column be inserted or moved without renumbering the
        ' entries after it. The With blocks still depend on running in this order.
        iRpt = 1
        ' Practice name is hidden, sorts first, and drives both grouping and page breaks, so each
        ' practice starts a new page.
        With gacColumns(iRpt)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0 ' giCOLUMN_WIDTH_NO_DISPLAY
            .FilterColumn = "practice_name"
            .SortOrder = 1 ' giDO_SORT
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_PRACTICE_NAME
            .PageBreak = True
            .ColumnGroupBy = True
            .ColumnAlias = 1   ' gciColAlias_PractCode
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        ' FilterColumn lists the name parts last-first-middle, while SQLColumn lists them
        ' first-middle-last for FMT_NAME to format. Sort order 2 puts patients in order within
        ' each practice.
        With gacColumns(iRpt)
            .ColumnName = "Pat Name"
            .ColumnWidth = 106
            .FilterColumn = "patient_last_name, patient_first_name, patient_middle_name"
            .SQLColumn = "patient_first_name, patient_middle_name, patient_last_name"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_NAME
            .SortOrder = 2 'giDO_SORT
            .ColumnAlias = 94  'gciColAlias_PatName
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Per Nbr"
            .ColumnWidth = 0
            .FilterColumn = "person_nbr"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_PER_NBR
            .ColumnAlias = 574  'gciColAlias_PerNbr
        End With
        iRpt = iRpt + 1

        ' SQLStatement "3" is the slot whose UPDATE fills the insured name and number fields.
        With gacColumns(iRpt)
            .ColumnName = "Insured"
            .ColumnWidth = 106
            .FilterColumn = "insured_last_name, insured_first_name, insured_middle_name"
            .SQLColumn = "insured_first_name, insured_middle_name, insured_last_name"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_NAME
            .SQLStatement = "3"
            .ColumnAlias = 98  'gciColAlias_PatName_Pp
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Insured Pat Nbr"
            .ColumnWidth = 0
            .FilterColumn = "insured_person_nbr"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_PER_NBR
            .ColumnAlias = 1681  'gciColAlias_PerNbr_Pp
        End With
        iRpt = iRpt + 1

        ' SQLStatement "4" points to the provider UPDATE, which fills both the name parts and the
        ' subgrouping ids.
        With gacColumns(iRpt)
            .ColumnName = "Rendering"
            .ColumnWidth = 106
            .FilterColumn = "provider_last_name, provider_first_name, provider_middle_name"
            .SQLColumn = "provider_first_name, provider_middle_name, provider_last_name"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_NAME
            .SQLStatement = "4"
            .ColumnAlias = 578 'gciColAlias_PatName_Pm
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        ' Slot 34 builds this single referral-provider text field, so the column has no separate
        ' SQLColumn.
        With gacColumns(iRpt)
            .ColumnName = "Referred To"
            .ColumnWidth = 106
            .FilterColumn = "referring_to_provider_name"
            .SQLStatement = "34"
            .ColumnAlias = 2296
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' The header text is whatever MMGetProviderSubGrp1Name returns when this sub runs, not
            ' a fixed caption.
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "10"
            .ColumnAlias = 77  'gciColAlias_Pg1_Pm
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "11"
            .ColumnAlias = 78  'gciColAlias_Pg2_Pm
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Payer Name"
            .ColumnWidth = 120
            .FilterColumn = "payer_name"
            .SQLStatement = "5"
            .ColumnAlias = 579 'gciColAlias_PayerName
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        ' The payer subgrouping description columns take their headers from GetPayerSubGrp1Name
        ' and GetPayerSubGrp2Name. They set no SQLStatement, although slot 28 is the statement
        ' that fills their fields.
        With gacColumns(iRpt)
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            .ColumnAlias = 79  'gciColAlias_Pg1_Py
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .ColumnAlias = 80  'gciColAlias_Pg2_Py
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' This column is hidden by default but carries a ColumnGroupByName and its own
            ' FMT_CONTRACTED_PAYER format for the one-character contracted_payer_ind.
            .ColumnName = "Contracted Ind"
            .ColumnWidth = 0
            .FilterColumn = "contracted_payer_ind"
            .ColumnGroupByName = "contracted_payer_ind"
            .ColumnAlias = 2637   'gciColAlias_Contracted_Payer_Ind
            .ColumnAlign = MITAREXReportColumns.ColumnAlignTypes.COLUMN_ALIGN_LEFT_HEADER_LEFT_TEXT
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_CONTRACTED_PAYER
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' SQLStatement "6" refers to the inquiry-type description UPDATE. inquiry_type_desc is
            ' also the second key in gcTrans OrderBy.
            .ColumnName = "Inq Type"
            .ColumnWidth = 53
            .FilterColumn = "inquiry_type_desc"
            .SQLStatement = "6"
            .ColumnAlias = 580 'gciColAlias_RefType_Ct
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' Shows status_desc from slot 7. Response Status below uses the matching
            ' resp_status_desc from slot 29.
            .ColumnName = "Submit Status"
            .ColumnWidth = 80
            .FilterColumn = "status_desc"
            .SQLStatement = "7"
            .ColumnAlias = 3169 'gciColAlias_Status_Ct
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Response Status"
            .ColumnWidth = 80
            .FilterColumn = "resp_status_desc"
            .SQLStatement = "29"
            .ColumnAlias = 2111 'gciColAlias_Status_Ct3
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Rejection Definition"
            .ColumnWidth = 0
            .FilterColumn = "rejection_definition"
            .ColumnAlias = 581 'gciColAlias_RejectDef_Ct
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' Slots 23 to 27 fill the certification, related causes, release of info, quantity
            ' qualifier and patient relationship descriptions. The columns quote those slot
            ' numbers.
            .ColumnName = "Certification Type"
            .ColumnWidth = 0
            .FilterColumn = "cert_type_code_desc"
            .SQLStatement = "23"
            .ColumnAlias = 582 'gciColAlias_CertType_Ct3
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Related Causes"
            .ColumnWidth = 0
            .FilterColumn = "related_causes_code_desc"
            .SQLStatement = "24"
            .ColumnAlias = 583 'gciColAlias_RelatedCauses_Ct3
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Release Of Info"
            .ColumnWidth = 0
            .FilterColumn = "release_of_info_code_desc"
            .SQLStatement = "25"
            .ColumnAlias = 584 'gciColAlias_RelOfInfo_Ct2
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Quantity Qualifier"
            .ColumnWidth = 0
            .FilterColumn = "quantity_qualifer_code_desc"
            .SQLStatement = "26"
            .ColumnAlias = 585 'gciColAlias_QuanQual_Ct2
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Quantity"
            .ColumnWidth = 0
            .FilterColumn = "quantity"
            ' The format has a positive section and a negative section. For example, 1234.567
            ' shows as "1,234.57" and -3 shows as "-3", with the fraction digits dropped when they
            ' are zero.
            .ColumnFormat = "#,##0.##;-#,##0.##"
            .ColumnAlias = 127 'gciColAlias_Quantity_Ch
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Note"
            .ColumnWidth = 0
            .FilterColumn = "note"
            .ColumnAlias = 586 'gciColAlias_Note_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Patient Relationship"
            .ColumnWidth = 0
            .FilterColumn = "patient_relationship_desc"
            .SQLStatement = "27"
            .ColumnAlias = 3198 'gciColAlias_PatientRelationshipDesc_Ct3
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Number Of Encs"
            ' number_of_enc is an int column, so this column uses the number filter type rather
            ' than text.
            .ColumnWidth = 0
            .FilterColumn = "number_of_enc"
            .ColumnAlias = 588 'gciColAlias_NumberOfEncs_Ch
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_NUMBER
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' accident_date is stored as char(8). FMT_DATE handles its display, and
            ' FILTER_COLUMN_DATE governs how it is filtered.
            .ColumnName = "Accident Date"
            .ColumnWidth = 0
            .FilterColumn = "accident_date"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_DATE
            .ColumnAlias = 589 'gciColAlias_AccidentDate_Ch
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_DATE
        End With
        iRpt = iRpt + 1

         ' Each user-defined demographic header comes from an enterprise preference. When the
         ' label is empty, the header falls back to the raw field name and the width becomes -1,
         ' the same width used for the hidden id columns. A configured label, for example
         ' "Language", becomes the header, with width 0 like the other optional columns.
         Dim strUDDemoHeader As String
        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_1_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo1", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo1"
            .SQLStatement = "13"
            .ColumnAlias = 181 'gciColAlias_UD_Demo1_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_2_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo2", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo2"
            .SQLStatement = "14"
            .ColumnAlias = 182 'gciColAlias_UD_Demo2_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_3_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo3", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo3"
            .SQLStatement = "15"
            .ColumnAlias = 183 'gciColAlias_UD_Demo3_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_4_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo4", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo4"
            .SQLStatement = "16"
            .ColumnAlias = 184 'gciColAlias_UD_Demo4_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_5_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo5", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo5"
            .SQLStatement = "17"
            .ColumnAlias = 185 'gciColAlias_UD_Demo5_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_6_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo6", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo6"
            .SQLStatement = "18"
            .ColumnAlias = 186 'gciColAlias_UD_Demo6_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_7_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo7", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo7"
            .SQLStatement = "19"
            .ColumnAlias = 187
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_8_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo8", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo8"
            .SQLStatement = "20"
            .ColumnAlias = 188 'gciColAlias_UD_Demo8_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_9_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo9", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo9"
            .SQLStatement = "21"
            .ColumnAlias = 189 'gciColAlias_UD_Demo9_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_10_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo10", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo10"
            .SQLStatement = "22"
            .ColumnAlias = 190  'gciColAlias_UD_Demo10_Ch
        End With
        iRpt = iRpt + 1

        ' From ud_demo11 onward, SQLStatement jumps to slots 30 to 33 because the statements for
        ' these fields were placed after slots 28 and 29.
        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_11_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo11", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo11"
            .SQLStatement = "30"
            .ColumnAlias = 2570
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_12_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo12", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo12"
            .SQLStatement = "31"
            .ColumnAlias = 2571
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_13_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo13", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo13"
            .SQLStatement = "32"
            .ColumnAlias = 2572
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            strUDDemoHeader = gcODBC.GetEnterprisePref(EnterprisePreferenceKeyID.EPK_UD_DEMOGRAPHIC_FIELD_14_LABEL, False)
            .ColumnName = IIf(strUDDemoHeader = vbNullString, "ud_demo14", strUDDemoHeader)
            .ColumnWidth = IIf(strUDDemoHeader = vbNullString, -1, 0)
            .FilterColumn = "ud_demo14"
            .SQLStatement = "33"
            .ColumnAlias = 2573
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' create_timestamp keeps its time of day, so this column filters as datetime and
            ' displays with FMT_LONG_DATE.
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_DATETIME
            .FilterColumn = "create_timestamp"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_LONG_DATE
            .ColumnAlias = 64 'gciColAlias_CreateDate_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' appt_date was converted to a date during the insert, so it carries no time portion
            ' even though it uses the datetime filter and long date format.
            .ColumnName = "Appt Dt"
            .ColumnWidth = 58
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_DATETIME
            .FilterColumn = "appt_date"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_LONG_DATE
            .ColumnAlias = 446
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Enc Nbr"
            .ColumnWidth = 53
            .FilterColumn = "enc_nbr"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_NONE
            .ColumnAlias = 270 'gciColAlias_EncNbr
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' SQLStatement "8" is the UPDATE that builds creator_name, and the Modified By column
            ' below points to slot 9 for sig_name.
            .ColumnName = "Created By"
            .ColumnWidth = 93
            .FilterColumn = "creator_name"
            .SQLStatement = "8"
            .ColumnAlias = 202 'gciColAlias_CreatorName_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = Reports.Columns.MITAREXReportColumns.Formats.FMT_LONG_DATE
            .ColumnAlias = 203 'gciColAlias_ModTimestamp_Ch
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_DATETIME
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Modified By"
            .ColumnWidth = 93
            .FilterColumn = "sig_name"
            .SQLStatement = "9"
            .ColumnAlias = 204   'gciColAlias_SigName_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' Practice id has width -1 and is typed as character data, in the same way the
            ' drill-through id columns further down use -1.
            .ColumnName = "Prac ID"
            .ColumnWidth = -1
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_CHARACTER
            .FilterColumn = "practice_id"
            .ColumnAlias = 68   'gciColAlias_PractCode_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            ' Shows the location_of_service_code copied by the insert. This is separate from
            ' location_name, which slots 35 and 36 fill.
            .ColumnName = "Fac Cd"
            .ColumnWidth = 0
            .FilterType = MITAREXReportColumns.FilterTypes.FILTER_COLUMN_TEXT
            .FilterColumn = "location_service"
            .ColumnAlias = 3336   'gciColAlias_LocationService
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = 1355
            .ColumnWidth = -1
            .FilterColumn = "location_id"
            .ColumnAlias = 1355   'gciColAlias_Location_Id_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Loc Name"
            .ColumnWidth = 146
            .FilterColumn = "location_name"
            .ColumnAlias = 1531  'gciColAlias_LocationName
        End With
        iRpt = iRpt + 1

        ' The four id columns that follow (person, encounter, appointment, insured) all have width
        ' -1, an id column type and DrillColumn True.
        With gacColumns(iRpt)
            .ColumnName = "Person ID"
            .ColumnWidth = -1
            .FilterColumn = "patient_person_id"
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_PERS_ID
            .DrillColumn = True
            .ColumnAlias = 205 'gciColAlias_PersID_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Encounter"
            .ColumnWidth = -1
            .FilterColumn = "enc_id"
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_ENC_ID
            .DrillColumn = True
            .ColumnAlias = 389  'gciColAlias_EncId_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Appt ID"
            .ColumnWidth = -1
            .FilterColumn = "appt_id"
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_APPT_ID
            .DrillColumn = True
            .ColumnAlias = 493  'gciColAlias_ApptId_Ch
        End With
        iRpt = iRpt + 1

        With gacColumns(iRpt)
            .ColumnName = "Insured ID"
            .ColumnWidth = -1
            .FilterColumn = "insured_person_id"
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_PER_ID
            .DrillColumn = True
            .ColumnAlias = 71  'gciColAlias_PatId_Ch
        End With
        iRpt = iRpt + 1

        'TFS4734
        With gacColumns(iRpt)
            ' Response ID is column 55, the last slot of gacColumns. The final increment leaves
            ' iRpt at 56, one past the bound.
            .ColumnName = "Response ID"
            .ColumnWidth = -1
            .FilterColumn = "response_id"
            .ColumnType = MITAREXReportColumns.ColumnDataType.COLUMN_TYPE_STRING
            .ColumnAlias = 2634  'gciColAlias_ResponseId
        End With
        iRpt = iRpt + 1

    End Sub

End Module
