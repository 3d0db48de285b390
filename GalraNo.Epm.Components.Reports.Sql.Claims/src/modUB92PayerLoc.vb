' Builds the global definitions for a report of UB92 settings per practice, location, payer and
' rendering provider, and replaces whatever an earlier setup left in the shared arrays. It names
' twelve filter temp tables. It then fills gacTransTS with 26 SQL statements that are meant to run
' in index order: statement 1 creates the report's temp table, statement 2 copies joined
' practice_location_payers rows into it, and statements 3 to 26 overwrite or fill in descriptive
' columns from lookup tables. Five filter entries carry AND fragments written against the plp, pm
' and plpl aliases of statement 2. Finally, gcTrans selects 32 columns from the temp table, and
' gacColumns describes those same 32 columns in the same order.
Option Strict Off
Option Explicit On

Imports GalraNo.Epm.Components.Odbc
Imports GalraNo.Epm.Components.Reports.Columns
Imports GalraNo.Epm.Components.Reports.FilterFields
Imports GalraNo.Epm.Components.Reports.TempTables
Imports GalraNo.Epm.Components.Reports.Misc

Module modUB92PayerLoc

    ''' <summary>
    ''' Takes no input and returns nothing; its whole effect is on module-level globals. Each array
    ''' is sized with ReDim to N and is filled only from index 1 to N, so element 0 is never set,
    ''' and readers must start at 1. Table names, subgroup captions and DBMS-specific SQL pieces are
    ''' fetched at call time, so calling this again rebuilds everything from current values.
    ''' </summary>
    Public Sub NGSetupUB92PayerLocationInfo()

        '----------------
        'Setup Temp Tables
        '----------------
        gacTempTbls = Nothing
        ' ReDim to 12 gives elements 0 to 12, and the loop fills 1 to 12, one per With block
        ' below. Adding a temp table means raising this bound, or the new block's index runs past
        ' the array.
        ReDim gacTempTbls(12)

        Dim lCtr As Short
        For lCtr = 1 To UBound(gacTempTbls)
            gacTempTbls(lCtr) = New BelraVo
        Next lCtr

        Dim lCurrentTblIdx As Short
        Dim sFC_TblName As String, sLO_TblName As String, sPY_TblName As String, sPR_TblName As String, sFI_TblName As String, sEV_TblName As String,
            sL1_TblName As String, sL2_TblName As String, sP1_TblName As String, sP2_TblName As String
        Dim sA1_TblName As String, sA2_TblName As String

        ' Each two-letter code is turned into the real temp table name by gcReportMisc, and all
        ' SQL below uses these variables rather than literal names. FC is the table this report
        ' creates and fills. PR, LO, PY, FI and EV also appear in the filter fragments. L1, L2,
        ' P1, P2, A1 and A2 are only registered in gacTempTbls.
        sFC_TblName = gcReportMisc.GetRptTempTableName("FC")
        sPR_TblName = gcReportMisc.GetRptTempTableName("PR")
        sLO_TblName = gcReportMisc.GetRptTempTableName("LO")
        sPY_TblName = gcReportMisc.GetRptTempTableName("PY")
        sFI_TblName = gcReportMisc.GetRptTempTableName("FI")
        sEV_TblName = gcReportMisc.GetRptTempTableName("EV")
        sL1_TblName = gcReportMisc.GetRptTempTableName("L1")
        sL2_TblName = gcReportMisc.GetRptTempTableName("L2")
        sP1_TblName = gcReportMisc.GetRptTempTableName("P1")
        sP2_TblName = gcReportMisc.GetRptTempTableName("P2")
        sA1_TblName = gcReportMisc.GetRptTempTableName("A1")
        sA2_TblName = gcReportMisc.GetRptTempTableName("A2")


        ' The order of these blocks fixes each table's index in gacTempTbls; lCurrentTblIdx just
        ' walks from 1 to 12.
        lCurrentTblIdx = 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sFC_TblName
            .TempTblType = MITAREXRptTempTblType.Facility
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sPR_TblName
            .TempTblType = MITAREXRptTempTblType.Practice
            ' Practice is the only one of the twelve entries with TempTblAll set to False; every
            ' other entry is True.
            .TempTblAll = False
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sLO_TblName
            .TempTblType = MITAREXRptTempTblType.Location
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sPY_TblName
            .TempTblType = MITAREXRptTempTblType.Payer
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sFI_TblName
            .TempTblType = MITAREXRptTempTblType.FinClass
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sEV_TblName
            .TempTblType = MITAREXRptTempTblType.Event
            .TempTblAll = True
        End With

        ' Location1/2, Provider1/2 and Payer1/2 are registered here, but none of their names is
        ' used in any statement or filter fragment in this sub.
        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sL1_TblName
            .TempTblType = MITAREXRptTempTblType.Location1
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sL2_TblName
            .TempTblType = MITAREXRptTempTblType.Location2
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sP1_TblName
            .TempTblType = MITAREXRptTempTblType.Provider1
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sP2_TblName
            .TempTblType = MITAREXRptTempTblType.Provider2
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sA1_TblName
            .TempTblType = MITAREXRptTempTblType.Payer1
            .TempTblAll = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacTempTbls(lCurrentTblIdx)
            .TempTblName = sA2_TblName
            .TempTblType = MITAREXRptTempTblType.Payer2
            .TempTblAll = True
        End With

        '---------------------------
        'Setup SQL Statement Strings
        '---------------------------
        gacTransTS = Nothing
        ' 26 statement slots, indexes 1 to 26. The numbers matter because the SQLStatement values
        ' of the columns below refer to these indexes as text. gayFilterSQLType gets the same
        ' bound, so each statement has a filter type at the same index.
        ReDim gacTransTS(26)
        gayFilterSQLType = Nothing
        ReDim gayFilterSQLType(26)

        For lCtr = 1 To UBound(gacTransTS)
            gacTransTS(lCtr) = New MITAREXTransTSType
            ' Every statement starts as Filter_Report, and nothing later in this sub changes any
            ' of these entries.
            gayFilterSQLType(lCtr) = MITAREXRptFilterSQLType.Filter_Report
        Next lCtr

        Dim lSQL_String As String
        ' Statement 1 is the CREATE for the FC table. The ODBC helper supplies the DBMS-specific
        ' prefix for the name and the on-commit suffix, and the column list between them is plain
        ' SQL. Every column is nullable because statement 2 fills only some columns, and the name
        ' and description columns stay null until an UPDATE finds a match for them.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.CreateTempTableConversion(sFC_TblName, vbNullString) & " (" & _
           "practice_id char(4) null, " & _
           "practice_name varchar(40) null, " & _
           "location_id uniqueidentifier null, " & _
           "location_name char(40) null, " & _
           "payer_id uniqueidentifier null, " & _
           "payer_name varchar(40) null, " & _
           "financial_class uniqueidentifier null, " & _
           "financial_class_desc varchar(100) null, " & _
           "field_loc1 char(40) null, " & _
           "field_loc51 char(15) null, " & _
           "facility_type char(1) null, " & _
           "facility_type_desc varchar(100) null, " & _
           "bill_classification char(1) null, " & _
           "bill_classification_desc varchar(100) null, " & _
           "bill_frequency char(1) null, " & _
           "bill_frequency_desc varchar(100) null, " & _
           "field_loc79 char(1) null, " & _
           "field_loc79_desc varchar(100) null, " & _
           "field_loc82 char(1) null, " & _
           "field_loc82_desc varchar(100) null, " & _
           "field_loc83 char(1) null, " & _
           "field_loc83_desc varchar(100) null, " & _
           "field_loc85 char(1) null, " & _
           "field_loc85_desc varchar(100) null, " & _
           "field_loc43 char(1) null, " & _
           "field_loc43_desc char(30) null, " & _
           "field_loc7 char(1) null, " & _
           "field_loc17 char(1) null, " & _
           "payer_add_box84 char(1) null, " & _
           "rendering_provider_id uniqueidentifier null, " & _
           "attend_phys_name varchar(75) null, " & _
           "create_timestamp datetime null, " & _
           "created_by int null, " & _
           "creator_name varchar(40) null, " & _
           "modify_timestamp datetime null, " & _
           "modified_by int null, " & _
           "modified_name varchar(40) null, " & _
           "location_subgrouping1_id uniqueidentifier null, " & _
           "location_subgrouping2_id uniqueidentifier null, " & _
               "location_subgrouping1_desc varchar(100) null, " & _
               "location_subgrouping2_desc varchar(100) null, " & _
           "provider_subgrp1_id uniqueidentifier null, " & _
               "provider_subgrp1_desc varchar(100) null, " & _
           "provider_subgrp2_id uniqueidentifier null, " & _
               "provider_subgrp2_desc varchar(100) null, " & _
           "payer_subgrouping1_id uniqueidentifier null, " & _
           "payer_subgrouping2_id uniqueidentifier null, " & _
               "payer_subgrouping1_desc varchar(100) null, " & _
               "payer_subgrouping2_desc varchar(100) null, " & _
           "national_provider_id char(10) null, " & _
               "taxonomy_id uniqueidentifier null, " & _
               "taxonomy_desc varchar(140) null, " & _
               "field_ub_referring char(1) null, " & _
               "field_ub_referring_desc varchar(100) null" & _
           ")" & MITAREXClaimRptsGlobals.gcODBC.CreateTempTableOnCommitPreserveRows()



        ' Statement 1 has to run before statement 2, which inserts into the table it creates.
        gacTransTS(1).Sql = lSQL_String

        'Retrieve records for columns from the DB
        lSQL_String = "INSERT into " & sFC_TblName & "(practice_id, location_id, payer_id, financial_class, field_loc1, field_loc51, facility_type, bill_classification, bill_frequency, " &
                "field_loc79, field_loc82, field_loc83, field_loc85, field_loc7, field_loc17, payer_add_box84, field_loc43, rendering_provider_id, create_timestamp, created_by, modify_timestamp, " &
                "modified_by, payer_subgrouping1_id, payer_subgrouping2_id, national_provider_id, taxonomy_id, field_ub_referring) "
        ' The INSERT column list and this SELECT list match by position, with 27 items each. For
        ' example, the fifth target, field_loc1, receives plp.ub92_override_prac_nm, and the
        ' eighteenth, rendering_provider_id, receives plpl.provider_id. Adding or moving an item
        ' on one side but not the other shifts every later value into the wrong column.
        lSQL_String = lSQL_String & _
                "SELECT plp.practice_id, plp.location_id, plp.payer_id, pm.financial_class, plp.ub92_override_prac_nm, plp.ub92_fl_51, plp.ub92_facility_type, plp.ub92_bill_class, " &
                     "plp.ub92_frequency, plp.ub92_loc79_cd, plp.ub92_loc82_cd, plp.ub92_loc83_cd, plp.ub92_loc85_cd, plp.ub92_loc7_ind, plp.ub92_loc17_ind, plp.ub92_box84_ind, " &
                     "plp.ub92_loc43_ind, plpl.provider_id, plp.create_timestamp, plp.created_by, plp.modify_timestamp, plp.modified_by, payer_subgrouping1_id, payer_subgrouping2_id, " &
                     "plp.national_provider_id, plp.taxonomy_id, plp.referring_prov_cd "
        ' The join yields one row per pract_loc_payers_link row whose practice, location and payer
        ' all match a practice_location_payers row that also has a payer_mstr row. A payer with
        ' link rows for three providers at one location therefore appears three times, once per
        ' provider. financial_class is taken from payer_mstr, not from plp. The WHERE clause ends
        ' in a space, so fragments starting with AND can follow it.
        lSQL_String = lSQL_String & _
                "FROM practice_location_payers plp, payer_mstr pm, pract_loc_payers_link plpl " & _
                "WHERE plp.payer_id = pm.payer_id AND plp.payer_id = plpl.payer_id AND plp.location_id = plpl.location_id AND plp.practice_id = plpl.practice_id "

        gacTransTS(2).Sql = lSQL_String

        '*** Update the temp table ***

        'Update create_timestamp, created_by, modify_timestamp and modified_by
        lSQL_String = "UPDATE " & sFC_TblName & " SET " & sFC_TblName & ".create_timestamp = plpl.create_timestamp~ " &
            "" & sFC_TblName & ".created_by = plpl.created_by~ " &
            "" & sFC_TblName & ".modify_timestamp = plpl.modify_timestamp~ " &
            "" & sFC_TblName & ".modified_by = plpl.modified_by " &
            "FROM pract_loc_payers_link plpl WHERE " &
            "" & sFC_TblName & ".practice_id = plpl.practice_id AND " &
            "" & sFC_TblName & ".payer_id = plpl.payer_id AND " &
            "" & sFC_TblName & ".location_id = plpl.location_id AND " &
            "" & sFC_TblName & ".practice_id = plpl.practice_id AND " &
            "" & sFC_TblName & ".rendering_provider_id = plpl.provider_id "
        ' Statement 3 replaces the audit values that statement 2 copied from plp with those of the
        ' link row sharing the same practice, payer, location and provider. Its assignments are
        ' separated by ~ rather than commas, and ~ is passed to OracleUpdateStatementConversion as
        ' the second argument. Statements 10 and 11 look up names by created_by and modified_by,
        ' so they read the values this statement leaves.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(3).Sql = lSQL_String

        'Update practice_name
        lSQL_String = "UPDATE " & sFC_TblName & " SET " & sFC_TblName & ".practice_name = p.practice_name FROM practice p WHERE p.practice_id = " & sFC_TblName & ".practice_id "
        ' Statements 4 and 5 contain no ~, yet they still go through the conversion helper. The
        ' same holds for every UPDATE here that has a FROM clause, except statement 24. A
        ' practice_id with no row in practice leaves practice_name null.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(4).Sql = lSQL_String

        'Update payer_name
        lSQL_String = "UPDATE " & sFC_TblName & " SET " & sFC_TblName & ".payer_name = pm.payer_name FROM payer_mstr pm WHERE pm.payer_id = " & sFC_TblName & ".payer_id "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(5).Sql = lSQL_String

        'Update location_name
        lSQL_String = "UPDATE " & sFC_TblName & " SET " & sFC_TblName & ".location_name = l.location_name~ " &
                "" & sFC_TblName & ".location_subgrouping1_id = l.location_subgrouping1_id~ " &
                "" & sFC_TblName & ".location_subgrouping2_id = l.location_subgrouping2_id FROM location_mstr l, practice_location_xref plx WHERE " &
                "plx.practice_id = " & sFC_TblName & ".practice_id AND l.location_id = " & sFC_TblName & ".location_id  AND plx.location_id = l.location_id "
        ' Statement 6 sets the location name and both location subgroup ids only where
        ' practice_location_xref links the row's practice to its location. Without such a link all
        ' three stay null, and statements 14 and 15, which read these subgroup ids, then leave
        ' their descriptions null too.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(6).Sql = lSQL_String

        'Update revenue code desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_loc43_desc = 'Revenue Code Description' WHERE field_loc43 = 'R'"
        ' Statements 7 and 8 give field_loc43_desc fixed text for the codes R and C; any other
        ' code, or null, leaves the description null. They join no other table and are stored
        ' without conversion. Both feed the Fld Loc 43 column, which lists them as "7,8".
        gacTransTS(7).Sql = lSQL_String

        'Update cpt4 code desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_loc43_desc = 'CPT4 Code Description' WHERE field_loc43 = 'C'"
        gacTransTS(8).Sql = lSQL_String

        'Update attend_phys_name
        lSQL_String = "UPDATE " & sFC_TblName & " SET " & sFC_TblName & ".attend_phys_name = prm.description~ " &
                "provider_subgrp1_id = prm.provider_subgrouping1_id~ " &
                "provider_subgrp2_id = prm.provider_subgrouping2_id " &
                "FROM provider_mstr prm WHERE prm.provider_id = " & sFC_TblName & ".rendering_provider_id "
        ' Statement 9 uses the rendering_provider_id from statement 2 to fetch the provider
        ' description and both provider subgroup ids. Statements 12 and 13 turn those ids into
        ' text, so they depend on this one running first. A provider id with no provider_mstr row
        ' leaves attend_phys_name null.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(9).Sql = lSQL_String

        'Update creator_name
        lSQL_String = "UPDATE " &
            sFC_TblName & " SET " &
            sFC_TblName & ".creator_name = " &
            "isnull(um.last_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ', ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " isnull(um.first_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ' ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " " &
            "isnull(um.mi,'') " &
            "FROM user_mstr um " &
            "WHERE um.user_id = " & sFC_TblName & ".created_by "
        ' The name is built as last_name, ', ', first_name, a space, then mi, with each null part
        ' replaced by an empty string and the parts joined by the operator from GetDBConcat. For
        ' last 'L', first 'F' and mi 'M' the result is 'L, F M'. With mi null it is 'L, F ' with a
        ' trailing space. A created_by that has no user_mstr row leaves creator_name null.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(10).Sql = lSQL_String

        'Update modified_name
        lSQL_String = "UPDATE " &
            sFC_TblName & " SET " &
            sFC_TblName & ".modified_name = " &
            "isnull(um.last_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ', ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " isnull(um.first_name,'') " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " ' ' " & MITAREXClaimRptsGlobals.gcODBC.GetDBConcat & " " &
            "isnull(um.mi,'') " &
            "FROM user_mstr um " &
            "WHERE um.user_id = " & sFC_TblName & ".modified_by "
        ' Built the same way as creator_name, but keyed on modified_by, which statement 3 may have
        ' replaced.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(11).Sql = lSQL_String

        'Update provider_subgrp1_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET provider_subgrp1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sFC_TblName & ".provider_subgrp1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        ' Statements 12 to 16 turn ids into text through mstr_lists. Each is limited to one
        ' mstr_list_type, so an id from a different list cannot match. Provider subgroups,
        ' location subgroups and financial class each use their own type.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(12).Sql = lSQL_String

        'Update provider_subgrp2_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET provider_subgrp2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sFC_TblName & ".provider_subgrp2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'provider_subgrouping' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(13).Sql = lSQL_String

        'Update location_subgrouping1_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET location_subgrouping1_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sFC_TblName & ".location_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(14).Sql = lSQL_String

        'Update location_subgrouping2_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET location_subgrouping2_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sFC_TblName & ".location_subgrouping2_id = ml.mstr_list_item_id and ml.mstr_list_type = 'location_subgrouping' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(15).Sql = lSQL_String

        'Update financial_class_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET financial_class_desc = ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sFC_TblName & ".financial_class = ml.mstr_list_item_id and ml.mstr_list_type = 'fin_class' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        ' financial_class here is the payer_mstr value copied in statement 2, so every row of the
        ' same payer gets the same description.
        gacTransTS(16).Sql = lSQL_String

        'Update facility_type_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET facility_type_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".facility_type = ct.code and ct.code_type = 'ub92_facility_type' "
        ' Statements 17 to 23 and 26 do the same through code_tables, matching the one-character
        ' code together with a code_type. Statements 21, 22, 23 and 26 all use
        ' sys_ub92_provider_type, so field_loc82, field_loc83, field_loc85 and field_ub_referring
        ' draw on one shared code list.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(17).Sql = lSQL_String

        'Update bill_classification_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET bill_classification_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".bill_classification = ct.code and ct.code_type = 'ub92_bill_class' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(18).Sql = lSQL_String

        'Update bill_frequency_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET bill_frequency_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".bill_frequency = ct.code and ct.code_type = 'sys_ub92_frequency' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(19).Sql = lSQL_String

        'Update field_loc79_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_loc79_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".field_loc79 = ct.code and ct.code_type = 'sys_ub92_coding_method' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(20).Sql = lSQL_String

        'Update field_loc82_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_loc82_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".field_loc82 = ct.code and ct.code_type = 'sys_ub92_provider_type' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(21).Sql = lSQL_String

        'Update field_loc83_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_loc83_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".field_loc83 = ct.code and ct.code_type = 'sys_ub92_provider_type' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(22).Sql = lSQL_String

        'Update field_loc85_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_loc85_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".field_loc85 = ct.code and ct.code_type = 'sys_ub92_provider_type' "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(23).Sql = lSQL_String

        'TFS 7285 AE cannot use mstr_lists twice in the FROM clause, so we need to use a subquery
        If (MITAREXClaimRptsGlobals.gcODBC.DBMS = DBMSList.Ae) Then
            ' Each correlated subquery yields null when no mstr_lists row matches. A row with only
            ' one payer subgroup id set therefore still gets that one description and null for the
            ' other.
            lSQL_String = "UPDATE " & sFC_TblName & " SET payer_subgrouping1_desc = " &
               "(SELECT ml.mstr_list_item_desc FROM mstr_lists ml WHERE " & sFC_TblName & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'), " &
               "payer_subgrouping2_desc = (SELECT ml2.mstr_list_item_desc FROM mstr_lists ml2 WHERE " & sFC_TblName & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping') "
        Else
            'Update payer_subgrouping1_desc and payer_subgrouping2_desc
            lSQL_String = "UPDATE " & sFC_TblName & " SET payer_subgrouping1_desc = ml.mstr_list_item_desc, payer_subgrouping2_desc = ml2.mstr_list_item_desc "
            ' The two LEFT OUTER JOINs resolve each subgroup on its own: a row whose
            ' payer_subgrouping2_id matches no item still gets payer_subgrouping1_desc, with null
            ' for the second. Both branches set both descriptions in one statement, which is why
            ' both payer subgroup columns point to statement 24.
            lSQL_String = lSQL_String &
               "FROM " & sFC_TblName & " LEFT OUTER JOIN " &
               "mstr_lists ml ON " & sFC_TblName & ".payer_subgrouping1_id = ml.mstr_list_item_id and ml.mstr_list_type = 'payer_subgrouping'  LEFT OUTER JOIN " &
               "mstr_lists ml2 ON " & sFC_TblName & ".payer_subgrouping2_id = ml2.mstr_list_item_id and ml2.mstr_list_type = 'payer_subgrouping' "
        End If


        ' Statement 24 is stored exactly as built in whichever branch ran; it is not passed to
        ' OracleUpdateStatementConversion.
        gacTransTS(24).Sql = lSQL_String

        'Update taxonomy_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET taxonomy_desc = t.taxonomy_desc "
        ' Statement 25 resolves the taxonomy_id copied from plp through taxonomy_mstr. A row with
        ' a null or unmatched taxonomy_id keeps a null taxonomy_desc.
        lSQL_String = lSQL_String & _
            "FROM taxonomy_mstr t "
        lSQL_String = lSQL_String & _
            "WHERE " & sFC_TblName & ".taxonomy_id = t.taxonomy_id "
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(25).Sql = lSQL_String

        'Update field_ub_referring_desc
        lSQL_String = "UPDATE " & sFC_TblName & " SET field_ub_referring_desc = ct.description FROM code_tables ct WHERE " & sFC_TblName & ".field_ub_referring = ct.code and ct.code_type = 'sys_ub92_provider_type' "
        ' field_ub_referring holds plp.referring_prov_cd from statement 2, described through the
        ' same provider-type code list as statements 21 to 23.
        lSQL_String = MITAREXClaimRptsGlobals.gcODBC.OracleUpdateStatementConversion(lSQL_String, "~")
        gacTransTS(26).Sql = lSQL_String

        '----------------
        'Setup Filtering
        '----------------
        gacFilterFields = Nothing
        ' Five filter entries at indexes 1 to 5; the bound must equal the number of With blocks
        ' below.
        ReDim gacFilterFields(5)

        For lCtr = 1 To UBound(gacFilterFields)
            gacFilterFields(lCtr) = New MITAREXRptFilterFields
        Next lCtr

        'Payer Group
        'Note: The following columns will be filtered for the
        'Payer Group using a temp table and must be filtered on
        'the second SQL call with the DB.

        lCurrentTblIdx = 1
        ' Each fragment starts with AND so it can follow the WHERE clause of statement 2. It
        ' equates a column of plp, pm or plpl with the id column of one filter temp table. This
        ' first entry ties plp.practice_id to the PR table.
        With gacFilterFields(lCurrentTblIdx)
            .DataType = MITAREXRptFilterDataType.CMBT_PrcPayGrp
            .TabType = MITAREXTableList.PR
            .SQLStatement = MITAREXRptFilterSQLType.Filter_DB
            .TempTableSQL = "AND plp.practice_id = " & sPR_TblName & ".practice_id"
            .IncludeFilter = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacFilterFields(lCurrentTblIdx)
            .DataType = MITAREXRptFilterDataType.CMBT_PrcPayGrp
            .TabType = MITAREXTableList.LO
            .SQLStatement = MITAREXRptFilterSQLType.Filter_DB
            .TempTableSQL = "AND plp.location_id = " & sLO_TblName & ".location_id"
            .IncludeFilter = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacFilterFields(lCurrentTblIdx)
            .DataType = MITAREXRptFilterDataType.CMBT_PrcPayGrp
            ' TabType BP is paired with the PY temp table and compares payer_id.
            .TabType = MITAREXTableList.BP
            .SQLStatement = MITAREXRptFilterSQLType.Filter_DB
            .TempTableSQL = "AND plp.payer_id = " & sPY_TblName & ".payer_id"
            .IncludeFilter = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacFilterFields(lCurrentTblIdx)
            .DataType = MITAREXRptFilterDataType.CMBT_PrcPayGrp
            .TabType = MITAREXTableList.FI
            .SQLStatement = MITAREXRptFilterSQLType.Filter_DB
            ' Financial class is matched through pm.financial_class against the FI table's
            ' fin_class_id. This entry depends on payer_mstr being joined as pm in statement 2.
            .TempTableSQL = "AND pm.financial_class = " & sFI_TblName & ".fin_class_id"
            .IncludeFilter = True
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacFilterFields(lCurrentTblIdx)
            .DataType = MITAREXRptFilterDataType.CMBT_PrcPayGrp
            ' TabType PY is paired with the EV temp table through plpl.provider_id, the same id
            ' that statement 2 stores as rendering_provider_id.
            .TabType = MITAREXTableList.PY
            .SQLStatement = MITAREXRptFilterSQLType.Filter_DB
            .TempTableSQL = "AND plpl.provider_id = " & sEV_TblName & ".provider_id"
            .IncludeFilter = True
        End With

        '---------------------------
        'Setup the Main SQL Strings
        '---------------------------
        gcTrans = New MITAREXTransType
        ' gcTrans is the final query. It reads only the FC temp table, so it needs statements 1 to
        ' 26 to have run. Init is called before any of its properties are set.
        With gcTrans
            .Init()
            .Trans = "select"

            .Table = sFC_TblName

            ' These 32 names are in the same order as the 32 gacColumns entries defined below,
            ' starting with payer_id and ending with field_ub_referring_desc. The id columns that
            ' the UPDATEs key on are not selected, except payer_id.
            .Columns = "payer_id, " &
                   "practice_name, " &
                   "location_name, " &
                   "location_subgrouping1_desc, " &
                   "location_subgrouping2_desc, " &
                   "payer_name, " &
                   "payer_subgrouping1_desc, " &
                   "payer_subgrouping2_desc, " &
                   "financial_class_desc, " &
                   "field_loc1, " &
                   "field_loc51, " &
                   "facility_type_desc, " &
                   "bill_classification_desc, " &
                   "bill_frequency_desc, " &
                   "field_loc79_desc, " &
                   "field_loc82_desc, " &
                   "field_loc83_desc, " &
                   "field_loc85_desc, " &
                   "field_loc7, " &
                   "field_loc17, " &
                   "payer_add_box84, " &
                   "field_loc43_desc, " &
                   "attend_phys_name, " &
                   "provider_subgrp1_desc, " &
                   "provider_subgrp2_desc, " &
                   "create_timestamp, " &
                   "creator_name, " &
                   "modify_timestamp, " &
                   "modified_name, " &
                   "national_provider_id, " &
                   "taxonomy_desc, " &
                   "field_ub_referring_desc "

            ' Rows are ordered by practice, location and payer name, then rendering provider name,
            ' then financial class description.
            .OrderBy = "order by practice_name, location_name, payer_name, " &
                  "attend_phys_name, financial_class_desc "
        End With

        '--------------------------
        'Setup Columns
        '--------------------------
        gacColumns = Nothing
        ' 32 entries at indexes 1 to 32, one per name in gcTrans.Columns and in the same order;
        ' adding a selected column means raising this bound and adding a block in the matching
        ' position.
        ReDim gacColumns(32)

        For lCtr = 1 To UBound(gacColumns)
            gacColumns(lCtr) = New MITAREXReportColumns
            ' Every column starts with FilterType PR. Some blocks below override it with 1 or 9,
            ' and the rest keep this value.
            gacColumns(lCtr).FilterType = MITAREXTableList.PR
        Next lCtr

        lCurrentTblIdx = 1
        ' Each block describes one selected column, and FilterColumn names the temp table column
        ' it shows. Where SQLStatement is set, it holds the gacTransTS index, as text, of the
        ' UPDATE that fills that column; for example, "4" is practice_name, set by statement 4.
        ' Renumbering gacTransTS means updating these strings to match.
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Payer ID"
            .ColumnWidth = -1
            .FilterColumn = "payer_id"
            .DrillColumn = True
            .ColumnAlias = 872
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Prac Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "practice_name"
            ' Practice and location are both grouped and break pages. SortOrder values 1 to 5 go
            ' to practice, location, payer name, financial class and rendering, in that order.
            .SortOrder = 1
            .ColumnType = MITAREXColumnTypes.Filter
            .PageBreak = True
            .SQLStatement = "4"
            .ColumnAlias = 1
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Loc Name"
            .ColumnWidth = 0
            .ColumnGroupBy = True
            .FilterColumn = "location_name"
            .SortOrder = 2
            .ColumnType = MITAREXColumnTypes.ColumnGroup
            .PageBreak = True
            .ColumnAlias = 73
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            ' This caption and the other subgroup captions come from calls made at setup time
            ' rather than from fixed text.
            .ColumnName = MMGetLocationSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping1_desc"
            .SQLStatement = "14"
            .ColumnAlias = 75
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = MMGetLocationSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "location_subgrouping2_desc"
            .SQLStatement = "15"
            .ColumnAlias = 76
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Payer Name"
            .ColumnWidth = 93
            .FilterColumn = "payer_name"
            .SortOrder = 3
            .SQLStatement = "5"
            .ColumnAlias = 579
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = GetPayerSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping1_desc"
            ' Both payer subgroup columns list statement 24, because that single UPDATE fills both
            ' descriptions.
            .SQLStatement = "24"
            .ColumnAlias = 79
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = GetPayerSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "payer_subgrouping2_desc"
            .SQLStatement = "24"
            .ColumnAlias = 80
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fin Class"
            .ColumnWidth = 80
            .FilterColumn = "financial_class_desc"
            .SortOrder = 4
            .SQLStatement = "16"
            .ColumnAlias = 153
            .FilterType = 1
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Override PracNm"
            .ColumnWidth = 93
            .FilterColumn = "field_loc1"
            ' Override PracNm and Fld Loc 51 Nbr show values that statement 2 copies straight from
            ' plp, so they list no SQLStatement.
            .ColumnAlias = 975
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 51 Nbr"
            .ColumnWidth = 76
            .FilterColumn = "field_loc51"
            .ColumnAlias = 671
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Facility"
            .ColumnWidth = 80
            .FilterColumn = "facility_type_desc"
            .SQLStatement = "17"
            .ColumnAlias = 208
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Bill Class"
            .ColumnWidth = 80
            .FilterColumn = "bill_classification_desc"
            .SQLStatement = "18"
            .ColumnAlias = 346
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Bill Freq"
            .ColumnWidth = 80
            .FilterColumn = "bill_frequency_desc"
            .SQLStatement = "19"
            .ColumnAlias = 347
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 79"
            .ColumnWidth = 80
            .FilterColumn = "field_loc79_desc"
            .SQLStatement = "20"
            .ColumnAlias = 976
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 82"
            .ColumnWidth = 80
            .FilterColumn = "field_loc82_desc"
            .SQLStatement = "21"
            .ColumnAlias = 977
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 83"
            .ColumnWidth = 80
            .FilterColumn = "field_loc83_desc"
            .SQLStatement = "22"
            .ColumnAlias = 978
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 85"
            .ColumnWidth = 80
            .FilterColumn = "field_loc85_desc"
            .SQLStatement = "23"
            .ColumnAlias = 979
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 7"
            .ColumnWidth = 47
            .FilterColumn = "field_loc7"
            ' Fld Loc 7, Fld Loc 17 and Box 84 Payer Add show the raw one-character indicators
            ' copied by statement 2, with FormatCol 45 and no SQLStatement.
            .FormatCol = 45
            .ColumnAlias = 980
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 17"
            .ColumnWidth = 47
            .FilterColumn = "field_loc17"
            .FormatCol = 45
            .ColumnAlias = 981
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Box 84 Payer Add"
            .ColumnWidth = 47
            .FilterColumn = "payer_add_box84"
            .FormatCol = 45
            .ColumnAlias = 982
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Fld Loc 43"
            .ColumnWidth = 80
            .FilterColumn = "field_loc43_desc"
            ' Two statements, 7 and 8, fill this description, so both indexes are listed with a
            ' comma between them.
            .SQLStatement = "7,8"
            .ColumnAlias = 983
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Rendering"
            .ColumnWidth = 106
            ' attend_phys_name is filled by statement 9, yet this column lists no SQLStatement.
            .FilterColumn = "attend_phys_name"
            .SortOrder = 5
            .EmptyText = "<No Rendering>"
            .RepeatColumn = True
            .ColumnAlias = 156
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = MMGetProviderSubGrp1Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp1_desc"
            .SQLStatement = "12"
            .ColumnAlias = 77
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = MMGetProviderSubGrp2Name()
            .ColumnWidth = 0
            .FilterColumn = "provider_subgrp2_desc"
            .SQLStatement = "13"
            .ColumnAlias = 78
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Crt Dt"
            .ColumnWidth = 58
            ' Crt Dt shows the create_timestamp that statement 3 took from the link row.
            .FilterColumn = "create_timestamp"
            .FormatCol = 39
            .ColumnAlias = 64
            .FilterType = 9  'FI
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Created By"
            .ColumnWidth = 120
            .FilterColumn = "creator_name"
            ' Created By shows the creator_name that statement 10 built from created_by.
            .SQLStatement = "10"
            .ColumnAlias = 202
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Mod Dt"
            .ColumnWidth = 58
            .FilterColumn = "modify_timestamp"
            .FormatCol = 39
            .ColumnAlias = 203
            .FilterType = 9  'FI
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Modified By"
            .ColumnWidth = 120
            .FilterColumn = "modified_name"
            ' Modified By shows modified_name from statement 11.
            .SQLStatement = "11"
            .ColumnAlias = 204
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "NPI"
            .ColumnWidth = 53
            .FilterColumn = "national_provider_id"
            ' NPI lists no SQLStatement because national_provider_id comes straight from plp in
            ' statement 2.
            .ColumnAlias = 2104
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "Taxonomy"
            .ColumnWidth = 80
            .FilterColumn = "taxonomy_desc"
            .ColumnAlias = 1551
            ' Taxonomy shows the description that statement 25 fills from taxonomy_mstr.
            .SQLStatement = "25"
        End With

        lCurrentTblIdx = lCurrentTblIdx + 1
        With gacColumns(lCurrentTblIdx)
            .ColumnName = "UB Referring Prov"
            .ColumnWidth = 80
            .FilterColumn = "field_ub_referring_desc"
            .ColumnAlias = 2546
            ' UB Referring Prov shows the description that statement 26 fills from the
            ' provider-type code list.
            .SQLStatement = "26"
        End With

    End Sub

End Module
